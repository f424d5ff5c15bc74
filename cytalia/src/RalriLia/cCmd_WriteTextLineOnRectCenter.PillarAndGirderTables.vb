' Builds quantity tables for pillars and girders in the current AutoCAD space, and matching
' comma-separated lines for export. Each input item yields two rows, one on layer -1003 and one on
' -2415, each holding an entry, a numeric value and its formula text. The rows are sorted by
' SortByLayerEntry and laid out in three columns below an insert point. WriteSumByFieldEntry adds
' a subtotal row whenever the layer changes and once more at the end. A separate routine writes
' one total per web reinforcement, centred on its centroid. Every drawing method needs an open
' Transaction and adds each new DBText to the current space through it.
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.AutoCad.AutoDraw
Imports cytalia.Admin.AutoCad.SolTextStyle
Imports cytalia.Admin.AutoCad.Layer
Imports cytalia.Common.AutoCad
Imports cytalia.Common.AutoCad.Version
Imports cytalia.Sol
Imports cytalia.Sol.RalriLia
Imports cytalia.Prinevik.PrinevikGeneral
Namespace RalriLia
Partial Friend Class cCmd_WriteTextLineOnRectCenter
    ''' <summary>
    ''' Draws the pillar table at InsertPoint and returns the number of value rows written, two per
    ''' pillar; subtotal rows are not counted. An empty PillarList still writes one subtotal row of
    ''' 0 and returns 0.
    ''' </summary>
    Private Function WritePillarSkeletonInsertPoint(ByVal CadDB As Database,
                                         ByVal Trans As Transaction,
                                         ByVal PillarList As List(Of Pillar),
                                         ByVal InsertPoint As Point3d,
                                         ByVal DecPoint As Integer) As Integer

        Dim CadBTR As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
        Dim CadLayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
        Dim CadTextStyleID = CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
        ' CalcWidth is the unit for every column-width estimate below; a column's width is taken
        ' as CalcWidth times gfLenH of the widest value in it.
        Dim CalcWidth = GetWidth(_TextHeight, CadTextStyleID)
        Dim WriteTexts As New List(Of _WriteText)
        Dim MaxEntryLen = 0.0R
        Dim MaxFormulaLen = 0.0R
        Dim tempLen = 0.0R
        Dim SumLength = 0.0R
        Dim SumArea = 0.0R
        For Each Pillar In PillarList
            ' The pillar's thickness multiplies both formulas, so the -1003 row carries (length
            ' formula)*thickness and the -2415 row carries (area formula)*thickness. The Length
            ' read back from each _WriteText is what gets summed and printed.
            Dim LayerText As New _LayerText(Pillar.Layer, Pillar.Entry, Nothing, Pillar.FormulaLength, Pillar.FormulaArea, Convert.ToDouble(Pillar.Thickness), 0.0R, DecPoint)

            Dim WriteText1003 = New _WriteText("-1003", _LayerText.Color1003, LayerText.Entry, "(" & LayerText.LengthFormula & ")*" & LayerText.Thickness, String.Empty, DecPoint)
            Dim WriteText2415 = New _WriteText("-2415", _LayerText.Color2415, LayerText.Entry, "(" & LayerText.AreaFormula & ")*" & LayerText.Thickness, String.Empty, DecPoint)
            ' SumLength and SumArea only feed the width estimate for the value column; the
            ' subtotals actually printed are recomputed per layer group in the drawing loop.
            SumLength += WriteText1003.Length
            SumArea += WriteText2415.Length

            '길이 최장길이 구하기
            tempLen = CalcWidth * gfLenH(WriteText1003.Length)
            ' Despite its name, MaxFormulaLen measures the widest numeric value, including the two
            ' grand sums, and so sets where the formula column x4 begins; the formula strings
            ' themselves are never measured.
            If MaxFormulaLen < tempLen Then
                MaxFormulaLen = tempLen
            End If
            tempLen = CalcWidth * gfLenH(WriteText2415.Length)
            If MaxFormulaLen < tempLen Then
                MaxFormulaLen = tempLen
            End If
            ' Only the -1003 row's entry is measured, since both rows built from one pillar share
            ' the same entry.
            tempLen = CalcWidth * gfLenH(WriteText1003.Entry)
            If MaxEntryLen < tempLen Then
                MaxEntryLen = tempLen
            End If

            WriteTexts.Add(WriteText1003)
            WriteTexts.Add(WriteText2415)
        Next
        tempLen = CalcWidth * gfLenH(SumLength)
        If MaxFormulaLen < tempLen Then
            MaxFormulaLen = tempLen
        End If
        tempLen = CalcWidth * gfLenH(SumArea)
        If MaxFormulaLen < tempLen Then
            MaxFormulaLen = tempLen
        End If

        ' Sorting must come before layout, because the drawing loop forms groups by detecting a
        ' change of Layer between consecutive rows; rows of one layer that were split apart would
        ' produce extra subtotal rows.
        SortByLayerEntry(WriteTexts)


        '1.우선 규격 레이어 만들기
        CreateLayer(Trans, CadDB, CadLayerTable, "!솔규격")

        '2.계산서 만들기
        Dim IsIncludeEntry = MaxEntryLen > 0.0R
        Dim x2 = InsertPoint.X
        ' Column layout: x2 holds entries, x3 values and x4 formulas, each gap being the measured
        ' width plus one CalcWidth. When no entry has any width, the entry column collapses and x3
        ' equals x2. For example, CalcWidth 2 and MaxEntryLen 10 give x3 = X+12, and MaxFormulaLen
        ' 8 then gives x4 = X+22.
        Dim x3 = InsertPoint.X + If(IsIncludeEntry, MaxEntryLen + CalcWidth, 0.0R)
        Dim x4 = x3 + MaxFormulaLen + CalcWidth
        ' The first row sits one text height below the insert point, and each later row sits two
        ' text heights lower than the one before.
        Dim BaseYMove0 = InsertPoint.Y - _TextHeight
        ' Because PrevLayer starts at -1003, no subtotal is written ahead of the first group when
        ' the sorted list begins with -1003; a list beginning with another layer would get a zero
        ' subtotal first.
        Dim PrevLayer = "-1003"
        Dim SumValue = 0.0R
        For Each pair In WriteTexts
            ' On a layer change, the previous group's subtotal takes the current row, then the
            ' cursor moves down one row so the new group starts below it.
            If PrevLayer <> pair.Layer Then
                WriteSumByFieldEntry(Trans, CadBTR, CadTextStyleID, IsIncludeEntry, BaseYMove0, x2, x3, SumValue)
                SumValue = 0
                PrevLayer = pair.Layer
                BaseYMove0 -= _TextHeight * 2.0R '한줄 띄기
            End If
            SumValue += pair.Length

            ' Rows with an empty entry skip only the entry text; their value and formula are still
            ' written.
            If pair.Entry.Length > 0 Then
                Dim EntryText As New DBText
                EntryText.TextString = pair.Entry
                EntryText.Layer = "!솔규격"
                EntryText.Height = _TextHeight
                EntryText.ColorIndex = 3
                EntryText.Position = New Point3d(x2, BaseYMove0, InsertPoint.Z)
                SetTextStyleId(EntryText, CadTextStyleID)
                CadBTR.AppendEntity(EntryText)
                Trans.AddNewlyCreatedDBObject(EntryText, True)
            End If

            Dim LengthText = New DBText
            ' The Double is converted to text implicitly, so it shows every digit the value holds;
            ' only subtotals are rounded.
            LengthText.TextString = pair.Length
            LengthText.Layer = "!솔규격"
            LengthText.Height = _TextHeight
            LengthText.ColorIndex = 255
            LengthText.Position = New Point3d(x3, BaseYMove0, InsertPoint.Z)
            SetTextStyleId(LengthText, CadTextStyleID)
            CadBTR.AppendEntity(LengthText)
            Trans.AddNewlyCreatedDBObject(LengthText, True)


            ' Each row makes sure its own layer exists in the row's colour before the formula is
            ' placed on it. The formula then uses ByLayer colour, while entries use colour index 3
            ' and values use 255 on !솔규격.
            CreateLayer(Trans, CadDB, CadLayerTable, pair.Layer, pair.Color)

            Dim FormulaText As New DBText
            FormulaText.TextString = pair.LengthFormula
            FormulaText.Layer = pair.Layer
            FormulaText.Height = _TextHeight
            FormulaText.ColorIndex = gCAD_COLOR_BYLAYER
            ' Row texts use the insert point's Z, whereas subtotals from WriteSumByFieldEntry are
            ' placed at Z 0.
            FormulaText.Position = New Point3d(x4, BaseYMove0, InsertPoint.Z)
            SetTextStyleId(FormulaText, CadTextStyleID)
            CadBTR.AppendEntity(FormulaText)
            Trans.AddNewlyCreatedDBObject(FormulaText, True)

            BaseYMove0 -= (_TextHeight * 2.0R) '한줄 띄기
            WritePillarSkeletonInsertPoint += 1
        Next
        ' Writes the subtotal for the last group, or, for an empty list, a lone zero subtotal.
        WriteSumByFieldEntry(Trans, CadBTR, CadTextStyleID, IsIncludeEntry, BaseYMove0, x2, x3, SumValue)
    End Function

    ''' <summary>
    ''' Returns the same rows as the drawn pillar table, in the same sorted order, as lines of
    ''' entry, value and formula joined by commas. No subtotal lines are produced and no widths are
    ''' measured.
    ''' </summary>
    Public Function GetPillarSkeletonExcel(ByVal PillarList As List(Of Pillar),
                                     ByVal DecPoint As Integer) As List(Of String)
        Dim WriteTexts As New List(Of _WriteText)
        For Each Pillar In PillarList
            Dim LayerText As New _LayerText(Pillar.Layer, Pillar.Entry, Nothing, Pillar.FormulaLength, Pillar.FormulaArea, Convert.ToDouble(Pillar.Thickness), 0.0R, DecPoint)

            Dim WriteText1003 = New _WriteText("-1003", _LayerText.Color1003, LayerText.Entry, "(" & LayerText.LengthFormula & ")*" & LayerText.Thickness, String.Empty, DecPoint)
            Dim WriteText2415 = New _WriteText("-2415", _LayerText.Color2415, LayerText.Entry, "(" & LayerText.AreaFormula & ")*" & LayerText.Thickness, String.Empty, DecPoint)

            WriteTexts.Add(WriteText1003)
            WriteTexts.Add(WriteText2415)
        Next

        SortByLayerEntry(WriteTexts)


        '2.계산서 만들기
        GetPillarSkeletonExcel = New List(Of String)
        For Each pair In WriteTexts
            GetPillarSkeletonExcel.Add(pair.Entry & "," & pair.Length & "," & pair.LengthFormula)
        Next
    End Function

    ''' <summary>
    ''' Writes one total per web reinforcement, equal to Length plus SumRebarHori plus SumRebarVert,
    ''' and returns how many texts were placed.
    ''' </summary>
    Private Function WriteWebReinforcementsLengthCenter(ByVal CadDB As Database,
                                         ByVal Trans As Transaction,
                                         ByVal WebRList As List(Of Pillar)) As Integer
        Dim CadBTR As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
        Dim CadLayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)

        Dim CadTextStyleID = CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
        Dim CalcWidth = GetWidth(_TextHeight, CadTextStyleID)

        CreateLayer(Trans, CadDB, CadLayerTable, "!솔규격")
        For Each WebR In WebRList
            Dim Result = Convert.ToDouble(WebR.Length + WebR.SumRebarHori + WebR.SumRebarVert)
            Dim pt1 = WebR.Centroid
            ' The text's left-baseline position is moved left by half its estimated width and down
            ' by half the text height, so the text sits roughly centred on the centroid. For
            ' example, CalcWidth 2 and gfLenH 5 give a width of 10 and a shift of 5 to the left.
            Dim pt2 = New Point3d(pt1.X - ((CalcWidth * gfLenH(Result)) / 2.0R), pt1.Y - (_TextHeight / 2.0R), pt1.Z)
            Dim WebTotal As New DBText
            WebTotal.TextString = Result
            WebTotal.Layer = "!솔규격"
            WebTotal.Height = _TextHeight
            WebTotal.ColorIndex = 255
            WebTotal.Position = pt2
            SetTextStyleId(WebTotal, CadTextStyleID)
            CadBTR.AppendEntity(WebTotal)
            Trans.AddNewlyCreatedDBObject(WebTotal, True)

            WriteWebReinforcementsLengthCenter += 1
        Next
    End Function

    ''' <summary>
    ''' Draws the girder table at InsertPoint with the same layout and grouping as the pillar table,
    ''' and returns the number of value rows, two per girder.
    ''' </summary>
    Private Function WriteGirderMoldConcreteInsertPoint(ByVal CadDB As Database,
                                                   ByVal Trans As Transaction,
                                                   ByVal GirderList As List(Of Girder),
                                                   ByVal InsertPoint As Point3d,
                                                   ByVal DecPoint As Integer) As Integer

        Dim CadBTR As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
        Dim CadLayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
        Dim CadTextStyleID = CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
        Dim CalcWidth = GetWidth(_TextHeight, CadTextStyleID)
        Dim WriteTexts As New List(Of _WriteText)
        Dim MaxEntryLen = 0.0R
        Dim MaxFormulaLen = 0.0R
        Dim tempLen = 0.0R
        Dim SumLength = 0.0R
        Dim SumArea = 0.0R
        For Each Girder In GirderList
            ' A girder's base formula is Length*Thickness; its area formula is left empty, and
            ' ConstantWidth is carried over for the -2415 row.
            Dim LayerText As New _LayerText(Girder.Layer, Girder.Entry, Nothing, Girder.Length & "*" & Girder.Thickness, String.Empty, Convert.ToDouble(Girder.Thickness), Convert.ToDouble(Girder.ConstantWidth), DecPoint)

            '거더일때 합치기
            Dim WriteText1003 = New _WriteText("-1003", _LayerText.Color1003, LayerText.Entry, "(" & LayerText.LengthFormula & ")*2", LayerText.AreaFormula, DecPoint)
            ' The -1003 row doubles the base formula, while the -2415 row multiplies it by
            ' ConstantWidth; both rows pass the LayerText's area formula on to _WriteText.
            Dim WriteText2415 = New _WriteText("-2415", _LayerText.Color2415, LayerText.Entry, "(" & LayerText.LengthFormula & ")*" & LayerText.ConstantWidth, LayerText.AreaFormula, DecPoint)
            SumLength += WriteText1003.Length
            SumArea += WriteText2415.Length

            '길이 최장길이 구하기
            tempLen = CalcWidth * gfLenH(WriteText1003.Length)
            If MaxFormulaLen < tempLen Then
                MaxFormulaLen = tempLen
            End If
            tempLen = CalcWidth * gfLenH(WriteText2415.Length)
            If MaxFormulaLen < tempLen Then
                MaxFormulaLen = tempLen
            End If
            tempLen = CalcWidth * gfLenH(WriteText1003.Entry)
            If MaxEntryLen < tempLen Then
                MaxEntryLen = tempLen
            End If

            WriteTexts.Add(WriteText1003)
            WriteTexts.Add(WriteText2415)
        Next
        tempLen = CalcWidth * gfLenH(SumLength)
        If MaxFormulaLen < tempLen Then
            MaxFormulaLen = tempLen
        End If
        tempLen = CalcWidth * gfLenH(SumArea)
        If MaxFormulaLen < tempLen Then
            MaxFormulaLen = tempLen
        End If

        ' As in the pillar table, sorting by layer must precede layout so the change detection
        ' below forms one group per layer.
        SortByLayerEntry(WriteTexts)


        '1.우선 규격 레이어 만들기
        CreateLayer(Trans, CadDB, CadLayerTable, "!솔규격")

        '2.계산서 만들기
        Dim IsIncludeEntry = MaxEntryLen > 0.0R
        Dim x2 = InsertPoint.X
        Dim x3 = InsertPoint.X + If(IsIncludeEntry, MaxEntryLen + CalcWidth, 0.0R)
        Dim x4 = x3 + MaxFormulaLen + CalcWidth
        Dim BaseYMove0 = InsertPoint.Y - _TextHeight
        ' Grouping relies on the sort above and on PrevLayer starting at -1003, as in the pillar
        ' table.
        Dim PrevLayer = "-1003"
        Dim SumValue = 0.0R
        For Each pair In WriteTexts
            If PrevLayer <> pair.Layer Then
                WriteSumByFieldEntry(Trans, CadBTR, CadTextStyleID, IsIncludeEntry, BaseYMove0, x2, x3, SumValue)
                SumValue = 0
                PrevLayer = pair.Layer
                BaseYMove0 -= _TextHeight * 2.0R '한줄 띄기
            End If
            SumValue += pair.Length

            If pair.Entry.Length > 0 Then
                Dim EntryText As New DBText
                EntryText.TextString = pair.Entry
                EntryText.Layer = "!솔규격"
                EntryText.Height = _TextHeight
                EntryText.ColorIndex = 3
                EntryText.Position = New Point3d(x2, BaseYMove0, InsertPoint.Z)
                SetTextStyleId(EntryText, CadTextStyleID)
                CadBTR.AppendEntity(EntryText)
                Trans.AddNewlyCreatedDBObject(EntryText, True)
            End If

            Dim LengthText = New DBText
            LengthText.TextString = pair.Length
            LengthText.Layer = "!솔규격"
            LengthText.Height = _TextHeight
            LengthText.ColorIndex = 255
            LengthText.Position = New Point3d(x3, BaseYMove0, InsertPoint.Z)
            SetTextStyleId(LengthText, CadTextStyleID)
            CadBTR.AppendEntity(LengthText)
            Trans.AddNewlyCreatedDBObject(LengthText, True)


            CreateLayer(Trans, CadDB, CadLayerTable, pair.Layer, pair.Color)

            Dim FormulaText As New DBText
            FormulaText.TextString = pair.LengthFormula
            FormulaText.Layer = pair.Layer
            FormulaText.Height = _TextHeight
            FormulaText.ColorIndex = gCAD_COLOR_BYLAYER
            FormulaText.Position = New Point3d(x4, BaseYMove0, InsertPoint.Z)
            SetTextStyleId(FormulaText, CadTextStyleID)
            CadBTR.AppendEntity(FormulaText)
            Trans.AddNewlyCreatedDBObject(FormulaText, True)

            BaseYMove0 -= (_TextHeight * 2.0R) '한줄 띄기
            WriteGirderMoldConcreteInsertPoint += 1
        Next
        ' Final subtotal, covering the last layer group.
        WriteSumByFieldEntry(Trans, CadBTR, CadTextStyleID, IsIncludeEntry, BaseYMove0, x2, x3, SumValue)
    End Function

    ''' <summary>
    ''' Writes one subtotal row at height Y. The label 계 goes in the entry column only when the
    ''' table has one, and the rounded sum goes in the value column; both texts are placed on !솔규격
    ''' at Z 0.
    ''' </summary>
    Private Sub WriteSumByFieldEntry(ByVal Trans As Transaction,
                               ByVal BlockRecord As BlockTableRecord,
                               ByVal TextStyleId As ObjectId,
                               ByVal IsThereEntry As Boolean,
                               ByVal Y As Double,
                               ByVal EntryX As Double,
                               ByVal ValueX As Double,
                               ByVal Sum As Double)

        '항목이 있는 경우
        If IsThereEntry Then
            Dim LabelText As New DBText
            LabelText.TextString = "계"
            LabelText.Layer = "!솔규격"
            LabelText.Height = _TextHeight
            LabelText.ColorIndex = 255
            LabelText.Position = New Point3d(EntryX, Y, 0.0R)
            SetTextStyleId(LabelText, TextStyleId)
            BlockRecord.AppendEntity(LabelText)
            Trans.AddNewlyCreatedDBObject(LabelText, True)
        End If

        'Sum를 보완한다.
        Dim NewValue = Math.Round(Sum, 3, MidpointRounding.AwayFromZero)

        ' Sum is rounded to three decimals with midpoints away from zero before display, so 0.0625
        ' becomes 0.063.
        Dim SumText As New DBText
        SumText.TextString = NewValue
        SumText.Layer = "!솔규격"
        SumText.Height = _TextHeight
        SumText.ColorIndex = 255
        SumText.Position = New Point3d(ValueX, Y, 0.0R)
        SetTextStyleId(SumText, TextStyleId)
        BlockRecord.AppendEntity(SumText)
        Trans.AddNewlyCreatedDBObject(SumText, True)
    End Sub

    ''' <summary>
    ''' Same as WriteSumByFieldEntry, except that the label 계 is always written, at NameX.
    ''' </summary>
    Private Sub WriteSumByFieldName(ByVal Trans As Transaction,
                               ByVal BlockRecord As BlockTableRecord,
                               ByVal TextStyleId As ObjectId,
                               ByVal Y As Double,
                               ByVal NameX As Double,
                               ByVal ValueX As Double,
                               ByVal Sum As Double)

        Dim LabelText As New DBText
        LabelText.TextString = "계"
        LabelText.Layer = "!솔규격"
        LabelText.Height = _TextHeight
        LabelText.ColorIndex = 255
        LabelText.Position = New Point3d(NameX, Y, 0.0R)
        SetTextStyleId(LabelText, TextStyleId)
        BlockRecord.AppendEntity(LabelText)
        Trans.AddNewlyCreatedDBObject(LabelText, True)

        'Sum를 보완한다.
        Dim NewValue = Math.Round(Sum, 3, MidpointRounding.AwayFromZero)

        Dim SumText As New DBText
        SumText.TextString = NewValue
        SumText.Layer = "!솔규격"
        SumText.Height = _TextHeight
        SumText.ColorIndex = 255
        SumText.Position = New Point3d(ValueX, Y, 0.0R)
        SetTextStyleId(SumText, TextStyleId)
        BlockRecord.AppendEntity(SumText)
        Trans.AddNewlyCreatedDBObject(SumText, True)
    End Sub

    ''' <summary>
    ''' Girder counterpart of GetPillarSkeletonExcel. It builds every LayerText first, then the two
    ''' rows per girder with the same formulas as the drawn table, sorts them, and returns lines of
    ''' entry, value and formula without subtotals.
    ''' </summary>
    Public Function GetGirderMoldConcreteExcel(ByVal GirderList As List(Of Girder),
                                     ByVal DecPoint As Integer) As List(Of String)
        Dim WriteLayerTexts As New List(Of _LayerText)
        For Each Girder In GirderList
            WriteLayerTexts.Add(New _LayerText(Girder.Layer, Girder.Entry, Nothing, Girder.Length & "*" & Girder.Thickness, String.Empty, Convert.ToDouble(Girder.Thickness), Convert.ToDouble(Girder.ConstantWidth), DecPoint))
        Next

        Dim WriteTexts As New List(Of _WriteText)
        For i = 0 To WriteLayerTexts.Count - 1
            Dim LayerText = WriteLayerTexts(i)

            '거더일때 합치기
            Dim WriteText1003 = New _WriteText("-1003", _LayerText.Color1003, LayerText.Entry, "(" & LayerText.LengthFormula & ")*2", LayerText.AreaFormula, DecPoint)
            Dim WriteText2415 = New _WriteText("-2415", _LayerText.Color2415, LayerText.Entry, "(" & LayerText.LengthFormula & ")*" & LayerText.ConstantWidth, LayerText.AreaFormula, DecPoint)

            WriteTexts.Add(WriteText1003)
            WriteTexts.Add(WriteText2415)
        Next

        SortByLayerEntry(WriteTexts)


        '2.계산서 만들기
        GetGirderMoldConcreteExcel = New List(Of String)
        For Each pair In WriteTexts
            ' Fields are joined with plain commas, and the value appears in its default string
            ' form, unrounded.
            GetGirderMoldConcreteExcel.Add(pair.Entry & "," & pair.Length & "," & pair.LengthFormula)
        Next
    End Function

End Class
End Namespace
