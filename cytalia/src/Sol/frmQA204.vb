' Lists the closed pillar polylines in an AutoCAD drawing together with the symbol text at each
' one's lower-right corner, its thickness and its entry value, then writes edits back to the
' drawing and to a variable database. The base form drives everything through the Case* events
' wired in the constructor. CaseLoadGrid reads the drawing, fills the grid and builds
' _SymbolTextDict. CaseRun and MakeVarValue then walk the grid rows, using each row's stored
' _SelectItem to reopen its polyline. CaseRun therefore depends on a prior CaseLoadGrid for both
' the row data and the symbol index.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Sol
Public Class frmQA204
    Inherits frmQAToolArchiBase

    ''' <summary>
    ''' Header text of grid column 1, which holds the symbol name.
    ''' </summary>
    Private Const _ITEM As String = "기둥"

    ''' <summary>
    ''' Registry value name under the command key, stored as three pipe-separated widths.
    ''' </summary>
    Private Const _REG_KEY_COLWIDTH As String = "ColWidthPillar"

    ''' <summary>
    ''' Symbol texts keyed by their rounded insertion point, so several texts at one corner share
    ''' one list. CaseLoadGrid builds it and CaseRun both consumes and extends it.
    ''' </summary>
    Private _SymbolTextDict As Dictionary(Of Point3d, List(Of ObjectId))
    ''' <summary>
    ''' Variable names written by MakeVarValue for the cross-section width and height. CaseInit
    ''' reads them from settings.
    ''' </summary>
    Private _VarName_PillarHori As String
    Private _VarName_PillarVert As String

    ''' <summary>
    ''' Registers this form's handlers on the base form's hook events; the base class decides when
    ''' each one fires.
    ''' </summary>
    Public Sub New(ByVal CommandClassName As String)
        MyBase.New(CommandClassName)

        Prinevik.PrinevikGeneral.SetImageSizeScale(Controls)

        AddHandler MyBase.CaseInit, AddressOf CaseInit
        AddHandler MyBase.CaseShown, AddressOf CaseShown
        AddHandler MyBase.CaseLoadFormSize, AddressOf CaseLoadFormSize
        AddHandler MyBase.CaseSaveFormSize, AddressOf CaseSaveFormSize
        AddHandler MyBase.CaseLoadOption, AddressOf CaseLoadOption
        AddHandler MyBase.CaseSaveOption, AddressOf CaseSaveOption
        AddHandler MyBase.CaseGridAfterEdit, AddressOf CaseGridAfterEdit
        AddHandler MyBase.CaseInitGrid, AddressOf CaseInitGrid
        AddHandler MyBase.CaseLoadGrid, AddressOf CaseLoadGrid
        AddHandler MyBase.CaseRun, AddressOf CaseRun
        AddHandler MyBase.CaseGetSelectObjectIds, AddressOf CaseGetSelectObjectIds
        AddHandler MyBase.CaseMakeVarValue, AddressOf CaseMakeVarValue
    End Sub

    Private Sub CaseInit(ByVal s As Object, ByVal e As EventArgs)

        '변수명 설정정보 : Hor,Ver
        _VarName_PillarHori = GetSetting("SOLNETAPI", "Config", "PillarDrawVars_Hori", "CX")
        _VarName_PillarVert = GetSetting("SOLNETAPI", "Config", "PillarDrawVars_Vert", "CY")
        '여백 제거
        _VarName_PillarHori = _VarName_PillarHori.Replace(" ", "")
        _VarName_PillarVert = _VarName_PillarVert.Replace(" ", "")
        '메뉴 설정
        mnuEdit_MakeVarValue.Text = $"기둥 변수 가로({_VarName_PillarHori}), 세로({_VarName_PillarVert}) 작성"
    End Sub

    Private Sub CaseShown(ByVal s As Object, ByVal e As EventArgs)

        Return
    End Sub

    Private Sub CaseLoadFormSize(ByVal s As Object, ByVal e As EventArgs)

        ' Size and position are restored before EnsureVisible so a saved position that is now
        ' off-screen can be corrected.
        psLoadFormSize()

        '화면 밖으로 나가 있을 경우 스크린 안으로
        Common.Windows.Form.EnsureVisible(Me)
        Return
    End Sub

    Private Sub CaseSaveFormSize(ByVal s As Object, ByVal e As EventArgs)

        ' The grid widths are saved before the form size, and each save is independent of the
        ' others.
        SaveColWidthGrid()
        SaveColWidthGridVar()

        '사이즈
        psSaveFormSize()
    End Sub

    Private Sub CaseLoadOption(ByVal s As Object, ByVal e As EventArgs)

        Return
    End Sub

    Private Sub CaseSaveOption(ByVal s As Object, ByVal e As EventArgs)

        Return
    End Sub

    Private Sub CaseGridAfterEdit(ByVal s As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)

        Return
    End Sub

    Private Sub CaseInitGrid(ByVal s As Object, ByVal e As EventArgs)

        '화면 끄기==============================
        grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

        '그리드용 일부 속성
        With grdList
            .ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSort
            '행열 개수 및 고정
            .Cols = 4
            .Rows = 1
            .FixedCols = 1
            .FixedRows = 1
            '행 개수 변경 후 폭설정(폭설정 후 행개수 변경하면 첫째칼럼 폭이 초기화 됨)
            .Rows = .FixedRows
            '폭설정
            .ColWidth(0) = SolGlobal.gCOLWIDTH
            .ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(3) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter

            .TextMatrix(0, 1) = _ITEM
            .TextMatrix(0, 2) = _CONST_THICKNESS
            .TextMatrix(0, 3) = _CONST_ENTRY
        End With

        ' Stored widths are applied after the fixed column width, so they override the column
        ' defaults.
        LoadColWidthGrid()

        '화면 켜기==============================
        grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
        Return
    End Sub

    Private Sub LoadColWidthGrid()

        Dim ColWidthItem As String = GetSetting("SOLNETAPI", _CommandKey, _REG_KEY_COLWIDTH, "100|100|100")
        ' Example: a stored value of "120|80|90" becomes widths 120, 80 and 90 for columns 1, 2
        ' and 3, each scaled for the screen DPI.
        Dim ColWidths() As String = ColWidthItem.Split("|")
        ' There are always three widths, for grid columns 1 to 3. A stored entry without exactly
        ' three values falls back to the default.
        If ColWidths.Length <> 3 Then ColWidths = "100|100|100".Split("|")

        For Idx As Integer = 0 To ColWidths.Length - 1
            ' CInt throws on a piece that is not numeric, so a malformed stored entry that still
            ' has three parts is not replaced by the default.
            grdList.ColWidth(Idx + 1) = Common.Windows.Dpi.ConvertDpi(CInt(ColWidths(Idx)))
        Next
    End Sub

    Private Sub SaveColWidthGrid()

        Try
            ' Declares indexes 0 to 3; index 0 stays unused so that index matches grid column.
            Dim ColWidths(3) As Integer
            Dim ColWidthItem As String

            For Idx As Integer = 1 To ColWidths.Length - 1
                ' InvertDpi mirrors the ConvertDpi used on load, so stored widths are
                ' DPI-independent.
                ColWidths(Idx) = Common.Windows.Dpi.InvertDpi(grdList.ColWidth(Idx))
            Next

            ColWidthItem = ColWidths(1) & "|" & ColWidths(2) & "|" & ColWidths(3)
            SaveSetting("SOLNETAPI", _CommandKey, _REG_KEY_COLWIDTH, ColWidthItem)
        Catch
        End Try

    End Sub

    Private Function GetPillarList(ByVal Editor As Editor, ByVal Trans As Transaction) As List(Of Entity)

        Dim SolSelect As Admin.AutoCad.SolSelect = New Admin.AutoCad.SolSelect

        ' The candidate set depends on the work area chosen in the form's combo box.
        Return SolSelect.GetPillarList(Editor, Trans, GetComboWorkArea())

    End Function

    Private Function GetSymbolList(ByVal Editor As Editor, ByVal Trans As Transaction) As List(Of DBText)

        Dim SolSelect As Admin.AutoCad.SolSelect = New Admin.AutoCad.SolSelect

        ' The same work-area filter applies to symbol texts as to pillars.
        Return SolSelect.GetSolSymbolList(Editor, Trans, GetComboWorkArea(), Nothing)

    End Function


    Private Sub CaseLoadGrid(ByVal s As Object, ByVal e As EventArgs)

        Dim ThisEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim TargetDatabase As Autodesk.AutoCAD.DatabaseServices.Database
        Dim Trans As Transaction
        Dim RowIdx As Integer
        Dim i As Integer


        gsStatus(Me, "로딩...")
        grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        ' Removes all data rows, keeping only the header row.
        grdList.Rows = grdList.FixedRows
        ' Sets the name index that the Seek calls below rely on.
        _ListRS.Index = "명칭"

        TargetDatabase = ThisEditor.Document.Database
        Trans = TargetDatabase.TransactionManager.StartTransaction

        Try

            Dim PillarList As List(Of Entity) = GetPillarList(ThisEditor, Trans)

            ' Leaving here still runs the Finally block, but it skips SetSelectItem and the final
            ' status message. _SymbolTextDict also keeps whatever it held before.
            If PillarList.Count = 0 Then Return

            Dim SymbolList As List(Of DBText) = GetSymbolList(ThisEditor, Trans)
            Dim LayerTable As LayerTable = Trans.GetObject(TargetDatabase.LayerTableId, OpenMode.ForRead)
            Dim TargetLayerDict As Dictionary(Of String, Boolean) = FilterLayerList(Trans, LayerTable)


            '심볼 텍스트 소재 조사--------------------------
            _SymbolTextDict = New Dictionary(Of Point3d, List(Of ObjectId))

            For Each Symbol As DBText In SymbolList
                ' Only color-2 texts count as symbols. CaseRun creates its symbols with the same
                ' color, so they are found again on reload.
                If Symbol.ColorIndex = 2 Then
                    ' Rounding the key lets a text whose position differs only by tiny
                    ' floating-point noise match a pillar corner.
                    Dim Position As Point3d = GetPoint3dRound4(Symbol.Position)
                    If _SymbolTextDict.ContainsKey(Position) Then
                        _SymbolTextDict(Position).Add(Symbol.ObjectId)
                    Else
                        Dim ObjectIdList As List(Of ObjectId) = New List(Of ObjectId)
                        ObjectIdList.Add(Symbol.ObjectId)
                        _SymbolTextDict.Add(Position, ObjectIdList)
                    End If
                End If
            Next
            '--------------------------------------------------


            Dim ObjectAndPositionList As List(Of _ObjectAndPosition) = New List(Of _ObjectAndPosition)

            ' Each entry is treated as a Polyline. Only closed ones on layers accepted by
            ' FilterLayerList are listed.
            For Each Pillar As Polyline In PillarList
                If Pillar.Closed AndAlso TargetLayerDict.ContainsKey(Pillar.Layer) Then
                    '좌상단
                    Dim Position As Point3d = New Point3d(Pillar.GeometricExtents.MinPoint.X, Pillar.GeometricExtents.MaxPoint.Y, 0)
                    ObjectAndPositionList.Add(New _ObjectAndPosition(Pillar.ObjectId, Position))
                End If
            Next

            Dim Sorter As _Point3dSorter = New _Point3dSorter()
            ObjectAndPositionList.Sort(Sorter)

            Dim No As Integer
            For Each ObjectAndPosition As _ObjectAndPosition In ObjectAndPositionList
                Dim Pillar As Polyline = Trans.GetObject(ObjectAndPosition.ObjectId, OpenMode.ForRead)

                '우하단
                Dim SymbolPosition As Point3d = New Point3d(Pillar.GeometricExtents.MaxPoint.X, Pillar.GeometricExtents.MinPoint.Y, 0)
                SymbolPosition = GetPoint3dRound4(SymbolPosition)

                Dim SymbolText As String = ""
                If _SymbolTextDict.ContainsKey(SymbolPosition) Then
                    Dim ObjectIdList As List(Of ObjectId) = _SymbolTextDict.Item(SymbolPosition)
                    ' Only the first text at a corner is shown.
                    Dim Symbol As DBText = Trans.GetObject(ObjectIdList(0), OpenMode.ForRead)
                    _ListRS.Seek("=", Symbol.TextString)
                    ' The text is accepted only if it names an existing record in the list table;
                    ' otherwise the symbol cell stays empty.
                    If _ListRS.NoMatch = False Then
                        SymbolText = Symbol.TextString
                    End If
                End If

                ' Converts drawing units to display units. For example, with a Unit.Length of
                ' 1000, a thickness of 250 shows as 0.25. CaseRun multiplies it back.
                Dim Thickness As Double = CDec(Pillar.Thickness / Common.AutoCad.Unit.Length)
                Dim Entry As String = Admin.AutoCad.ExtDict.GetEntityValue_Entry(Trans, Pillar)

                No += 1
                ' Read before AddItem, so it is the index of the row being added.
                RowIdx = grdList.Rows
                grdList.AddItem(No & vbTab & SymbolText & vbTab & Thickness & vbTab & Entry)

                ' The stored item is what CaseRun, MakeVarValue and CaseGetSelectObjectIds use to
                ' find this pillar again.
                grdList.RowData(RowIdx) = New _SelectItem(Pillar.ObjectId, Pillar.GeometricExtents.MinPoint, Pillar.GeometricExtents.MaxPoint)
                ' Counts the same rows as No; it is used only for the status text.
                i += 1
            Next


            AutoResizeGrid()
            gsStatus(Me, i & "개 객체")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
            ' The transaction is used only for reading, so it is disposed without a commit.
            Trans.Dispose()
        End Try

        SetSelectItem()
        Return
    End Sub

    Private Sub CaseRun(ByVal s As Object, ByVal e As BoolEventArgs)

        Dim ThisEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim TargetDatabase As Autodesk.AutoCAD.DatabaseServices.Database
        Dim Trans As Transaction
        Dim Cnt As Integer
        Dim LastPercent As Integer

        TargetDatabase = ThisEditor.Document.Database

        ' Writing to the drawing from a modeless form requires the document lock for the whole
        ' transaction.
        Using DocLock As Autodesk.AutoCAD.ApplicationServices.DocumentLock = ThisEditor.Document.LockDocument

            Trans = TargetDatabase.TransactionManager.StartTransaction()

            Try

                gsStatus(Me, "기둥 구성...")
                gsProgress(Me, 0)
                grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

                Dim DeleteIds As ObjectIdCollection = New ObjectIdCollection
                Dim LayerTable As LayerTable = Trans.GetObject(TargetDatabase.LayerTableId, OpenMode.ForWrite)
                Dim Space As BlockTableRecord = Trans.GetObject(TargetDatabase.CurrentSpaceId, OpenMode.ForWrite)

                ' Ensures the layer that new symbols are placed on exists.
                Admin.AutoCad.Layer.CreateLayer(Trans, TargetDatabase, LayerTable, "!솔부호")


                '기간으로 루프
                Dim TotalRowCount As Integer = grdList.Rows - grdList.FixedRows
                Dim FixedIdx As Integer = grdList.FixedRows - 1

                For RowIdx As Integer = grdList.FixedRows To grdList.Rows - 1

                    '프로그레스-------------------------------------------------------------
                    Dim PercentageGrid As Integer = Convert.ToInt32(((RowIdx - FixedIdx) / TotalRowCount) * 100)
                    If PercentageGrid <> LastPercent Then
                        LastPercent = PercentageGrid
                        gsProgress(Me, PercentageGrid)
                    End If
                    '-----------------------------------------------------------------------

                    Dim ObjectId As ObjectId = CType(grdList.RowData(RowIdx), _SelectItem).ObjectId
                    Dim Symbol As String = grdList.TextMatrix(RowIdx, _ListNameCol)
                    If Symbol Is Nothing Then Symbol = ""

                    ' Rows with an empty symbol cell are left untouched, so their thickness and
                    ' entry edits are not written.
                    If Symbol.Length Then

                        ' Reverses the division done when loading, turning the edited display
                        ' value back into drawing units.
                        Dim Thickness As Double = Val(grdList.TextMatrix(RowIdx, 2)) * Common.AutoCad.Unit.Length
                        ' Val keeps only the leading number, so "12abc" is stored as "12" and
                        ' non-numeric text as "0".
                        Dim Entry As String = Val(grdList.TextMatrix(RowIdx, 3))

                        Dim Pillar As Polyline = Trans.GetObject(ObjectId, OpenMode.ForWrite)

                        '심볼 위치
                        Dim SymbolPosition As Point3d = New Point3d(Pillar.GeometricExtents.MaxPoint.X, Pillar.GeometricExtents.MinPoint.Y, Pillar.GeometricExtents.MinPoint.Z)
                        Dim TargetPosition As Point3d = GetPoint3dRound4(SymbolPosition)

                        '같은 위치에 있는 기존 심볼은 삭제 대상
                        If _SymbolTextDict.ContainsKey(TargetPosition) Then
                            For Each DeleteObjectId As ObjectId In _SymbolTextDict(TargetPosition)
                                ' Opened only to collect the id. Erasing is deferred until after
                                ' the loop.
                                Dim DeleteSymbol As DBText = Trans.GetObject(DeleteObjectId, OpenMode.ForWrite)
                                DeleteIds.Add(DeleteSymbol.ObjectId)
                            Next
                            ' Removing the key keeps a later row at the same corner from queueing
                            ' these ids a second time.
                            _SymbolTextDict.Remove(TargetPosition)
                        End If


                        '새 심볼------------------------------
                        Dim NewSymbol As DBText = New DBText
                        NewSymbol.TextString = Symbol
                        NewSymbol.Layer = "!솔부호"
                        NewSymbol.Height = _Entry_TextHeight
                        NewSymbol.ColorIndex = 2
                        NewSymbol.Position = SymbolPosition
                        Space.AppendEntity(NewSymbol)
                        Trans.AddNewlyCreatedDBObject(NewSymbol, True)

                        ' The new symbol is indexed too. If a later row shares this corner, that
                        ' row's pass queues this symbol for deletion, so the last row at a corner
                        ' wins.
                        Dim NewPosition As Point3d = GetPoint3dRound4(NewSymbol.Position)
                        If _SymbolTextDict.ContainsKey(NewPosition) Then
                            _SymbolTextDict(NewPosition).Add(NewSymbol.ObjectId)
                        Else
                            Dim ObjectIdList As List(Of ObjectId) = New List(Of ObjectId)
                            ObjectIdList.Add(NewSymbol.ObjectId)
                            _SymbolTextDict.Add(NewPosition, ObjectIdList)
                        End If
                        '-------------------------------------

                        Pillar.Thickness = Thickness
                        Admin.AutoCad.ExtDict.SetEntityEntryValue(Trans, Pillar, Entry)
                        Cnt += 1
                    End If

                Next

                ' Queued symbols are erased inside the transaction, before the commit.
                Common.AutoCad.Erase.ObjectIds(ThisEditor, Trans, DeleteIds)

                Trans.Commit()

                Common.AutoCad.Erase.ReclaimMemory(ThisEditor, DeleteIds)
                ThisEditor.UpdateScreen()
                gsProgress(Me, 100)
                gsStatus(Me, $"완료! ({Cnt.ToString} 개)")
            Catch ex As Exception
                gsStatus(Me, $"오류 - {ex.Message}")
                ' The transaction is disposed without a commit, so none of this run's drawing
                ' changes are kept.
                Close()
            Finally
                grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
                Trans.Dispose()
            End Try
            ' Set whether or not the run succeeded.
            e.Bool = True
        End Using


        Return
    End Sub

    Private Sub CaseGetSelectObjectIds(ByVal s As Object, ByVal e As SelectItemEventArgs)
        '---------------------------------------------------------------------------------------
        '선택된 도면객체 목록을 만들어 줌, e.ObjectIdDict
        '주로 객체별로 변수 작성이므로 여기서 변수 작성해도 됨
        '가장 안전하게는 sender.SelectItem을 사용할 것
        '---------------------------------------------------------------------------------------

        e.SelectItem = CType(grdList.RowData(e.Row), _SelectItem)
        Return
    End Sub

    Private Sub MakeVarValue()
        Dim Cnt As Integer
        Dim LastPercent As Integer

        ' Both indexes must be set before the Seek calls below: names in the list table, and list
        ' key plus variable name in the variable table.
        _ListRS.Index = "명칭"
        _VarRS.Index = "목록키변수"

        Dim ThisEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim TargetDatabase As Autodesk.AutoCAD.DatabaseServices.Database = ThisEditor.Document.Database

        Using ThisEditor.Document.LockDocument()

            Dim Trans As Transaction = TargetDatabase.TransactionManager.StartTransaction()

            Try
                gsStatus(Me, "기둥 변수 작성...")
                gsProgress(Me, 0)

                ' Records which symbols are already done, so each symbol's variables are written
                ' once, from the first row that carries it.
                Dim TempDict As Dictionary(Of String, Boolean) = New Dictionary(Of String, Boolean)

                '기간으로 루프
                Dim TotalRowCount As Integer = grdList.Rows - grdList.FixedRows
                Dim FixedIdx As Integer = grdList.FixedRows - 1

                For RowIdx As Integer = grdList.FixedRows To grdList.Rows - 1

                    '프로그레스-------------------------------------------------------------
                    Dim PercentageGrid As Integer = Convert.ToInt32(((RowIdx - FixedIdx) / TotalRowCount) * 100)
                    If PercentageGrid <> LastPercent Then
                        LastPercent = PercentageGrid
                        gsProgress(Me, PercentageGrid)
                    End If
                    '-----------------------------------------------------------------------

                    Dim SelectItem As Object = grdList.RowData(RowIdx)
                    ' A row without stored data yields an empty id. Opening that fails and goes to
                    ' the Catch block.
                    Dim ObjectId As ObjectId = If(SelectItem Is Nothing, New ObjectId, CType(SelectItem, _SelectItem).ObjectId)
                    Dim Symbol As String = grdList.TextMatrix(RowIdx, _ListNameCol)

                    If Symbol Is Nothing Then Symbol = ""
                    If Symbol.Length Then
                        _ListRS.Seek("=", Symbol)

                        If _ListRS.NoMatch = False Then
                            Dim ListKey As Integer = _ListRS.Fields("키").Value

                            Dim Pillar As Polyline = Trans.GetObject(ObjectId, OpenMode.ForWrite)
                            ' The bounding-box width in display units, rounded to 3 decimals away
                            ' from zero. For example, with a Unit.Length of 1000, extents from 0
                            ' to 450 give 0.45.
                            Dim Width As Double = Math.Round((Pillar.GeometricExtents.MaxPoint.X - Pillar.GeometricExtents.MinPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                            Dim Height As Double = Math.Round((Pillar.GeometricExtents.MaxPoint.Y - Pillar.GeometricExtents.MinPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                            ' -1 marks that no display order has been assigned yet for this
                            ' symbol.
                            Dim SeqVars As Integer = -1

                            If TempDict.ContainsKey(Symbol) = False Then
                                TempDict.Add(Symbol, True)

                                ' An existing variable only has its formula replaced, which keeps
                                ' its name and display order.
                                _VarRS.Seek("=", ListKey, _VarName_PillarHori)
                                If _VarRS.NoMatch Then
                                    ' Example: if the highest display order for this list key is
                                    ' 5, a new width variable gets 6.
                                    SeqVars = GetSeqVars(ListKey) + 1
                                    _VarRS.AddNew()
                                    _VarRS.Fields("목록키").Value = ListKey
                                    _VarRS.Fields("변수").Value = _VarName_PillarHori
                                    _VarRS.Fields("명칭").Value = "기둥단면의 가로길이"
                                    _VarRS.Fields("산식").Value = Width
                                    _VarRS.Fields("화면순서").Value = SeqVars
                                    _VarRS.Update()
                                Else
                                    _VarRS.Edit()
                                    _VarRS.Fields("산식").Value = Width
                                    _VarRS.Update()
                                End If

                                _VarRS.Seek("=", ListKey, _VarName_PillarVert)
                                If _VarRS.NoMatch Then
                                    ' Continuing from the width's order gives the height the next
                                    ' slot, 7 in the example above. If the width already existed,
                                    ' the current maximum is queried instead.
                                    If SeqVars = -1 Then
                                        SeqVars = GetSeqVars(ListKey) + 1
                                    Else
                                        SeqVars += 1
                                    End If
                                    _VarRS.AddNew()
                                    _VarRS.Fields("목록키").Value = ListKey
                                    _VarRS.Fields("변수").Value = _VarName_PillarVert
                                    _VarRS.Fields("명칭").Value = "기둥단면의 세로길이"
                                    _VarRS.Fields("산식").Value = Height
                                    _VarRS.Fields("화면순서").Value = SeqVars
                                    _VarRS.Update()
                                Else
                                    _VarRS.Edit()
                                    _VarRS.Fields("산식").Value = Height
                                    _VarRS.Update()
                                End If

                                Cnt += 1
                            End If
                        End If
                    End If
                Next

                gsProgress(Me, 100)
                gsStatus(Me, $"기둥 변수 작성 완료! ({Cnt.ToString} 개)")
            Catch ex As Exception
                gsStatus(Me, $"기둥 변수 작성 오류 - {ex.Message}")
            Finally
                ' The transaction is never committed; the drawing is only read, and only the
                ' recordset updates persist.
                Trans.Dispose()
            End Try

        End Using

        ' The variable view is reloaded only when at least one symbol was processed.
        If Cnt > 0 Then
            pfLoadVar()
        End If

        Return

    End Sub

    Private Function GetSeqVars(ByVal ListKey As Integer) As Integer
        Dim sqlstr As String
        Dim ReturnValue As Integer
        Dim rs As Microsoft.Office.Interop.Access.Dao.Recordset
        sqlstr = ""

        ' The list key is passed as a query parameter rather than joined into the SQL text.
        sqlstr = "Select Max(화면순서) From 변수 Where 목록키 = [pListKey]"
        Dim qd As Microsoft.Office.Interop.Access.Dao.QueryDef = _DB.CreateQueryDef("", sqlstr)
        qd.Parameters("pListKey").Value = ListKey
        rs = qd.OpenRecordset()

        ' MAX over no matching rows still returns one row holding Null. That case is handled below
        ' and also yields 0, so the first new variable gets order 1.
        If rs.RecordCount < 1 Then
            rs.Close()
            rs = Nothing
            ReturnValue = 0
        Else
            ' Moving to the last record and back populates the DAO record count before the single
            ' value is read.
            rs.MoveLast()
            rs.MoveFirst()
            If Not IsDBNull(rs.Fields(0).Value) Then ReturnValue = CInt(rs.Fields(0).Value)
            rs.Close()
            rs = Nothing
        End If

        Return ReturnValue

    End Function

    Private Sub CaseMakeVarValue(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Variable values can only be written when the variable database has been opened.
        If _Opened = False Then
            MessageBox.Show("변수사전이 없습니다")
            Exit Sub
        Else
            MakeVarValue()
        End If
    End Sub

End Class
End Namespace
