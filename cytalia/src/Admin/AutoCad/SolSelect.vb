' Builds AutoCAD selection filters and runs them to collect drawing entities by fixed layer names,
' the "-####" digit-layer pattern, entity type, color index, text content, block name or text
' height. Most list methods pass a nested <and/<or TypedValue filter with a SolAreaBox to
' Geometry.SelectByArea, then open the resulting ObjectIds in the caller's transaction through
' Common.AutoCad.Entity.GetEntities. The *UserSelection and *ByUser methods prompt the user
' instead and return the SelectionSet or an opened list. The GetSame* methods take a picked base
' entity, choose a candidate query from its kind, then narrow the candidates with exact geometric
' comparisons and can highlight the matches. GetTextByPositionOrder and
' SetImpliedSelectionByPolygonSolWD turn selections into a row-by-row text order and a
' deduplicated pickfirst set.
Imports AcDb = Autodesk.AutoCAD.DatabaseServices
Imports AcEd = Autodesk.AutoCAD.EditorInput
Imports AcCmCo = Autodesk.AutoCAD.Colors

Namespace Admin.AutoCad
''' <summary>
''' The class has no fields, so each method works only from its arguments and the current drawing,
''' and nothing carries over from one call to the next.
''' </summary>
Friend Class SolSelect


    ' 솔부호 선택하기
    Public Function GetSolSymbolList(
                                     ByVal Editor As AcEd.Editor,
                                     ByVal Trans As AcDb.Transaction,
                                     ByVal LikeTextString As String,
                                     ByVal Area As SolAreaBox
                                    ) As List(Of AcDb.Entity)


        ' The filter matches Text entities on the layer named "!솔부호" whose text string (group 1)
        ' matches LikeTextString. Selection-filter strings are AutoCAD wildcard patterns, so
        ' LikeTextString can use *, ? or # to match many strings at once.
        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!솔부호"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Text, LikeTextString))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        ' This is the only area query here whose selection mode comes from Area.SelectionMode.
        ' Every other query fixes Window or Crossing, so the caller's box decides the mode only
        ' here.
        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Area.SelectionMode, typeVals.ToArray())

        ' A failed or cancelled selection and a null set both become an empty list, so callers can
        ' loop over the result without a null check.
        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        ' The entities are opened through Trans, so they can only be used while that transaction
        ' is still open.
        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    ''' <summary>
    ''' This overload finds the same "!솔부호" text entities but takes no content pattern and always
    ''' uses Window mode. It returns them as DBText, and ObjectIdDict is passed to
    ''' Common.AutoCad.Entity.GetTexts unchanged.
    ''' </summary>
    Public Function GetSolSymbolList(
                                     ByVal Editor As AcEd.Editor,
                                     ByVal Trans As AcDb.Transaction,
                                     ByVal Area As SolAreaBox,
                                     Optional ByVal ObjectIdDict As Dictionary(Of AcDb.ObjectId, Boolean) = Nothing
                                    ) As List(Of AcDb.DBText)


        ' The layer clause comes after the type clause here, unlike the first overload. Inside an
        ' <and group the clause order does not change what matches.
        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!솔부호"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.DBText)
        If Results.Value Is Nothing Then Return New List(Of AcDb.DBText)

        ' Whether ObjectIdDict affects which texts come back is decided by GetTexts, not by this
        ' method.
        Return Common.AutoCad.Entity.GetTexts(Trans, Results.Value.GetObjectIds(), ObjectIdDict)
    End Function


    ''' <summary>
    ''' Searches the whole drawing, not an area, for Text on "!솔부호" whose stored color index equals
    ''' any value in ColorIndices.
    ''' </summary>
    Public Function GetSolSymbolColorList(
                                                      ByVal Editor As AcEd.Editor,
                                                      ByVal Trans As AcDb.Transaction,
                                                      ByVal ColorIndices As Integer()
                                     ) As List(Of AcDb.DBText)


        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!솔부호"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"))
        ' Each index becomes one Color (group 62) clause inside an <or group. For {1, 3} the
        ' filter reads <and, layer, Text, <or, 62=1, 62=3, or>, and>. The test uses the entity's
        ' own stored index, so ByLayer text (index 256) matches only when 256 is in the array.
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"))
        For Each typeVal As Integer In ColorIndices
            typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Color, typeVal))
        Next
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        Dim selFilter As AcEd.SelectionFilter = New AcEd.SelectionFilter(typeVals.ToArray())

        ' SelectAll takes no window or pick box, so matching text anywhere in the drawing is
        ' returned, visible or not.
        Dim Results As AcEd.PromptSelectionResult = Editor.SelectAll(selFilter)

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.DBText)
        ' The empty check uses Count, unlike the area queries, which test the set against Nothing.
        If Results.Value.Count = 0 Then Return New List(Of AcDb.DBText)


        ' Area is Nothing here, so GetTextFilter keeps every selected text without a box test and
        ' casts each one to DBText.
        Return GetTextFilter(Results.Value, Trans, Nothing)

    End Function

    Public Function GetSolSymbolSolBoxPackList(
                                          ByVal Editor As AcEd.Editor,
                                          ByVal Trans As AcDb.Transaction,
                                          ByVal Area As SolAreaBox
                                          ) As List(Of AcDb.Entity)

        ' The filter reads (Text on "!솔부호", "!솔박스" or "-Sol-BIM") OR (LWPolyline on "!솔박스" or
        ' "!솔추가변수박스"). The outer <and wraps a single <or, and each opening operator must keep its
        ' matching closing one when clauses are added or removed.
        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"))

        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"))


        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!솔부호"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!솔박스"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-Sol-BIM"))

        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        ' The second branch of the <or opens here. Its layer list differs from the text branch, so
        ' a polyline on "!솔부호" or "-Sol-BIM" is not returned.
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"))

        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!솔박스"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!솔추가변수박스"))

        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        ' These two operators close the outer <or and the outer <and opened at the top of the
        ' list.
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        ' Window mode is passed explicitly, and the caller's Area.SelectionMode is ignored.
        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    ''' <summary>
    ''' Whole-drawing query for Text on "!솔부호" or LWPolyline on "!솔박스". It returns the raw
    ''' SelectionSet rather than opened entities, so no transaction is needed.
    ''' </summary>
    Public Function GetSolSymbolSolBoxSelection(
                                                ByVal Editor As AcEd.Editor
                               ) As AcEd.SelectionSet


        ' The bound 9 gives ten elements (indexes 0 to 9), one for each TypedValue listed. Adding
        ' or removing a clause means changing this bound too, or the initializer no longer fits.
        Dim typeVals As AcDb.TypedValue() = New AcDb.TypedValue(9) {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"),
            New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!솔부호"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
            New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!솔박스"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>")
        }

        Dim selFilter As AcEd.SelectionFilter = New AcEd.SelectionFilter(typeVals)

        Dim Results As AcEd.PromptSelectionResult = Editor.SelectAll(selFilter)

        ' Both a non-OK status and an empty set return Nothing, so callers must test for Nothing
        ' before reading Count.
        If Results.Status <> AcEd.PromptStatus.OK Then Return Nothing
        If Results.Value.Count = 0 Then Return Nothing

        Return Results.Value

    End Function

    Public Function GetSolBoxPackList(
                                          ByVal Editor As AcEd.Editor,
                                          ByVal Trans As AcDb.Transaction,
                                          ByVal Area As SolAreaBox
                                     ) As List(Of AcDb.Entity)

        ' Same structure as GetSolSymbolSolBoxPackList, except that text on "!솔부호" is left out.
        ' Text qualifies only on "!솔박스" or "-Sol-BIM", and polylines only on "!솔박스" or "!솔추가변수박스".
        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"))

        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"))


        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!솔박스"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-Sol-BIM"))

        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"))

        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!솔박스"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!솔추가변수박스"))

        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        ' Window mode is passed, as in the symbol-and-box variant, so both lists come from the
        ' same kind of area selection.
        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function


    ''' <summary>
    ''' LWPolylines on LayerName inside the area, with any color. LayerName is a wildcard pattern,
    ''' so "-####" collects polylines from every matching layer. The private five-argument overload
    ''' further down also pins the color index.
    ''' </summary>
    Public Function GetPolylineList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox, ByVal LayerName As String) As List(Of AcDb.Entity)


        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerName))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))


        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())


        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)

        ' 선택된 객체가 없음
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    ''' <summary>
    ''' Prompts with AutoCAD's default prompt. Only LWPolylines and Lines on LayerName can be
    ''' picked. The method returns Nothing when the user cancels or picks nothing.
    ''' </summary>
    Public Function GetPolylineAndLineUserSelection(ByVal Editor As AcEd.Editor, ByVal LayerName As String) As AcEd.SelectionSet


        ' The bound 6 gives seven elements, matching the seven TypedValues listed.
        Dim typeVals As AcDb.TypedValue() = New AcDb.TypedValue(6) {
                New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
                New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerName),
                New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
                New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
                New AcDb.TypedValue(AcDb.DxfCode.Start, "Line"),
                New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"),
                New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")
                }

        Dim selFilter As AcEd.SelectionFilter = New AcEd.SelectionFilter(typeVals)


        Dim Results As AcEd.PromptSelectionResult = Editor.GetSelection(selFilter)

        If Results.Status <> AcEd.PromptStatus.OK Then Return Nothing
        If Results.Value.Count = 0 Then Return Nothing

        Return Results.Value
    End Function


    ''' <summary>
    ''' Area counterpart of GetPolylineAndLineUserSelection. It uses the same layer-plus-(LWPolyline
    ''' or Line) filter but returns opened entities instead of a SelectionSet.
    ''' </summary>
    Public Function GetPolylineAndLineList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox, ByVal LayerName As String) As List(Of AcDb.Entity)

        Dim typeVals As New List(Of AcDb.TypedValue) From {
                New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
                New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerName),
                New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
                New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
                New AcDb.TypedValue(AcDb.DxfCode.Start, "Line"),
                New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"),
                New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")
            }

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())


        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)

        ' 선택된 객체가 없음
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function


    ' 화면에 보이는 모든 등록된 솔객체
    Public Function GetSolKnownTypeList(
                                       ByVal Editor As AcEd.Editor,
                                       ByVal Trans As AcDb.Transaction,
                                       ByVal Area As SolAreaBox
                                      ) As List(Of AcDb.Entity)

        ' Eight entity kinds (Line, LWPolyline, Arc, Circle, Ellipse, Insert, Hatch, Text) on any
        ' layer matching "-####". Each # stands for one digit, so "-0002" matches but "-002" and
        ' "-A002" do not.
        Dim typeVals As New List(Of AcDb.TypedValue) From {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-####"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Line"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Arc"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Circle"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Ellipse"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Insert"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Hatch"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")
        }

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    '화면 안에 있는 모든 등록된 객체
    Public Function GetSolKnownList(
                                       ByVal Editor As AcEd.Editor,
                                       ByVal Trans As AcDb.Transaction,
                                       ByVal Area As SolAreaBox
                                      ) As List(Of AcDb.Entity)

        ' Same eight entity kinds as GetSolKnownTypeList but with no layer clause, so objects on
        ' any layer are returned. The outer <and holds only the <or group and adds no condition of
        ' its own.
        Dim typeVals As New List(Of AcDb.TypedValue) From {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Line"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Arc"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Circle"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Ellipse"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Insert"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Hatch"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")
        }

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function


    Public Function GetSolKnownTypeUserSelection(
                                                 ByVal Editor As AcEd.Editor,
                                                 ByVal SelectionMessage As String
                                                ) As AcEd.SelectionSet

        ' Same filter as GetSolKnownTypeList, with a user pick replacing the area.
        Dim typeVals As New List(Of AcDb.TypedValue) From {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-####"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Line"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Arc"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Circle"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Ellipse"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Insert"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Hatch"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")
        }

        Dim selFilter As AcEd.SelectionFilter = New AcEd.SelectionFilter(typeVals.ToArray())

        Dim Results As AcEd.PromptSelectionResult

        ' SelectionMessage must not be Nothing, because its Length is read. An empty string falls
        ' back to AutoCAD's default prompt rather than a custom one.
        If SelectionMessage.Length > 0 Then
            Dim selOpts As AcEd.PromptSelectionOptions = New AcEd.PromptSelectionOptions()
            ' The leading vbLf starts the prompt on a new command-line line.
            selOpts.MessageForAdding = vbLf & SelectionMessage
            Results = Editor.GetSelection(selOpts, selFilter)
        Else
            Results = Editor.GetSelection(selFilter)
        End If

        ' A cancel, an error status or an empty pick all give Nothing.
        If Results.Status <> AcEd.PromptStatus.OK Then Return Nothing
        If Results.Value.Count = 0 Then Return Nothing

        Return Results.Value

    End Function

    ' 화면에 보여지고 있는 모든 등록된 솔객체
    Public Function GetSolTypeUserSelection(
                                            ByVal Editor As AcEd.Editor,
                                            ByVal SelectionMessage As String
                                           ) As AcEd.SelectionSet

        ' Only a layer clause is used, so every entity kind on a "-####" layer can be picked. That
        ' includes kinds outside the eight allowed by GetSolKnownTypeUserSelection.
        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-####"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        Dim selFilter As AcEd.SelectionFilter = New AcEd.SelectionFilter(typeVals.ToArray())

        Dim Results As AcEd.PromptSelectionResult
        ' Unlike GetSolKnownTypeUserSelection, the options object is always used. An empty
        ' SelectionMessage is replaced by a built-in prompt, not by AutoCAD's default one.
        Dim selOpts As AcEd.PromptSelectionOptions = New AcEd.PromptSelectionOptions()

        If SelectionMessage.Length > 0 Then
            selOpts.MessageForAdding = vbLf & SelectionMessage
        Else
            selOpts.MessageForAdding = vbLf & "솔타입(-####) 선택: "
        End If

        Results = Editor.GetSelection(selOpts, selFilter)

        If Results.Status <> AcEd.PromptStatus.OK Then Return Nothing

        If Results.Value.Count = 0 Then Return Nothing

        Return Results.Value

    End Function

    ' 솔타입 문자
    Public Function GetSolTypeTextUserSelection(
                                            ByVal Editor As AcEd.Editor,
                                            ByVal SelectionMessage As String
                                           ) As AcEd.SelectionSet

        ' Narrows GetSolTypeUserSelection to Text entities on "-####" layers. It has its own
        ' built-in prompt for an empty SelectionMessage.
        Dim typeVals As New List(Of AcDb.TypedValue) From {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-####"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")
        }

        Dim selFilter As AcEd.SelectionFilter = New AcEd.SelectionFilter(typeVals.ToArray())

        Dim Results As AcEd.PromptSelectionResult
        Dim selOpts As AcEd.PromptSelectionOptions = New AcEd.PromptSelectionOptions()

        If SelectionMessage.Length > 0 Then
            selOpts.MessageForAdding = vbLf & SelectionMessage
        Else
            selOpts.MessageForAdding = vbLf & "솔타입(-####) 문자 선택: "
        End If

        Results = Editor.GetSelection(selOpts, selFilter)

        If Results.Status <> AcEd.PromptStatus.OK Then Return Nothing

        If Results.Value.Count = 0 Then Return Nothing

        Return Results.Value

    End Function


    ' 문자인 객체 선택
    Public Function GetTextUserSelection(
                                            ByVal Editor As AcEd.Editor,
                                            ByVal SelectionMessage As String
                                           ) As AcEd.SelectionSet

        ' Any Text entity on any layer. The <and wrapper around a single clause adds no condition.
        Dim typeVals As New List(Of AcDb.TypedValue) From {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")
        }

        Dim selFilter As AcEd.SelectionFilter = New AcEd.SelectionFilter(typeVals.ToArray())

        Dim Results As AcEd.PromptSelectionResult

        ' Same prompt rule as the other pickers: a non-empty message becomes the adding prompt,
        ' and an empty one leaves AutoCAD's default.
        If SelectionMessage.Length > 0 Then
            Dim selOpts As AcEd.PromptSelectionOptions = New AcEd.PromptSelectionOptions()
            selOpts.MessageForAdding = vbLf & SelectionMessage
            Results = Editor.GetSelection(selOpts, selFilter)
        Else
            Results = Editor.GetSelection(selFilter)
        End If

        If Results.Status <> AcEd.PromptStatus.OK Then Return Nothing

        If Results.Value.Count = 0 Then Return Nothing

        Return Results.Value

    End Function

    ' 문자인 객체 선택(레이어 지정)
    Public Function GetTextUserSelection(
                                            ByVal Editor As AcEd.Editor,
                                            ByVal LayerNames As String(),
                                            ByVal SelectionMessage As String
                                           ) As AcEd.SelectionSet

        ' The filter comes from GetTextUserSelType, which the polygon overload below also uses, so
        ' both accept the same layers.
        Dim selFilter As AcEd.SelectionFilter = New AcEd.SelectionFilter(GetTextUserSelType(LayerNames))

        Dim Results As AcEd.PromptSelectionResult

        If SelectionMessage.Length > 0 Then
            Dim selOpts As AcEd.PromptSelectionOptions = New AcEd.PromptSelectionOptions()
            selOpts.MessageForAdding = vbLf & SelectionMessage
            Results = Editor.GetSelection(selOpts, selFilter)
        Else
            Results = Editor.GetSelection(selFilter)
        End If

        If Results.Status <> AcEd.PromptStatus.OK Then Return Nothing

        If Results.Value.Count = 0 Then Return Nothing

        Return Results.Value

    End Function

    ''' <summary>
    ''' Selects texts inside the outline of the given polyline instead of prompting, passing Window
    ''' mode and True as in the area queries.
    ''' </summary>
    Public Function GetTextUserSelection(
                                            ByVal Editor As AcEd.Editor,
                                            ByVal LayerNames As String(),
                                            ByVal Polyline As AcDb.Polyline
                                           ) As AcEd.SelectionSet

        Dim Results As AcEd.PromptSelectionResult = Common.AutoCad.Selection.SelectByPolygon(Editor, True, Polyline, Common.AutoCad.Selection.PolygonSelectionMode.Window, GetTextUserSelType(LayerNames))

        ' No Count check follows, so whatever set an OK result carries is returned as it is. Only
        ' a non-OK status gives Nothing.
        If Results.Status <> AcEd.PromptStatus.OK Then Return Nothing

        Return Results.Value

    End Function

    ''' <summary>
    ''' Builds &lt;and, layer clause(s), Start=Text, and&gt;. One name is added directly, and
    ''' several go inside an &lt;or group. For {"A","B"} the result is &lt;and, &lt;or, A, B,
    ''' or&gt;, Text, and&gt;. LayerNames must not be Nothing, because its Length is read first.
    ''' </summary>
    Private Function GetTextUserSelType(ByVal LayerNames As String()) As AcDb.TypedValue()
        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        If LayerNames.Length = 1 Then
            typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerNames(0)))
        Else
            typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"))
            For Each LayerName As String In LayerNames
                typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerName))
            Next
            typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"))
        End If
        ' The Text clause is added after the layer part in both branches, so the <or group only
        ' ever holds layer clauses.
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))
        Return typeVals.ToArray()
    End Function


    Public Function GetSolSaveList(
                                     ByVal Editor As AcEd.Editor,
                                     ByVal Trans As AcDb.Transaction,
                                     ByVal Area As SolAreaBox
                                  ) As List(Of AcDb.Entity)

        ' Selection and opening are split. GetSolSaveSelection runs the area query, then
        ' GetEntityFilter reopens each id and, because Area is passed, tests it against
        ' Area.MinPoint and Area.MaxPoint.
        Dim selSet As AcEd.SelectionSet = GetSolSaveSelection(Editor, Area)

        If selSet Is Nothing Then Return New List(Of AcDb.Entity)
        If selSet.Count = 0 Then Return New List(Of AcDb.Entity)

        ' Entities that fail RalriLia.RalriLiaGeometry.gfIsContainBoxBox, or whose extents cannot
        ' be computed, are dropped without any message.
        Return GetEntityFilter(selSet, Trans, Area)

    End Function

    Public Function GetSolSaveSelection(
                                     ByVal Editor As AcEd.Editor,
                                     ByVal Area As SolAreaBox
                                  ) As AcEd.SelectionSet

        ' Same eight-kind filter as GetSolKnownList, with no layer restriction.
        Dim typeVals As New List(Of AcDb.TypedValue) From {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Line"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Arc"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Circle"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Ellipse"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Insert"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Hatch"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")
        }

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        ' Returns Nothing for a non-OK status or an empty set, and GetSolSaveList turns both into
        ' an empty list.
        If Results.Status <> AcEd.PromptStatus.OK Then Return Nothing
        If Results.Value.Count = 0 Then Return Nothing

        Return Results.Value

    End Function

    Public Function GetSolTypeList(
                                     ByVal Editor As AcEd.Editor,
                                     ByVal Trans As AcDb.Transaction,
                                     ByVal Area As SolAreaBox
                                  ) As List(Of AcDb.Entity)

        ' Every entity on a "-####" layer inside the area, of any type or color. GetColorIndexList
        ' builds its color set from this list.
        Dim typeVals As New List(Of AcDb.TypedValue) From {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-####"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")
        }

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    ''' <summary>
    ''' Returns the distinct explicit ACI color indexes used by entities on "-####" layers in the
    ''' area, in ascending order.
    ''' </summary>
    Public Function GetColorIndexList(
                                     ByVal Editor As AcEd.Editor,
                                     ByVal Trans As AcDb.Transaction,
                                     ByVal Area As SolAreaBox
                                  ) As List(Of Short)


        Dim typeList As List(Of AcDb.Entity) = GetSolTypeList(Editor, Trans, Area)

        ' No entities on such layers gives an empty list without building the dictionary.
        If typeList.Count = 0 Then Return New List(Of Short)

        ' The dictionary works as a set. Its keys are color indexes, and its Boolean values are
        ' never read.
        Dim dic As New Dictionary(Of Short, Boolean)

        For Each SymbolObj As AcDb.Entity In typeList
            ' ByLayer, ByBlock and true-color entities have a ColorMethod other than ByAci and are
            ' skipped, so only explicitly assigned indexes appear.
            If SymbolObj.Color.ColorMethod <> AcCmCo.ColorMethod.ByAci Then Continue For
            ' CShort is safe for ACI values, which lie between 0 and 256 and fit in a Short.
            If dic.ContainsKey(CShort(SymbolObj.ColorIndex)) Then Continue For
            dic.Add(CShort(SymbolObj.ColorIndex), True)
        Next

        If dic.Count = 0 Then Return New List(Of Short)

        Dim lst As New List(Of Short)

        lst.AddRange(dic.Keys)

        ' Example: entities colored 5, 1, 5 plus one ByLayer give the keys {5, 1}, which are
        ' sorted to {1, 5}. Sort is skipped for a single key, because it would not change
        ' anything.
        If lst.Count > 1 Then lst.Sort()

        Return lst

    End Function

    ''' <summary>
    ''' Picks the extra geometric comparison that the GetSame* methods apply after their filter
    ''' query. Other accepts every candidate, and Line is only used by the symbol variants.
    ''' </summary>
    Private Enum _FilterKind
        Line
        Polyline
        Arc
        Circle
        Other
    End Enum

    ''' <summary>
    ''' Finds entities in Area that count as the same as BaseEntity, returns their ids, can
    ''' highlight them, and writes a summary such as "12 Layer(-0002)" into GetInfoName. The
    ''' candidate query depends on the base: the whole layer when Layer.IsSolTypeLayer accepts its
    ''' layer, the block name for block references, the exact text for DBText, layer plus color for
    ''' lines and polylines, and layer, DXF type and color otherwise.
    ''' </summary>
    Public Function GetSameObjectIdList(
                               ByVal Editor As AcEd.Editor,
                               ByVal Trans As AcDb.Transaction,
                               ByVal Area As SolAreaBox,
                               ByVal BaseEntity As AcDb.Entity,
                               ByVal IsHighlight As Boolean,
                               ByRef GetInfoName As String
                               ) As List(Of AcDb.ObjectId)

        Dim resList As New List(Of AcDb.ObjectId)

        Try
            Dim layerV As String = BaseEntity.Layer
            Dim colorIndex As Integer = BaseEntity.ColorIndex
            ' DxfName is the base's DXF type name, such as ARC or ELLIPSE. It is reused as the
            ' Start clause in GetOtherEntityList, so candidates have the same DXF type as the
            ' base.
            Dim dxfName As String = BaseEntity.GetRXClass().DxfName

            Dim EntityList As List(Of AcDb.Entity), SSname As String
            ' The layer test comes first, so a block or text on a layer that Layer.IsSolTypeLayer
            ' accepts is matched by layer, not by its name or content.
            Dim IsSolLayer As Boolean = Layer.IsSolTypeLayer(layerV)

            ' #### 또는 문자로 시작
            If IsSolLayer Then
                ' GetEntityList treats layerV as a wildcard pattern. A layer name containing
                ' characters such as # or * can therefore match layers other than the base's own.
                EntityList = GetEntityList(Editor, Trans, Area, layerV)
                SSname = "Layer(" & layerV & ")"

            ElseIf TypeOf BaseEntity Is AcDb.BlockReference Then
                ' 블럭으로 시작
                Dim blkName As String = CType(BaseEntity, AcDb.BlockReference).Name
                ' Only the block name is compared. The candidates' layer, color, scale and
                ' rotation are not.
                EntityList = GetBlockList(Editor, Trans, blkName, Area)
                SSname = "Block(" & blkName & ")"

            ElseIf TypeOf BaseEntity Is AcDb.DBText Then
                ' 문자로 시작
                Dim txt As String = CType(BaseEntity, AcDb.DBText).TextString
                ' Text candidates match on content alone, across all layers and colors.
                EntityList = GetTextList(Editor, Trans, txt, Area)
                SSname = "Text(" & txt & ")"
            ElseIf TypeOf BaseEntity Is AcDb.Line Then
                ' Lines must match layer and color here. Because filterKind later falls through to
                ' Other for lines, their length is not compared.
                EntityList = GetLineList(Editor, Trans, Area, layerV, colorIndex)
                SSname = "Layer(" & layerV & ") Line"

            ElseIf TypeOf BaseEntity Is AcDb.Polyline Then
                EntityList = GetPolylineList(Editor, Trans, Area, layerV, colorIndex)
                SSname = "Layer(" & layerV & ") Polyline"

            Else

                ' Arcs, circles, ellipses, hatches and other kinds take this branch. The DXF type
                ' in the filter ensures that the Arc and Circle casts below receive only arcs or
                ' circles.
                EntityList = GetOtherEntityList(Editor, Trans, layerV, colorIndex, dxfName, Area)
                SSname = "Layer(" & layerV & ") " & dxfName

            End If

            ' Returning here leaves GetInfoName unchanged, so callers see whatever value it held
            ' before the call when nothing matched.
            If EntityList.Count = 0 Then Return resList

            Dim filterKind As _FilterKind

            ' 더 추가할 필터 Kind를 준비
            If IsSolLayer Then
                filterKind = _FilterKind.Other
            ElseIf TypeOf BaseEntity Is AcDb.Polyline Then
                filterKind = _FilterKind.Polyline
            ElseIf TypeOf BaseEntity Is AcDb.Arc Then
                filterKind = _FilterKind.Arc
            ElseIf TypeOf BaseEntity Is AcDb.Circle Then
                filterKind = _FilterKind.Circle
            Else
                filterKind = _FilterKind.Other
            End If

            Select Case filterKind
                Case _FilterKind.Polyline

                    '더 필터
                    Dim _baseEnt As AcDb.Polyline = CType(BaseEntity, AcDb.Polyline)
                    Dim _baseClosed As Boolean = _baseEnt.Closed
                    Dim _baseLength As Double = _baseEnt.Length
                    Dim _baseArea As Double = _baseEnt.Area
                    Dim _baseNOV As Integer = _baseEnt.NumberOfVertices

                    For Each ent As AcDb.Entity In EntityList

                        Dim compareEnt As AcDb.Polyline = CType(ent, AcDb.Polyline)

                        ' All four checks use exact Double equality with no tolerance. A closed 10
                        ' by 20 rectangle matches only closed polylines whose Length is exactly
                        ' 60, whose Area is exactly 200 and which have 4 vertices.
                        If compareEnt.Closed <> _baseClosed Then Continue For
                        If compareEnt.Length <> _baseLength Then Continue For
                        If compareEnt.Area <> _baseArea Then Continue For
                        If compareEnt.NumberOfVertices <> _baseNOV Then Continue For

                        ' Highlighting happens inside the loop, as each match is found, and only
                        ' when IsHighlight is True.
                        If IsHighlight Then compareEnt.Highlight()
                        resList.Add(ent.ObjectId)
                    Next

                Case _FilterKind.Arc

                    Dim _baseEnt As AcDb.Arc = CType(BaseEntity, AcDb.Arc)

                    Dim _baseLength As Double = _baseEnt.Length
                    Dim _baseRadius As Double = _baseEnt.Radius

                    For Each ent As AcDb.Entity In EntityList

                        Dim compareEnt As AcDb.Arc = CType(ent, AcDb.Arc)

                        ' Requiring equal length and equal radius fixes the included angle, since
                        ' length equals radius times angle. Position and start angle are not
                        ' compared.
                        If compareEnt.Length <> _baseLength Then Continue For
                        If compareEnt.Radius <> _baseRadius Then Continue For

                        If IsHighlight Then compareEnt.Highlight()
                        resList.Add(ent.ObjectId)
                    Next

                Case _FilterKind.Circle

                    Dim _baseEnt As AcDb.Circle = CType(BaseEntity, AcDb.Circle)

                    Dim _baseRadius As Double = _baseEnt.Radius

                    For Each ent As AcDb.Entity In EntityList

                        Dim compareEnt As AcDb.Circle = CType(ent, AcDb.Circle)
                        ' Circles match on radius alone, so circles of equal size anywhere in the
                        ' area qualify.
                        If compareEnt.Radius <> _baseRadius Then Continue For

                        If IsHighlight Then compareEnt.Highlight()
                        resList.Add(ent.ObjectId)
                    Next

                Case Else

                    ' Other accepts every candidate from the filter query unchanged.
                    For Each ent As AcDb.Entity In EntityList
                        If IsHighlight Then ent.Highlight()
                        resList.Add(ent.ObjectId)
                    Next
            End Select

            ' Example: three matching polylines on layer A give "3 Layer(A) Polyline".
            GetInfoName = resList.Count.ToString & " " & SSname
            Return resList
        Catch ex As System.Exception
            Editor.WriteMessage(vbLf & "오류: " & ex.Message)
            Return resList
        End Try

    End Function


    ''' <summary>
    ''' A layer-independent version of GetSameObjectIdList. The color index must still match, and
    ''' layers accepted by Layer.IsSolTypeLayer get no special treatment, so the base's kind alone
    ''' chooses the query.
    ''' </summary>
    Public Function GetSameSymbolObjectIdList(
                                       ByVal Editor As AcEd.Editor,
                                       ByVal Trans As AcDb.Transaction,
                                       ByVal Area As SolAreaBox,
                                       ByVal BaseEntity As AcDb.Entity,
                                       ByVal IsHighlight As Boolean,
                                       ByRef GetInfoName As String
                                      ) As List(Of AcDb.ObjectId)

        Dim resList As New List(Of AcDb.ObjectId)

        Try

            ' "*" does two jobs. GetLineList passes it on as the AutoCAD wildcard for any layer,
            ' and GetEntityList treats it as a sentinel and omits the layer clause.
            Dim layerV As String = "*"
            ' ColorIndex is the stored index. A ByLayer base (256) therefore matches only other
            ' ByLayer candidates, whatever color their layers show.
            Dim colorIndex As Integer = BaseEntity.ColorIndex

            Dim EntityList As List(Of AcDb.Entity), SSname As String

            If TypeOf BaseEntity Is AcDb.BlockReference Then
                ' 블럭으로 시작
                Dim blkName As String = CType(BaseEntity, AcDb.BlockReference).Name
                EntityList = GetBlockList(Editor, Trans, blkName, Area)
                SSname = "Block(" & blkName & ")"

            ElseIf TypeOf BaseEntity Is AcDb.DBText Then
                ' 문자로 시작
                Dim txt As String = CType(BaseEntity, AcDb.DBText).TextString
                EntityList = GetTextList(Editor, Trans, txt, Area)
                SSname = "Text(" & txt & ")"
            ElseIf TypeOf BaseEntity Is AcDb.Line Then
                EntityList = GetLineList(Editor, Trans, Area, layerV, colorIndex)
                SSname = "Layer(" & layerV & ") Line"

            ElseIf TypeOf BaseEntity Is AcDb.Polyline Then
                EntityList = GetPolylineEntityList(Editor, Trans, Area, layerV, colorIndex)
                SSname = "Layer(" & layerV & ") Polyline"

            ElseIf TypeOf BaseEntity Is AcDb.Arc Then
                EntityList = GetArcEntityList(Editor, Trans, Area, layerV, colorIndex)
                SSname = "Layer(" & layerV & ") Arc"

            ElseIf TypeOf BaseEntity Is AcDb.Circle Then
                EntityList = GetCircleEntityList(Editor, Trans, Area, layerV, colorIndex)
                SSname = "Layer(" & layerV & ") Circle"

            Else
                ' Kinds other than the six listed, such as ellipses or hatches, return an empty
                ' list without setting GetInfoName.
                Return resList
            End If

            If EntityList.Count = 0 Then Return resList

            Dim filterKind As _FilterKind

            ' 더 추가할 필터 Kind를 준비
            If TypeOf BaseEntity Is AcDb.Polyline Then
                filterKind = _FilterKind.Polyline
            ElseIf TypeOf BaseEntity Is AcDb.Line Then
                filterKind = _FilterKind.Line
            ElseIf TypeOf BaseEntity Is AcDb.Arc Then
                filterKind = _FilterKind.Arc
            ElseIf TypeOf BaseEntity Is AcDb.Circle Then
                filterKind = _FilterKind.Circle
            Else
                filterKind = _FilterKind.Other
            End If

            Select Case filterKind
                Case _FilterKind.Line

                    '더 필터
                    Dim _baseEnt As AcDb.Line = CType(BaseEntity, AcDb.Line)

                    For Each ent As AcDb.Entity In EntityList

                        Dim compareEnt As AcDb.Line = CType(ent, AcDb.Line)

                        ' Lines must have exactly the same length as the base. Their direction and
                        ' position are not compared.
                        If compareEnt.Length <> _baseEnt.Length Then Continue For

                        If IsHighlight Then compareEnt.Highlight()
                        resList.Add(ent.ObjectId)
                    Next

                Case _FilterKind.Polyline

                    '더 필터
                    Dim _baseEnt As AcDb.Polyline = CType(BaseEntity, AcDb.Polyline)

                    For Each ent As AcDb.Entity In EntityList

                        Dim compareEnt As AcDb.Polyline = CType(ent, AcDb.Polyline)


                        ' Polyline likeness is left to Geometry.SamePatternPolyline rather than
                        ' the closed, length, area and vertex-count checks used in
                        ' GetSameObjectIdList.
                        If Not Geometry.SamePatternPolyline(_baseEnt, compareEnt) Then Continue For

                        If IsHighlight Then compareEnt.Highlight()
                        resList.Add(ent.ObjectId)
                    Next

                Case _FilterKind.Arc

                    Dim _baseEnt As AcDb.Arc = CType(BaseEntity, AcDb.Arc)

                    Dim _baseLength As Double = _baseEnt.Length
                    Dim _baseRadius As Double = _baseEnt.Radius

                    For Each ent As AcDb.Entity In EntityList

                        Dim compareEnt As AcDb.Arc = CType(ent, AcDb.Arc)

                        ' Equal length and equal radius together fix the arc's included angle, as
                        ' in GetSameObjectIdList.
                        If compareEnt.Length <> _baseLength Then Continue For
                        If compareEnt.Radius <> _baseRadius Then Continue For

                        If IsHighlight Then compareEnt.Highlight()
                        resList.Add(ent.ObjectId)
                    Next

                Case _FilterKind.Circle

                    Dim _baseEnt As AcDb.Circle = CType(BaseEntity, AcDb.Circle)

                    Dim _baseRadius As Double = _baseEnt.Radius

                    For Each ent As AcDb.Entity In EntityList

                        Dim compareEnt As AcDb.Circle = CType(ent, AcDb.Circle)

                        If compareEnt.Radius <> _baseRadius Then Continue For

                        If IsHighlight Then compareEnt.Highlight()
                        resList.Add(ent.ObjectId)
                    Next

                Case Else

                    For Each ent As AcDb.Entity In EntityList
                        If IsHighlight Then ent.Highlight()
                        resList.Add(ent.ObjectId)
                    Next

            End Select

            ' The summary shows "*" as the layer, for example "4 Layer(*) Arc", because layerV is
            ' never replaced with the real layer name.
            GetInfoName = resList.Count.ToString & " " & SSname

            Return resList
        Catch ex As System.Exception
            Editor.WriteMessage(vbLf & "오류: " & ex.Message)
            Return resList
        End Try
    End Function


    ''' <summary>
    ''' Same candidate queries and comparisons as GetSameSymbolObjectIdList, but it returns the
    ''' opened entities. It highlights nothing and builds no summary text.
    ''' </summary>
    Public Function GetSameSymbolEntityList(
                                       ByVal Editor As AcEd.Editor,
                                       ByVal Trans As AcDb.Transaction,
                                       ByVal Area As SolAreaBox,
                                       ByVal BaseEntity As AcDb.Entity
                                      ) As List(Of AcDb.Entity)

        Dim resList As New List(Of AcDb.Entity)

        Try
            Dim layerV As String = "*"
            Dim colorIndex As Integer = BaseEntity.ColorIndex

            Dim EntityList As List(Of AcDb.Entity)

            If TypeOf BaseEntity Is AcDb.BlockReference Then
                ' 블럭으로 시작
                Dim blkName As String = CType(BaseEntity, AcDb.BlockReference).Name
                EntityList = GetBlockList(Editor, Trans, blkName, Area)

            ElseIf TypeOf BaseEntity Is AcDb.DBText Then
                ' 문자로 시작
                Dim txt As String = CType(BaseEntity, AcDb.DBText).TextString
                EntityList = GetTextList(Editor, Trans, txt, Area)
            ElseIf TypeOf BaseEntity Is AcDb.Line Then
                EntityList = GetLineList(Editor, Trans, Area, layerV, colorIndex)

            ElseIf TypeOf BaseEntity Is AcDb.Polyline Then
                EntityList = GetPolylineEntityList(Editor, Trans, Area, layerV, colorIndex)

            ElseIf TypeOf BaseEntity Is AcDb.Arc Then
                EntityList = GetArcEntityList(Editor, Trans, Area, layerV, colorIndex)

            ElseIf TypeOf BaseEntity Is AcDb.Circle Then
                EntityList = GetCircleEntityList(Editor, Trans, Area, layerV, colorIndex)

            Else
                ' Unsupported base kinds give an empty list, just as in the id-returning variant.
                Return resList
            End If

            If EntityList.Count = 0 Then Return resList

            Dim filterKind As _FilterKind

            ' 더 추가할 필터 Kind를 준비
            If TypeOf BaseEntity Is AcDb.Polyline Then
                filterKind = _FilterKind.Polyline
            ElseIf TypeOf BaseEntity Is AcDb.Line Then
                filterKind = _FilterKind.Line
            ElseIf TypeOf BaseEntity Is AcDb.Arc Then
                filterKind = _FilterKind.Arc
            ElseIf TypeOf BaseEntity Is AcDb.Circle Then
                filterKind = _FilterKind.Circle
            Else
                filterKind = _FilterKind.Other
            End If

            Select Case filterKind
                Case _FilterKind.Line
                    '더 필터
                    Dim _baseEnt As AcDb.Line = CType(BaseEntity, AcDb.Line)

                    For Each ent As AcDb.Entity In EntityList
                        Dim compareEnt As AcDb.Line = CType(ent, AcDb.Line)
                        If compareEnt.Length <> _baseEnt.Length Then Continue For
                        resList.Add(ent)
                    Next

                Case _FilterKind.Polyline
                    '더 필터
                    Dim _baseEnt As AcDb.Polyline = CType(BaseEntity, AcDb.Polyline)

                    For Each ent As AcDb.Entity In EntityList
                        Dim compareEnt As AcDb.Polyline = CType(ent, AcDb.Polyline)
                        If Not Geometry.SamePatternPolyline(_baseEnt, compareEnt) Then Continue For
                        resList.Add(ent)
                    Next

                Case _FilterKind.Arc
                    Dim _baseEnt As AcDb.Arc = CType(BaseEntity, AcDb.Arc)
                    Dim _baseLength As Double = _baseEnt.Length
                    Dim _baseRadius As Double = _baseEnt.Radius

                    For Each ent As AcDb.Entity In EntityList
                        Dim compareEnt As AcDb.Arc = CType(ent, AcDb.Arc)
                        If compareEnt.Length <> _baseLength Then Continue For
                        If compareEnt.Radius <> _baseRadius Then Continue For
                        resList.Add(ent)
                    Next

                Case _FilterKind.Circle
                    Dim _baseEnt As AcDb.Circle = CType(BaseEntity, AcDb.Circle)
                    Dim _baseRadius As Double = _baseEnt.Radius
                    For Each ent As AcDb.Entity In EntityList
                        Dim compareEnt As AcDb.Circle = CType(ent, AcDb.Circle)
                        If compareEnt.Radius <> _baseRadius Then Continue For
                        resList.Add(ent)
                    Next

                Case Else
                    For Each ent As AcDb.Entity In EntityList
                        resList.Add(ent)
                    Next
            End Select

            Return resList
        Catch ex As System.Exception
            ' On an exception the message is written and the entities collected so far are
            ' returned.
            Editor.WriteMessage(vbLf & "오류: " & ex.Message)
            Return resList
        End Try
    End Function


    ''' <summary>
    ''' Collects lines, arcs and open lightweight polylines that share the base entity's layer and
    ''' color index. The base's own type is not used, so picking a line also returns arcs and open
    ''' polylines.
    ''' </summary>
    Public Function GetSameArcLineOpenPolylineObjectIdList(
                               ByVal Editor As AcEd.Editor,
                               ByVal Trans As AcDb.Transaction,
                               ByVal Area As SolAreaBox,
                               ByVal BaseEntity As AcDb.Entity,
                               ByVal IsHighlight As Boolean,
                               ByRef GetInfoName As String
                              ) As List(Of AcDb.ObjectId)

        Dim resList As New List(Of AcDb.ObjectId)

        Try

            Dim layerV As String = BaseEntity.Layer
            Dim colorIndex As Integer = BaseEntity.ColorIndex
            Dim EntityList As List(Of AcDb.Entity)

            EntityList = GetArcLinePolylineEntityList(Editor, Trans, Area, layerV, colorIndex)
            ' The summary label is fixed text after the layer, whatever kind of entity the base
            ' is.
            Dim SSname As String = "Layer(" & layerV & ") 호/선/폴리선(열림)"

            If EntityList.Count = 0 Then Return resList

            For Each ent As AcDb.Entity In EntityList
                ' 폴리선이라면, 폐합이면 제외하고 담는다
                Select Case True
                    Case TypeOf ent Is AcDb.Polyline
                        If CType(ent, AcDb.Polyline).Closed Then Continue For
                    Case TypeOf ent Is AcDb.Arc OrElse TypeOf ent Is AcDb.Line
                        ' 계속 진행
                    Case Else
                        Continue For
                End Select
                If IsHighlight Then ent.Highlight()
                resList.Add(ent.ObjectId)
            Next


            ' Example: two lines and one open polyline on layer B give "3 Layer(B)" followed by
            ' the fixed label.
            GetInfoName = resList.Count.ToString & " " & SSname
            Return resList
        Catch ex As System.Exception
            Editor.WriteMessage(vbLf & "오류: " & ex.Message)
            Return resList
        End Try

    End Function


    ''' <summary>
    ''' Matches by exact runtime type and exact length across all layers and colors in the area. The
    ''' candidates come from GetALCEPEntityList.
    ''' </summary>
    Public Function GetSameLengthObjectIdList(
                               ByVal Editor As AcEd.Editor,
                               ByVal Trans As AcDb.Transaction,
                               ByVal Area As SolAreaBox,
                               ByVal BaseEntity As AcDb.Entity,
                               ByVal IsHighlight As Boolean,
                               ByRef GetInfoName As String
                              ) As List(Of AcDb.ObjectId)

        Dim resList As New List(Of AcDb.ObjectId)

        Try

            ' GetType compares the concrete .NET class. A base of AcDb.Polyline matches only
            ' AcDb.Polyline, and an Arc never matches a Circle of the same length.
            Dim baseType As Type = BaseEntity.GetType
            ' For a base outside the five handled kinds, GetLength returns 0.0. No candidate can
            ' have that base type, so the result is empty with a "0 ..." summary.
            Dim baseLength As Double = GetLength(BaseEntity)
            Dim EntityList As List(Of AcDb.Entity)

            EntityList = GetALCEPEntityList(Editor, Trans, Area)
            Dim SSname As String = "호/선/원/타원/폴리선"

            If EntityList.Count = 0 Then Return resList

            For Each ent As AcDb.Entity In EntityList
                If ent.GetType() <> baseType Then Continue For
                If GetLength(ent) <> baseLength Then Continue For
                If IsHighlight Then ent.Highlight()
                resList.Add(ent.ObjectId)
            Next

            GetInfoName = resList.Count.ToString & " " & SSname
            Return resList
        Catch ex As System.Exception
            Editor.WriteMessage(vbLf & "오류: " & ex.Message)
            Return resList
        End Try

    End Function

    ''' <summary>
    ''' Gives one length measure for the five curve kinds: Circumference for circles, the
    ''' Curve-based helper for ellipses, and the Length property for the rest. Any other entity
    ''' gives 0.0. The kinds do not overlap, so the case order does not change the result.
    ''' </summary>
    Private Function GetLength(ByVal Entity As AcDb.Entity) As Double

        Select Case True
            Case TypeOf Entity Is AcDb.Polyline
                Return CType(Entity, AcDb.Polyline).Length
            Case TypeOf Entity Is AcDb.Arc
                Return CType(Entity, AcDb.Arc).Length
            Case TypeOf Entity Is AcDb.Line
                Return CType(Entity, AcDb.Line).Length
            Case TypeOf Entity Is AcDb.Circle
                Return CType(Entity, AcDb.Circle).Circumference
            Case TypeOf Entity Is AcDb.Ellipse
                Return Common.AutoCad.Geometry.GetLength(CType(Entity, AcDb.Curve))
            Case Else
                Return 0.0
        End Select

    End Function

    ''' <summary>
    ''' Every entity kind on LayerName (wildcards allowed) inside Area. GetSameObjectIdList uses it
    ''' for layers that Layer.IsSolTypeLayer accepts.
    ''' </summary>
    Public Function GetEntityList(
                                  ByVal Editor As AcEd.Editor,
                                  ByVal Trans As AcDb.Transaction,
                                  ByVal Area As SolAreaBox,
                                  ByVal LayerName As String
                                 ) As List(Of AcDb.Entity)

        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerName))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    ''' <summary>
    ''' The type of the last parameter picks the overload: an Integer calls this color-only query,
    ''' and a String calls the layer query above. The color test uses the stored index, so ByLayer
    ''' entities need 256.
    ''' </summary>
    Public Function GetEntityList(
                                  ByVal Editor As AcEd.Editor,
                                  ByVal Trans As AcDb.Transaction,
                                  ByVal Area As SolAreaBox,
                                  ByVal ColorIndex As Integer
                                 ) As List(Of AcDb.Entity)

        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Color, ColorIndex))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    ''' <summary>
    ''' Requires layer, DXF type and stored color index all to equal the base's. This is the
    ''' fallback query in GetSameObjectIdList for kinds without their own branch.
    ''' </summary>
    Private Function GetOtherEntityList(
                                        ByVal Editor As AcEd.Editor,
                                        ByVal Trans As AcDb.Transaction,
                                        ByVal LayerName As String,
                                        ByVal ColorIndex As Integer,
                                        ByVal DxfName As String,
                                        ByVal Area As SolAreaBox
                                       ) As List(Of AcDb.Entity)

        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerName))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, DxfName))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Color, ColorIndex))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    ''' <summary>
    ''' Every block reference inside the area, on any layer and with any block name.
    ''' </summary>
    Public Function GetBlockList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox) As List(Of AcDb.Entity)


        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Insert"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))


        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function


    ''' <summary>
    ''' The only query here that passes Crossing mode; the other area queries pass Window or
    ''' Area.SelectionMode.
    ''' </summary>
    Public Function GetBlockList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox, ByVal LayerName As String) As List(Of AcDb.Entity)


        Dim typeVals As New List(Of AcDb.TypedValue) From {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Insert"),
            New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerName),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")
        }

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Crossing, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    ''' <summary>
    ''' Prompts with AutoCAD's default prompt. GetEntityFilter is called with Nothing as Area, so
    ''' every picked block reference is returned without a box test.
    ''' </summary>
    Public Function GetBlockListByUser(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal LayerName As String) As List(Of AcDb.Entity)

        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Insert"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerName))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        Dim selFilter As AcEd.SelectionFilter = New AcEd.SelectionFilter(typeVals.ToArray())

        Dim Results As AcEd.PromptSelectionResult = Editor.GetSelection(selFilter)

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value.Count = 0 Then Return New List(Of AcDb.Entity)

        Return GetEntityFilter(Results.Value, Trans, Nothing)

    End Function

    ''' <summary>
    ''' Filters on group 2 (block name) alone, with no entity-type clause. The private and public
    ''' four-argument overloads differ only in parameter order: here BlockName comes before Area,
    ''' while in the public one LayerName comes after it.
    ''' </summary>
    Private Function GetBlockList(
                                  ByVal Editor As AcEd.Editor,
                                  ByVal Trans As AcDb.Transaction,
                                  ByVal BlockName As String,
                                  ByVal Area As SolAreaBox
                                 ) As List(Of AcDb.Entity)

        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.BlockName, BlockName))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))


        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    ''' <summary>
    ''' Text entities on LayerName inside the area, with any height or content.
    ''' </summary>
    Public Function GetTextList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox, ByVal LayerName As String) As List(Of AcDb.Entity)

        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerName))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    ''' <summary>
    ''' Prompt-based counterpart of the layer text query. A cancel or empty pick gives an empty
    ''' list, and no box test is applied.
    ''' </summary>
    Public Function GetTextListByUser(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal LayerName As String) As List(Of AcDb.Entity)

        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerName))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        Dim selFilter As AcEd.SelectionFilter = New AcEd.SelectionFilter(typeVals.ToArray())

        Dim Results As AcEd.PromptSelectionResult = Editor.GetSelection(selFilter)

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value.Count = 0 Then Return New List(Of AcDb.Entity)

        Return GetEntityFilter(Results.Value, Trans, Nothing)

    End Function

    ''' <summary>
    ''' TextHeight is compared through group 40 against each text's height, together with the layer
    ''' and type clauses.
    ''' </summary>
    Public Function GetTextList(
                               ByVal Editor As AcEd.Editor,
                               ByVal Trans As AcDb.Transaction,
                               ByVal Area As SolAreaBox,
                               ByVal LayerName As String,
                               ByVal TextHeight As Double
                               ) As List(Of AcDb.Entity)

        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerName))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.TxtSize, TextHeight))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    ''' <summary>
    ''' Accepts text on either of two layer patterns, but only at the one given height.
    ''' </summary>
    Public Function GetTextList(
                               ByVal Editor As AcEd.Editor,
                               ByVal Trans As AcDb.Transaction,
                               ByVal Area As SolAreaBox,
                               ByVal LayerName1 As String,
                               ByVal LayerName2 As String,
                               ByVal TextHeight As Double
                               ) As List(Of AcDb.Entity)

        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerName1))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerName2))
        ' The <or group holds only the two layer clauses, so the Text and height clauses after it
        ' apply to both layers.
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"))

        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.TxtSize, TextHeight))

        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))


        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    ''' <summary>
    ''' Every Text entity inside the area, with no layer, height or content condition.
    ''' </summary>
    Public Function GetTextList(
                          ByVal Editor As AcEd.Editor,
                          ByVal Trans As AcDb.Transaction,
                          ByVal Area As SolAreaBox
                         ) As List(Of AcDb.Entity)

        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor,
                                                                                             True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    ''' <summary>
    ''' Text is the first String parameter, placed before Area, which sets this overload apart from
    ''' GetTextList(Editor, Trans, Area, LayerName). Only the group 1 content is filtered, so the
    ''' entity type is not limited to Text.
    ''' </summary>
    Public Function GetTextList(
                           ByVal Editor As AcEd.Editor,
                           ByVal Trans As AcDb.Transaction,
                           ByVal Text As String,
                           ByVal Area As SolAreaBox
                          ) As List(Of AcDb.Entity)

        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Text, Text))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor,
                                                                                             True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    ''' <summary>
    ''' Lines on LayerName with exactly ColorIndex. GetSameObjectIdList passes the base's layer
    ''' here, and the symbol variants pass "*" as a wildcard.
    ''' </summary>
    Private Function GetLineList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox, ByVal LayerName As String, ByVal ColorIndex As Integer) As List(Of AcDb.Entity)

        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerName))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Color, ColorIndex))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Line"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    ''' <summary>
    ''' LWPolylines on LayerName with exactly ColorIndex. Being private, this five-argument overload
    ''' is the one GetSameObjectIdList uses.
    ''' </summary>
    Private Function GetPolylineList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox, ByVal LayerName As String, ByVal ColorIndex As Integer) As List(Of AcDb.Entity)


        Dim typeVals As New List(Of AcDb.TypedValue) From {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerName),
            New AcDb.TypedValue(AcDb.DxfCode.Color, ColorIndex),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")
        }

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function


    ''' <summary>
    ''' Opens every id in Sels for read through Trans. When Area is given, an entity is kept only if
    ''' RalriLia.RalriLiaGeometry.gfIsContainBoxBox returns True for the area's corners and the
    ''' entity's best-fit extents. An exception while computing or testing the extents drops that
    ''' entity instead of stopping the loop.
    ''' </summary>
    Private Function GetEntityFilter(ByVal Sels As AcEd.SelectionSet, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox) As List(Of AcDb.Entity)

        ' Nothing for Area means the box test is skipped and every opened entity is returned, as
        ' the user-pick callers rely on.
        Dim IsNotUseArea As Boolean = Area Is Nothing

        Dim resultList As New List(Of AcDb.Entity)

        For Each selObject As AcEd.SelectedObject In Sels
            Dim item As AcDb.Entity = CType(Trans.GetObject(selObject.ObjectId, AcDb.OpenMode.ForRead), AcDb.Entity)

            If Not IsNotUseArea Then
                Try
                    Dim ent As AcDb.Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(item)
                    If Not RalriLia.RalriLiaGeometry.gfIsContainBoxBox(Area.MinPoint, Area.MaxPoint, ent.MinPoint, ent.MaxPoint) Then Continue For
                Catch
                    Continue For
                End Try
            End If

            resultList.Add(item)
        Next

        Return resultList

    End Function

    ''' <summary>
    ''' Same logic as GetEntityFilter, but each object is cast to DBText. Sels must hold only
    ''' single-line text, because any other object raises InvalidCastException outside the Try.
    ''' </summary>
    Private Function GetTextFilter(ByVal Sels As AcEd.SelectionSet, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox) As List(Of AcDb.DBText)

        Dim IsNotUseArea As Boolean = Area Is Nothing

        Dim resultList As New List(Of AcDb.DBText)

        For Each selObject As AcEd.SelectedObject In Sels
            Dim txt As AcDb.DBText = CType(Trans.GetObject(selObject.ObjectId, AcDb.OpenMode.ForRead), AcDb.DBText)


            If Not IsNotUseArea Then
                Try
                    Dim ent As AcDb.Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(txt)
                    If Not RalriLia.RalriLiaGeometry.gfIsContainBoxBox(Area.MinPoint, Area.MaxPoint, ent.MinPoint, ent.MaxPoint) Then Continue For
                Catch
                    Continue For
                End Try
            End If

            resultList.Add(txt)
        Next

        Return resultList

    End Function

    Public Function GetPillarList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox) As List(Of AcDb.Entity)
        ' LWPolylines on the layer named "-0002". That name also fits "-####", so these entities
        ' also appear in GetSolTypeList and GetSolKnownTypeList.
        Dim typeVals As New List(Of AcDb.TypedValue) From {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-0002"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")
        }

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    Public Function GetGirderList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox) As List(Of AcDb.Entity)
        ' LWPolylines and arcs on "-0003".
        Dim typeVals As New List(Of AcDb.TypedValue) From {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-0003"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Arc"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")
        }

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    Public Function GetSlabList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox) As List(Of AcDb.Entity)
        ' LWPolylines, circles and ellipses on "-0004". Polylines do not have to be closed to be
        ' returned.
        Dim typeVals As New List(Of AcDb.TypedValue) From {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-0004"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Circle"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Ellipse"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")
        }

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    Public Function GetWallList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox) As List(Of AcDb.Entity)

        ' LWPolylines and arcs on "-0005", the same entity kinds as GetGirderList on a different
        ' layer.
        Dim typeVals As New List(Of AcDb.TypedValue) From {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-0005"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Arc"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")
        }

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    Public Function OLD_GetSymbolList(
                                      ByVal Editor As AcEd.Editor,
                                      ByVal Trans As AcDb.Transaction,
                                      ByVal Area As SolAreaBox,
                                      ByVal TextHeight As Double
                                     ) As List(Of AcDb.Entity)

        ' Text on the layer "!솔규격" with the given height.
        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!솔규격"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Text"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.TxtSize, TextHeight))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    Public Function OLD_GetSolBoxList(
                                      ByVal Editor As AcEd.Editor,
                                      ByVal Trans As AcDb.Transaction,
                                      ByVal Area As SolAreaBox
                                     ) As List(Of AcDb.Entity)

        ' LWPolylines on "!솔박스" that explicitly carry color index 190. Boxes colored ByLayer are
        ' not returned, whatever their layer's color.
        Dim typeVals As New List(Of AcDb.TypedValue) From {
                New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
                New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!솔박스"),
                New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
                New AcDb.TypedValue(AcDb.DxfCode.Color, 190),
                New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")
                }

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function


    Public Function GetRefLineList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox) As List(Of AcDb.Entity)

        ' Lines only, on any "-####" layer or on the layer "!임시텍스트".
        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"))

        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-####"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "!임시텍스트"))

        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"))
        ' The Start clause sits after the <or group inside the outer <and, so it restricts both
        ' layer choices to lines.
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Line"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    Public Function GetPipeAttachWorkList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox) As List(Of AcDb.Entity)

        ' The filter reads (Lines or block references on a "-####" layer) OR (block references on
        ' "-Sol-E1"). The outer <and holds only that <or.
        Dim typeVals As New List(Of AcDb.TypedValue)
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"))

        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-####"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Line"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Insert"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))


        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-Sol-E1"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, "Insert"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))

        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))


        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())

        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)

        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    ''' <summary>
    ''' Orders picked texts the way a table is read: rows from top (largest Y) to bottom, and left
    ''' (smallest X) to right within a row. Each distinct X and Y insertion coordinate gets a column
    ''' or row index, the texts are placed in a grid of those indexes, and the grid is read out row
    ''' by row.
    ''' </summary>
    Public Function GetTextByPositionOrder(ByVal Trans As AcDb.Transaction, ByVal Selections As AcEd.SelectionSet) As List(Of AcDb.DBText)

        Dim resList As New List(Of AcDb.DBText)

        Dim EntityTexts As New List(Of AcDb.DBText)
        For Each selObject As AcEd.SelectedObject In Selections
            ' Every selected object is cast to DBText, so the set must contain only single-line
            ' text.
            Dim item As AcDb.DBText = CType(Trans.GetObject(selObject.ObjectId, AcDb.OpenMode.ForRead), AcDb.DBText)
            ' Blank or whitespace-only texts are dropped before indexing, so they take no row or
            ' column.
            If item.TextString Is Nothing OrElse item.TextString.Trim.Length = 0 Then Continue For
            EntityTexts.Add(item)
        Next

        If EntityTexts.Count = 0 Then Return resList

        ' The keys are exact Double coordinates, so 10.0 and 10.0000001 become separate columns.
        ' No rounding or tolerance is applied.
        Dim dicX As New Dictionary(Of Double, Integer)
        Dim dicY As New Dictionary(Of Double, Integer)
        For Each txtObj As AcDb.DBText In EntityTexts
            If Not dicX.ContainsKey(txtObj.Position.X) Then dicX.Add(txtObj.Position.X, 0)
            If Not dicY.ContainsKey(txtObj.Position.Y) Then dicY.Add(txtObj.Position.Y, 0)
        Next

        ' NOX and NOY are the highest indexes, one less than the number of distinct X and Y
        ' values.
        Dim NOX As Integer = dicX.Count - 1
        Dim NOY As Integer = dicY.Count - 1

        Dim aryX(NOX) As Double
        Dim aryY(NOY) As Double
        dicX.Keys.CopyTo(aryX, 0)
        dicY.Keys.CopyTo(aryY, 0)

        Array.Sort(aryX, Function(A, B) A.CompareTo(B))  '오름차순

        ' Multiplying the comparison by -1 sorts Y in descending order, so row 0 is the topmost
        ' text line.
        Array.Sort(aryY, Function(A, B) A.CompareTo(B) * -1)   ' 내림차순

        ' The dictionaries are reused: they are cleared, then refilled so that each coordinate
        ' maps to its position in the sorted arrays.
        dicX.Clear()
        dicY.Clear()

        For n As Integer = 0 To NOX
            dicX.Add(aryX(n), n)
        Next
        For n As Integer = 0 To NOY
            dicY.Add(aryY(n), n)
        Next

        ' Example: texts at (0,10), (5,10) and (0,0) give the X order {0,5} and the Y order
        ' {10,0}. The grid rows are [(0,10),(5,10)] and [(0,0), empty], so the output is (0,10),
        ' (5,10), (0,0).
        Dim aryTXT(NOY, NOX) As AcDb.DBText

        For n As Integer = 0 To EntityTexts.Count - 1
            Dim baseEntity As AcDb.DBText = EntityTexts(n)

            Dim baseEntityIX As Integer = dicX(baseEntity.Position.X)
            Dim baseEntityIY As Integer = dicY(baseEntity.Position.Y)

            ' Two texts with the same X and Y share a cell. The later one in EntityTexts replaces
            ' the earlier, and only one is returned.
            aryTXT(baseEntityIY, baseEntityIX) = baseEntity

        Next
        For r As Integer = 0 To NOY
            For c As Integer = 0 To NOX
                ' Grid cells that no text filled stay Nothing and are skipped.
                If aryTXT(r, c) Is Nothing Then Continue For
                resList.Add(aryTXT(r, c))
            Next
        Next

        Return resList
    End Function

    ' 임시로 작성된 솔WD까지 정리하는 것
    Public Sub SetImpliedSelectionByPolygonSolWD(ByVal Editor As AcEd.Editor, ByVal WorkName As String, ByVal Mode As Common.AutoCad.Selection.PolygonSelectionMode)
        ' Uses every LWPolyline on "-Sol-WD" in the drawing as a selection boundary. It gathers
        ' all entities that each boundary selects in Mode with no filter and replaces the
        ' pickfirst selection with the combined ids. WorkName only labels the command-line
        ' messages.
        Editor.WriteMessage(vbLf & WorkName)

        Dim SolWDSelSet As AcEd.SelectionSet = GetSolWDSelectionSet(Editor)

        ' With no boundary polylines the method reports this and returns before opening a
        ' transaction.
        If SolWDSelSet Is Nothing Then
            Editor.WriteMessage(vbLf & WorkName & ": '-Sol-WD' 폴리선이 없습니다")
            Return
        End If

        ' The transaction is used only to open the boundary polylines for read. It is never
        ' committed, and leaving the Using block ends it.
        Using Trans As AcDb.Transaction = Editor.Document.Database.TransactionManager.StartTransaction
            ' Used as a set, so an entity caught by overlapping boundaries is listed only once.
            Dim SelectIDs As New Dictionary(Of AcDb.ObjectId, Boolean)
            Dim Count As Integer
            Try


                ' The current view is captured before the boundary selections and set back after
                ' them, so the user's view ends as it started whatever the selection helper does
                ' to it.
                Using ScreenView As AcDb.ViewTableRecord = Editor.GetCurrentView
                    For Each selObj As AcEd.SelectedObject In SolWDSelSet

                        Dim Polyline As AcDb.Polyline = CType(Trans.GetObject(selObj.ObjectId, AcDb.OpenMode.ForRead), AcDb.Polyline)

                        ' False is passed where the area queries pass True, and Nothing is passed
                        ' as the filter, so every entity type within each boundary is taken. The
                        ' boundary polyline itself may also be included.
                        Dim Results As AcEd.PromptSelectionResult = Common.AutoCad.Selection.SelectByPolygon(Editor, False, Polyline, Mode, Nothing)

                        ' A boundary whose selection fails or is empty is skipped without stopping
                        ' the other boundaries.
                        If Results.Status <> AcEd.PromptStatus.OK Then Continue For
                        If Results.Value Is Nothing Then Continue For
                        For Each tSelObj As AcEd.SelectedObject In Results.Value
                            If Not SelectIDs.ContainsKey(tSelObj.ObjectId) Then SelectIDs.Add(tSelObj.ObjectId, True)
                        Next
                    Next

                    Editor.SetCurrentView(ScreenView)
                End Using

                If SelectIDs.Count > 0 Then

                    ' The dictionary keys are copied into an array sized to the exact count,
                    ' because SetImpliedSelection takes an ObjectId array.
                    Dim IDs(SelectIDs.Count - 1) As AcDb.ObjectId
                    SelectIDs.Keys.CopyTo(IDs, 0)

                    ' The old pickfirst set is cleared before the new ids are applied, and
                    ' UpdateScreen then redraws so the new selection shows.
                    Call Common.AutoCad.Selection.ClearImpliedSelection(Editor)

                    Call Editor.SetImpliedSelection(IDs)

                    Call Editor.UpdateScreen()

                    Count = SelectIDs.Count
                End If

                ' Count stays 0 when no boundary selected anything, so the message reports zero
                ' and the previous pickfirst set is left as it was.
                Editor.WriteMessage(vbLf & WorkName & " 완료! (" & Count.ToString & "개)")

            Catch ex As System.Exception
                Editor.WriteMessage(vbLf & WorkName & " 오류! " & ex.Message)
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Returns all "-Sol-WD" lightweight polylines in the drawing, or Nothing when the status is
    ''' not OK.
    ''' </summary>
    Private Shared Function GetSolWDSelectionSet(ByVal Editor As AcEd.Editor) As AcEd.SelectionSet

        Dim typeVals As New List(Of AcDb.TypedValue) From {
                New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
                New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
                New AcDb.TypedValue(AcDb.DxfCode.LayerName, "-Sol-WD"),
                New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")
                }

        Dim selFilter As AcEd.SelectionFilter = New AcEd.SelectionFilter(typeVals.ToArray())

        Dim Results As AcEd.PromptSelectionResult = Editor.SelectAll(selFilter)

        If Results.Status <> AcEd.PromptStatus.OK Then Return Nothing

        Return Results.Value

    End Function

    '호/선/원/타원/폴리선
    Public Function GetALCEPEntityList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox) As List(Of AcDb.Entity)
        ' A bare <or of five entity kinds with no layer or color clause. GetSameLengthObjectIdList
        ' narrows the candidates by type and length afterwards.
        Dim typeVals As New List(Of AcDb.TypedValue) From {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Line"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Arc"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Circle"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Ellipse"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>")
        }
        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())
        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)
        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    Public Function GetArcLinePolylineEntityList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox, ByVal LayerName As String, ByVal ColorIndex As Integer) As List(Of AcDb.Entity)
        ' Lines, arcs and LWPolylines on LayerName with exactly ColorIndex. Closed polylines are
        ' included here, and GetSameArcLineOpenPolylineObjectIdList removes them.
        Dim typeVals As New List(Of AcDb.TypedValue) From {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and"),
            New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerName),
            New AcDb.TypedValue(AcDb.DxfCode.Color, ColorIndex),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<or"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Line"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "Arc"),
            New AcDb.TypedValue(AcDb.DxfCode.Start, "LWPolyline"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "or>"),
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>")
        }
        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())
        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)
        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function

    ''' <summary>
    ''' LayerName "*" and any negative ColorIndex are sentinels that drop the layer or color clause.
    ''' Example: ("*", 3, "Arc") builds &lt;and, 62=3, 0=Arc, and&gt;, and ("A", -1, "Circle")
    ''' builds &lt;and, 8=A, 0=Circle, and&gt;.
    ''' </summary>
    Public Function GetEntityList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox,
                                  ByVal LayerName As String, ByVal ColorIndex As Integer, ByVal DxfTypeName As String) As List(Of AcDb.Entity)
        Dim typeVals As New List(Of AcDb.TypedValue) From {
            New AcDb.TypedValue(AcDb.DxfCode.Operator, "<and")
        }
        If LayerName <> "*" Then typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.LayerName, LayerName))
        If ColorIndex > -1 Then typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Color, ColorIndex))
        ' The type clause is always present, so this overload never returns mixed entity types.
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Start, DxfTypeName))
        typeVals.Add(New AcDb.TypedValue(AcDb.DxfCode.Operator, "and>"))
        Dim Results As AcEd.PromptSelectionResult = Geometry.SelectByArea(Editor, True, Area, Common.AutoCad.Selection.PolygonSelectionMode.Window, typeVals.ToArray())
        If Results.Status <> AcEd.PromptStatus.OK Then Return New List(Of AcDb.Entity)
        If Results.Value Is Nothing Then Return New List(Of AcDb.Entity)
        Return Common.AutoCad.Entity.GetEntities(Trans, Results.Value.GetObjectIds(), Nothing)
    End Function
    Public Function GetArcEntityList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox, ByVal LayerName As String, ByVal ColorIndex As Integer) As List(Of AcDb.Entity)
        ' These wrappers fix the DXF type name and pass the layer and color sentinels through
        ' unchanged.
        Return GetEntityList(Editor, Trans, Area, LayerName, ColorIndex, "Arc")
    End Function

    Public Function GetCircleEntityList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox, ByVal LayerName As String, ByVal ColorIndex As Integer) As List(Of AcDb.Entity)
        Return GetEntityList(Editor, Trans, Area, LayerName, ColorIndex, "Circle")
    End Function

    Public Function GetPolylineEntityList(ByVal Editor As AcEd.Editor, ByVal Trans As AcDb.Transaction, ByVal Area As SolAreaBox, ByVal LayerName As String, ByVal ColorIndex As Integer) As List(Of AcDb.Entity)
        ' "LWPolyline" means only lightweight polylines are returned, which is why the GetSame*
        ' callers can cast every result to AcDb.Polyline.
        Return GetEntityList(Editor, Trans, Area, LayerName, ColorIndex, "LWPolyline")
    End Function

End Class

End Namespace
