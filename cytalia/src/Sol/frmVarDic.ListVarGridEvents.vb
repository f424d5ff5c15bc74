' Drives editing in the form's three grids (list, variable and formula), turning grid events into
' writes against DAO recordsets and refreshing markers and menus. An edit passes through shared
' state. BeforeEdit stores the old cell text in gBeforeText. KeyDownEdit records the last key in
' _EditVKey and sets _EditCancel on Escape. KeyPressEdit filters keystrokes by the target field's
' rule, and AfterEdit normalizes, truncates and saves the value or restores gBeforeText. KeyUp
' then clears _EditCancel. Each column's row-0 cell data holds the database field name used for
' lookups.
Namespace Sol
Partial Public Class frmVarDic
    Inherits System.Windows.Forms.Form

#Region "목록"
    ''' <summary>
    ''' Alt+Up and Alt+Down move the current row through psGridMove instead of moving the cursor.
    ''' Handled stops the grid's own arrow navigation, and the manual reorder clears the sorted
    ''' flag.
    ''' </summary>
    Private Sub grdList_KeyDown(sender As Object, e As KeyEventArgs) Handles grdList.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                If e.Alt Then
                    e.Handled = True
                    psGridMove(grdList, True)
                    _IsSorted_List = False
                End If
            Case Keys.Down
                If e.Alt Then
                    e.Handled = True
                    psGridMove(grdList, False)
                    _IsSorted_List = False
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs only once the form is opened. The key is kept so AfterEdit can pass it to
    ''' gsGridCellDown. Escape arms _EditCancel so the edit is discarded, and any other key disarms
    ''' it.
    ''' </summary>
    Private Sub grdList_KeyDownEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles grdList.KeyDownEdit
        If Not _Opened Then Exit Sub
        _EditVKey = e.KeyCode
        Select Case e.KeyCode
            Case Keys.Escape
                _EditCancel = True
            Case Else
                _EditCancel = False
        End Select
    End Sub

    Private Sub grdList_KeyPressEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles grdList.KeyPressEdit
        With grdList
            ' The rule is checked only when nothing is selected in the editor, so typing over a
            ' selection is not filtered. The field is found in the 목록 table by the name in row 0
            ' of the column, and a result of 0 from gfFieldEditRule swallows the keystroke.
            If .EditSelLength = 0 Then
                Dim targetField As Microsoft.Office.Interop.Access.Dao.Field = _DB.TableDefs("목록").Fields(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, e.Col))
                If gfFieldEditRule(targetField, Asc(e.KeyChar), .EditText) = 0 Then e.Handled = True
            End If
        End With
    End Sub

    Private Sub grdList_KeyUp(sender As Object, e As KeyEventArgs) Handles grdList.KeyUp
        ' Clearing the flag when the key is released keeps an Escape in one edit from cancelling
        ' the next.
        _EditCancel = False
    End Sub

    Private Sub grdList_LeaveEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdList.LeaveEdit
        psMenuEnabled_Edit(True)
        gisEditing = False
    End Sub

    Private Sub grdList_LostFocus(sender As Object, e As EventArgs) Handles grdList.LostFocus
        psBeforeSave_List()
    End Sub

    Private Sub grdList_StartEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdList.StartEdit
        ' Key, list-key and display-order columns are never editable. The handler returns before
        ' touching the edit menu, so the menu stays enabled for them.
        Select Case CStr(grdList.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, e.Col))
            Case "목록키", "키", "화면순서"
                e.Cancel = True
                Exit Sub
        End Select
        psMenuEnabled_Edit(False)
    End Sub
#End Region

#Region "변수"
    Private Sub grdVar_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVar.AfterEdit
        With grdVar
            ' Escape was pressed during the edit, so the original text is put back and nothing is
            ' written.
            If _EditCancel Then
                .Text = gBeforeText
                Exit Sub
            End If
            Dim tCol As Integer = .Col
            Dim tRow As Integer = .Row
            ' The row-0 data is the field name in the 변수 table. It chooses the normalization below
            ' and supplies the field size for truncation.
            Dim tColTitle As String = CStr(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, tCol))
            Dim tCol_Key As Integer = gfGridCol(grdVar, "키")
            Dim tKey As Integer = .TextMatrix(.Row, tCol_Key)
            Dim tValue As String
            Select Case tColTitle
                ' Variable names drop all spaces and go to upper case, so " ab c" becomes "ABC". A
                ' name in the added-variable form or with restricted characters is rejected with a
                ' message, and the old text is restored.
                Case "변수"
                    tValue = .Text.Replace(" ", "").ToUpper
                    If gSolFunc.IsAddVar(tValue) Then
                        .Text = gBeforeText
                        MessageBox.Show("추가변수 형식의 변수명을 사용할 수 없습니다.", "변수 형식 오류!")
                        Exit Sub
                    End If
                    If gfIsFault_VarDic_VarName(tValue) Then
                        .Text = gBeforeText
                        MessageBox.Show("변수에 사용할 수 없는 문자가 있는지 확인하세요." & vbNewLine & "제한문자(" & gFAULT_VARDIC_VARNAME & ")", "제한문자 사용!")
                        Exit Sub
                    End If
                Case "산식"
                    tValue = .Text.Replace(" ", "").ToUpper
                ' A function that starts with "=" after trimming is treated like a formula, so "
                ' =sum(a) " becomes "=SUM(A)". Any other text is stored exactly as typed.
                Case "함수"
                    If .Text.Trim.StartsWith("=") Then
                        tValue = .Text.Replace(" ", "").ToUpper
                    Else
                        tValue = .Text
                    End If
                Case Else
                    tValue = .Text
            End Select

            ' gfLeftH cuts the value to the database field's Size before saving, so the grid shows
            ' exactly what was stored.
            tValue = gfLeftH(tValue, _DB.TableDefs("변수").Fields(tColTitle).Size)
            ' The cell is updated only if pfRecordEdit reports success for the record with this
            ' key. Otherwise the Else branch restores the pre-edit text.
            If pfRecordEdit(_VarRS, tKey, tColTitle, tValue) Then
                .TextMatrix(tRow, tCol) = tValue
                ' For name, function and formula columns, the same value is written to every other
                ' selected row. Each row is saved by its own key, and its cell changes only if
                ' that save succeeds. Variable names are not copied across rows.
                Select Case tColTitle
                    Case "명칭", "함수", "산식"
                        For i As Integer = 0 To .SelectedRows - 1
                            Dim tRow2 As Integer = .SelectedRow(i)
                            If tRow2 <> tRow Then
                                tKey = .TextMatrix(tRow2, tCol_Key)
                                If pfRecordEdit(_VarRS, tKey, tColTitle, tValue) Then
                                    .TextMatrix(tRow2, tCol) = tValue
                                End If
                            End If
                        Next
                End Select
                ' Only a change to the variable-name column can change which rows are shared, so
                ' the marker refresh runs only then.
                If gfGridCol(grdVar, "변수") = tCol Then
                    psRefreshShared()
                End If
                ' Moves the cursor according to the key that ended the edit, then re-runs both
                ' investigations over the changed data.
                gsGridCellDown(grdVar, _EditVKey)
                psInvestigationVar()
                psInvestigationFormula()
            Else
                .Text = gBeforeText
            End If

        End With
    End Sub

    ''' <summary>
    ''' Marks column 0 with "◎" for each selected row whose variable name pfIsVarShared reports as
    ''' shared, and clears it otherwise. When the shared dictionary is not opened, every selected
    ''' row is cleared.
    ''' </summary>
    Private Sub psRefreshShared()
        With grdVar
            Dim tCol As Integer = gfGridCol(grdVar, "변수")
            Dim tValue As String = .TextMatrix(.Row, tCol)
            For i As Integer = 0 To .SelectedRows - 1
                Dim tRow As Integer = .SelectedRow(i)
                tValue = .TextMatrix(tRow, tCol)
                Dim isShared As Boolean = False
                If _IsSharedVarOpened = _OPENENUM.OPENED Then
                    isShared = pfIsVarShared(tValue)
                End If
                If isShared Then
                    .TextMatrix(tRow, 0) = "◎"
                Else
                    .TextMatrix(tRow, 0) = ""
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Refreshes the dictionary marker, and optionally the entry text, for each selected formula
    ''' row. Rows listed in tExclusionRows are skipped, and with no list every selected row is
    ''' processed.
    ''' </summary>
    Private Sub psRefreshSanDic(Optional ByRef tExclusionRows As List(Of Integer) = Nothing)
        Dim isExcludion As Boolean
        If tExclusionRows Is Nothing Then isExcludion = False Else isExcludion = True
        With grdFormula
            ' The key index must be active because psRefreshSanDic_Row seeks _FormulaRS by the row
            ' key.
            _FormulaRS.Index = "키"
            Dim tCol_Key As Integer = gfGridCol(grdFormula, "키")
            Dim tCol_Entry As Integer = gfGridCol(grdFormula, "요소")
            Dim tCol_Part As Integer = gfGridCol(grdFormula, "부위")
            Dim tCol_Name As Integer = gfGridCol(grdFormula, "명칭")

            For selI As Integer = 0 To .SelectedRows - 1
                Dim tRow As Integer = .SelectedRow(selI)

                If isExcludion Then
                    If tExclusionRows.Contains(tRow) Then
                        Continue For
                    End If
                End If

                psRefreshSanDic_Row(tRow, tCol_Key, tCol_Entry, tCol_Part, tCol_Name)
            Next
        End With
    End Sub

    Private Sub psRefreshSanDic_Row(Row As Integer, KeyCol As Integer, EntryCol As Integer, PartCol As Integer, NameCol As Integer)
        With grdFormula
            Dim rowKey As Integer = .TextMatrix(Row, KeyCol)
            Dim rowEntry As String = .TextMatrix(Row, EntryCol)

            Dim isSanDic As Boolean = False
            If _IsSanDicOpened = _OPENENUM.OPENED Then
                isSanDic = pfIsSanDic(rowEntry)
            End If
            If isSanDic Then
                .TextMatrix(Row, 0) = "◎"
            Else
                .TextMatrix(Row, 0) = ""
            End If

            If isSanDic AndAlso _FormulaEntry_EditOption Then
                _SanDicRS.Index = "요소색상"
                ' A ">=" seek lands on the first record at or after rowEntry, so the 요소 comparison
                ' below confirms an exact match before anything is written.
                _SanDicRS.Seek(">=", rowEntry, -1)
                If Not _SanDicRS.NoMatch Then
                    If _SanDicRS.Fields("요소").Value = rowEntry Then
                        _FormulaRS.Seek("=", rowKey)
                        If Not _FormulaRS.NoMatch Then
                            Dim entry As String = ""
                            Dim part As String = ""
                            ' part and entry start empty and are handed to
                            ' gsGetSanDicEntryPartName with the dictionary's 명칭, 규격 and 단위. Their
                            ' contents afterward become the new 부위 and 명칭.
                            gsGetSanDicEntryPartName(_FormulaEntry_EditOption, rowEntry,
                                                     _SanDicRS.Fields("명칭").Value, _SanDicRS.Fields("규격").Value, _SanDicRS.Fields("단위").Value,
                                                     part, entry)
                            ' In VB, comparing a String with Nothing is also true for "". An empty
                            ' part therefore leaves the existing 부위 untouched in both the record
                            ' and the grid, while 명칭 is always overwritten.
                            Dim isEmptyPart As Boolean = part = Nothing
                            _FormulaRS.Edit()
                            _FormulaRS.Fields("요소").Value = rowEntry
                            If Not isEmptyPart Then _FormulaRS.Fields("부위").Value = part
                            _FormulaRS.Fields("명칭").Value = entry
                            _FormulaRS.Update(, False)
                            If Not isEmptyPart Then .TextMatrix(Row, PartCol) = part
                            .TextMatrix(Row, NameCol) = entry
                        End If
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Handles grdVar despite its name, storing the new column width against the 변수 table
    ''' definition.
    ''' </summary>
    Private Sub grdDic_AfterResizeColumn(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVar.AfterResizeColumn
        gsSetColWidth(_DB.TableDefs("변수"), sender, e.Col)
    End Sub

    Private Sub grdVar_AfterSort(sender As Object, e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdVar.AfterSort
        _IsSorted_Var = False
    End Sub

    Private Sub grdVar_BeforeEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVar.BeforeEdit
        ' A pending Escape stops a new edit from starting.
        If _EditCancel Then
            e.Cancel = True
            Exit Sub
        End If
        With grdVar
            Select Case CStr(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, e.Col))
                Case "목록키", "키", "화면순서"
                    e.Cancel = True
                    Exit Sub
            End Select
            ' Saved so AfterEdit can restore the cell after a cancel, a rejection or a failed
            ' save.
            gBeforeText = .Text
        End With
    End Sub

    Private Sub grdVar_BeforeResizeColumn(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVar.BeforeResizeColumn
        If _Opened Then
            ' Once the form is opened, fixed columns keep their width.
            If e.Col < grdVar.FixedCols Then e.Cancel = True
        End If
    End Sub

    Private Sub grdVar_BeforeSort(sender As Object, e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdVar.BeforeSort
        ' Sorting is allowed only while the sort menu option is checked.
        If Not mnuEdit_IsUseSort.Checked Then e.Cancel = True
    End Sub

    Private Sub grdVar_EnterCell(sender As Object, e As EventArgs) Handles grdVar.EnterCell
        ' Status-bar cell info is not updated while gGridListing or gGridMoving is set.
        If gGridListing Then Exit Sub
        If gGridMoving Then Exit Sub
        gsStatusCell(tsCell, grdVar)
    End Sub

    Private Sub grdVar_GotFocus(sender As Object, e As EventArgs) Handles grdVar.GotFocus
        ' Focus makes this grid the target of shared actions. Its name goes into ReplaceSource and
        ' into the Tag of the delete, copy and paste menu items, whose captions switch to variable
        ' wording. Only the variable entries of the context menus stay enabled for delete and
        ' copy.
        ReplaceSource = sender.Name

        mnuEdit_Del.Text = "변수 삭제(&D)..."
        mnuEdit_Del.Tag = sender.Name

        cmsClass_Del.Enabled = False
        cmsVar_Del.Enabled = True
        cmsList_Del.Enabled = False
        cmsFormula_Del.Enabled = False

        mnuEdit_Copy.Text = "변수 복사"
        mnuEdit_Copy.Tag = sender.Name
        mnuEdit_Paste.Text = "변수 붙이기"
        mnuEdit_Paste.Tag = sender.Name

        mnuEdit_Copy.Enabled = True
        cmsList_Copy.Enabled = False
        cmsVar_Copy.Enabled = True
        cmsFormula_Copy.Enabled = False

        psMenuPasteCheck()

        psGridSetCol(grdVar)
    End Sub

    Private Sub grdVar_KeyDown(sender As Object, e As KeyEventArgs) Handles grdVar.KeyDown
        Select Case e.KeyCode

            Case Keys.Up
                If e.Alt Then
                    e.Handled = True
                    psGridMove(grdVar, True)
                    _IsSorted_Var = False
                End If
            Case Keys.Down
                If e.Alt Then
                    e.Handled = True
                    psGridMove(grdVar, False)
                    _IsSorted_Var = False
                End If
        End Select
    End Sub

    Private Sub grdVar_KeyDownEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles grdVar.KeyDownEdit
        ' Unlike the list grid's handler, this one runs even before the form is opened.
        _EditVKey = e.KeyCode
        Select Case e.KeyCode
            Case Keys.Escape
                _EditCancel = True
            Case Else
                _EditCancel = False
        End Select
    End Sub

    Private Sub grdVar_KeyPressEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles grdVar.KeyPressEdit
        With grdVar
            If .EditSelLength = 0 Then
                Dim targetField As Microsoft.Office.Interop.Access.Dao.Field = _DB.TableDefs("변수").Fields(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, e.Col))
                If gfFieldEditRule(targetField, Asc(e.KeyChar), .EditText) = 0 Then e.Handled = True
            End If
        End With
    End Sub

    Private Sub grdVar_KeyUp(sender As Object, e As KeyEventArgs) Handles grdVar.KeyUp
        _EditCancel = False
        ' Refreshes the selected-block status after keyboard selection, and MouseUp does the same
        ' for the left button.
        gsStatusCellBlock(tsBlock, grdVar)
    End Sub

    Private Sub grdVar_LeaveEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVar.LeaveEdit
        psMenuEnabled_Edit(True)
        gisEditing = False
    End Sub

    Private Sub grdVar_LostFocus(sender As Object, e As EventArgs) Handles grdVar.LostFocus
        psBeforeSave_Var()
    End Sub

    Private Sub grdVar_MouseDown(sender As Object, e As MouseEventArgs) Handles grdVar.MouseDown
        gsStatusCell(tsCell, grdVar)
    End Sub

    Private Sub grdVar_MouseUp(sender As Object, e As MouseEventArgs) Handles grdVar.MouseUp
        Select Case e.Button
            Case MouseButtons.Left
                gsStatusCellBlock(tsBlock, grdVar)
        End Select
    End Sub

    Private Sub grdVar_StartEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdVar.StartEdit
        Select Case CStr(grdVar.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, e.Col))
            Case "목록키", "키", "화면순서"
                e.Cancel = True
                Exit Sub
        End Select
        psMenuEnabled_Edit(False)
    End Sub
#End Region

#Region "산식"
    ''' <summary>
    ''' Follows the variable grid's AfterEdit against the 산식 table, but without name validation.
    ''' </summary>
    Private Sub grdFormula_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdFormula.AfterEdit
        With grdFormula
            If _EditCancel Then
                .Text = gBeforeText
                Exit Sub
            End If
            Dim tCol As Integer = .Col
            Dim tColTitle As String = CStr(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, tCol))
            Dim tCol_Key As Integer = gfGridCol(grdFormula, "키")
            Dim tKey As Integer = .TextMatrix(.Row, tCol_Key)
            Dim tValue As String
            Select Case tColTitle
                ' Entry and formula text lose all spaces and go to upper case, so "a 1" becomes
                ' "A1".
                Case "요소", "산식"
                    tValue = .Text.Replace(" ", "").ToUpper
                Case Else
                    tValue = .Text
            End Select

            tValue = gfLeftH(tValue, _DB.TableDefs("산식").Fields(tColTitle).Size)
            If pfRecordEdit(_FormulaRS, tKey, tColTitle, tValue) Then
                .TextMatrix(.Row, tCol) = tValue
                Select Case tColTitle
                    ' Entry, part, name and formula edits are copied to every other selected row,
                    ' each saved by that row's key.
                    Case "요소", "부위", "명칭", "산식"
                        For i As Integer = 0 To .SelectedRows - 1
                            Dim tRow2 As Integer = .SelectedRow(i)
                            If tRow2 <> .Row Then
                                tKey = .TextMatrix(tRow2, tCol_Key)
                                If pfRecordEdit(_FormulaRS, tKey, tColTitle, tValue) Then
                                    .TextMatrix(tRow2, tCol) = tValue
                                End If
                            End If
                        Next
                End Select
                ' Editing the entry column re-checks the dictionary for all selected rows, since
                ' the new entry may have been copied to several of them.
                If gfGridCol(grdFormula, "요소") = tCol Then
                    psRefreshSanDic()
                End If
                gsGridCellDown(grdFormula, _EditVKey)
                psInvestigationVar()
                psInvestigationFormula()
            Else
                .Text = gBeforeText
            End If
        End With

    End Sub
#End Region
End Class
End Namespace
