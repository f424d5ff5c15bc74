' Wires two grids to DAO recordsets in an Access database: grdList edits rows of table "목록" and
' grdDic edits rows of table "사전". Every editable column finds its field by the name stored as
' cell data in header row 0 of that column. An edit runs through these steps. BeforeEdit saves the
' old text in gBeforeText. KeyDownEdit records the key in _EditVKey and sets _EditCancel on
' Escape. KeyPressEdit filters each character against the field's rule. AfterEdit writes the value
' through a pfRecordEdit_ function, or restores gBeforeText on Escape or failure. KeyUp then
' clears _EditCancel. The gGridListing and gGridMoving flags make the cell-entry handlers do
' nothing while the grid is being repositioned from code.
Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.Office.Interop.Access

Namespace Sol
Partial Public Class frmSanEntryDic
    Inherits System.Windows.Forms.Form

#Region "그리드"

    ''' <summary>
    ''' Finds the record by the integer in the "키" column, writes the field, and then moves the
    ''' cursor with gsGridCellDown using the key that ended the edit.
    ''' </summary>
    Private Sub grdList_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) _
Handles grdList.AfterEdit

        With grdList
            ' _EditCancel is set by KeyDownEdit when Escape is pressed, so the typed text is
            ' replaced by the saved value and the recordset is never touched.
            If _EditCancel Then
                .Text = gBeforeText
                Exit Sub
            End If
            Dim Col = grdList.Col
            Dim FieldName As String = grdList.Cell(CellPropertySettings.flexcpData, 0,
                                                   Col)
            Dim Value As String = .Text
            ' The value is passed through gfLeftH with the field's declared Size from table "목록",
            ' so what is stored is bounded by the column definition.
            Value = gfLeftH(.Text, _DB.TableDefs("목록").Fields(FieldName).Size)
            Dim Key As Integer = .TextMatrix(grdList.Row, gfGridCol(grdList, "키"))
            If pfRecordEdit_List(_ListRS, Key, FieldName, Value) = True Then
                Col = grdList.Col
                ' The processed Value, not the raw typed text, is written back, so the cell shows
                ' exactly what was sent to the record.
                .TextMatrix(grdList.Row, Col) = Value
                gsGridCellDown(grdList, _EditVKey)
            Else
                ' On a failed write, the cell goes back to the text captured in BeforeEdit.
                .Text = gBeforeText
            End If
        End With

    End Sub

    ''' <summary>
    ''' Cancels editing while the Escape flag is still set, and for the "키" and "화면순서" columns.
    ''' Otherwise it saves the current text in gBeforeText, which AfterEdit uses to revert.
    ''' </summary>
    Private Sub grdList_BeforeEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) _
Handles grdList.BeforeEdit

        If _EditCancel Then
            e.Cancel = True
            Exit Sub
        End If
        Dim Tag As String = grdList.Cell(CellPropertySettings.flexcpData, 0, e.Col)
        If Tag = "키" OrElse Tag = "화면순서" Then
            e.Cancel = True
            Exit Sub
        End If

        With grdList
            gBeforeText = .Text
        End With

    End Sub

    ''' <summary>
    ''' Fixed columns keep their width; only data columns can be resized.
    ''' </summary>
    Private Sub grdList_BeforeResizeColumn(ByVal sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) _
Handles grdList.BeforeResizeColumn

        If e.Col < grdList.FixedCols Then e.Cancel = True

    End Sub

    ''' <summary>
    ''' Sorting by clicking a header is allowed only while the sort toggle in the Edit menu is
    ''' checked.
    ''' </summary>
    Private Sub grdList_BeforeSort(ByVal sender As Object, e As C1.Win.C1FlexGrid.SortColEventArgs) _
Handles grdList.BeforeSort

        If mnuEdit_IsUseSort.Checked = True Then Exit Sub
        e.Cancel = True

    End Sub

    ''' <summary>
    ''' Loads the dictionary entries for the list row just entered, but not while the grid is being
    ''' filled or rows are being moved.
    ''' </summary>
    Private Sub grdList_EnterCell(sender As Object, e As EventArgs) _
Handles grdList.EnterCell

        If gGridListing = True OrElse gGridMoving = True Then Exit Sub
        pfLoadDic()

    End Sub

    ''' <summary>
    ''' Points the shared Edit menu items and context menus at this grid by storing its name in
    ''' ReplaceSource and in each menu Tag. List commands are enabled and dictionary commands
    ''' disabled. It then moves the cursor off a hidden column.
    ''' </summary>
    Private Sub grdList_GotFocus(sender As Object, e As EventArgs) _
Handles grdList.GotFocus

        ReplaceSource = sender.Name
        mnuEdit_Del.Text = "선택한 목록 삭제(&D)..."
        mnuEdit_Del.Tag = sender.Name
        cmsList_Del.Enabled = True
        cmsDic_Del.Enabled = False
        mnuEdit_Copy.Text = "복사"
        mnuEdit_Copy.Tag = sender.Name
        mnuEdit_Paste.Text = "붙이기"
        mnuEdit_Paste.Tag = sender.Name
        mnuEdit_Copy.Enabled = True
        cmsList_Copy.Enabled = True
        cmsDic_Copy.Enabled = False
        psMenuPasteCheck()

        With grdList
            psGridSetCol(grdList)
        End With

    End Sub

    ''' <summary>
    ''' Alt+Up and Alt+Down move rows through psGridMove and mark the list as no longer sorted;
    ''' e.Handled keeps the grid from also moving the cursor.
    ''' </summary>
    Private Sub grdList_KeyDown(sender As Object, e As KeyEventArgs) _
Handles grdList.KeyDown

        Select Case e.KeyCode
            Case Keys.Up

                If e.Alt = True Then
                    e.Handled = True
                    psGridMove(grdList, True)
                    _IsSorted_List = False
                End If
            Case Keys.Down

                If e.Alt = True Then
                    e.Handled = True
                    psGridMove(grdList, False)
                    _IsSorted_List = False
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Ignored until _Opened is set. The key is kept in _EditVKey so AfterEdit can move the cursor
    ''' the same way; any key other than Escape clears the cancel flag.
    ''' </summary>
    Private Sub grdList_KeyDownEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyEditEventArgs) _
Handles grdList.KeyDownEdit

        If _Opened = False Then Exit Sub
        _EditVKey = e.KeyCode
        Select Case e.KeyCode
            Case Keys.Escape
                _EditCancel = True
            Case Else
                _EditCancel = False
        End Select

    End Sub

    ''' <summary>
    ''' Does nothing while text is selected in the editor. Otherwise gfFieldEditRule checks the key
    ''' code against the "목록" field and the current editor text, and a result of 0 swallows the
    ''' keystroke.
    ''' </summary>
    Private Sub grdList_KeyPressEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) _
Handles grdList.KeyPressEdit
        With grdList
            If .EditSelLength <> 0 Then Exit Sub
            Dim TmpField As Dao.Field = _DB.TableDefs("목록").Fields(.Cell(CellPropertySettings.flexcpData, 0, e.Col))
            Dim KeyAsc As Integer = Asc(e.KeyChar)
            Dim TmpRursult = gfFieldEditRule(TmpField, KeyAsc, .EditText)
            If TmpRursult = 0 Then e.Handled = True
        End With


    End Sub

    ''' <summary>
    ''' Releasing any key clears the Escape flag; until then BeforeEdit would refuse to start a new
    ''' edit.
    ''' </summary>
    Private Sub grdList_KeyUp(sender As Object, e As KeyEventArgs) _
Handles grdList.KeyUp

        _EditCancel = False

    End Sub

    ''' <summary>
    ''' Re-enables the menus that StartEdit disabled and clears the shared gisEditing flag.
    ''' </summary>
    Private Sub grdList_LeaveEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) _
Handles grdList.LeaveEdit

        psMenuEnabled_Edit(True)
        gisEditing = False
    End Sub

    ''' <summary>
    ''' Leaving the grid triggers psBeforeSave_List.
    ''' </summary>
    Private Sub grdList_LostFocus(sender As Object, e As EventArgs) _
Handles grdList.LostFocus

        psBeforeSave_List()

    End Sub

    ''' <summary>
    ''' Blocks the same key and order columns as BeforeEdit, and disables the menus for as long as
    ''' the editor is open.
    ''' </summary>
    Private Sub grdList_StartEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) _
Handles grdList.StartEdit

        Dim Tag As String = grdList.Cell(CellPropertySettings.flexcpData, 0, e.Col)
        If Tag = "키" OrElse Tag = "화면순서" Then
            e.Cancel = True
            Exit Sub
        End If

        psMenuEnabled_Edit(False)

    End Sub

    ''' <summary>
    ''' A dictionary record is identified by its "자재코드" text together with its integer "색상" value.
    ''' When one of these two key fields is the column being edited, the old value in gBeforeText
    ''' must be used to find the record, because the cell already holds the new text.
    ''' </summary>
    Private Sub grdDic_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) _
Handles grdDic.AfterEdit

        With grdDic
            If _EditCancel Then
                .Text = gBeforeText
                Exit Sub
            End If
            Dim Col = grdDic.Col
            Dim FieldName As String = grdDic.Cell(CellPropertySettings.flexcpData, 0, Col)
            Dim Value As String
            Dim Result As Integer = 0
            Dim ResultAdd As Integer = 0
            Dim sMCode As String, sIndex As Integer
            Dim sColorCol As Integer = gfGridCol(grdDic, "색상")
            Dim sMCodeCOl As Integer = gfGridCol(grdDic, "자재코드")
            ' "자재코드" and "요소" values lose all spaces and are upper-cased; for example, " ab 12" is
            ' saved as "AB12". Other fields keep the typed text.
            Select Case FieldName
                Case "자재코드"
                    sMCode = gBeforeText
                    sIndex = .TextMatrix(grdDic.Row, sColorCol)
                    Value = .Text.Replace(" ", "").ToUpper
                Case "요소"
                    sMCode = .TextMatrix(grdDic.Row, sMCodeCOl)
                    sIndex = .TextMatrix(grdDic.Row, sColorCol)
                    Value = .Text.Replace(" ", "").ToUpper
                Case "색상"
                    sMCode = .TextMatrix(grdDic.Row, sMCodeCOl)
                    ' Editing "색상" looks the record up by its old colour number, converted from
                    ' the saved pre-edit text.
                    sIndex = CInt(gBeforeText)
                    Value = .Text
                Case Else
                    sMCode = .TextMatrix(grdDic.Row, sMCodeCOl)
                    sIndex = .TextMatrix(grdDic.Row, sColorCol)
                    Value = .Text
            End Select
            Value = gfLeftH(Value, _DB.TableDefs("사전").Fields(FieldName).Size)
            ' Only results 1 and 2 count as success, and 2 also requests psDicReLoad at the end.
            ' The final True marks the row under the cursor; the other selected rows are written
            ' with False.
            Result = pfRecordEdit_Dic(_DicRS, sMCode, sIndex, FieldName, Value, True)
            If Result = 1 OrElse Result = 2 Then
                Col = grdDic.Col
                .TextMatrix(grdDic.Row, Col) = Value
                ' Applies the same value to every other selected row except for the "자재코드" column,
                ' finding each row's record by that row's own code and colour cells.
                If FieldName <> "자재코드" Then
                    Dim i As Integer
                    For i = 0 To grdDic.SelectedRows - 1
                        Dim RowIndex As Integer = grdDic.SelectedRow(i)

                        If RowIndex <> .Row Then
                            sMCode = .TextMatrix(RowIndex, sMCodeCOl)
                            sIndex = .TextMatrix(RowIndex, sColorCol)
                            ResultAdd = pfRecordEdit_Dic(_DicRS, sMCode, sIndex, FieldName, Value, False)
                            If ResultAdd = 1 OrElse ResultAdd = 2 Then
                                .TextMatrix(RowIndex, Col) = Value
                            Else
                                ' The row that was not written keeps its own stored text.
                            End If
                            ' Once Result is 2 it stays 2. Otherwise it takes each extra row's
                            ' result in turn, so the final reload check sees the last extra row's
                            ' outcome.
                            If Result <> 2 Then Result = ResultAdd
                        End If

                    Next
                End If
                ' The cursor moves only after a successful primary write; a failed one restores
                ' the old text instead.
                gsGridCellDown(grdDic, _EditVKey)
            Else
                .Text = gBeforeText
            End If

            ' Result 2 refreshes the name, spec and unit columns of all rows from the recordset.
            If Result = 2 Then
                psDicReLoad()
            End If
        End With

    End Sub
    ''' <summary>
    ''' For every data row, seeks _DicRS on the "자재코드색상" index with that row's code and colour and
    ''' copies "명칭", "규격" and "단위" into the grid. Joining each field to "" turns a Null field into
    ''' an empty string.
    ''' </summary>
    Private Sub psDicReLoad()
        Dim MColKey As Integer = gfGridCol(grdDic, "자재코드")
        Dim MColIndex As Integer = gfGridCol(grdDic, "색상")
        Dim MColName As Integer = gfGridCol(grdDic, "명칭")
        Dim MColSpec As Integer = gfGridCol(grdDic, "규격")
        Dim MColUnit As Integer = gfGridCol(grdDic, "단위")
        With grdDic
            _DicRS.Index = "자재코드색상"
            For i As Integer = .FixedRows To .Rows - 1
                Dim MCode As String = .TextMatrix(i, MColKey)
                Dim MIndex As Integer = .TextMatrix(i, MColIndex)
                _DicRS.Seek("=", MCode, MIndex)
                .TextMatrix(i, MColName) = "" & _DicRS.Fields("명칭").Value
                .TextMatrix(i, MColSpec) = "" & _DicRS.Fields("규격").Value
                .TextMatrix(i, MColUnit) = "" & _DicRS.Fields("단위").Value
            Next
        End With
    End Sub
    ''' <summary>
    ''' Stores the new column width through gsSetColWidth against table "사전".
    ''' </summary>
    Private Sub grdDic_AfterResizeColumn(ByVal sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) _
Handles grdDic.AfterResizeColumn

        gsSetColWidth(_DB.TableDefs("사전"), sender, e.Col)

    End Sub

    ''' <summary>
    ''' Adds icons for the rows newly in view, but not while the grid is being filled. It also
    ''' returns when either the top or bottom visible row is unchanged, so only scrolls that shift
    ''' both edges do any work.
    ''' </summary>
    Private Sub grdDic_AfterScroll(sender As Object, e As C1.Win.C1FlexGrid.RangeEventArgs) _
Handles grdDic.AfterScroll

        If gGridListing Then Exit Sub
        If e.NewRange.r1.Equals(e.OldRange.r1) OrElse
                e.NewRange.r2.Equals(e.OldRange.r2) Then Exit Sub

        ' Column 9 holds the type code that picks the icon, and column 0 receives the picture.
        If e.NewRange.IsValid Then _
            SetImageGridRow(grdDic, e.NewRange.TopRow, e.NewRange.BottomRow, 9, 0)

    End Sub

    ''' <summary>
    ''' After the form has opened, a resize can reveal more rows, so icons are set for the whole
    ''' visible range.
    ''' </summary>
    Private Sub grdDic_Resize(sender As Object, e As EventArgs) _
Handles grdDic.Resize

        If _Opened = False OrElse gGridListing = True Then Exit Sub
        With grdDic
            SetImageGridRow(grdDic, .TopRow, .BottomRow, 9, 0)
        End With

    End Sub

    ''' <summary>
    ''' Screen updates are suspended while pictures are assigned and restored afterwards. Any
    ''' exception ends the loop and is discarded without a message.
    ''' </summary>
    Private Sub SetImageGridRow(Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, StartRow As _
        Integer,
                                EndRow As Integer, PropCol As Integer, ImageCol As Integer)
        Try
            With Grid
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
                For i As Integer = StartRow To EndRow
                    ' Rows that already have a picture are skipped, so each row's icon is set once
                    ' and later changes to its code do not replace it.
                    If .Cell(CellPropertySettings.flexcpPicture, i, ImageCol) IsNot Nothing Then Continue For
                    ' Only the first character of the code cell is used. Codes 3, 4 and 5 map to
                    ' the images "item", "san" and "list"; any other code leaves the row without
                    ' an icon.
                    Select Case CChar(.TextMatrix(i, PropCol))
                        Case "3"c
                            .Cell(CellPropertySettings.flexcpPicture, i, ImageCol) = gImageList.Images.Item("item")
                            .Cell(CellPropertySettings.flexcpPictureAlignment, i, ImageCol) =
                                C1.Win.C1FlexGrid.Classic.PictureAlignmentSettings.flexPicAlignCenterCenter
                        Case "4"c
                            .Cell(CellPropertySettings.flexcpPicture, i, ImageCol) = gImageList.Images.Item("san")
                            .Cell(CellPropertySettings.flexcpPictureAlignment, i, ImageCol) =
                                C1.Win.C1FlexGrid.Classic.PictureAlignmentSettings.flexPicAlignCenterCenter
                        Case "5"c
                            .Cell(CellPropertySettings.flexcpPicture, i, ImageCol) = gImageList.Images.Item("list")
                            .Cell(CellPropertySettings.flexcpPictureAlignment, i, ImageCol) =
                                C1.Win.C1FlexGrid.Classic.PictureAlignmentSettings.flexPicAlignCenterCenter
                    End Select
                Next
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
            End With
        Catch ex As Exception


        End Try

    End Sub

    ''' <summary>
    ''' "목록키", "속성" and "화면순서" are read-only here; any other column saves its current text for
    ''' AfterEdit to restore.
    ''' </summary>
    Private Sub grdDic_BeforeEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) _
Handles grdDic.BeforeEdit

        If _EditCancel Then
            e.Cancel = True
            Exit Sub
        End If
        With grdDic
            Dim Tag As String = .Cell(CellPropertySettings.flexcpData, 0, e.Col)
            If Tag = "목록키" OrElse Tag = "속성" OrElse Tag = "화면순서" Then
                e.Cancel = True
                Exit Sub
            End If
            gBeforeText = .Text
        End With

    End Sub

    Private Sub grdDic_BeforeResizeColumn(ByVal sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) _
Handles grdDic.BeforeResizeColumn
        ' Resizes before the form has opened are not checked; after that, fixed columns keep their
        ' width.
        If _Opened = False Then Exit Sub
        If e.Col < grdDic.FixedCols Then e.Cancel = True

    End Sub

    ''' <summary>
    ''' Sorting obeys the same menu toggle as the list grid.
    ''' </summary>
    Private Sub grdDic_BeforeSort(ByVal sender As Object, e As C1.Win.C1FlexGrid.SortColEventArgs) _
Handles grdDic.BeforeSort

        If mnuEdit_IsUseSort.Checked = True Then Exit Sub
        e.Cancel = True

    End Sub

    ''' <summary>
    ''' Entering a cell updates the tsCell status label, except while the grid is being filled or
    ''' rows are being moved.
    ''' </summary>
    Private Sub grdDic_EnterCell(sender As Object, e As EventArgs) _
Handles grdDic.EnterCell

        If gGridListing = True OrElse gGridMoving = True Then Exit Sub
        gsStatusCell(tsCell, grdDic)

    End Sub

    ''' <summary>
    ''' Same menu retargeting as the list grid's GotFocus, with the list and dictionary commands the
    ''' other way round and the delete caption naming items.
    ''' </summary>
    Private Sub grdDic_GotFocus(sender As Object, e As EventArgs) _
Handles grdDic.GotFocus

        ReplaceSource = sender.Name
        mnuEdit_Del.Text = "선택한 항목 삭제(&D)..."
        mnuEdit_Del.Tag = sender.Name
        cmsDic_Del.Enabled = True
        cmsList_Del.Enabled = False
        mnuEdit_Copy.Text = "복사"
        mnuEdit_Copy.Tag = sender.Name
        mnuEdit_Paste.Text = "붙이기"
        mnuEdit_Paste.Tag = sender.Name
        mnuEdit_Copy.Enabled = True
        cmsList_Copy.Enabled = False
        cmsDic_Copy.Enabled = True
        psMenuPasteCheck()

        With grdDic
            psGridSetCol(grdDic)
        End With

    End Sub
    ''' <summary>
    ''' If the current column is hidden, moves right to the first visible column, if any.
    ''' </summary>
    Private Sub psGridSetCol(ByRef sGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        ' Acts only when the cursor is on a data row. If columns 2 and 3 are hidden and 4 is
        ' visible, a cursor on column 2 moves to column 4. If no visible column lies to the right,
        ' the cursor stays where it was. gGridListing is set around the assignment so the
        ' EnterCell handlers exit and do not reload or update status.
        With sGrid
            If .Row >= .FixedRows Then
                Dim Col As Integer = .Col
                If .ColHidden(Col) Then
                    Do While Col < .Cols
                        If .ColHidden(Col) = False Then
                            gGridListing = True
                            .Col = Col
                            gGridListing = False
                            Exit Do
                        End If
                        Col = Col + 1
                    Loop
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Alt+Up and Alt+Down move dictionary rows and mark the dictionary as no longer sorted.
    ''' </summary>
    Private Sub grdDic_KeyDown(sender As Object, e As KeyEventArgs) _
Handles grdDic.KeyDown

        Select Case e.KeyCode
            Case Keys.Up

                If e.Alt = True Then
                    e.Handled = True
                    psGridMove(grdDic, True)
                    _IsSorted_Dic = False
                End If
            Case Keys.Down

                If e.Alt = True Then
                    e.Handled = True
                    psGridMove(grdDic, False)
                    _IsSorted_Dic = False
                End If
        End Select


    End Sub

    ''' <summary>
    ''' Unlike the list grid, there is no _Opened check here, so the key and Escape flag are
    ''' recorded at any time.
    ''' </summary>
    Private Sub grdDic_KeyDownEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyEditEventArgs) _
Handles grdDic.KeyDownEdit

        _EditVKey = e.KeyCode
        Select Case e.KeyCode
            Case Keys.Escape
                _EditCancel = True
            Case Else
                _EditCancel = False
        End Select

    End Sub

    ''' <summary>
    ''' Same keystroke filter as the list grid, but checked against the field definition in table
    ''' "사전".
    ''' </summary>
    Private Sub grdDic_KeyPressEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) _
Handles grdDic.KeyPressEdit

        With grdDic
            If .EditSelLength <> 0 Then Exit Sub
            Dim TmpField As Dao.Field = _DB.TableDefs("사전").Fields(.Cell(CellPropertySettings.flexcpData, 0, e.Col))
            Dim KeyAsc As Integer = Asc(e.KeyChar)
            Dim TmpRursult = gfFieldEditRule(TmpField, KeyAsc, .EditText)
            If TmpRursult = 0 Then e.Handled = True
        End With

    End Sub

    ''' <summary>
    ''' Besides clearing the Escape flag, it refreshes the tsBlock status for the selection, since
    ''' keyboard navigation can change it.
    ''' </summary>
    Private Sub grdDic_KeyUp(sender As Object, e As KeyEventArgs) _
Handles grdDic.KeyUp

        _EditCancel = False
        gsStatusCellBlock(tsBlock, grdDic)

    End Sub

    ''' <summary>
    ''' Restores the menus after editing and clears gisEditing.
    ''' </summary>
    Private Sub grdDic_LeaveEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) _
Handles grdDic.LeaveEdit

        psMenuEnabled_Edit(True)
        gisEditing = False
    End Sub

    ''' <summary>
    ''' Leaving the grid triggers psBeforeSave_Dic.
    ''' </summary>
    Private Sub grdDic_LostFocus(sender As Object, e As EventArgs) _
Handles grdDic.LostFocus

        psBeforeSave_Dic()

    End Sub

    ''' <summary>
    ''' A mouse press shows the clicked cell in tsCell before any selection drag.
    ''' </summary>
    Private Sub grdDic_MouseDown(sender As Object, e As MouseEventArgs) _
Handles grdDic.MouseDown

        gsStatusCell(tsCell, grdDic)


    End Sub
    ''' <summary>
    ''' Only a left-button release updates the selection status; other buttons leave it as it was.
    ''' </summary>
    Private Sub grdDic_MouseUp(sender As Object, e As MouseEventArgs) _
Handles grdDic.MouseUp
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left
                gsStatusCellBlock(tsBlock, grdDic)
            Case Else
        End Select

    End Sub
    ''' <summary>
    ''' StartEdit checks only "목록키" and "화면순서"; "속성" is stopped earlier by BeforeEdit.
    ''' </summary>
    Private Sub grdDic_StartEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) _
Handles grdDic.StartEdit

        With grdDic
            Dim Tag As String = .Cell(CellPropertySettings.flexcpData, 0, e.Col)
            If Tag = "목록키" OrElse Tag = "화면순서" Then
                e.Cancel = True
                Exit Sub
            End If

            psMenuEnabled_Edit(False)

        End With

    End Sub
#End Region '그리드

#Region "레코드에서 목록 수정하기"

    ''' <summary>
    ''' Seeks sRS on its "키" index. When no record matches, it reports the message in the status bar
    ''' and returns False without editing. Otherwise it sets one field inside Edit/Update. Any
    ''' exception is shown through gsStatus as its message and returns False.
    ''' </summary>
    Private Function pfRecordEdit_Class(ByRef sRS As Dao.Recordset, _
                                        sKey As Integer, sFieldName As _
        String, sValue As Object) As Boolean
        sRS.Index = "키"
        sRS.Seek("=", sKey)
        If sRS.NoMatch Then
            gsStatus(Me, "레코드 없음!")
            pfRecordEdit_Class = False
            Exit Function
        End If

        Try
            sRS.Edit()
            sRS.Fields(sFieldName).Value = sValue
            sRS.Update(1, False)
            gsStatus(Me, "완료!")
            pfRecordEdit_Class = True

        Catch ex As Exception
            gsStatus(Me, ex.Message)
            pfRecordEdit_Class = False

        End Try

    End Function

#End Region 'END '레코드에서 목록 수정하기

    End Class
End Namespace
