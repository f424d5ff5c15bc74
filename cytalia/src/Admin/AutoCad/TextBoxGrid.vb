' Draws tables into an AutoCAD block table record. Each cell is a closed polyline box, and each
' non-blank cell also gets a single-line DBText, on the layer "!임시텍스트" unless the cell is sent to
' a data layer. Each Print method walks its rows and columns and calls WriteTextBox for the cell
' border before adding the cell's text. Every new entity is appended to the block record and
' registered with the caller's transaction. Row height and text offset come from the font height,
' and column widths come from grid widths rescaled by the text style width, from the fixed
' constants below, or from the longest value. Several methods also create layers and write ExtDict
' entries onto the text they have just added, so they need an open transaction and a block record
' and layer table opened for write.
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Imports System
Imports System.Runtime.InteropServices
Imports cytalia.Prinevik.PrinevikGeneral

Namespace Admin.AutoCad
Partial Class TextBoxGrid

    ''' <summary>
    ''' Text height used by PrintLayer, PrintLayerOld, PrintOfSanRecord and PrintOfSanRecordPerKind.
    ''' It pairs with their fixed row height of 450, which equals the general formula 2 × 200 + 200
    ''' / 4 used by the other methods, so every table has the same proportions.
    ''' </summary>
    Public Const TextHeight As Double = 200
    ''' <summary>
    ''' Fixed drawing widths for the CODE, NAME, SIZE, UNIT and quantity columns. PrintLayer and
    ''' PrintLayerOld write them over columns 1 to 4 whatever the measured or grid widths are. The
    ''' SanRecord printers build their whole width array from these constants.
    ''' </summary>
    Public Const ColWidthCode As Double = 1880
    Public Const ColWidthName As Double = 4675
    Public Const ColWidthSize As Double = 4675
    Public Const ColWidthUnit As Double = 1070
    Public Const ColWidthQty As Double = 1593

    ''' <summary>
    ''' Equals ColWidthName + ColWidthSize (4675 + 4675 = 9350).
    ''' </summary>
    Public Const ColWidthFormula As Double = 9350

    ''' <summary>
    ''' Colour index given to every cell border by WriteTextBox. Text entities instead use 256
    ''' (ByLayer) or 2.
    ''' </summary>
    Private Const _LineColorIndex As Integer = 62
    ''' <summary>
    ''' Layer for borders, titles and ordinary cell text. Only PrintOfSanRecord and
    ''' PrintOfSanRecordPerKind create it themselves. The other methods only set it by name on the
    ''' entities they add.
    ''' </summary>
    Private Const _LineLayer As String = "!임시텍스트"

    'ADDTAG, 2023.08.30, 텍스트 박스 그리드를 그립니다.
    Public Sub Print(ByVal Trans As Transaction, ByVal BlockRecord As BlockTableRecord, ByVal StartPoint As Point3d, ByVal TextStyleId As ObjectId, ByVal FontWidthUnit As Double, ByVal FontHeight As Double, ByVal GridFontUnitWidth As Double,
                     ByVal Datas(,) As String, ByVal GridColWidths() As Double)

        ' This overload walks Datas column by column. The outer loop moves X right by each column
        ' width, and the inner loop resets Y to the start and steps down one row height per row.
        ' Cell (r, c) therefore has its top-left corner at StartPoint, moved right by the widths
        ' of columns 0 to c-1 and down by r row heights. No title and no alignment are handled
        ' here, and every text is left-inset by FontWidthUnit.
        Dim X = StartPoint.X
        Dim Y = StartPoint.Y
        Dim Z = StartPoint.Z

        ' GetUpperBound gives the last index, not a count, so the loops below run 0 To RowCount
        ' inclusive. A 3×4 array gives RowCount 2 and ColCount 3. GridColWidths must hold at least
        ' ColCount + 1 entries.
        Dim RowCount = Datas.GetUpperBound(0)
        Dim ColCount = Datas.GetUpperBound(1)

        ' Worked numbers for FontHeight 200: RowHeight = 400 + 50 = 450 and RowTextPosX = (450 -
        ' 200) / 2 = 125. Despite its name, RowTextPosX is a vertical gap: the space left above
        ' and below the text inside a row.
        Dim RowHeight = (FontHeight * 2) + (FontHeight / 4)
        Dim RowTextPosX = (RowHeight - FontHeight) / 2

        ' NewWidthUnit rescales grid width units into drawing units by the ratio FontWidthUnit /
        ' GridFontUnitWidth, and GridColSub adds one FontWidthUnit of padding on each side.
        ' Example: FontWidthUnit 150, GridFontUnitWidth 7.5 and grid width 100 give 100 × 20 + 300
        ' = 2300. Because this is Double division, a GridFontUnitWidth of 0 yields an infinite
        ' unit rather than an exception.
        Dim NewWidthUnit = FontWidthUnit / GridFontUnitWidth
        Dim GridColSub = FontWidthUnit * 2

        For ColIndex = 0 To ColCount
            Dim ColWidth = (GridColWidths(ColIndex) * NewWidthUnit) + GridColSub
            ' Y goes back to the top for every column because this overload fills the grid
            ' column-major.
            Y = StartPoint.Y

            For RowIndex = 0 To RowCount
                WriteTextBox(Trans, BlockRecord, X, Y, ColWidth, RowHeight) 'Box

                Dim RowValue = Datas(RowIndex, ColIndex)
                ' Nothing or whitespace-only cells keep the border box drawn above but get no
                ' DBText.
                If Not RowValue Is Nothing AndAlso RowValue.Trim.Length > 0 Then
                    Dim TextEntity = New DBText
                    TextEntity.TextString = Datas(RowIndex, ColIndex)
                    TextEntity.Layer = _LineLayer
                    TextEntity.Height = FontHeight
                    ' Colour index 256 is ByLayer, so the text shows the colour of "!임시텍스트".
                    TextEntity.ColorIndex = 256

                    ' Left-justified DBText is placed by Position, which is the start of its
                    ' baseline. X is inset by one FontWidthUnit, and the baseline lies FontHeight
                    ' + RowTextPosX below the row top. With the numbers above that is 325 below
                    ' the top, leaving 125 above the text and 125 below the baseline.
                    TextEntity.Position = New Point3d(X + FontWidthUnit, Y - FontHeight - RowTextPosX, Z)
                    Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
                    ' The block record takes the entity and the transaction then tracks it, so the
                    ' text is committed or discarded together with the caller's transaction.
                    BlockRecord.AppendEntity(TextEntity)
                    Trans.AddNewlyCreatedDBObject(TextEntity, True)
                End If
                Y -= RowHeight
            Next
            X += ColWidth
        Next
    End Sub

    'ADDTAG, 2023.11.07, 텍스트 박스 그리드를 그립니다
    Public Sub Print(ByVal Trans As Transaction, ByVal BlockRecord As BlockTableRecord, ByVal StartPoint As Point3d, ByVal TextStyleId As ObjectId,
                     ByVal GridData As GridData)

        ' Same cell geometry as the array overload but row-major, with an optional title,
        ' per-column alignment and widths taken from GridData. FontWidthUnit comes from
        ' SolTextStyle.GetWidth for the write height and style. TextWidthUnit comes from
        ' GetTextWidthUnit for the grid's font and size, and its Width is the divisor that
        ' converts grid widths to drawing units.
        Dim FontWidthUnit = SolTextStyle.GetWidth(GridData.WriteFontHeight, TextStyleId)
        Dim TextWidthUnit = GetTextWidthUnit(GridData.FontName, GridData.FontSize)

        Dim X = StartPoint.X
        Dim Y = StartPoint.Y
        Dim Z = StartPoint.Z

        ' Rows and Cols are counts, so 1 is subtracted here. The array overload instead reads
        ' GetUpperBound, which is already the last index.
        Dim RowCount = GridData.Rows - 1
        Dim ColCount = GridData.Cols - 1

        Dim RowHeight = (GridData.WriteFontHeight * 2) + (GridData.WriteFontHeight / 4)
        Dim RowTextPosX = (RowHeight - GridData.WriteFontHeight) / 2

        Dim NewWidthUnit = FontWidthUnit / TextWidthUnit.Width 'ModTAG, 2023.10.28
        Dim GridColSub = FontWidthUnit * 2 'ModTAG, 2023.10.28

        ' The title is drawn only when GridTitle is non-empty. Its baseline is RowTextPosX above
        ' the grid's top edge, so it sits outside and above the first row rather than taking a row
        ' of its own. A Nothing title would throw on Length.
        If GridData.GridTitle.Length > 0 Then
            Dim TextEntity = New DBText
            TextEntity.TextString = GridData.GridTitle
            TextEntity.Layer = _LineLayer
            TextEntity.Height = GridData.WriteFontHeight
            TextEntity.ColorIndex = 256

            TextEntity.Position = New Point3d(X + FontWidthUnit, Y + RowTextPosX, Z)
            Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
            BlockRecord.AppendEntity(TextEntity)
            Trans.AddNewlyCreatedDBObject(TextEntity, True)
        End If

        Dim FixedRowCount = GridData.FixedRows

        'ADDTAG, 2023.11.07
        Dim ColWidths = New Double(ColCount) {}
        ' Widths and alignments are gathered into arrays once before the row loop, so the loop
        ' reads them by column index. GridData.ColWidths and ColAlignments must have at least Cols
        ' entries.
        Dim ColAligns = New C1.Win.C1FlexGrid.Classic.AlignmentSettings(ColCount) {}
        For ColIndex = 0 To ColCount
            ColWidths(ColIndex) = (GridData.ColWidths(ColIndex) * NewWidthUnit) + GridColSub
            ColAligns(ColIndex) = GridData.ColAlignments(ColIndex)
        Next
        'ADDTAG_END

        For RowIndex = 0 To RowCount
            ' X returns to the left edge at the start of each row, and Y drops one row height
            ' after each row.
            X = StartPoint.X

            For ColIndex = 0 To ColCount
                'ModTAG, 2023.11.07
                Dim ColWidth = ColWidths(ColIndex)
                ' ColNextX is the cell's right edge and ColCenterX its midpoint. They anchor the
                ' right and centre alignment cases below.
                Dim ColNextX = X + ColWidth
                Dim ColCenterX = X + (ColWidth / 2)
                WriteTextBox(Trans, BlockRecord, X, Y, ColWidth, RowHeight) 'Box

                ' CStr on the grid cell turns a Nothing cell into Nothing, which the following
                ' test treats as blank.
                Dim RowValue = CStr(GridData.Datas(RowIndex, ColIndex))
                If Not RowValue Is Nothing AndAlso RowValue.Trim.Length > 0 Then
                    Dim TextEntity = New DBText
                    Dim TextEntityInfo = TextEntity

                    TextEntityInfo.TextString = CStr(GridData.Datas(RowIndex, ColIndex))
                    TextEntityInfo.Layer = _LineLayer
                    TextEntityInfo.Height = GridData.WriteFontHeight
                    TextEntityInfo.ColorIndex = 256 'ADDTAG, 2023.10.15, 글자 색상

                    'ModTAG, 2023.11.07
                    Select Case ColAligns(ColIndex)
                        ' For centre and right alignment the DBText gets a HorizontalMode and is
                        ' placed by AlignmentPoint, so the text's midpoint or right end lands on
                        ' that point. Right-aligned text stays one FontWidthUnit inside the right
                        ' edge. Every other alignment falls to left placement through Position.
                        ' All three cases use the same baseline height.
                        Case C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter '4
                            TextEntityInfo.HorizontalMode = TextHorizontalMode.TextCenter
                            TextEntityInfo.AlignmentPoint = New Point3d(ColCenterX, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                        Case C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter '7
                            TextEntityInfo.HorizontalMode = TextHorizontalMode.TextRight
                            TextEntityInfo.AlignmentPoint = New Point3d(ColNextX - FontWidthUnit, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                        Case Else
                            TextEntityInfo.Position = New Point3d(X + FontWidthUnit, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                    End Select

                    Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
                    BlockRecord.AppendEntity(TextEntity)
                    Trans.AddNewlyCreatedDBObject(TextEntity, True)
                End If
                X += ColWidth
            Next
            Y -= RowHeight
        Next
    End Sub

    'ADDTAG, 2023.07.20 -> 최신
    Public Sub PrintLayer(ByVal Trans As Transaction, ByVal BlockRecord As BlockTableRecord, ByVal StartPoint As Point3d, ByVal TextStyleId As ObjectId,
                     ByVal KCNSNTLList As List(Of KCNSNTL))

        ' Draws a fixed six-column table: a header row from GridHeaders and then one row per
        ' KCNSNTL item, using the constant TextHeight and a row height of 450. FontWidthUnit is
        ' the style's width at that height and serves both as the left inset and as the
        ' per-character unit for the measured columns.
        Dim FontWidthUnit = SolTextStyle.GetWidth(TextHeight, TextStyleId)

        Dim X = StartPoint.X
        Dim Y = StartPoint.Y
        Dim Z = StartPoint.Z

        ' 450 equals 2 × 200 + 200 / 4, so RowTextPosX works out to (450 - 200) / 2 = 125 as in
        ' the formula-based methods.
        Dim RowHeight = 450
        Dim RowTextPosX = (RowHeight - TextHeight) / 2
        Dim GridColSub = FontWidthUnit * 2

        Dim GridHeaders() As String = {"공종", "CODE", "NAME", "SIZE", "UNIT", "문자"}
        ' An empty list gives RowCount -1. The measuring loop then does nothing, columns 0 and 5
        ' get only the 2 × FontWidthUnit padding, and only the header row is drawn.
        Dim RowCount = KCNSNTLList.Count - 1
        Dim ColCount = GridHeaders.Length - 1

        'ADDTAG_BEGIN, 2023.07.20
        Dim ColWidths = New Double(ColCount) {}
        Dim ColAligns = New C1.Win.C1FlexGrid.Classic.AlignmentSettings(ColCount) {}

        Dim MaxKindLen As Double = 0
        Dim MaxTextLen As Double = 0

        ' Only the Kind and Text columns are sized to content: the largest gfLenH value times
        ' FontWidthUnit, plus padding. Example: a longest Kind of length 6 with FontWidthUnit 180
        ' gives 6 × 180 + 360 = 1440. The header strings are not measured.
        For Index = 0 To RowCount
            Dim KindLen = gfLenH(KCNSNTLList(Index).Kind)
            Dim TextLen = gfLenH(KCNSNTLList(Index).Text)

            If MaxKindLen < KindLen Then MaxKindLen = KindLen
            If MaxTextLen < TextLen Then MaxTextLen = TextLen
        Next

        ColWidths(0) = (MaxKindLen * FontWidthUnit) + GridColSub
        ColWidths(5) = (MaxTextLen * FontWidthUnit) + GridColSub
        ColWidths(1) = ColWidthCode
        ColWidths(2) = ColWidthName
        ColWidths(3) = ColWidthSize
        ColWidths(4) = ColWidthUnit
        'ADDTAG_END

        For RowIndex = -1 To RowCount

            'ModTAG, 2023.07.20
            Dim RowValues() As String
            ' RowIndex -1 stands for the header, so the same drawing loop handles both the header
            ' and the data rows.
            If RowIndex = -1 Then
                RowValues = GridHeaders
            Else
                RowValues = {KCNSNTLList(RowIndex).Kind, KCNSNTLList(RowIndex).Code, KCNSNTLList(RowIndex).Name, KCNSNTLList(RowIndex).Size, KCNSNTLList(RowIndex).Unit, KCNSNTLList(RowIndex).Text}
            End If 'ADDTAG, 2023.07.20
            X = StartPoint.X

            For ColIndex = 0 To ColCount
                'ModTAG, 2023.07.20
                Dim ColWidth = ColWidths(ColIndex)

                WriteTextBox(Trans, BlockRecord, X, Y, ColWidth, RowHeight) 'Box

                Dim RowValue = RowValues(ColIndex)
                If Not String.IsNullOrWhiteSpace(RowValue) Then
                    ' Only the last column ("문자") of a data row counts as the KCN cell. The header
                    ' row never does, because RowIndex is -1 there.
                    Dim IsKCN = (ColIndex = ColCount) AndAlso (RowIndex > -1)
                    Dim TextEntity = New DBText
                    Dim TextEntityInfo = TextEntity

                    TextEntityInfo.TextString = RowValue
                    TextEntityInfo.Height = TextHeight

                    ' KCN text is drawn in colour 2 on the item's own Layer, so that layer must
                    ' already exist in the drawing. Every other cell is ByLayer on "!임시텍스트".
                    If IsKCN Then
                        TextEntityInfo.ColorIndex = 2
                        TextEntityInfo.Layer = KCNSNTLList(RowIndex).Layer
                    Else
                        TextEntityInfo.ColorIndex = 256
                        TextEntityInfo.Layer = _LineLayer
                    End If

                    TextEntityInfo.Position = New Point3d(X + FontWidthUnit, Y - TextHeight - RowTextPosX, Z)
                    Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
                    BlockRecord.AppendEntity(TextEntity)
                    Trans.AddNewlyCreatedDBObject(TextEntity, True)

                    'ADDTAG, 2023.10.11
                    If IsKCN Then
                        ' This runs after AppendEntity and AddNewlyCreatedDBObject, so the text
                        ' already belongs to the database when the item's ExtDict values are
                        ' written onto it, in the enumeration order of its Values.
                        ExtDict.SetEntityValues(Trans, TextEntity, KCNSNTLList(RowIndex).ExtDict.Values.ToList)
                    End If
                    'ADDTAG_END
                End If
                X += ColWidth
            Next
            Y -= RowHeight
        Next
    End Sub

    ''' <summary>
    ''' Grid-driven form of the layer list. The last grid column is not drawn: it carries, for each
    ''' data row, the layer name for the text in the column just before it. Text height is the
    ''' constant TextHeight, row height is 450, and alignment follows the grid's ColAlignments as in
    ''' Print.
    ''' </summary>
    Public Sub PrintLayerOld(ByVal Trans As Transaction, ByVal BlockRecord As BlockTableRecord, ByVal StartPoint As Point3d, ByVal TextStyleId As ObjectId,
                     ByVal GridData As GridData)

        Dim FontWidthUnit = SolTextStyle.GetWidth(TextHeight, TextStyleId)
        Dim TextWidthUnit = GetTextWidthUnit(GridData.FontName, GridData.FontSize)

        Dim X = StartPoint.X
        Dim Y = StartPoint.Y
        Dim Z = StartPoint.Z

        Dim RowCount = GridData.Rows - 1
        ' Example with Cols = 7: ColCount is 5, so columns 0 to 5 are drawn, LayerCol is 5 and
        ' TextCol is 6.
        Dim ColCount = GridData.Cols - 2 '마지막 컬럼 제외 = Layer
        Dim LayerCol = ColCount 'ModTAG, 2023.10.29, KindCol >> LayerCol
        Dim TextCol = ColCount + 1

        Dim RowHeight = 450
        Dim RowTextPosX = (RowHeight - TextHeight) / 2

        Dim NewWidthUnit = FontWidthUnit / TextWidthUnit.Width
        Dim GridColSub = FontWidthUnit * 2

        If GridData.GridTitle.Length > 0 Then
            Dim TextEntity = New DBText
            TextEntity.TextString = GridData.GridTitle
            TextEntity.Layer = _LineLayer
            TextEntity.Height = TextHeight
            TextEntity.ColorIndex = 256

            TextEntity.Position = New Point3d(X + FontWidthUnit, Y + RowTextPosX, Z)
            Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
            BlockRecord.AppendEntity(TextEntity)
            Trans.AddNewlyCreatedDBObject(TextEntity, True)
        End If

        Dim FixedRowCount = GridData.FixedRows
        Dim ColWidths = New Double(ColCount) {}
        Dim ColAligns = New C1.Win.C1FlexGrid.Classic.AlignmentSettings(ColCount) {}

        For ColIndex = 0 To ColCount
            ColWidths(ColIndex) = (GridData.ColWidths(ColIndex) * NewWidthUnit) + GridColSub
            ColAligns(ColIndex) = CInt(GridData.ColAlignments(ColIndex))
        Next
        ' After scaling, columns 1 to 4 are overwritten with the fixed constants, so the grid's
        ' widths for them are ignored. The grid must have at least five drawn columns for these
        ' indexes to exist.
        ColWidths(1) = ColWidthCode
        ColWidths(2) = ColWidthName
        ColWidths(3) = ColWidthSize
        ColWidths(4) = ColWidthUnit

        For RowIndex = 0 To RowCount
            X = StartPoint.X

            For ColIndex = 0 To ColCount
                Dim ColWidth = ColWidths(ColIndex)
                Dim ColNextX = X + ColWidth
                Dim ColCenterX = X + (ColWidth / 2)
                WriteTextBox(Trans, BlockRecord, X, Y, ColWidth, RowHeight) 'Box

                Dim RowValue = CStr(GridData.Datas(RowIndex, ColIndex))
                If Not RowValue Is Nothing AndAlso RowValue.Trim.Length > 0 Then
                    Dim TextEntity = New DBText
                    Dim TextEntityInfo = TextEntity

                    TextEntityInfo.TextString = CStr(GridData.Datas(RowIndex, ColIndex))

                    'ADDTAG, 2023.10.11
                    If RowIndex > 0 AndAlso ColIndex = LayerCol Then
                        Dim Layer = CStr(GridData.Datas(RowIndex, TextCol))
                        TextEntityInfo.Layer = Layer
                        TextEntityInfo.ColorIndex = 2
                    Else
                        TextEntityInfo.Layer = _LineLayer
                        TextEntityInfo.ColorIndex = 256 'ADDTAG, 2023.10.15, 글자 색상
                    End If
                    'ADDTAG_END
                    TextEntityInfo.Height = TextHeight

                    'ModTAG, 2023.11.07
                    Select Case ColAligns(ColIndex)
                        ' This alignment switch is the same as the one in Print, with the fixed
                        ' TextHeight in place of the grid's write height.
                        Case C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter '4
                            TextEntityInfo.HorizontalMode = TextHorizontalMode.TextCenter
                            TextEntityInfo.AlignmentPoint = New Point3d(ColCenterX, Y - TextHeight - RowTextPosX, Z)
                        Case C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter '7
                            TextEntityInfo.HorizontalMode = TextHorizontalMode.TextRight
                            TextEntityInfo.AlignmentPoint = New Point3d(ColNextX - FontWidthUnit, Y - TextHeight - RowTextPosX, Z)
                        Case Else
                            TextEntityInfo.Position = New Point3d(X + FontWidthUnit, Y - TextHeight - RowTextPosX, Z)
                    End Select

                    Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
                    BlockRecord.AppendEntity(TextEntity)
                    Trans.AddNewlyCreatedDBObject(TextEntity, True)
                End If
                X += ColWidth
            Next
            Y -= RowHeight
        Next
    End Sub

    ''' <summary>
    ''' Draws rows of plain strings with widths measured from the content. A row whose TextEntity is
    ''' set gets its last-column text on that entity's layer and inherits its properties through
    ''' ExtDict.InheritSolProp. The TextHeight parameter hides the class constant of the same name,
    ''' so the row height here follows the value passed in.
    ''' </summary>
    Public Sub PrintArray(ByVal Trans As Transaction, ByVal BlockRecord As BlockTableRecord, ByVal StartPoint As Point3d, ByVal TextStyleId As ObjectId,
                          ByVal TextHeight As Double, ByVal GridTitle As String, ByVal RowDataList As List(Of RowTextData)) 'ADDTAG, 2023.11.03, RowDataList

        ' Returning early, before the title is drawn, means the later reads of RowDataList(0)
        ' always find an element.
        If RowDataList.Count = 0 Then Return 'ADDTAG, 2023.11.03

        Dim FontWidthUnit = SolTextStyle.GetWidth(TextHeight, TextStyleId)

        Dim X = StartPoint.X
        Dim Y = StartPoint.Y
        Dim Z = StartPoint.Z

        Dim RowCount = RowDataList.Count - 1 'ModTAG, 2023.11.03
        ' The column count comes from the first row. Every row must have at least that many
        ' TextStrings, because GetGridColWidths and the drawing loop index each row up to
        ' ColCount.
        Dim ColCount = RowDataList(0).TextStrings.Length - 1 'ModTAG, 2023.11.03

        Dim RowHeight = (TextHeight * 2) + (TextHeight / 4)
        Dim RowTextPosX = (RowHeight - TextHeight) / 2

        If GridTitle.Length > 0 Then
            Dim TextEntity = New DBText
            TextEntity.TextString = GridTitle
            TextEntity.Layer = _LineLayer
            TextEntity.Height = TextHeight
            TextEntity.ColorIndex = 256
            TextEntity.Position = New Point3d(X + FontWidthUnit, Y + RowTextPosX, Z)
            Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
            BlockRecord.AppendEntity(TextEntity)
            Trans.AddNewlyCreatedDBObject(TextEntity, True)
        End If

        'ADDTAG_BEGIN, 2023.11.03
        Dim ColWidths() = GetGridColWidths(RowDataList, FontWidthUnit)
        'ADDTAG_END

        'ModTAG, 2023.11.03
        For RowIndex = 0 To RowCount
            X = StartPoint.X
            ' RowData carries both the cell strings and the optional source entity tested for the
            ' last column.
            Dim RowData = RowDataList(RowIndex) 'ADDTAG, 2023.11.03

            For ColIndex = 0 To ColCount
                Dim ColWidth = ColWidths(ColIndex)
                Dim ColCenterWidth = ColWidth / 2 'ADDTAG, 2023.11.03

                WriteTextBox(Trans, BlockRecord, X, Y, ColWidth, RowHeight) 'Box

                'ModTAG, 2023.11.03
                Dim RowValue = RowData.TextStrings(ColIndex)
                If Not RowValue Is Nothing AndAlso RowValue.Trim.Length > 0 Then
                    ' The KCN case applies only to the last column, and only when the row carries
                    ' a source DBText. Rows built with the one-argument RowTextData constructor
                    ' always take the plain path.
                    Dim IsKCN = (ColIndex = ColCount) AndAlso (Not RowData.TextEntity Is Nothing) 'ADDTAG, 2023.10.11
                    Dim TextEntity = New DBText
                    Dim TextEntityInfo = TextEntity

                    TextEntityInfo.TextString = RowValue
                    TextEntityInfo.Height = TextHeight
                    'ADDTAG_BEGIN, 2023.10.11
                    TextEntityInfo.ColorIndex = 256
                    'ModTAG, 2023.11.05
                    If IsKCN Then
                        ' The new text is put on the source entity's layer. The source entity
                        ' itself is not changed.
                        TextEntityInfo.Layer = RowData.TextEntity.Layer
                    Else
                        TextEntityInfo.Layer = _LineLayer
                    End If
                    'ADDTAG_END
                    TextEntityInfo.Position = New Point3d(X + FontWidthUnit, Y - TextHeight - RowTextPosX, Z)
                    Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
                    BlockRecord.AppendEntity(TextEntity)
                    Trans.AddNewlyCreatedDBObject(TextEntity, True)

                    'ADDTAG, 2023.10.11, KCN 복사
                    If IsKCN Then
                        ' InheritSolProp is called after the new text has been appended and
                        ' registered, so it receives a database-resident target together with the
                        ' source entity.
                        ExtDict.InheritSolProp(Trans, TextEntity, RowData.TextEntity)
                    End If
                    'ADDTAG_END
                End If
                X += ColWidth
            Next
            Y -= RowHeight
        Next
    End Sub

    ''' <summary>
    ''' Draws a grid in which a row whose "자재코드" cell equals "+" is a group heading. A heading draws
    ''' no borders, only the "명칭" text across the combined code and name widths. Other rows draw
    ''' full boxes, and their "산식" text goes on a numbered layer chosen from the row's "비고" value
    ''' and gets a six-entry ExtDict list. Widths and alignment come from GridData as in Print.
    ''' </summary>
    Public Sub PrintRemarkFormulaSanList(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal BlockRecord As BlockTableRecord, ByVal LayerTable As LayerTable, ByVal StartPoint As Point3d, ByVal TextStyleId As ObjectId,
                     ByVal GridData As GridData)

        Dim FontWidthUnit = SolTextStyle.GetWidth(GridData.WriteFontHeight, TextStyleId)
        Dim TextWidthUnit = GetTextWidthUnit(GridData.FontName, GridData.FontSize)

        Dim X = StartPoint.X
        Dim Y = StartPoint.Y
        Dim Z = StartPoint.Z

        Dim RowCount = GridData.Rows - 1
        Dim ColCount = GridData.Cols - 1

        Dim RowHeight = (GridData.WriteFontHeight * 2) + (GridData.WriteFontHeight / 4)
        Dim RowTextPosX = (RowHeight - GridData.WriteFontHeight) / 2

        Dim NewWidthUnit = FontWidthUnit / TextWidthUnit.Width 'ModTAG, 2023.10.28
        Dim GridColSub = FontWidthUnit * 2 'ModTAG, 2023.10.28

        If GridData.GridTitle.Length > 0 Then
            Dim TextEntity = New DBText
            TextEntity.TextString = GridData.GridTitle
            TextEntity.Layer = _LineLayer
            TextEntity.Height = GridData.WriteFontHeight
            TextEntity.ColorIndex = 256

            TextEntity.Position = New Point3d(X + FontWidthUnit, Y + RowTextPosX, Z)
            Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
            BlockRecord.AppendEntity(TextEntity)
            Trans.AddNewlyCreatedDBObject(TextEntity, True)
        End If

        Dim FixedRowCount = GridData.FixedRows
        Dim ColWidths = New Double(ColCount) {}
        ' This is GridData's own alignment array, compared below against TextAlignEnum values
        ' rather than the classic AlignmentSettings used by Print.
        Dim ColAligns = GridData.ColAlignments
        For ColIndex = 0 To ColCount
            ColWidths(ColIndex) = (GridData.ColWidths(ColIndex) * NewWidthUnit) + GridColSub
        Next

        'ModTAG, 2023.12.18
        Dim ConstKindIndex = GridData.GetFieldIndex("자재코드")
        ' The field indexes are used directly. A name that is not found must not yield an index
        ' outside the grid, or the Datas reads below fail.
        Dim KindIndex = GridData.GetFieldIndex("명칭")
        Dim SizeIndex = GridData.GetFieldIndex("규격")
        Dim UnitIndex = GridData.GetFieldIndex("단위")
        Dim FormulaIndex = GridData.GetFieldIndex("산식")
        Dim RemarkIndex = GridData.GetFieldIndex("비고")

        ' The grid starts half a row higher and each heading first drops half a row. Trace with
        ' StartY and row height RH: a heading in row 0 moves Y to StartY + RH/2 - RH/2 = StartY,
        ' draws there, and leaves Y at StartY - RH. A heading after an ordinary row therefore has
        ' half a row of space above it. An ordinary first row is drawn from StartY + RH/2.
        Y += RowHeight / 2 'ADDTAG, 2023.11.03
        For RowIndex = 0 To RowCount
            X = StartPoint.X

            ' The whole cell must equal "+". The Ex variant instead tests for a leading "+".
            If GridData.Datas(RowIndex, ConstKindIndex) = "+" Then
                Y -= RowHeight / 2

                ' The heading spans the code and name widths measured from StartPoint.X, wherever
                ' those two columns sit in the grid. Example: widths 1880 and 4675 give 6555, with
                ' the centre at X + 3277.5.
                Dim KindWidth = ColWidths(ConstKindIndex) + ColWidths(KindIndex)
                Dim KindNextX = X + KindWidth
                Dim KindCenterX = X + (KindWidth / 2)

                Dim ColValue = CStr(GridData.Datas(RowIndex, KindIndex))
                If ColValue IsNot Nothing AndAlso ColValue.Trim.Length > 0 Then
                    Dim TextEntity = New DBText
                    Dim TextEntityInfo = TextEntity

                    TextEntityInfo.TextString = CStr(GridData.Datas(RowIndex, KindIndex))
                    TextEntityInfo.Layer = _LineLayer
                    TextEntityInfo.Height = GridData.WriteFontHeight
                    TextEntityInfo.ColorIndex = 256

                    'ADDTAG, 2023.11.07
                    Select Case ColAligns(KindIndex)
                        Case C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter '4
                            TextEntityInfo.HorizontalMode = TextHorizontalMode.TextCenter
                            TextEntityInfo.AlignmentPoint = New Point3d(KindCenterX, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                        Case C1.Win.C1FlexGrid.TextAlignEnum.RightCenter '7
                            TextEntityInfo.HorizontalMode = TextHorizontalMode.TextRight
                            TextEntityInfo.AlignmentPoint = New Point3d(KindNextX - FontWidthUnit, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                        Case Else
                            TextEntityInfo.Position = New Point3d(X + FontWidthUnit, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                    End Select
                    'ADDTAG_END

                    Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
                    BlockRecord.AppendEntity(TextEntity)
                    Trans.AddNewlyCreatedDBObject(TextEntity, True)
                End If
            Else
                For ColIndex = 0 To ColCount
                    Dim ColWidth = ColWidths(ColIndex)
                    Dim ColNextX = X + ColWidth
                    Dim ColCenterX = X + (ColWidth / 2)

                    WriteTextBox(Trans, BlockRecord, X, Y, ColWidth, RowHeight) 'Box

                    Dim RowValue = CStr(GridData.Datas(RowIndex, ColIndex))
                    If Not RowValue Is Nothing AndAlso RowValue.Trim.Length > 0 Then
                        Dim TextEntity = New DBText
                        Dim TextEntityInfo = TextEntity

                        TextEntityInfo.TextString = CStr(GridData.Datas(RowIndex, ColIndex))
                        TextEntityInfo.Height = GridData.WriteFontHeight

                        If ColIndex = FormulaIndex Then
                            ' The "비고" cell is parsed with Integer.Parse, so for a row with
                            ' formula text it must hold an integer, or a FormatException stops the
                            ' drawing mid-transaction. The numbered layer is created before the
                            ' text is assigned to it.
                            Dim LayerName = Layer.GetSolTypeLayerNameByNumber(Integer.Parse(CStr(GridData.Datas(RowIndex, RemarkIndex))))
                            Layer.CreateLayerSolNumberType(Trans, CadDB, LayerTable, LayerName)
                            TextEntityInfo.Layer = LayerName
                        Else
                            TextEntityInfo.Layer = _LineLayer
                        End If

                        TextEntityInfo.ColorIndex = 256 'ADDTAG, 2023.10.20

                        'ModTAG, 2023.11.07
                        Select Case ColAligns(ColIndex)
                            Case C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter '4
                                TextEntityInfo.HorizontalMode = TextHorizontalMode.TextCenter
                                TextEntityInfo.AlignmentPoint = New Point3d(ColCenterX, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                            Case C1.Win.C1FlexGrid.TextAlignEnum.RightCenter '7
                                TextEntityInfo.HorizontalMode = TextHorizontalMode.TextRight
                                TextEntityInfo.AlignmentPoint = New Point3d(ColNextX - FontWidthUnit, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                            Case Else
                                TextEntityInfo.Position = New Point3d(X + FontWidthUnit, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                        End Select

                        Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
                        BlockRecord.AppendEntity(TextEntity)
                        Trans.AddNewlyCreatedDBObject(TextEntity, True)

                        If ColIndex = FormulaIndex Then
                            Dim ConstKind = CStr(GridData.Datas(RowIndex, ConstKindIndex))
                            Dim Kind = CStr(GridData.Datas(RowIndex, KindIndex))
                            Dim Size = CStr(GridData.Datas(RowIndex, SizeIndex))
                            Dim Unit = CStr(GridData.Datas(RowIndex, UnitIndex))

                            ' The list holds six entries. "공종" and "VALUE" stay empty, and CODE,
                            ' NAME, SIZE and UNIT come from the row's own columns. Each third
                            ' KeyValue argument is empty.
                            Dim ValueKind = New ExtDict.KeyValue("공종", String.Empty, String.Empty)

                            Dim ValueCode = New ExtDict.KeyValue("CODE", ConstKind, String.Empty)
                            Dim ValueName = New ExtDict.KeyValue("NAME", Kind, String.Empty)
                            Dim ValueSize = New ExtDict.KeyValue("SIZE", Size, String.Empty)
                            Dim ValueUnit = New ExtDict.KeyValue("UNIT", Unit, String.Empty)

                            Dim ValueValue = New ExtDict.KeyValue("VALUE", String.Empty, String.Empty)

                            Dim Values = New List(Of ExtDict.KeyValue) From {ValueKind, ValueCode, ValueName, ValueSize, ValueUnit, ValueValue}
                            ExtDict.SetEntityValues(Trans, TextEntity, Values)
                        End If
                    End If
                    X += ColWidth
                Next
            End If
            Y -= RowHeight
        Next
    End Sub

    'ADDTAG, 2023.12.18
    Public Sub PrintRemarkFormulaSanListEx(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal BlockRecord As BlockTableRecord, ByVal LayerTable As LayerTable, ByVal StartPoint As Point3d, ByVal TextStyleId As ObjectId,
                     ByVal GridData As GridData)

        ' Groups rows under headings whose "자재코드" cell starts with "+". A heading draws boxed
        ' "명칭", "규격" and "수량" cells from StartPoint.X. Each following row draws boxed "비고" and
        ' "산식" cells to the right of those heading cells: the first one on the heading's own line,
        ' the later ones stacked below it. Headings after the first are pushed down one extra row
        ' to leave a gap. The leading "+" is removed from GridData.Datas as each heading is drawn.
        Dim FontWidthUnit = SolTextStyle.GetWidth(GridData.WriteFontHeight, TextStyleId)
        Dim TextWidthUnit = GetTextWidthUnit(GridData.FontName, GridData.FontSize)

        Dim X = StartPoint.X
        Dim Y = StartPoint.Y
        Dim Z = StartPoint.Z

        Dim RowCount = GridData.Rows - 1
        Dim ColCount = GridData.Cols - 1

        Dim RowHeight = (GridData.WriteFontHeight * 2) + (GridData.WriteFontHeight / 4)
        Dim RowTextPosX = (RowHeight - GridData.WriteFontHeight) / 2

        Dim NewWidthUnit = FontWidthUnit / TextWidthUnit.Width 'ModTAG, 2023.10.28
        Dim GridColSub = FontWidthUnit * 2 'ModTAG, 2023.10.28

        If GridData.GridTitle.Length > 0 Then

            Dim TextEntity = New DBText
            TextEntity.TextString = GridData.GridTitle
            TextEntity.Layer = _LineLayer
            TextEntity.Height = GridData.WriteFontHeight
            TextEntity.ColorIndex = 256

            TextEntity.Position = New Point3d(X + FontWidthUnit, Y + RowTextPosX, Z)
            Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
            BlockRecord.AppendEntity(TextEntity)
            Trans.AddNewlyCreatedDBObject(TextEntity, True)
        End If

        Dim FixedRowCount = GridData.FixedRows
        Dim ColWidths = New Double(ColCount) {}
        Dim ColAligns = GridData.ColAlignments
        For ColIndex = 0 To ColCount
            ColWidths(ColIndex) = (GridData.ColWidths(ColIndex) * NewWidthUnit) + GridColSub
        Next

        'ModTAG, 2023.12.18
        Dim ConstKindIndex = GridData.GetFieldIndex("자재코드")
        Dim KindIndex = GridData.GetFieldIndex("명칭")
        Dim SizeIndex = GridData.GetFieldIndex("규격")
        Dim UnitIndex = GridData.GetFieldIndex("단위")
        Dim QtyIndex = GridData.GetFieldIndex("수량")
        Dim FormulaIndex = GridData.GetFieldIndex("산식")
        Dim RemarkIndex = GridData.GetFieldIndex("비고")

        ' The order of each list sets the left-to-right order of its cells: name, size, quantity
        ' for headings, then remark and formula for the rows under them.
        Dim ConstKindMergeIndexes = New List(Of Integer) From {KindIndex, SizeIndex, QtyIndex}
        Dim FormulaMergeIndexes = New List(Of Integer) From {RemarkIndex, FormulaIndex}

        ' Line stays True until the first heading, so only later headings drop an extra row. Rtn
        ' holds the X just right of the last heading's cells. It starts at 0, so a non-heading row
        ' before any heading is drawn from X = 0.
        Dim Line = True
        Dim Rtn As Double
        ' The half-row lift means a leading heading row is drawn from StartPoint.Y + RowHeight/2,
        ' because the first heading does not drop.
        Y += RowHeight / 2 'ADDTAG, 2023.11.03
        For RowIndex = 0 To RowCount
            ' Y does not change before the else branch restores it, so restoring it to ReturnY
            ' keeps the row on the current line.
            Dim ReturnY = Y 'ADDTAG, 2023.12.18

            'ModTAG, 2023.12.18
            If Convert.ToString(GridData.Datas(RowIndex, ConstKindIndex)).StartsWith("+") Then
                ' Headings always start back at the grid's left edge.
                X = StartPoint.X 'ADDTAG, 2023.12.18
                If Not Line Then Y -= RowHeight
                Line = False

                ' Remove(0, 1) strips the "+" in the caller's grid. The CODE value written below
                ' therefore has no "+", and drawing the same GridData a second time finds no
                ' headings.
                GridData.Datas(RowIndex, ConstKindIndex) = GridData.Datas(RowIndex, ConstKindIndex).ToString.Remove(0, 1)

                For Each ColIndex In ConstKindMergeIndexes
                    Dim ColWidth = ColWidths(ColIndex)
                    Dim ColNextX = X + ColWidth
                    Dim ColCenterX = X + (ColWidth / 2)

                    WriteTextBox(Trans, BlockRecord, X, Y, ColWidth, RowHeight) 'Box

                    Dim RowValue = CStr(GridData.Datas(RowIndex, ColIndex))
                    If Not RowValue Is Nothing AndAlso RowValue.Trim.Length > 0 Then
                        Dim ColAlign = ColAligns(ColIndex)
                        Dim TextEntity = New DBText
                        Dim TextEntityInfo = TextEntity
                        TextEntityInfo.Height = GridData.WriteFontHeight

                        ' The quantity cell does not show the quantity. It shows the layer kind
                        ' name derived from the "단위" cell plus the "비고" number in brackets: kind
                        ' name K with remark 3 gives "K[3]". It takes the unit column's alignment
                        ' and goes on the numbered layer.
                        If ColIndex = QtyIndex Then
                            Dim LayerNo = Integer.Parse(CStr(GridData.Datas(RowIndex, RemarkIndex)))
                            Dim LayerName = Layer.GetSolTypeLayerNameByNumber(LayerNo)
                            Dim TextString = MainSan.LayerKind.GetLayerKindName(MainSan.LayerKind.GetLayerKindByUnit(CStr(GridData.Datas(RowIndex, UnitIndex)))) + "[" + CStr(LayerNo) + "]"
                            ColAlign = ColAligns(UnitIndex)

                            TextEntityInfo.TextString = TextString
                            Layer.CreateLayerSolNumberType(Trans, CadDB, LayerTable, LayerName)
                            TextEntityInfo.Layer = LayerName
                        Else
                            TextEntityInfo.TextString = CStr(GridData.Datas(RowIndex, ColIndex))
                            TextEntityInfo.Layer = _LineLayer
                        End If

                        TextEntityInfo.ColorIndex = 256

                        Select Case ColAlign
                            Case C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter '4
                                TextEntityInfo.HorizontalMode = TextHorizontalMode.TextCenter
                                TextEntityInfo.AlignmentPoint = New Point3d(ColCenterX, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                            Case C1.Win.C1FlexGrid.TextAlignEnum.RightCenter '7
                                TextEntityInfo.HorizontalMode = TextHorizontalMode.TextRight
                                TextEntityInfo.AlignmentPoint = New Point3d(ColNextX - FontWidthUnit, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                            Case Else
                                TextEntityInfo.Position = New Point3d(X + FontWidthUnit, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                        End Select

                        Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
                        BlockRecord.AppendEntity(TextEntity)
                        Trans.AddNewlyCreatedDBObject(TextEntity, True)

                        'ADDTAG, 2023.12.18
                        If ColIndex = QtyIndex Then
                            Dim ConstKind = CStr(GridData.Datas(RowIndex, ConstKindIndex))
                            Dim Kind = CStr(GridData.Datas(RowIndex, KindIndex))
                            Dim Size = CStr(GridData.Datas(RowIndex, SizeIndex))
                            Dim Unit = CStr(GridData.Datas(RowIndex, UnitIndex))
                            Dim ValueKind = New ExtDict.KeyValue("공종", String.Empty, String.Empty)

                            Dim ValueCode = New ExtDict.KeyValue("CODE", ConstKind, String.Empty)
                            Dim ValueName = New ExtDict.KeyValue("NAME", Kind, String.Empty)
                            Dim ValueSize = New ExtDict.KeyValue("SIZE", Size, String.Empty)
                            Dim ValueUnit = New ExtDict.KeyValue("UNIT", Unit, String.Empty)

                            Dim ValueValue = New ExtDict.KeyValue("VALUE", String.Empty, String.Empty)

                            Dim Values = New List(Of ExtDict.KeyValue) From {ValueKind, ValueCode, ValueName, ValueSize, ValueUnit, ValueValue}
                            ExtDict.SetEntityValues(Trans, TextEntity, Values)
                        End If
                    End If
                    X += ColWidth
                Next
                ' Rtn = StartPoint.X plus the three heading widths. The heading does not lower Y,
                ' so the next detail row lines up beside it.
                Rtn = X 'ADDTAG, 2023.12.18
            Else
                ' The rows under a heading continue to the right of the heading cells and are the
                ' only rows that move Y down.
                X = Rtn 'ADDTAG, 2023.12.18
                Y = ReturnY

                For Each ColIndex In FormulaMergeIndexes
                    Dim ColWidth = ColWidths(ColIndex)
                    Dim ColNextX = X + ColWidth
                    Dim ColCenterX = X + (ColWidth / 2)

                    WriteTextBox(Trans, BlockRecord, X, Y, ColWidth, RowHeight) 'Box

                    Dim RowValue = CStr(GridData.Datas(RowIndex, ColIndex))
                    If Not RowValue Is Nothing AndAlso RowValue.Trim.Length > 0 Then
                        Dim RemarkValue = CStr(GridData.Datas(RowIndex, RemarkIndex))
                        ' Every non-blank remark or formula cell parses the "비고" value, including
                        ' when the remark cell itself is drawn, so "비고" must hold an integer in
                        ' these rows.
                        Dim RemarkNo = Integer.Parse(RemarkValue)
                        Dim TextEntity = New DBText
                        Dim TextEntityInfo = TextEntity

                        TextEntityInfo.Height = GridData.WriteFontHeight

                        If ColIndex = FormulaIndex Then
                            TextEntityInfo.TextString = CStr(GridData.Datas(RowIndex, ColIndex))

                            Dim LayerName = Layer.GetSolTypeLayerNameByNumber(RemarkNo)
                            Layer.CreateLayerSolNumberType(Trans, CadDB, LayerTable, LayerName)
                            TextEntityInfo.Layer = LayerName
                        Else
                            ' The remark cell shows the raw "비고" text on "!임시텍스트". Only the
                            ' formula cell goes on the numbered layer and gets ExtDict entries.
                            TextEntityInfo.TextString = RemarkValue
                            TextEntityInfo.Layer = _LineLayer
                        End If

                        TextEntityInfo.ColorIndex = 256

                        Select Case ColAligns(ColIndex)
                            Case C1.Win.C1FlexGrid.TextAlignEnum.CenterCenter '4
                                TextEntityInfo.HorizontalMode = TextHorizontalMode.TextCenter
                                TextEntityInfo.AlignmentPoint = New Point3d(ColCenterX, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                            Case C1.Win.C1FlexGrid.TextAlignEnum.RightCenter '7
                                TextEntityInfo.HorizontalMode = TextHorizontalMode.TextRight
                                TextEntityInfo.AlignmentPoint = New Point3d(ColNextX - FontWidthUnit, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                            Case Else
                                TextEntityInfo.Position = New Point3d(X + FontWidthUnit, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                        End Select

                        Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
                        BlockRecord.AppendEntity(TextEntity)
                        Trans.AddNewlyCreatedDBObject(TextEntity, True)

                        'ADDTAG, 2023.12.18
                        If ColIndex = FormulaIndex Then
                            Dim ConstKind = CStr(GridData.Datas(RowIndex, ConstKindIndex))
                            Dim Kind = CStr(GridData.Datas(RowIndex, KindIndex))
                            Dim Size = CStr(GridData.Datas(RowIndex, SizeIndex))
                            Dim Unit = CStr(GridData.Datas(RowIndex, UnitIndex))

                            Dim ValueKind = New ExtDict.KeyValue("공종", String.Empty, String.Empty)

                            Dim ValueCode = New ExtDict.KeyValue("CODE", ConstKind, String.Empty)
                            Dim ValueName = New ExtDict.KeyValue("NAME", Kind, String.Empty)
                            Dim ValueSize = New ExtDict.KeyValue("SIZE", Size, String.Empty)
                            Dim ValueUnit = New ExtDict.KeyValue("UNIT", Unit, String.Empty)

                            Dim ValueValue = New ExtDict.KeyValue("VALUE", String.Empty, String.Empty)

                            Dim Values = New List(Of ExtDict.KeyValue) From {ValueKind, ValueCode, ValueName, ValueSize, ValueUnit, ValueValue}
                            ExtDict.SetEntityValues(Trans, TextEntity, Values)
                        End If
                    End If
                    X += ColWidth
                Next
                Y -= RowHeight
            End If
        Next
    End Sub

    'ADDTAG, 2023.11.05, Main 이외의 품셈프로그램에서 호출됩니다.
    Public Sub PrintOfSanRecord(ByVal CadDB As Database, ByVal Trans As Transaction, ByVal StartPoint As Point3d, ByVal SanRecordList As List(Of MainSan.SanRecord))
        ' Nothing is drawn or created for a null or empty list. This method opens the current
        ' space and the layer table itself, creates "!임시텍스트" and a text style, and draws a header
        ' row followed by one five-column row per record with the fixed widths.
        If SanRecordList Is Nothing OrElse SanRecordList.Count = 0 Then Return

        Dim BlockRecord = DirectCast(Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
        Dim LayerTable = DirectCast(Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite), LayerTable)

        Layer.CreateLayer(Trans, CadDB, LayerTable, _LineLayer, 256)
        Dim TextStyleId = SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
        Dim FontWidthUnit = SolTextStyle.GetWidth(TextHeight, TextStyleId)

        ' The width order must match the order of the values returned by SanRecord.ToArray and of
        ' the header strings. ToArray must return at least five values.
        Dim ColWidths() = {ColWidthCode, ColWidthName, ColWidthSize, ColWidthUnit, ColWidthQty}
        Dim LastColIndex = ColWidths.Length - 1
        Dim X = StartPoint.X
        Dim Y = StartPoint.Y
        Dim Z = StartPoint.Z

        Dim RowHeight = 450
        Dim RowTextPosX = (RowHeight - TextHeight) / 2
        ' As in PrintLayer, index -1 produces the header row inside the same loop.
        For RowIndex = -1 To SanRecordList.Count - 1
            Dim RowData() As String

            If RowIndex = -1 Then
                RowData = {"자재코드", "명칭", "규격", "단위", "수량"}
            Else
                RowData = SanRecordList(RowIndex).ToArray
            End If
            X = StartPoint.X

            For ColIndex = 0 To LastColIndex
                Dim ColWidth = ColWidths(ColIndex)

                WriteTextBox(Trans, BlockRecord, X, Y, ColWidth, RowHeight) 'Box

                Dim RowValue = RowData(ColIndex)
                If Not String.IsNullOrWhiteSpace(RowValue) Then
                    Dim TextEntity = New DBText
                    Dim TextEntityInfo = TextEntity

                    TextEntityInfo.TextString = RowValue
                    TextEntityInfo.Height = TextHeight
                    TextEntityInfo.ColorIndex = 256 'ADDTAG, 2023.10.15, 글자 색상
                    TextEntityInfo.Layer = _LineLayer
                    TextEntityInfo.Position = New Point3d(X + FontWidthUnit, Y - TextHeight - RowTextPosX, Z)
                    Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
                    BlockRecord.AppendEntity(TextEntity)
                    Trans.AddNewlyCreatedDBObject(TextEntity, True)
                End If
                X += ColWidth
            Next
            Y -= RowHeight
        Next
    End Sub

    'ADDTAG, 2023.11.05, Main 이외의 품셈프로그램에서 호출됩니다.
    Public Sub PrintOfSanRecordPerKind(ByVal CadDB As Database, ByVal Trans As Transaction, ByVal StartPoint As Point3d, ByVal SanRecordList As List(Of MainSan.SanRecordKind))
        ' Same as PrintOfSanRecord with an extra leading "공종" column whose width is measured from
        ' the records. A null or empty list returns before any object is opened.
        If SanRecordList Is Nothing OrElse SanRecordList.Count = 0 Then Return

        Dim BlockRecord = DirectCast(Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
        Dim LayerTable = DirectCast(Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite), LayerTable)

        Layer.CreateLayer(Trans, CadDB, LayerTable, _LineLayer, 256)
        Dim TextStyleId = SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
        Dim FontWidthUnit = SolTextStyle.GetWidth(TextHeight, TextStyleId)
        Dim GridColSab = FontWidthUnit * 2

        Dim MaxKindLen As Double = 0

        For Index = 0 To SanRecordList.Count - 1
            Dim KindLen = gfLenH(SanRecordList(Index).Kind)
            If MaxKindLen < KindLen Then MaxKindLen = KindLen
        Next
        ' Example: the longest Kind has gfLenH 8 and FontWidthUnit is 180, so 8 × 180 + 360 =
        ' 1800.
        Dim KindColWidth = (MaxKindLen * FontWidthUnit) + GridColSab
        Dim ColWidths() = {KindColWidth, ColWidthCode, ColWidthName, ColWidthSize, ColWidthUnit, ColWidthQty}
        Dim LastColIndex = ColWidths.Length - 1
        Dim X = StartPoint.X
        Dim Y = StartPoint.Y
        Dim Z = StartPoint.Z

        Dim RowHeight = 450
        Dim RowTextPosX = (RowHeight - TextHeight) / 2

        For RowIndex = -1 To SanRecordList.Count - 1
            Dim RowData() As String

            If RowIndex = -1 Then
                RowData = {"공종", "자재코드", "명칭", "규격", "단위", "수량"}
            Else
                ' ToArray must return six values in the header's order, starting with the kind.
                RowData = SanRecordList(RowIndex).ToArray
            End If
            X = StartPoint.X

            For ColIndex = 0 To LastColIndex
                Dim ColWidth = ColWidths(ColIndex)

                WriteTextBox(Trans, BlockRecord, X, Y, ColWidth, RowHeight) 'Box

                Dim RowValue = RowData(ColIndex)
                If Not String.IsNullOrWhiteSpace(RowValue) Then
                    Dim TextEntity = New DBText
                    Dim TextEntityInfo = TextEntity

                    TextEntityInfo.TextString = RowValue
                    TextEntityInfo.Height = TextHeight
                    TextEntityInfo.ColorIndex = 256 'ADDTAG, 2023.10.15, 글자 색상
                    TextEntityInfo.Layer = _LineLayer
                    TextEntityInfo.Position = New Point3d(X + FontWidthUnit, Y - TextHeight - RowTextPosX, Z)
                    Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
                    BlockRecord.AppendEntity(TextEntity)
                    Trans.AddNewlyCreatedDBObject(TextEntity, True)
                End If
                X += ColWidth
            Next
            Y -= RowHeight
        Next
    End Sub

    'ADDTAG, 2023.11.03
    Private Function GetGridColWidths(ByVal RowDataList As List(Of RowTextData), ByVal FontWidthUnit As Double) As Double()
        ' Each column's width is the largest gfLenH value over all rows times FontWidthUnit, plus
        ' 2 × FontWidthUnit of padding. Example: lengths 4, 10 and 7 with FontWidthUnit 100 give
        ' 10 × 100 + 200 = 1200. The caller must pass a non-empty list.
        Dim GridColSub = FontWidthUnit * 2
        Dim RowCount = RowDataList.Count - 1
        Dim ColCount = RowDataList(0).TextStrings.Length - 1
        Dim ColWidths() = New Double(ColCount) {}

        For ColIndex = 0 To ColCount
            Dim MaxLen As Integer = 0
            For RowIndex = 0 To RowCount
                Dim Len = gfLenH(RowDataList(RowIndex).TextStrings(ColIndex))
                If Len > MaxLen Then MaxLen = Len
            Next
            ColWidths(ColIndex) = (MaxLen * FontWidthUnit) + GridColSub
        Next
        Return ColWidths
    End Function

    'ADDTAG, 2023.11.03, 비고, 산식에 대하여 프로그램의 DB 테이블의 반전값 추출하여 텍스트에 출력
    Public Sub PrintOfRemarkFormula(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal BlockRecord As BlockTableRecord, ByVal LayerTable As LayerTable, ByVal StartPoint As Point3d, ByVal TextStyleId As ObjectId,
                     ByVal GridData As GridData)

        ' Finds the "비고", "산식" and "단위" columns with GetCol. For each row it derives a layer name
        ' from the remark through MainSan.GetRemarkLayerName and creates that layer when the name
        ' is non-empty. The formula cell is drawn on that layer even when blank, with blank shown
        ' as "0". Every text drawn in a row gets the row's unit as its ExtDict entry value.
        Dim FontWidthUnit = SolTextStyle.GetWidth(GridData.WriteFontHeight, TextStyleId)
        Dim TextWidthUnit = GetTextWidthUnit(GridData.FontName, GridData.FontSize)

        Dim X = StartPoint.X
        Dim Y = StartPoint.Y
        Dim Z = StartPoint.Z

        Dim RowCount = GridData.Rows - 1
        Dim ColCount = GridData.Cols - 1

        'ADDTAG_BEGIN, 2023.12.09
        Dim RowHeight = (GridData.WriteFontHeight * 2) + (GridData.WriteFontHeight / 4)
        Dim RowTextPosX = (RowHeight - GridData.WriteFontHeight) / 2
        Dim NewWidthUnit = FontWidthUnit / TextWidthUnit.Width
        Dim GridColSub = FontWidthUnit * 2
        'ADDTAG_END

        If GridData.GridTitle.Length > 0 Then
            Dim TextEntity = New DBText
            TextEntity.TextString = GridData.GridTitle
            TextEntity.Layer = _LineLayer
            TextEntity.Height = GridData.WriteFontHeight
            TextEntity.ColorIndex = 256

            'ModTAG, 2023.12.09
            TextEntity.Position = New Point3d(X + FontWidthUnit, Y + RowTextPosX, Z)
            Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
            BlockRecord.AppendEntity(TextEntity)
            Trans.AddNewlyCreatedDBObject(TextEntity, True)
        End If

        'ADDTAG_BEGIN, 2023.12.07
        Dim Col1 = GetCol(GridData, "비고")    '비고 열
        ' GetCol returns -1 for a missing field, and each use below is guarded by that value.
        Dim Col2 = GetCol(GridData, "산식")     '산식 열
        Dim Col3 = GetCol(GridData, "단위")    '단위 열
        'ADDTAG_END

        Dim ColWidth = New Double(ColCount) {}
        ' The widths are rescaled from GridData as in Print, and all Cols columns are drawn.
        For ColIndex = 0 To ColCount
            ColWidth(ColIndex) = (GridData.ColWidths(ColIndex) * NewWidthUnit) + GridColSub
        Next

        For RowIndex = 0 To RowCount
            Dim LayerName = String.Empty
            Dim UnitName = String.Empty

            ' Without a "비고" column LayerName stays empty, so no row sends its formula to a layer.
            If Col1 > -1 Then '비고 열이 > -1
                LayerName = MainSan.GetRemarkLayerName(CStr(GridData.Datas(RowIndex, Col1)))
                If LayerName.Length > 0 Then '레이어 명 있을 경우
                    Layer.CreateLayerSolNumberType(Trans, CadDB, LayerTable, LayerName)
                End If
            End If
            If Col3 > -1 Then
                UnitName = CStr(GridData.Datas(RowIndex, Col3))   '단위 열이 > -1 단위 명 가져오기
            End If

            X = StartPoint.X

            For ColIndex = 0 To ColCount
                Dim CurColWidth = ColWidth(ColIndex)
                WriteTextBox(Trans, BlockRecord, X, Y, CurColWidth, RowHeight)  'Box

                Dim BoxText = CStr(GridData.Datas(RowIndex, ColIndex))
                Dim XWriteFormula = ColIndex = Col2 AndAlso LayerName.Length > 0    '산식열, 레이어 명 있을 경우
                ' AndAlso binds tighter than OrElse, so a cell is drawn when it is non-blank or
                ' when it is the formula cell of a row with a layer. A blank formula cell is still
                ' drawn in that case.
                If Not BoxText Is Nothing AndAlso BoxText.Trim.Length > 0 OrElse XWriteFormula Then 'GridData.Datas Null이 아니거나 산식열, 레이어 명 있을 경우 실행
                    Dim DbTextEntity = New DBText
                    Dim TextEntity = DbTextEntity
                    TextEntity.TextString = CStr(GridData.Datas(RowIndex, ColIndex))

                    If XWriteFormula Then   '산식 열
                        TextEntity.Layer = LayerName

                        ' The blank formula is written as "0", so a row with a layer always
                        ' produces a text on that layer.
                        If TextEntity.TextString.Length = 0 Then
                            TextEntity.TextString = "0"
                        End If
                    Else
                        TextEntity.Layer = _LineLayer
                    End If

                    TextEntity.Height = GridData.WriteFontHeight
                    TextEntity.ColorIndex = 256

                    TextEntity.Position = New Point3d(X + FontWidthUnit, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                    Common.AutoCad.Version.SetTextStyleId(DbTextEntity, TextStyleId)
                    BlockRecord.AppendEntity(DbTextEntity)
                    Trans.AddNewlyCreatedDBObject(DbTextEntity, True)

                    'ADDED, 2023.12.10
                    If Not UnitName.Length = 0 Then
                        ' The unit is written to every text of the row, not only the formula,
                        ' whenever a "단위" column exists and the row's unit is non-empty.
                        ExtDict.SetEntityEntryValue(Trans, DbTextEntity, UnitName)
                    End If
                    'ADDED_END
                End If
                X += CurColWidth
            Next
            Y -= RowHeight
        Next
    End Sub

    'ADDTAG, 2023.12.11, 공종별 루프 내에서 출력되는 개별 단가표 출력
    Public Sub PrintOfCodeNameSizeUnit(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal BlockRecord As BlockTableRecord, ByVal LayerTable As LayerTable, ByVal StartPoint As Point3d, ByVal TextStyleId As ObjectId,
                     ByVal GridData As GridData)
        ' Draws a per-item table. The "수량" cell of each row whose code is 11 characters long goes
        ' on the layer "-0002" and gets CODE, NAME, SIZE, UNIT and, when present, "공종" entries.
        ' All other texts are plain.
        Dim FontWidthUnit = SolTextStyle.GetWidth(GridData.WriteFontHeight, TextStyleId)
        Dim TextWidthUnit = GetTextWidthUnit(GridData.FontName, GridData.FontSize)

        Dim X = StartPoint.X
        Dim Y = StartPoint.Y
        Dim Z = StartPoint.Z

        Dim RowCount = GridData.Rows - 1
        Dim ColCount = GridData.Cols - 1

        'ADDTAG_BEGIN, 2023.12.09
        Dim RowHeight = (GridData.WriteFontHeight * 2) + (GridData.WriteFontHeight / 4)
        Dim RowTextPosX = (RowHeight - GridData.WriteFontHeight) / 2
        Dim NewWidthUnit = FontWidthUnit / TextWidthUnit.Width
        Dim GridColSub = FontWidthUnit * 2
        'ADDTAG_END

        If GridData.GridTitle.Length > 0 Then
            Dim TextEntity = New DBText
            TextEntity.TextString = GridData.GridTitle
            TextEntity.Layer = _LineLayer
            TextEntity.Height = GridData.WriteFontHeight
            TextEntity.ColorIndex = 256

            'ModTAG, 2023.12.09
            TextEntity.Position = New Point3d(X + FontWidthUnit, Y + RowTextPosX, Z)
            Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
            BlockRecord.AppendEntity(TextEntity)
            Trans.AddNewlyCreatedDBObject(TextEntity, True)
        End If

        ' The layer is created once, before the rows, whether or not any row uses it.
        Layer.CreateLayerSolNumberType(Trans, CadDB, LayerTable, "-0002")

        'ADDTAG_BEGIN, 2023.12.10
        Dim ColIndexKind = GetCol(GridData, "공종")
        ' Only "공종" is optional. The other columns are read without a -1 check, so the grid must
        ' contain all of them.
        Dim HasKind As Boolean = ColIndexKind > -1
        Dim ColIndexConstKind = GetCol(GridData, "자재코드")
        Dim ColIndexName = GetCol(GridData, "명칭")
        Dim ColIndexSize = GetCol(GridData, "규격")
        Dim ColIndexUnit = GetCol(GridData, "단위")
        Dim ColIndexQty = GetCol(GridData, "수량")
        'ADDTAG_END

        Dim ColWidths() As Double = New Double(ColCount) {}
        For ColIndex = 0 To ColCount
            ColWidths(ColIndex) = (GridData.ColWidths(ColIndex) * NewWidthUnit) + GridColSub 'Width
        Next

        For RowIndex = 0 To RowCount
            Dim KindValue = CStr(If(HasKind, GridData.Datas(RowIndex, ColIndexKind), String.Empty))
            Dim CodeValue = CStr(GridData.Datas(RowIndex, ColIndexConstKind))
            Dim NameValue = CStr(GridData.Datas(RowIndex, ColIndexName))
            Dim SizeValue = CStr(GridData.Datas(RowIndex, ColIndexSize))
            Dim UnitValue = CStr(GridData.Datas(RowIndex, ColIndexUnit))
            ' A row counts as KCN only when its code has exactly 11 characters. A Nothing code
            ' cell would throw on Length.
            Dim IsKCN = CodeValue.Length = 11 'ADDTAG, 2023.12.10

            X = StartPoint.X

            'ADDTAG, 2023.11.07
            For ColIndex = 0 To ColCount
                Dim ColWidth = ColWidths(ColIndex)

                'ModTAG, 2023.11.07
                WriteTextBox(Trans, BlockRecord, X, Y, ColWidth, RowHeight)  'Box

                Dim BoxText = CStr(GridData.Datas(RowIndex, ColIndex))
                ' XWriteKSN marks the quantity column. It only has an effect together with IsKCN.
                Dim XWriteKSN = ColIndex = ColIndexQty  '수량열
                If Not BoxText Is Nothing AndAlso BoxText.Trim.Length > 0 Then
                    Dim DbTextEntity = New DBText
                    Dim TextEntity = DbTextEntity

                    TextEntity.TextString = CStr(GridData.Datas(RowIndex, ColIndex))
                    If XWriteKSN AndAlso IsKCN Then
                        TextEntity.Layer = "-0002"
                        ' ADDED, 2023.11.02
                        ' 값이 null일 경우 블럭 속성에서 인식 못하는 문제가 있음
                        ' null일 경우 0 으로 치환해야함
                        If TextEntity.TextString.Length = 0 Then
                            TextEntity.TextString = "0"
                        End If
                    Else
                        TextEntity.Layer = _LineLayer
                    End If

                    TextEntity.Height = GridData.WriteFontHeight
                    TextEntity.ColorIndex = 256

                    TextEntity.Position = New Point3d(X + FontWidthUnit, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                    Common.AutoCad.Version.SetTextStyleId(DbTextEntity, TextStyleId)
                    BlockRecord.AppendEntity(DbTextEntity)
                    Trans.AddNewlyCreatedDBObject(DbTextEntity, True)

                    'ADDTAG, 202310.07 -------------------------------------------------------------------------
                    ' Set Extension Dictionary Values
                    'ADDED, 2023.12.10
                    If XWriteKSN AndAlso IsKCN Then
                        ' The entries are written one at a time with SetEntityValue. "공종" is added
                        ' only when that column exists and holds text, and no "VALUE" entry is
                        ' written here.
                        If HasKind AndAlso KindValue.Trim.Length > 0 Then
                            Dim ValueKind = New ExtDict.KeyValue("공종", KindValue, String.Empty)

                            ExtDict.SetEntityValue(Trans, DbTextEntity, ValueKind)
                        End If

                        Dim ValueCode = New ExtDict.KeyValue("CODE", CodeValue, String.Empty)
                        Dim ValueName = New ExtDict.KeyValue("NAME", NameValue, String.Empty)
                        Dim ValueSize = New ExtDict.KeyValue("SIZE", SizeValue, String.Empty)
                        Dim ValueUnit = New ExtDict.KeyValue("UNIT", UnitValue, String.Empty)

                        ExtDict.SetEntityValue(Trans, DbTextEntity, ValueCode)
                        ExtDict.SetEntityValue(Trans, DbTextEntity, ValueName)
                        ExtDict.SetEntityValue(Trans, DbTextEntity, ValueSize)
                        ExtDict.SetEntityValue(Trans, DbTextEntity, ValueUnit)
                    End If
                    'ADDED_END
                    '-------------------------------------------------------------------------------------------
                End If
                X += ColWidth
            Next
            Y -= RowHeight
        Next
    End Sub

    '식별코드
    Public Sub PrintOfConstKindRemarkFormula(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal BlockRecord As BlockTableRecord, ByVal LayerTable As LayerTable, ByVal StartPoint As Point3d, ByVal TextStyleId As ObjectId,
                     ByVal GridData As GridData)

        ' Uses fixed column positions 0 to 7 (code, name, size, unit, qty, formula, remark, layer)
        ' and draws columns 0 to 6. The layer name comes from the code cell through
        ' MainSan.GetRemarkLayerName. When it is non-empty, both the code cell and the remark cell
        ' go on that layer, the remark cell is drawn even when blank (as "0"), and both get a
        ' six-entry ExtDict list.
        Dim FontWidthUnit = SolTextStyle.GetWidth(GridData.WriteFontHeight, TextStyleId)
        Dim TextWidthUnit = GetTextWidthUnit(GridData.FontName, GridData.FontSize)

        Dim X = StartPoint.X
        Dim Y = StartPoint.Y
        Dim Z = StartPoint.Z

        Dim RowCount = GridData.Rows - 1

        'ADDTAG_BEGIN, 2023.12.09
        Dim RowHeight = (GridData.WriteFontHeight * 2) + (GridData.WriteFontHeight / 4)
        Dim RowTextPosX = (RowHeight - GridData.WriteFontHeight) / 2
        Dim NewWidthUnit = FontWidthUnit / TextWidthUnit.Width
        Dim GridColSub = FontWidthUnit * 2
        'ADDTAG_END

        If GridData.GridTitle.Length > 0 Then
            Dim TextEntity = New DBText
            TextEntity.TextString = GridData.GridTitle
            TextEntity.Layer = _LineLayer
            TextEntity.Height = GridData.WriteFontHeight
            TextEntity.ColorIndex = 256

            TextEntity.Position = New Point3d(X + FontWidthUnit, Y + RowTextPosX, Z) 'ModTAG, 2023.12.09
            Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
            BlockRecord.AppendEntity(TextEntity)
            Trans.AddNewlyCreatedDBObject(TextEntity, True)
        End If

        ' These positions are fixed, so GridData must have at least eight columns in exactly this
        ' order. GridData.Cols and the field names are not consulted.
        Const _ConstKind As Integer = 0 : Const _Kind As Integer = 1 : Const _Size As Integer = 2 : Const _Unit As Integer = 3 : Const _Qty As Integer = 4
        Const _Formula As Integer = 5 : Const _Remark As Integer = 6 : Const _Layer As Integer = 7
        Dim ColIndexes() As Integer = {_ConstKind, _Kind, _Size, _Unit, _Qty, _Formula, _Remark}
        ' ColWidths(7) declares eight slots, 0 to 7. Slot 7 stays 0 because column 7 is read as
        ' data but never drawn.
        Dim ColWidths(7) As Double

        For Each index In ColIndexes
            ColWidths(index) = (GridData.ColWidths(index) * NewWidthUnit) + GridColSub
        Next

        For RowIndex = 0 To RowCount
            Dim ConstKindValue = CStr(GridData.Datas(RowIndex, _ConstKind))
            ' The layer name is derived from the code column here, whereas PrintOfRemarkFormula
            ' derives it from "비고".
            Dim LayerName = MainSan.GetRemarkLayerName(ConstKindValue)
            Dim KindValue = CStr(GridData.Datas(RowIndex, _Kind)) 'ADDTAG, 2023.12.10
            Dim SizeValue = CStr(GridData.Datas(RowIndex, _Size)) 'ADDTAG, 2023.12.10
            Dim UnitValue = CStr(GridData.Datas(RowIndex, _Unit)) 'ADDTAG, 2023.12.10
            Dim QtyValue = CStr(GridData.Datas(RowIndex, _Qty)) 'ADDTAG, 2023.12.10
            Dim FormulaValue = CStr(GridData.Datas(RowIndex, _Formula)) 'ADDTAG, 2023.12.10
            Dim RemarkValue = CStr(GridData.Datas(RowIndex, _Remark)) 'ADDTAG, 2023.12.10
            Dim LayerValue = CStr(GridData.Datas(RowIndex, _Layer)) 'ADDTAG, 2023.12.10
            Dim RowValues() As String = {ConstKindValue, KindValue, SizeValue, UnitValue, QtyValue, FormulaValue, RemarkValue, LayerValue}

            If LayerName.Length > 0 Then
                Layer.CreateLayerSolNumberType(Trans, CadDB, LayerTable, LayerName)
            End If

            X = StartPoint.X
            For Each ColIndex In ColIndexes
                Dim ColWidth = ColWidths(ColIndex)

                WriteTextBox(Trans, BlockRecord, X, Y, ColWidth, RowHeight) 'Box

                Dim BoxText = RowValues(ColIndex)
                ' XWriteFormula covers the remark cell and XWriteKSN the code cell, and both
                ' depend on the same LayerName.
                Dim XWriteFormula = ColIndex = _Remark AndAlso LayerName.Length > 0
                Dim XWriteKSN = ColIndex = _ConstKind AndAlso LayerName.Length > 0

                If Not BoxText Is Nothing AndAlso BoxText.Trim.Length > 0 OrElse XWriteFormula Then
                    Dim DbTextEntity = New DBText
                    Dim TextEntity = DbTextEntity
                    TextEntity.TextString = BoxText

                    If XWriteKSN OrElse XWriteFormula Then
                        TextEntity.Layer = LayerName

                        If XWriteFormula AndAlso TextEntity.TextString.Length = 0 Then
                            TextEntity.TextString = "0"
                        End If
                    Else
                        TextEntity.Layer = _LineLayer
                    End If

                    TextEntity.Height = GridData.WriteFontHeight
                    TextEntity.ColorIndex = 256

                    TextEntity.Position = New Point3d(X + FontWidthUnit, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                    Common.AutoCad.Version.SetTextStyleId(DbTextEntity, TextStyleId)
                    BlockRecord.AppendEntity(DbTextEntity)
                    Trans.AddNewlyCreatedDBObject(DbTextEntity, True)

                    'ADDTAG, 2023.10.07 -------------------------------------------------------------------------
                    ' Set Extension Dictionary Values
                    If QtyValue.Length > 0 Then
                        ' The quantity becomes the entry value of every text drawn in the row
                        ' whenever it is non-empty.
                        ExtDict.SetEntityEntryValue(Trans, DbTextEntity, QtyValue)
                    End If

                    ' The stored values come from these columns: "공종" from column 7, CODE from
                    ' column 1, NAME from column 2, SIZE from column 3 and UNIT from column 4.
                    ' "VALUE" stays empty.
                    If XWriteKSN OrElse XWriteFormula Then
                        Dim ValueKind = New ExtDict.KeyValue("공종", LayerValue, String.Empty)

                        Dim ValueCode = New ExtDict.KeyValue("CODE", KindValue, String.Empty)
                        Dim ValueName = New ExtDict.KeyValue("NAME", SizeValue, String.Empty)
                        Dim ValueSize = New ExtDict.KeyValue("SIZE", UnitValue, String.Empty)
                        Dim ValueUnit = New ExtDict.KeyValue("UNIT", QtyValue, String.Empty)

                        Dim ValueValue = New ExtDict.KeyValue("VALUE", String.Empty, String.Empty)

                        Dim Values = New List(Of ExtDict.KeyValue) From {ValueKind, ValueCode, ValueName, ValueSize, ValueUnit, ValueValue}
                        ExtDict.SetEntityValues(Trans, DbTextEntity, Values)
                    End If
                    '--------------------------------------------------------------------------------------------
                End If
                X += ColWidth
            Next
            Y -= RowHeight
        Next
    End Sub

    '식별코드
    Public Sub PrintOfConstKindRemarkFormulaSumLoop(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal BlockRecord As BlockTableRecord, ByVal LayerTable As LayerTable, ByVal StartPoint As Point3d, ByVal TextStyleId As ObjectId,
                     ByVal GridData As GridData)

        ' Like PrintOfConstKindRemarkFormula, with twelve fixed columns of which nine are drawn.
        ' Only the code cell is sent to the derived layer, and only it gets ExtDict entries. Blank
        ' cells never produce text here. The current quantity becomes the entry value of every
        ' text in its row.
        Dim FontWidthUnit = SolTextStyle.GetWidth(GridData.WriteFontHeight, TextStyleId)
        Dim TextWidthUnit = GetTextWidthUnit(GridData.FontName, GridData.FontSize)

        Dim X = StartPoint.X
        Dim Y = StartPoint.Y
        Dim Z = StartPoint.Z

        Dim RowCount = GridData.Rows - 1

        'ADDTAG_BEGIN, 2023.12.09
        Dim RowHeight = (GridData.WriteFontHeight * 2) + (GridData.WriteFontHeight / 4)
        Dim RowTextPosX = (RowHeight - GridData.WriteFontHeight) / 2
        Dim NewWidthUnit = FontWidthUnit / TextWidthUnit.Width
        Dim GridColSub = FontWidthUnit * 2
        'ADDTAG_END

        If GridData.GridTitle.Length > 0 Then
            Dim TextEntity = New DBText
            TextEntity.TextString = GridData.GridTitle
            TextEntity.Layer = _LineLayer
            TextEntity.Height = GridData.WriteFontHeight
            TextEntity.ColorIndex = 256

            TextEntity.Position = New Point3d(X + FontWidthUnit, Y + RowTextPosX, Z) 'ModTAG, 2023.12.09
            Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
            BlockRecord.AppendEntity(TextEntity)
            Trans.AddNewlyCreatedDBObject(TextEntity, True)
        End If

        'ADDTAG_BEGIN, 2023.11.09
        'ColIndexes 추가 순서에 따라서 인덱스가 변경됩니다. 본 프로그램 전용입니다.
        Const _ConstKind As Integer = 0
        ' Columns 5, 6 and 11 are read into RowValues but not drawn. Column 11 feeds only the "공종"
        ' ExtDict value.
        Const _Kind As Integer = 1
        Const _Size As Integer = 2
        Const _Unit As Integer = 3
        Const _CurQty As Integer = 4
        Const _Adp As Integer = 5
        Const _No As Integer = 6
        Const _Qty As Integer = 7
        Const _Formula As Integer = 8
        Const _Remark As Integer = 9
        Const _Layer As Integer = 10
        Const _SantList As Integer = 11
        ' Drawing order follows this array, and X advances only for listed columns, so adding,
        ' removing or reordering an entry shifts every column after it.
        Dim ColIndexes() As Integer = {_ConstKind, _Kind, _Size, _Unit, _CurQty, _Qty, _Formula, _Remark, _Layer}
        ' Twelve slots. The widths of undrawn columns 5, 6 and 11 stay 0.
        Dim ColWidths(11) As Double

        For Each index In ColIndexes
            ColWidths(index) = (GridData.ColWidths(index) * NewWidthUnit) + GridColSub
        Next

        For RowIndex = 0 To RowCount
            Dim ConstKindValue = CStr(GridData.Datas(RowIndex, _ConstKind)) 'ADDTAG, 2023.12.10
            Dim LayerName = MainSan.GetRemarkLayerName(ConstKindValue)
            Dim KindValue = CStr(GridData.Datas(RowIndex, _Kind)) 'ADDTAG, 2023.12.10
            Dim SizeValue = CStr(GridData.Datas(RowIndex, _Size)) 'ADDTAG, 2023.12.10
            Dim UnitValue = CStr(GridData.Datas(RowIndex, _Unit)) 'ADDTAG, 2023.12.10
            Dim CurQtyValue = CStr(GridData.Datas(RowIndex, _CurQty)) 'ADDTAG, 2023.12.10
            Dim AdpValue = CStr(GridData.Datas(RowIndex, _Adp)) 'ADDTAG, 2023.12.10
            Dim NoValue = CStr(GridData.Datas(RowIndex, _No)) 'ADDTAG, 2023.12.10
            Dim QtyValue = CStr(GridData.Datas(RowIndex, _Qty)) 'ADDTAG, 2023.12.10
            Dim FormulaValue = CStr(GridData.Datas(RowIndex, _Formula)) 'ADDTAG, 2023.12.10
            Dim RemarkValue = CStr(GridData.Datas(RowIndex, _Remark)) 'ADDTAG, 2023.12.10
            Dim LayerValue = CStr(GridData.Datas(RowIndex, _Layer)) 'ADDTAG, 2023.12.10
            Dim SanListValue = CStr(GridData.Datas(RowIndex, _SantList)) 'ADDTAG, 2023.12.10

            Dim RowValues() As String = {ConstKindValue, KindValue, SizeValue, UnitValue, CurQtyValue, AdpValue, NoValue, QtyValue, FormulaValue, RemarkValue, LayerValue, SanListValue}

            If LayerName.Length > 0 Then
                Layer.CreateLayerSolNumberType(Trans, CadDB, LayerTable, LayerName)
            End If

            X = StartPoint.X
            For Each ColIndex In ColIndexes
                Dim ColWidth = ColWidths(ColIndex)

                WriteTextBox(Trans, BlockRecord, X, Y, ColWidth, RowHeight) 'Box

                Dim BoxText = RowValues(ColIndex)
                ' Unlike the previous method, the remark column is not routed here, and no "0" is
                ' written for blank cells.
                Dim XWriteKSN = ColIndex = _ConstKind AndAlso LayerName.Length > 0
                'ADDTAG_END

                If Not BoxText Is Nothing AndAlso BoxText.Trim.Length > 0 Then
                    Dim DbTextEntity = New DBText
                    Dim TextEntity = DbTextEntity
                    TextEntity.TextString = BoxText

                    'ADDTAG, 2023.11.09
                    If XWriteKSN Then
                        TextEntity.Layer = LayerName
                    Else
                        TextEntity.Layer = _LineLayer
                    End If

                    TextEntity.Height = GridData.WriteFontHeight
                    TextEntity.ColorIndex = 256

                    TextEntity.Position = New Point3d(X + FontWidthUnit, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                    Common.AutoCad.Version.SetTextStyleId(DbTextEntity, TextStyleId)
                    BlockRecord.AppendEntity(DbTextEntity)
                    Trans.AddNewlyCreatedDBObject(DbTextEntity, True)

                    'ADDED, 2023.11.09 ------------------------------------------------------------------
                    ' Set Extension Dictionary Values                                                   |
                    ' AutoCad Linetype과 ExtDict을 자동 설정                                            |
                    '-------------------------------------------------------------------------------------
                    If CurQtyValue.Length > 0 Then
                        ' The current quantity (column 4) is written here, not column 7.
                        ExtDict.SetEntityEntryValue(Trans, DbTextEntity, CurQtyValue)
                    End If

                    If XWriteKSN Then
                        ' "공종" comes from column 11, CODE from column 1, NAME from column 2, SIZE
                        ' from column 3 and UNIT from column 4. "VALUE" stays empty.
                        Dim ValueKind = New ExtDict.KeyValue("공종", SanListValue, String.Empty)

                        Dim ValueCode = New ExtDict.KeyValue("CODE", KindValue, String.Empty)
                        Dim ValueName = New ExtDict.KeyValue("NAME", SizeValue, String.Empty)
                        Dim ValueSize = New ExtDict.KeyValue("SIZE", UnitValue, String.Empty)
                        Dim ValueUnit = New ExtDict.KeyValue("UNIT", CurQtyValue, String.Empty)

                        Dim ValueValue = New ExtDict.KeyValue("VALUE", String.Empty, String.Empty)

                        Dim Values = New List(Of ExtDict.KeyValue) From {ValueKind, ValueCode, ValueName, ValueSize, ValueUnit, ValueValue}
                        ExtDict.SetEntityValues(Trans, DbTextEntity, Values)
                    End If
                    'ADDED_END_TAG ---------------------------------------------------------------------
                End If
                X += ColWidth
            Next
            Y -= RowHeight
        Next
    End Sub

    '노무재료경비
    Public Sub PrintOfDic(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal BlockRecord As BlockTableRecord, ByVal LayerTable As LayerTable, ByVal StartPoint As Point3d, ByVal TextStyleId As ObjectId,
                     ByVal GridData As GridData)

        ' Locates ten fields by name and draws nine of them, starting with "비고". "공종" is read only
        ' for the ExtDict list. When the remark yields a layer name, the remark text goes on that
        ' layer in colour 2 and gets CODE, NAME, SIZE, UNIT, "공종" and an empty "VALUE" entry.
        Dim FontWidthUnit = SolTextStyle.GetWidth(GridData.WriteFontHeight, TextStyleId)
        Dim TextWidthUnit = GetTextWidthUnit(GridData.FontName, GridData.FontSize)

        Dim X = StartPoint.X
        Dim Y = StartPoint.Y
        Dim Z = StartPoint.Z

        Dim RowCount = GridData.Rows - 1

        'ADDTAG_BEGIN, 2023.12.09
        Dim RowHeight = (GridData.WriteFontHeight * 2) + (GridData.WriteFontHeight / 4)
        Dim RowTextPosX = (RowHeight - GridData.WriteFontHeight) / 2
        Dim NewWidthUnit = FontWidthUnit / TextWidthUnit.Width
        Dim GridColSub = FontWidthUnit * 2
        'ADDTAG_END

        If GridData.GridTitle.Length > 0 Then
            Dim TextEntity = New DBText
            TextEntity.TextString = GridData.GridTitle
            TextEntity.Layer = _LineLayer
            TextEntity.Height = GridData.WriteFontHeight
            TextEntity.ColorIndex = 256

            TextEntity.Position = New Point3d(X + FontWidthUnit, Y + RowTextPosX, Z) 'ModTAG, 2023.12.09
            Common.AutoCad.Version.SetTextStyleId(TextEntity, TextStyleId)
            BlockRecord.AppendEntity(TextEntity)
            Trans.AddNewlyCreatedDBObject(TextEntity, True)
        End If

        Dim ColIndexRemark = GridData.GetFieldIndex("비고") '테이블 정보, 비고
        Dim ColIndexCode = GridData.GetFieldIndex("자재코드") '테이블 정보, 코드
        Dim ColIndexName = GridData.GetFieldIndex("명칭") '테이블 정보, 명칭
        Dim ColIndexSize = GridData.GetFieldIndex("규격") '테이블 정보, 규격
        Dim ColIndexUnit = GridData.GetFieldIndex("단위") '테이블 정보, 단위
        Dim ColIndexQty = GridData.GetFieldIndex("수량") '테이블 정보, 수량
        Dim ColIndexMat = GridData.GetFieldIndex("재료비") '테이블 정보, 재료비
        Dim ColIndexLab = GridData.GetFieldIndex("노무비") '테이블 정보, 노무비
        Dim ColIndexExp = GridData.GetFieldIndex("경비") '테이블 정보, 경비
        Dim ColIndexKind = GridData.GetFieldIndex("공종") '테이블 정보, 공종

        ' The order of this array sets the left-to-right order on the drawing, independent of the
        ' grid's column order.
        Dim ColIndexes() As Integer = {ColIndexRemark, ColIndexCode, ColIndexName, ColIndexSize, ColIndexUnit, ColIndexQty, ColIndexMat, ColIndexLab, ColIndexExp}
        ' The array holds one slot per grid column, so any field index in the grid fits.
        Dim ColWidths(GridData.Cols - 1) As Double
        ' Only the drawn columns get widths, and the other slots stay 0.
        For Each index In ColIndexes
            ColWidths(index) = (GridData.ColWidths(index) * NewWidthUnit) + GridColSub
        Next

        For RowIndex = 0 To RowCount
            Dim RemarkValue = CStr(GridData.Datas(RowIndex, ColIndexRemark))
            ' The layer name comes from the remark text, and the layer is created once per row
            ' before any cell of that row is drawn.
            Dim LayerName = MainSan.GetRemarkLayerName(RemarkValue)
            Dim ConstKindValue = CStr(GridData.Datas(RowIndex, ColIndexCode))
            Dim NameValue = CStr(GridData.Datas(RowIndex, ColIndexName))
            Dim SizeValue = CStr(GridData.Datas(RowIndex, ColIndexSize))
            Dim UnitValue = CStr(GridData.Datas(RowIndex, ColIndexUnit))
            Dim QtyValue = CStr(GridData.Datas(RowIndex, ColIndexQty))
            Dim MatValue = CStr(GridData.Datas(RowIndex, ColIndexMat))
            Dim LabValue = CStr(GridData.Datas(RowIndex, ColIndexLab))
            Dim ExpValue = CStr(GridData.Datas(RowIndex, ColIndexExp))
            Dim KindValue = CStr(GridData.Datas(RowIndex, ColIndexKind))

            Dim RowValues() As String = {RemarkValue, ConstKindValue, NameValue, SizeValue, UnitValue, QtyValue, MatValue, LabValue, ExpValue, KindValue}

            If LayerName.Length > 0 Then
                Layer.CreateLayerSolNumberType(Trans, CadDB, LayerTable, LayerName)
            End If

            X = StartPoint.X
            For Each ColIndex In ColIndexes
                Dim ColWidth = ColWidths(ColIndex)
                WriteTextBox(Trans, BlockRecord, X, Y, ColWidth, RowHeight) 'Box

                ' The cell text is read from the grid by the looked-up column index, so the grid's
                ' column order does not matter.
                Dim BoxText = CStr(GridData.Datas(RowIndex, ColIndex))
                ' Only the remark cell is routed to the layer. A blank remark draws no text even
                ' when a layer name exists, unlike the blank formula in PrintOfRemarkFormula.
                Dim XWriteFormula = ColIndex = ColIndexRemark AndAlso LayerName.Length > 0 'ModTAG, 2023.10.07

                If Not BoxText Is Nothing AndAlso BoxText.Trim.Length > 0 Then
                    Dim DbTextEntity = New DBText
                    Dim TextEntity = DbTextEntity
                    TextEntity.TextString = BoxText

                    If XWriteFormula Then
                        TextEntity.Layer = LayerName
                        TextEntity.ColorIndex = 2
                    Else
                        TextEntity.Layer = _LineLayer
                        TextEntity.ColorIndex = 256 'ADDTAG, 2023.10.15, 글자 색상
                    End If

                    TextEntity.Height = GridData.WriteFontHeight
                    TextEntity.Position = New Point3d(X + FontWidthUnit, Y - GridData.WriteFontHeight - RowTextPosX, Z)
                    Common.AutoCad.Version.SetTextStyleId(DbTextEntity, TextStyleId)
                    BlockRecord.AppendEntity(DbTextEntity)
                    Trans.AddNewlyCreatedDBObject(DbTextEntity, True)

                    'ADDTAG, 202310.07 -------------------------------------------------------------------------
                    ' Set Extension Dictionary Values
                    If XWriteFormula Then
                        ' All five values come from their own named columns, so no values are
                        ' shifted as in the fixed-position methods.
                        Dim ValueKind = New ExtDict.KeyValue("공종", KindValue, String.Empty) 'ADDTAG, 2023.10.30

                        Dim ValueCode = New ExtDict.KeyValue("CODE", ConstKindValue, String.Empty)
                        Dim ValueName = New ExtDict.KeyValue("NAME", NameValue, String.Empty)
                        Dim ValueSize = New ExtDict.KeyValue("SIZE", SizeValue, String.Empty)
                        Dim ValueUnit = New ExtDict.KeyValue("UNIT", UnitValue, String.Empty)

                        Dim ValueValue = New ExtDict.KeyValue("VALUE", String.Empty, String.Empty)

                        Dim Values = New List(Of ExtDict.KeyValue) From {ValueKind, ValueCode, ValueName, ValueSize, ValueUnit, ValueValue}
                        ExtDict.SetEntityValues(Trans, DbTextEntity, Values)
                    End If
                    '--------------------------------------------------------------------------------------------
                End If
                X += ColWidth
            Next
            Y -= RowHeight
        Next
    End Sub


    'ADDTAG, 2023.11.03
    Private Function GetCol(ByVal GridData As GridData, ByVal FieldName As String) As Integer

        ' Matching lowercases both names and returns the first matching column, or -1 when none
        ' matches. Example: FieldNames {"코드", "비고"} looked up with "비고" returns 1. The callers
        ' treat -1 as "column absent".
        For ColIndex = 0 To GridData.FieldNames.Length - 1
            If GridData.FieldNames(ColIndex).ToLower = FieldName.ToLower Then Return ColIndex
        Next
        Return -1
    End Function

    'ADDTAG, 2023.12.19
    Private Function GetEmSize(ByVal FontSize As Single) As Integer
        ' Converts a point size to pixels at 96 pixels per inch and 72 points per inch: 9 pt gives
        ' 12, and 10 pt gives 13.33, which CInt rounds to 13.
        Return CInt(96 * FontSize / 72)
    End Function

#Region "AutoCad"
    ''' <summary>
    ''' PolyLine 박스의 점 좌표를 xy 배열에 설정합니다.
    ''' </summary>
    ''' <param name="Box">폴리라인 박스</param>
    ''' <param name="Width">폭</param>
    ''' <param name="Height">높이</param>
    Public Shared Sub SetBoxPoints2d(ByVal Box As Polyline, ByVal X As Double, ByVal Y As Double, ByVal Width As Double, ByVal Height As Double)
        ' The vertices run top-left, top-right, bottom-right, bottom-left, so the box hangs below
        ' and to the right of (X, Y), matching the top-down row order. Zero bulge and zero widths
        ' give straight, thin edges. Closing the shape is left to the caller.
        Box.SetDatabaseDefaults()
        Box.AddVertexAt(0, New Autodesk.AutoCAD.Geometry.Point2d(X, Y), 0, 0, 0)
        Box.AddVertexAt(1, New Autodesk.AutoCAD.Geometry.Point2d(X + Width, Y), 0, 0, 0)
        Box.AddVertexAt(2, New Autodesk.AutoCAD.Geometry.Point2d(X + Width, Y - Height), 0, 0, 0)
        Box.AddVertexAt(3, New Autodesk.AutoCAD.Geometry.Point2d(X, Y - Height), 0, 0, 0)
    End Sub

    ''' <summary>
    ''' 텍스트 박스를 작성합니다.
    ''' </summary>
    ''' <param name="Trans">트랜잭션</param>
    ''' <param name="BlockRecord">블록테이블 레코드</param>
    ''' <param name="X">X 좌표</param>
    ''' <param name="Y">Y 좌표</param>
    ''' <param name="Width">폭</param>
    ''' <param name="Height">높이</param>
    ''' ADDTAG, 2023.08.30
    Public Shared Sub WriteTextBox(ByVal Trans As Transaction, ByVal BlockRecord As BlockTableRecord, ByVal X As Double, ByVal Y As Double, ByVal Width As Double, ByVal Height As Double)
        ' Each call adds one new polyline to the block record and to the transaction. Overlapping
        ' edges of neighbouring cells are drawn once by each cell.
        Dim BoxEntity = New Polyline
        Dim BoxEntityInfo = BoxEntity
        SetBoxPoints2d(BoxEntity, X, Y, Width, Height)

        ' Closed adds the fourth edge from the bottom-left back to the top-left vertex. Colour 62
        ' is set on the entity itself rather than left ByLayer.
        BoxEntityInfo.Closed = True
        BoxEntityInfo.ColorIndex = _LineColorIndex
        BoxEntityInfo.Layer = _LineLayer
        BlockRecord.AppendEntity(BoxEntity)
        Trans.AddNewlyCreatedDBObject(BoxEntity, True)
    End Sub

#End Region

    ''' <summary>
    ''' One input row for PrintArray. TextStrings holds the cell values in column order. TextEntity,
    ''' when set, is the DBText whose layer and properties the last-column text takes over.
    ''' </summary>
    Public Class RowTextData 'ADDTAG, 2023.11.03
        Public Position As Point3d
        Public TextStrings() As String
        Public TextEntity As DBText

        Public Sub New(ByVal TextStrings() As String)
            Me.TextStrings = TextStrings
            ' Setting TextEntity to Nothing means PrintArray never takes the KCN path for rows
            ' built with this constructor.
            Me.TextEntity = Nothing
        End Sub

        ''' <summary>
        ''' Rows built with this constructor take the KCN path only when TextEntity is not Nothing
        ''' and their last cell has text.
        ''' </summary>
        Public Sub New(ByVal Position As Point3d, ByVal TextStrings() As String, ByVal TextEntity As DBText)
            Me.Position = Position
            Me.TextStrings = TextStrings
            Me.TextEntity = TextEntity
        End Sub
    End Class
End Class
End Namespace
