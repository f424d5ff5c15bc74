' Helpers for a text-on-rectangle command. They build AutoCAD selection filters and read the
' drawing through the Editor. Most helpers nest DXF "<and"/"<or" operator pairs around layer and
' entity-type conditions, prompt the user with Editor.GetSelection, and return Nothing when the
' prompt is not OK or nothing matched. GetLineLengthText instead scans the whole drawing and feeds
' DeleteOldRectContainText. That method opens the found texts inside the caller's transaction,
' erases at most one non-blank text lying inside each rectangle through ContainsText, and returns
' the erased ids. The SortByLayerEntry overloads order result lists by layer, then by entry.
Imports System.Math
Imports AcDb = Autodesk.AutoCAD.DatabaseServices
Imports AcEd = Autodesk.AutoCAD.EditorInput
Imports AcCo = Autodesk.AutoCAD.Colors


Namespace RalriLia
Partial Class cCmd_WriteTextLineOnRectCenter
    '공통

    '문자

    '선길이 문자같은 기존 문자 지우기
    Private Function DeleteOldRectContainText(Editor As AcEd.Editor, Trans As AcDb.Transaction,
                             LayerName As String, RectList As List(Of _Line)) As AcDb.ObjectIdCollection
        ' Created before any early exit, so every path returns a non-null collection, possibly
        ' empty, that the caller can iterate without checking.
        Dim IdCollection As New AcDb.ObjectIdCollection

        ' The height filter uses the class field _TextHeight, not a parameter, so only texts of
        ' that exact configured height on LayerName are candidates for deletion.
        Dim SelectSet = GetLineLengthText(Editor, LayerName, _TextHeight)
        If SelectSet Is Nothing Then Return IdCollection

        Dim TextList As New List(Of _Text)
        ' Each hit is opened ForRead and wrapped in _Text, so containment tests work on the
        ' wrappers while the ObjectId is kept for the later erase.
        For Each SelectObject As AcEd.SelectedObject In SelectSet
            Dim DBText = DirectCast(Trans.GetObject(SelectObject.ObjectId, AcDb.OpenMode.ForRead), AcDb.DBText)
            Dim Text As New _Text(DBText)
            TextList.Add(Text)
        Next

        ' Guards the rectangle loop when the selection produced no wrappers.
        If TextList.Count <= 0 Then Return IdCollection

        ' TextList is shared across all rectangles and shrinks as ContainsText removes matches. A
        ' text inside two overlapping rectangles is therefore erased once, by the earlier
        ' rectangle in RectList.
        For Each Rect In RectList
            Dim EContainText = ContainsText(TextList, Rect)
            If EContainText IsNot Nothing Then
                For Each ECT In EContainText
                    Dim ObjectId = ECT.ObjectId
                    ' The text was opened ForRead above. Fetching it again ForWrite in the same
                    ' transaction allows Erase(), which takes effect only if the caller commits
                    ' Trans.
                    DirectCast(Trans.GetObject(ObjectId, AcDb.OpenMode.ForWrite), AcDb.DBText).Erase()
                    ' The id is handed to Common.AutoCad.Erase.Add together with IdCollection,
                    ' which is what the caller receives.
                    Common.AutoCad.Erase.Add(IdCollection, ObjectId)
                Next
            End If
        Next

        Return IdCollection
    End Function
    ''' <summary>
    ''' Returns at most one text per call. It is the last matching entry in TextList, and it is
    ''' removed from that list so later rectangles cannot match it again. Example: with texts at
    ''' indexes 0, 1 and 2, where 0 and 2 lie inside Rect, the result holds only index 2 and
    ''' TextList keeps two items.
    ''' </summary>
    Private Function ContainsText(TextList As List(Of _Text), Rect As _Line) As List(Of _Text)
        Dim ERTextList As New List(Of _Text)

        ' Walking backwards keeps the indexes of unvisited items valid after RemoveAt. The Exit
        ' For below also stops the search after the first hit.
        For i = TextList.Count - 1 To 0 Step -1
            Dim Text = TextList(i)
            ' Empty or whitespace texts are never matched, so they survive even when positioned
            ' inside the rectangle; the position test is delegated to the rectangle's CPolyline.
            If Not String.IsNullOrWhiteSpace(Text.TextString) AndAlso Rect.CPolyline.IsContain(Text.Position) Then
                ERTextList.Add(Text)
                TextList.RemoveAt(i)
                Exit For
            End If
        Next

        ' An empty result is reported as Nothing, which is why the caller tests IsNot Nothing
        ' before looping.
        If ERTextList.Count = 0 Then
            Return Nothing
        Else
            Return ERTextList
        End If
    End Function

    ''' <summary>
    ''' The filter requires both a layer name matching the wildcard pattern "-####" and an entity
    ''' type of Line or LWPolyline. The inner "&lt;or" must close before the outer "and&gt;".
    ''' </summary>
    Private Function GetLineUserSelection(Editor As AcEd.Editor) As AcEd.SelectionSet
        '기존 선택 셋 없고 유저가 오브젝트 셀렉트 방식으로 선택 하게 함
        Dim Filter = New AcDb.TypedValue() {
                New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
                New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-####"),
                New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
                New AcDb.TypedValue(AcDb.DxfCode.Start, "Line"),
                New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
                New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"),
                New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")}
        Dim PSO As New AcEd.PromptSelectionOptions
        PSO.MessageForAdding = vbLf & "'-####' 레이어 선, 폴리선 선택: "
        Dim Filteration As New AcEd.SelectionFilter(Filter)
        Dim SelectSetResult = Editor.GetSelection(PSO, Filteration)

        ' A cancelled or failed prompt (for example the user pressing Esc) and an empty selection
        ' both yield Nothing, so callers need only one null check.
        If SelectSetResult.Status <> AcEd.PromptStatus.OK Then
            Return Nothing
        ElseIf SelectSetResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return SelectSetResult.Value
        End If
    End Function

    ''' <summary>
    ''' The top-level "&lt;or" joins two branches. The first accepts Text on _WallTextLayerName or
    ''' on the literal layer "!임시텍스트". The second accepts Line or LWPolyline on "-####" layers. An
    ''' entity passes if it satisfies either branch.
    ''' </summary>
    Private Function GetLineAndTextSolType2UserSelection(Editor As AcEd.Editor) As AcEd.SelectionSet
        Dim Filter As New List(Of AcDb.TypedValue)

        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, _WallTextLayerName))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!임시텍스트"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-####"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Line"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        ' Closes the outermost "<or". Every opener added above needs its matching closer in
        ' reverse order, or the filter is rejected.
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"))

        '기존 선택 셋 없고 유저가 오브젝트 셀렉트 방식으로 선택 하게 함
        Dim PSO As New AcEd.PromptSelectionOptions
        PSO.MessageForAdding = vbLf & "벽체, 창호 문자와 -####' 선, 폴리선 선택: "
        Dim Filteration As New AcEd.SelectionFilter(Filter.ToArray)
        Dim SelectSetResult = Editor.GetSelection(PSO, Filteration)

        If SelectSetResult.Status <> AcEd.PromptStatus.OK Then
            Return Nothing
        ElseIf SelectSetResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return SelectSetResult.Value
        End If
    End Function

    ''' <summary>
    ''' Accepts only LWPolyline, Line and Arc on "-####" layers; block references (Insert) do not
    ''' pass this filter.
    ''' </summary>
    Private Function GetPolylineLineBlockUserSelection(Editor As AcEd.Editor) As AcEd.SelectionSet
        Dim Filter As New List(Of AcDb.TypedValue)

        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-####"))

        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Line"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Arc"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"))

        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))


        Dim PSO As New AcEd.PromptSelectionOptions
        PSO.MessageForAdding = vbLf & "'-####' 레이어 폴리선 선택: "
        Dim Filteration As New AcEd.SelectionFilter(Filter.ToArray)
        Dim SelectSetResult = Editor.GetSelection(PSO, Filteration)

        If SelectSetResult.Status <> AcEd.PromptStatus.OK Then
            Return Nothing
        ElseIf SelectSetResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return SelectSetResult.Value
        End If
    End Function

    ''' <summary>
    ''' Every listed type, including Text and Insert, must also sit on a "-####" layer, because the
    ''' type "&lt;or" is nested inside the layer "&lt;and".
    ''' </summary>
    Private Function GetAllUserSelection(Editor As AcEd.Editor) As AcEd.SelectionSet
        Dim Filter As New List(Of AcDb.TypedValue)

        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-####"))

        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Line"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Arc"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Circle"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Ellipse"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Insert"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"))
        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"))

        Filter.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        Dim PSO As New AcEd.PromptSelectionOptions
        PSO.MessageForAdding = vbLf & "'-####' 레이어 폴리선 선택: "
        Dim Filteration As New AcEd.SelectionFilter(Filter.ToArray)
        Dim SelectSetResult = Editor.GetSelection(PSO, Filteration)

        If SelectSetResult.Status <> AcEd.PromptStatus.OK Then
            Return Nothing
        ElseIf SelectSetResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return SelectSetResult.Value
        End If
    End Function

    ''' <summary>
    ''' Only lightweight polylines (DXF name LWPOLYLINE) pass. Old-style heavy POLYLINE entities and
    ''' plain lines are excluded.
    ''' </summary>
    Private Function GetPolylineUserSelection(Editor As AcEd.Editor) As AcEd.SelectionSet
        '기존 선택 셋 없고 유저가 오브젝트 셀렉트 방식으로 선택 하게 함
        Dim Filter = New AcDb.TypedValue() {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-####"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")}
        Dim PSO As New AcEd.PromptSelectionOptions
        PSO.MessageForAdding = vbLf & "'-####' 레이어 폴리선 선택: "
        Dim Filteration As New AcEd.SelectionFilter(Filter)
        Dim SelectSetResult = Editor.GetSelection(PSO, Filteration)

        If SelectSetResult.Status <> AcEd.PromptStatus.OK Then
            Return Nothing
        ElseIf SelectSetResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return SelectSetResult.Value
        End If
    End Function

    ''' <summary>
    ''' Same Text filter as the parameterless overload below; only the prompt differs, built from
    ''' the caller's Message plus " 선택: ".
    ''' </summary>
    Private Function GetWindowTextUserSelection(Editor As AcEd.Editor, Message As String) As AcEd.SelectionSet
        '기존 선택 셋 없고 유저가 오브젝트 셀렉트 방식으로 선택 하게 함
        Dim Filter As New List(Of AcDb.TypedValue)(
            {New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!임시텍스트"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")})
        Dim PSO As New AcEd.PromptSelectionOptions With {.MessageForAdding = vbLf & Message & " 선택: "}
        Dim Filteration As New AcEd.SelectionFilter(Filter.ToArray)
        Dim SelectSetResult = Editor.GetSelection(PSO, Filteration)

        If SelectSetResult.Status <> AcEd.PromptStatus.OK Then
            Return Nothing
        ElseIf SelectSetResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return SelectSetResult.Value
        End If
    End Function
    ''' <summary>
    ''' Text is accepted on the literal layer "!임시텍스트" with no other layer condition. The second
    ''' branch accepts Line, LWPolyline, Circle, Ellipse or Arc, but only on "-####" layers.
    ''' </summary>
    Private Function GetWindowTextAndWallUserSelection(Editor As AcEd.Editor) As AcEd.SelectionSet
        '기존 선택 셋 없고 유저가 오브젝트 셀렉트 방식으로 선택 하게 함
        Dim Filter As New List(Of AcDb.TypedValue)(
            {New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
             New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
             New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"),
             New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!임시텍스트"),
             New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"),
             New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
             New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-####"),
             New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
             New AcDb.TypedValue(AcDb.DxfCode.Start, "Line"),
             New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
             New AcDb.TypedValue(AcDb.DxfCode.Start, "Circle"),
             New AcDb.TypedValue(AcDb.DxfCode.Start, "Ellipse"),
             New AcDb.TypedValue(AcDb.DxfCode.Start, "Arc"),
             New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"),
             New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"),
             New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>")})

        Dim PSO As New AcEd.PromptSelectionOptions With {.MessageForAdding = vbLf & "창호 문자와 벽 선택: "}
        Dim Filteration As New AcEd.SelectionFilter(Filter.ToArray)
        Dim SelectSetResult = Editor.GetSelection(PSO, Filteration)

        If SelectSetResult.Status <> AcEd.PromptStatus.OK Then
            Return Nothing
        ElseIf SelectSetResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return SelectSetResult.Value
        End If
    End Function

    ''' <summary>
    ''' Condition order inside "&lt;and" does not change the result, so this matches the same
    ''' entities as the Message overload above.
    ''' </summary>
    Private Function GetWindowTextUserSelection(Editor As AcEd.Editor) As AcEd.SelectionSet
        '기존 선택 셋 없고 유저가 오브젝트 셀렉트 방식으로 선택 하게 함
        Dim Filter As New List(Of AcDb.TypedValue)(
            {New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"),
            New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!임시텍스트"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")})
        Dim PSO As New AcEd.PromptSelectionOptions With {.MessageForAdding = vbLf & "창호 문자 선택: "}
        Dim Filteration As New AcEd.SelectionFilter(Filter.ToArray)
        Dim SelectSetResult = Editor.GetSelection(PSO, Filteration)

        If SelectSetResult.Status <> AcEd.PromptStatus.OK Then
            Return Nothing
        ElseIf SelectSetResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return SelectSetResult.Value
        End If
    End Function
    ''' <summary>
    ''' The text branch accepts Text on the wall-text layer, the floor-text layer or the literal
    ''' "!임시텍스트" layer. The geometry branch accepts only LWPolyline on "-####" layers, even though
    ''' the prompt also mentions lines.
    ''' </summary>
    Private Function GetFloorAndWallUserSelection(Editor As AcEd.Editor) As AcEd.SelectionSet
        '기존 선택 셋 없고 유저가 오브젝트 셀렉트 방식으로 선택 하게 함
        Dim Filter As New List(Of AcDb.TypedValue)(
            {New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
             New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
             New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"),
             New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
             New AcDb.TypedValue(AcDb.DxfCode.LayerName, _WallTextLayerName),
             New AcDb.TypedValue(AcDb.DxfCode.LayerName, _FloorTextLayerName),
             New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!임시텍스트"),
             New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"),
             New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"),
             New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
             New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-####"),
             New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
             New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"),
             New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>")})

        Dim PSO As New AcEd.PromptSelectionOptions
        PSO.MessageForAdding = vbLf & "벽체, 창호 문자와 -####' 선, 폴리선 선택: "
        Dim Filteration As New AcEd.SelectionFilter(Filter.ToArray)
        Dim SelectSetResult = Editor.GetSelection(PSO, Filteration)

        If SelectSetResult.Status <> AcEd.PromptStatus.OK Then
            Return Nothing
        ElseIf SelectSetResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return SelectSetResult.Value
        End If
    End Function

    ''' <summary>
    ''' SelectAll scans the whole drawing without prompting. Group code 40 is the height of a TEXT
    ''' entity, so only texts of the given height on LayerName are returned.
    ''' </summary>
    Private Function GetLineLengthText(Editor As AcEd.Editor, LayerName As String, TextHeight As Double) As AcEd.SelectionSet
        Dim Filter = New AcDb.TypedValue() {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerName),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"),
            New AcDb.TypedValue(40, TextHeight),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")}
        Dim Filteration As New AcEd.SelectionFilter(Filter)
        Dim SelectSetResult = Editor.SelectAll(Filteration)

        ' SelectAll also reports a non-OK status when nothing matches, so an empty drawing result
        ' arrives here as Nothing.
        If SelectSetResult.Status <> AcEd.PromptStatus.OK Then
            Return Nothing
        ElseIf SelectSetResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return SelectSetResult.Value
        End If
    End Function

    ''' <summary>
    ''' Covers the "-####" geometry types, including Insert and Hatch, while leaving out Text so
    ''' labels are not picked up with the shapes.
    ''' </summary>
    Private Function GetSolKnownTypeUserSelection_ExcludeText(Editor As AcEd.Editor) As AcEd.SelectionSet
        Dim Filter As New List(Of AcDb.TypedValue)(
        {New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-####"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Line"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Arc"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Circle"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Ellipse"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Insert"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Hatch"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")})
        Dim Filteration As New AcEd.SelectionFilter(Filter.ToArray)
        Dim PSO As New AcEd.PromptSelectionOptions With {.MessageForAdding = vbLf & "솔타입 객체(문자 제외) 선택: "}
        Dim SelectSetResult = Editor.GetSelection(PSO, Filteration)

        If SelectSetResult.Status <> AcEd.PromptStatus.OK Then
            Return Nothing
        ElseIf SelectSetResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return SelectSetResult.Value
        End If
    End Function

    ''' <summary>
    ''' The sort keys are Layer first, then Entry. Both use String.CompareTo, which is
    ''' culture-sensitive and ordinal-unaware. Example: entries "10" and "2" on layer "A" sort as
    ''' "10" before "2". List.Sort is not stable, so items with equal Layer and Entry may swap.
    ''' </summary>
    Private Sub SortByLayerEntry(List As List(Of _LayerSolPropText))
        List.Sort(Function(a, b)
                      If a.Layer = b.Layer Then
                          Return a.Entry.CompareTo(b.Entry)
                      Else
                          Return a.Layer.CompareTo(b.Layer)
                      End If
                  End Function)
    End Sub

    ''' <summary>
    ''' Same layer-then-entry ordering as the overload above, applied to _LayerText items.
    ''' </summary>
    Private Sub SortByLayerEntry(List As List(Of _LayerText))
        List.Sort(Function(a, b)
                      If a.Layer = b.Layer Then
                          Return a.Entry.CompareTo(b.Entry)
                      Else
                          Return a.Layer.CompareTo(b.Layer)
                      End If
                  End Function)
    End Sub

    ''' <summary>
    ''' Same layer-then-entry ordering, applied to _WriteText items; Layer is the primary key here.
    ''' </summary>
    Private Sub SortByLayerEntry(List As List(Of _WriteText))
        List.Sort(Function(a, b)
                      If a.Layer = b.Layer Then
                          Return a.Entry.CompareTo(b.Entry)
                      Else
                          Return a.Layer.CompareTo(b.Layer)
                      End If
                  End Function)
    End Sub

    ''' <summary>
    ''' Same layer-then-entry ordering, applied to _LayerLengthText items.
    ''' </summary>
    Private Sub SortByLayerEntry(List As List(Of _LayerLengthText))
        List.Sort(Function(a, b)
                      If a.Layer = b.Layer Then
                          Return a.Entry.CompareTo(b.Entry)
                      Else
                          Return a.Layer.CompareTo(b.Layer)
                      End If
                  End Function)
    End Sub
    Partial Private Class _WriteText
        ''' <summary>
        ''' Backing field for the entry key used as the second sort key.
        ''' </summary>
        Private _Entry As String
        Private _LengthFormula As String
        ''' <summary>
        ''' _Length and _Area are Doubles held next to their formula strings in _LengthFormula and
        ''' _AreaFormula.
        ''' </summary>
        Private _Length As Double
        Private _AreaFormula As String
        Private _Area As Double

        ''' <summary>
        ''' As ReadOnly auto-properties, Layer and Color can be assigned only in a constructor or
        ''' initializer, so an item's sort layer cannot change after creation.
        ''' </summary>
        Public ReadOnly Property Layer As String
        Public ReadOnly Property Color As AcCo.Color
    End Class
End Class
End Namespace
