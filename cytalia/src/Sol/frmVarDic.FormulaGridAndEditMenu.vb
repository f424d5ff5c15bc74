' Handles the formula grid's editing, resizing, sorting, focus and keyboard events, and routes the
' shared Edit menu and context-menu commands to the class, list, variable and formula grids. A
' finished formula edit flows from pgsFormula_AfterEdit through pfRecordEdit into the 산식
' recordset. It can also update the matching variable's 함수 field, then advances the row and reruns
' the investigation routines. StartEdit and LeaveEdit pair calls to psMenuEnabled_Edit, which
' saves menu states before disabling them and restores them afterwards, so the disabling call must
' come first. GotFocus stores the grid's name in the Edit menu items' Tag, which the Copy, Paste
' and Delete handlers read to pick their target grid.
Imports Microsoft.Office.Interop.Access
Imports SolDatabase.SolDatabase
Imports cytalia.Prinevik.PrinevikGeneral
Imports SolGlobal.SolGlobal
Imports SolGrid.SolGrid
Imports SolType.SolType

Namespace Sol
Partial Public Class frmVarDic
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Commits an edited formula element and, when sVar is given, sets that variable's 함수 to
    ''' sFunction. The record is found by the row's 키 value. The database field is named by the
    ''' row-0 cell data of the 요소 column, not by its caption.
    ''' </summary>
    Public Sub pgsFormula_AfterEdit(ChangeText As String, sVar As String, sFunction As String)

        With grdFormula
            Dim col As Integer = gfGridCol(grdFormula, "요소")
            Dim sField As String = grdFormula.Cell(CellPropertySettings.flexcpData, 0, col)
            Dim sKey As Integer = grdFormula.TextMatrix(.Row, gfGridCol(grdFormula, "키"))
            Dim sData As String

            ' Spaces are stripped and the text is upper-cased before storing, so "a + b" is saved
            ' as "A+B". The result is then cut by gfLeftH to the 산식 field's declared Size so
            ' Update does not overflow the column.
            sData = ChangeText.Replace(" ", "").ToUpper
            sData = gfLeftH(sData, _DB.TableDefs("산식").Fields(sField).Size)

            ' The grid cell, the variable update, the row advance and the investigation calls all
            ' run only when pfRecordEdit reports success. A failed write leaves the grid showing
            ' the old value, with the error in the status bar.
            If pfRecordEdit(_FormulaRS, sKey, sField, sData) Then
                .TextMatrix(.Row, col) = sData
                If gfGridCol(grdFormula, "요소") = col Then psRefreshSanDic()

                If sVar.Length > 0 Then
                    Dim nVarCol As Integer = gfGridCol(grdVar, "변수")
                    ' The search starts at FixedRows so header rows are never matched. A result of
                    ' -1 means the variable is not listed, and the 함수 update is skipped.
                    Dim nRow As Integer = grdVar.FindRow(sVar, grdVar.FixedRows, nVarCol)
                    If nRow > -1 Then
                        Dim nFuncCol As Integer = gfGridCol(grdVar, "함수")
                        Dim nVarkey As Integer = CInt(grdVar.TextMatrix(nRow, gfGridCol(grdVar, "키")))
                        ' The seek needs the 키 index to be current. The 함수 field is written only
                        ' when NoMatch is False, so a variable row without a stored record changes
                        ' nothing.
                        _VarRS.Index = "키"
                        _VarRS.Seek("=", nVarkey)
                        If _VarRS.NoMatch = False Then
                            ' A failed variable update is shown in the status bar. The grid's 함수 cell
                            ' changes only after Update succeeds.
                            Try
                                _VarRS.Edit()
                                _VarRS.Fields("함수").Value = sFunction
                                _VarRS.Update()
                                grdVar.TextMatrix(nRow, nFuncCol) = sFunction
                            Catch ex As Exception
                                ' CancelUpdate is called only if Edit actually began. This leaves
                                ' the recordset out of edit mode for the next Seek or Edit.
                                If _VarRS.EditMode <> DAO.EditModeEnum.dbEditNone Then _VarRS.CancelUpdate()
                                Dim sObject As Object = Me
                                gsStatus(sObject, ex.Message)
                            End Try
                        End If
                    End If

                End If


                ' Moves to the next row unless the edited row is the last one. This lets
                ' consecutive entries be typed down the grid.
                If .Row + 1 <= .Rows - 1 Then .Row += 1
                psInvestigationVar()
                psInvestigationFormula()

            End If

        End With
    End Sub


    Private Sub grdFormula_AfterResizeColumn(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdFormula.AfterResizeColumn
        ' Passes the 산식 table definition and the resized column index to gsSetColWidth.
        gsSetColWidth(_DB.TableDefs("산식"), CType(sender, C1.Win.C1FlexGrid.Classic.C1FlexGridClassic), e.Col)
    End Sub

    Private Sub grdFormula_AfterSort(sender As Object, e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdFormula.AfterSort
        ' Also cleared by the Alt+Up/Down row moves in grdFormula_KeyDown.
        _IsSorted_Formula = False
    End Sub

    Private Sub grdFormula_BeforeEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdFormula.BeforeEdit
        ' _EditCancel is set by Escape in grdFormula_KeyDownEdit and cleared on KeyUp. Any edit
        ' that would start between those two events is refused.
        If _EditCancel Then
            e.Cancel = True
        Else
            With grdFormula
                Dim sVal As String = .Cell(CellPropertySettings.flexcpData, 0, e.Col)
                ' Columns whose header data is 목록키, 키 or 화면순서 are read-only. StartEdit repeats the
                ' same check.
                If sVal = "목록키" OrElse sVal = "키" OrElse sVal = "화면순서" Then
                    e.Cancel = True
                Else
                    ' Keeps the text from before editing in the shared gBeforeText.
                    gBeforeText = .Text
                End If

            End With
        End If
    End Sub

    Private Sub grdFormula_BeforeResizeColumn(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdFormula.BeforeResizeColumn
        ' Once the form is open, fixed columns keep their width; data columns can still be
        ' resized.
        If _Opened Then
            If e.Col < grdFormula.FixedCols Then
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub grdFormula_BeforeSort(sender As Object, e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdFormula.BeforeSort
        ' Sorting by header click is allowed only while the Edit menu's sort option is checked.
        If mnuEdit_IsUseSort.Checked = False Then
            e.Cancel = True
        End If
    End Sub

    Private Sub grdFormula_EnterCell(sender As Object, e As EventArgs) Handles grdFormula.EnterCell
        ' Status and 산 dictionary refreshes are skipped while gGridListing or gGridMoving is set.
        ' psGridMove sets gGridMoving, so moving rows does not trigger this work.
        If gGridListing = False AndAlso gGridMoving = False Then
            gsStatusCell(tsCell, grdFormula)
            If _IsSanDicOpened = _OPENENUM.OPENED Then psDiaplaySanDic()
        End If
    End Sub

    Private Sub grdFormula_GotFocus(sender As Object, e As EventArgs) Handles grdFormula.GotFocus
        ' Records this grid as the source for replace operations and points the Edit menu's
        ' Delete, Copy and Paste at it through their Tag. Of the context-menu delete and copy
        ' items, only the formula ones stay enabled.
        ReplaceSource = sender.Name
        mnuEdit_Del.Text = "산식 삭제(&D)..." : mnuEdit_Del.Tag = sender.Name
        cmsClass_Del.Enabled = False
        cmsFormula_Del.Enabled = True
        cmsVar_Del.Enabled = False
        cmsList_Del.Enabled = False

        mnuEdit_Copy.Text = "산식 복사" : mnuEdit_Copy.Tag = sender.Name
        mnuEdit_Paste.Text = "산식 붙이기" : mnuEdit_Paste.Tag = sender.Name
        mnuEdit_Copy.Enabled = True
        cmsList_Copy.Enabled = False
        cmsVar_Copy.Enabled = False
        cmsFormula_Copy.Enabled = True
        ' Paste availability is left to psMenuPasteCheck rather than enabled here.
        psMenuPasteCheck()

        psGridSetCol(grdFormula)
    End Sub

    Private Sub grdFormula_KeyDown(sender As Object, e As KeyEventArgs) Handles grdFormula.KeyDown

        Select Case e.KeyCode
            Case Keys.Up
                ' Alt+Up and Alt+Down move the selected block of rows one step. Handled is set so
                ' the grid does not also move the cursor.
                If e.Alt Then
                    e.Handled = True
                    psGridMove(grdFormula, True)
                    _IsSorted_Formula = False
                End If
            Case Keys.Down
                If e.Alt Then
                    e.Handled = True
                    psGridMove(grdFormula, False)
                    _IsSorted_Formula = False
                End If
        End Select
    End Sub

    Private Sub grdFormula_KeyDownEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles grdFormula.KeyDownEdit
        ' Stores every edit key code in _EditVKey. Only Escape sets _EditCancel; any other key
        ' clears it.
        _EditVKey = CInt(e.KeyCode)
        Select Case e.KeyCode
            Case Keys.Escape
                _EditCancel = True
            Case Else
                _EditCancel = False
        End Select
    End Sub

    Private Sub grdFormula_KeyPressEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles grdFormula.KeyPressEdit
        With grdFormula
            ' The character rule is checked only when no text is selected in the editor.
            ' gfFieldEditRule gets the 산식 field definition, the character code and the current
            ' edit text, and a result of 0 rejects the keystroke.
            If .EditSelLength = 0 Then
                Dim sField As DAO.Field = _DB.TableDefs("산식").Fields(.Cell(CellPropertySettings.flexcpData, 0, e.Col))
                If gfFieldEditRule(sField, Asc(e.KeyChar), .EditText) = 0 Then
                    e.Handled = True
                End If
            End If
        End With

    End Sub

    Private Sub grdFormula_KeyUp(sender As Object, e As KeyEventArgs) Handles grdFormula.KeyUp
        _EditCancel = False
        gsStatusCellBlock(tsBlock, grdFormula)
    End Sub

    Private Sub grdFormula_LeaveEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdFormula.LeaveEdit
        ' Restores the menu states that StartEdit saved through psMenuEnabled_Edit(False).
        psMenuEnabled_Edit(True)
        gisEditing = False
    End Sub

    Private Sub grdFormula_LostFocus(sender As Object, e As EventArgs) Handles grdFormula.LostFocus
        ' Runs psBeforeSave_Formula whenever the grid loses focus.
        psBeforeSave_Formula()
    End Sub

    Private Sub grdFormula_MouseDown(sender As Object, e As MouseEventArgs) Handles grdFormula.MouseDown
        gsStatusCell(tsCell, grdFormula)
    End Sub

    Private Sub grdFormula_MouseUp(sender As Object, e As MouseEventArgs) Handles grdFormula.MouseUp
        Select Case e.Button
            Case Windows.Forms.MouseButtons.Left
                gsStatusCellBlock(tsBlock, grdFormula)
        End Select
    End Sub

    Private Sub grdFormula_StartEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdFormula.StartEdit
        Dim sVal As String = grdFormula.Cell(CellPropertySettings.flexcpData, 0, e.Col)
        ' Protected columns are refused here too, so the menus are not disabled for an edit that
        ' never starts.
        If sVal = "목록키" OrElse sVal = "키" OrElse sVal = "화면순서" Then
            e.Cancel = True
        Else
            psMenuEnabled_Edit(False)
        End If
    End Sub

    ''' <summary>
    ''' Seeks sKey on the 키 index, writes one field and updates the record. The result goes to the
    ''' status bar: 완료! on success, otherwise the exception message. Returns whether Update
    ''' completed.
    ''' </summary>
    Private Function pfRecordEdit(ByRef sRS As DAO.Recordset, sKey As Integer, sFieldName As String, sValue As Object) As Boolean
        Dim bResult As Boolean
        Dim sObject As Object
        sRS.Index = "키"
        sRS.Seek("=", sKey)
        Try
            sRS.Edit()
            sRS.Fields(sFieldName).Value = sValue
            sRS.Update()
            sObject = Me
            gsStatus(sObject, "완료!")
            bResult = True
        Catch ex As Exception
            sObject = Me
            gsStatus(sObject, ex.Message)
            bResult = False
        End Try
        Return bResult
    End Function

    Private Sub psGridMove(ByRef FA As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, isUP As Boolean)
        With FA
            ' At least three rows are needed: a header and two data rows to swap between.
            If .Rows >= 3 Then
                Dim nRowS As Integer = .SelectedRow(0)
                Dim esRow As Integer = .SelectedRow(.SelectedRows - 1)
                ' Only a contiguous selection moves. Selecting rows 3 to 5 gives SelectedRows = 3
                ' and 5 - 3 = 2, so it passes; rows 3 and 5 alone do not.
                If (esRow - nRowS) = .SelectedRows - 1 Then
                    Dim i As Integer = .Col
                    If isUP Then
                        ' Row 1 is treated as the first data row, so a block already at the top
                        ' stays put.
                        If nRowS = 1 Then Exit Sub
                        gGridMoving = True
                        ' The row above the block is moved to the block's last position, shifting
                        ' the block up one. Rows 3 to 5 become 2 to 4 and are reselected in the
                        ' current column.
                        .RowPosition(nRowS - 1) = esRow
                        .Select(nRowS - 1, i, esRow - 1, i)
                        If .RowIsVisible(nRowS - 1) = False Then .TopRow -= 1
                        gGridMoving = False
                    Else
                        If esRow = .Rows - 1 Then Exit Sub
                        gGridMoving = True

                        ' The row below the block is moved to the block's first position, shifting
                        ' the block down one. Rows 3 to 5 become 4 to 6.
                        .RowPosition(esRow + 1) = nRowS
                        .Select(nRowS + 1, i, esRow + 1, i)
                        ' When the block reaches the last row, the view scrolls three rows.
                        ' Otherwise it scrolls one row, and only if the new bottom row is hidden.
                        If esRow + 1 = .Rows - 1 Then .TopRow += 3 Else If .RowIsVisible(esRow + 1) = False Then .TopRow += 1
                        gGridMoving = False
                    End If
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' With False, saves the enabled state of each delete, copy and paste item into the
    ''' _MnuEnabledBackup fields, then disables them. With True, restores those saved states. A True
    ''' call without an earlier False would restore stale values. The top menus and the list,
    ''' variable and formula context menus are simply set to the argument.
    ''' </summary>
    Private Sub psMenuEnabled_Edit(IsActiveEnable As Boolean)

        mnuFile.Enabled = IsActiveEnable
        mnuEdit.Enabled = IsActiveEnable
        mnuView.Enabled = IsActiveEnable
        mnuTool.Enabled = IsActiveEnable
        mnuOption.Enabled = IsActiveEnable
        mnuQA.Enabled = IsActiveEnable

        cmsList.Enabled = IsActiveEnable
        cmsVar.Enabled = IsActiveEnable
        cmsFormula.Enabled = IsActiveEnable

        If IsActiveEnable Then
            mnuEdit_Del.Enabled = _MnuEnabledBackup_Del
            cmsClass_Del.Enabled = _MnuEnabledBackup_DelClass
            cmsList_Del.Enabled = _MnuEnabledBackup_DelList
            cmsVar_Del.Enabled = _MnuEnabledBackup_DelVar
            cmsFormula_Del.Enabled = _MnuEnabledBackup_DelFormula

            mnuEdit_Copy.Enabled = _MnuEnabledBackup_Copy
            cmsList_Copy.Enabled = _MnuEnabledBackup_CopyList
            cmsVar_Copy.Enabled = _MnuEnabledBackup_CopyVar
            cmsFormula_Copy.Enabled = _MnuEnabledBackup_CopyFormula

            mnuEdit_Paste.Enabled = _MnuEnabledBackup_Paste
            cmsList_Paste.Enabled = _MnuEnabledBackup_PasteList
            cmsVar_Paste.Enabled = _MnuEnabledBackup_PasteVar
            cmsFormula_Paste.Enabled = _MnuEnabledBackup_PasteFormula
        Else
            _MnuEnabledBackup_Del = mnuEdit_Del.Enabled
            _MnuEnabledBackup_DelClass = cmsClass_Del.Enabled
            _MnuEnabledBackup_DelList = cmsList_Del.Enabled
            _MnuEnabledBackup_DelVar = cmsVar_Del.Enabled
            _MnuEnabledBackup_DelFormula = cmsFormula_Del.Enabled

            _MnuEnabledBackup_Copy = mnuEdit_Copy.Enabled
            _MnuEnabledBackup_CopyList = cmsList_Copy.Enabled
            _MnuEnabledBackup_CopyVar = cmsVar_Copy.Enabled
            _MnuEnabledBackup_CopyFormula = cmsFormula_Copy.Enabled

            _MnuEnabledBackup_Paste = mnuEdit_Paste.Enabled
            _MnuEnabledBackup_PasteList = cmsList_Paste.Enabled
            _MnuEnabledBackup_PasteVar = cmsVar_Paste.Enabled
            _MnuEnabledBackup_PasteFormula = cmsFormula_Paste.Enabled

            mnuEdit_Del.Enabled = False
            cmsClass_Del.Enabled = False
            cmsList_Del.Enabled = False
            cmsVar_Del.Enabled = False
            cmsFormula_Del.Enabled = False

            mnuEdit_Copy.Enabled = False
            cmsList_Copy.Enabled = False
            cmsVar_Copy.Enabled = False
            cmsFormula_Copy.Enabled = False

            mnuEdit_Paste.Enabled = False
            cmsList_Paste.Enabled = False
            cmsVar_Paste.Enabled = False
            cmsFormula_Paste.Enabled = False
        End If

    End Sub

    Private Sub mnuEdit_NewClass_Click(sender As Object, e As EventArgs) Handles cmsClass_NewClass.Click, mnuEdit_NewClass.Click
        ' Every Edit command checks mnuEdit.Enabled, which is off during cell editing. The command
        ' is ignored until the edit ends.
        If mnuEdit.Enabled AndAlso _Opened Then
            psAddClass()
            grdClass.Select()
            grdClass.ShowCell(grdClass.Row, grdClass.Col)

            ' A new class changes what the dependent grids show, so the list, variable and formula
            ' grids are reloaded in that order.
            psLoadList()
            pfLoadVar()
            pfLoadFormula()
        End If
    End Sub
    Private Sub mnuEdit_NewList_Click(sender As Object, e As EventArgs) Handles mnuEdit_NewList.Click, cmsList_NewList.Click
        If mnuEdit.Enabled AndAlso _Opened Then
            psAddList()
            grdList.Select()
            grdList.ShowCell(grdList.Row, grdList.Col)
            ' A new list reloads only the grids below it: variables and formulas.
            pfLoadVar()
            pfLoadFormula()
        End If
    End Sub

    Private Sub mnuEdit_NewVar_Click(sender As Object, e As EventArgs) Handles mnuEdit_NewVar.Click, cmsVar_NewItem.Click
        If mnuEdit.Enabled AndAlso _Opened Then
            psAddVar()
            grdVar.Select()
            grdVar.ShowCell(grdVar.Row, grdVar.Col)
        End If
    End Sub

    Private Sub mnuEdit_NewFormula_Click(sender As Object, e As EventArgs) Handles mnuEdit_NewFormula.Click, cmsFormula_NewFormula.Click
        If mnuEdit.Enabled AndAlso _Opened Then
            psAddFormula()
            grdFormula.Select()
            grdFormula.ShowCell(grdFormula.Row, grdFormula.Col)
        End If
    End Sub

    Private Sub mnuEdit_Copy_Click(sender As Object, e As EventArgs) Handles mnuEdit_Copy.Click, cmsVar_Copy.Click, cmsFormula_Copy.Click, cmsList_Copy.Click
        If mnuEdit.Enabled AndAlso _Opened Then
            ' A main Edit menu click dispatches on the Tag set when a grid got focus. A
            ' context-menu click maps straight to its own grid. A Tag naming grdClass matches no
            ' case here, so nothing is copied.
            Select Case sender.Name
                Case mnuEdit_Copy.Name
                    Select Case mnuEdit_Copy.Tag
                        Case grdList.Name
                            psCopy(grdList)
                        Case grdVar.Name
                            psCopy(grdVar)
                        Case grdFormula.Name
                            psCopy(grdFormula)
                    End Select
                Case cmsList_Copy.Name
                    psCopy(grdList)
                Case cmsVar_Copy.Name
                    psCopy(grdVar)
                Case cmsFormula_Copy.Name
                    psCopy(grdFormula)
            End Select
        End If
    End Sub

    Private Sub mnuEdit_Paste_Click(sender As Object, e As EventArgs) Handles mnuEdit_Paste.Click, cmsVar_Paste.Click, cmsFormula_Paste.Click, cmsList_Paste.Click
        If mnuEdit.Enabled AndAlso _Opened Then
            Select Case sender.Name
                Case mnuEdit_Paste.Name
                    ' Dispatches like Copy: through the Tag for the main menu, or directly for a
                    ' context-menu item.
                    Select Case mnuEdit_Paste.Tag
                        Case grdList.Name
                            psPaste_List()
                        Case grdVar.Name
                            psPaste_Var()
                        Case grdFormula.Name
                            psPaste_Formula()
                    End Select
                Case cmsList_Paste.Name
                    psPaste_List()
                Case cmsVar_Paste.Name
                    psPaste_Var()
                Case cmsFormula_Paste.Name
                    psPaste_Formula()
            End Select
        End If
    End Sub

    Private Sub mnuEdit_Del_Click(sender As Object, e As EventArgs) Handles mnuEdit_Del.Click, cmsList_Del.Click, cmsVar_Del.Click, cmsFormula_Del.Click, cmsClass_Del.Click
        If mnuEdit.Enabled AndAlso _Opened Then
            Select Case sender.Name
                Case mnuEdit_Del.Name
                    Select Case mnuEdit_Del.Tag
                        Case grdClass.Name
                            psDeleteClass()
                            ' After each delete, psSortSeq is called with the same grid and its
                            ' recordset.
                            psSortSeq(grdClass, _ClassRS)
                        Case grdList.Name
                            psDeleteList()
                            psSortSeq(grdList, _ListRS)
                        Case grdVar.Name
                            psDeleteVar()
                            psSortSeq(grdVar, _VarRS)
                        Case grdFormula.Name
                            psDeleteFormula()
                            psSortSeq(grdFormula, _FormulaRS)
                    End Select

                Case cmsClass_Del.Name
                        psDeleteClass()
                        psSortSeq(grdClass, _ClassRS)
                Case cmsList_Del.Name
                        psDeleteList()
                        psSortSeq(grdList, _ListRS)
                Case cmsVar_Del.Name
                        psDeleteVar()
                        psSortSeq(grdVar, _VarRS)
                Case cmsFormula_Del.Name
                        psDeleteFormula()
                        psSortSeq(grdFormula, _FormulaRS)
            End Select
        End If
    End Sub
End Class
End Namespace
