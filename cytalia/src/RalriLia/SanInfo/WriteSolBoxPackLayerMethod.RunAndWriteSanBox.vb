' Builds quantity boxes in the current drawing space from symbol texts and the entities they point
' at, inside each given work area. Run opens the Access variable and dictionary databases and one
' AutoCAD transaction, then stores them in fields that every helper uses. For each work area,
' RunWorkArea calls SetItemList, SetAddVar, SetVarMaster, SetAddVarAfter, FormulaRepace and
' WriteSanBox in that order, and each step reads lists filled by the one before. Each matched
' symbol becomes a column of name, value and formula texts inside a closed outline. The Finally
' block in Run releases the recordsets and the transaction.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line

Namespace RalriLia.SanInfo
    Partial Friend Class WriteSolBoxPackLayerMethod

        ''' <summary>
        ''' Editor, drawing database and the single transaction opened in Run; every entity read or
        ''' created by the helpers goes through _Trans, so they only work while Run's Try block has
        ''' it open.
        ''' </summary>
        Private _Editor As Editor
        Private _CadDB As Database
        Private _Trans As Transaction

        ''' <summary>
        ''' Current space opened for write in Run; WriteSanBox appends every generated text and
        ''' outline here.
        ''' </summary>
        Private _BlockRecord As BlockTableRecord

        ''' <summary>
        ''' Variable database and its three recordsets; Run sets an index on each so SetVarMaster
        ''' and SetAddMaster can position them with Seek.
        ''' </summary>
        Private _VarDB As Microsoft.Office.Interop.Access.Dao.Database
        Private _ListRS As Microsoft.Office.Interop.Access.Dao.Recordset
        Private _VarRS As Microsoft.Office.Interop.Access.Dao.Recordset
        Private _ForRS As Microsoft.Office.Interop.Access.Dao.Recordset

        ''' <summary>
        ''' Dictionary database; its recordset is indexed on "요소색상" and sought with two keys, an
        ''' entry text and a color index.
        ''' </summary>
        Private _SanDicDB As Microsoft.Office.Interop.Access.Dao.Database
        Private _SanDicRS As Microsoft.Office.Interop.Access.Dao.Recordset

        ''' <summary>
        ''' Options copied from Run's arguments: _IsPart adds the part to each formula label,
        ''' _IsColorUse filters and renames formulas by the symbol color, and _IsBlockAll admits
        ''' every block rather than only "-Sol-E1".
        ''' </summary>
        Private _IsPart As Boolean
        Private _IsColorUse As Boolean
        Private _IsBlockAll As Boolean

        ''' <summary>
        ''' Text heights read from file values; a missing or zero value falls back to 200, 10 and 50
        ''' respectively.
        ''' </summary>
        Private _EntryTextHeight As Double
        Private _NordaToTextHeight As Double
        Private _ElementTextHeight As Double

        ''' <summary>
        ''' Width of one character at the matching height in the created text style; FormulaRepace
        ''' multiplies character counts by it to get column widths.
        ''' </summary>
        Private _NordaToTextDefaultWidth As Double
        Private _ElementTextDefaultWidth As Double

        ''' <summary>
        ''' Keyed by symbol text and rebuilt per work area, so a symbol that appears several times
        ''' loads its list from the database once; each _SanBlock receives a deep copy.
        ''' </summary>
        Private _MasterDictionary As Dictionary(Of String, _List)
        ''' <summary>
        ''' One entry per symbol that found both a list row and a matching item in the current work
        ''' area.
        ''' </summary>
        Private _SanBlockList As List(Of _SanBlock)

        ''' <summary>
        ''' Per-kind item lists that SetItemList rebuilds for each work area; closed polylines go to
        ''' _ItemList_Polygon, open ones to _ItemList_Polyline.
        ''' </summary>
        Private _ItemList_Line As List(Of _Item)
        Private _ItemList_Arc As List(Of _Item)
        Private _ItemList_Circle As List(Of _Item)
        Private _ItemList_Ellipse As List(Of _Item)
        Private _ItemList_Polyline As List(Of _Item)
        Private _ItemList_DBText As List(Of _Item)
        Private _ItemList_PipeText As List(Of _Item)
        Private _ItemList_Block As List(Of _Item)
        Private _ItemList_Hatch As List(Of _Item)
        Private _ItemList_Polygon As List(Of _Item)

        ''' <summary>
        ''' Material code per entry text, kept for the whole Run across work areas; only hits are
        ''' cached, so a missing entry is sought again on each call.
        ''' </summary>
        Private _SanCodeDictionary As Dictionary(Of String, String)

        ''' <summary>
        ''' One extra character of spacing added to every column width.
        ''' </summary>
        Private Const _MARGINCHARCOUNT As Double = 1
        ''' <summary>
        ''' Database property choosing how FormulaRepace rewrites part and name (0 to 3); Run
        ''' creates it with value 2 when the database lacks it.
        ''' </summary>
        Private _FormulaEntryEditOption As Integer
        ''' <summary>
        ''' When set, WriteSanBox skips every formula row whose computed value is the string "0".
        ''' </summary>
        Private _SanBlock_ExclusionZero As Boolean

        Private _SolTextStyleId As ObjectId

        ''' <summary>
        ''' Machine mode: SetVarMaster skips the five-character symbol check, and the layer-number
        ''' comparison in FindItem, FindItem_Line and FindItem_Polygon is bypassed.
        ''' </summary>
        Private _IsMachine As Boolean
        ''' <summary>
        ''' Passed to each _Polyline to choose between a per-segment length formula and the single
        ''' total length as its base value.
        ''' </summary>
        Private _IsPolylineSegmentPerValue As Boolean

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Returns the number of boxes written over all work areas, or -1 when a database cannot be
        ''' found, upgraded or opened, or any step after the transaction starts throws. Nothing is
        ''' written unless every work area succeeds, because the single commit comes after the loop.
        ''' </summary>
        Public Function Run(Editor As Editor, WorkAreas As SolAreaBox(),
                            CommandDescription As String,
                            IsPart As Boolean, IsColorUse As Boolean, IsBlockAll As Boolean, IsMachine As Boolean,
                            IsPolylineSegmentPerValue As Boolean) As Integer
            Dim msgHead As String
            ' With no description the header is printed at once; with one, the header only
            ' prefixes the later result or error message.
            If CommandDescription = "" Then
                msgHead = "산출 박스 작성"
                Editor.WriteMessage(vbLf & msgHead)
            Else
                msgHead = CommandDescription & " - 산출 박스 작성"
            End If

            Dim varFile As String = gfGetVarDicFile()
            ' An empty path means no variable database was found; return before anything is opened
            ' so there is nothing to close.
            If varFile.Length = 0 Then Return -1

            Try
                ' The schema upgrade runs before opening; a false result aborts with -1.
                If Not Sol.SolDatabase.gfUpgradeVarDicDB(varFile) Then Return -1

                _VarDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(varFile)
                _ListRS = _VarDB.OpenRecordset("목록")
                _VarRS = _VarDB.OpenRecordset("변수")
                _ForRS = _VarDB.OpenRecordset("산식")
                ' Indexes must be set before Seek is used; SetAddMaster seeks the two "목록키화면순서"
                ' indexes with a list key and -1, and reads forward while the list key still
                ' matches.
                _ListRS.Index = "명칭"
                _VarRS.Index = "목록키화면순서"
                _ForRS.Index = "목록키화면순서"

                ' A missing property is created with the default 2 and appended, so the database
                ' keeps that value for later runs.
                If Not Prinevik.PrinevikGeneral.gfIsThere(_VarDB.Properties, "FormulaEntryEditOption") Then
                    _FormulaEntryEditOption = 2
                    _VarDB.Properties.Append(_VarDB.CreateProperty("FormulaEntryEditOption", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbInteger, _FormulaEntryEditOption))
                Else
                    _FormulaEntryEditOption = CInt(_VarDB.Properties("FormulaEntryEditOption").Value)
                End If
            Catch ex As Exception
                ' The dictionary database is not open yet at this point, so only the variable
                ' database needs closing.
                CloseVarDB()

                MessageBox.Show(ex.Message, msgHead, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return -1
            End Try

            Dim sanDicFile As String = gfGetSanDicFile()
            If sanDicFile.Length = 0 Then
                ' The variable database is already open and must be closed before this early
                ' return.
                CloseVarDB()
                Return -1
            End If

            Try
                If Not Sol.SolDatabase.gfUpgradeSanEntryDicDB(sanDicFile) Then
                    CloseVarDB()
                    Return -1
                End If

                _SanDicDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(sanDicFile)
                _SanDicRS = _SanDicDB.OpenRecordset("사전")
                _SanDicRS.Index = "요소색상"
            Catch ex As Exception
                ' Opening may fail after the database but before the recordset, so each is closed
                ' only if it was set.
                If _SanDicRS IsNot Nothing Then
                    _SanDicRS.Close()
                    _SanDicRS = Nothing
                End If

                If _SanDicDB IsNot Nothing Then
                    _SanDicDB.Close()
                    _SanDicDB = Nothing
                End If

                CloseVarDB()

                MessageBox.Show(ex.Message, msgHead, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return -1
            End Try

            _Editor = Editor
            _IsPart = IsPart
            _IsColorUse = IsColorUse
            _IsBlockAll = IsBlockAll
            _IsMachine = IsMachine
            _IsPolylineSegmentPerValue = IsPolylineSegmentPerValue

            _CadDB = _Editor.Document.Database

            ' Everything from here on runs inside this transaction; Finally disposes it, and
            ' disposing without Commit discards every entity created so far.
            _Trans = _CadDB.TransactionManager.StartTransaction

            Try
                ' Registry settings with defaults "0", "3" and "3"; a non-numeric decimal setting
                ' makes CInt throw, which ends in the Catch below and returns -1.
                _SanBlock_ExclusionZero = GetSetting("SOLNETAPI", "Config", "SanBlock_ExclusionZero", "0") = "1"
                _SanBlockQtyDecPoint = CInt(GetSetting("SOLNETAPI", "Config", "SanBlock_DecPoint", "3"))
                _ItemDecPoint = CInt(GetSetting("SOLNETAPI", "Config", "SanBlock_ItemDecPoint", "3"))

                ' Val yields 0 for an empty or non-numeric value, which the next line replaces
                ' with the default.
                _EntryTextHeight = Val(ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT"))
                If _EntryTextHeight = 0 Then _EntryTextHeight = 200
                _NordaToTextHeight = Val(ExtDict.GetFileValue("SOLCAD_FONTHEIGHT"))
                If _NordaToTextHeight = 0 Then _NordaToTextHeight = 10
                _ElementTextHeight = Val(ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT"))
                If _ElementTextHeight = 0 Then _ElementTextHeight = 50

                ' Creates or fetches the text style that all generated texts use, and measures one
                ' character width at the two text heights.
                _SolTextStyleId = SolTextStyle.CreateStyleSolArial(_Trans, _CadDB.TextStyleTableId)
                _NordaToTextDefaultWidth = SolTextStyle.GetWidth(_NordaToTextHeight, _SolTextStyleId)
                _ElementTextDefaultWidth = SolTextStyle.GetWidth(_ElementTextHeight, _SolTextStyleId)

                _SanCodeDictionary = New Dictionary(Of String, String)

                ' The layer table is opened for write so the two layer helpers can add records
                ' before WriteSanBox assigns texts and outlines to those layers.
                Dim lyrTable As LayerTable = CType(_Trans.GetObject(_CadDB.LayerTableId, OpenMode.ForWrite), LayerTable)
                Admin.AutoCad.Layer.CreateLayerSolBox(_Trans, _CadDB, lyrTable)
                Admin.AutoCad.Layer.CreateLayerNordaTo(_Trans, _CadDB, lyrTable)

                _BlockRecord = CType(_Trans.GetObject(_CadDB.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

                Dim meter As New Common.AutoCad.ProgressMeter
                meter.SetLimit(WorkAreas.Length)
                meter.Start(msgHead)

                Dim allCount As Integer
                ' The meter advances once per work area, including areas skipped below.
                For Each WorkArea As SolAreaBox In WorkAreas
                    meter.MeterProgress()

                    Dim TextInSymbols As List(Of DBText) = GetWorkAreaInSymbol(Editor, WorkArea)
                    ' Areas with no symbol texts or no candidate items are skipped before any list
                    ' is rebuilt, so the previous area's lists stay in the fields unused.
                    If TextInSymbols.Count = 0 Then Continue For

                    Dim ItemInSymbols As List(Of Entity) = GetWorkAreaInItem(Editor, WorkArea)
                    If ItemInSymbols.Count = 0 Then Continue For

                    allCount += RunWorkArea(WorkArea, TextInSymbols, ItemInSymbols)
                Next

                meter.Stop()
                meter.Dispose()

                ' Single commit for all work areas; an exception in any area skips it, and the
                ' Finally block then rolls everything back.
                _Trans.Commit()

                _Editor.WriteMessage(vbLf & msgHead & " (" & allCount & " 개)")
                Return allCount
            Catch ex As Exception
                _Editor.WriteMessage(vbLf & msgHead & " 오류! " & ex.Message)
                Return -1
            Finally
                CloseVarDB()

                If _SanDicRS IsNot Nothing Then
                    _SanDicRS.Close()
                    _SanDicRS = Nothing
                End If

                If _SanDicDB IsNot Nothing Then
                    _SanDicDB.Close()
                    _SanDicDB = Nothing
                End If

                _Trans.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Closes recordsets before their database and clears each field, so a second call does
        ''' nothing; Run calls it from several exit paths.
        ''' </summary>
        Private Sub CloseVarDB()
            If _ForRS IsNot Nothing Then
                _ForRS.Close()
                _ForRS = Nothing
            End If

            If _VarRS IsNot Nothing Then
                _VarRS.Close()
                _VarRS = Nothing
            End If

            If _ListRS IsNot Nothing Then
                _ListRS.Close()
                _ListRS = Nothing
            End If

            If _VarDB IsNot Nothing Then
                _VarDB.Close()
                _VarDB = Nothing
            End If
        End Sub

        ''' <summary>
        ''' Opens each selected text for read in the shared transaction; the selection filter admits
        ''' only TEXT entities, so the cast to DBText holds. No selection yields an empty list.
        ''' </summary>
        Private Function GetWorkAreaInSymbol(Editor As Editor, WorkArea As SolAreaBox) As List(Of DBText)
            Dim sym As New List(Of DBText)

            Dim SymbolSelection As SelectionSet = GetSymbolSelection(_Editor, WorkArea)
            If SymbolSelection Is Nothing Then Return sym

            For Each acSSObj As SelectedObject In SymbolSelection
                sym.Add(CType(_Trans.GetObject(acSSObj.ObjectId, OpenMode.ForRead), DBText))
            Next

            Return sym
        End Function

        ''' <summary>
        ''' Same as GetWorkAreaInSymbol for candidate items; the cast to Entity holds for every
        ''' object the filter admits.
        ''' </summary>
        Private Function GetWorkAreaInItem(Editor As Editor, WorkArea As SolAreaBox) As List(Of Entity)
            Dim sym As New List(Of Entity)

            Dim SymbolSelection As SelectionSet = GetItemSelection(_Editor, WorkArea)
            If SymbolSelection Is Nothing Then Return sym

            For Each acSSObj As SelectedObject In SymbolSelection
                sym.Add(CType(_Trans.GetObject(acSSObj.ObjectId, OpenMode.ForRead), Entity))
            Next

            Return sym
        End Function

        ''' <summary>
        ''' Order matters: items must exist before block values are computed, SetAddVar's per-curve
        ''' entries must exist before SetAddVarAfter sums them onto blocks, and FormulaRepace needs
        ''' the _SanBlock list built by SetVarMaster.
        ''' </summary>
        Private Function RunWorkArea(WorkArea As SolAreaBox, Symbols As List(Of DBText), Items As List(Of Entity)) As Integer
            SetItemList(Items)

            SetAddVar(WorkArea)
            SetVarMaster(WorkArea, Symbols)
            SetAddVarAfter()
            FormulaRepace()
            Return WriteSanBox()
        End Function

        ''' <summary>
        ''' Writes one box per _SanBlock that has formulas and returns how many boxes were written.
        ''' Rows step down by twice the text height: with insert Y 1000 and height 10, pY starts at
        ''' 990, the first row sits at 980, the second at 960, and the outline bottom ends at 950.
        ''' </summary>
        Private Function WriteSanBox() As Integer
            Dim WorkCount As Integer

            For Each SanBlock As _SanBlock In _SanBlockList
                ' A block whose list has no formulas, for example after colour filtering removed
                ' them all, writes nothing and is not counted.
                If SanBlock.List.FormulaList.Count = 0 Then
                    Continue For
                End If

                Dim basePoint As Point3d = SanBlock.InsertPoint
                Dim pX As Double = basePoint.X
                Dim pY As Double = basePoint.Y - _NordaToTextHeight
                Dim pZ As Double = basePoint.Z

                For Each Formula As _Formula In SanBlock.List.FormulaList
                    ' The comparison is on the string result; FormulaRepace sets "0" for an empty
                    ' formula, and a value that rounds to zero also matches.
                    If _SanBlock_ExclusionZero Then
                        If Formula.FormulaCalcValue = "0" Then
                            Continue For
                        End If
                    End If
                    ' Each row restarts at the block's X; the name column is indented by one text
                    ' height.
                    Dim pX2 As Double = pX
                    pY -= _NordaToTextHeight
                    pX2 += _NordaToTextHeight

                    ' An empty name writes no text, but pX2 still advances by the name column
                    ' width so the later columns stay aligned with other rows.
                    If Formula.Name.Length > 0 Then
                        Dim acText1 As New DBText With {
                            .TextString = Formula.Name,
                            .Layer = "!솔박스",
                            .Height = _NordaToTextHeight,
                            .Position = New Point3d(pX2, pY, pZ),
                            .ColorIndex = 255
                        }

                        Common.AutoCad.Version.SetTextStyleId(acText1, _SolTextStyleId)

                        _BlockRecord.AppendEntity(acText1)
                        _Trans.AddNewlyCreatedDBObject(acText1, True)
                    End If
                    pX2 += SanBlock.FormulaNameWidth

                    If Formula.FormulaCalcValue.Trim.Length > 0 Then
                        Dim acText1 As New DBText With {
                            .TextString = Formula.FormulaCalcValue,
                            .Layer = "!솔박스",
                            .Height = _NordaToTextHeight,
                            .Position = New Point3d(pX2, pY, pZ),
                            .ColorIndex = 2 'Yellow
                        }

                        Common.AutoCad.Version.SetTextStyleId(acText1, _SolTextStyleId)

                        _BlockRecord.AppendEntity(acText1)
                        _Trans.AddNewlyCreatedDBObject(acText1, True)
                    End If
                    pX2 += SanBlock.FormulaFormulaCalcValueWidth

                    ' Only the formula text goes on the "-Sol-BIM" layer and carries the material
                    ' code; the name and value texts on "!솔박스" carry none.
                    If Formula.FormulaValue.Trim.Length > 0 Then
                        Dim acText1 As New DBText With {
                            .TextString = Formula.FormulaValue,
                            .Layer = "-Sol-BIM",
                            .Height = _NordaToTextHeight,
                            .Position = New Point3d(pX2, pY, pZ),
                            .ColorIndex = 255
                        }

                        Common.AutoCad.Version.SetTextStyleId(acText1, _SolTextStyleId)

                        _BlockRecord.AppendEntity(acText1)
                        _Trans.AddNewlyCreatedDBObject(acText1, True)

                        Admin.AutoCad.ExtDict.SetEntityEntryValue(_Trans, acText1, Formula.Code)
                    End If
                    pY -= _NordaToTextHeight
                Next

                ' Outline width is the indent plus the name, formula and value column widths; its
                ' bottom is the pY left after the last row, which already includes one blank step.
                Dim newX As Double = _NordaToTextHeight + SanBlock.FormulaNameWidth + SanBlock.FormulaFormulaValueWidth + SanBlock.FormulaFormulaCalcValueWidth
                Dim newY As Double = pY

                Dim pline1 As New Polyline
                With pline1
                    .SetDatabaseDefaults()

                    ' AddVertexAt index 0 inserts each new vertex at the front, so the stored
                    ' order is the reverse of these calls; since the polyline is closed, the
                    ' rectangle is the same.
                    .AddVertexAt(0, New Point2d(SanBlock.InsertPoint.X, SanBlock.InsertPoint.Y), 0, 0, 0)
                    .AddVertexAt(0, New Point2d(SanBlock.InsertPoint.X + newX, SanBlock.InsertPoint.Y), 0, 0, 0)
                    .AddVertexAt(0, New Point2d(SanBlock.InsertPoint.X + newX, newY), 0, 0, 0)
                    .AddVertexAt(0, New Point2d(SanBlock.InsertPoint.X, newY), 0, 0, 0)
                    .Closed = True
                    .Layer = "!솔박스"
                    .ColorIndex = 190
                    .Elevation = pZ
                End With

                _BlockRecord.AppendEntity(pline1)
                _Trans.AddNewlyCreatedDBObject(pline1, True)

                ' Counts boxes, not texts; a block whose rows were all skipped as zero still gets
                ' an outline and is counted.
                WorkCount += 1
            Next

            Return WorkCount
        End Function

        ''' <summary>
        ''' Looks up the material code for an entry under the fixed color 255. A result is cached
        ''' only when found; on no match it returns "", and SetAddMaster then drops that formula.
        ''' </summary>
        Private Function GetSanCode(Entry As String) As String
            Dim CacheKey As String = Entry & "|" & 255.ToString
            If _SanCodeDictionary.ContainsKey(CacheKey) Then
                Return _SanCodeDictionary.Item(CacheKey)
            End If

            _SanDicRS.Seek("=", Entry, 255)
            If _SanDicRS.NoMatch Then Return ""

            ' Concatenating with "" turns a null field into an empty string instead of throwing.
            Dim SanCode As String = "" & _SanDicRS.Fields("자재코드").Value
            _SanCodeDictionary.Add(CacheKey, SanCode)
            Return SanCode
        End Function

        ''' <summary>
        ''' Selects TEXT entities on layer "!솔부호" in the work area; returns Nothing when the prompt
        ''' fails or finds nothing, which the caller turns into an empty list.
        ''' </summary>
        Private Function GetSymbolSelection(Editor As Editor, WorkArea As SolAreaBox) As SelectionSet
            Dim typedValueList As TypedValue() = New TypedValue(3) {}

            typedValueList(0) = New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and")
            typedValueList(1) = New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "!솔부호")
            typedValueList(2) = New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Text")
            typedValueList(3) = New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>")

            Dim res As PromptSelectionResult = Admin.AutoCad.Geometry.SelectByArea(Editor, False, WorkArea, Common.AutoCad.Selection.PolygonSelectionMode.Window, typedValueList)
            If res.Status <> PromptStatus.OK Then Return Nothing
            If res.Value.Count = 0 Then Return Nothing

            Return res.Value
        End Function

        ''' <summary>
        ''' Selects lines, lightweight polylines, arcs, circles, ellipses, texts, hatches and block
        ''' inserts whose layer matches "-####"; in AutoCAD wildcards "#" is one digit, so a layer
        ''' such as "-1234" matches, and the item's LayerTail becomes "1234".
        ''' </summary>
        Private Function GetItemSelection(Editor As Editor, WorkArea As SolAreaBox) As SelectionSet
            Dim typedValueList As TypedValue() = New TypedValue(12) {}

            typedValueList(0) = New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and")
            typedValueList(1) = New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "-####")
            typedValueList(2) = New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<or")
            typedValueList(3) = New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "LWPolyline")
            typedValueList(4) = New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Line")
            typedValueList(5) = New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Arc")
            typedValueList(6) = New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Circle")
            typedValueList(7) = New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Ellipse")
            typedValueList(8) = New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Text")
            typedValueList(9) = New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Hatch")
            typedValueList(10) = New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Insert")
            typedValueList(11) = New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "or>")
            typedValueList(12) = New TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>")

            Dim res As PromptSelectionResult = Admin.AutoCad.Geometry.SelectByArea(Editor, False, WorkArea, Common.AutoCad.Selection.PolygonSelectionMode.Window, typedValueList)
            If res.Status <> PromptStatus.OK Then Return Nothing
            If res.Value.Count = 0 Then Return Nothing

            Return res.Value
        End Function

#Region "AreaBox 산출물의 체적"
        ''' <summary>
        ''' Rebuilds every item list for the current work area from the selected entities. Closed
        ''' polylines are collected first and added to _ItemList_Polygon in ascending area order, so
        ''' FindItem_Polygon, which takes the first polygon containing the point, picks the smallest
        ''' enclosing one: a point inside a room of area 20 that sits within a slab of area 200
        ''' matches the room.
        ''' </summary>
        Private Sub SetItemList(Items As List(Of Entity))
            _ItemList_Line = New List(Of _Item)
            _ItemList_Arc = New List(Of _Item)
            _ItemList_Circle = New List(Of _Item)
            _ItemList_Ellipse = New List(Of _Item)
            _ItemList_Polyline = New List(Of _Item)
            _ItemList_DBText = New List(Of _Item)
            _ItemList_Block = New List(Of _Item)
            _ItemList_Hatch = New List(Of _Item)
            _ItemList_Polygon = New List(Of _Item)

            Dim PolygonSortList As New List(Of _SlabSortItem)
            For Each Item As Entity In Items
                Select Case True
                    Case TypeOf Item Is Polyline
                        Dim t As Polyline = CType(Item, Polyline)

                        ' Closed polylines are treated as areas (polygons); open ones as lengths.
                        If t.Closed Then
                            PolygonSortList.Add(New _SlabSortItem(t))
                        Else
                            Dim t1 As New _Polyline(_Trans, t, _IsPolylineSegmentPerValue, _ItemDecPoint)

                            _ItemList_Polyline.Add(t1)
                        End If

                    Case TypeOf Item Is Line
                        Dim t1 As New _Line(_Trans, CType(Item, Line), _ItemDecPoint)
                        _ItemList_Line.Add(t1)
                    Case TypeOf Item Is Arc
                        Dim t1 As New _Arc(_Trans, CType(Item, Arc))
                        _ItemList_Arc.Add(t1)
                    Case TypeOf Item Is Circle
                        Dim t1 As New _Circle(_Trans, CType(Item, Circle))
                        _ItemList_Circle.Add(t1)
                    Case TypeOf Item Is Ellipse
                        Dim t1 As New _Ellipse(_Trans, CType(Item, Ellipse))
                        _ItemList_Ellipse.Add(t1)
                    Case TypeOf Item Is DBText
                        ' Only unrotated texts become items; rotated ones are dropped here.
                        If DirectCast(Item, DBText).Rotation = 0 Then
                            Dim t1 As New _DBText(_Trans, CType(Item, DBText))
                            _ItemList_DBText.Add(t1)
                        End If
                    Case TypeOf Item Is BlockReference
                        ' Without _IsBlockAll only blocks named "-Sol-E1" (any letter case) are
                        ' kept; every later block-based value depends on this list.
                        If _IsBlockAll OrElse DirectCast(Item, BlockReference).Name.Equals("-Sol-E1", StringComparison.CurrentCultureIgnoreCase) Then
                            Dim t1 As New _Block(_Trans, CType(Item, BlockReference))
                            _ItemList_Block.Add(t1)
                        End If
                    Case TypeOf Item Is Hatch
                        Dim t1 As New _Hatch(_Trans, CType(Item, Hatch))
                        _ItemList_Hatch.Add(t1)
                End Select
            Next

            'Sort
            PolygonSortList.Sort(Function(a, b) a.Area.CompareTo(b.Area))

            For Each Item As _SlabSortItem In PolygonSortList
                Dim t1 As New _Polygon(_Trans, Item.Polyline)
                _ItemList_Polygon.Add(t1)
            Next
            PolygonSortList.Clear()
            PolygonSortList = Nothing
        End Sub

        ''' <summary>
        ''' Two passes per work area. First each line, arc and open polyline sums the entries of
        ''' blocks that hold its end points. Then each block builds formula strings from the curves
        ''' touching its extents: BLINE from open polylines, polygon perimeters and lines; BPLINE
        ''' from open polylines and polygon perimeters; BLLINE from lines only; BPAREA from polygon
        ''' areas. Arcs only take part in the first pass.
        ''' </summary>
        Private Sub SetAddVar(WorkArea As SolAreaBox)
            For Each Item As _Line In _ItemList_Line
                Item.SetBEntry(WorkArea, _ItemList_Block)
            Next
            For Each Item As _Arc In _ItemList_Arc
                Item.SetBEntry(WorkArea, _ItemList_Block)
            Next
            For Each Item As _Polyline In _ItemList_Polyline
                Item.SetBEntry(WorkArea, _ItemList_Block)
            Next

            For Each Item1 As _Block In _ItemList_Block
                Dim pLine As String = ""
                Dim pPLine As String = ""
                Dim pLLine As String = ""
                Dim pPArea As String = ""
                Dim iPLine As Integer = 0
                Dim iPPLine As Integer = 0
                Dim iPLLine As Integer = 0
                Dim iPArea As Integer = 0

                Dim stPoint As Point3d = Item1.MinPoint
                Dim endPoint As Point3d = Item1.MaxPoint

                'LINE
                For Each Item2 As _Polyline In _ItemList_Polyline
                    ' An open polyline counts when it crosses the block box or has a point inside
                    ' it.
                    If Item2.BasePolyline.IsIntersectBox(Item1.MinPoint, Item1.MaxPoint) OrElse Item2.BasePolyline.IsInBoxPointOne(Item1.MinPoint, Item1.MaxPoint) Then
                        iPLine += 1
                        iPPLine += 1
                        pLine += "+" & Item2.BaseValue
                        pPLine += "+" & Item2.BaseValue
                    End If
                Next
                For Each Item2 As _Polygon In _ItemList_Polygon
                    ' For a polygon the perimeter (Length) goes into the line sums, while its area
                    ' (BaseValue) goes into BPAREA.
                    If Item2.BasePolyline.IsIntersectBox(Item1.MinPoint, Item1.MaxPoint) OrElse Item2.BasePolyline.IsInBoxPointOne(Item1.MinPoint, Item1.MaxPoint) Then
                        iPLine += 1
                        iPPLine += 1
                        iPArea += 1
                        pLine += "+" & Item2.Length
                        pPLine += "+" & Item2.Length
                        pPArea += "+" & Item2.BaseValue
                    End If
                Next
                For Each Item2 As _Line In _ItemList_Line
                    ' A line counts when either end point lies in the block box or the segment
                    ' crosses it.
                    If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(stPoint, endPoint, Item2.StartPoint) OrElse RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(stPoint, endPoint, Item2.EndPoint) OrElse
                     RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(stPoint, endPoint, Item2.StartPoint, Item2.EndPoint) Then
                        iPLine += 1
                        iPLLine += 1
                        pLine += "+" & Item2.BaseValue
                        pLLine += "+" & Item2.BaseValue
                    End If
                Next
                ' Each sum string starts with "+" and is tidied by GetBlockValueString; for
                ' example lines of 3.5 and 2 give BLLINE "(3.5+2)".
                Item1.BLine = GetBlockValueString(pLine, iPLine)
                Item1.BPLine = GetBlockValueString(pPLine, iPPLine)
                Item1.BLLine = GetBlockValueString(pLLine, iPLLine)
                Item1.BPArea = GetBlockValueString(pPArea, iPArea)
            Next
        End Sub

        ''' <summary>
        ''' Adds to each block the BEntry and LBEntry of every open polyline that crosses its box
        ''' while neither end point lies inside it, so only pass-through polylines count. It needs
        ''' SetAddVar to have run first, since that fills the polyline entries.
        ''' </summary>
        Private Sub SetAddVarAfter()
            Dim lstItem As New List(Of _Block)
            For Each cPolyline As _Polyline In _ItemList_Polyline
                For Each cBlock As _Block In _ItemList_Block
                    If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(cBlock.MinPoint, cBlock.MaxPoint, cPolyline.StartPoint) Then Continue For
                    If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(cBlock.MinPoint, cBlock.MaxPoint, cPolyline.EndPoint) Then Continue For
                    If cPolyline.BasePolyline.IsIntersectBox(cBlock.MinPoint, cBlock.MaxPoint) = False Then Continue For

                    lstItem.Add(cBlock)
                Next

                ' Blocks are gathered first and updated afterwards; the list is cleared so it
                ' holds only the current polyline's blocks.
                For Each cBlock As _Block In lstItem
                    cBlock.PBEntryValue += cPolyline.BEntry
                    cBlock.PLBEntryValue += cPolyline.LBEntry
                Next
                lstItem.Clear()
            Next
        End Sub
#End Region

        ''' <summary>
        ''' Drops the leading "+" and wraps a multi-term sum in parentheses so it stays grouped when
        ''' substituted into a formula: "+3+4" with count 2 becomes "(3+4)", "+3" with count 1
        ''' becomes "3", and an empty string becomes "0".
        ''' </summary>
        Private Function GetBlockValueString(ValueString As String, FindCount As Integer) As String
            If ValueString.Length > 0 Then ValueString = ValueString.Remove(0, 1)
            If FindCount > 1 Then
                Return "(" & ValueString & ")"
            ElseIf ValueString.Length = 0 Then
                Return "0"
            End If

            Return ValueString
        End Function

        ''' <summary>
        ''' Resets the block list and list cache for this work area, then turns each symbol text
        ''' into a _SanBlock when it names a list row and finds a matching item. Symbols that fail
        ''' either test are skipped silently.
        ''' </summary>
        Private Sub SetVarMaster(WorkArea As SolAreaBox, Symbols As List(Of DBText))
            If _SanBlockList IsNot Nothing Then _SanBlockList.Clear()
            _SanBlockList = New List(Of _SanBlock)
            If _MasterDictionary IsNot Nothing Then _MasterDictionary.Clear()
            _MasterDictionary = New Dictionary(Of String, _List)
            _ListRS.Index = "명칭"

            For Each Symbol As DBText In Symbols
                Dim Sym As String = Symbol.TextString.Trim.ToUpper
                Dim SymColor As Integer = Symbol.ColorIndex
                Dim item As _Item = Nothing

                ' Pipe texts bypass item matching: the symbol text itself becomes the item. If the
                ' full text has no list row, the first two dash-separated parts are tried, so
                ' "AB-12-3" falls back to "AB-12".
                If RalriLia.RalriLiaGeneral.gfIsPipeText(Sym) Then
                    _ListRS.Seek("=", Sym)
                    If _ListRS.NoMatch Then
                        Dim GroupStrArry As String() = Sym.Split("-")
                        Dim GroupSym As String = GroupStrArry(0) & "-" & GroupStrArry(1)

                        _ListRS.Seek("=", GroupSym)
                        If _ListRS.NoMatch Then Continue For
                    End If

                    Dim lKey As Integer = CInt(_ListRS.Fields("키").Value)
                    SetAddMaster(Sym, lKey)

                    item = New _PipeText(Symbol)
                Else
                    Dim eSys As String
                    ' Outside machine mode a symbol must be five characters with four digits after
                    ' the first letter: "L1234" gives eSys "1234", which the finders compare with
                    ' an item's LayerTail from layer "-1234". In machine mode eSys is empty and
                    ' the layer is not compared.
                    If _IsMachine Then
                        eSys = ""
                    Else
                        If Sym.Length <> 5 Then Continue For
                        eSys = Sym.Remove(0, 1)
                        If IsNumeric(eSys) = False Then Continue For
                    End If

                    ' The whole symbol text is the key into the list table; no row means the
                    ' symbol is ignored.
                    _ListRS.Seek("=", Sym)
                    If _ListRS.NoMatch Then Continue For

                    Dim lKey As Integer = CInt(_ListRS.Fields("키").Value)
                    SetAddMaster(Sym, lKey)

                    ' The first letter picks the item kind; "B" and "N" both search blocks, and
                    ' any other letter leaves item Nothing so the symbol is skipped.
                    Select Case Sym.Substring(0, 1)
                        Case "L"
                            item = FindItem_Line(Symbol.Position, eSys)
                        Case "A"
                            item = FindItem_Arc(Symbol.Position, eSys)
                        Case "C"
                            item = FindItem_Circle(Symbol.Position, eSys)
                        Case "E"
                            item = FindItem_Ellipse(Symbol.Position, eSys)
                        Case "P"
                            item = FindItem_Polyline(Symbol.Position, eSys)
                        Case "T"
                            item = FindItem(_ItemList_DBText, Symbol.Position, eSys)
                        Case "B"
                            item = FindItem(_ItemList_Block, Symbol.Position, eSys)
                        Case "H"
                            item = FindItem(_ItemList_Hatch, Symbol.Position, eSys)
                        Case "G"
                            item = FindItem_Polygon(Symbol.Position, eSys)
                        Case "N"
                            item = FindItem(_ItemList_Block, Symbol.Position, eSys)
                    End Select
                    If item Is Nothing Then Continue For
                End If

                ' One box per matched symbol: the symbol's color drives colour filtering, its
                ' position anchors the box, its own entry value ("-" negates formulas in
                ' FormulaRepace), and the work area's entry for the matched item becomes LEVEL.
                Dim SanBlock As New _SanBlock
                With SanBlock
                    .ColorIndex = SymColor
                    .ListName = Sym
                    .InsertPoint = Symbol.Position
                    .SymbolEntry = ExtDict.GetEntityValue_Entry(_Trans, Symbol)
                    .LevelValue = WorkArea.GetEntryDouble(item.ObjectId)
                    .Item = New _Item
                    .Item = item

                    ' SetAddMaster has already added this key above, so the lookup cannot miss;
                    ' CopyTo deep-copies into the block's fresh _List so FormulaRepace can rewrite
                    ' formulas without touching the cached list.
                    _MasterDictionary.Item(Sym).CopyTo(.List)
                End With
                _SanBlockList.Add(SanBlock)
            Next
        End Sub

        ''' <summary>
        ''' Returns the first item whose InsertPoint lies within one drawing unit of the symbol
        ''' position in X and Y; outside machine mode the item's LayerTail must also equal the
        ''' symbol's digits, otherwise the search continues.
        ''' </summary>
        Private Function FindItem(ByRef ItemList As List(Of _Item), FindPoint As Point3d, FindLayerNumberString As String) As _Item
            Dim pntBegin As Point3d = New Point3d(FindPoint.X - 1, FindPoint.Y - 1, FindPoint.Z)
            Dim pntEnd As Point3d = New Point3d(FindPoint.X + 1, FindPoint.Y + 1, FindPoint.Z)

            For Each Item As _Item In ItemList
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(pntBegin, pntEnd, Item.InsertPoint) Then
                    If _IsMachine Then Return Item
                    If Item.LayerTail = FindLayerNumberString Then Return Item
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Like FindItem, but matches a line whose segment crosses the two-unit box around the
        ''' symbol rather than a single anchor point.
        ''' </summary>
        Private Function FindItem_Line(FindPoint As Point3d, FindLayerNumberString As String) As _Item
            Dim pntBegin As Point3d = New Point3d(FindPoint.X - 1, FindPoint.Y - 1, FindPoint.Z)
            Dim pntEnd As Point3d = New Point3d(FindPoint.X + 1, FindPoint.Y + 1, FindPoint.Z)

            For Each Item As _Line In _ItemList_Line
                If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(pntBegin, pntEnd, Item.StartPoint, Item.EndPoint) Then
                    If _IsMachine Then Return Item
                    If Item.LayerTail = FindLayerNumberString Then Return Item
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Takes the first arc passing through the symbol position; the layer digits and machine
        ''' mode are not considered.
        ''' </summary>
        Private Function FindItem_Arc(FindPoint As Point3d, FindLayerNumberString As String) As _Item
            For Each Item As _Arc In _ItemList_Arc
                If Item.BasePolyline.IsOnPoint(FindPoint) Then
                    Return Item
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Takes the first circle containing the symbol position; the layer digits are not
        ''' compared.
        ''' </summary>
        Private Function FindItem_Circle(FindPoint As Point3d, FindLayerNumberString As String) As _Item
            For Each Item As _Circle In _ItemList_Circle
                If Item.BasePolyline.IsContain(FindPoint) Then
                    Return Item
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Takes the first ellipse containing the symbol position; the layer digits are not
        ''' compared.
        ''' </summary>
        Private Function FindItem_Ellipse(FindPoint As Point3d, FindLayerNumberString As String) As _Item
            For Each Item As _Ellipse In _ItemList_Ellipse
                If Item.BasePolyline.IsContain(FindPoint) Then
                    Return Item
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Takes the first open polyline passing through the symbol position; the layer digits are
        ''' not compared.
        ''' </summary>
        Private Function FindItem_Polyline(FindPoint As Point3d, FindLayerNumberString As String) As _Item
            For Each Item As _Polyline In _ItemList_Polyline
                If Item.BasePolyline.IsOnPoint(FindPoint) Then
                    Return Item
                End If
            Next

            Return Nothing
        End Function

        ''' <summary>
        ''' Polygons are sorted by ascending area, so this returns the smallest polygon that
        ''' contains the point and, outside machine mode, has the matching layer digits.
        ''' </summary>
        Private Function FindItem_Polygon(FindPoint As Point3d, FindLayerNumberString As String) As _Item
            For Each Item As _Polygon In _ItemList_Polygon
                If Item.BasePolyline.IsContain(FindPoint) Then
                    If _IsMachine Then Return Item
                    If Item.LayerTail = FindLayerNumberString Then Return Item
                End If
            Next

            Return Nothing
        End Function

#Region "Functions(SetAddMaster/ FormulaRepace)"
        ''' <summary>
        ''' Loads a list's variables and formulas into the cache once per name per work area. Each
        ''' loop relies on the index ordering rows by list key, reading forward from the first row
        ''' at or after (key, -1) and stopping at the first row with another key or at end of table.
        ''' </summary>
        Private Sub SetAddMaster(sListName As String, sListKey As Integer)
            If Not _MasterDictionary.ContainsKey(sListName) Then
                Dim List As New _List
                List.ListName = sListName

                _VarRS.Seek(">=", sListKey, -1)
                If Not _VarRS.NoMatch Then
                    With _VarRS
                        Do While Not .EOF
                            If .Fields("목록키").Value <> sListKey Then Exit Do

                            Dim t As New _Var
                            t.Var = "" & .Fields("변수").Value
                            t.Name = "" & .Fields("명칭").Value
                            t.Func = "" & .Fields("함수").Value
                            t.Formula = "" & .Fields("산식").Value
                            List.VarList.Add(t)

                            .MoveNext()
                        Loop
                    End With
                End If

                _ForRS.Seek(">=", sListKey, -1)
                If Not _ForRS.NoMatch Then
                    With _ForRS
                        Do While Not .EOF
                            If .Fields("목록키").Value <> sListKey Then Exit Do

                            Dim t As New _Formula
                            Dim dName As String = "" & .Fields("요소").Value
                            ' The code is looked up with the full entry text, before any
                            ' multi-line cut; a formula whose entry has no code is dropped from
                            ' the list entirely.
                            t.Code = GetSanCode(dName)
                            If t.Code.Length = 0 Then
                                ' MoveNext must run before Continue Do, or the loop would read the
                                ' same row forever.
                                .MoveNext()
                                Continue Do
                            End If

                            If dName.Length > 0 Then
                                ' Only the first line of a multi-line entry is kept as the entry
                                ' shown and used for the colour lookup.
                                If dName.Contains(vbCrLf) Then dName = dName.Split(vbCrLf)(0)
                            End If
                            t.Entry = dName

                            Dim dPart As String = "" & .Fields("부위").Value
                            ' A blank part becomes "(없음)" so grouping by part always has a label.
                            If dPart.Trim.Length = 0 Then dPart = "(없음)"
                            t.Part = dPart
                            t.Name = "" & .Fields("명칭").Value
                            t.Formula = "" & .Fields("산식").Value
                            List.FormulaList.Add(t)

                            .MoveNext()
                        Loop
                    End With
                End If
                _MasterDictionary.Add(sListName, List)
            End If
        End Sub

        ''' <summary>
        ''' For each block, builds a variable map and turns every formula into a labelled formula
        ''' text and a rounded value, tracking the widest text per column. The part/name cache spans
        ''' all blocks of the work area, keyed by entry and color, so the first block to resolve an
        ''' entry fixes its part and name for later blocks of the same color.
        ''' </summary>
        Private Sub FormulaRepace()
            Dim PartAndNameDictionary As New Dictionary(Of String, _PartAndName)
            For Each SanBlock As _SanBlock In _SanBlockList
                If SanBlock.List.FormulaList Is Nothing Then SanBlock.List.FormulaList = New List(Of _Formula)
                If SanBlock.List.VarList Is Nothing Then SanBlock.List.VarList = New List(Of _Var)

                Dim SanBlock_Color = SanBlock.ColorIndex
                Dim MaxPartLen As Integer
                Dim MaxNameLen As Integer
                Dim MaxFormulaValueLen As Integer
                Dim MaxFormulaCalcLen As Integer
                Dim VarDictionary As New Dictionary(Of String, String)

                For Each cVar As _Var In SanBlock.List.VarList
                    ' List variables go in first, their formula text as the value; a list with two
                    ' variables of the same name makes Add throw, which aborts the whole Run with
                    ' -1.
                    VarDictionary.Add(cVar.Var, cVar.Formula)
                Next

                ' Built-in values are added only when the list has not defined the same name, so a
                ' list variable overrides a built-in; numeric values are stored as their string
                ' form.
                If Not VarDictionary.ContainsKey(_ADDVARNAME_LEVEL) Then VarDictionary.Add(_ADDVARNAME_LEVEL, SanBlock.LevelValue)
                If Not VarDictionary.ContainsKey(_ADDVARNAME_BASE) Then VarDictionary.Add(_ADDVARNAME_BASE, SanBlock.Item.BaseValue)
                If Not VarDictionary.ContainsKey(_ADDVARNAME_ENTRY) Then VarDictionary.Add(_ADDVARNAME_ENTRY, SanBlock.Item.Entry)

                If Not VarDictionary.ContainsKey(_ADDVARNAME_BENTRY) Then VarDictionary.Add(_ADDVARNAME_BENTRY, SanBlock.Item.BEntry)
                If Not VarDictionary.ContainsKey(_ADDVARNAME_BENTRYL) Then VarDictionary.Add(_ADDVARNAME_BENTRYL, SanBlock.Item.BEntryL)
                If Not VarDictionary.ContainsKey(_ADDVARNAME_BENTRYR) Then VarDictionary.Add(_ADDVARNAME_BENTRYR, SanBlock.Item.BEntryR)

                If Not VarDictionary.ContainsKey(_ADDVARNAME_LBENTRY) Then VarDictionary.Add(_ADDVARNAME_LBENTRY, SanBlock.Item.LBEntry)
                If Not VarDictionary.ContainsKey(_ADDVARNAME_LBENTRYL) Then VarDictionary.Add(_ADDVARNAME_LBENTRYL, SanBlock.Item.LBEntryL)
                If Not VarDictionary.ContainsKey(_ADDVARNAME_LBENTRYR) Then VarDictionary.Add(_ADDVARNAME_LBENTRYR, SanBlock.Item.LBEntryR)

                KindPerVarDictionaryAdd(VarDictionary, SanBlock.Item)

                Dim ListUnsafeCodes As List(Of Integer) = Nothing
                ' With colour use on, indexes of formulas lacking a dictionary row for this
                ' block's color are collected and removed after the loop.
                If _IsColorUse Then ListUnsafeCodes = New List(Of Integer)

                For FormulaIndex As Integer = 0 To SanBlock.List.FormulaList.Count - 1

                    Dim cFormula As _Formula = SanBlock.List.FormulaList.Item(FormulaIndex)

                    If _IsColorUse Then
                        ' The dictionary is sought with the entry and the symbol color; on a hit
                        ' the recordset stays on that row for the field reads below.
                        _SanDicRS.Seek("=", cFormula.Entry, SanBlock_Color)
                        If _SanDicRS.NoMatch Then
                            ListUnsafeCodes.Add(FormulaIndex)
                            Continue For
                        End If

                        Dim r1 As String = cFormula.Entry & "|" & SanBlock_Color
                        If PartAndNameDictionary.ContainsKey(r1) Then
                            Dim t As _PartAndName = PartAndNameDictionary.Item(r1)
                            ' From the cache: option 3 copies the part, and any non-zero option
                            ' copies the name; option 0 keeps the list's own part and name.
                            If _FormulaEntryEditOption = 3 Then cFormula.Part = t.Part
                            If _FormulaEntryEditOption <> 0 Then cFormula.Name = t.Name
                        Else
                            Dim t As New _PartAndName
                            ' Option 0 keeps part and name; 1 sets name to 규격 / 단위; 2 sets name to
                            ' 명칭 / 규격 / 단위; 3 moves 명칭 into the part and sets name to 규격 / 단위.
                            Select Case _FormulaEntryEditOption
                                Case 0
                                    t.Part = cFormula.Part
                                    t.Name = cFormula.Name
                                Case 1
                                    t.Part = cFormula.Part
                                    t.Name = _SanDicRS.Fields("규격").Value & " / " & _SanDicRS.Fields("단위").Value
                                Case 2
                                    t.Part = cFormula.Part
                                    t.Name = _SanDicRS.Fields("명칭").Value & " / " & _SanDicRS.Fields("규격").Value & " / " & _SanDicRS.Fields("단위").Value
                                Case 3
                                    t.Part = "" & _SanDicRS.Fields("명칭").Value
                                    t.Name = _SanDicRS.Fields("규격").Value & " / " & _SanDicRS.Fields("단위").Value
                            End Select

                            cFormula.Part = t.Part
                            cFormula.Name = t.Name
                            PartAndNameDictionary.Add(r1, t)
                        End If
                    End If

                    ' An empty formula yields no formula text, which WriteSanBox then skips, and a
                    ' value of "0".
                    If cFormula.Formula.Trim.Length = 0 Then
                        cFormula.FormulaValue = ""
                        cFormula.FormulaCalcValue = "0"
                    Else
                        Dim t As String

                        ' The label is the list name, or list name ^ part when parts are
                        ' requested, so quantities can later be told apart by part.
                        If _IsPart = False Then
                            t = SanBlock.List.ListName
                        Else
                            t = SanBlock.List.ListName & "^" & cFormula.Part
                        End If

                        ' Substitutes the variable map into the formula text; the result is both
                        ' shown and evaluated.
                        Dim r2 As String = RalriLia.RalriLiaGeneral.gfReplaceFormula(cFormula.Formula, VarDictionary)

                        ' A symbol entry of "-" negates the whole expression: "2*3" becomes
                        ' "-(2*3)", which evaluates to -6.
                        If SanBlock.SymbolEntry = "-" Then
                            If r2.Length > 0 Then r2 = "-(" & r2 & ")"
                        End If
                        ' For list "L1234", entry "X" and expression "2*3" this gives
                        ' "<L1234>X[2*3]".
                        cFormula.FormulaValue = "<" & t & ">" & cFormula.Entry & "[" & r2 & "]"
                        ' Rounded half away from zero to the configured decimals: with 3, 10/3
                        ' gives 3.333.
                        cFormula.FormulaCalcValue = Math.Round(Sol.SolGlobal.gCalc.Evaluate(r2), _SanBlockQtyDecPoint, MidpointRounding.AwayFromZero)
                    End If

                    SanBlock.List.FormulaList.Item(FormulaIndex) = cFormula

                    ' Text lengths measured by gfLenH feed the running maxima; a skipped
                    ' (unmatched colour) formula never reaches here, so it does not widen the
                    ' columns.
                    Dim eLenPart As Integer = Prinevik.PrinevikGeneral.gfLenH(cFormula.Part)
                    Dim eLenName As Integer = Prinevik.PrinevikGeneral.gfLenH(cFormula.Name)
                    Dim eLenFormulaValue As Integer = Prinevik.PrinevikGeneral.gfLenH(cFormula.FormulaValue)
                    Dim eLenFormulaCalcValue As Integer = Prinevik.PrinevikGeneral.gfLenH(cFormula.FormulaCalcValue)

                    If eLenPart > MaxPartLen Then MaxPartLen = eLenPart
                    If eLenName > MaxNameLen Then MaxNameLen = eLenName
                    If eLenFormulaValue > MaxFormulaValueLen Then MaxFormulaValueLen = eLenFormulaValue
                    If eLenFormulaCalcValue > MaxFormulaCalcLen Then MaxFormulaCalcLen = eLenFormulaCalcValue

                    ' Each width is (longest length + 1) times one character width: a longest name
                    ' of 12 with a character width of 8 gives 104.
                    SanBlock.FormulaPartWidth = (MaxPartLen + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth
                    SanBlock.FormulaNameWidth = (MaxNameLen + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth
                    SanBlock.FormulaFormulaValueWidth = (MaxFormulaValueLen + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth
                    SanBlock.FormulaFormulaCalcValueWidth = (MaxFormulaCalcLen + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth
                Next

                If _IsColorUse Then
                    ' Removal runs from the highest index down so earlier indexes stay valid;
                    ' removing 1 and 3 takes 3 first, then 1.
                    For i As Integer = ListUnsafeCodes.Count - 1 To 0 Step -1
                        SanBlock.List.FormulaList.RemoveAt(ListUnsafeCodes.Item(i))
                    Next

                End If
            Next
        End Sub

        ''' <summary>
        ''' Adds the variables specific to the item's kind, each only if the map lacks it so list
        ''' variables win; a pipe text adds none.
        ''' </summary>
        Private Sub KindPerVarDictionaryAdd(ByRef VarDictionary As Dictionary(Of String, String), ByRef Item As _Item)
            Select Case Item.ItemKind
                Case _ItemKind.Line
                    Dim cItem As _Line = CType(Item, _Line)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_HEIGHT) Then VarDictionary.Add(_ADDVARNAME_HEIGHT, cItem.HeightValue)
                Case _ItemKind.Arc
                    Dim cItem As _Arc = CType(Item, _Arc)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_HEIGHT) Then VarDictionary.Add(_ADDVARNAME_HEIGHT, cItem.HeightValue)
                Case _ItemKind.Circle
                    Dim cItem As _Circle = CType(Item, _Circle)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_FENCE) Then VarDictionary.Add(_ADDVARNAME_FENCE, cItem.FenceValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_DEEP) Then VarDictionary.Add(_ADDVARNAME_DEEP, cItem.DeepValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_LONG) Then VarDictionary.Add(_ADDVARNAME_LONG, cItem.LongValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_SHORT) Then VarDictionary.Add(_ADDVARNAME_SHORT, cItem.ShortValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_HOR) Then VarDictionary.Add(_ADDVARNAME_HOR, cItem.HorValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_VER) Then VarDictionary.Add(_ADDVARNAME_VER, cItem.VerValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_LENGTH) Then VarDictionary.Add(_ADDVARNAME_LENGTH, cItem.LengthValue)
                Case _ItemKind.Ellipse
                    Dim cItem As _Ellipse = CType(Item, _Ellipse)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_FENCE) Then VarDictionary.Add(_ADDVARNAME_FENCE, cItem.FenceValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_LONG) Then VarDictionary.Add(_ADDVARNAME_LONG, cItem.LongValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_SHORT) Then VarDictionary.Add(_ADDVARNAME_SHORT, cItem.ShortValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_HOR) Then VarDictionary.Add(_ADDVARNAME_HOR, cItem.HorValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_VER) Then VarDictionary.Add(_ADDVARNAME_VER, cItem.VerValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_LENGTH) Then VarDictionary.Add(_ADDVARNAME_LENGTH, cItem.LengthValue)
                Case _ItemKind.Polyline
                    Dim cItem As _Polyline = CType(Item, _Polyline)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_WIDTH) Then VarDictionary.Add(_ADDVARNAME_WIDTH, cItem.WidthValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_HEIGHT) Then VarDictionary.Add(_ADDVARNAME_HEIGHT, cItem.HeightValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_FLOOR) Then VarDictionary.Add(_ADDVARNAME_FLOOR, cItem.FloorValue)
                Case _ItemKind.Polygon
                    Dim cItem As _Polygon = CType(Item, _Polygon)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_FENCE) Then VarDictionary.Add(_ADDVARNAME_FENCE, cItem.FenceValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_DEEP) Then VarDictionary.Add(_ADDVARNAME_DEEP, cItem.DeepValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_LONG) Then VarDictionary.Add(_ADDVARNAME_LONG, cItem.LongValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_SHORT) Then VarDictionary.Add(_ADDVARNAME_SHORT, cItem.ShortValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_HOR) Then VarDictionary.Add(_ADDVARNAME_HOR, cItem.HorValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_VER) Then VarDictionary.Add(_ADDVARNAME_VER, cItem.VerValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_LENGTH) Then VarDictionary.Add(_ADDVARNAME_LENGTH, cItem.LengthValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_FLOOR) Then VarDictionary.Add(_ADDVARNAME_FLOOR, cItem.FloorValue)
                Case _ItemKind.DBText
                    Dim cItem As _DBText = CType(Item, _DBText)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_HEIGHT) Then VarDictionary.Add(_ADDVARNAME_HEIGHT, cItem.HeightValue)
                Case _ItemKind.Hatch
                    Dim cItem As _Hatch = CType(Item, _Hatch)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_LONG) Then VarDictionary.Add(_ADDVARNAME_LONG, cItem.LongValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_SHORT) Then VarDictionary.Add(_ADDVARNAME_SHORT, cItem.ShortValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_HOR) Then VarDictionary.Add(_ADDVARNAME_HOR, cItem.HorValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_VER) Then VarDictionary.Add(_ADDVARNAME_VER, cItem.VerValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_LENGTH) Then VarDictionary.Add(_ADDVARNAME_LENGTH, cItem.LengthValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_FLOOR) Then VarDictionary.Add(_ADDVARNAME_FLOOR, cItem.FloorValue)
                Case _ItemKind.Block
                    Dim cItem As _Block = CType(Item, _Block)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_BLINE) Then VarDictionary.Add(_ADDVARNAME_BLINE, cItem.BLine)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_BPLINE) Then VarDictionary.Add(_ADDVARNAME_BPLINE, cItem.BPLine)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_BLLINE) Then VarDictionary.Add(_ADDVARNAME_BLLINE, cItem.BLLine)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_BPAREA) Then VarDictionary.Add(_ADDVARNAME_BPAREA, cItem.BPArea)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_PBENTRY) Then VarDictionary.Add(_ADDVARNAME_PBENTRY, cItem.PBEntryValue)
                    If Not VarDictionary.ContainsKey(_ADDVARNAME_PLBENTRY) Then VarDictionary.Add(_ADDVARNAME_PLBENTRY, cItem.PLBEntryValue)
            End Select
        End Sub

#End Region

        Private _ItemDecPoint As Integer
        Private _SanBlockQtyDecPoint As Integer
    End Class
End Namespace
