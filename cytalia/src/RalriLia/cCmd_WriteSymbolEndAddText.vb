' Appends a suffix the user types to symbol texts (DBText on layer "!솔부호") in an AutoCAD drawing,
' and the option passed in decides which texts qualify. RunEndAddText works in four phases inside
' one transaction. It sets a message title (one option also asks for a prefix), gathers candidate
' symbol texts, keeps the ones that touch trace lines, blocks, lines, polylines or other texts,
' and then asks for the suffix and writes it. The position tests use tiny ±0.0001 boxes built by
' the nested helper classes, so geometry must sit almost exactly on a text's insertion point to
' count. The transaction is committed only after at least one text has changed, and every other
' exit disposes it uncommitted.
Imports Autodesk
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Common.AutoCad
Imports cytalia.Sol

Namespace RalriLia
    ''' <summary>
    ''' Callers create this object and call RunEndAddText with one EndAddTextEnum value, which
    ''' decides both how symbol texts are gathered and how targets are chosen among them.
    ''' </summary>
    Friend Class cCmd_WriteSymbolEndAddText
        Private _Entry_TextHeight As Double
        'Constructor
        Public Sub New()
            ' The setting comes back as text. When it is empty, the number 200.0 is stored into
            ' the string as "200", and the string is then converted implicitly to Double, so "2.5"
            ' gives 2.5. Text that is not a number makes that conversion throw, so construction
            ' fails.
            Dim v As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            If v.Length = 0 Then
                v = 200.0
            End If
            _Entry_TextHeight = v
        End Sub

        ''' <summary>
        ''' All, TraceLine and FirstTextUserInput change every gathered text. The BlockLayer and
        ''' SolType options keep only texts touched by a block, line, polyline or text found in the
        ''' current screen view.
        ''' </summary>
        Enum EndAddTextEnum
            All = 0
            BlockLayer_SolType = 1
            BlockLayer_SolE1 = 2
            SolType_Line = 3
            SolType_Polyline = 4
            SolType_Block = 5
            SolType_Text = 6
            TraceLine = 7
            FirstTextUserInput = 8
        End Enum
        ''' <summary>
        ''' Returns True when the run reaches the end, even when no text qualified and the final
        ''' count is 0. Returns False on cancel, an empty selection, an unknown option or an
        ''' exception.
        ''' </summary>
        Public Function RunEndAddText(ByVal EndAddOption As EndAddTextEnum) As Boolean
            Dim oEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            ' One transaction covers both reading and writing. Early Returns inside Try still pass
            ' through Finally, and disposing an uncommitted transaction aborts it, so those exits
            ' leave the drawing unchanged.
            Dim oTran As Transaction = oEditor.Document.Database.TransactionManager.StartTransaction()
            Dim msg_Title As String = "", SearchText As String = ""
            Dim Count As Integer
            Try
                ' The first phase only sets the title that starts every later message.
                ' FirstTextUserInput also collects its search prefix here, before any selection,
                ' so cancelling costs the user no picking.
                Select Case EndAddOption
                    Case EndAddTextEnum.All
                        msg_Title = "부호문자 뒤에 붙이기(전체)"
                        Admin.AutoCad.Editor.WriteMessage(oEditor, msg_Title)
                    Case EndAddTextEnum.BlockLayer_SolType
                        msg_Title = "부호문자 뒤에 붙이기(장비주위)"
                        Admin.AutoCad.Editor.WriteMessage(oEditor, msg_Title)
                    Case EndAddTextEnum.BlockLayer_SolE1
                        msg_Title = "부호문자 뒤에 붙이기(관부속)"
                        Admin.AutoCad.Editor.WriteMessage(oEditor, msg_Title)
                    Case EndAddTextEnum.SolType_Line
                        msg_Title = "부호문자 뒤에 붙이기(선)"
                        Admin.AutoCad.Editor.WriteMessage(oEditor, msg_Title)
                    Case EndAddTextEnum.SolType_Polyline
                        msg_Title = "부호문자 뒤에 붙이기(폴리선)"
                        Admin.AutoCad.Editor.WriteMessage(oEditor, msg_Title)
                    Case EndAddTextEnum.SolType_Block
                        msg_Title = "부호문자 뒤에 붙이기(블록)"
                        Admin.AutoCad.Editor.WriteMessage(oEditor, msg_Title)
                    Case EndAddTextEnum.SolType_Text
                        msg_Title = "부호문자 뒤에 붙이기(문자)"
                        Admin.AutoCad.Editor.WriteMessage(oEditor, msg_Title)
                    Case EndAddTextEnum.TraceLine
                        msg_Title = "부호문자 뒤에 붙이기(추적선)"
                        Admin.AutoCad.Editor.WriteMessage(oEditor, msg_Title)
                    Case EndAddTextEnum.FirstTextUserInput
                        msg_Title = "부호문자 뒤에 붙이기(시작문자 입력)"
                        oEditor.WriteMessage(vbLf & msg_Title & vbCrLf)
                        Dim oFrm As New Sol.frmInputBox(Sol.frmInputBox.ENUM_FORMTYPE.Normal)
                        oFrm.Text = msg_Title
                        oFrm.lblDescription.Text = "검색 시작문자(문자열)를 입력하세요!"
                        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(oFrm)
                        ' ReturnText can be Nothing, so it is coalesced to an empty string before
                        ' the Trim test. Only a blank or whitespace-only entry cancels, and the
                        ' prefix test later uses the text exactly as entered, spaces included.
                        SearchText = If(oFrm.ReturnText, "")
                        oFrm.Dispose()
                        If SearchText.Trim.Length = 0 Then
                            oEditor.WriteMessage(vbLf & msg_Title & " - 취소")
                            Return False
                        End If
                    Case Else
                        ' Defined enum values never reach this branch; only an integer cast to
                        ' EndAddTextEnum outside its range does.
                        MessageBox.Show("옵션 종류가 잘 못 되었습니다.")
                        Return False
                End Select
                '---------------------------------------------------------------
                '부호(산출부호) 문자(DBText) 리스트 업
                '---------------------------------------------------------------
                Dim oSymbolTextList As New List(Of _SymbolText)
                ' The second phase fills oSymbolTextList. TraceLine starts from lines the user
                ' picks and searches symbol texts across the whole drawing; every other option has
                ' the user pick the symbol texts directly.
                Select Case EndAddOption
                    Case EndAddTextEnum.TraceLine

                        '추적선(레이어: !추적선) 선택
                        Dim oTraceLineSS As SelectionSet = GetSelectionSet_TraceLine_ByUser(oEditor)
                        If oTraceLineSS Is Nothing Then Return False
                        '부호(산출부호) 문자(DBText)
                        Dim oSolTextSS As SelectionSet = GetSolSymbolAll(oEditor)
                        If oSolTextSS Is Nothing Then
                            oEditor.WriteMessage(vbLf & msg_Title & " - 산출부호 문자 없음!")
                            Return False
                        End If
                        '추적선 리스트업
                        Dim oTraceLineList As New List(Of _TraceLine)
                        Dim oTraceSO As SelectedObject
                        For Each oTraceSO In oTraceLineSS
                            ' Assigned straight to Line because GetSelectionSet_TraceLine_ByUser
                            ' only lets Line entities through its filter.
                            Dim oLine As Line = oTran.GetObject(oTraceSO.ObjectId, OpenMode.ForRead)
                            oTraceLineList.Add(New _TraceLine(oLine))
                        Next
                        '산출부호 문자 찾기
                        Dim oSolTextSO As SelectedObject
                        For Each oSolTextSO In oSolTextSS
                            Dim oText As DBText = TryCast(oTran.GetObject(oSolTextSO.ObjectId, OpenMode.ForRead), DBText)
                            If oText Is Nothing Then Continue For
                            Dim p As Point3d = oText.Position
                            ' A text is kept when gfIsContainBoxPoint accepts its insertion point
                            ' for either endpoint box of any picked trace line. Exit For stops a
                            ' text from being added twice when several trace lines share that
                            ' point.
                            For Each oTraceLine As _TraceLine In oTraceLineList
                                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(oTraceLine.MinPoint1, oTraceLine.MaxPoint1, p) Then
                                    oSymbolTextList.Add(New _SymbolText(oText))
                                    Exit For
                                ElseIf RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(oTraceLine.MinPoint2, oTraceLine.MaxPoint2, p) Then
                                    oSymbolTextList.Add(New _SymbolText(oText))
                                    Exit For
                                End If
                            Next
                        Next
                    Case Else
                        '부호(산출부호) 문자(DBText)
                        Dim oSolTextSS As SelectionSet = GetSolSymbolByUser(oEditor)
                        If oSolTextSS Is Nothing Then Return False

                        ' The prefix checks apply ToUpper to the text and to the prefix, so "l12"
                        ' and "L12" both count as line symbols. All, the BlockLayer options,
                        ' SolType_Block and SolType_Text keep every picked text.
                        Select Case EndAddOption
                            Case EndAddTextEnum.SolType_Line
                                Dim oSO As SelectedObject
                                For Each oSO In oSolTextSS
                                    Dim oText As DBText = oTran.GetObject(oSO.ObjectId, OpenMode.ForRead)
                                    If oText.TextString.ToUpper.StartsWith("L") = True Then
                                        oSymbolTextList.Add(New _SymbolText(oText))
                                    End If
                                Next
                            Case EndAddTextEnum.SolType_Polyline
                                Dim oSO As SelectedObject
                                For Each oSO In oSolTextSS
                                    Dim oText As DBText = oTran.GetObject(oSO.ObjectId, OpenMode.ForRead)
                                    If oText.TextString.ToUpper.StartsWith("P") = True Then
                                        oSymbolTextList.Add(New _SymbolText(oText))
                                    End If
                                Next
                            Case EndAddTextEnum.FirstTextUserInput
                                Dim oSO As SelectedObject
                                For Each oSO In oSolTextSS
                                    Dim oText As DBText = oTran.GetObject(oSO.ObjectId, OpenMode.ForRead)
                                    If oText.TextString.ToUpper.StartsWith(SearchText.ToUpper) = True Then
                                        oSymbolTextList.Add(New _SymbolText(oText))
                                    End If
                                Next
                            Case Else
                                Dim oSO As SelectedObject
                                For Each oSO In oSolTextSS
                                    Dim oText As DBText = oTran.GetObject(oSO.ObjectId, OpenMode.ForRead)
                                    oSymbolTextList.Add(New _SymbolText(oText))
                                Next
                        End Select
                End Select
                ' Stops before any target search when nothing survived, for example SolType_Line
                ' when every picked text starts with "P".
                If oSymbolTextList.Count < 1 Then
                    oEditor.WriteMessage(vbLf & msg_Title & " - 산출부호 없음!")
                    Return False
                End If
                '---------------------------------------------------------------
                '변경 할 대상 리스트 업
                '---------------------------------------------------------------
                Dim oSolTextList As New List(Of ObjectId)
                ' The third phase collects the ObjectIds to change. Each symbol text is added at
                ' most once because the inner loops Exit For on the first match, so no text gets
                ' the suffix twice.
                Select Case EndAddOption
                    Case EndAddTextEnum.All,
                         EndAddTextEnum.TraceLine,
                         EndAddTextEnum.FirstTextUserInput
                        For Each oSymbolText As _SymbolText In oSymbolTextList
                            oSolTextList.Add(oSymbolText.ObjectId)
                        Next
                    Case EndAddTextEnum.BlockLayer_SolType,
                         EndAddTextEnum.BlockLayer_SolE1

                        ' Both block options look for blocks named "-Sol-E1" and differ only in
                        ' the layer filter. "-####" uses the AutoCAD wildcard # for a single
                        ' digit, so it matches a hyphen followed by four digits.
                        Dim LayerName As String
                        If EndAddOption = EndAddTextEnum.BlockLayer_SolType Then
                            LayerName = "-####"
                        Else
                            LayerName = "-Sol-E1"
                        End If
                        Dim oBlockSS As SelectionSet = GetSelectionSet_BlockSolE1_ScreenAll(oEditor, LayerName)
                        If oBlockSS Is Nothing Then
                            oEditor.WriteMessage(vbLf & msg_Title & " - 블록 없음!")
                            Return False
                        End If
                        Dim oBlockList As New List(Of _Block)
                        For Each oBlockSO As SelectedObject In oBlockSS
                            Dim oBlock As BlockReference = oTran.GetObject(oBlockSO.ObjectId, OpenMode.ForRead)
                            oBlockList.Add(New _Block(oBlock))
                        Next
                        ' A symbol text is kept when gfIsContainBoxPoint accepts some block's
                        ' insertion point for the text's ±0.0001 box, that is, when a block is
                        ' inserted at the text's own insertion point.
                        For Each oSymbolText In oSymbolTextList
                            For Each oBlock As _Block In oBlockList
                                If IsBlockOnSymbolText(oBlock, oSymbolText) = True Then
                                    oSolTextList.Add(oSymbolText.ObjectId)
                                    Exit For
                                End If
                            Next
                        Next
                    Case EndAddTextEnum.SolType_Line
                        Dim oLineSS As SelectionSet = GetSelectionSet_Line_ScreenAll(oEditor)
                        If oLineSS Is Nothing Then
                            oEditor.WriteMessage(vbLf & msg_Title & " - 라인 없음!")
                            Return False
                        End If
                        Dim oLineList As New List(Of _Line)
                        For Each oLineSO As SelectedObject In oLineSS
                            Dim oLine As Line = oTran.GetObject(oLineSO.ObjectId, OpenMode.ForRead)
                            oLineList.Add(New _Line(oLine))
                        Next
                        For Each oSymbolText In oSymbolTextList
                            For Each oLine As _Line In oLineList
                                ' Keeps a symbol text when gfIsIntersectBoxLine accepts the text's
                                ' ±0.0001 box together with a line's two endpoints.
                                If IsLineOnSymbolText(oLine, oSymbolText) = True Then
                                    oSolTextList.Add(oSymbolText.ObjectId)
                                    Exit For
                                End If
                            Next
                        Next
                    Case EndAddTextEnum.SolType_Polyline
                        Dim oPolySS As SelectionSet = GetSelectionSet_Polyline_ScreenAll(oEditor)
                        If oPolySS Is Nothing Then
                            oEditor.WriteMessage(vbLf & msg_Title & " - 폴리선 없음!")
                            Return False
                        End If
                        Dim oPolyList As New List(Of _Polyline)
                        For Each oPolySO As SelectedObject In oPolySS
                            Dim oPoly As Polyline = oTran.GetObject(oPolySO.ObjectId, OpenMode.ForRead)
                            oPolyList.Add(New _Polyline(oPoly))
                        Next
                        For Each oSymbolText In oSymbolTextList
                            For Each oPoly As _Polyline In oPolyList
                                ' Matching here goes to cPolyline.IsOnPoint with the text's
                                ' insertion point; the symbol text's box is not used in this case.
                                If oPoly.IsOnPoint(oSymbolText.Position) = True Then
                                    oSolTextList.Add(oSymbolText.ObjectId)
                                    Exit For
                                End If
                            Next
                        Next
                    Case EndAddTextEnum.SolType_Block
                        Dim oBlockSS As SelectionSet = GetSelectionSet_Block_ScreenAll(oEditor)
                        If oBlockSS Is Nothing Then
                            oEditor.WriteMessage(vbLf & msg_Title & " - 블록 없음!")
                            Return False
                        End If
                        Dim oBlockList As New List(Of _Block)
                        For Each oBlockSO As SelectedObject In oBlockSS
                            Dim oBlock As BlockReference = oTran.GetObject(oBlockSO.ObjectId, OpenMode.ForRead)
                            oBlockList.Add(New _Block(oBlock))
                        Next
                        For Each oSymbolText In oSymbolTextList
                            For Each oBlock As _Block In oBlockList
                                If IsBlockOnSymbolText(oBlock, oSymbolText) = True Then
                                    oSolTextList.Add(oSymbolText.ObjectId)
                                    Exit For
                                End If
                            Next
                        Next
                    Case EndAddTextEnum.SolType_Text
                        ' Searches texts on "-####" layers within the current view. "*Text" can
                        ' return MText, so TryCast filters out anything that is not DBText.
                        Dim oTextSS As SelectionSet = GetSelectionSet_Text_ScreenAll(oEditor)
                        If oTextSS Is Nothing Then
                            oEditor.WriteMessage(vbLf & msg_Title & " - 문자 없음!")
                            Return False
                        End If
                        Dim oTextList As New List(Of _Text)
                        For Each oTextSO As SelectedObject In oTextSS
                            Dim oText As DBText = TryCast(oTran.GetObject(oTextSO.ObjectId, OpenMode.ForRead), DBText)
                            If oText Is Nothing Then Continue For
                            oTextList.Add(New _Text(oText))
                        Next
                        For Each oSymbolText In oSymbolTextList
                            For Each oText As _Text In oTextList
                                ' Keeps a symbol text whose box contains another text's
                                ' lower-right extents corner (see _Text), so a symbol placed right
                                ' where that text ends qualifies.
                                If IsTextOnSymbolText(oText, oSymbolText) = True Then
                                    oSolTextList.Add(oSymbolText.ObjectId)
                                    Exit For
                                End If
                            Next
                        Next
                End Select
                '---------------------------------------------------------------
                '문자변경
                '---------------------------------------------------------------
                If oSolTextList.Count > 0 Then
                    ' The fourth phase shows how many targets were found before asking for the
                    ' suffix, so the user sees the count first. A blank entry returns False and
                    ' nothing is written.
                    oEditor.WriteMessage(vbLf & msg_Title & " - 변경 할 대상 개수(" & oSolTextList.Count.ToString & " 개)" & vbCrLf)
                    Dim EndAddText As String
                    Dim oFrm As New Sol.frmInputBox(Sol.frmInputBox.ENUM_FORMTYPE.Normal)
                    oFrm.Text = msg_Title
                    oFrm.lblDescription.Text = "뒤에 붙일 문자를 입력하세요!"

                    Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(oFrm)
                    EndAddText = If(oFrm.ReturnText, "")
                    oFrm.Dispose()
                    If EndAddText.Trim.Length = 0 Then
                        oEditor.WriteMessage(vbLf & msg_Title & " - 취소")
                        Return False
                    End If
                    For Each oSolTextObjId As ObjectId In oSolTextList
                        ' Each target is reopened for write in the same transaction, and &=
                        ' appends the suffix. For example, "L12" with the suffix "-A" becomes
                        ' "L12-A".
                        Dim oText As DBText = oTran.GetObject(oSolTextObjId, OpenMode.ForWrite)
                        oText.TextString &= EndAddText
                        Count += 1
                    Next
                    ' Count equals oSolTextList.Count whenever execution gets here. With zero
                    ' targets this block is skipped, nothing is committed, and the completion
                    ' message reports 0 while True is returned.
                    If Count > 0 Then
                        oTran.Commit()
                    End If
                End If

                oEditor.WriteMessage(vbLf & msg_Title & " 완료! (" & Count.ToString & " 개)")
                Return True
            Catch ex As Exception
                ' An exception thrown partway through the write loop skips Commit, so texts
                ' already appended in this run are rolled back when Finally disposes the
                ' transaction.
                Admin.AutoCad.Editor.WriteMessageError(oEditor, msg_Title, ex)
                Return False
            Finally
                oTran.Dispose()
            End Try
        End Function
#Region " Internal Func. "
        ''' <summary>
        ''' The three Is*OnSymbolText helpers all use the symbol text's box as the reference area.
        ''' ByRef changes nothing here, since no parameter is reassigned.
        ''' </summary>
        Private Function IsBlockOnSymbolText(ByRef Block As _Block, ByRef SymbolText As _SymbolText) As Boolean
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(SymbolText.MinPoint, SymbolText.MaxPoint, Block.Position) Then
                Return True
            Else
                Return False
            End If
        End Function

        Private Function IsLineOnSymbolText(ByRef Line As _Line, ByRef SymbolText As _SymbolText) As Boolean
            If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(SymbolText.MinPoint, SymbolText.MaxPoint, Line.StartPoint, Line.EndPoint) Then
                Return True
            Else
                Return False
            End If
        End Function

        Private Function IsTextOnSymbolText(ByRef Text As _Text, ByRef SymbolText As _SymbolText) As Boolean
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(SymbolText.MinPoint, SymbolText.MaxPoint, Text.Position) Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Interactive pick limited to DBText on layer "!솔부호". A cancelled or empty pick returns
        ''' Nothing, which every caller treats as a reason to stop.
        ''' </summary>
        Private Function GetSolSymbolByUser(ByRef Editor As Editor) As SelectionSet
            ' In the DXF group codes, -4 brackets the AND group, 8 is the layer and 0 is the
            ' entity type.
            Dim oTypedValues() As TypedValue = {New TypedValue(-4, "<and"), New TypedValue(8, "!솔부호"), New TypedValue(0, "Text"), New TypedValue(-4, "and>")}
            Dim oFilter As New SelectionFilter(oTypedValues)
            Dim oOptions As New PromptSelectionOptions()
            oOptions.MessageForAdding = vbLf & "산출부호(!솔부호) 선택: "
            Dim oResult As PromptSelectionResult = Editor.GetSelection(oOptions, oFilter)
            If oResult.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf oResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return oResult.Value
            End If
        End Function

        ''' <summary>
        ''' Same layer as GetSolSymbolByUser, but with "*Text" and SelectAll over the whole drawing
        ''' and no prompt to the user.
        ''' </summary>
        Private Function GetSolSymbolAll(ByRef Editor As Editor) As SelectionSet
            Dim oTypedValues() As TypedValue = {New TypedValue(-4, "<and"), New TypedValue(8, "!솔부호"), New TypedValue(0, "*Text"), New TypedValue(-4, "and>")}
            Dim oFilter As New SelectionFilter(oTypedValues)
            Dim oResult As PromptSelectionResult = Editor.SelectAll(oFilter)
            If oResult.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf oResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return oResult.Value
            End If
        End Function

        ''' <summary>
        ''' Uses a crossing window over the current screen extents from GetCADScreenSize, so blocks
        ''' outside the visible area are never found. DXF code 2 fixes the block name while the
        ''' layer comes from the caller.
        ''' </summary>
        Private Function GetSelectionSet_BlockSolE1_ScreenAll(ByRef Editor As Editor, ByVal LayerName As String) As SelectionSet
            Dim oTypedValues() As TypedValue = {New TypedValue(-4, "<and"), New TypedValue(8, LayerName), New TypedValue(2, "-Sol-E1"), New TypedValue(-4, "and>")}
            Dim oFilter As New SelectionFilter(oTypedValues)
            Dim oScreen As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
            Dim oResult As PromptSelectionResult = Editor.SelectCrossingWindow(oScreen.MinPoint, oScreen.MaxPoint, oFilter)
            If oResult.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf oResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return oResult.Value
            End If
        End Function

        ''' <summary>
        ''' Follows the same screen-window pattern as the other *_ScreenAll helpers, here for Line
        ''' entities on "-####" layers.
        ''' </summary>
        Private Function GetSelectionSet_Line_ScreenAll(ByRef Editor As Editor) As SelectionSet
            Dim oTypedValues() As TypedValue = {New TypedValue(-4, "<and"), New TypedValue(8, "-####"), New TypedValue(0, "Line"), New TypedValue(-4, "and>")}
            Dim oFilter As New SelectionFilter(oTypedValues)
            Dim oScreen As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
            Dim oResult As PromptSelectionResult = Editor.SelectCrossingWindow(oScreen.MinPoint, oScreen.MaxPoint, oFilter)
            If oResult.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf oResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return oResult.Value
            End If
        End Function

        ''' <summary>
        ''' "LWPolyline" selects lightweight polylines, the type the caller casts to Polyline and
        ''' wraps in _Polyline.
        ''' </summary>
        Private Function GetSelectionSet_Polyline_ScreenAll(ByRef Editor As Editor) As SelectionSet
            Dim oTypedValues() As TypedValue = {New TypedValue(-4, "<and"), New TypedValue(8, "-####"), New TypedValue(0, "LWPolyline"), New TypedValue(-4, "and>")}
            Dim oFilter As New SelectionFilter(oTypedValues)
            Dim oScreen As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
            Dim oResult As PromptSelectionResult = Editor.SelectCrossingWindow(oScreen.MinPoint, oScreen.MaxPoint, oFilter)
            If oResult.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf oResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return oResult.Value
            End If
        End Function

        ''' <summary>
        ''' "Insert" selects block references of any name on "-####" layers, unlike
        ''' GetSelectionSet_BlockSolE1_ScreenAll, which also fixes the name.
        ''' </summary>
        Private Function GetSelectionSet_Block_ScreenAll(ByRef Editor As Editor) As SelectionSet
            Dim oTypedValues() As TypedValue = {New TypedValue(-4, "<and"), New TypedValue(8, "-####"), New TypedValue(0, "Insert"), New TypedValue(-4, "and>")}
            Dim oFilter As New SelectionFilter(oTypedValues)
            Dim oScreen As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
            Dim oResult As PromptSelectionResult = Editor.SelectCrossingWindow(oScreen.MinPoint, oScreen.MaxPoint, oFilter)
            If oResult.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf oResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return oResult.Value
            End If
        End Function

        ''' <summary>
        ''' Returns Text and MText on "-####" layers in the current view, so the caller has to
        ''' TryCast each one.
        ''' </summary>
        Private Function GetSelectionSet_Text_ScreenAll(ByRef Editor As Editor) As SelectionSet
            Dim oTypedValues() As TypedValue = {New TypedValue(-4, "<and"), New TypedValue(8, "-####"), New TypedValue(0, "*Text"), New TypedValue(-4, "and>")}
            Dim oFilter As New SelectionFilter(oTypedValues)
            Dim oScreen As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
            Dim oResult As PromptSelectionResult = Editor.SelectCrossingWindow(oScreen.MinPoint, oScreen.MaxPoint, oFilter)
            If oResult.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf oResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return oResult.Value
            End If
        End Function

        ''' <summary>
        ''' Interactive pick of Line entities on layer "!추적선". Cancelling or picking nothing returns
        ''' Nothing, and the TraceLine branch then returns False.
        ''' </summary>
        Private Function GetSelectionSet_TraceLine_ByUser(ByRef Editor As Editor) As SelectionSet
            Dim oTypedValues() As TypedValue = {New TypedValue(-4, "<and"), New TypedValue(8, "!추적선"), New TypedValue(0, "Line"), New TypedValue(-4, "and>")}
            Dim oFilter As New SelectionFilter(oTypedValues)
            Dim oOptions As New PromptSelectionOptions()
            oOptions.MessageForAdding = vbLf & "선(레이어:!추적선) 선택: "
            Dim oResult As PromptSelectionResult = Editor.GetSelection(oOptions, oFilter)
            If oResult.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf oResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return oResult.Value
            End If
        End Function
#End Region
        ''' <summary>
        ''' Stores a symbol text's ObjectId for the later write and a square box 0.0002 wide centred
        ''' on its insertion point. For example, position (100,50,0) gives MinPoint
        ''' (99.9999,49.9999,0) and MaxPoint (100.0001,50.0001,0); Z is not widened.
        ''' </summary>
        Private Class _SymbolText
            Public ObjectId As ObjectId
            Public Position As Point3d, MinPoint As Point3d, MaxPoint As Point3d
            ''' <summary>
            ''' Constructor
            ''' </summary>
            ''' <param name="DBText"></param>
            Public Sub New(ByRef DBText As DBText)
                Me.ObjectId = DBText.ObjectId
                Me.Position = DBText.Position
                Me.MinPoint = New Point3d(Me.Position.X - 0.0001, Me.Position.Y - 0.0001, Me.Position.Z)
                Me.MaxPoint = New Point3d(Me.Position.X + 0.0001, Me.Position.Y + 0.0001, Me.Position.Z)
            End Sub
        End Class
        ''' <summary>
        ''' Keeps only the insertion point, the single value the block tests compare against a
        ''' symbol text's box.
        ''' </summary>
        Private Class _Block
            Public Position As Point3d
            ''' <summary>
            ''' Constructor
            ''' </summary>
            ''' <param name="Block"></param>
            Public Sub New(ByRef Block As BlockReference)
                Me.Position = Block.Position
            End Sub
        End Class
        ''' <summary>
        ''' Copies both endpoints so the line test can run after the loop without the opened Line.
        ''' </summary>
        Private Class _Line
            Public StartPoint As Point3d, EndPoint As Point3d
            ''' <summary>
            ''' Constructor
            ''' </summary>
            ''' <param name="Line"></param>
            Public Sub New(ByRef Line As Line)
                Me.StartPoint = Line.StartPoint
                Me.EndPoint = Line.EndPoint
            End Sub
        End Class
        ''' <summary>
        ''' Wraps cPolyline so a Polyline read in the transaction can be tested with IsOnPoint
        ''' against a symbol text's position.
        ''' </summary>
        Private Class _Polyline
            Inherits cPolyline
            ''' <summary>
            ''' Constructor
            ''' </summary>
            ''' <param name="Polyline"></param>
            Public Sub New(ByRef Polyline As Polyline)
                MyBase.New(Polyline)
            End Sub
        End Class
        ''' <summary>
        ''' Position is the lower-right corner of the text's extents, with X from MaxPoint, Y from
        ''' MinPoint and Z from the insertion point. For example, extents (10,5)-(40,12) give
        ''' (40,5), so a symbol text inserted at (40,5) counts as following this text.
        ''' </summary>
        Private Class _Text
            Public Position As Point3d
            ''' <summary>
            ''' Constructor
            ''' </summary>
            ''' <param name="DBText"></param>
            Public Sub New(ByRef DBText As DBText)
                Me.Position = New Point3d(DBText.GeometricExtents.MaxPoint.X, DBText.GeometricExtents.MinPoint.Y, DBText.Position.Z)
            End Sub
        End Class
        ''' <summary>
        ''' 추적선
        ''' </summary>
        Private Class _TraceLine
            ''' <summary>
            ''' Builds two ±0.0001 boxes, one around each endpoint, so a symbol text may sit at
            ''' either end. A line from (0,0) to (10,0) gives the boxes
            ''' (-0.0001,-0.0001)-(0.0001,0.0001) and (9.9999,-0.0001)-(10.0001,0.0001).
            ''' </summary>
            Public MinPoint1 As Point3d, MaxPoint1 As Point3d, MinPoint2 As Point3d, MaxPoint2 As Point3d
            ''' <summary>
            ''' Constructor
            ''' </summary>
            ''' <param name="Line"></param>
            Public Sub New(ByRef Line As Line)
                Dim p As Point3d = Line.StartPoint
                Me.MinPoint1 = New Point3d(p.X - 0.0001, p.Y - 0.0001, p.Z)
                Me.MaxPoint1 = New Point3d(p.X + 0.0001, p.Y + 0.0001, p.Z)
                p = Line.EndPoint
                Me.MinPoint2 = New Point3d(p.X - 0.0001, p.Y - 0.0001, p.Z)
                Me.MaxPoint2 = New Point3d(p.X + 0.0001, p.Y + 0.0001, p.Z)
            End Sub
        End Class
    End Class
End Namespace
