' Writes wall and slab formwork and concrete quantities as text into the current drawing space,
' and builds comma-separated rows of the same data for export. Each wall or slab gives two
' _WriteText rows, one on layer "-1003" and one on "-2415", and each row carries an entry, an area
' and an area formula. For walls, the "-1003" formula is doubled and the "-2415" formula is
' multiplied by ConstantWidth. For slabs, the "-1003" formula is used as is and the "-2415"
' formula is multiplied by Thickness. The insert-point writers measure every row first to set
' column positions, sort the rows, then draw them line by line and call WriteSumByFieldEntry for a
' subtotal after each layer group. The centroid writer instead places a two-line block on each
' slab. All drawing methods take their text height and row spacing from the shared _TextHeight
' field and work inside the caller's transaction.
#If BRICSCAD Then
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
#Else
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
#End If
Imports System.Math

Imports cytalia.Admin.AutoCad.AutoDraw
Imports cytalia.Common.AutoCad
Imports cytalia.Sol
Imports cytalia.Admin.AutoCad

Namespace RalriLia
Partial Friend Class cCmd_WriteTextLineOnRectCenter
    '텍스트높이
    Dim _TextHeight As Double

    '--------------------------------------------------------------------------------------------------------------
    ' 벽체 거푸집 & 콘크리트
    Private Function WriteWallSkeletonInsertPoint(ByVal CadDB As Database, ByVal Trans As Transaction, ByVal WallList As List(Of Admin.AutoCad.AutoDraw.Wall), ByVal InsertPoint As Point3d, ByVal DecPoint As Integer) As Integer

        ' Opens the current space for write so new texts can be appended to it. Opens the layer
        ' table for write because it is passed to CreateLayer for every layer used below.
        Dim btr = CType(Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
        Dim layerTable = CType(Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite), LayerTable)

        ' Every text gets this style. _Width is a per-character width derived from the text height
        ' and the style, and it serves both as the unit for column widths and as the gap between
        ' columns.
        Dim SolArialId = SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
        Dim _Width = SolTextStyle.GetWidth(_TextHeight, SolArialId)

        Dim nRow As Integer
        Dim ListWriteText As New List(Of _WriteText)

        ' MaxEntryLen and MaxAreaLen keep the widest entry and area text so the columns line up.
        ' TargetLen holds each measured width in turn.
        Dim MaxEntryLen As Double
        Dim MaxAreaLen As Double
        Dim TargetLen As Double
        Dim SumAreaM As Double
        Dim SumAreaS As Double
        Dim CurLayer As String
        Dim SumArea As Double

        For Each oWall As Admin.AutoCad.AutoDraw.Wall In WallList
            ' The wall's formula area, thickness and constant width go through _LayerText, whose
            ' Entry, LengthFormula, AreaFormula and ConstantWidth then feed both output rows.
            ' DecPoint is passed along to both objects.
            Dim LayerText = New _LayerText(oWall.Layer, oWall.Entry, Nothing, String.Empty, oWall.FormulaArea, CType(oWall.Thickness, Double), CType(oWall.ConstantWidth, Double), DecPoint)
            ' Formwork row on layer "-1003": the area formula is wrapped in parentheses and
            ' doubled, so an AreaFormula of 3*2.4 becomes (3*2.4)*2, and _WriteText supplies its
            ' Area.
            Dim WriteTextMold = New _WriteText("-1003", _LayerText.Color1003, LayerText.Entry, LayerText.LengthFormula, "(" & LayerText.AreaFormula & ")*2", DecPoint)
            ' Concrete row on layer "-2415": the same formula times ConstantWidth, so with
            ' ConstantWidth 0.2 it becomes (3*2.4)*0.2.
            Dim WriteTextCon = New _WriteText("-2415", _LayerText.Color2415, LayerText.Entry, LayerText.LengthFormula, "(" & LayerText.AreaFormula & ")*" & LayerText.ConstantWidth, DecPoint)
            '-----------------------------------
            'AreaMold & AreaCon를 더해주기위해 여기에서 실행
            SumAreaM += WriteTextMold.Area
            SumAreaS += WriteTextCon.Area
            '-----------------------------------
            TargetLen = _Width * gfLenH(WriteTextMold.Area)
            ' A width is _Width times gfLenH of the text, so with _Width 2 and a measure of 6 the
            ' area column needs 12 units. Only the largest value over all rows is kept.
            MaxAreaLen = If(MaxAreaLen < TargetLen, TargetLen, MaxAreaLen)
            TargetLen = _Width * gfLenH(WriteTextCon.Area)
            MaxAreaLen = If(MaxAreaLen < TargetLen, TargetLen, MaxAreaLen)
            ' Only the formwork row's entry is measured, because both rows of a wall share the
            ' same entry.
            TargetLen = _Width * gfLenH(WriteTextMold.Entry)
            MaxEntryLen = If(MaxEntryLen < TargetLen, TargetLen, MaxEntryLen)
            ListWriteText.Add(WriteTextMold)
            ListWriteText.Add(WriteTextCon)
        Next
        '합계길이도 비교해야 함
        TargetLen = _Width * gfLenH(SumAreaM)
        ' Subtotals are drawn in the area column and are sums of these same areas, so these totals
        ' must fit that column as well.
        MaxAreaLen = If(MaxAreaLen < TargetLen, TargetLen, MaxAreaLen)
        TargetLen = _Width * gfLenH(SumAreaS)
        MaxAreaLen = If(MaxAreaLen < TargetLen, TargetLen, MaxAreaLen)

        ' Sorting comes after measuring. The drawing loop starts a new subtotal group whenever the
        ' layer changes, so it relies on the rows of one layer being adjacent in this order.
        SortByLayerEntry(ListWriteText)

        'Layer 만들기
        CreateLayer(Trans, CadDB, layerTable, "!솔규격")

        ' With no entry text at all, the entry column is dropped. Example: insert X 100, _Width 2,
        ' MaxEntryLen 10 and MaxAreaLen 8 put entries at 100, areas at 112 and formulas at 122.
        ' With no entries, areas start at 100 and formulas at 110.
        Dim bEntry As Boolean = (MaxEntryLen > 0)
        Dim EntryStartX As Double = InsertPoint.X
        Dim AreaStartX As Double = InsertPoint.X + If(bEntry, MaxEntryLen + _Width, 0)
        Dim NextAreaX As Double = AreaStartX + MaxAreaLen + _Width
        ' The first baseline sits one text height below the insert point, and each row then drops
        ' by two text heights, e.g. height 2.5 from Y 0 gives -2.5, -7.5, -12.5.
        Dim CurY As Double = InsertPoint.Y - _TextHeight
        ' Because CurLayer starts as "-1003", no subtotal is emitted before the first row when
        ' that row is on this layer. Each later change of layer closes the previous group.
        CurLayer = "-1003"

        For Each oWrite As _WriteText In ListWriteText
            If (CurLayer <> oWrite.Layer) Then
                ' The finished group's subtotal goes on the current line, and the extra drop below
                ' leaves a blank line before the next group's first row.
                WriteSumByFieldEntry(Trans, btr, SolArialId, bEntry, CurY, EntryStartX, AreaStartX, SumArea)
                SumArea = 0
                CurLayer = oWrite.Layer
                '합계가 기록되는 시점에서 한 줄 더 띄어주기
                '레이어 정리를 위해 한줄 더 띄어준다
                CurY -= _TextHeight * 2
            End If
            SumArea += oWrite.Area
            ' An empty entry draws nothing in the entry column, but the area and formula still
            ' take up the row.
            If (oWrite.Entry.Length > 0) Then
                Dim dbText As New DBText
                With dbText
                    .TextString = oWrite.Entry
                    .Layer = "!솔규격"
                    .Height = _TextHeight
                    ' Entry text uses color index 3 and area text uses color index 255, both on
                    ' the "!솔규격" layer, whatever the row's own layer is.
                    .ColorIndex = 3
                    .Position = New Point3d(EntryStartX, CurY, InsertPoint.Z)
                End With
                Version.SetTextStyleId(dbText, SolArialId)
                btr.AppendEntity(dbText)
                Trans.AddNewlyCreatedDBObject(dbText, True)
            End If
            Dim dbTextArea As New DBText
            With dbTextArea
                ' Area is assigned straight to the text string and converted implicitly, without
                ' formatting here.
                .TextString = oWrite.Area
                .Layer = "!솔규격"
                .Height = _TextHeight
                .ColorIndex = 255
                .Position = New Point3d(AreaStartX, CurY, InsertPoint.Z)
            End With
            Version.SetTextStyleId(dbTextArea, SolArialId)
            btr.AppendEntity(dbTextArea)
            Trans.AddNewlyCreatedDBObject(dbTextArea, True)
            ' The formula text goes on the row's own layer, which is created here with the row's
            ' color. The text then follows that layer's color through gCAD_COLOR_BYLAYER.
            CreateLayer(Trans, CadDB, layerTable, oWrite.Layer, oWrite.Color)
            Dim dbTextFormula As New DBText
            With dbTextFormula
                .TextString = oWrite.AreaFormula
                .Layer = oWrite.Layer
                .Height = _TextHeight
                .ColorIndex = gCAD_COLOR_BYLAYER
                .Position = New Point3d(NextAreaX, CurY, InsertPoint.Z)
            End With
            Version.SetTextStyleId(dbTextFormula, SolArialId)
            btr.AppendEntity(dbTextFormula)
            Trans.AddNewlyCreatedDBObject(dbTextFormula, True)
            '-----------------------------------------------------
            CurY -= _TextHeight * 2
            ' nRow counts data rows only, two per wall. Subtotal lines are not included.
            nRow += 1
        Next
        ' Closes the last group, which the layer-change test inside the loop never reaches. With
        ' an empty list this is still called, with a sum of 0.
        WriteSumByFieldEntry(Trans, btr, SolArialId, bEntry, CurY, EntryStartX, AreaStartX, SumArea)

        Return nRow

    End Function
    ''' <summary>
    ''' Builds and sorts the same two rows per wall as the drawing method, but returns each row as
    ''' an "Entry,Area,AreaFormula" string. The result has no subtotals, no layers and no length
    ''' formula.
    ''' </summary>
    Public Function GetWallMoldConcreteExcel(WallList As List(Of Admin.AutoCad.AutoDraw.Wall), ByVal DecPoint As Integer) As List(Of String)
        Dim ListWriteText As New List(Of _WriteText)

        For Each oWall As Admin.AutoCad.AutoDraw.Wall In WallList
            Dim LayerText = New _LayerText(oWall.Layer, oWall.Entry, Nothing, String.Empty, oWall.FormulaArea, CType(oWall.Thickness, Double), CType(oWall.ConstantWidth, Double), DecPoint)
            Dim WriteTextMold = New _WriteText("-1003", _LayerText.Color1003, LayerText.Entry, LayerText.LengthFormula, "(" & LayerText.AreaFormula & ")*2", DecPoint)
            Dim WriteTextCon = New _WriteText("-2415", _LayerText.Color2415, LayerText.Entry, LayerText.LengthFormula, "(" & LayerText.AreaFormula & ")*" & LayerText.ConstantWidth, DecPoint)
            ListWriteText.Add(WriteTextMold)
            ListWriteText.Add(WriteTextCon)
        Next

        SortByLayerEntry(ListWriteText)
        Dim ListExport As New List(Of String)
        For Each oWrite As _WriteText In ListWriteText
            ' There is one string per sorted row, in drawing order, so the list holds twice as
            ' many lines as there are walls.
            ListExport.Add(oWrite.Entry & "," & oWrite.Area & "," & oWrite.AreaFormula)
        Next
        Return ListExport
    End Function
    '--------------------------------------------------------------------------------------------------------------

    '--------------------------------------------------------------------------------------------------------------
    ' 슬라브 거푸집 & 콘크리트 기준점

    Private Function WriteSlabMoldConcreteCenter(ByVal CadDB As Database, ByVal Trans As Transaction, ByVal SlabList As List(Of Admin.AutoCad.AutoDraw.Slab), ByVal DecPoint As Integer) As Integer

        ' The setup matches the wall writer: current space and layer table open for write, the
        ' shared text style, and a per-character width.
        Dim btr = CType(Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
        Dim layerTable = CType(Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite), LayerTable)

        Dim SolArialId = SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
        Dim _Width = SolTextStyle.GetWidth(_TextHeight, SolArialId)

        'Layer 만들기
        CreateLayer(Trans, CadDB, layerTable, "!솔규격")

        Dim nRow As Integer
        For Each oSlab As Admin.AutoCad.AutoDraw.Slab In SlabList
            ' Slabs pass ExtensionVars and AreaFormula into _LayerText, and 0 takes the place of a
            ' constant width. Thickness drives the concrete row instead.
            Dim LayerText = New _LayerText(oSlab.Layer, oSlab.Entry, oSlab.ExtensionVars, String.Empty, oSlab.AreaFormula, CType(oSlab.Thickness, Double), 0, DecPoint)
            ' Unlike walls, the formwork row keeps the slab formula without doubling, and no
            ' length formula is carried.
            Dim WriteTextMold = New _WriteText("-1003", _LayerText.Color1003, LayerText.Entry, String.Empty, LayerText.AreaFormula, DecPoint)
            ' A formula of 4*5 with Thickness 0.15 becomes (4*5)*0.15.
            Dim WriteTextCon = New _WriteText("-2415", _LayerText.Color2415, LayerText.Entry, String.Empty, "(" & LayerText.AreaFormula & ")*" & LayerText.Thickness, DecPoint)
            Dim Center = oSlab.Centroid
            '벽체와 달리 면적=거푸집*두께
            Dim LenMold = gfLenH(WriteTextMold.Area)
            Dim LenCon = gfLenH(WriteTextCon.Area)
            ' The area column fits the wider of the two area texts. The formula column is sized by
            ' the concrete formula, which contains the formwork formula plus extra characters.
            Dim AreaWidth = _Width * Max(LenMold, LenCon)
            Dim FormulaWidth = _Width * gfLenH(WriteTextCon.AreaFormula)
            Dim StaticWidth = _Width
            Dim TotalWidth = AreaWidth + StaticWidth + FormulaWidth
            ' The block is centered horizontally on the centroid. Example: _Width 2, area measures
            ' 6 and 7, formula measure 20 and height 2.5 at centroid (50,50) give an AreaWidth of
            ' 14, a FormulaWidth of 40 and a total of 56. The left top is then (22,51.25) and the
            ' formulas start at X 38.
            Dim PtLeftTop As New Point3d(Center.X - TotalWidth / 2, Center.Y + _TextHeight / 2, Center.Z)
            ' The concrete line sits two text heights below the formwork line, the same spacing
            ' the list writers use between rows.
            Dim PtLeftBottom As New Point3d(PtLeftTop.X, PtLeftTop.Y - (_TextHeight * 2), PtLeftTop.Z)
            ' The formulas start after the area column plus a one-character gap.
            Dim PtRightTop As New Point3d(PtLeftTop.X + AreaWidth + StaticWidth, PtLeftTop.Y, PtLeftTop.Z)
            Dim PtRightBottom As New Point3d(PtLeftTop.X + AreaWidth + StaticWidth, PtLeftTop.Y - (_TextHeight * 2), PtLeftTop.Z)

            Dim dbText As New DBText
            With dbText
                .TextString = WriteTextMold.Area
                .Layer = "!솔규격"
                .Height = _TextHeight
                .ColorIndex = 255
                .Position = PtLeftTop
            End With
            Version.SetTextStyleId(dbText, SolArialId)
            btr.AppendEntity(dbText)
            Trans.AddNewlyCreatedDBObject(dbText, True)

            ' The row's layer is created before the formula text is assigned to it.
            CreateLayer(Trans, CadDB, layerTable, WriteTextMold.Layer, WriteTextMold.Color)
            Dim dbTextFormula As New DBText
            With dbTextFormula
                .TextString = WriteTextMold.AreaFormula
                .Layer = WriteTextMold.Layer
                .Height = _TextHeight
                .ColorIndex = gCAD_COLOR_BYLAYER
                .Position = PtRightTop
            End With
            Version.SetTextStyleId(dbTextFormula, SolArialId)
            btr.AppendEntity(dbTextFormula)
            Trans.AddNewlyCreatedDBObject(dbTextFormula, True)

            Dim dbTextArea2 As New DBText
            With dbTextArea2
                .TextString = WriteTextCon.Area
                .Layer = "!솔규격"
                .Height = _TextHeight
                .ColorIndex = 255
                .Position = PtLeftBottom
            End With
            Version.SetTextStyleId(dbTextArea2, SolArialId)
            btr.AppendEntity(dbTextArea2)
            Trans.AddNewlyCreatedDBObject(dbTextArea2, True)

            CreateLayer(Trans, CadDB, layerTable, WriteTextCon.Layer, WriteTextCon.Color)
            Dim dbTextFormula2 As New DBText
            With dbTextFormula2
                .TextString = WriteTextCon.AreaFormula
                .Layer = WriteTextCon.Layer
                .Height = _TextHeight
                .ColorIndex = gCAD_COLOR_BYLAYER
                .Position = PtRightBottom
            End With
            Version.SetTextStyleId(dbTextFormula2, SolArialId)
            btr.AppendEntity(dbTextFormula2)
            Trans.AddNewlyCreatedDBObject(dbTextFormula2, True)

            ' One count per slab, each slab drawing four texts.
            nRow += 1
        Next
        Return nRow
    End Function

    ''' <summary>
    ''' Uses the same measuring, sorting, column layout and subtotals as the wall writer, but with
    ''' slab formulas: the formwork row keeps the formula, and the concrete row multiplies it by
    ''' Thickness.
    ''' </summary>
    Private Function WriteSlabMoldConcreteInsertPoint(ByVal CadDB As Database, ByVal Trans As Transaction, ByVal SlabList As List(Of Admin.AutoCad.AutoDraw.Slab), ByVal InsertPoint As Point3d, ByVal DecPoint As Integer) As Integer

        Dim btr = CType(Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
        Dim layerTable = CType(Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite), LayerTable)

        Dim SolArialId = SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
        Dim _Width = SolTextStyle.GetWidth(_TextHeight, SolArialId)

        Dim nRow As Integer
        Dim ListWriteText As New List(Of _WriteText)

        Dim MaxEntryLen As Double
        Dim MaxAreaLen As Double
        Dim TargetLen As Double
        Dim SumAreaM As Double
        Dim SumAreaS As Double
        Dim CurLayer As String
        Dim SumArea As Double


        For Each oSlab As Admin.AutoCad.AutoDraw.Slab In SlabList
            ' As in the centroid writer, ExtensionVars is passed and the constant width is 0.
            Dim LayerText = New _LayerText(oSlab.Layer, oSlab.Entry, oSlab.ExtensionVars, String.Empty, oSlab.AreaFormula, CType(oSlab.Thickness, Double), 0, DecPoint)
            Dim WriteTextMold = New _WriteText("-1003", _LayerText.Color1003, LayerText.Entry, String.Empty, LayerText.AreaFormula, DecPoint)
            Dim WriteTextCon = New _WriteText("-2415", _LayerText.Color2415, LayerText.Entry, String.Empty, "(" & LayerText.AreaFormula & ")*" & LayerText.Thickness, DecPoint)
            '-----------------------------------
            'AreaMold & AreaCon를 더해주기위해 여기에서 실행
            SumAreaM += WriteTextMold.Area
            SumAreaS += WriteTextCon.Area
            '-----------------------------------
            TargetLen = _Width * gfLenH(WriteTextMold.Area)
            MaxAreaLen = If(MaxAreaLen < TargetLen, TargetLen, MaxAreaLen)
            TargetLen = _Width * gfLenH(WriteTextCon.Area)
            MaxAreaLen = If(MaxAreaLen < TargetLen, TargetLen, MaxAreaLen)
            ' Entry width is taken once per slab, because both rows share the entry.
            TargetLen = _Width * gfLenH(WriteTextMold.Entry)
            MaxEntryLen = If(MaxEntryLen < TargetLen, TargetLen, MaxEntryLen)
            ListWriteText.Add(WriteTextMold)
            ListWriteText.Add(WriteTextCon)
        Next
        '합계길이도 비교해야 함
        TargetLen = _Width * gfLenH(SumAreaM)
        ' The slab totals also widen the area column, since the subtotals drawn there are sums of
        ' these areas.
        MaxAreaLen = If(MaxAreaLen < TargetLen, TargetLen, MaxAreaLen)
        TargetLen = _Width * gfLenH(SumAreaS)
        MaxAreaLen = If(MaxAreaLen < TargetLen, TargetLen, MaxAreaLen)

        SortByLayerEntry(ListWriteText)

        'Layer 만들기
        CreateLayer(Trans, CadDB, layerTable, "!솔규격")

        ' Columns follow the wall writer's layout: the entry column is dropped when no slab has an
        ' entry.
        Dim bEntry As Boolean = (MaxEntryLen > 0)
        Dim EntryStartX As Double = InsertPoint.X
        Dim AreaStartX As Double = InsertPoint.X + If(bEntry, MaxEntryLen + _Width, 0)
        Dim NextAreaX As Double = AreaStartX + MaxAreaLen + _Width
        Dim CurY As Double = InsertPoint.Y - _TextHeight
        CurLayer = "-1003"

        For Each oWrite As _WriteText In ListWriteText
            If (CurLayer <> oWrite.Layer) Then
                ' Writes the previous group's subtotal, resets the sum, then adds the extra gap
                ' before the new layer's rows.
                WriteSumByFieldEntry(Trans, btr, SolArialId, bEntry, CurY, EntryStartX, AreaStartX, SumArea)
                SumArea = 0
                CurLayer = oWrite.Layer
                '합계가 기록되는 시점에서 한 줄 더 띄어주기
                '레이어 정리를 위해 한줄 더 띄어준다
                CurY -= _TextHeight * 2
            End If
            SumArea += oWrite.Area
            If (oWrite.Entry.Length > 0) Then
                Dim dbText As New DBText
                With dbText
                    .TextString = oWrite.Entry
                    .Layer = "!솔규격"
                    .Height = _TextHeight
                    .ColorIndex = 3
                    .Position = New Point3d(EntryStartX, CurY, InsertPoint.Z)
                End With
                Version.SetTextStyleId(dbText, SolArialId)
                btr.AppendEntity(dbText)
                Trans.AddNewlyCreatedDBObject(dbText, True)
            End If
            Dim dbTextArea As New DBText
            With dbTextArea
                .TextString = oWrite.Area
                .Layer = "!솔규격"
                .Height = _TextHeight
                .ColorIndex = 255
                .Position = New Point3d(AreaStartX, CurY, InsertPoint.Z)
            End With
            Version.SetTextStyleId(dbTextArea, SolArialId)
            btr.AppendEntity(dbTextArea)
            Trans.AddNewlyCreatedDBObject(dbTextArea, True)
            CreateLayer(Trans, CadDB, layerTable, oWrite.Layer, oWrite.Color)
            Dim dbTextFormula As New DBText
            With dbTextFormula
                .TextString = oWrite.AreaFormula
                .Layer = oWrite.Layer
                .Height = _TextHeight
                .ColorIndex = gCAD_COLOR_BYLAYER
                .Position = New Point3d(NextAreaX, CurY, InsertPoint.Z)
            End With
            Version.SetTextStyleId(dbTextFormula, SolArialId)
            btr.AppendEntity(dbTextFormula)
            Trans.AddNewlyCreatedDBObject(dbTextFormula, True)
            '-----------------------------------------------------
            CurY -= _TextHeight * 2
            ' Only data rows are counted, two per slab.
            nRow += 1
        Next
        ' Writes the subtotal of the last layer group, which the loop itself never writes.
        WriteSumByFieldEntry(Trans, btr, SolArialId, bEntry, CurY, EntryStartX, AreaStartX, SumArea)

        Return nRow

    End Function

    ''' <summary>
    ''' Gives the same sorted rows as the slab list writer, as "Entry,Area,AreaFormula" strings
    ''' without subtotals.
    ''' </summary>
    Public Function GetSlabMoldConcreteExcel(SlabList As List(Of Admin.AutoCad.AutoDraw.Slab), ByVal DecPoint As Integer) As List(Of String)
        Dim ListWriteText As New List(Of _WriteText)

        For Each oSlab As Admin.AutoCad.AutoDraw.Slab In SlabList
            Dim LayerText = New _LayerText(oSlab.Layer, oSlab.Entry, oSlab.ExtensionVars, String.Empty, oSlab.AreaFormula, CType(oSlab.Thickness, Double), 0, DecPoint)
            Dim WriteTextMold = New _WriteText("-1003", _LayerText.Color1003, LayerText.Entry, String.Empty, LayerText.AreaFormula, DecPoint)
            Dim WriteTextCon = New _WriteText("-2415", _LayerText.Color2415, LayerText.Entry, String.Empty, "(" & LayerText.AreaFormula & ")*" & LayerText.Thickness, DecPoint)
            ListWriteText.Add(WriteTextMold)
            ListWriteText.Add(WriteTextCon)
        Next
        SortByLayerEntry(ListWriteText)

        Dim ListExport As New List(Of String)
        For Each oWrite As _WriteText In ListWriteText
            ListExport.Add(oWrite.Entry & "," & oWrite.Area & "," & oWrite.AreaFormula)
        Next
        Return ListExport
    End Function
    '--------------------------------------------------------------------------------------------------------------

End Class
End Namespace
