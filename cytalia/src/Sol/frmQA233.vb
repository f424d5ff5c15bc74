' Lists the block references in the active drawing that pass a layer-name selection filter,
' grouped by layer and block name, and lets the user write a numeric entry value into each group's
' entities through an extension-dictionary helper. The constructor hooks the private handlers onto
' events of frmQAToolBase. CaseLoadGrid fills _ObjectListDict and the grid rows, and CaseRun and
' CaseGetSelectObjectIds later find their groups through the key stored in each row's RowData. The
' dictionary is therefore shared state that CaseLoadGrid must fill before the other two handlers
' act on the same rows. Every drawing read and write goes through an AutoCAD transaction on the
' active document.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices

Namespace Sol
Public Class frmQA233
    Inherits frmQAToolBase

    ''' <summary>
    ''' Maps each "layer|block name" key to the ObjectIds of the references grouped under it. It is
    ''' rebuilt on every grid load and read by the run and selection handlers through the key kept
    ''' in each row's RowData.
    ''' </summary>
    Private _ObjectListDict As Dictionary(Of String, List(Of ObjectId))

    Sub New(ByVal CommandClassName As String)
        MyBase.New(CommandClassName)

        Prinevik.PrinevikGeneral.SetImageSizeScale(Controls)

        ' Each AddHandler routes an event raised by frmQAToolBase to the matching private handler
        ' below; this class never calls those handlers directly.
        AddHandler MyBase.CaseInit, AddressOf CaseInit
        AddHandler MyBase.CaseLoadFormSize, AddressOf CaseLoadFormSize
        AddHandler MyBase.CaseSaveFormSize, AddressOf CaseSaveFormSize
        AddHandler MyBase.CaseLoadOption, AddressOf CaseLoadOption
        AddHandler MyBase.CaseSaveOption, AddressOf CaseSaveOption
        AddHandler MyBase.CaseInitGrid, AddressOf CaseInitGrid
        AddHandler MyBase.CaseLoadGrid, AddressOf CaseLoadGrid
        AddHandler MyBase.CaseRun, AddressOf CaseRun
        AddHandler MyBase.CaseGetSelectObjectIds, AddressOf CaseGetSelectObjectIds
    End Sub

    'UserAddHandler
    Private Sub CaseInit(ByVal s As Object, ByVal e As EventArgs)
        ' Hides mnuWorkAfterOption for this tool. The tooltip set next reports
        ' _CONST_SELECT_LIMIT, the same cap that CaseGetSelectObjectIds enforces.
        mnuWorkAfterOption.Visible = False 'hide

        'frmQA223의 목록 한계 = MAX_OBJECTS_SHOW ea => MAX_OBJECTS_SELECT
        mnuOption_AutoSelect.ToolTipText = "선택 개수 한계 " & _CONST_SELECT_LIMIT & " 개"
    End Sub

    'LoadFormSize
    Private Sub CaseLoadFormSize(ByVal s As Object, ByVal e As EventArgs)
        psLoadFormSize(Me)

        ' Runs after the saved size is restored, so the visibility check sees the restored bounds.
        cytalia.Common.Windows.Form.EnsureVisible(Me)
    End Sub

    'SaveFormSize
    Private Sub CaseSaveFormSize(ByVal s As Object, ByVal e As EventArgs)
        psSaveFormSize(Me)
    End Sub

    ''' <summary>
    ''' Both option handlers are empty, so raising CaseLoadOption or CaseSaveOption has no effect
    ''' for this form.
    ''' </summary>
    Private Sub CaseLoadOption(ByVal s As Object, ByVal e As EventArgs)

    End Sub

    Private Sub CaseSaveOption(ByVal s As Object, ByVal e As EventArgs)

    End Sub

    'InitGrid
    Private Sub CaseInitGrid(ByVal s As Object, ByVal e As EventArgs)
        ' Redraw is off while the layout changes and is set back to direct at the end, so the grid
        ' paints once.
        grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        grdList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSort

        grdList.ExtendLastCol = True

        grdList.Cols = 5
        grdList.Rows = 1
        ' Columns 0 to 2 (list number with picture, layer, block name with count) are fixed.
        ' Column 3 holds the typed entry value that CaseRun reads, and column 4 holds the result
        ' count it writes.
        grdList.FixedCols = 3
        grdList.FixedRows = 1

        ' Resets the grid to the header row only; CaseLoadGrid appends the data rows later with
        ' AddItem.
        grdList.Rows = grdList.FixedRows
        grdList.ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
        grdList.ColAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
        grdList.ColAlignment(3) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
        grdList.ColAlignment(4) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter

        grdList.TextMatrix(0, 1) = _CONST_LAYERDIVIDE
        grdList.TextMatrix(0, 2) = _CONST_BLOCKNAME
        grdList.TextMatrix(0, 3) = _CONST_INPUTENTRY
        grdList.TextMatrix(0, 4) = _CONST_RESULT

        grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
    End Sub

    'LoadGrid
    Private Sub CaseLoadGrid(ByVal s As Object, ByVal e As EventArgs)
        ' The dictionary is created on the first load and cleared on later ones, so groups from a
        ' previous load never carry over.
        If _ObjectListDict Is Nothing Then
            _ObjectListDict = New Dictionary(Of String, List(Of ObjectId))
        Else
            _ObjectListDict.Clear()
        End If
        grdList.Rows = grdList.FixedRows
        ' Collects each new key once; after sorting it becomes the row order of the grid.
        Dim SearchList As New List(Of String)

        Try
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim psr As Autodesk.AutoCAD.EditorInput.SelectionSet = GetSelectionSolTypeBlock(Editor)

            ' A failed or empty selection leaves the grid and dictionary empty; the Finally below
            ' still runs and clears the status.
            If psr Is Nothing Then
                Exit Sub
            End If

            gsStatus(Me, "준비...") 'hModeless 에서만 별로 하는 거임

            Dim WorkIsContainsByteArea As Boolean
            Dim WorkSolAreaBox As cytalia.Admin.AutoCad.SolAreaBox
            ' Index 0 of the work-area combo means no containment test. Any other index n picks
            ' _SolAreaList(n - 1), copied into a new box with an empty name; for example, index 2
            ' uses the second entry.
            If tscWorkArea.SelectedIndex = 0 Then
                WorkIsContainsByteArea = True
                WorkSolAreaBox = Nothing
            Else
                Dim tempSolAreaBox As cytalia.Admin.AutoCad.SolAreaBox = _SolAreaList(tscWorkArea.SelectedIndex - 1)
                WorkSolAreaBox = New cytalia.Admin.AutoCad.SolAreaBox(tempSolAreaBox.MinPoint, tempSolAreaBox.MaxPoint, String.Empty)
            End If

            Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database

            Using Transaction As Autodesk.AutoCAD.DatabaseServices.Transaction = Database.TransactionManager.StartTransaction
                Try
                    Dim LayerTable As Autodesk.AutoCAD.DatabaseServices.LayerTable = Transaction.GetObject(Database.LayerTableId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                    ' Only references whose layer is a key of the dictionary returned by
                    ' FilterLayerList are grouped; all others are skipped.
                    Dim LayerDict As Dictionary(Of String, Boolean) = FilterLayerList(Transaction, LayerTable)

                    For Each ItemSelectedObject As Autodesk.AutoCAD.EditorInput.SelectedObject In psr
                        Dim BlockReference As Autodesk.AutoCAD.DatabaseServices.BlockReference = Transaction.GetObject(ItemSelectedObject.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                        If LayerDict.ContainsKey(BlockReference.Layer) Then
                            ' When an area is chosen, a reference is kept only if
                            ' gfIsContainBoxBox accepts the area box and the reference's best-fit
                            ' extents; otherwise it is skipped before grouping.
                            If WorkIsContainsByteArea = False Then
                                Dim GeometryExtents As Autodesk.AutoCAD.DatabaseServices.Extents3d = cytalia.Common.AutoCad.Geometry.GeometryExtentsBestFit(BlockReference)
                                Dim BlockReferenceMinPoint As Autodesk.AutoCAD.Geometry.Point3d = GeometryExtents.MinPoint
                                Dim BlockReferenceMaxPoint As Autodesk.AutoCAD.Geometry.Point3d = GeometryExtents.MaxPoint

                                If Not RalriLia.RalriLiaGeometry.gfIsContainBoxBox(WorkSolAreaBox.MinPoint, WorkSolAreaBox.MaxPoint,
                                                                                  BlockReferenceMinPoint, BlockReferenceMaxPoint) Then
                                    Continue For
                                End If
                            End If

                            '2012.01.27 btn에서 할 때는 분리되어 있던 layer와 block이 하나로 합쳐짐
                            Dim ReferenceString As String = BlockReference.Layer & "|" & BlockReference.Name

                            ' The first reference for a key creates its list and records the key
                            ' in SearchList; later references with the same key only append their
                            ' ObjectId. For example, three references of block B on layer L give
                            ' one key "L|B" holding three ids.
                            If _ObjectListDict.ContainsKey(ReferenceString) Then
                                _ObjectListDict(ReferenceString).Add(BlockReference.ObjectId)
                            Else
                                SearchList.Add(ReferenceString)

                                Dim ReferenceObjectIdList As New List(Of ObjectId)
                                ReferenceObjectIdList.Add(BlockReference.ObjectId)
                                _ObjectListDict.Add(ReferenceString, ReferenceObjectIdList)
                            End If
                        End If
                    Next
                Catch ex As System.Exception
                    ' Errors inside the transaction are shown but not rethrown, so the grid is
                    ' still filled from whatever was grouped before the error.
                    MessageBox.Show(ex.Message)
                End Try
            End Using
        Catch ex As System.Exception
            ' Only errors outside the transaction end here, and they exit before the grid is
            ' filled.
            gsStatus(Me, ex.Message)
            Exit Sub
        Finally
            ' Runs on every path, including the early Exit Sub calls, so the preparing status
            ' never stays on screen.
            gsStatus(Me, "")
        End Try

        ' An empty dictionary leaves the grid at its header row, which was already cleared above.
        If _ObjectListDict.Count = 0 Then
        Else
            gsStatus(Me, "로딩...") 'hModeless 에서만 별로 하는 거임

            ' Uses the default string sort; rows appear in the sorted order of their keys, which
            ' begin with the layer name.
            SearchList.Sort()

            grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

            grdList.Rows = grdList.FixedRows

            Dim ObjectCount As Integer = 0
            Dim ListCount As Integer = 0

            'Listc counter to GridRow
            Dim RowIndex As Integer = grdList.FixedRows - 1

            For Each ItemReferenceString As String In SearchList
                Dim BlockCount As Integer = _ObjectListDict(ItemReferenceString).Count

                RowIndex += 1
                ListCount += 1

                ' The key is split at "|" back into layer and block name for display.
                Dim ItemStringArray() As String = ItemReferenceString.Split("|")
                Dim ItemLayer As String = ItemStringArray(0)
                Dim ItemBlockName As String = ItemStringArray(1)

                ' The tab-separated text fills columns 0 to 3 of the appended row: list number,
                ' layer, block name with its reference count, and an empty entry cell. With the
                ' example above, the row reads 1, L, B (3).
                grdList.AddItem(ListCount & vbTab & ItemLayer & vbTab & ItemBlockName & " (" & BlockCount & ")" & vbTab)
                ' The picture in column 0 is looked up in _ImageList by block name.
                grdList.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpPicture, RowIndex, 0) = _ImageList.Images(ItemBlockName)

                ' RowData keeps the full key, so the run and selection handlers still find the
                ' group after the user re-sorts the grid.
                grdList.RowData(RowIndex) = ItemReferenceString

                ObjectCount += BlockCount
            Next

            AutoResizeGrid()

            grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect

            gsStatus(Me, SearchList.Count & "개 목록, " & ObjectCount & "개 객체") 'hModeless 에서만 별로 하는 거임

            SetSelectItem()
        End If
    End Sub

    'Run
    Private Sub CaseRun(ByVal s As Object, ByVal e As BoolEventArgs)
        Dim TitleString As String = "레이어별 블록 높이 설정"
        Dim LayerNameBlockNameList As New List(Of String)
        Dim EntryValueList As New List(Of String)
        Dim GridRowIndexList As New List(Of Integer)

        '그리드의 핵심을 찾아 줌
        Dim RowIndexStart As Integer = grdList.FixedRows

        Dim RowIndexEnd As Integer = grdList.Rows - 1

        '실행 할 목록 가져오기
        For RowIndex As Integer = RowIndexStart To RowIndexEnd
            ' Column 3 holds the typed value. A blank or whitespace cell becomes Nothing, and that
            ' row is skipped later. Otherwise Val parses the leading number, so "12.5" gives
            ' "12.5", "7cm" gives "7" and "abc" gives "0", which means clear.
            Dim ItemValueText As String = grdList.TextMatrix(RowIndex, 3)

            Dim ItemTextLength As Integer = ItemValueText.Trim.Length

            Dim ItemValue As String

            If ItemTextLength = 0 Then
                ItemValue = Nothing
            Else
                ' The invariant-culture string round-trips through Val below, since both use a
                ' period as the decimal separator.
                ItemValue = Convert.ToDouble(Val(ItemValueText)).ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If

            LayerNameBlockNameList.Add(grdList.RowData(RowIndex))
            EntryValueList.Add(ItemValue)
            GridRowIndexList.Add(RowIndex)
        Next

        ' Checks only that the grid has data rows; rows with blank values are still counted here.
        If LayerNameBlockNameList.Count = 0 Then
            gsStatus(Me, "작업 내용이 없습니다")
            Exit Sub
        End If

        ClearResult()

        gsStatus(Me, "번호 매기기...") 'hModeless 에서만 별로 하는 거임

        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database

        ' The document lock wraps the transaction because the drawing is written from a form
        ' event. Both are disposed in reverse order when the Using blocks end.
        Using acLockDoc As Autodesk.AutoCAD.ApplicationServices.DocumentLock = Editor.Document.LockDocument()
            Using Transaction As Autodesk.AutoCAD.DatabaseServices.Transaction = Database.TransactionManager.StartTransaction
                Try
                    Dim LayerTable As Autodesk.AutoCAD.DatabaseServices.LayerTable = Transaction.GetObject(Database.LayerTableId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)

                    Dim WorkCount As Integer = LayerNameBlockNameList.Count
                    Dim WorkObjectIdCollection As New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection
                    Dim CurrentProgress As Integer

                    gsProgress(Me, 0) 'hModeless 에서만 별로 하는 거임

                    grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

                    For ObjectIndex As Integer = 0 To LayerNameBlockNameList.Count - 1
                        ' Progress is computed before the blank-row skip, so every row advances
                        ' it. With three rows it reports 33, 67 and 100, and gsProgress is called
                        ' only when the value changes.
                        Dim Percentage As Integer = Convert.ToInt32(((ObjectIndex + 1) / WorkCount) * 100)

                        If Percentage <> CurrentProgress Then
                            CurrentProgress = Percentage

                            gsProgress(Me, Percentage) 'hModeless 에서만 별로 하는 거임
                        End If

                        Dim LayerNameBlockName As String = LayerNameBlockNameList(ObjectIndex)

                        If EntryValueList(ObjectIndex) Is Nothing Then
                            Continue For
                        End If

                        Dim EntryValue As Double = Convert.ToDouble(Val(EntryValueList(ObjectIndex)))

                        Dim IsDelete As Boolean = False

                        ' A value of zero clears the entry by writing an empty string, and every
                        ' reference counts toward the result. Any other value counts only the
                        ' references for which SetEntityEntryValue returns True.
                        If EntryValue = 0 Then
                            IsDelete = True
                        End If

                        Dim SetCount As Integer = 0

                        For Each ObjectId As Autodesk.AutoCAD.DatabaseServices.ObjectId In _ObjectListDict(LayerNameBlockName)
                            Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Transaction.GetObject(ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)

                            If IsDelete Then
                                Call cytalia.Admin.AutoCad.ExtDict.SetEntityEntryValue(Transaction, Entity, String.Empty)

                                SetCount += 1
                            Else
                                If cytalia.Admin.AutoCad.ExtDict.SetEntityEntryValue(Transaction, Entity, EntryValue) Then
                                    SetCount += 1
                                End If
                            End If
                        Next

                        ' Column 4 of the row gets the count; rows skipped as blank keep whatever
                        ' ClearResult left there.
                        grdList.TextMatrix(GridRowIndexList(ObjectIndex), 4) = SetCount
                    Next

                    ' Commit happens once, after all rows, so the writes for every row are kept or
                    ' discarded together.
                    Transaction.Commit()
                    Editor.WriteMessage(vbLf & TitleString & " 완료")
                    gsStatus(Me, "완료!")

                Catch ex As System.Exception
                    ' On any error the transaction is disposed without Commit, which discards the
                    ' changes of every row, and the counts already shown are cleared. e.Bool is
                    ' not set on this path.
                    ClearResult()

                    gsStatus(Me, "오류! " & ex.Message)
                    cytalia.Admin.AutoCad.Editor.WriteMessageError(Editor, TitleString, ex)
                    Exit Sub
                Finally
                    ' The Finally block runs even after the Exit Sub above, so the screen, the
                    ' progress bar and the grid redraw are always restored.
                    Editor.UpdateScreen()

                    gsProgress(Me, 100) 'hModeless 에서만 별로 하는 거임

                    grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
                End Try
            End Using
        End Using

        ' Reached only after a successful commit.
        e.Bool = True
    End Sub

    Private Sub CaseGetSelectObjectIds(ByVal s As Object, ByVal e As ObjectIdsEventArgs)
        ' Looks up the group through the key stored in the row's RowData by CaseLoadGrid.
        Dim ItemReferenceString As String = grdList.RowData(e.Row)

        ' An empty group, or one larger than _CONST_SELECT_LIMIT, yields Nothing instead of ids.
        If _ObjectListDict(ItemReferenceString).Count = 0 OrElse _ObjectListDict(ItemReferenceString).Count > _CONST_SELECT_LIMIT Then

            e.ObjectIds = Nothing

            Exit Sub
        End If

        ' ReDim to Count - 1 gives Count slots; for example, 4 ids fill indices 0 to 3 through
        ' CopyTo.
        ReDim e.ObjectIds(_ObjectListDict(ItemReferenceString).Count - 1)

        _ObjectListDict(ItemReferenceString).CopyTo(e.ObjectIds)
    End Sub

    ''' <summary>
    ''' Searches the whole drawing with SelectAll, without prompting, for Insert entities whose
    ''' layer name matches the wildcard pattern in the filter. A non-OK status and an empty set both
    ''' give Nothing, so callers test only for Nothing.
    ''' </summary>
    Private Function GetSelectionSolTypeBlock(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
        Dim values As Autodesk.AutoCAD.DatabaseServices.TypedValue() = New Autodesk.AutoCAD.DatabaseServices.TypedValue() {
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(CType(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, Integer), "<and"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(CType(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, Integer), "-####"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(CType(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, Integer), "Insert"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(CType(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, Integer), "and>")
        }

        Dim SelectionFilter As Autodesk.AutoCAD.EditorInput.SelectionFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(values)
        Dim PromptSelectionResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.SelectAll(SelectionFilter)

        If Not PromptSelectionResult.Status = Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
            Return Nothing
        ElseIf PromptSelectionResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return PromptSelectionResult.Value
        End If
    End Function

    ''' <summary>
    ''' Works like GetSelectionSolTypeBlock, but the filter matches the given block name instead of
    ''' a layer pattern. It returns Nothing on a non-OK status or an empty set.
    ''' </summary>
    Private Function GetSelectAllBlockAtName(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor, BlockName As String) As Autodesk.AutoCAD.EditorInput.SelectionSet
        Dim values As Autodesk.AutoCAD.DatabaseServices.TypedValue() = New Autodesk.AutoCAD.DatabaseServices.TypedValue() {
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(CType(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, Integer), "<and"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(CType(Autodesk.AutoCAD.DatabaseServices.DxfCode.BlockName, Integer), BlockName),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(CType(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, Integer), "Insert"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(CType(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, Integer), "and>")
        }

        Dim SelectionFilter As Autodesk.AutoCAD.EditorInput.SelectionFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(values)
        Dim PromptSelectionResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.SelectAll(SelectionFilter)

        If Not PromptSelectionResult.Status = Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
            Return Nothing
        ElseIf PromptSelectionResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return PromptSelectionResult.Value
        End If
    End Function

    ''' <summary>
    ''' Applies one entry value to every ObjectId stored under the given key in _ObjectListDict,
    ''' counting as CaseRun does: a delete counts every reference, and a write counts only
    ''' successful ones. It returns 0 when the selection is empty or any error occurs.
    ''' </summary>
    Private Function WriteDictionaryEntry(ByVal LayerNameBlockName As String, ByVal EntryString As String, ByVal IsDelete As Boolean) As Integer
        Try
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            ' The selection only decides whether to continue; the entities written come from
            ' _ObjectListDict, not from this set.
            Dim psr As Autodesk.AutoCAD.EditorInput.SelectionSet = GetSelectAllBlockAtName(Editor, LayerNameBlockName)

            If psr Is Nothing Then
                Return 0
            End If

            Dim WriteCount As Integer

            Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database
            Using acLockDoc As Autodesk.AutoCAD.ApplicationServices.DocumentLock = Editor.Document.LockDocument()
                Using Transaction As Autodesk.AutoCAD.DatabaseServices.Transaction = Database.TransactionManager.StartTransaction()
                    Try
                        Dim TestObjectIdList As List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId) = _ObjectListDict(LayerNameBlockName)

                        For Each ObjectId As Autodesk.AutoCAD.DatabaseServices.ObjectId In TestObjectIdList
                            Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Transaction.GetObject(ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)

                            If IsDelete Then
                                Dim ResultRemove As Boolean = cytalia.Admin.AutoCad.ExtDict.SetEntityEntryValue(Transaction, Entity, String.Empty)

                                WriteCount += 1

                            Else
                                If cytalia.Admin.AutoCad.ExtDict.SetEntityEntryValue(Transaction, Entity, EntryString) Then
                                    WriteCount += 1
                                End If
                            End If
                        Next

                        Transaction.Commit()
                    Catch ex As System.Exception
                        ' Returning here leaves the transaction uncommitted, so disposing it
                        ' discards any writes already made for this key.
                        MessageBox.Show(ex.Message)

                        Return 0
                    End Try
                End Using
            End Using

            Return WriteCount
        Catch ex As System.Exception
            ' Errors raised outside the transaction, such as a failed lock or selection, are
            ' reported on the status line and give a count of 0.
            gsStatus(Me, ex.Message)

            Return 0
        End Try
    End Function

End Class
End Namespace
