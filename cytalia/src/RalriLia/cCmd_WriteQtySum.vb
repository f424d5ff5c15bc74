' Builds quantity summary tables as plain text in the current drawing's space from formulas
' grouped by code. Run collects the code/formula lists, opens the work database's two tables for
' lookups and asks for an insertion point. It then calls Make_Basic for one table or
' Make_PerSymbolColor for one table per colour group. Each code is resolved to name, size, unit
' and premium through GetCodeSet, which caches the result. Its formula is evaluated into a
' quantity, and WriteTexts draws the rows inside a closed boundary, all within one transaction
' that is committed only after every table is drawn.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin.AutoCad
Imports cytalia.Common
Imports cytalia.Common.AutoCad
Imports cytalia.Sol.SolDatabase
Imports cytalia.Sol
Imports Microsoft.Office.Interop.Access
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor

Namespace RalriLia
    ''' <summary>
    ''' Holds per-run state in fields rather than parameters, so Run must set the editor, recordsets
    ''' and insert point before either Make_ method runs, and the Make_ methods must open _Trans
    ''' before WriteTexts uses it.
    ''' </summary>
    Friend Class cCmd_WriteQtySum

        Private _CommandDescription As String
        Private _ED As Editor
        ''' <summary>
        ''' Opened and disposed by each Make_ method; WriteTexts adds every entity through it, so
        ''' nothing reaches the drawing until Commit.
        ''' </summary>
        Private _Trans As Transaction
        Private _CadDB As Database

        ''' <summary>
        ''' Filled only for the per-colour options, while _CodeFormulaList is filled only for Basic;
        ''' each Make_ method reads just its own list.
        ''' </summary>
        Private _ColorPerCodeFormulaList As List(Of cNordatoText.ColorPerCodeFormula)
        Private _CodeFormulaList As List(Of cNordatoText.CodeFormula)

        ''' <summary>
        ''' Opened in Run and closed in its Finally block in reverse order: recordsets first, then
        ''' the database.
        ''' </summary>
        Private _MainDB As Dao.Database
        Private _MainDicRS, _MainSanRS As Dao.Recordset
        ''' <summary>
        ''' Lookup cache keyed by code, recreated at the start of each Make_ method, so a code
        ''' repeated in several groups hits the recordsets once.
        ''' </summary>
        Private _CodeSetHash As Dictionary(Of String, _Item)

        ''' <summary>
        ''' Starts as the picked point; WriteTexts moves it after each table so the next colour
        ''' group is placed below or to the right.
        ''' </summary>
        Private _InsertPoint As Point3d

        Private _TextLayerName As String        'CAD text 레이어 명
        Private _TextHeight As Double           'CAD text 높이
        Private _TextUnitWidth As Double        'CAD text 폭

        ''' <summary>
        ''' Column widths accumulated over every row of every table before drawing, so all tables of
        ''' one run share the same column layout.
        ''' </summary>
        Private _TextMaxWidth As _ItemWidth

        Private _RunOption As RunOption
        ''' <summary>
        ''' When True, WriteTexts adds a coloured title line above the rows and makes the boundary
        ''' two text heights taller.
        ''' </summary>
        Private _IsColorText As Boolean


        ''' <summary>
        ''' Basic writes one table; the two per-colour options write one table per colour group,
        ''' stacked down or laid side by side.
        ''' </summary>
        Public Enum RunOption
            Basic = 0
            PerSymbolColor_Vertical = 1
            PerSymbolColor_Horizental = 2
        End Enum

        ''' <summary>
        ''' Returns False when the user cancels a selection or the point prompt, or when the work
        ''' file is missing or not the expected database type. Errors raised while building tables
        ''' are reported on the command line, and False is returned.
        ''' </summary>
        Public Function Run(ByVal RunOption As RunOption) As Boolean

            _RunOption = RunOption


            _ED = Application.DocumentManager.MdiActiveDocument.Editor
            Dim TextObj As New cNordatoText

            ' A Nothing list means the user cancelled the selection, so the command stops before
            ' touching any file.
            Select Case _RunOption
                Case RunOption.Basic
                    _CommandDescription = "캐드 수량 집계표(자재)"
                    _CodeFormulaList = TextObj.GetNordaToTextList_ByUser()
                    If _CodeFormulaList Is Nothing Then Return False
                    _IsColorText = False
                Case RunOption.PerSymbolColor_Horizental, RunOption.PerSymbolColor_Vertical
                    If _RunOption = cytalia.RalriLia.cCmd_WriteQtySum.RunOption.PerSymbolColor_Horizental Then
                        _CommandDescription = "캐드 수량 집계표(부호색상별 가로)(자재)"
                    Else
                        _CommandDescription = "캐드 수량 집계표(부호색상별 세로)(자재)"
                    End If
                    _ColorPerCodeFormulaList = TextObj.GetNordaToTextList_PerSymbolColor_ByUser()
                    If _ColorPerCodeFormulaList Is Nothing Then Return False
                    _IsColorText = True
            End Select

            ' An empty path means no work file is available, and the command ends silently.
            Dim WorkFilePath As String
            WorkFilePath = gfGetWorkFile()
            If WorkFilePath.Length = 0 Then
                Return False
            End If

            If gfIsOldSolDB(WorkFilePath) = False Then
                MsgBox("솔문 메인사전/공사 파일이 아닙니다." & vbCrLf & vbCrLf & WorkFilePath, MsgBoxStyle.Information, "RalviVan")
                Return False
            End If

            ' The picked point becomes the top-left corner of the first table's boundary.
            Dim PPO As New PromptPointOptions(vbLf & " 삽입점을 선택하세요!")
            Dim PPR As PromptPointResult = _ED.GetPoint(PPO)
            If PPR.Status <> PromptStatus.OK Then
                Return False
            End If

            _InsertPoint = PPR.Value

            Try
                _MainDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(WorkFilePath)
                _MainDicRS = _MainDB.OpenRecordset("사전")
                _MainSanRS = _MainDB.OpenRecordset("산목")

                ' Both Seek calls in GetCodeSet depend on this index being set first; without it
                ' the recordsets cannot be searched by code.
                _MainDicRS.Index = "sIndex3"
                _MainSanRS.Index = "sIndex3"

                ' Any exception from the builders, including a rethrow after their own cleanup,
                ' lands in the Catch below, so the recordsets are still closed.
                Select Case _RunOption
                    Case RunOption.Basic
                        Make_Basic()
                    Case RunOption.PerSymbolColor_Horizental, RunOption.PerSymbolColor_Vertical
                        Make_PerSymbolColor()
                End Select

                _ED.WriteMessage(vbLf + _CommandDescription + " 완료!")
                Return True

            Catch ex As Exception
                _ED.WriteMessage(vbLf + _CommandDescription + " 오류! " & ex.Message)
                Return False

            Finally
                If _MainSanRS IsNot Nothing Then _MainSanRS.Close() : _MainSanRS = Nothing
                If _MainDicRS IsNot Nothing Then _MainDicRS.Close() : _MainDicRS = Nothing
                If _MainDB IsNot Nothing Then _MainDB.Close() : _MainDB = Nothing
            End Try

        End Function

        ''' <summary>
        ''' Writes a single table: a header row, then one row per code formula in list order;
        ''' duplicates produce duplicate rows.
        ''' </summary>
        Private Function Make_Basic() As Boolean

            _CadDB = _ED.Document.Database

            _Trans = _CadDB.TransactionManager.StartTransaction()

            Dim MeterObj As New cytalia.Common.AutoCad.ProgressMeter

            Try
                _TextLayerName = "!임시텍스트"
                _TextHeight = GetWriteTextHeight()
                ' The layer is opened for write so the helper can add the temporary text layer
                ' with colour 255 when it is absent.
                Dim LayerTable As LayerTable = _Trans.GetObject(_CadDB.LayerTableId, OpenMode.ForWrite)
                Layer.CreateLayer(_Trans, _CadDB, LayerTable, _TextLayerName, 255)

                Dim TextStyleRecordId As ObjectId = SolTextStyle.CreateStyleSolArial(_Trans, _CadDB.TextStyleTableId)
                ' The unit width of the text style at this height is the spacing unit for columns,
                ' margins and gaps.
                _TextUnitWidth = SolTextStyle.GetWidth(_TextHeight, TextStyleRecordId)

                Dim MeterCount As Integer = _CodeFormulaList.Count

                ' Clamped to 1 so an empty formula list still gives the meter a valid limit; the
                ' table then holds only the header.
                If MeterCount < 1 Then MeterCount = 1
                MeterObj.SetLimit(MeterCount)
                MeterObj.Start("수량 집계표 쓰기...")

                _CodeSetHash = New Dictionary(Of String, _Item)
                _TextMaxWidth = New _ItemWidth(_TextUnitWidth)
                Dim ItemTextList As New List(Of _ItemText)

                ' Header labels go through CompareSet like data rows, so a column is never
                ' narrower than its title.
                Dim TextSet As New _ItemText
                TextSet.Code = "코드"
                TextSet.Name = "명칭"
                TextSet.Size = "규격"
                TextSet.Unit = "단위"
                TextSet.SanQty = "산출수량"
                TextSet.ItemPremium = "할증"
                TextSet.Qty = "수량"
                ItemTextList.Add(TextSet)
                _TextMaxWidth.CompareSet(TextSet)

                For Each CodeFormula As cNordatoText.CodeFormula In _CodeFormulaList
                    MeterObj.MeterProgress()

                    Dim ItemSet As _Item = GetCodeSet(CodeFormula.Code)

                    ' The formula is evaluated and rounded down to 4 decimals; for example,
                    ' 10.12345 becomes 10.1234.
                    Dim SanQty As Double = CDbl(MathF.Round(CDec(Sol.SolGlobal.gCalc.Evaluate(CodeFormula.Formula)), 4, MathF.RoundMode.RoundDown))

                    Dim SetText As New _ItemText
                    SetText.Code = ItemSet.Code
                    SetText.Name = ItemSet.Name
                    SetText.Size = ItemSet.Size
                    SetText.Unit = ItemSet.Unit
                    SetText.SanQty = SanQty
                    SetText.ItemPremium = ItemSet.ItemPremium
                    ' Quantity is the calculated amount times one plus the premium, rounded down
                    ' to 3 decimals; for example, 10.1234 with premium 0.03 gives 10.427102, which
                    ' becomes 10.427.
                    SetText.Qty = MathF.Round(CDec(SanQty * (1 + ItemSet.ItemPremium)), 3, MathF.RoundMode.RoundDown)

                    ItemTextList.Add(SetText)
                    _TextMaxWidth.CompareSet(SetText)
                Next

                MeterObj.Stop()

                ' The meter is restarted with one step for the drawing phase, because the
                ' row-building pass has consumed the previous limit.
                MeterObj.SetLimit(1)
                MeterObj.Start("수량 집계표 저장 중...")

                ' All rows use ByLayer colour; WriteTexts still gives the header row colour 2.
                WriteTexts(ItemTextList, TextStyleRecordId, ColorIndex:=gCAD_COLOR_BYLAYER)

                _Trans.Commit()

                Return True

            Catch ex As Exception
                Throw
            Finally
                MeterObj.Stop()    'meter 종료
                MeterObj.Dispose() 'meter 해제
                _Trans.Dispose()
            End Try

        End Function
        ''' <summary>
        ''' Uses two passes: the first builds every group's rows and widens the shared column
        ''' widths, and the second draws the groups. Every table therefore gets the final widths,
        ''' not the widths known so far.
        ''' </summary>
        Private Function Make_PerSymbolColor() As Boolean

            _CadDB = _ED.Document.Database

            _Trans = _CadDB.TransactionManager.StartTransaction()

            Dim MeterObj As New cytalia.Common.AutoCad.ProgressMeter

            Try
                _TextLayerName = "!임시텍스트"
                _TextHeight = GetWriteTextHeight()
                Dim LayerTable As LayerTable = _Trans.GetObject(_CadDB.LayerTableId, OpenMode.ForWrite)
                Layer.CreateLayer(_Trans, _CadDB, LayerTable, _TextLayerName, 255)

                Dim TextStyleRecordId As ObjectId = SolTextStyle.CreateStyleSolArial(_Trans, _CadDB.TextStyleTableId)
                _TextUnitWidth = SolTextStyle.GetWidth(_TextHeight, TextStyleRecordId)

                ' The limit is twice the group count: one step per group while building and one
                ' per group while drawing.
                MeterObj.SetLimit(_ColorPerCodeFormulaList.Count * 2)
                MeterObj.Start("쓰기...")

                _CodeSetHash = New Dictionary(Of String, _Item)
                _TextMaxWidth = New _ItemWidth(_TextUnitWidth)

                Dim TextSet As New _ItemText
                TextSet.Code = "코드"
                TextSet.Name = "명칭"
                TextSet.Size = "규격"
                TextSet.Unit = "단위"
                TextSet.SanQty = "산출수량"
                TextSet.ItemPremium = "할증"
                TextSet.Qty = "수량"

                ' The three arrays are indexed together, one slot per colour group in list order;
                ' an empty group list gives zero-length arrays, and nothing is drawn.
                Dim ArrTextList(_ColorPerCodeFormulaList.Count - 1) As List(Of _ItemText)
                Dim ArrColorIndex(_ColorPerCodeFormulaList.Count - 1) As Integer
                Dim ArrColorText(_ColorPerCodeFormulaList.Count - 1) As String

                Dim Index As Integer = -1

                For Each ColorPerCodeFormula As cNordatoText.ColorPerCodeFormula In _ColorPerCodeFormulaList
                    MeterObj.MeterProgress()

                    Dim ItemTextList As New List(Of _ItemText)
                    ' The same header object is shared by every group's list; it is only read
                    ' later, so sharing it is harmless.
                    ItemTextList.Add(TextSet)
                    _TextMaxWidth.CompareSet(TextSet)

                    For Each CodeFormula As cNordatoText.CodeFormula In ColorPerCodeFormula.CodeFormulaList
                        Dim ItemSet As _Item = GetCodeSet(CodeFormula.Code)

                        Dim SanQty As Double = CDbl(MathF.Round(CDec(Sol.SolGlobal.gCalc.Evaluate(CodeFormula.Formula)), 4, MathF.RoundMode.RoundDown))

                        Dim SetText As New _ItemText
                        SetText.Code = ItemSet.Code
                        SetText.Name = ItemSet.Name
                        SetText.Size = ItemSet.Size
                        SetText.Unit = ItemSet.Unit
                        SetText.SanQty = SanQty
                        SetText.ItemPremium = ItemSet.ItemPremium
                        SetText.Qty = MathF.Round(CDec(SanQty * (1 + ItemSet.ItemPremium)), 3, MathF.RoundMode.RoundDown)

                        ItemTextList.Add(SetText)
                        _TextMaxWidth.CompareSet(SetText)
                    Next

                    Index += 1
                    ArrTextList(Index) = ItemTextList
                    ArrColorIndex(Index) = ColorPerCodeFormula.ColorIndex
                    ArrColorText(Index) = ColorPerCodeFormula.ColorText
                Next

                ' Drawing order follows group order, and each WriteTexts call moves _InsertPoint,
                ' so groups appear in list order down or across.
                For IndexCount As Integer = 0 To ArrTextList.Length - 1
                    MeterObj.MeterProgress()
                    WriteTexts(ArrTextList(IndexCount), TextStyleRecordId, ArrColorIndex(IndexCount), ArrColorText(IndexCount))
                Next

                ArrTextList = Nothing
                ArrColorIndex = Nothing

                _Trans.Commit()

                Return True

            Catch ex As Exception
                Throw
            Finally
                MeterObj.Stop()
                MeterObj.Dispose()
                _Trans.Dispose()
            End Try


        End Function
        ''' <summary>
        ''' Draws one table at _InsertPoint: a closed boundary, an optional colour title, then one
        ''' line per item with the first item in colour 2. It then moves _InsertPoint for the next
        ''' table according to the run option.
        ''' </summary>
        Private Sub WriteTexts(ByRef TextList As List(Of _ItemText), ByVal TextStyleId As ObjectId, ByVal ColorIndex As Integer, Optional ByVal ColorText As String = "")

            Dim BlockTableRecord As BlockTableRecord = _Trans.GetObject(_CadDB.CurrentSpaceId, OpenMode.ForWrite)

            Dim StartPoint As Point3d = _InsertPoint

            'Boundary
            Dim BoundaryWidth As Double = _TextMaxWidth.GetMaxLength + (_TextUnitWidth * 2)

            ' Width is the summed column widths plus the gaps between columns plus one unit of
            ' margin on each side. Height allows two text heights per row plus one, and two more
            ' for a colour title; for example, 3 rows at height 200 give 1400, or 1800 with a
            ' title.
            Dim BoundaryHeight As Double

            If _IsColorText = False Then
                BoundaryHeight = (TextList.Count * 2 + 1) * _TextHeight
            Else
                BoundaryHeight = (TextList.Count * 2 + 1 + 2) * _TextHeight
            End If

            ' The rectangle's vertices run clockwise from the top-left insertion point, so the
            ' table extends right and downward.
            Dim Boundary As New Polyline
            With Boundary
                .SetDatabaseDefaults()
                .AddVertexAt(0, New Point2d(StartPoint.X, StartPoint.Y), 0, 0, 0)
                .AddVertexAt(1, New Point2d(StartPoint.X + BoundaryWidth, StartPoint.Y), 0, 0, 0)
                .AddVertexAt(2, New Point2d(StartPoint.X + BoundaryWidth, StartPoint.Y - BoundaryHeight), 0, 0, 0)
                .AddVertexAt(3, New Point2d(StartPoint.X, StartPoint.Y - BoundaryHeight), 0, 0, 0)
                .Closed = True
                .Layer = _TextLayerName
                .ColorIndex = ColorIndex
            End With

            BlockTableRecord.AppendEntity(Boundary)
            _Trans.AddNewlyCreatedDBObject(Boundary, True)

            Dim Y As Double
            Dim Z As Double

            '-색상 TEXT
            Y = StartPoint.Y - (_TextHeight * 2)
            ' The first baseline sits two text heights below the top edge, and every later line is
            ' a further two heights down.
            Z = StartPoint.Z

            ' The title uses the group's colour, and the rows below it are pushed down one line
            ' spacing.
            If _IsColorText = True Then

                Dim ColorTextObj As New DBText
                ColorTextObj.TextString = ColorText
                ColorTextObj.Height = _TextHeight
                ColorTextObj.Layer = _TextLayerName

                With ColorTextObj
                    Version.SetTextStyleId(ColorTextObj, TextStyleId)
                    .ColorIndex = ColorIndex
                    .Position = New Point3d(StartPoint.X + _TextUnitWidth, Y, Z)
                End With

                BlockTableRecord.AppendEntity(ColorTextObj)
                _Trans.AddNewlyCreatedDBObject(ColorTextObj, True)

                Y -= (_TextHeight * 2)
            End If

            ' Only the first list entry, which is always the header in both builders, gets colour
            ' 2; every later row is ByLayer.
            Dim FirstItem As Boolean = True

            For Each Item As _ItemText In TextList

                ' This is the left X of the current column; it starts one unit in from the
                ' boundary and advances by the column's max width plus one unit gap.
                Dim LineCenter As Double = StartPoint.X + _TextUnitWidth
                Dim ColorIndexValue As Integer
                If FirstItem = True Then
                    FirstItem = False
                    ColorIndexValue = 2
                Else
                    ColorIndexValue = gCAD_COLOR_BYLAYER
                End If

                Dim TextObj As DBText

                '코드 
                TextObj = New DBText
                With TextObj
                    .TextString = Item.Code
                    .Height = _TextHeight
                    .Layer = _TextLayerName
                    Version.SetTextStyleId(TextObj, TextStyleId)
                    .ColorIndex = ColorIndexValue
                    .Position = New Point3d(LineCenter, Y, Z)
                End With
                BlockTableRecord.AppendEntity(TextObj)
                _Trans.AddNewlyCreatedDBObject(TextObj, True)

                LineCenter += _TextMaxWidth.Code + _TextUnitWidth

                '명칭
                TextObj = New DBText
                With TextObj
                    .TextString = Item.Name
                    .Height = _TextHeight
                    .Layer = _TextLayerName
                    Version.SetTextStyleId(TextObj, TextStyleId)
                    .ColorIndex = ColorIndexValue
                    .Position = New Point3d(LineCenter, Y, Z)
                End With
                BlockTableRecord.AppendEntity(TextObj)
                _Trans.AddNewlyCreatedDBObject(TextObj, True)

                LineCenter += _TextMaxWidth.Name + _TextUnitWidth

                '규격
                TextObj = New DBText
                With TextObj
                    .TextString = Item.Size
                    .Height = _TextHeight
                    .Layer = _TextLayerName
                    Version.SetTextStyleId(TextObj, TextStyleId)
                    .ColorIndex = ColorIndexValue
                    .Position = New Point3d(LineCenter, Y, Z)
                End With
                BlockTableRecord.AppendEntity(TextObj)
                _Trans.AddNewlyCreatedDBObject(TextObj, True)

                LineCenter += _TextMaxWidth.Size + _TextUnitWidth

                '단위
                TextObj = New DBText
                With TextObj
                    .TextString = Item.Unit
                    .Height = _TextHeight
                    .Layer = _TextLayerName
                    Version.SetTextStyleId(TextObj, TextStyleId)
                    .ColorIndex = ColorIndexValue
                    .Position = New Point3d(LineCenter, Y, Z)
                End With
                BlockTableRecord.AppendEntity(TextObj)
                _Trans.AddNewlyCreatedDBObject(TextObj, True)

                LineCenter += _TextMaxWidth.Unit + _TextUnitWidth

                '산출수량
                TextObj = New DBText
                With TextObj
                    ' The numeric columns are drawn from the strings they were converted to when
                    ' the row was built.
                    .TextString = Item.SanQty
                    .Height = _TextHeight
                    .Layer = _TextLayerName
                    Version.SetTextStyleId(TextObj, TextStyleId)
                    .ColorIndex = ColorIndexValue
                    .Position = New Point3d(LineCenter, Y, Z)
                End With
                BlockTableRecord.AppendEntity(TextObj)
                _Trans.AddNewlyCreatedDBObject(TextObj, True)

                LineCenter += _TextMaxWidth.SanQty + _TextUnitWidth

                '할증
                TextObj = New DBText
                With TextObj
                    .TextString = Item.ItemPremium
                    .Height = _TextHeight
                    .Layer = _TextLayerName
                    Version.SetTextStyleId(TextObj, TextStyleId)
                    .ColorIndex = ColorIndexValue
                    .Position = New Point3d(LineCenter, Y, Z)
                End With
                BlockTableRecord.AppendEntity(TextObj)
                _Trans.AddNewlyCreatedDBObject(TextObj, True)

                LineCenter += _TextMaxWidth.ItemPremium + _TextUnitWidth

                '수량
                TextObj = New DBText
                With TextObj
                    .TextString = Item.Qty
                    .Height = _TextHeight
                    .Layer = _TextLayerName
                    Version.SetTextStyleId(TextObj, TextStyleId)
                    .ColorIndex = ColorIndexValue
                    .Position = New Point3d(LineCenter, Y, Z)
                End With
                BlockTableRecord.AppendEntity(TextObj)
                _Trans.AddNewlyCreatedDBObject(TextObj, True)

                LineCenter += _TextMaxWidth.Qty + _TextUnitWidth

                ' After the last row, Y ends one text height below the boundary's bottom edge,
                ' which gives the vertical option its gap to the next table.
                Y -= (_TextHeight * 2)
            Next

            ' For vertical stacking the next table starts at the final Y; for horizontal stacking
            ' it starts one unit to the right of this boundary at the same top. Basic leaves the
            ' point alone.
            Select Case _RunOption
                Case RunOption.PerSymbolColor_Vertical
                    _InsertPoint = New Point3d(StartPoint.X, Y, Z)
                Case RunOption.PerSymbolColor_Horizental
                    _InsertPoint = New Point3d(StartPoint.X + BoundaryWidth + _TextUnitWidth, StartPoint.Y, Z)
                Case RunOption.Basic
            End Select


        End Sub
        ''' <summary>
        ''' Resolves a code to its descriptive fields, searching the dictionary table first and the
        ''' second table only on a miss. Codes found in the second table get premium 0, and a code
        ''' found in neither keeps only the code, with empty text and premium 0.
        ''' </summary>
        Private Function GetCodeSet(ByVal Code As String) As _Item

            ' A code already resolved in this run is returned from the cache without seeking
            ' again.
            If _CodeSetHash.ContainsKey(Code) = True Then
                Return _CodeSetHash(Code)
            Else

                Dim ItemSet As New _Item

                _MainDicRS.Seek("=", Code)
                If _MainDicRS.NoMatch = True Then

                    _MainSanRS.Seek("=", Code)
                    If _MainSanRS.NoMatch = True Then
                        '기존사전/산출목록에 없음
                        ItemSet.Code = Code
                        ItemSet.Name = ""
                        ItemSet.Size = ""
                        ItemSet.Unit = ""
                        ItemSet.ItemPremium = 0

                    Else
                        With _MainSanRS
                            ItemSet.Code = Code
                            ' Concatenating with an empty string turns a Null field into an empty
                            ' string, so rows never hold Nothing.
                            ItemSet.Name = "" & .Fields("명칭").Value
                            ItemSet.Size = "" & .Fields("규격").Value
                            ItemSet.Unit = "" & .Fields("단위").Value
                            ItemSet.ItemPremium = 0
                        End With
                    End If
                Else
                    With _MainDicRS
                        ItemSet.Code = Code
                        ItemSet.Name = "" & .Fields("명칭").Value
                        ItemSet.Size = "" & .Fields("규격").Value
                        ItemSet.Unit = "" & .Fields("단위").Value
                        ' Only the dictionary table supplies a premium; it is applied when
                        ' quantities are computed, for example 0.1 means +10%.
                        ItemSet.ItemPremium = .Fields("재료할증").Value
                    End With
                End If

                ' Misses are cached too, so an unknown code is searched for only once per run.
                _CodeSetHash.Add(Code, ItemSet)

                Return ItemSet
            End If

        End Function
        ''' <summary>
        ''' Reads the saved text height; when nothing is stored, it falls back to 200. Val reads
        ''' only the leading numeric part, so a non-numeric saved value yields 0.
        ''' </summary>
        Private Function GetWriteTextHeight() As Double

            Dim SavedData As String
            SavedData = ExtDict.GetFileValue("WRITECOPY_TEXTHEIGHT")

            Dim ReturnValue As String
            If SavedData.Length = 0 Then
                ReturnValue = 200
            Else
                ReturnValue = SavedData
            End If
            Return Val(ReturnValue)

        End Function

        ''' <summary>
        ''' Lookup result stored in the code cache; one instance is shared by every row that uses
        ''' the same code.
        ''' </summary>
        Private Class _Item

            Public Code As String
            Public Name As String
            Public Size As String
            Public Unit As String
            Public ItemPremium As Double

            ''' <summary>
            ''' Returns a separate instance with the same five field values, so changing the copy
            ''' leaves the cached entry unchanged.
            ''' </summary>
            Public Function Clone() As _Item

                Return New _Item With {.Code = Code, .Name = Name, .Size = Size, .Unit = Unit, .ItemPremium = ItemPremium}

            End Function
        End Class


        ''' <summary>
        ''' Tracks the widest rendered text per column across all rows passed to CompareSet,
        ''' measured in text-style units.
        ''' </summary>
        Private Class _ItemWidth

            Public Code As Double
            Public Name As Double
            Public Size As Double
            Public Unit As Double
            Public SanQty As Double
            Public ItemPremium As Double
            Public Qty As Double
            Public UnitWidth As Double

            Sub New(ByVal UnitWidth As Double)
                Me.UnitWidth = UnitWidth
            End Sub

            ''' <summary>
            ''' Each column's width is the length gfLenH gives for its text times the unit width; a
            ''' column only ever grows.
            ''' </summary>
            Public Sub CompareSet(ByVal ItemWidth As _ItemText)

                Dim CodeWidth As Double = gfLenH(ItemWidth.Code) * UnitWidth
                Dim NameWidth As Double = gfLenH(ItemWidth.Name) * UnitWidth
                Dim SizeWidth As Double = gfLenH(ItemWidth.Size) * UnitWidth
                Dim UnitWidthX As Double = gfLenH(ItemWidth.Unit) * UnitWidth
                Dim SanQtyWidth As Double = gfLenH(ItemWidth.SanQty) * UnitWidth
                Dim ItemPremiumWidth As Double = gfLenH(ItemWidth.ItemPremium) * UnitWidth
                Dim QtyWidth As Double = gfLenH(ItemWidth.Qty) * UnitWidth

                If CodeWidth > Code Then Code = CodeWidth
                If NameWidth > Name Then Name = NameWidth
                If SizeWidth > Size Then Size = SizeWidth
                If UnitWidthX > Unit Then Unit = UnitWidthX
                If SanQtyWidth > SanQty Then SanQty = SanQtyWidth
                If ItemPremiumWidth > ItemPremium Then ItemPremium = ItemPremiumWidth
                If QtyWidth > Qty Then Qty = QtyWidth

            End Sub
            ''' <summary>
            ''' Adds six unit gaps, one between each pair of the seven columns; WriteTexts adds the
            ''' two outer margins.
            ''' </summary>
            Public Function GetMaxLength() As Double

                GetMaxLength = Code + Name + Size + Unit + SanQty + ItemPremium + Qty +
                                (UnitWidth * 6)

            End Function


        End Class

        ''' <summary>
        ''' All columns are held as strings so one row type serves both the header labels and the
        ''' numeric data rows.
        ''' </summary>
        Private Class _ItemText

            Public Code As String
            Public Name As String
            Public Size As String
            Public Unit As String
            Public SanQty As String
            Public ItemPremium As String
            Public Qty As String

        End Class

    End Class
End Namespace
