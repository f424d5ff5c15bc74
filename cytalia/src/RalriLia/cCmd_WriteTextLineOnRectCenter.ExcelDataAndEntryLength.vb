' Turns the selected wall and electrical lines and polylines on sol-type layers into length-based
' formulas. The results are either comma-separated rows for Excel or text entities drawn into the
' current space. The Excel functions read the selection in the caller's transaction and wrap each
' qualifying entity as a _Line with its entry value. Some of them also attach window texts through
' SetIntersectWindowText. They then build formula strings from per-segment lengths and thickness,
' order the rows with SortByLayerEntry and emit one row per line. The Write functions take already
' collected _Line lists and append DBText entities through the same transaction, which has to be
' committed for the texts to persist.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Sol
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
Partial Class cCmd_WriteTextLineOnRectCenter


#Region "데이터 추출 관련"
    ''' <summary>
    ''' 실내 벽체 면적 정보의 Excel용 문자열 리스트를 반환
    ''' </summary>
    ''' <param name="Sels">선택된 객체들</param>
    ''' <param name="DecPoint">소수점 자리수</param>
    Function GetInteriorWallByLayerTextExcelBySolProp(ByVal Trans As Transaction, ByVal Sels As SelectionSet, ByVal DecPoint As Integer) As List(Of String)
        ' Gathers the temporary texts and the sol-layer lines in one pass. SetIntersectWindowText
        ' then runs once, after the loop, with both complete lists.
        Dim DbTexts As New List(Of DBText)
        Dim LineList As New List(Of _Line)
        Dim CAD As _Line
        For Each SelObj As SelectedObject In Sels
            Dim SelEntity As Entity = Trans.GetObject(SelObj.ObjectId, OpenMode.ForRead)
            ' Select Case True takes the first TypeOf branch that matches. Entities of other
            ' types, and lines on layers that IsSolTypeLayer rejects, are skipped without notice.
            Select Case True
                Case TypeOf SelEntity Is Polyline
                    If Layer.IsSolTypeLayer(SelEntity.Layer) Then
                        ' Unlike the plain Excel variant, this keeps the entity's extension
                        ' dictionary minus its entry and passes it to _Line.
                        CAD = New _Line(TryCast(SelEntity, Polyline), ExtDict.GetEntityValue_Entry(Trans, SelEntity), ExtDict.GetEntityDictWithoutEntry(Trans, SelEntity))
                        LineList.Add(CAD)
                    End If
                Case TypeOf SelEntity Is Line
                    If Layer.IsSolTypeLayer(SelEntity.Layer) Then
                        CAD = New _Line(TryCast(SelEntity, Line), ExtDict.GetEntityValue_Entry(Trans, SelEntity), ExtDict.GetEntityDictWithoutEntry(Trans, SelEntity))
                        LineList.Add(CAD)
                    End If
                Case TypeOf SelEntity Is DBText
                    ' Only DBText on the "!임시텍스트" layer become window-text candidates; every other
                    ' text in the selection is ignored.
                    If SelEntity.Layer = "!임시텍스트" Then DbTexts.Add(TryCast(SelEntity, DBText))
            End Select
        Next

        ' With no qualifying lines the function returns an empty list before any window-text
        ' matching is done.
        If LineList.Count = 0 Then Return New List(Of String)

        SetIntersectWindowText(LineList, DbTexts)

        Dim LayerTexts As New List(Of _LayerSolPropText)
        For Each LineInfo As _Line In LineList
            ' Segment lengths arrive already rounded to DecPoint. A single segment prints bare,
            ' while several are joined as a parenthesized sum, e.g. 3.2 and 1.5 become
            ' "(3.2+1.5)".
            Dim VarList As Decimal() = LineInfo.CPolyline.GetSegmentPerLengthArray(DecPoint)
            Dim VarText As String
            If VarList.Length = 1 Then
                VarText = VarList(0).ToString()
            Else
                VarText = "(" & String.Join(Of Decimal)("+", VarList) & ")"
            End If
            ' Thickness is divided by the unit length factor and rounded half away from zero. At
            ' DecPoint 2, for example, 0.125 becomes 0.13, not the banker's 0.12.
            Dim VarThick As Double = Math.Round(LineInfo.CPolyline.BasePolyline.Thickness / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)
            Dim StrThick As String = VarThick.ToString
            ' Name is the length-times-thickness expression, e.g. "(3.2+1.5)*0.2", with any window
            ' text appended as is.
            Dim Name As String = VarText & "*" & StrThick
            If LineInfo.IsThereWindowText Then
                Name &= LineInfo.GetFullWindowText
            End If

            ' The entity's "VALUE" entry is evaluated as an expression and rounded, then used as a
            ' multiplier.
            Dim Value As Double = Math.Round(gCalc.Evaluate(LineInfo.GetValue("VALUE")), DecPoint, MidpointRounding.AwayFromZero)

            Dim Formula As String
            ' A zero multiplier leaves the formula as the bare Name. Any other value wraps it,
            ' e.g. a multiplier of 2 gives "((3.2+1.5)*0.2)*2".
            If Value = 0 Then
                Formula = Name
            Else
                Formula = "(" & Name & ")*" & CStr(Value)
            End If

            ' The evaluated formula is rounded as a Double, then implicitly converted to a string
            ' for the value column.
            Dim RoundValue As String = Math.Round(gCalc.Evaluate(Formula), DecPoint, MidpointRounding.AwayFromZero)

            Dim LayerText As New _LayerSolPropText(LineInfo.Layer, LineInfo.Entry, LineInfo.ExtensionVars, RoundValue, Formula)
            LayerTexts.Add(LayerText)
        Next

        ' Sorting runs only after every row is built, so the output follows layer and entry order
        ' rather than selection order.
        SortByLayerEntry(LayerTexts)

        Dim Data As New List(Of String)
        For Each LayerText As _LayerSolPropText In LayerTexts
            Data.Add(LayerText.Entry & "," & LayerText.Name & "," & LayerText.Size & "," & LayerText.Unit & "," & LayerText.Value & "," & LayerText.Formula)
        Next
        Return Data
    End Function
    ''' <summary>
    ''' 실내 벽체 면적 정보의 Excel용 문자열 리스트를 반환
    ''' </summary>
    ''' <param name="Sels">선택된 객체들</param>
    ''' <param name="DecPoint">소수점 자리수</param>
    Function GetInteriorWallByLayerTextExcel(ByVal Trans As Transaction, ByVal Sels As SelectionSet, ByVal DecPoint As Integer) As List(Of String)
        ' Same gathering pass as the Sol-property variant, except that Nothing is passed instead
        ' of an extension dictionary.
        Dim DbTexts As New List(Of DBText)
        Dim LineList As New List(Of _Line)
        Dim CAD As _Line
        For Each SelObj As SelectedObject In Sels
            Dim SelEntity As Entity = Trans.GetObject(SelObj.ObjectId, OpenMode.ForRead)

            Select Case True
                Case TypeOf SelEntity Is Polyline
                    If Layer.IsSolTypeLayer(SelEntity.Layer) Then
                        CAD = New _Line(TryCast(SelEntity, Polyline), ExtDict.GetEntityValue_Entry(Trans, SelEntity), Nothing)
                        LineList.Add(CAD)
                    End If
                Case TypeOf SelEntity Is Line
                    If Layer.IsSolTypeLayer(SelEntity.Layer) Then
                        CAD = New _Line(TryCast(SelEntity, Line), ExtDict.GetEntityValue_Entry(Trans, SelEntity), Nothing)
                        LineList.Add(CAD)
                    End If
                Case TypeOf SelEntity Is DBText
                    If SelEntity.Layer = "!임시텍스트" Then DbTexts.Add(TryCast(SelEntity, DBText))
            End Select
        Next

        If LineList.Count = 0 Then Return New List(Of String)

        SetIntersectWindowText(LineList, DbTexts)

        Dim LayerTexts As New List(Of _LayerText)
        For Each LineInfo As _Line In LineList
            Dim VarList As Decimal() = LineInfo.CPolyline.GetSegmentPerLengthArray(DecPoint)
            Dim VarText As String
            If VarList.Length = 1 Then
                VarText = VarList(0).ToString()
            Else
                VarText = "(" & String.Join(Of Decimal)("+", VarList) & ")"
            End If
            Dim VarThick As Double = Math.Round(LineInfo.CPolyline.BasePolyline.Thickness / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)
            Dim StrThick As String = VarThick.ToString
            Dim Name As String = VarText & "*" & StrThick
            If LineInfo.IsThereWindowText Then
                Name &= LineInfo.GetFullWindowText
            End If

            ' The rounded thickness string is parsed back with CDbl, so the number passed to
            ' _LayerText matches the one shown in Name. The following argument is 0.
            Dim LayerText As New _LayerText(LineInfo.Layer, LineInfo.Entry, LineInfo.ExtensionVars, String.Empty, Name, CDbl(StrThick), 0, DecPoint)
            LayerTexts.Add(LayerText)
        Next

        SortByLayerEntry(LayerTexts)

        Dim Data As New List(Of String)
        For Each LayerText As _LayerText In LayerTexts
            ' Only three columns are written here: the entry plus the Area and AreaFormula of the
            ' _LayerText built above.
            Data.Add(LayerText.Entry & "," & LayerText.Area & "," & LayerText.AreaFormula)
        Next
        Return Data
    End Function
    Function GetElectricsEntryLengthExcel(ByVal Trans As Transaction, ByVal Sels As SelectionSet, ByVal DecPoint As Integer) As List(Of String)
        ' A missing selection set returns an empty list instead of reaching the loop.
        If Sels Is Nothing Then Return New List(Of String)
        Dim LineList As New List(Of _Line)
        For Each SelObj As SelectedObject In Sels
            Dim SelEntity As Entity = Trans.GetObject(SelObj.ObjectId, OpenMode.ForRead)
            ' The layer test comes before the type test here. The entry is read for every
            ' sol-layer entity, but only lines and polylines are kept.
            If Layer.IsSolTypeLayer(SelEntity.Layer) Then
                Dim EntryInfo As String = ExtDict.GetEntityValue_Entry(Trans, SelEntity)
                Select Case True
                    Case TypeOf SelEntity Is Polyline
                        LineList.Add(New _Line(TryCast(SelEntity, Polyline), EntryInfo, Nothing))
                    Case TypeOf SelEntity Is Line
                        LineList.Add(New _Line(TryCast(SelEntity, Line), EntryInfo, Nothing))
                End Select
            End If
        Next
        If LineList.Count = 0 Then Return New List(Of String)

        Dim LayerTexts As New List(Of _LayerText)
        For Each LineInfo As _Line In LineList
            ' This variant gathers no window texts and adds no thickness factor, so the formula is
            ' only the segment lengths, e.g. "(12.5+4)".
            Dim VarList As Decimal() = LineInfo.CPolyline.GetSegmentPerLengthArray(DecPoint)
            Dim VarText As String
            If VarList.Length = 1 Then
                VarText = VarList(0).ToString()
            Else
                VarText = "(" & String.Join(Of Decimal)("+", VarList) & ")"
            End If
            Dim VarThick As String = VarText

            ' The length text goes into the argument slot where the wall variant passes Name, with
            ' 0 where that variant passes the thickness.
            Dim LayerText As New _LayerText(LineInfo.Layer, LineInfo.Entry, LineInfo.ExtensionVars, String.Empty, VarThick, 0, 0, DecPoint)
            LayerTexts.Add(LayerText)
        Next

        SortByLayerEntry(LayerTexts)

        Dim Data As New List(Of String)
        For Each LayerText As _LayerText In LayerTexts
            Data.Add(LayerText.Entry & "," & LayerText.Area & "," & LayerText.AreaFormula)
        Next
        Return Data
    End Function
#End Region

    ''' <summary>
    ''' Draws a text table starting at InsertPoint with one row per _Line: entry, computed value and
    ''' formula. It returns the number of rows written.
    ''' </summary>
    Private Function WriteElectricsEntryLength(ByVal ED As Editor, ByVal CadDB As Database, ByVal Trans As Transaction, ByVal LineList As List(Of _Line), ByVal InsertPoint As Point3d, ByVal DecPoint As Integer) As Integer
        Dim CadModal As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
        Dim CadLayer As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
        Dim SolTextStyleId As ObjectId = SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
        ' TextScale times gfLenH of a string gives the drawn width used for column layout.
        ' TextScale alone also serves as the gap between columns.
        Dim TextScale As Double = SolTextStyle.GetWidth(_TextHeight, SolTextStyleId)

        Dim LayerTexts As New List(Of _LayerText)

        Dim LayerNameWidth As Double = 0
        Dim AreaWidth As Double = 0
        ' This first pass builds all rows and records the widest value text and the widest entry
        ' text. Those widths fix the column positions before anything is drawn.
        For Each LineInfo As _Line In LineList
            Dim VarList As Decimal() = LineInfo.CPolyline.GetSegmentPerLengthArray(DecPoint)
            Dim VarText As String
            If VarList.Length = 1 Then
                VarText = VarList(0).ToString()
            Else
                VarText = "(" & String.Join(Of Decimal)("+", VarList) & ")"
            End If
            Dim VarThick As String = VarText

            Dim LayerText As New _LayerText(LineInfo.Layer, LineInfo.Entry, LineInfo.ExtensionVars, String.Empty, VarThick, 0, 0, DecPoint)
            LayerTexts.Add(LayerText)

            Dim LayerView_Area As Double = TextScale * gfLenH(CStr(LayerText.Area))
            If AreaWidth < LayerView_Area Then AreaWidth = LayerView_Area
            Dim LayerView_LayerName As Double = TextScale * gfLenH(LayerText.Entry)
            If LayerNameWidth < LayerView_LayerName Then LayerNameWidth = LayerView_LayerName
        Next

        ' "!솔규격" is created before any text is assigned to it. Entry and value texts go on this
        ' layer, while formula texts use the line's own layer.
        Layer.CreateLayer(Trans, CadDB, CadLayer, "!솔규격", 255)

        Dim LayerNameLoc_X As Double = InsertPoint.X
        ' If no entry text has width, the value column starts at InsertPoint.X. Otherwise, e.g.
        ' with a widest entry of 20, a TextScale of 2 and a widest value of 15, values sit at X+22
        ' and formulas at X+39.
        Dim CalcLoc_X As Double = InsertPoint.X + IIf(LayerNameWidth = 0, 0, LayerNameWidth + TextScale)
        Dim FormulaLoc_X As Double = CalcLoc_X + AreaWidth + TextScale

        ' The first row sits one text height below InsertPoint, and each later row drops by two
        ' text heights.
        Dim LocY As Double = InsertPoint.Y - _TextHeight

        SortByLayerEntry(LayerTexts)
        Dim Count As Integer
        For Each TextInfo As _LayerText In LayerTexts
            ' Rows with an empty entry still get their value and formula texts; only the entry
            ' cell is left out.
            If TextInfo.Entry.Length > 0 Then
                Dim LayerNameText As New DBText()
                LayerNameText.TextString = TextInfo.Entry
                LayerNameText.Layer = "!솔규격"
                LayerNameText.Height = _TextHeight
                ' Entry texts use the fixed colour index 3, while value and formula texts take
                ' their layer's colour.
                LayerNameText.ColorIndex = 3
                LayerNameText.Position = New Point3d(LayerNameLoc_X, LocY, InsertPoint.Z)
                Common.AutoCad.Version.SetTextStyleId(LayerNameText, SolTextStyleId)

                CadModal.AppendEntity(LayerNameText)
                Trans.AddNewlyCreatedDBObject(LayerNameText, True)
            End If

            Dim CalcText As New DBText()
            Dim CalcLoc As New Point3d(CalcLoc_X, LocY, InsertPoint.Z)
            CalcText.TextString = CStr(TextInfo.Area)
            CalcText.Layer = "!솔규격"
            CalcText.Height = _TextHeight
            CalcText.ColorIndex = gCAD_COLOR_BYLAYER
            CalcText.Position = CalcLoc
            Common.AutoCad.Version.SetTextStyleId(CalcText, SolTextStyleId)
            CadModal.AppendEntity(CalcText)
            Trans.AddNewlyCreatedDBObject(CalcText, True)
            ' The line's own layer is created with its colour just before the formula text is
            ' placed on it.
            Layer.CreateLayer(Trans, CadDB, CadLayer, TextInfo.Layer, TextInfo.Color)


            Dim FormulaText As New DBText()
            Dim FormulaLoc As New Point3d(FormulaLoc_X, LocY, InsertPoint.Z)
            FormulaText.TextString = TextInfo.AreaFormula
            FormulaText.Layer = TextInfo.Layer
            FormulaText.Height = _TextHeight
            FormulaText.ColorIndex = gCAD_COLOR_BYLAYER
            FormulaText.Position = FormulaLoc
            Common.AutoCad.Version.SetTextStyleId(FormulaText, SolTextStyleId)
            CadModal.AppendEntity(FormulaText)
            Trans.AddNewlyCreatedDBObject(FormulaText, True)

            LocY -= _TextHeight * 2

            Count += 1
        Next

        Return Count
    End Function
    ''' <summary>
    ''' Labels each wall line with "length*thickness" plus any window text, centred on the line, and
    ''' returns the number of labels placed.
    ''' </summary>
    Private Function WriteWall(ByVal ED As Editor, ByVal CadDB As Database, ByVal Trans As Transaction, ByVal LineList As List(Of _Line)) As Integer
        Dim CadModal As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
        Dim CadLayer As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
        Layer.CreateLayer(Trans, CadDB, CadLayer, _WallTextLayerName)

        Dim SolTextStyleId As ObjectId = SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
        Dim TextScale As Double = SolTextStyle.GetWidth(_TextHeight, SolTextStyleId)

        Dim Count As Integer

        For Each LineInfo As _Line In LineList
            ' Only the first point of the centre array is used, so each line gets exactly one
            ' label.
            Dim CenterPoint As Point3d = LineInfo.CPolyline.GetCenterOnPointArray()(0)

            ' Rounding here is fixed at three decimals and uses the whole polyline length. The
            ' Excel variants instead list each segment at DecPoint.
            Dim VarThick As String = Math.Round(LineInfo.CPolyline.BasePolyline.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero).ToString
            Dim VarLength As String = Math.Round(LineInfo.CPolyline.BasePolyline.Length / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero).ToString
            Dim Value As String = VarLength & "*" & VarThick
            If LineInfo.IsThereWindowText Then Value &= LineInfo.GetFullWindowText

            Dim Width As Double = TextScale * gfLenH(Value)

            ' Shifting left by half the estimated width and down by half the text height centres
            ' the label on the point. For example, centre (100,50) with width 10 and height 2
            ' gives insertion (95,49).
            Dim InsertPoint As Point3d = New Point3d(CenterPoint.X - (Width / 2), CenterPoint.Y - (_TextHeight / 2), CenterPoint.Z)

            Dim DbText As New DBText()
            DbText.TextString = Value
            DbText.Layer = _WallTextLayerName
            DbText.Height = _TextHeight
            DbText.ColorIndex = 2
            DbText.Position = InsertPoint
            Common.AutoCad.Version.SetTextStyleId(DbText, SolTextStyleId)
            CadModal.AppendEntity(DbText)
            Trans.AddNewlyCreatedDBObject(DbText, True)

            Count += 1
        Next
        Return Count
    End Function
End Class
End Namespace
