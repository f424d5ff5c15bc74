' Collects quantity formulas from "-Sol-BIM" texts that lie inside "!솔박스" polyline boxes in the
' current AutoCAD view, groups them under an entry code, and returns one display string per code,
' such as "2*3+A+1". Results come either per symbol color or for symbol texts the user picks. Both
' public entry points read everything inside one transaction that is never committed. They build
' spatial grids over the boxes and texts, then for each "!솔부호" symbol text find the box whose
' top-left corner sits on the text's position and gather the texts inside that box. The grid
' fields and their consumed sets are shared state: BuildGrids must run before any grid lookup, and
' it resets which boxes and texts have already been handed out.
Imports System.Drawing
Imports System.Text
Imports yaong.SolCAD
Imports cytalia.RalriLia
Imports cytalia.Admin.AutoCad

Namespace RalriLia
Friend Class cNordatoText
    Private _Entry_TextHeight As Double
    Private _ColorText_TextHeight As Double

    ''' <summary>
    ''' Box lookup state. The grid holds each box under the tiny square around its top-left corner.
    ''' The original-index map keeps the box's position in the input list for ordering. The consumed
    ''' set holds boxes already returned by GetSolBox_Grid. All three are replaced on every
    ''' BuildGrids call.
    ''' </summary>
    Private _BoxGrid As Common.AutoCad.SpatialGrid2d(Of _SolBox)
    Private _BoxOrigIndex As Dictionary(Of _SolBox, Integer)
    Private _BoxConsumed As HashSet(Of _SolBox)

    ''' <summary>
    ''' Text lookup state. Each text is stored in the grid at its insertion position. The
    ''' original-index map preserves list order. The consumed set makes sure a text is given to at
    ''' most one box per build, even when boxes overlap.
    ''' </summary>
    Private _TextGrid As Common.AutoCad.SpatialGrid2d(Of _NordaToText)
    Private _TextOrigIndex As Dictionary(Of _NordaToText, Integer)
    Private _TextConsumed As HashSet(Of _NordaToText)

    ''' <summary>
    ''' Reads the two text heights from file settings, and an empty setting falls back to 200. Val
    ''' keeps only a leading number, so a non-numeric setting becomes 0.
    ''' </summary>
    Public Sub New()
        Dim sValue As String = ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
        If sValue.Length = 0 Then sValue = 200
        _Entry_TextHeight = Val(sValue)

        sValue = ExtDict.GetFileValue("BLOCKANDLINE_TEXTHEIGHT")
        If sValue.Length = 0 Then sValue = 200
        _ColorText_TextHeight = Val(sValue)
    End Sub


    ''' <summary>
    ''' Lets the user pick symbol and color-label texts, then returns code/formula lists grouped by
    ''' the symbol text's color index and sorted by color index and code. Returns Nothing if any
    ''' selection is cancelled or empty, or if anything throws. If nothing matches, it returns an
    ''' empty list rather than Nothing.
    ''' </summary>
    Public Function GetNordaToTextList_PerSymbolColor_ByUser() As List(Of ColorPerCodeFormula)
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Using Trans As Autodesk.AutoCAD.DatabaseServices.Transaction = Editor.Document.Database.TransactionManager.StartTransaction
            Try
                ' The user selection comes first. The two screen-wide crossing selections follow,
                ' so boxes and texts outside the current view are never considered.
                Dim ColorText_SSet As Autodesk.AutoCAD.EditorInput.SelectionSet = GetNordaToTextAndColorE1Text(Editor) : If ColorText_SSet Is Nothing Then Return Nothing
                Dim NordatoText_SSet As Autodesk.AutoCAD.EditorInput.SelectionSet = GetNordatoTextAllAtScreen(Editor) : If NordatoText_SSet Is Nothing Then Return Nothing
                Dim SolBox_SSet As Autodesk.AutoCAD.EditorInput.SelectionSet = GetSolBoxAllAtScreen(Editor) : If SolBox_SSet Is Nothing Then Return Nothing

                '전체 솔빔문자
                Dim NordaToTextList As New List(Of _NordaToText)
                For Each ssobj As Autodesk.AutoCAD.EditorInput.SelectedObject In NordatoText_SSet
                    Dim oText As Autodesk.AutoCAD.DatabaseServices.DBText = Trans.GetObject(ssobj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                    Dim oNordaToText As New _NordaToText(oText)
                    NordaToTextList.Add(oNordaToText)
                Next

                '전체 솔박스
                Dim SolBoxList As New List(Of _SolBox)
                For Each ssobj As Autodesk.AutoCAD.EditorInput.SelectedObject In SolBox_SSet
                    Dim Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline = Trans.GetObject(ssobj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                    Dim oSolbox As New _SolBox(Polyline)
                    SolBoxList.Add(oSolbox)
                Next

                '색 설정 문자
                Dim HashColorText As New Dictionary(Of Integer, String)
                For Each ssobj As Autodesk.AutoCAD.EditorInput.SelectedObject In ColorText_SSet
                    Dim oText As Autodesk.AutoCAD.DatabaseServices.DBText = Trans.GetObject(ssobj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                    If oText.Layer = "-Sol-E1" Then
                        Dim iIndex As Integer = oText.ColorIndex
                        If HashColorText.ContainsKey(iIndex) = False Then
                            HashColorText.Add(iIndex, oText.TextString)
                        End If
                    End If
                Next

                ' The grids must be built before any GetSolBox_Grid or GetNordaToTextList_Grid
                ' call. Building them also clears the consumed sets from any earlier run.
                BuildGrids(SolBoxList, NordaToTextList)

                ' The list keeps groups in first-seen order, and the dictionary maps a color index
                ' to that group's position in the list. This lets a later box of the same color
                ' append to the existing group.
                Dim List_ColorPerCodeFormula As New List(Of _ColorPerNordaToFormulaText)
                Dim Hash_ColorPerCodeFormula As New Dictionary(Of Integer, Integer)
                For Each ssobj As Autodesk.AutoCAD.EditorInput.SelectedObject In ColorText_SSet
                    Dim oColorText As Autodesk.AutoCAD.DatabaseServices.DBText = Trans.GetObject(ssobj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                    ' Only "!솔부호" texts act as symbols. The "-Sol-E1" texts in the same selection
                    ' were used only for labels above.
                    If oColorText.Layer <> "!솔부호" Then Continue For
                    ' A symbol whose position hits no unconsumed box is skipped. A second symbol
                    ' on an already-claimed box is also skipped, so each box is read once.
                    Dim NordatoBox As _SolBox = GetSolBox_Grid(oColorText.Position) : If NordatoBox Is Nothing Then Continue For
                    Dim ColorNordaToTexts As List(Of _NordaToText) = GetNordaToTextList_Grid(NordatoBox) : If ColorNordaToTexts Is Nothing Then Continue For

                    Dim iFind As Integer = oColorText.ColorIndex
                    Dim bNewAdd As Boolean = False
                    Dim ColorPerCodeFormula As _ColorPerNordaToFormulaText
                    ' The color index of the symbol text, not of the formula texts, decides which
                    ' group the box's formulas join.
                    If Hash_ColorPerCodeFormula.ContainsKey(iFind) Then
                        ColorPerCodeFormula = List_ColorPerCodeFormula(Hash_ColorPerCodeFormula.Item(iFind))
                    Else
                        bNewAdd = True
                        ColorPerCodeFormula = New _ColorPerNordaToFormulaText
                        ColorPerCodeFormula.ColorIndex = iFind
                        ColorPerCodeFormula.CodeFormulaList = New List(Of _NordaToFormulaText)
                        ColorPerCodeFormula.CodeFormulaListIndexHash = New Dictionary(Of String, Integer)
                    End If
                    With ColorPerCodeFormula
                        For Each oNordatoText As _NordaToText In ColorNordaToTexts
                            ' Texts that do not parse as "<…>ENTRY[QTY]", or that have no entity
                            ' entry value, are skipped. Parsed formulas then merge by code, and
                            ' repeated identical formulas raise a count instead of adding a new
                            ' entry.
                            Dim oCodeFormula As CodeFormula = GetCodeFormula(Trans, oNordatoText.Text, oNordatoText.BaseText) : If oCodeFormula Is Nothing Then Continue For
                            If .CodeFormulaListIndexHash.ContainsKey(oCodeFormula.Code) Then
                                .CodeFormulaList(.CodeFormulaListIndexHash(oCodeFormula.Code)).AddFormula(oCodeFormula.Formula)
                            Else
                                Dim oCodeFormulaText = New _NordaToFormulaText(oCodeFormula.Code, oCodeFormula.Formula)
                                .CodeFormulaList.Add(oCodeFormulaText)
                                .CodeFormulaListIndexHash.Add(oCodeFormula.Code, .CodeFormulaList.Count - 1)
                            End If
                        Next
                    End With

                    ' A new color group is registered only when it gained at least one code. If
                    ' the first box of a color yields nothing, the next box of that color starts a
                    ' fresh group.
                    If bNewAdd = True Then
                        If ColorPerCodeFormula.CodeFormulaList.Count <> 0 Then
                            List_ColorPerCodeFormula.Add(ColorPerCodeFormula)
                            Hash_ColorPerCodeFormula.Add(iFind, List_ColorPerCodeFormula.Count - 1)
                        End If
                    End If
                Next

                Dim List_ByColorCodeFormula As New List(Of ColorPerCodeFormula)
                Dim sbDisplay As New StringBuilder

                ' Groups are ordered by color index, and each group's codes by ordinal string
                ' compare. This makes the output order independent of selection order.
                List_ColorPerCodeFormula.Sort(New Comparison(Of _ColorPerNordaToFormulaText)(Function(a As _ColorPerNordaToFormulaText, b As _ColorPerNordaToFormulaText)
                                                                                                Return a.ColorIndex.CompareTo(b.ColorIndex)
                                                                                            End Function))

                For Each oColorPerCodeFormula As _ColorPerNordaToFormulaText In List_ColorPerCodeFormula
                    oColorPerCodeFormula.CodeFormulaList.Sort(New Comparison(Of _NordaToFormulaText)(Function(a As _NordaToFormulaText, b As _NordaToFormulaText)
                                                                                                        Return a.Code.CompareTo(b.Code)
                                                                                                    End Function))
                    Dim oColorPerDisplay As New ColorPerCodeFormula
                    oColorPerDisplay.ColorIndex = oColorPerCodeFormula.ColorIndex
                    ' The label falls back to the color index number as text when no "-Sol-E1"
                    ' text of that color was selected.
                    If HashColorText.ContainsKey(oColorPerCodeFormula.ColorIndex) Then
                        oColorPerDisplay.ColorText = HashColorText.Item(oColorPerCodeFormula.ColorIndex)
                    Else
                        oColorPerDisplay.ColorText = oColorPerCodeFormula.ColorIndex
                    End If

                    oColorPerDisplay.CodeFormulaList = New List(Of CodeFormula)
                    For Each oNordatoCF As _NordaToFormulaText In oColorPerCodeFormula.CodeFormulaList
                        Dim oCodeFormula As New CodeFormula
                        oCodeFormula.Code = oNordatoCF.Code
                        sbDisplay.Remove(0, sbDisplay.Length)
                        ' FormulaList always has at least one entry, because the
                        ' _NordaToFormulaText constructor adds the first formula. Terms are joined
                        ' with "+". For example, "2" seen three times and "A+1" seen once give
                        ' "2*3+A+1".
                        sbDisplay.Append(GetFormulaText(oNordatoCF.FormulaList.Item(0).Formula, oNordatoCF.FormulaList.Item(0).Count))
                        For iPos As Integer = 1 To oNordatoCF.FormulaList.Count - 1
                            Dim oFormula As _Formula = oNordatoCF.FormulaList.Item(iPos)
                            sbDisplay.Append("+" & GetFormulaText(oFormula.Formula, oFormula.Count))
                        Next
                        If sbDisplay.Length Then
                            oCodeFormula.Formula = sbDisplay.ToString
                            oColorPerDisplay.CodeFormulaList.Add(oCodeFormula)
                        End If
                    Next

                    ' Colors whose codes all produced empty text are left out of the result.
                    If oColorPerDisplay.CodeFormulaList.Count Then List_ByColorCodeFormula.Add(oColorPerDisplay)
                Next
                sbDisplay = Nothing
                Return List_ByColorCodeFormula
            Catch ex As Exception
                Return Nothing
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Prompts for texts that are either on "!솔부호" at any height, or on "-Sol-E1" with a height
    ''' exactly equal to _ColorText_TextHeight. It returns Nothing on cancel or an empty pick.
    ''' </summary>
    Public Function GetNordaToTextAndColorE1Text(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
        Dim eTypedValue() As Autodesk.AutoCAD.DatabaseServices.TypedValue = {New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<or"),
                                                                             New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"),
                                                                             New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "!솔부호"),
                                                                             New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Text"),
                                                                             New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>"),
                                                                             New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"),
                                                                             New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "-Sol-E1"),
                                                                             New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.TxtSize, _ColorText_TextHeight),
                                                                             New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Text"),
                                                                             New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>"),
                                                                             New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "or>")}
        Dim Options As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions
        Options.MessageForAdding = vbLf & "!솔부호, -Sol-E1(크기 " & _ColorText_TextHeight.ToString & ") 문자 선택"
        Dim Filter As New Autodesk.AutoCAD.EditorInput.SelectionFilter(eTypedValue)
        ' The filter is an OR of two AND groups. Texts on other layers, and "-Sol-E1" texts of any
        ' other height, cannot be picked.
        Dim Result As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.GetSelection(Options, Filter)
        If Result.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then Return Nothing
        If Result.Value.Count = 0 Then Return Nothing
        Return Result.Value
    End Function


    ''' <summary>
    ''' Same pipeline as the per-color version, but with no color grouping: formulas from all picked
    ''' "!솔부호" texts merge into one list sorted by code. Returns Nothing when the result is empty,
    ''' on cancel, or on an exception.
    ''' </summary>
    Public Function GetNordaToTextList_ByUser() As List(Of CodeFormula)
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Using Trans As Autodesk.AutoCAD.DatabaseServices.Transaction = Editor.Document.Database.TransactionManager.StartTransaction
            Try
                ' The user picks the symbol texts, while boxes and formula texts come from
                ' everything crossing the current screen.
                Dim SSetNordatoText As Autodesk.AutoCAD.EditorInput.SelectionSet = mAutoCADSelection.gfGetTextUserSelection(Editor, "!솔부호") : If SSetNordatoText Is Nothing Then Return Nothing
                Dim AreaNordatoText As Autodesk.AutoCAD.EditorInput.SelectionSet = GetNordatoTextAllAtScreen(Editor) : If AreaNordatoText Is Nothing Then Return Nothing
                Dim AreaSolbox As Autodesk.AutoCAD.EditorInput.SelectionSet = GetSolBoxAllAtScreen(Editor) : If AreaSolbox Is Nothing Then Return Nothing

                Dim NordaToTextList As New List(Of _NordaToText)
                For Each ssobj As Autodesk.AutoCAD.EditorInput.SelectedObject In AreaNordatoText
                    Dim oText As Autodesk.AutoCAD.DatabaseServices.DBText = Trans.GetObject(ssobj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                    Dim oNordaToText As New _NordaToText(oText)
                    NordaToTextList.Add(oNordaToText)
                Next

                '전체 솔박스
                Dim SolBoxList As New List(Of _SolBox)
                For Each ssobj As Autodesk.AutoCAD.EditorInput.SelectedObject In AreaSolbox
                    Dim Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline = Trans.GetObject(ssobj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                    Dim oSolbox As New _SolBox(Polyline)
                    SolBoxList.Add(oSolbox)
                Next


                'NordatoText 격자 그리드 Build
                BuildGrids(SolBoxList, NordaToTextList)

                Dim List_NordatoFormulaText As New List(Of _NordaToFormulaText)
                Dim Hash_NordatoFormualText_Code As New Dictionary(Of String, Integer)
                For Each ssobj As Autodesk.AutoCAD.EditorInput.SelectedObject In SSetNordatoText
                    Dim oBaseText As Autodesk.AutoCAD.DatabaseServices.DBText = Trans.GetObject(ssobj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                    ' Each picked symbol claims the unconsumed box whose top-left corner lies on
                    ' its position, and then takes every unconsumed text inside that box.
                    Dim NordatoBox As _SolBox = GetSolBox_Grid(oBaseText.Position) : If NordatoBox Is Nothing Then Continue For
                    Dim ColorNordaToTexts As List(Of _NordaToText) = GetNordaToTextList_Grid(NordatoBox) : If ColorNordaToTexts Is Nothing Then Continue For

                    For Each oNordatoText As _NordaToText In ColorNordaToTexts
                        Dim oCodeFormula As CodeFormula = GetCodeFormula(Trans, oNordatoText.Text, oNordatoText.BaseText) : If oCodeFormula Is Nothing Then Continue For
                        If Hash_NordatoFormualText_Code.ContainsKey(oCodeFormula.Code) Then
                            List_NordatoFormulaText(Hash_NordatoFormualText_Code.Item(oCodeFormula.Code)).AddFormula(oCodeFormula.Formula)
                        Else
                            Dim oCodeFormulaText = New _NordaToFormulaText(oCodeFormula.Code, oCodeFormula.Formula)
                            List_NordatoFormulaText.Add(oCodeFormulaText)
                            Hash_NordatoFormualText_Code.Add(oCodeFormula.Code, List_NordatoFormulaText.Count - 1)
                        End If
                    Next
                Next

                Dim List_CodeFormula As New List(Of CodeFormula)
                Dim sbDisplay As New StringBuilder

                List_NordatoFormulaText.Sort(New Comparison(Of _NordaToFormulaText)(Function(a As _NordaToFormulaText, b As _NordaToFormulaText)
                                                                                      Return a.Code.CompareTo(b.Code)
                                                                                  End Function))

                ' Builds the display string the same way as the per-color path: terms in
                ' first-seen order joined with "+", and each repeated term multiplied by its count
                ' through GetFormulaText.
                For Each oNordatoCF As _NordaToFormulaText In List_NordatoFormulaText
                    Dim oCodeFormula As New CodeFormula
                    oCodeFormula.Code = oNordatoCF.Code
                    sbDisplay.Remove(0, sbDisplay.Length)
                    sbDisplay.Append(GetFormulaText(oNordatoCF.FormulaList.Item(0).Formula, oNordatoCF.FormulaList.Item(0).Count))
                    For iPos As Integer = 1 To oNordatoCF.FormulaList.Count - 1
                        Dim oFormula As _Formula = oNordatoCF.FormulaList.Item(iPos)
                        sbDisplay.Append("+" & GetFormulaText(oFormula.Formula, oFormula.Count))
                    Next
                    If sbDisplay.Length Then
                        oCodeFormula.Formula = sbDisplay.ToString
                        List_CodeFormula.Add(oCodeFormula)
                    End If
                Next
                If List_CodeFormula.Count = 0 Then Return Nothing
                sbDisplay = Nothing
                Return List_CodeFormula
            Catch ex As Exception
                Return Nothing
            End Try
        End Using
    End Function


    ''' <summary>
    ''' Returns a pair whose Code is the entity entry value read from the DBText through ExtDict,
    ''' and whose Formula is the bracketed quantity from the text string. Returns Nothing when the
    ''' text does not parse or the entry value is empty.
    ''' </summary>
    Private Function GetCodeFormula(Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, FormulaText As String, NordatoText As Autodesk.AutoCAD.DatabaseServices.DBText) As CodeFormula
        Dim oCodeFormula As New CodeFormula
        Dim sEntry As String = "", sQty As String = ""
        If GetEntryAndQty(FormulaText, sEntry, sQty) = False Then Return Nothing
        Dim EntityValue As String = ExtDict.GetEntityValue_Entry(Trans, NordatoText)
        If EntityValue.Length = 0 Then Return Nothing
        oCodeFormula.Code = EntityValue
        oCodeFormula.Formula = sQty
        Return oCodeFormula

    End Function

    ''' <summary>
    ''' Folds a repeated term into one product. A count of 1 returns the formula unchanged; "1" with
    ''' a count of 4 gives "4"; "3" with a count of 2 gives "3*2"; "A+B" with a count of 3 gives
    ''' "(A+B)*3". Non-numeric formulas are bracketed so the multiplication applies to the whole
    ''' term.
    ''' </summary>
    Private Function GetFormulaText(Formula As String, FormulaCount As Integer) As String
        If FormulaCount = 1 Then Return Formula
        If Formula = "1" Then Return FormulaCount.ToString
        If IsNumeric(Formula) = True Then
            Return Formula & "*" & FormulaCount.ToString
        End If
        Return "(" & Formula & ")*" & FormulaCount.ToString
    End Function

    ''' <summary>
    ''' Expects text shaped like "&lt;…&gt;ENTRY[QTY]": a "&lt;" anywhere, then the first "&gt;",
    ''' then the first "[" after it, then the first "]" after the "[". For example,
    ''' "&lt;A&gt;ab12 [ 3*4 ]" gives Entry "AB12" and Formula "3*4". Both parts are trimmed and
    ''' upper-cased, and an empty part makes the call fail.
    ''' </summary>
    Private Shared Function GetEntryAndQty(ByVal sText As String, ByRef Entry As String, ByRef Formula As String) As Boolean
        If sText.IndexOf("<") = -1 Then Return False
        Dim iFirst As Integer, iLast As Integer, isFind2 As Integer
        iFirst = sText.IndexOf(">")
        If iFirst = -1 Then Return False

        isFind2 = sText.IndexOf("[", iFirst)
        If isFind2 = -1 Then Return False

        iLast = sText.IndexOf("]", isFind2)
        If iLast = -1 Then Return False

        ' In the worked example, "&gt;" is at index 2 and "[" at index 8, so Substring(3, 5)
        ' yields "ab12 ", which becomes "AB12". Likewise "]" at index 14 gives Substring(9, 5),
        ' which becomes "3*4". Only the ends are trimmed, so "3*4" and "3 * 4" remain different
        ' formulas.
        Entry = sText.Substring(iFirst + 1, isFind2 - iFirst - 1).Trim.ToUpper
        If Entry.Length = 0 Then Return False

        Formula = sText.Substring(isFind2 + 1, iLast - isFind2 - 1).Trim.ToUpper
        If Formula.Length = 0 Then Return False

        Return True
    End Function


    ''' <summary>
    ''' Selects every "-Sol-BIM" text crossing the visible screen area. Returns Nothing when the
    ''' selection fails or is empty, which makes both public entry points give up.
    ''' </summary>
    Private Function GetNordatoTextAllAtScreen(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
        Dim eTypedValue() As Autodesk.AutoCAD.DatabaseServices.TypedValue = {New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"),
                                                                             New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "-Sol-BIM"),
                                                                             New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Text"),
                                                                             New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>")}
        Dim Filter As New Autodesk.AutoCAD.EditorInput.SelectionFilter(eTypedValue)
        Dim oScreenSize As SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
        Dim Result As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.SelectCrossingWindow(oScreenSize.MinPoint, oScreenSize.MaxPoint, Filter)
        If Result.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then Return Nothing
        If Result.Value.Count = 0 Then Return Nothing
        Return Result.Value
    End Function


    ''' <summary>
    ''' Selects the boxes: LWPolylines on "!솔박스" with color 190 that cross the visible screen area.
    ''' Returns Nothing when none are found.
    ''' </summary>
    Private Function GetSolBoxAllAtScreen(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
        Dim eTypedValue() As Autodesk.AutoCAD.DatabaseServices.TypedValue = {New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"),
                                                                             New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "!솔박스"),
                                                                             New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "LWPolyline"),
                                                                             New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Color, 190),
                                                                             New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>")}
        Dim Filter As New Autodesk.AutoCAD.EditorInput.SelectionFilter(eTypedValue)
        Dim oScreenSize As SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
        Dim Result As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.SelectCrossingWindow(oScreenSize.MinPoint, oScreenSize.MaxPoint, Filter)
        If Result.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then Return Nothing
        If Result.Value.Count = 0 Then Return Nothing

        Return Result.Value
    End Function

    '이함수는 SolboxsCollection 원본이 변경됨.
    Private Function GetSolBox(ByRef SolBoxs As List(Of _SolBox), ByVal FindPoint As Autodesk.AutoCAD.Geometry.Point3d) As _SolBox
        ' Returns the first box in list order whose top-left zone holds the point, and removes it
        ' from the caller's list so it cannot match again. Removing inside the For Each is
        ' harmless only because the loop returns right away.
        For Each oSolbox As _SolBox In SolBoxs
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(oSolbox.InsertMinPoint, oSolbox.InsertMaxPoint, FindPoint) = True Then
                SolBoxs.Remove(oSolbox)
                Return oSolbox
            End If
        Next
        Return Nothing
    End Function

    '이함수는 SolboxTexts 리스트의  원본이 변경됨.
    Private Function GetNordaToTextList(ByRef NordaToTexts As List(Of _NordaToText), ByRef SolBox As _SolBox) As List(Of _NordaToText)
        Dim List_ColorPerNordatoText As New List(Of _NordaToText)
        ' Walks the list backwards so items can be removed while iterating. As a result, matched
        ' texts come out in reverse list order.
        For iPos As Integer = NordaToTexts.Count - 1 To 0 Step -1
            Dim oNordatoText As _NordaToText = NordaToTexts.Item(iPos)
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(SolBox.MinPoint, SolBox.MaxPoint, oNordatoText.Position) = True Then
                List_ColorPerNordatoText.Add(oNordatoText)
                NordaToTexts.Remove(oNordatoText)
            End If
        Next
        If List_ColorPerNordatoText.Count = 0 Then Return Nothing
        Return List_ColorPerNordatoText

    End Function

#Region "Gride Optimizing"
    ''' <summary>
    ''' The cell size is the average of each box's (width + height) / 2. For example, boxes of
    ''' 400×200 and 600×400 give 300 and 500, so the cell size is 400. No boxes, or all-degenerate
    ''' boxes, fall back to 1.0 because the grid needs a positive size.
    ''' </summary>
    Private Sub BuildGrids(SolBoxs As List(Of _SolBox), NordaToTexts As List(Of _NordaToText))
        ' 솔박스 크기의 평균으로 grid 셀 크기 결정
        Dim cellSize As Double = 0.0
        If SolBoxs.Count > 0 Then
            Dim totalSize As Double = 0.0
            For Each oSolbox As _SolBox In SolBoxs
                totalSize += (Math.Abs(oSolbox.MaxPoint.X - oSolbox.MinPoint.X) + Math.Abs(oSolbox.MaxPoint.Y - oSolbox.MinPoint.Y)) / 2.0
            Next
            cellSize = totalSize / SolBoxs.Count
        End If
        If cellSize <= 0.0000001 Then cellSize = 1.0 'CellSize는 0보다 커야 한다.

        '박스 Grid 생성
        Me._BoxGrid = New Common.AutoCad.SpatialGrid2d(Of _SolBox)(cellSize)
        Me._BoxOrigIndex = New Dictionary(Of _SolBox, Integer)()
        Me._BoxConsumed = New HashSet(Of _SolBox)()
        For i As Integer = 0 To SolBoxs.Count - 1
            Dim oSolbox = SolBoxs(i)
            ' Boxes are indexed only by the ±0.0001 square around their top-left corner, since
            ' lookups match symbol positions against that corner, not the whole box.
            _BoxGrid.Add(oSolbox, oSolbox.InsertMinPoint, oSolbox.InsertMaxPoint)
            ' The ContainsKey check keeps the first index if the same object appears twice, so Add
            ' does not throw on a duplicate.
            If Not _BoxOrigIndex.ContainsKey(oSolbox) Then _BoxOrigIndex.Add(oSolbox, i)
        Next

        '솔빔문자 Grid 생성
        Me._TextGrid = New Common.AutoCad.SpatialGrid2d(Of _NordaToText)(cellSize)
        Me._TextOrigIndex = New Dictionary(Of _NordaToText, Integer)()
        Me._TextConsumed = New HashSet(Of _NordaToText)()
        For i As Integer = 0 To NordaToTexts.Count - 1
            Dim oText = NordaToTexts(i)
            _TextGrid.Add(oText, oText.Position)
            If Not _TextOrigIndex.ContainsKey(oText) Then _TextOrigIndex.Add(oText, i)
        Next
    End Sub

    ''' <summary>
    ''' Finds the first unconsumed box whose top-left zone contains the point, and marks it consumed
    ''' before returning it. Returns Nothing when every candidate is taken or none contains the
    ''' point.
    ''' </summary>
    Private Function GetSolBox_Grid(ByVal FindPoint As Autodesk.AutoCAD.Geometry.Point3d) As _SolBox
        Dim near As Double = 0.0001 ' 포인트 근접 검색 범위

        Dim Search_MinPoint As Autodesk.AutoCAD.Geometry.Point3d = New Autodesk.AutoCAD.Geometry.Point3d(FindPoint.X - near, FindPoint.Y - near, FindPoint.Z)
        Dim Search_MaxPoint As Autodesk.AutoCAD.Geometry.Point3d = New Autodesk.AutoCAD.Geometry.Point3d(FindPoint.X + near, FindPoint.Y + near, FindPoint.Z)
        ' Candidates come from a ±0.0001 window around the point. They are sorted by original list
        ' position so the chosen box matches a front-to-back scan, and gfIsContainBoxPoint_Round
        ' still makes the final containment decision.
        Dim cand As List(Of _SolBox) = Me._BoxGrid.GetCandidates(Search_MinPoint, Search_MaxPoint)

        '원본 리스트 순서대로 후보군을 정렬하고 순회(기존 동작 보존)
        cand.Sort(Function(x, y)
                      Return _BoxOrigIndex(x).CompareTo(_BoxOrigIndex(y))
                  End Function)

        For Each oSolbox As _SolBox In cand
            If _BoxConsumed.Contains(oSolbox) Then Continue For
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(oSolbox.InsertMinPoint, oSolbox.InsertMaxPoint, FindPoint) Then
                _BoxConsumed.Add(oSolbox)   '반환 즉시 소비(중복 반환 방지)
                Return oSolbox
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Collects every unconsumed text whose position lies within the box's extents, and consumes
    ''' them so a text inside overlapping boxes goes only to the first box asked.
    ''' </summary>
    Private Function GetNordaToTextList_Grid(ByVal SolBox As _SolBox) As List(Of _NordaToText)
        Dim near As Double = 0.0001 ' 포인트 근접 검색 범위

        Dim Search_MinPoint As Autodesk.AutoCAD.Geometry.Point3d = New Autodesk.AutoCAD.Geometry.Point3d(SolBox.MinPoint.X - near, SolBox.MinPoint.Y - near, SolBox.MinPoint.Z)
        Dim Search_MaxPoint As Autodesk.AutoCAD.Geometry.Point3d = New Autodesk.AutoCAD.Geometry.Point3d(SolBox.MaxPoint.X + near, SolBox.MaxPoint.Y + near, SolBox.MaxPoint.Z)
        ' The search window is the box extents widened by 0.0001 on each side, so texts sitting
        ' exactly on an edge are still offered to the containment test.
        Dim cand As List(Of _NordaToText) = Me._TextGrid.GetCandidates(Search_MinPoint, Search_MaxPoint)

        '순회: 포함 & 미소비만 수집 후 소비
        Dim List_ColorPerNordatoText As New List(Of _NordaToText)
        For Each oNordatoText As _NordaToText In cand
            If _TextConsumed.Contains(oNordatoText) Then Continue For
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(SolBox.MinPoint, SolBox.MaxPoint, oNordatoText.Position) Then
                List_ColorPerNordatoText.Add(oNordatoText)
                _TextConsumed.Add(oNordatoText)
            End If
        Next

        ' Returns Nothing rather than an empty list, and callers test for Nothing. The descending
        ' sort by original index reproduces the reverse order of GetNordaToTextList's backwards
        ' walk.
        If List_ColorPerNordatoText.Count = 0 Then Return Nothing

        '원시 위치를 기준으로 역순 정렬
        List_ColorPerNordatoText.Sort(Function(x, y)
                                         Dim ox As Integer = _TextOrigIndex(x)
                                         Dim oy As Integer = _TextOrigIndex(y)
                                         Return oy.CompareTo(ox) '내림차 -> 역순
                                     End Function)

        Return List_ColorPerNordatoText
    End Function
#End Region
#Region "Class"
    ''' <summary>
    ''' Code/formula pair. It holds a parsed entry code with one raw quantity, and on output the
    ''' same code with the joined display formula.
    ''' </summary>
    Friend Class CodeFormula
        Public Code As String
        Public Formula As String
    End Class


    ''' <summary>
    ''' Output row for one color: the color index, its label text or the index as text, and the
    ''' formulas for each code.
    ''' </summary>
    Friend Class ColorPerCodeFormula
        Public ColorIndex As Integer
        Public ColorText As String
        Public CodeFormulaList As List(Of CodeFormula)
    End Class
    ''' <summary>
    ''' Working group for one color while formulas are collected. CodeFormulaListIndexHash maps a
    ''' code to its position in CodeFormulaList.
    ''' </summary>
    Private Class _ColorPerNordaToFormulaText
        Public ColorIndex As Integer
        Public CodeFormulaList As List(Of _NordaToFormulaText)
        Public CodeFormulaListIndexHash As Dictionary(Of String, Integer) '0부터 시작.
    End Class

    ''' <summary>
    ''' Box read from a polyline's geometric extents. MinPoint and MaxPoint bound the texts it owns.
    ''' The Insert points bound a ±0.0001 square around the top-left corner (min X, max Y), where a
    ''' symbol text must sit to claim the box.
    ''' </summary>
    Private Class _SolBox
        Public InsertPoint As Autodesk.AutoCAD.Geometry.Point3d
        Public MinPoint As Autodesk.AutoCAD.Geometry.Point3d
        Public MaxPoint As Autodesk.AutoCAD.Geometry.Point3d

        '삽입점 근접 범위 Point
        Public InsertMinPoint As Autodesk.AutoCAD.Geometry.Point3d
        Public InsertMaxPoint As Autodesk.AutoCAD.Geometry.Point3d

        Public Sub New(ByRef Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline)
            With Polyline
                Me.MinPoint = .GeometricExtents.MinPoint
                Me.MaxPoint = .GeometricExtents.MaxPoint
                '삽입점은  minpoint x , maxpoint y , minpoint z
                Me.InsertPoint = New Autodesk.AutoCAD.Geometry.Point3d(Me.MinPoint.X, Me.MaxPoint.Y, Me.MinPoint.Z)
                Me.InsertMinPoint = New Autodesk.AutoCAD.Geometry.Point3d(Me.InsertPoint.X - 0.0001, Me.InsertPoint.Y - 0.0001, Me.InsertPoint.Z)
                Me.InsertMaxPoint = New Autodesk.AutoCAD.Geometry.Point3d(Me.InsertPoint.X + 0.0001, Me.InsertPoint.Y + 0.0001, Me.InsertPoint.Z)
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Snapshot of a formula text's string and position. It keeps the DBText itself so
    ''' GetCodeFormula can read its entity entry value later in the same transaction.
    ''' </summary>
    Private Class _NordaToText
        Public BaseText As Autodesk.AutoCAD.DatabaseServices.DBText
        Public Text As String
        Public Position As Autodesk.AutoCAD.Geometry.Point3d


        Public Sub New(DBText As Autodesk.AutoCAD.DatabaseServices.DBText)
            Me.BaseText = DBText
            With DBText
                Me.Text = .TextString
                Me.Position = .Position
            End With
        End Sub
    End Class


    ''' <summary>
    ''' One distinct formula string under a code, with how many times it was seen. It starts at 1
    ''' because creating it records the first occurrence.
    ''' </summary>
    Private Class _Formula
        Public Count As Integer
        Public Formula As String

        Public Sub New(Formula As String)
            Me.Formula = Formula
            Count = 1
        End Sub
        Public Sub AddCount(AddCount As Integer)
            Me.Count += AddCount
        End Sub
    End Class

    ''' <summary>
    ''' One code with its distinct formulas in first-seen order. FormulaListIndexHash maps exact
    ''' formula text to a list position, so repeats only bump a count.
    ''' </summary>
    Private Class _NordaToFormulaText
        Public Code As String
        Public FormulaList As New List(Of _Formula)
        Public FormulaListIndexHash As New Dictionary(Of String, Integer) '0부터 시작.

        ''' <summary>
        ''' The constructor always records the first formula, which guarantees FormulaList.Item(0)
        ''' exists when the display text is built.
        ''' </summary>
        Public Sub New(Code As String, Formula As String)
            Me.Code = Code
            psAddFormula(Formula)
        End Sub
        ''' <summary>
        ''' An exact repeat of a formula increments that formula's count. Any other string is
        ''' appended as a new term with a count of 1.
        ''' </summary>
        Public Sub AddFormula(Formula As String)
            If FormulaListIndexHash.ContainsKey(Formula) = True Then
                FormulaList.Item(FormulaListIndexHash(Formula)).AddCount(1)
                Return
            End If
            psAddFormula(Formula)
        End Sub

        Private Sub psAddFormula(Formula As String)
            Dim oFormula = New _Formula(Formula)
            FormulaList.Add(oFormula)
            FormulaListIndexHash.Add(Formula, FormulaList.Count - 1)
        End Sub
    End Class
#End Region
End Class
End Namespace
