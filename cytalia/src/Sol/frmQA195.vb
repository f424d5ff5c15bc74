' Lists the block references in the active drawing grouped by block name, and lets the user number
' them, write an entry string to them, rename a block or erase whole blocks. CaseLoadGrid fills
' _ObjectListDict (name to reference ids) and adds one grid row per name, storing the name in that
' row's RowData. Every later action reads names back from RowData and ids from the dictionary, so
' the two must stay in step. CaseRun queues the rows whose number or entry column is filled,
' gathers lines and polylines once through cCmd_Select, then processes each queued row and writes
' its result into column 4. Rename and delete change the grid only after the block operation
' reports success.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic


Imports cytalia.Common
Imports cytalia.Common.AutoCad
Imports cytalia.RalriLia
Imports cytalia.Admin.AutoCad
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line
Imports Block = cytalia.Common.AutoCad.Block

Namespace Sol

Public Class frmQA195
    Inherits frmQAToolBase

    ''' <summary>
    ''' Maps each block name to the ObjectIds of its references that passed the layer filter. Its
    ''' keys match the RowData of the grid rows, and CaseLoadGrid clears and rebuilds it on every
    ''' load.
    ''' </summary>
    Private _ObjectListDict As Dictionary(Of String, List(Of ObjectId))

    Private mnuSep1 As ToolStripSeparator
    Private mnuDeleteBlock As ToolStripMenuItem
    Private mnuRenameBlock As ToolStripMenuItem

    Public Sub New(ByVal CommandClassName As String)
        MyBase.New(CommandClassName)

        SetImageSizeScale(Me.Controls)

        AddMenus()

    End Sub

    ''' <summary>
    ''' Appends a separator and two items to the inherited command menu. F8 renames the block of the
    ''' first selected row, and F9 erases the blocks of all selected rows.
    ''' </summary>
    Private Sub AddMenus()


        mnuSep1 = New ToolStripSeparator
        mnuCommand.DropDownItems.Add(mnuSep1)

        mnuRenameBlock = New ToolStripMenuItem
        mnuCommand.DropDownItems.Add(mnuRenameBlock)
        With mnuRenameBlock
            .Name = "mnuRenameBlock"
            .ShortcutKeys = Keys.F8
            .Text = "블록 이름 바꾸기"
            AddHandler .Click, AddressOf mnuRenameBlock_Click
        End With

        mnuDeleteBlock = New ToolStripMenuItem
        mnuCommand.DropDownItems.Add(mnuDeleteBlock)
        With mnuDeleteBlock
            .Name = "mnuRunAndClose"
            .ShortcutKeys = Keys.F9
            .Text = "블록 삭제"
            AddHandler .Click, AddressOf mnuDeleteBlock_Click
        End With
    End Sub

    ''' <summary>
    ''' Passes every selected row's name to Block.EraseCompletely. The grid is reloaded only when
    ''' that call reports a positive count, so an erase that removes nothing leaves the list as it
    ''' was.
    ''' </summary>
    Private Sub mnuDeleteBlock_Click(sender As Object, e As EventArgs)

        Dim sBlockNames As String() = GetBlockNames()

        If sBlockNames Is Nothing Then
            gsStatus(Me, "선택된 블록이 없습니다")
            Return
        End If

        Dim nBlockCount As Integer = Block.EraseCompletely(sBlockNames)

        If nBlockCount > 0 Then
            Call LoadGrid()
        End If

    End Sub

    ''' <summary>
    ''' An empty or whitespace answer (InputBox returns an empty string on cancel) and a name that
    ''' differs only by letter case both end here quietly. The grid and dictionary change only after
    ''' Block.ReName returns True.
    ''' </summary>
    Private Sub mnuRenameBlock_Click(sender As Object, e As EventArgs)

        Dim OldName As String = GetBlockName()
        Dim NewName As String

        If OldName.Length = 0 Then
            gsStatus(Me, "선택된 블록이 없습니다")
            Return
        End If

        NewName = InputBox("블록 이름을 입력하세요", "'" & OldName & "' 이름 바꾸기", OldName)

        If Common.Util.StringUtil.IsNullOrWhiteSpace(NewName) Then Return
        If OldName.Equals(NewName, StringComparison.CurrentCultureIgnoreCase) Then Return

        If Block.ReName(OldName, NewName) = False Then Return

        SetBlockNameAtGrid(OldName, NewName)

    End Sub

    ''' <summary>
    ''' Updates the first selected row in place instead of reloading. Only the first occurrence of
    ''' the old name in column 1 is replaced, so 'Door (3)' renamed to 'Gate' becomes 'Gate (3)' and
    ''' the count is kept. The id list moves to the new key, and Add throws if the new name is
    ''' already a key.
    ''' </summary>
    Private Sub SetBlockNameAtGrid(OldBlockName As String, NewBlockName As String)

        Dim nRow As Integer = grdList.SelectedRow(0)
        Dim CellText As String = Replace(grdList.TextMatrix(nRow, 1), OldBlockName, NewBlockName, 1, 1)

        grdList.TextMatrix(nRow, 1) = CellText
        grdList.RowData(nRow) = NewBlockName

        _ObjectListDict.Add(NewBlockName, _ObjectListDict(OldBlockName))
        _ObjectListDict.Remove(OldBlockName)

        Call AutoResizeGrid()

    End Sub

    ''' <summary>
    ''' Returns an empty string when no row is selected, which the rename handler checks before
    ''' prompting.
    ''' </summary>
    Private Function GetBlockName() As String

        If grdList.SelectedRows < 1 Then Return String.Empty

        Return grdList.RowData(grdList.SelectedRow(0))

    End Function

    ''' <summary>
    ''' Returns Nothing rather than an empty array when no row is selected; otherwise it returns one
    ''' name per selected row, in selection order.
    ''' </summary>
    Private Function GetBlockNames() As String()

        If grdList.SelectedRows < 1 Then Return Nothing

        Dim sList As New List(Of String)

        For i As Integer = 0 To grdList.SelectedRows - 1

            Dim GridRow As Integer = grdList.SelectedRow(i)
            Dim sBlockName As String = grdList.RowData(GridRow)

            sList.Add(sBlockName)

        Next

        Return sList.ToArray

    End Function

#Region "초기화, Show, LoadFormSize..."

    ''' <summary>
    ''' The tooltip shows the same limit that CaseGetSelectObjectIds applies when handing ids to the
    ''' base form.
    ''' </summary>
    Private Sub CaseInit(ByVal s As System.Object, ByVal e As System.EventArgs) Handles MyBase.CaseInit

        mnuWorkAfterOption.Visible = False

        mnuOption_AutoSelect.ToolTipText = _
            "선택 개수 한계 " & _CONST_SELECT_LIMIT & " 개"

    End Sub

    Private Sub CaseLoadFormSize(ByVal s As System.Object, ByVal e As System.EventArgs) Handles MyBase.CaseLoadFormSize

        psLoadFormSize(Me)

        Call Common.Windows.Form.EnsureVisible(Me)

    End Sub
    Private Sub CaseSaveFormSize(ByVal s As System.Object, ByVal e As System.EventArgs) Handles MyBase.CaseSaveFormSize

        psSaveFormSize(Me)
    End Sub

    ''' <summary>
    ''' This tool keeps no options, so both option handlers are empty.
    ''' </summary>
    Private Sub CaseLoadOption(ByVal s As System.Object, ByVal e As System.EventArgs) Handles MyBase.CaseLoadOption

    End Sub
    Private Sub CaseSaveOption(ByVal s As System.Object, ByVal e As System.EventArgs) Handles MyBase.CaseSaveOption

    End Sub

    ''' <summary>
    ''' Uses five columns: 0 holds the picture and running number, 1 the name with its count, 2 the
    ''' number input, 3 the entry input and 4 the result. The first two columns are fixed, and the
    ''' grid starts with only the header row. Redraw is turned off while the layout is built.
    ''' </summary>
    Private Sub CaseInitGrid(ByVal s As System.Object, ByVal e As System.EventArgs) Handles MyBase.CaseInitGrid

        grdList.Redraw = RedrawSettings.flexRDNone

        grdList.ExplorerBar = ExplorerBarSettings.flexExSort
        grdList.ExtendLastCol = True

        grdList.Cols = 5
        grdList.Rows = 1

        grdList.FixedCols = 2
        grdList.FixedRows = 1

        grdList.Rows = grdList.FixedRows

        grdList.ColWidth(0) = gCOLWIDTH

        grdList.ColAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
        grdList.ColAlignment(3) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
        grdList.ColAlignment(4) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter

        grdList.TextMatrix(0, 1) = _CONST_BLOCKNAME
        grdList.TextMatrix(0, 2) = _CONST_INPUTNUMBER
        grdList.TextMatrix(0, 3) = _CONST_INPUTENTRY
        grdList.TextMatrix(0, 4) = _CONST_RESULT

        grdList.Redraw = RedrawSettings.flexRDDirect

    End Sub

    ''' <summary>
    ''' Index 0 of tscWorkArea means the whole drawing and passes a Nothing box. Any other index
    ''' uses _SolAreaList(index - 1); for example, index 2 picks the second area, which is copied
    ''' into a new SolAreaBox with an empty name.
    ''' </summary>
    Private Function GetBlockList(ByVal Editor As Editor, ByVal Trans As Transaction) As List(Of Entity)

        Dim SolAreaBox As SolAreaBox

        If tscWorkArea.SelectedIndex = 0 Then

            SolAreaBox = Nothing

        Else

            Dim SolAreaBox2 As SolAreaBox

            SolAreaBox2 = _SolAreaList(tscWorkArea.SelectedIndex - 1)

            SolAreaBox = New SolAreaBox(SolAreaBox2.MinPoint, SolAreaBox2.MaxPoint, String.Empty)

        End If

        Dim SolSelect As New SolSelect

        Return SolSelect.GetBlockList(Editor, Trans, SolAreaBox)

    End Function

    ''' <summary>
    ''' Reads references inside a transaction that is disposed without a commit, because nothing is
    ''' written here. It keeps only references on layers returned by FilterLayerList and groups
    ''' their ids by name. sListForSort records each name once and is sorted afterwards to set the
    ''' row order.
    ''' </summary>
    Private Sub CaseLoadGrid(ByVal s As System.Object, ByVal e As System.EventArgs) Handles MyBase.CaseLoadGrid

        If _ObjectListDict Is Nothing Then _ObjectListDict = New Dictionary(Of String, List(Of ObjectId))
        _ObjectListDict.Clear()

        Dim sListForSort As New List(Of String)

        Try

            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

            gsStatus(Me, "준비...")

            Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database

            Dim Trans As Transaction = Database.TransactionManager.StartTransaction

            Try

                Dim BlockList As List(Of Entity) = GetBlockList(Editor, Trans)
                Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForRead)
                Dim LayerDict As Dictionary(Of String, Boolean) = FilterLayerList(Trans, LayerTable)

                For Each BlockReference As BlockReference In BlockList

                    If LayerDict.ContainsKey(BlockReference.Layer) Then

                        If _ObjectListDict.ContainsKey(BlockReference.Name) = False Then

                            _ObjectListDict.Add(BlockReference.Name, New List(Of ObjectId))
                            sListForSort.Add(BlockReference.Name)

                        End If

                        _ObjectListDict(BlockReference.Name).Add(BlockReference.ObjectId)

                    End If

                Next

            Catch ex As Exception
                ' A read error shows a message but does not stop the method, so the grid is still
                ' filled with whatever was grouped before the error.
                MessageBox.Show(ex.Message)
            Finally
                Trans.Dispose()
            End Try

        Catch ex As Exception
            gsStatus(Me, ex.Message)
            ' Failing to reach the active document ends the load; the Finally block still clears
            ' the status text.
            Return
        Finally
            gsStatus(Me, "")
        End Try

        ' When nothing is found, the grid is cut back to the header row so that rows from a
        ' previous load do not remain.
        If Me._ObjectListDict.Count = 0 Then
            grdList.Rows = grdList.FixedRows
            Return
        End If

        gsStatus(Me, "로딩...")

        sListForSort.Sort()

        grdList.Redraw = RedrawSettings.flexRDNone

        grdList.Rows = grdList.FixedRows

        ' Starts one above the first data row, so after each increment it equals the row that
        ' AddItem appends in the same pass.
        Dim nRowNow As Integer = grdList.FixedRows - 1
        Dim nListCount As Integer
        Dim nCountForAll As Integer

        For Each sBlockName As String In sListForSort

            nRowNow += 1
            nListCount += 1

            Dim nRlt As Integer = _ObjectListDict(sBlockName).Count

            ' Column 0 gets the running number and column 1 the name with its reference count, for
            ' example 'Door (3)'. The two trailing tabs leave the input columns empty.
            grdList.AddItem( _
                nListCount & _
                vbTab & _
                sBlockName & " (" & nRlt & ")" & _
                vbTab & vbTab)

            grdList.Cell(CellPropertySettings.flexcpPicture, nRowNow, 0) = Me._ImageList.Images(sBlockName)
            grdList.RowData(nRowNow) = sBlockName

            nCountForAll += nRlt

        Next

        Call AutoResizeGrid()

        grdList.Redraw = RedrawSettings.flexRDDirect

        gsStatus(Me, sListForSort.Count & "개 목록, " & nCountForAll & "개 객체")

        SetSelectItem()

    End Sub

#End Region

    ''' <summary>
    ''' Queues a row when its number is within 1 to 9999 or its entry is not blank; -1 marks a
    ''' missing or out-of-range number. Non-numeric text in column 2 makes Convert.ToInt32 throw.
    ''' The four lists run in parallel, so index n in each describes the same row.
    ''' </summary>
    Private Sub CaseRun(ByVal s As System.Object, ByVal e As frmQAToolBase.BoolEventArgs) Handles MyBase.CaseRun

        Dim sBlockNameList As New List(Of String)
        Dim nNumberList As New List(Of Integer)
        Dim sEntryList As New List(Of String)

        Dim nRowList As New List(Of Integer) 'Grid Row List

        For RowIndex As Integer = grdList.FixedRows To grdList.Rows - 1

            Dim sNumber As String
            Dim nNumber As Integer
            Dim sEntry As String

            '숫자 읽기
            nNumber = -1
            sNumber = grdList.TextMatrix(RowIndex, 2)
            If sNumber.Trim.Length <> 0 Then

                nNumber = Convert.ToInt32(sNumber)
                If nNumber < 1 OrElse nNumber > 9999 Then nNumber = -1

            End If

            '문자열 읽기
            sEntry = grdList.TextMatrix(RowIndex, 3)
            If sEntry.Trim.Length = 0 Then

                sEntry = Nothing

            Else
                ' Val reads the leading number and ignores the rest, so ' 12abc' becomes '12' and
                ' text with no leading digits becomes '0'. The invariant culture keeps the period
                ' as the decimal separator.
                sEntry = Val(sEntry).ToString(System.Globalization.CultureInfo.InvariantCulture)
            End If

            If nNumber <> -1 OrElse sEntry IsNot Nothing Then

                sBlockNameList.Add(grdList.RowData(RowIndex))
                nNumberList.Add(nNumber)
                sEntryList.Add(sEntry)
                nRowList.Add(RowIndex)

            End If

        Next

        If sBlockNameList.Count = 0 Then
            gsStatus(Me, "작업 내용이 없습니다")
            Return
        End If

        gsStatus(Me, "번호 매기기...")

        Dim BlockName As String
        Dim Number As Integer
        Dim Entry As String
        Dim Row As Integer

        Dim nCntNow As Integer
        Dim nCntBefore As Integer

        Dim nBlockCount = sBlockNameList.Count


        Dim SolSelect As New cCmd_Select

        Dim hLineList As New List(Of Line)
        Dim hPolyList As New List(Of Polyline)

        Dim SolAreaBox As SolAreaBox

        If tscWorkArea.SelectedIndex = 0 Then

            SolAreaBox = Nothing
            ' For the whole drawing both corner points are zero. The gathered lines and polylines
            ' come back in hLineList and hPolyList, and a False result ends the run before any
            ' result cell is cleared.
            If SolSelect.GetCollectionFor_MakeLayerNumberLineAndPolylineAtBlock(hLineList, hPolyList, New Point3d(0, 0, 0), New Point3d(0, 0, 0), True) = False Then
                gsStatus(Me, "완료!")
                Return
            End If

        Else

            SolAreaBox = _SolAreaList(tscWorkArea.SelectedIndex - 1)
            If SolSelect.GetCollectionFor_MakeLayerNumberLineAndPolylineAtBlock(hLineList, hPolyList, SolAreaBox.MinPoint, SolAreaBox.MaxPoint, True) = False Then
                gsStatus(Me, "완료!")
                Return
            End If

        End If

        ClearResult()

        Dim LineArray As Line() = Nothing
        Dim PolyArray As Polyline() = Nothing

        Dim MustLineErase As Boolean
        Dim MustPolyErase As Boolean

        If hLineList.Count > 0 Then
            MustLineErase = True
            LineArray = hLineList.ToArray
            hLineList.Clear()
        End If

        If hPolyList.Count > 0 Then
            MustPolyErase = True
            PolyArray = hPolyList.ToArray
            hPolyList.Clear()
        End If

        gsProgress(Me, 0)

        grdList.Redraw = RedrawSettings.flexRDNone

        For n As Integer = 0 To sBlockNameList.Count - 1

            ' Gives the percentage of queued rows done; for row 2 of 3, 2/3*100 = 66.67 rounds to
            ' 67. The bar is updated only when the rounded value changes.
            nCntNow = Convert.ToInt32((n + 1) / nBlockCount * 100)
            If nCntNow <> nCntBefore Then
                nCntBefore = nCntNow
                gsProgress(Me, nCntNow)
            End If

            BlockName = sBlockNameList(n)

            Number = nNumberList(n)
            ' Nothing stays Nothing, so the entry step below is skipped for this row.
            If sEntryList(n) Is Nothing Then
                Entry = Nothing
            Else
                Entry = Convert.ToString(Val(sEntryList(n)))
            End If

            Row = nRowList(n)

            Dim MyResult As String = ""

            Dim MinPoint As Point3d
            Dim MaxPoint As Point3d

            If tscWorkArea.SelectedIndex = 0 Then

                MinPoint = New Point3d(0, 0, 0)
                MaxPoint = New Point3d(0, 0, 0)

            Else

                MinPoint = SolAreaBox.MinPoint
                MaxPoint = SolAreaBox.MaxPoint

            End If


            ' The number step runs only for a positive number, so -1 skips it. The separator is
            ' always written, so the result reads as the number part, then ' | ', then the count
            ' returned by WriteDictionaryEntry.
            If Number > 0 Then
                MyResult = SolSelect.MakeLayerNumberLineAndPolylineAtBlock(BlockName, Number, _ObjectListDict(BlockName), LineArray, PolyArray)
            End If
            MyResult = MyResult & "  |  "


            If Entry IsNot Nothing Then

                MyResult = MyResult & WriteDictionaryEntry(BlockName, Entry)

            End If

            grdList.TextMatrix(Row, 4) = MyResult
        Next

        grdList.Redraw = RedrawSettings.flexRDDirect

        gsProgress(Me, 100)

        gsStatus(Me, "완료!")

        Call Application.DocumentManager.MdiActiveDocument.Editor.UpdateScreen()

        If MustLineErase Then LineArray = Nothing
        If MustPolyErase Then PolyArray = Nothing

        ' Signals to the base form that the run completed.
        e.Bool = True

    End Sub

    ''' <summary>
    ''' Leaves e.ObjectIds unset when the block has no references or more than _CONST_SELECT_LIMIT
    ''' of them.
    ''' </summary>
    Private Sub CaseGetSelectObjectIds(ByVal s As Object, ByVal e As frmQAToolBase.ObjectIdsEventArgs) Handles MyBase.CaseGetSelectObjectIds

        Dim sBlockName As String = grdList.RowData(e.Row)


        '선택 개수 제한 적용
        If _ObjectListDict(sBlockName).Count = 0 OrElse _ObjectListDict(sBlockName).Count > _CONST_SELECT_LIMIT Then Return

        ReDim e.ObjectIds(_ObjectListDict(sBlockName).Count - 1)
        _ObjectListDict(sBlockName).CopyTo(e.ObjectIds)

    End Sub

    ''' <summary>
    ''' Builds an AND filter on the block name and the INSERT entity type and runs SelectAll over
    ''' the drawing. Any status other than 5100, or an empty selection, returns Nothing.
    ''' </summary>
    Private Function GetSelectAllBlockAtName(ByRef Editor As Editor, ByVal BlockName As String) As SelectionSet

        Const ENTID_STRING As String = "Insert"

        Dim oValueType(3) As TypedValue

        'Select All 들어가는 블록 이름
        oValueType(0) = New TypedValue(DxfCode.Operator, "<and")
        oValueType(1) = New TypedValue(DxfCode.BlockName, BlockName)
        oValueType(2) = New TypedValue(DxfCode.Start, ENTID_STRING)
        oValueType(3) = New TypedValue(DxfCode.Operator, "and>")

        Dim oFilter As New SelectionFilter(oValueType)

        Dim oPromptSelectionResult As PromptSelectionResult

        oPromptSelectionResult = Editor.SelectAll(oFilter)

        If oPromptSelectionResult.Status <> 5100 Then
            Return Nothing
        ElseIf oPromptSelectionResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return oPromptSelectionResult.Value
        End If


    End Function

    ''' <summary>
    ''' Uses the selection only as an existence check and returns 0 when SelectAll finds no
    ''' references. The entry is then written, under a document lock, to every id stored in
    ''' _ObjectListDict for the name rather than to the selected set. Returns the number of entities
    ''' written.
    ''' </summary>
    Private Function WriteDictionaryEntry(ByVal BlockName As String, ByVal EntryString As String) As Integer

        Try
            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim ss As SelectionSet = GetSelectAllBlockAtName(Editor, BlockName)

            If ss Is Nothing Then
                Return 0
            End If

            Dim nCount As Integer

            Using doclock As DocumentLock = Editor.Document.LockDocument()

                Dim Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction

                Try

                    For Each ObjectId As ObjectId In _ObjectListDict(BlockName)

                        Dim DBEntity As Entity

                        DBEntity = Trans.GetObject(ObjectId, OpenMode.ForWrite)

                        Dim sEntityText As String

                        ' An entry of '0', which is also what Val makes of text with no leading
                        ' digits, is stored as an empty string.
                        If EntryString = "0" Then
                            sEntityText = String.Empty
                        Else
                            sEntityText = EntryString
                        End If

                        Call ExtDict.SetEntityEntryValue(Trans, DBEntity, sEntityText)

                        nCount = nCount + 1

                    Next

                    ' Commits only after every entity has been written; any exception returns 0
                    ' and disposes the transaction uncommitted, so no partial write is kept.
                    Trans.Commit()

                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                    Return 0
                Finally
                    Trans.Dispose()
                End Try

            End Using

            Return nCount

        Catch ex As Exception
            gsStatus(Me, ex.Message)
            Return 0
        End Try

    End Function

End Class
End Namespace
