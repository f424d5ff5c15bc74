' Writes quantity boxes into the active AutoCAD drawing. The user picks symbol texts, and the
' on-screen candidate entities are collected. Each symbol is matched to an entity whose layer
' digits equal the symbol's digits, and that entity's measured value is multiplied by material
' factors read through DAO from two Access databases. Run only picks a description and reads the
' decimal setting; the nested _SanBlockList constructor runs the whole pipeline inside one
' transaction. Each result is written as a row of text framed by a closed polyline, and nothing
' reaches the drawing unless every step succeeds.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace RalriLia
''' <summary>
''' Command entry class; the nested types below are private to it, so every run builds fresh state
''' through a new _SanBlockList.
''' </summary>
Class cCmd_MakeSanBlock_Simple_ItemSum
    ''' <summary>
    ''' Decimal places used to round measured lengths, areas and quantities; read on each run from
    ''' the SanBlock_DecPoint setting with "3" as the default.
    ''' </summary>
    Private _SanBlockQtyDecPoint As Integer

    ''' <summary>
    ''' IsBlockAll widens block matching from only '-Sol-E1' references to every block reference.
    ''' WriteOption picks between one row per summed material and a single row. Any other option
    ''' value returns before anything is prompted or drawn.
    ''' </summary>
    Public Sub Run(ByVal IsBlockAll As Boolean, ByVal WriteOption As WriteOption)
        Dim ED As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandDescription As String
        Select Case WriteOption
            Case Global.cytalia.RalriLia.cCmd_MakeSanBlock_Simple_ItemSum.WriteOption.SanSumItem
                CommandDescription = "산출부호 산출박스 쓰기(부호+색상, 자재별)"
            Case Global.cytalia.RalriLia.cCmd_MakeSanBlock_Simple_ItemSum.WriteOption.SanItem
                CommandDescription = "산출부호 산출박스 쓰기(부호+색상)"
            ' Undefined enum values end the command silently here.
            Case Else
                Exit Sub
        End Select
        Admin.AutoCad.Editor.WriteMessage(ED, CommandDescription)
        ' GetSetting returns a string, which is converted to Integer on assignment; with nothing
        ' stored the default "3" applies.
        _SanBlockQtyDecPoint = GetSetting("SOLNETAPI", "Config", "SanBlock_DecPoint", "3")
        ' All prompting, reading and drawing happens inside this constructor; the instance is not
        ' used after it returns.
        Dim SanBlockList As New _SanBlockList(ED, IsBlockAll, WriteOption, CommandDescription, _SanBlockQtyDecPoint)
    End Sub

    Partial Private Class _SanBlockList
        Private _CommandDescription As String
        Private _Editor As Editor
        ''' <summary>
        ''' The single transaction shared by deletion, layer creation, item reading and drawing;
        ''' every step takes it, so all changes commit or roll back together.
        ''' </summary>
        Private _Trans As Transaction

        Private _SanDicDB As Microsoft.Office.Interop.Access.Dao.Database
        ''' <summary>
        ''' Recordset on the symbol dictionary; GetSanCode seeks it on the '요소색상' index by symbol
        ''' text and colour.
        ''' </summary>
        Private _SanDicRS As Microsoft.Office.Interop.Access.Dao.Recordset

        Private _MainDB As Microsoft.Office.Interop.Access.Dao.Database
        ''' <summary>
        ''' Both work-file recordsets are only handed to SanSum, which performs the quantity lookups
        ''' by material code.
        ''' </summary>
        Private _MainDicRS As Microsoft.Office.Interop.Access.Dao.Recordset
        Private _MainSanRS As Microsoft.Office.Interop.Access.Dao.Recordset

        Private _EntryTextHeight As Double
        ''' <summary>
        ''' Height of every text written into a box; it also serves as the row pitch and the left
        ''' margin of the box layout.
        ''' </summary>
        Private _NordaToTextHeight As Double
        Private _ElementTextHeight As Double
        ''' <summary>
        ''' Width of one character at that height in the box text style; column widths are character
        ''' counts times this value.
        ''' </summary>
        Private _NordaToTextDefaultWidth As Double
        Private _ElementTextDefaultWidth As Double
        Private _IsBlockAll As Boolean
        Private _SymbolList As List(Of _Symbol)

        ''' <summary>
        ''' _TextObjectIds holds the picked symbol texts; _LineObjectIds holds every entity found in
        ''' the crossing window, of all filtered types, not only lines.
        ''' </summary>
        Private _TextObjectIds() As ObjectId
        Private _LineObjectIds() As ObjectId

        ''' <summary>
        ''' Candidates are split by type so each search scans only the type named by the symbol's
        ''' first letter.
        ''' </summary>
        Private _ItemList_Line As List(Of _Item)
        Private _ItemList_Arc As List(Of _Item)
        Private _ItemList_Circle As List(Of _Item)
        Private _ItemList_Ellipse As List(Of _Item)
        Private _ItemList_Polyline As List(Of _Item)

        Private _ItemList_DBText As List(Of _Item)
        Private _ItemList_Block As List(Of _Item)
        Private _ItemList_Hatch As List(Of _Item)
        ''' <summary>
        ''' Closed polylines, stored in ascending area order by SetItemList.
        ''' </summary>
        Private _ItemList_Polygon As List(Of _Item)

        ''' <summary>
        ''' One extra character of padding added to every measured column width.
        ''' </summary>
        Private Const _MARGINCHARCOUNT As Double = 1

        Private _FormulaEntryEditOption As Integer

        Private _WriteOption As WriteOption
        Public _SanBlockQtyDecPoint As Integer

        ''' <summary>
        ''' The order of steps matters: text settings, both selections, deletion of old output, both
        ''' databases, layers, item and symbol lists, then drawing. Any early Exit Sub or exception
        ''' passes through Finally, which closes the databases and disposes the uncommitted
        ''' transaction, so the deletion is undone as well.
        ''' </summary>
        Sub New(ByRef Editor As Editor, ByVal IsBlockAll As Boolean, ByVal WriteOption As WriteOption, ByVal Description As String, ByVal SanBlockQtyDecPoint As Integer)
            _Editor = Editor
            _IsBlockAll = IsBlockAll
            _WriteOption = WriteOption
            _CommandDescription = Description
            _SanBlockQtyDecPoint = SanBlockQtyDecPoint

            Dim DB As Database = _Editor.Document.Database
            _Trans = DB.TransactionManager.StartTransaction
            Dim Mp As Common.AutoCad.ProgressMeter = Nothing
            Try
                ' When the setting is "1", rows whose value string is exactly "0" are not drawn;
                ' any other setting keeps them.
                Dim IsExclusionZero As Boolean = (GetSetting("SOLNETAPI", "Config", "SanBlock_ExclusionZero", "0") = "1")           '제외:0 반영:1 : 수식값 0인경우 작성제외

                ' Val yields 0 for a missing or non-numeric value, so each height falls back to
                ' its default (200, 10, 50).
                _EntryTextHeight = Val(Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT"))
                If _EntryTextHeight = 0 Then _EntryTextHeight = 200

                _NordaToTextHeight = Val(Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_FONTHEIGHT"))
                If _NordaToTextHeight = 0 Then _NordaToTextHeight = 10

                _ElementTextHeight = Val(Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT"))
                If _ElementTextHeight = 0 Then _ElementTextHeight = 50

                ' The style is created or fetched first because the default widths below are
                ' measured in it.
                Dim SanSumBoxTextStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(_Trans, DB.TextStyleTableId)
                _NordaToTextDefaultWidth = Admin.AutoCad.SolTextStyle.GetWidth(_NordaToTextHeight, SanSumBoxTextStyleId)
                _ElementTextDefaultWidth = Admin.AutoCad.SolTextStyle.GetWidth(_ElementTextHeight, SanSumBoxTextStyleId)

                ' Cancelling or an empty result in either selection ends the run before anything
                ' is changed.
                Dim SolSymbolSS As SelectionSet = GetSolSymbolUserSelection(_Editor)
                If SolSymbolSS Is Nothing Then Exit Sub

                Dim SolSymbolBound As SelectionSet = GetSelectWindow(_Editor)
                If SolSymbolBound Is Nothing Then Exit Sub

                _TextObjectIds = SolSymbolSS.GetObjectIds
                _LineObjectIds = SolSymbolBound.GetObjectIds

                ' A limit of 0 runs the meter without a count for the phases whose length is
                ' unknown.
                Mp = New Common.AutoCad.ProgressMeter()
                Mp.SetLimit(0)
                Mp.Start("(1/3) 산출박스 작성...(기존데이타 삭제)")
                ' The delete helper gets the picked symbol texts before anything new is drawn,
                ' inside the same transaction.
                Call DelOldBlockAll()
                Mp.Stop()
                Mp.Dispose()
                Mp = Nothing

                '//솔사전
                Dim SanDicFile As String = RalriLia.mRalriLiaAutoCAD.gfGetSanDicFile()
                ' An empty path means no dictionary file was chosen; the run ends without an
                ' error.
                If SanDicFile.Length = 0 Then Exit Sub
                Try
                    ' The dictionary file must pass the upgrade check before it is opened; a False
                    ' result ends the run.
                    If Sol.SolDatabase.gfUpgradeSanEntryDicDB(SanDicFile) = False Then Exit Sub
                    _SanDicDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(SanDicFile)
                    _SanDicRS = _SanDicDB.OpenRecordset("사전", , , )
                    ' The index is set now because GetSanCode seeks on it by symbol text and
                    ' colour.
                    _SanDicRS.Index = "요소색상"
                Catch ex As Exception
                    ' Partly opened objects are closed and cleared here so the outer Finally does
                    ' not close them a second time.
                    If _SanDicRS IsNot Nothing Then
                        _SanDicRS.Close()
                        _SanDicRS = Nothing
                    End If
                    If _SanDicDB IsNot Nothing Then
                        _SanDicDB.Close()
                        _SanDicDB = Nothing
                    End If

                    MessageBox.Show(ex.Message, _CommandDescription, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                '//공사파일
                Dim MainWorkFile As String = RalriLia.mRalriLiaAutoCAD.gfGetWorkFile()
                If MainWorkFile.Length = 0 Then Exit Sub
                Try
                    ' The work file is rejected with a message unless the format check passes.
                    If Sol.SolDatabase.gfIsOldSolDB(MainWorkFile) = False Then
                        MsgBox("selvavex 메인사전/공사 파일이 아닙니다." & vbCrLf & vbCrLf & MainWorkFile, MsgBoxStyle.Information, "SolNetApi")
                        Exit Sub
                    End If
                    _MainDB = Common.Database.MDB.DaoDBEngine.OpenDatabase(MainWorkFile)
                    _MainDicRS = _MainDB.OpenRecordset("사전", , , )
                    _MainSanRS = _MainDB.OpenRecordset("산목", , , )
                    ' Indexes must be in place before SanSum seeks on these recordsets.
                    _MainDicRS.Index = "sIndex3"
                    _MainSanRS.Index = "sIndex2"
                Catch ex As Exception
                    If _MainSanRS IsNot Nothing Then
                        _MainSanRS.Close()
                        _MainSanRS = Nothing
                    End If
                    If _MainDicRS IsNot Nothing Then
                        _MainDicRS.Close()
                        _MainDicRS = Nothing
                    End If
                    If _MainDB IsNot Nothing Then
                        _MainDB.Close()
                        _MainDB = Nothing
                    End If

                    MessageBox.Show(ex.Message, _CommandDescription, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End Try

                ' The layer table is opened for write so the helpers can create the layers that
                ' the new texts and frames are placed on.
                Dim Layer_Table As LayerTable = _Trans.GetObject(DB.LayerTableId, OpenMode.ForWrite)

                Admin.AutoCad.Layer.CreateLayerSolBox(_Trans, DB, Layer_Table)
                Admin.AutoCad.Layer.CreateLayerNordaTo(_Trans, DB, Layer_Table)

                ' New entities go into the current space, which is not always model space despite
                ' the variable name.
                Dim BTR_ModelSpace As BlockTableRecord = _Trans.GetObject(DB.CurrentSpaceId, OpenMode.ForWrite)

                Mp = New Common.AutoCad.ProgressMeter
                Mp.SetLimit(0)
                Mp.Start("(2/3) 산출박스 작성...(마스터 셋팅)")

                ' SetItemList must run first, because the FindItem calls made by SetSymbolList
                ' search the lists it fills.
                Call SetItemList()          '//Item List
                Call SetSymbolList()        '//Symbol List

                Mp.Stop()
                Mp.Dispose()
                Mp = Nothing

                Mp = New Common.AutoCad.ProgressMeter
                ' One meter step for each symbol that produced at least one row.
                Mp.SetLimit(_SymbolList.Count)
                Mp.Start("(3/3) 산출박스 작성...(도면쓰기)")

                Dim MakeCount As Integer

                For Each OSymbol As _Symbol In _SymbolList
                    Mp.MeterProgress()

                    ' Box layout: the frame's top-left corner is the symbol text's position, and
                    ' rows start one text height below it.
                    Dim SanBoxInsertPointX As Double = OSymbol.InsertPoint.X
                    Dim SanBoxInsertPointY As Double = OSymbol.InsertPoint.Y - _NordaToTextHeight
                    Dim SanBoxInsertPointZ As Double = OSymbol.InsertPoint.Z

                    ' Each drawn row takes two text heights: Y drops by h, the row is written,
                    ' then Y drops by h again. With symbol Y 100 and h 10, two rows sit at 80 and
                    ' 60, and Y ends at 50, which becomes the frame's bottom edge.
                    For Each OFormula As _Formula In OSymbol.FormulaList
                        ' A row is skipped only when the exclusion setting is on and the value
                        ' text is exactly "0"; text such as "-(0)" is still drawn.
                        If IsExclusionZero = False OrElse OFormula.FormulaValue <> "0" Then
                            Dim CurrentTextPosinX As Double = SanBoxInsertPointX

                            SanBoxInsertPointY = SanBoxInsertPointY - _NordaToTextHeight
                            ' Text starts one text height right of the frame's left edge, leaving
                            ' a margin.
                            CurrentTextPosinX = CurrentTextPosinX + _NordaToTextHeight

                            ' Columns are written as name, value, then formula string. Each column
                            ' advances by the widest entry of that column across the symbol's
                            ' rows, so the rows line up.
                            If OFormula.Name.Length > 0 Then
                                Dim OutText As String = OFormula.Name

                                Dim DBText As New DBText With {.TextString = OutText}
                                DBText.Layer = "!솔박스"
                                DBText.Height = _NordaToTextHeight
                                DBText.ColorIndex = 255
                                DBText.Position = New Point3d(CurrentTextPosinX, SanBoxInsertPointY, SanBoxInsertPointZ)
                                Common.AutoCad.Version.SetTextStyleId(DBText, SanSumBoxTextStyleId)
                                BTR_ModelSpace.AppendEntity(DBText)
                                _Trans.AddNewlyCreatedDBObject(DBText, True)
                            End If

                            ' Advanced even when the name is empty so the value column stays
                            ' aligned.
                            CurrentTextPosinX += OSymbol.WidthFormulaName

                            If OFormula.FormulaValue.Trim.Length > 0 Then
                                Dim DBText As New DBText With {.TextString = OFormula.FormulaValue}
                                DBText.Layer = "!솔박스"
                                DBText.Height = _NordaToTextHeight
                                DBText.Position = New Point3d(CurrentTextPosinX, SanBoxInsertPointY, SanBoxInsertPointZ)
                                DBText.ColorIndex = 2
                                Common.AutoCad.Version.SetTextStyleId(DBText, SanSumBoxTextStyleId)
                                BTR_ModelSpace.AppendEntity(DBText)
                                _Trans.AddNewlyCreatedDBObject(DBText, True)
                            End If

                            CurrentTextPosinX += OSymbol.WidthFormulaValue

                            ' The expression text goes on '-Sol-BIM' rather than the box layer,
                            ' and it is the only text in the row that carries the material code as
                            ' entry data.
                            If OFormula.FormulaValue.Trim.Length > 0 Then
                                Dim DBText As New DBText With {.TextString = OFormula.FormulaString}
                                DBText.Layer = "-Sol-BIM"
                                DBText.Height = _NordaToTextHeight
                                DBText.Position = New Point3d(CurrentTextPosinX, SanBoxInsertPointY, SanBoxInsertPointZ)
                                DBText.ColorIndex = 255
                                Common.AutoCad.Version.SetTextStyleId(DBText, SanSumBoxTextStyleId)
                                BTR_ModelSpace.AppendEntity(DBText)
                                _Trans.AddNewlyCreatedDBObject(DBText, True)
                                Admin.AutoCad.ExtDict.SetEntityEntryValue(_Trans, DBText, OFormula.Code)
                            End If

                            SanBoxInsertPointY = SanBoxInsertPointY - _NordaToTextHeight
                        End If

                    Next OFormula

                    ' Frame width is the left margin plus all three column widths; for example, h
                    ' 10 with widths 60, 90 and 40 gives 200.
                    Dim SanBoxWidth As Double = _NordaToTextHeight + OSymbol.WidthFormulaName + OSymbol.WidthFormulaString + OSymbol.WidthFormulaValue
                    '//PolyLine
                    Dim SanBoxMinY As Double = SanBoxInsertPointY
                    ' Every vertex is inserted at index 0, so the stored order is the reverse of
                    ' the listed order; the closed rectangle is the same either way. It spans from
                    ' the symbol position down to the last Y.
                    Dim DBPolyline As New Polyline
                    With DBPolyline
                        .SetDatabaseDefaults()
                        .AddVertexAt(0, New Point2d(OSymbol.InsertPoint.X, OSymbol.InsertPoint.Y), 0, 0, 0)
                        .AddVertexAt(0, New Point2d(OSymbol.InsertPoint.X + SanBoxWidth, OSymbol.InsertPoint.Y), 0, 0, 0)
                        .AddVertexAt(0, New Point2d(OSymbol.InsertPoint.X + SanBoxWidth, SanBoxMinY), 0, 0, 0)
                        .AddVertexAt(0, New Point2d(OSymbol.InsertPoint.X, SanBoxMinY), 0, 0, 0)
                        .Closed = True
                        .Layer = "!솔박스"
                        .ColorIndex = 190
                        ' Elevation carries the symbol's Z, since the 2D vertices have none.
                        .Elevation = SanBoxInsertPointZ
                    End With
                    BTR_ModelSpace.AppendEntity(DBPolyline)
                    _Trans.AddNewlyCreatedDBObject(DBPolyline, True)
                    ' Counts frames drawn, for the completion message.
                    MakeCount += 1

                Next OSymbol
                Mp.Stop()
                Mp.Dispose()
                Mp = Nothing

                ' The only commit point; anything that fails before it leaves the drawing
                ' unchanged.
                _Trans.Commit()     '//CheckPoint
                _Editor.WriteMessage(vbLf & _CommandDescription & " 완료! (" & MakeCount & ")")
            Catch ex As Exception
                ' Errors are reported only on the command line; Finally still releases the meter
                ' and databases and disposes the transaction without commit.
                _Editor.WriteMessage(vbLf & _CommandDescription & " 오류! " & ex.Message)
            Finally
                If Mp IsNot Nothing Then
                    Mp.Stop()
                    Mp.Dispose()
                    Mp = Nothing
                End If
                ' Recordsets are closed before their databases.
                If _SanDicRS IsNot Nothing Then
                    _SanDicRS.Close()
                    _SanDicRS = Nothing
                End If
                If _SanDicDB IsNot Nothing Then
                    _SanDicDB.Close()
                    _SanDicDB = Nothing
                End If
                If _MainSanRS IsNot Nothing Then
                    _MainSanRS.Close()
                    _MainSanRS = Nothing
                End If
                If _MainDicRS IsNot Nothing Then
                    _MainDicRS.Close()
                    _MainDicRS = Nothing
                End If
                If _MainDB IsNot Nothing Then
                    _MainDB.Close()
                    _MainDB = Nothing
                End If
                ' Disposing without Commit aborts the transaction, which is how early exits
                ' discard the deletion and any partial drawing.
                _Trans.Dispose()
            End Try

        End Sub

        ''' <summary>
        ''' Prompts the user with a filter that keeps only single-line Text entities on the '!솔부호'
        ''' layer. Cancel or an empty pick returns Nothing.
        ''' </summary>
        Private Function GetSolSymbolUserSelection(ByRef Editor As Editor) As SelectionSet
            Dim SelectionFilterAttrib() As TypedValue = {
                    New TypedValue(DxfCode.Operator, "<and"),
                    New TypedValue(DxfCode.LayerName, "!솔부호"),
                    New TypedValue(DxfCode.Start, "Text"),
                    New TypedValue(DxfCode.Operator, "and>")}

            Dim pSelOpt As New PromptSelectionOptions With {.MessageForAdding = vbLf & " 산출부호('!솔부호' 레이어) 선택: "}
            Dim sFilter As New SelectionFilter(SelectionFilterAttrib)
            Dim Rtn As PromptSelectionResult = Editor.GetSelection(pSelOpt, sFilter)
            If Rtn.Status <> PromptStatus.OK Then Return Nothing
            If Rtn.Value.Count = 0 Then Return Nothing
            Return Rtn.Value
        End Function

        ''' <summary>
        ''' Selects without prompting: a crossing window over the area GetCADScreenSize returns. The
        ''' filter keeps layers named '-' plus four digits, since '#' matches one digit in selection
        ''' filters, and only the listed entity types; 'LWPolyline' matches the Polyline type tested
        ''' later.
        ''' </summary>
        Private Function GetSelectWindow(ByRef Editor As Editor) As SelectionSet
            Dim pFilterType() As TypedValue =
                    {
                    New TypedValue(DxfCode.Operator, "<and"),                 '객체선택 필터 생성
                        New TypedValue(DxfCode.LayerName, "-####"),
                        New TypedValue(DxfCode.Operator, "<or"),
                            New TypedValue(DxfCode.Start, "LWPolyline"),      'Polyline
                            New TypedValue(DxfCode.Start, "Line"),            'Line
                            New TypedValue(DxfCode.Start, "Arc"),             'Arc
                            New TypedValue(DxfCode.Start, "Circle"),          'Circle
                            New TypedValue(DxfCode.Start, "Ellipse"),          'Ellipse
                            New TypedValue(DxfCode.Start, "Text"),
                            New TypedValue(DxfCode.Start, "Hatch"),           'Hatch
                            New TypedValue(DxfCode.Start, "Insert"),          'Insert
                        New TypedValue(DxfCode.Operator, "or>"),
                    New TypedValue(DxfCode.Operator, "and>")
                    }
            Dim pSelectionFilter As New SelectionFilter(pFilterType)           '객체선택 필터 셋팅
            Dim BoundBox As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
            Dim pSelectionResult As PromptSelectionResult = Editor.SelectCrossingWindow(BoundBox.MinPoint, BoundBox.MaxPoint, pSelectionFilter)
            If pSelectionResult.Status <> PromptStatus.OK Then Return Nothing
            If pSelectionResult.Value.Count = 0 Then Return Nothing
            Return pSelectionResult.Value
        End Function

        ''' <summary>
        ''' Runs inside _Trans, so the deletion is rolled back if the run later aborts.
        ''' </summary>
        Private Sub DelOldBlockAll()
            Dim OSolTextBoxDelete As Admin.AutoCad.Util.DeleteSymbolTextBoxNordatoText = New Admin.AutoCad.Util.DeleteSymbolTextBoxNordatoText(_Editor, _Trans)
            OSolTextBoxDelete.DeleteSymbolAll(_TextObjectIds, 0, False)
        End Sub

        ''' <summary>
        ''' Reads every windowed entity once and sorts it into the type lists. Closed polylines
        ''' become area-sorted polygons and open ones become length items. Rotated text is skipped,
        ''' and so are blocks other than '-Sol-E1' unless IsBlockAll is set. A failure on one entity
        ''' is logged and the loop continues.
        ''' </summary>
        Private Sub SetItemList()
            _ItemList_Line = New List(Of _Item)
            _ItemList_Arc = New List(Of _Item)
            _ItemList_Circle = New List(Of _Item)
            _ItemList_Ellipse = New List(Of _Item)
            _ItemList_Polyline = New List(Of _Item)

            _ItemList_DBText = New List(Of _Item)
            _ItemList_Block = New List(Of _Item)
            _ItemList_Hatch = New List(Of _Item)
            _ItemList_Polygon = New List(Of _Item)

            Dim ErrLog As Common.IO.CadErrorLog = New Common.IO.CadErrorLog(_CommandDescription)

            Dim SlabSortItemList As List(Of _SlabSortItem) = New List(Of _SlabSortItem)

            For Each ObjId As ObjectId In _LineObjectIds
                Dim OEntity As Entity = _Trans.GetObject(ObjId, OpenMode.ForRead)
                Try
                    ' Select Case True takes the first TypeOf test that matches.
                    Select Case True
                        Case TypeOf OEntity Is Autodesk.AutoCAD.DatabaseServices.Polyline
                            Dim PolylineEntity As Polyline = OEntity
                            ' Closed polylines are held back and converted only after sorting, so
                            ' polygon order follows area rather than selection order.
                            If PolylineEntity.Closed = True Then       'Closed Polyline
                                Dim OSlabSortItem As _SlabSortItem = New _SlabSortItem(PolylineEntity)
                                SlabSortItemList.Add(OSlabSortItem)
                            Else
                                Dim OPolyline As New _Polyline(_Trans, PolylineEntity, _SanBlockQtyDecPoint)
                                _ItemList_Polyline.Add(OPolyline)
                            End If
                        Case TypeOf OEntity Is Autodesk.AutoCAD.DatabaseServices.Line
                            Dim OLine As New _Line(_Trans, CType(OEntity, Autodesk.AutoCAD.DatabaseServices.Line), _SanBlockQtyDecPoint)
                            _ItemList_Line.Add(OLine)
                        Case TypeOf OEntity Is Autodesk.AutoCAD.DatabaseServices.Arc
                            Dim OArc As New _Arc(_Trans, CType(OEntity, Autodesk.AutoCAD.DatabaseServices.Arc), _SanBlockQtyDecPoint)
                            _ItemList_Arc.Add(OArc)
                        Case TypeOf OEntity Is Autodesk.AutoCAD.DatabaseServices.Circle
                            Dim Item As New _Circle(_Trans, CType(OEntity, Autodesk.AutoCAD.DatabaseServices.Circle), _SanBlockQtyDecPoint)
                            _ItemList_Circle.Add(Item)
                        Case TypeOf OEntity Is Autodesk.AutoCAD.DatabaseServices.Ellipse
                            Dim OEllipse As New _Ellipse(_Trans, CType(OEntity, Autodesk.AutoCAD.DatabaseServices.Ellipse), _SanBlockQtyDecPoint)
                            _ItemList_Ellipse.Add(OEllipse)
                        Case TypeOf OEntity Is Autodesk.AutoCAD.DatabaseServices.DBText
                            Dim OText As DBText = OEntity
                            ' Only unrotated text is kept as a candidate.
                            If OText.Rotation <> 0 Then Continue For
                            Dim Obj As New _DBText(_Trans, OText)
                            _ItemList_DBText.Add(Obj)
                        Case TypeOf OEntity Is Autodesk.AutoCAD.DatabaseServices.BlockReference
                            ' The name comparison ignores case by upper-casing both sides.
                            If _IsBlockAll = False AndAlso CType(OEntity, BlockReference).Name.ToUpper <> "-Sol-E1".ToUpper Then
                                Continue For
                            End If
                            Dim Obj As New _Block(_Trans, CType(OEntity, BlockReference))
                            _ItemList_Block.Add(Obj)
                        Case TypeOf OEntity Is Autodesk.AutoCAD.DatabaseServices.Hatch
                            Dim Obj As New _Hatch(_Trans, CType(OEntity, Autodesk.AutoCAD.DatabaseServices.Hatch), _SanBlockQtyDecPoint)
                            _ItemList_Hatch.Add(Obj)
                    End Select

                Catch ex As Exception
                    ' One failing entity does not stop the run; its message is collected and shown
                    ' at the end.
                    ErrLog.Append(OEntity, ex.Message)
                End Try
            Next ObjId

            ' Ascending area matters because FindItem_Polygon returns the first containing polygon
            ' with matching digits. When polygons nest, the smallest one wins: a symbol inside an
            ' area-4 polygon that lies within an area-100 polygon on the same layer matches the
            ' area-4 one.
            SlabSortItemList.Sort(Function(Item1 As _SlabSortItem, Item2 As _SlabSortItem) Item1.Area.CompareTo(Item2.Area))
            For Each OSlabSortItem As _SlabSortItem In SlabSortItemList
                Dim Obj As New _Polygon(_Trans, OSlabSortItem.Polyline, _SanBlockQtyDecPoint)
                _ItemList_Polygon.Add(Obj)
            Next
            SlabSortItemList.Clear()
            SlabSortItemList = Nothing

            ' The log is shown once after all entities, and only when something failed.
            If ErrLog.IsError = True Then
                ErrLog.ShowLogByNotePad()
                ErrLog.Clear()
            End If
        End Sub

        ''' <summary>
        ''' Turns each picked symbol text into a _Symbol with formula rows. A symbol is kept only if
        ''' its text is one letter plus four digits, a matching entity is found, its text and colour
        ''' map to a code, and the database returns rows for that code.
        ''' </summary>
        Private Sub SetSymbolList()
            _SymbolList = New List(Of _Symbol)

            ' Cache from 'text|colour' to code, so repeated symbols seek the dictionary only once.
            Dim SanCodeHash As Dictionary(Of String, String) = New Dictionary(Of String, String)
            Dim OSan As Sol.Database.SanSum = New Sol.Database.SanSum(_MainSanRS, _MainDicRS)
            For Each ObjId As ObjectId In _TextObjectIds
                Dim OText As DBText = _Trans.GetObject(ObjId, OpenMode.ForRead)
                ' Trimmed and upper-cased, so ' l0012 ' is treated as 'L0012'.
                Dim Entry As String = OText.TextString.Trim.ToUpper
                Dim ColorIndex As Integer = OText.ColorIndex
                If Entry.Length = 5 Then
                    ' For example, 'L0012' gives '0012', which is compared with the LayerTail of
                    ' items on layer '-0012'.
                    Dim EntryNumber As String = Entry.Remove(0, 1)
                    If IsNumeric(EntryNumber) Then
                        Dim OItem As _Item = Nothing
                        ' The first letter picks the entity type, and T, B and H use the shared
                        ' point search. Any other letter leaves OItem as Nothing, and the symbol
                        ' is ignored.
                        Select Case Entry.Substring(0, 1)
                            Case "L"
                                OItem = FindItem_Line(OText.Position, EntryNumber)
                            Case "A"
                                OItem = FindItem_Arc(OText.Position, EntryNumber)
                            Case "C"
                                OItem = FindItem_Circle(OText.Position, EntryNumber)
                            Case "E"
                                OItem = FindItem_Ellipse(OText.Position, EntryNumber)
                            Case "P"
                                OItem = FindItem_Polyline(OText.Position, EntryNumber)
                            Case "T"
                                OItem = FindItem(_ItemList_DBText, OText.Position, EntryNumber)
                            Case "B"
                                OItem = FindItem(_ItemList_Block, OText.Position, EntryNumber)
                            Case "H"
                                OItem = FindItem(_ItemList_Hatch, OText.Position, EntryNumber)
                            Case "G"
                                OItem = FindItem_Polygon(OText.Position, EntryNumber)
                        End Select

                        If (OItem Is Nothing) = False Then
                            '//기준부호/색상과 같은 부호에 대한 산근거리를 읽는다
                            Dim SanCode As String = GetSanCode(Entry, ColorIndex, SanCodeHash)
                            If SanCode.Length <> 0 Then
                                Select Case _WriteOption
                                    Case WriteOption.SanSumItem
                                        ' One row per returned material; a Nothing or empty list
                                        ' drops the symbol.
                                        Dim SanItemSumList As List(Of Sol.Database.SanSum.San) = OSan.GetSanItemSum(SanCode)
                                        If (SanItemSumList Is Nothing) = True OrElse SanItemSumList.Count = 0 Then
                                            Continue For
                                        End If
                                        Dim OSymbol As New _Symbol With {
                                            .ColorIndex = ColorIndex,
                                            .Text = Entry,
                                            .Item = OItem,
                                            .InsertPoint = OText.Position,
                                            .SymbolEntry = Admin.AutoCad.ExtDict.GetEntityValue_Entry(_Trans, OText),
                                            .FormulaList = New List(Of _Formula)
                                        }

                                        ' Widths are kept as maxima across rows so that every row
                                        ' of the symbol shares column positions.
                                        For Each ISan As Sol.Database.SanSum.San In SanItemSumList
                                            ' Builds the readable quantity expression from the
                                            ' item value and the material factor, leaving out
                                            ' factors of 1.
                                            Dim SanQty_String As String = GetQtyString(OItem.BaseValue, CDbl(ISan.SanQty))

                                            ' When the symbol's stored entry value is "-", the
                                            ' expression is shown wrapped as a negative, e.g.
                                            ' '-(12.5*2)'; the numeric value column is not
                                            ' negated.
                                            If OSymbol.SymbolEntry = "-" AndAlso SanQty_String.Length > 0 Then
                                                SanQty_String = "-(" & SanQty_String & ")"
                                            End If

                                            ' The product is rounded half away from zero: 2.5 ×
                                            ' 1.25 = 3.125 at 2 places becomes 3.13.
                                            Dim SanQtyDoble As Double = System.Math.Round(OItem.BaseValue * CDbl(ISan.SanQty), _SanBlockQtyDecPoint, MidpointRounding.AwayFromZero)
                                            ' Round-trips through ToString, then is stored into
                                            ' the string field FormulaValue by conversion.
                                            Dim SanQty_Doble As Double = CType(SanQtyDoble.ToString(), Double)

                                            Dim OFormula As New _Formula
                                            With OFormula
                                                .Code = ISan.Code
                                                .Name = ISan.Size & " / " & ISan.Unit
                                                ' Row text format: '<symbol^material
                                                ' name>code[expression]', e.g.
                                                ' '<L0012^name>code[12.5*2]'.
                                                .FormulaString = "<" & OSymbol.Text & "^" & ISan.Name & ">" & ISan.Code & "[" & SanQty_String & "]"
                                                .FormulaValue = SanQty_Doble
                                            End With

                                            OSymbol.FormulaList.Add(OFormula)

                                            ' Column width = (measured length + 1 margin) ×
                                            ' per-character width; a length of 8 at width 7 gives
                                            ' 63.
                                            Dim LenOfFormulaName As Double = (Prinevik.PrinevikGeneral.gfLenH(OFormula.Name) + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth
                                            Dim LenOfFormulaString As Double = (Prinevik.PrinevikGeneral.gfLenH(OFormula.FormulaString) + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth
                                            Dim LenOfFormulaValue As Double = (Prinevik.PrinevikGeneral.gfLenH(OFormula.FormulaValue) + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth

                                            If OSymbol.WidthFormulaName < LenOfFormulaName Then OSymbol.WidthFormulaName = LenOfFormulaName
                                            If OSymbol.WidthFormulaString < LenOfFormulaString Then OSymbol.WidthFormulaString = LenOfFormulaString
                                            If OSymbol.WidthFormulaValue < LenOfFormulaValue Then OSymbol.WidthFormulaValue = LenOfFormulaValue

                                        Next

                                        ' Symbols with no rows are dropped so no empty frame is
                                        ' drawn.
                                        If OSymbol.FormulaList.Count = 0 Then
                                            Continue For
                                        End If

                                        _SymbolList.Add(OSymbol)
                                    ' Writes a single material row from GetSanItem; a Nothing
                                    ' result drops the symbol.
                                    Case WriteOption.SanItem
                                        Dim OSanItem As Sol.Database.SanSum.San = OSan.GetSanItem(SanCode)
                                        If (OSanItem Is Nothing) = False Then
                                            Dim OSymbol As _Symbol = New _Symbol With {
                                                    .ColorIndex = ColorIndex,
                                                    .Text = Entry,
                                                    .Item = OItem,
                                                    .InsertPoint = OText.Position,
                                                    .SymbolEntry = Admin.AutoCad.ExtDict.GetEntityValue_Entry(_Trans, OText),
                                                    .FormulaList = New List(Of _Formula)
                                                }

                                            ' Same rounding as above. Here the value text is the
                                            ' rounded number itself, so the minus wrapping also
                                            ' lands in FormulaValue, e.g. '-(3.13)'.
                                            Dim OSanQty As Double = System.Math.Round(OItem.BaseValue * CDbl(OSanItem.SanQty), _SanBlockQtyDecPoint, MidpointRounding.AwayFromZero)
                                            Dim OSanQty_String As String = OSanQty.ToString

                                            If OSymbol.SymbolEntry = "-" AndAlso OSanQty_String.Length > 0 Then
                                                OSanQty_String = "-(" & OSanQty_String & ")"
                                            End If

                                            Dim OFormula As New _Formula
                                            With OFormula
                                                .Code = OSanItem.Code
                                                .Name = OSanItem.Size & " / " & OSanItem.Unit
                                                ' In this mode the bracketed part follows the symbol
                                                ' text instead of the material code.
                                                .FormulaString = "<" & OSymbol.Text & "^" & OSanItem.Name & ">" & Entry & "[" & OSanQty_String & "]"
                                                .FormulaValue = OSanQty_String
                                            End With

                                            OSymbol.FormulaList.Add(OFormula)

                                            Dim LenOfFormulaName As Double = (Prinevik.PrinevikGeneral.gfLenH(OFormula.Name) + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth
                                            Dim LenOfFormulaString As Double = (Prinevik.PrinevikGeneral.gfLenH(OFormula.FormulaString) + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth
                                            Dim LenOfFormulaValue As Double = (Prinevik.PrinevikGeneral.gfLenH(OFormula.FormulaValue) + _MARGINCHARCOUNT) * _NordaToTextDefaultWidth

                                            If OSymbol.WidthFormulaName < LenOfFormulaName Then OSymbol.WidthFormulaName = LenOfFormulaName
                                            If OSymbol.WidthFormulaString < LenOfFormulaString Then OSymbol.WidthFormulaString = LenOfFormulaString
                                            If OSymbol.WidthFormulaValue < LenOfFormulaValue Then OSymbol.WidthFormulaValue = LenOfFormulaValue

                                            ' Always true here, since exactly one row was just
                                            ' added.
                                            If OSymbol.FormulaList.Count <> 0 Then
                                                _SymbolList.Add(OSymbol)
                                            End If
                                        End If
                                End Select
                            End If
                        End If
                    End If
                End If
            Next
            ' SanSum is disposed here; the recordsets it used stay open until the constructor's
            ' Finally.
            OSan.Dispose()
            SanCodeHash.Clear()
        End Sub

        ''' <summary>
        ''' The first argument is the item value and the second the material factor. A factor of 1
        ''' returns the item value alone, and an item value of 1 (a block, say) returns the factor
        ''' alone. Otherwise the result is 'value*factor': 12.5 and 2 give '12.5*2'. Numbers become
        ''' text through VB's default conversion.
        ''' </summary>
        Private Function GetQtyString(ByVal SanQty As Double, ByVal SumQty As Double) As String
            If SumQty = 1 Then Return SanQty
            If SanQty = 1 Then Return SumQty
            Return SanQty & "*" & SumQty
        End Function

        ''' <summary>
        ''' Looks up the material code for a symbol text and colour. Results are cached under keys
        ''' such as 'L0012|3', and misses are cached as "" too. The index is reset before each Seek,
        ''' and a miss returns "", which makes the caller skip the symbol.
        ''' </summary>
        Private Function GetSanCode(ByVal Entry As String, ByVal ColorIndex As Integer, ByRef SanCodeHash As Dictionary(Of String, String)) As String
            Dim CodeKey As String = Entry & "|" & ColorIndex
            If SanCodeHash.ContainsKey(CodeKey) = True Then Return SanCodeHash.Item(CodeKey)
            _SanDicRS.Index = "요소색상"
            _SanDicRS.Seek("=", Entry, ColorIndex)
            If _SanDicRS.NoMatch = True Then
                SanCodeHash.Add(CodeKey, "")
                Return ""
            Else
                Dim Code As String = _SanDicRS.Fields("자재코드").Value
                SanCodeHash.Add(CodeKey, Code)
                Return Code
            End If
        End Function

        ''' <summary>
        ''' Point search used for text, blocks and hatches. It returns the first item whose
        ''' InsertPoint lies in a 2×2 box centred on the symbol position and whose layer digits
        ''' match. The symbol must therefore sit within 1 drawing unit of the item's reference point
        ''' in X and Y, and list order decides ties.
        ''' </summary>
        Private Function FindItem(ByRef ItemList As List(Of _Item), ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item
            Dim FindPoint_MinX As Double = FindPoint.X - 1
            Dim FindPoint_MinY As Double = FindPoint.Y - 1
            Dim FindPoint_MaxX As Double = FindPoint.X + 1
            Dim FindPoint_MaxY As Double = FindPoint.Y + 1

            Dim FindPoint_Min As Point3d = New Point3d(FindPoint_MinX, FindPoint_MinY, FindPoint.Z)
            Dim FindPoint_Max As Point3d = New Point3d(FindPoint_MaxX, FindPoint_MaxY, FindPoint.Z)

            For Each OEntity As _Item In ItemList
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(FindPoint_Min, FindPoint_Max, OEntity.InsertPoint) = True Then
                    If OEntity.LayerTail = FindLayerNumberString Then
                        Return OEntity
                    End If
                End If
            Next OEntity
            Return Nothing
        End Function

        ''' <summary>
        ''' Lines match when the segment crosses the same ±1 box around the symbol, so the symbol
        ''' may sit anywhere along the line, not just near its InsertPoint.
        ''' </summary>
        Private Function FindItem_Line(ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item
            Dim FindPoint_MinX As Double = FindPoint.X - 1
            Dim FindPoint_MinY As Double = FindPoint.Y - 1
            Dim FindPoint_MaxX As Double = FindPoint.X + 1
            Dim FindPoint_MaxY As Double = FindPoint.Y + 1

            Dim FindPoint_Min As Point3d = New Point3d(FindPoint_MinX, FindPoint_MinY, FindPoint.Z)
            Dim FindPoint_Max As Point3d = New Point3d(FindPoint_MaxX, FindPoint_MaxY, FindPoint.Z)

            For Each OEntity As _Line In _ItemList_Line
                If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(FindPoint_Min, FindPoint_Max, OEntity.Points(0), OEntity.Points(1)) = True Then
                    If OEntity.LayerTail = FindLayerNumberString Then
                        Return OEntity
                    End If
                End If
            Next OEntity
            Return Nothing
        End Function

        ''' <summary>
        ''' Arcs match when IsOnArc accepts the symbol position for the arc's centre, radius and
        ''' angle range; no ±1 box is applied here.
        ''' </summary>
        Private Function FindItem_Arc(ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item
            For Each OEntity As _Arc In _ItemList_Arc
                If Common.AutoCad.Geometry.IsOnArc(OEntity.Center, OEntity.Radius, OEntity.StartRadian, OEntity.EndRadian, FindPoint) = True Then
                    If OEntity.LayerTail = FindLayerNumberString Then
                        Return OEntity
                    End If
                End If
            Next OEntity
            Return Nothing
        End Function

        ''' <summary>
        ''' Circles match when their polyline form contains the symbol position, so the symbol can
        ''' sit anywhere inside.
        ''' </summary>
        Private Function FindItem_Circle(ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item

            For Each OEntity As _Circle In _ItemList_Circle
                If OEntity.BasePolyline.IsContain(FindPoint) = True Then
                    If OEntity.LayerTail = FindLayerNumberString Then
                        Return OEntity
                    End If
                End If
            Next OEntity
            Return Nothing
        End Function

        ''' <summary>
        ''' Ellipses match by containment in their polyline form, the same way as circles.
        ''' </summary>
        Private Function FindItem_Ellipse(ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item

            For Each OEntity As _Ellipse In _ItemList_Ellipse
                If OEntity.BasePolyline.IsContain(FindPoint) = True Then
                    If OEntity.LayerTail = FindLayerNumberString Then
                        Return OEntity
                    End If
                End If
            Next OEntity
            Return Nothing
        End Function

        ''' <summary>
        ''' Open polylines match when the symbol position lies on the path according to IsOnPoint.
        ''' </summary>
        Private Function FindItem_Polyline(ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item

            For Each OEntity As _Polyline In _ItemList_Polyline
                If OEntity.BasePolyline.IsOnPoint(FindPoint) = True Then
                    If OEntity.LayerTail = FindLayerNumberString Then
                        Return OEntity
                    End If
                End If
            Next OEntity
            Return Nothing
        End Function

        ''' <summary>
        ''' Scans polygons in the ascending area order set by SetItemList, so the smallest
        ''' containing one with matching digits is returned.
        ''' </summary>
        Private Function FindItem_Polygon(ByVal FindPoint As Point3d, ByVal FindLayerNumberString As String) As _Item

            For Each OEntity As _Polygon In _ItemList_Polygon
                If OEntity.BasePolyline.IsContain(FindPoint) = True Then
                    If OEntity.LayerTail = FindLayerNumberString Then
                        Return OEntity
                    End If
                End If
            Next OEntity
            Return Nothing
        End Function

        ''' <summary>
        ''' Common base for all candidates. InsertPoint is the reference point for the box search,
        ''' BaseValue is the measured quantity that material factors multiply, and LayerTail is the
        ''' layer name without its first character.
        ''' </summary>
        Private Class _Item
            Friend InsertPoint As Point3d
            Friend BaseValue As Double

            Friend LayerTail As String

            Public Sub New(ByRef Entity As Entity)
                ' For layers selected as '-####' this leaves the four digits: '-0012' gives
                ' '0012'.
                LayerTail = Entity.Layer.Remove(0, 1)
            End Sub

        End Class

        ''' <summary>
        ''' Pairs a closed polyline with its area, read once, so the sort does not query the entity
        ''' again.
        ''' </summary>
        Private Class _SlabSortItem
            Public Polyline As Polyline
            Public Area As Double
            Public Sub New(ByRef Polyline As Polyline)
                Me.Polyline = Polyline
                Area = Polyline.Area
            End Sub
        End Class

        ''' <summary>
        ''' One row of a box: Name holds 'size / unit', FormulaValue the value column text,
        ''' FormulaString the expression text, and Code the material code attached to the expression
        ''' text.
        ''' </summary>
        Private Class _Formula
            Public Code As String
            Public Name As String
            Public FormulaString As String
            Public FormulaValue As String
        End Class

        ''' <summary>
        ''' One picked symbol and its rows. The Width fields hold the widest entry of each column
        ''' over all rows; they are set while rows are built and read when drawing.
        ''' </summary>
        Private Class _Symbol
            Public Text As String
            Public ColorIndex As Integer
            Public InsertPoint As Point3d
            Public Item As _Item
            Public SymbolEntry As String

            Public FormulaList As List(Of _Formula)
            Public WidthFormulaName As Double
            Public WidthFormulaString As Double
            Public WidthFormulaValue As Double
        End Class

        Partial Private Class _Line : Inherits _Item
            ''' <summary>
            ''' Start and end points, used by the box-crossing test in FindItem_Line.
            ''' </summary>
            Friend Points() As Point3d
            Public Sub New(ByRef Trans As Transaction, ByRef Line As Line, ByVal ItemDecPoint As Integer)
                MyBase.New(Line)
                With Line
                    ' Reference point is the one the helper gives for 0.493 along the line;
                    ' FindItem_Line does not use it.
                    InsertPoint = RalriLia.RalriLiaGeometry.gfGetPointLineOnPercent(.StartPoint, .EndPoint, 0.493)
                    ' Length converted and rounded by the unit helper to the configured decimal
                    ' places.
                    BaseValue = Admin.AutoCad.Unit.GetLength(.Length, ItemDecPoint)
                    Points = New Point3d() {.StartPoint, .EndPoint}
                End With
            End Sub
        End Class

        Partial Private Class _Arc : Inherits _Item
            Public StartRadian As Double
            Public EndRadian As Double
            Public Radius As Double
            Public Center As Point3d
            Public Sub New(ByRef Trans As Transaction, ByRef Arc As Arc, ByVal ItemDecPoint As Integer)
                MyBase.New(Arc)
                With Arc
                    InsertPoint = RalriLia.RalriLiaGeometry.gfGetPointArcOnPercent(Arc, 0.493)
                    BaseValue = Admin.AutoCad.Unit.GetLength(.Length, ItemDecPoint)
                    ' Angles, radius and centre are kept for the IsOnArc test in FindItem_Arc.
                    StartRadian = .StartAngle
                    EndRadian = .EndAngle
                    Radius = .Radius
                    Center = .Center
                End With
            End Sub
        End Class

        Partial Private Class _Circle : Inherits _Item
            Public BasePolyline As cytalia.RalriLia.cPolyline
            Public Sub New(ByRef Trans As Transaction, ByRef Circle As Circle, ByVal ItemDecPoint As Integer)
                MyBase.New(Circle)
                ' The polyline form is used only for the containment test; the reference point is
                ' the extents centre and the value is the area.
                BasePolyline = New cytalia.RalriLia.cPolyline(Circle)
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(Circle.GeometricExtents.MinPoint, Circle.GeometricExtents.MaxPoint)
                BaseValue = Admin.AutoCad.Unit.GetArea(Circle.Area, ItemDecPoint)
            End Sub
        End Class

        Partial Private Class _Ellipse : Inherits _Item
            Public BasePolyline As cytalia.RalriLia.cPolyline
            Public Sub New(ByRef Trans As Transaction, ByRef Ellipse As Ellipse, ByVal ItemDecPoint As Integer)
                MyBase.New(Ellipse)
                BasePolyline = New cytalia.RalriLia.cPolyline(Ellipse)
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(Ellipse.GeometricExtents.MinPoint, Ellipse.GeometricExtents.MaxPoint)
                BaseValue = Admin.AutoCad.Unit.GetArea(Ellipse.Area, ItemDecPoint)
            End Sub
        End Class

        Partial Private Class _Polyline : Inherits _Item
            Public BasePolyline As cytalia.RalriLia.cPolyline
            Public Sub New(ByRef Trans As Transaction, ByRef Polyline As Polyline, ByVal ItemDecPoint As Integer)
                MyBase.New(Polyline)
                BasePolyline = New cytalia.RalriLia.cPolyline(Polyline)
                ' Reference point taken at 0.493 per the helper; matching uses IsOnPoint instead.
                InsertPoint = BasePolyline.GetPercentOnPoint(0.493)
                BaseValue = Admin.AutoCad.Unit.GetLength(Polyline.Length, ItemDecPoint)
            End Sub
        End Class

        Partial Private Class _Block : Inherits _Item
            Friend MinPoint As Point3d
            Friend MaxPoint As Point3d
            Public Sub New(ByRef Trans As Transaction, ByRef Block As BlockReference)
                MyBase.New(Block)
                ' The centre of the best-fit extents is the point that the symbol must lie within
                ' 1 unit of.
                Dim Ext As Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(Block)
                MinPoint = Ext.MinPoint
                MaxPoint = Ext.MaxPoint
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(MinPoint, MaxPoint)
                ' 블록은 1개가 1 단위
                BaseValue = 1
            End Sub
        End Class

        Partial Private Class _Polygon : Inherits _Item
            Public BasePolyline As cytalia.RalriLia.cPolyline
            Public Sub New(ByRef Trans As Transaction, ByRef Polyline As Polyline, ByVal ItemDecPoint As Integer)
                MyBase.New(Polyline)
                BasePolyline = New cytalia.RalriLia.cPolyline(Polyline)
                ' The centroid is kept as the reference point; the search itself uses containment.
                InsertPoint = BasePolyline.GetCentroid()
                BaseValue = Admin.AutoCad.Unit.GetArea(Polyline.Area, ItemDecPoint)
            End Sub
        End Class

        ''' <summary>
        ''' 문자는 끝점(오른쪽, 회전 방향)에서 찾고, 문자 값(숫자)이 기준값이 된다.
        ''' </summary>
        Private Class _DBText : Inherits _Item
            ''' <summary>
            ''' Reference point is the text's right end: the position moved along Rotation by the
            ''' extents width. Because rotated text is skipped, this is the position shifted right
            ''' by the width.
            ''' </summary>
            Public Sub New(ByRef Trans As Transaction, ByRef DBText As DBText)
                MyBase.New(DBText)
                With DBText
                    InsertPoint = RalriLia.RalriLiaGeometry.gfGetMovePointByRadianCAD(.Position, .Rotation, .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X)
                    ' Val reads the leading number after spaces are removed: '12 5' gives 125,
                    ' '3.5m' gives 3.5, and non-numeric text gives 0.
                    BaseValue = Val(.TextString.Replace(" ", ""))
                End With
            End Sub
        End Class

        Private Class _Hatch : Inherits _Item
            Public Sub New(ByRef Trans As Transaction, ByRef Hatch As Hatch, ByVal ItemDecPoint As Integer)
                MyBase.New(Hatch)
                ' Extents centre as the reference point; the value is the hatch area in the
                ' configured units.
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(Hatch.GeometricExtents.MinPoint, Hatch.GeometricExtents.MaxPoint)
                BaseValue = Admin.AutoCad.Unit.GetArea(Hatch.Area, ItemDecPoint)
            End Sub
        End Class
    End Class

    ''' <summary>
    ''' SanSumItem writes one row for each material GetSanItemSum returns; SanItem writes only the
    ''' single row from GetSanItem.
    ''' </summary>
    Public Enum WriteOption
        SanSumItem
        SanItem
    End Enum

End Class
End Namespace
