' Handles editing for the list grid (grdList) and the variable grid (grdVar) on the variable
' dictionary form, and routes the shared Edit menu and context menus to whichever grid has focus.
' Each grid's GotFocus records its name in the menu Tags, and the Delete and Cut handlers later
' read those Tags to pick a target. Cell edits follow a fixed cycle: BeforeEdit saves the old
' text, KeyDownEdit flags Escape, and AfterEdit either rolls back or writes to the recordset
' through pfRecordEdit. StartEdit and LeaveEdit call psMenuEnabled_Edit(False) and then (True), so
' the menus stay locked while an edit is open. Alt+Up and Alt+Down reorder the selected rows
' through psGridMove.
Imports Microsoft.Office.Interop
Imports C1.Win.C1FlexGrid.Classic.CellPropertySettings

Namespace Sol
Partial Public Class frmVarDicShared
    Inherits System.Windows.Forms.Form

    '메뉴백업

    Private Sub grdList_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdList.GotFocus
        ' Points the shared Edit menu at the list grid: its Tags name this grid so
        ' mnuEdit_Del_Click and mnuEdit_Cut_Click act on it, and only the list context-menu delete
        ' and copy stay enabled.
        ReplaceSource = sender.Name
        mnuEdit_Del.Text = "목록 삭제(&D)..."
        mnuEdit_Del.Tag = sender.Name

        cmsClass_Del.Enabled = False
        cmsList_Del.Enabled = True
        cmsVar_Del.Enabled = False

        mnuEdit_Copy.Text = "목록 복사"
        mnuEdit_Copy.Tag = sender.Name
        mnuEdit_Paste.Text = "목록 붙이기"
        mnuEdit_Paste.Tag = sender.Name

        mnuEdit_Copy.Enabled = True
        cmsList_Copy.Enabled = True
        cmsVar_Copy.Enabled = False

        psMenuPasteCheck()
        psGridSetCol(grdList)
    End Sub

    Private Sub grdList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdList.KeyDown
        Select Case e.KeyCode
            ' The single-line If makes every statement after Then conditional, so plain arrows
            ' still move the cursor, and only Alt+arrow moves the rows and clears the sorted flag.
            Case Keys.Up : If e.Alt = True Then e.Handled = True : psGridMove(grdList, True) : _IsSorted_List = False
            Case Keys.Down : If e.Alt = True Then e.Handled = True : psGridMove(grdList, False) : _IsSorted_List = False
        End Select
    End Sub

    Private Sub grdList_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles grdList.KeyDownEdit
        ' Escape is recorded only once the form is open; grdList_KeyUp clears the flag again on
        ' key release.
        If _Opened = True Then
            _EditVKey = e.KeyCode
            Select Case e.KeyCode
                Case Keys.Escape : _EditCancel = True : Exit Sub
                Case Else : _EditCancel = False
            End Select
        End If
    End Sub

    Private Sub grdList_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles grdList.KeyPressEdit
        With grdList
            ' Filtering applies only when no text is selected in the editor. The header text of
            ' row 0 names the matching field in the "목록" table, and gfFieldEditRule returning 0
            ' rejects the keystroke.
            If .EditSelLength = 0 Then
                Dim mfield As Access.Dao.Field = _DB.TableDefs("목록").Fields(.Cell(flexcpText, 0, e.Col))
                If gfFieldEditRule(mfield, Asc(e.KeyChar), .EditText) = 0 Then e.Handled = True : Exit Sub
            End If
        End With
    End Sub

    Private Sub grdList_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdList.KeyUp
        _EditCancel = False
    End Sub

    Private Sub grdList_LeaveEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdList.LeaveEdit
        ' Restores the menu states that StartEdit saved, which ends the edit lock.
        psMenuEnabled_Edit(True)
        gisEditing = False

    End Sub

    Private Sub grdList_LostFocus(sender As Object, e As EventArgs) Handles grdList.LostFocus
        psBeforeSave_List()
    End Sub

    Private Sub grdList_StartEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdList.StartEdit
        ' The "키" and "화면순서" columns are read-only here. Any other edit first saves the menu
        ' states and then disables the menus.
        If grdList.Cell(flexcpText, 0, e.Col) = "키" OrElse grdList.Cell(flexcpText, 0, e.Col) = "화면순서" Then
            e.Cancel = True
        Else
            psMenuEnabled_Edit(False)
        End If
    End Sub

    ''' <summary>
    ''' Commits an edited variable cell. Escape restores gBeforeText, which grdDic_BeforeEdit saved,
    ''' and nothing is written to the database.
    ''' </summary>
    Private Sub grdDic_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVar.AfterEdit
        Dim mC As Integer
        Dim mA, mFieldName As String
        Dim mKey, mKeyCol, mRow, mSelRow As Integer

        Dim G As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = grdVar

        If _EditCancel = True Then
            G.Text = gBeforeText
            Exit Sub
        End If

        mC = G.Col
        mFieldName = CStr(G.Cell(flexcpText, 0, mC))
        mKeyCol = gfGridCol(grdVar, "키")
        ' The row's "키" value is the record key that pfRecordEdit seeks on.
        mKey = CInt(G.TextMatrix(G.Row, mKeyCol))

        Select Case mC
            ' Column 3 is stored with spaces removed and in upper case, for example " ab c"
            ' becomes "ABC". Names that IsAddVar accepts, or that contain restricted characters,
            ' are reverted and rejected.
            Case 3
                mA = G.Text.Replace(" ", "").ToUpper
                If gSolFunc.IsAddVar(mA) = True Then
                    G.Text = gBeforeText
                    MessageBox.Show("추가변수 형식의 변수명을 사용할 수 없습니다.", "변수 형식 오류!")
                    Exit Sub
                End If
                If gfIsFault_VarDic_VarName(mA) = True Then
                    G.Text = gBeforeText
                    MessageBox.Show("변수에 사용할 수 없는 문자가 있는지 확인하세요." & vbCrLf & "제한문자(" & gFAULT_VARDIC_VARNAME & ")", "제한문자 사용!")
                    Exit Sub
                End If

            Case 6
                mA = G.Text.Replace(" ", "").ToUpper
            Case 5
                ' Column 5 is normalized only when it starts with "=", so "= x + 1" becomes "=X+1"
                ' while "abc" is stored unchanged.
                If G.Text.Trim.StartsWith("=") Then
                    mA = G.Text.Replace(" ", "").ToUpper
                Else
                    mA = G.Text
                End If
            Case Else
                mA = G.Text
        End Select

        ' Truncates the value to the Size of the matching field in the "변수" table before saving.
        mA = gfLeftH(mA, _DB.TableDefs("변수").Fields(mFieldName).Size)

        ' The cell shows the new text only after the database update succeeds. On failure the old
        ' text is restored.
        If pfRecordEdit(_VarRS, mKey, mFieldName, mA) = True Then
            G.TextMatrix(G.Row, mC) = mA

            Select Case mC
                ' For columns 4, 5 and 6 the same value is also written to every other selected
                ' row. The current row is skipped because it was saved above, and rows whose
                ' update fails keep their old text.
                Case 4, 5, 6
                    For mRow = 0 To G.SelectedRows - 1
                        mSelRow = G.SelectedRow(mRow)
                        If mSelRow <> G.Row Then
                            mKey = CInt(G.TextMatrix(mSelRow, mKeyCol))
                            If pfRecordEdit(_VarRS, mKey, mFieldName, mA) = True Then
                                G.TextMatrix(mSelRow, mC) = mA
                            End If
                        End If
                    Next
            End Select
            ' Moves the cursor according to the key that ended the edit, captured in _EditVKey,
            ' and then rechecks the variables.
            gsGridCellDown(grdVar, _EditVKey)
            psInvestigationVar()
        Else
            G.Text = gBeforeText
        End If

    End Sub

    Private Sub grdDic_AfterResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVar.AfterResizeColumn
        ' Saves the new width of the resized column with the "변수" table definition.
        gsSetColWidth(_DB.TableDefs("변수"), CType(sender, C1.Win.C1FlexGrid.Classic.C1FlexGridClassic), e.Col)
    End Sub

    Private Sub grdVar_AfterSort(sender As Object, e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdVar.AfterSort
        _IsSorted_Var = False
    End Sub

    Private Sub grdDic_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVar.BeforeEdit
        ' An Escape still in effect blocks a new edit until KeyUp resets the flag.
        If _EditCancel = True Then e.Cancel = True : Exit Sub

        With grdVar
            If .Cell(flexcpText, 0, e.Col) = "목록키" OrElse .Cell(flexcpText, 0, e.Col) = "키" OrElse .Cell(flexcpText, 0, e.Col) = "화면순서" Then
                e.Cancel = True
            Else
                ' Saves the text before editing so that AfterEdit can roll back on Escape,
                ' validation failure or a failed save.
                gBeforeText = .Text
            End If
        End With
    End Sub

    Private Sub grdDic_BeforeResizeColumn(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVar.BeforeResizeColumn
        ' Once the form is open, fixed columns cannot be resized.
        If _Opened = True AndAlso e.Col < grdVar.FixedCols Then e.Cancel = True
    End Sub
    Private Sub grdVar_BeforeSort(sender As Object, e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdVar.BeforeSort
        ' Sorting by clicking a column happens only while the sort menu option is checked.
        If mnuEdit_IsUseSort.Checked = False Then e.Cancel = True
    End Sub

    Private Sub grdDic_EnterCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdVar.EnterCell
        ' Cell status updates are skipped while the grid is being filled or while psGridMove is
        ' rearranging rows, because both fire EnterCell repeatedly.
        If gGridListing = False AndAlso gGridMoving = False Then gsStatusCell(tsCell, grdVar)
    End Sub

    Private Sub grdDic_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdVar.GotFocus
        ' Same routing as grdList_GotFocus, but aimed at the variable grid and its context-menu
        ' items.
        ReplaceSource = sender.Name
        mnuEdit_Del.Text = "변수 삭제(&D)..."
        mnuEdit_Del.Tag = sender.Name

        cmsClass_Del.Enabled = False
        cmsVar_Del.Enabled = True
        cmsList_Del.Enabled = False

        mnuEdit_Copy.Text = "변수 복사"
        mnuEdit_Copy.Tag = sender.Name
        mnuEdit_Paste.Text = "변수 붙이기"
        mnuEdit_Paste.Tag = sender.Name

        mnuEdit_Copy.Enabled = True
        cmsList_Copy.Enabled = False
        cmsVar_Copy.Enabled = True

        psMenuPasteCheck()
        psGridSetCol(grdVar)

    End Sub


    Private Sub grdDic_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdVar.KeyDown
        Select Case e.KeyCode
            Case Keys.Up : If e.Alt = True Then e.Handled = True : psGridMove(grdVar, True) : _IsSorted_Var = False
            Case Keys.Down : If e.Alt = True Then e.Handled = True : psGridMove(grdVar, False) : _IsSorted_Var = False
        End Select
    End Sub


    Private Sub grdDic_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles grdVar.KeyDownEdit

        ' Unlike the list grid, this grid records the key even before _Opened is set.
        _EditVKey = e.KeyCode
        Select Case e.KeyCode
            Case Keys.Escape : _EditCancel = True : Exit Sub
            Case Else : _EditCancel = False
        End Select


    End Sub


    Private Sub grdDic_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles grdVar.KeyPressEdit
        With grdVar
            If .EditSelLength = 0 Then
                ' Key filtering as in the list grid, but field rules come from the "변수" table.
                If gfFieldEditRule(_DB.TableDefs("변수").Fields(.Cell(flexcpText, 0, e.Col)), Asc(e.KeyChar), .EditText) = 0 Then e.Handled = True : Exit Sub
            End If
        End With
    End Sub

    Private Sub grdDic_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdVar.KeyUp
        _EditCancel = False
        ' Also refreshes the selected-block status, because keyboard selection changes the block.
        gsStatusCellBlock(tsBlock, grdVar)
    End Sub

    Private Sub grdDic_LeaveEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVar.LeaveEdit
        psMenuEnabled_Edit(True)
        gisEditing = False

    End Sub

    Private Sub grdDic_LostFocus(sender As Object, e As EventArgs) Handles grdVar.LostFocus
        psBeforeSave_Var()
    End Sub

    Private Sub grdDic_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdVar.MouseDown
        gsStatusCell(tsCell, grdVar)
    End Sub

    Private Sub grdDic_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdVar.MouseUp
        Select Case e.Button
            Case MouseButtons.Left : gsStatusCellBlock(tsBlock, grdVar)
        End Select
    End Sub
    Private Sub grdDic_StartEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVar.StartEdit
        If grdVar.Cell(flexcpText, 0, e.Col) = "목록키" OrElse grdVar.Cell(flexcpText, 0, e.Col) = "키" OrElse grdVar.Cell(flexcpText, 0, e.Col) = "화면순서" Then
            e.Cancel = True
        Else
            psMenuEnabled_Edit(False)
        End If
    End Sub


    ''' <summary>
    ''' Positions the recordset on the record with key sKey through the "키" index and writes a
    ''' single field. Any exception during Edit, assignment or Update is shown in the status bar and
    ''' returns False, so callers can roll back the cell.
    ''' </summary>
    Private Function pfRecordEdit(ByRef sRS As Access.Dao.Recordset, ByVal sKey As Integer, ByVal sFieldName As String, ByVal sValue As Object) As Boolean
        sRS.Index = "키"
        sRS.Seek("=", sKey)
        Try
            sRS.Edit()
            sRS.Fields(sFieldName).Value = sValue
            sRS.Update()
            gsStatus(Me, "완료!")
            Return True

        Catch exx As Exception
            gsStatus(Me, exx.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Moves a contiguous block of selected rows by one position, keeping the selection on the
    ''' moved block.
    ''' </summary>
    Private Sub psGridMove(ByRef FA As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal isUP As Boolean)
        Dim mTopRow, mCol, mEndRow As Integer

        With FA
            ' With fewer than 3 rows there are not two data rows below the header, so nothing can
            ' move.
            If .Rows < 3 Then
            Else
                mTopRow = .SelectedRow(0)
                mEndRow = .SelectedRow(.SelectedRows - 1)
                ' A non-contiguous selection is ignored. For example, rows 2, 3 and 5 give 5-2=3,
                ' which is not 2.
                If mEndRow - mTopRow <> .SelectedRows - 1 Then
                Else
                    mCol = .Col
                    If isUP = True Then
                        ' Row 1 is treated as the first movable row, so a block that starts there
                        ' cannot move up.
                        If mTopRow = 1 Then
                        Else
                            gGridMoving = True
                            ' Moves the row above the block to below it. For example, with rows
                            ' 3-5 selected, row 2 goes to position 5 and the block becomes rows
                            ' 2-4, which is then reselected.
                            .RowPosition(mTopRow - 1) = mEndRow
                            .Select(mTopRow - 1, mCol, mEndRow - 1, mCol)
                            If .RowIsVisible(mTopRow - 1) = False Then
                                .TopRow = .TopRow - 1
                            End If
                            gGridMoving = False
                        End If
                    Else
                        If mEndRow = .Rows - 1 Then
                        Else
                            gGridMoving = True
                            ' Moves the row below the block to above it. For example, rows 3-5
                            ' take row 6 to position 3, and the block becomes rows 4-6.
                            .RowPosition(mEndRow + 1) = mTopRow
                            .Select(mTopRow + 1, mCol, mEndRow + 1, mCol)
                            ' When the block reaches the last row, the grid scrolls by 3 so the
                            ' bottom stays in view. Otherwise it scrolls only if the new last row
                            ' is hidden.
                            If mEndRow + 1 = .Rows - 1 Then
                                .TopRow = .TopRow + 3
                            Else
                                If .RowIsVisible(mEndRow + 1) = False Then .TopRow = .TopRow + 1
                            End If
                            gGridMoving = False
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' False saves each delete, copy and paste item's Enabled state into the backup fields and
    ''' disables them. True restores them. A True without a prior False restores whatever the backup
    ''' fields last held. The top-level File and Edit menus and both context menus are toggled
    ''' directly.
    ''' </summary>
    Private Sub psMenuEnabled_Edit(ByVal IsActiveEnable As Boolean)

        mnuFile.Enabled = IsActiveEnable
        mnuEdit.Enabled = IsActiveEnable

        cmsList.Enabled = IsActiveEnable
        cmsVar.Enabled = IsActiveEnable

        If IsActiveEnable = True Then
            mnuEdit_Del.Enabled = _MnuEnabledBackup_Del
            cmsClass_Del.Enabled = _MnuEnabledBackup_DelClass
            cmsList_Del.Enabled = _MnuEnabledBackup_DelList
            cmsVar_Del.Enabled = _MnuEnabledBackup_DelVar

            mnuEdit_Copy.Enabled = _MnuEnabledBackup_Copy
            cmsList_Copy.Enabled = _MnuEnabledBackup_CopyList
            cmsVar_Copy.Enabled = _MnuEnabledBackup_CopyVar

            mnuEdit_Paste.Enabled = _MnuEnabledBackup_Paste
            cmsList_Paste.Enabled = _MnuEnabledBackup_PasteList
            cmsVar_Paste.Enabled = _MnuEnabledBackup_PasteVar

        Else
            _MnuEnabledBackup_Del = mnuEdit_Del.Enabled
            _MnuEnabledBackup_DelClass = cmsClass_Del.Enabled
            _MnuEnabledBackup_DelList = cmsList_Del.Enabled
            _MnuEnabledBackup_DelVar = cmsVar_Del.Enabled

            _MnuEnabledBackup_Copy = mnuEdit_Copy.Enabled
            _MnuEnabledBackup_CopyList = cmsList_Copy.Enabled
            _MnuEnabledBackup_CopyVar = cmsVar_Copy.Enabled

            _MnuEnabledBackup_Paste = mnuEdit_Paste.Enabled
            _MnuEnabledBackup_PasteList = cmsList_Paste.Enabled
            _MnuEnabledBackup_PasteVar = cmsVar_Paste.Enabled

            mnuEdit_Del.Enabled = False
            cmsClass_Del.Enabled = False
            cmsList_Del.Enabled = False
            cmsVar_Del.Enabled = False

            mnuEdit_Copy.Enabled = False
            cmsList_Copy.Enabled = False
            cmsVar_Copy.Enabled = False

            mnuEdit_Paste.Enabled = False
            cmsList_Paste.Enabled = False
            cmsVar_Paste.Enabled = False
        End If
    End Sub


    Private Sub mnuEdit_NewClass_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_NewClass.Click, cmsClass_NewClass.Click
        ' mnuEdit is disabled during a cell edit, so this check also blocks adding while editing.
        If mnuEdit.Enabled = True AndAlso _Opened = True Then
            psAddClass()
            grdClass.Select()
            grdClass.ShowCell(grdClass.Row, grdClass.Col)
            ' A new class changes which lists and variables belong to the selection, so both
            ' dependent grids are reloaded. Adding a list reloads only the variables.
            pfLoadList()
            pfLoadVar()
        End If
    End Sub

    Private Sub mnuEdit_NewList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_NewList.Click, cmsList_NewList.Click
        If mnuEdit.Enabled = True AndAlso _Opened = True Then
            psAddList()
            grdList.Select()
            grdList.ShowCell(grdList.Row, grdList.Col)
            pfLoadVar()
        End If
    End Sub

    Private Sub mnuEdit_NewVar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_NewVar.Click, cmsVar_NewItem.Click
        If mnuEdit.Enabled = True AndAlso _Opened = True Then

            psAddVar()
            grdVar.Select()
            grdVar.ShowCell(grdVar.Row, grdVar.Col)
        End If
    End Sub

    Private Sub mnuEdit_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Del.Click, cmsList_Del.Click, cmsVar_Del.Click, cmsClass_Del.Click
        If mnuEdit.Enabled = True AndAlso _Opened = True Then
            ' Dispatches on the clicked item's name. The main menu item uses the grid name stored
            ' in its Tag by GotFocus, and the context-menu items target their own grid.
            Dim mA As Object = sender.Name

            Select Case mA
                Case mnuEdit_Del.Name
                    Select Case mnuEdit_Del.Tag
                        ' After each deletion, psSortSeq runs on the affected grid and recordset.
                        Case grdClass.Name : psDeleteClass() : psSortSeq(grdClass, _ClassRS)
                        Case grdList.Name : psDeleteList() : psSortSeq(grdList, _ListRS)
                        Case grdVar.Name : psDeleteVar() : psSortSeq(grdVar, _VarRS)
                    End Select
                Case cmsClass_Del.Name : psDeleteClass() : psSortSeq(grdClass, _ClassRS)
                Case cmsList_Del.Name : psDeleteList() : psSortSeq(grdList, _ListRS)
                Case cmsVar_Del.Name : psDeleteVar() : psSortSeq(grdVar, _VarRS)

            End Select
        End If
    End Sub

    Private Sub mnuEdit_Cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Cut.Click, cmsList_Cut.Click, cmsVar_Cut.Click
        If mnuEdit.Enabled = True AndAlso _Opened = True Then
            Dim mA As Object = sender.Name

            Select Case mA
                Case mnuEdit_Cut.Name
                    ' The main Cut item reads the Tag of mnuEdit_Copy, which GotFocus sets to the
                    ' focused grid. Only the list and variable grids can be cut.
                    Select Case mnuEdit_Copy.Tag
                        Case grdList.Name : psCut(grdList)
                        Case grdVar.Name : psCut(grdVar)
                    End Select
                Case cmsList_Cut.Name : psCut(grdList)
                Case cmsVar_Cut.Name : psCut(grdVar)

            End Select
        End If
    End Sub

End Class
End Namespace
