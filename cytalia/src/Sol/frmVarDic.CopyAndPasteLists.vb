' Deletes formula rows, marks the open file as the current drawing's variable dictionary, and
' copies and pastes list, variable and formula entries between the grids and their DAO recordsets.
' Copying stores the selected rows' key values in the shared _Clip, together with a kind tag and
' the upper-cased source database path. psMenuPasteCheck then enables paste only on the focused
' grid whose kind matches the clip. List paste compares _Clip.File with the open database. A
' same-file paste goes to psPaste_List, which renames each copy with a numeric suffix. A paste
' from another file goes to psPaste_ListOther, which reads the source read-only and skips names
' already present.
Imports System.IO
Imports Microsoft.Office.Interop.Access.Dao
Imports C1.Win.C1FlexGrid.Classic
Imports cytalia.Common
Imports cytalia.RalriLia
Imports cytalia.Sol

Namespace Sol
Partial Public Class frmVarDic
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each selected row's key is looked up with Seek on _FormulaRS. The record and its grid row
    ''' are removed only when the key is found, so rows whose key has no record stay and are not
    ''' counted.
    ''' </summary>
    Private Sub psDeleteFormula()
        ' A grid with only fixed rows has nothing to delete, so the method leaves before asking.
        If grdFormula.Rows = grdFormula.FixedRows Then
            Exit Sub
        End If

        Dim nRet As Integer = MessageBox.Show("선택한 산식 항목을 삭제하시겠습니까?", _
                                              "선택한 산식 항목 삭제", _
                                              MessageBoxButtons.YesNo, _
                                              MessageBoxIcon.Question, _
                                              MessageBoxDefaultButton.Button1)
        If nRet = DialogResult.No Then
            Exit Sub
        End If

        gsStatus(Me, "선택한 산식 삭제...")

        With grdFormula
            gGridListing = True
            .Redraw = RedrawSettings.flexRDNone
            ' DAO Seek works only on a table-type recordset with an Index set; the "키" index lets
            ' the row's key value be matched directly.
            _FormulaRS.Index = "키"

            Dim nCol_산식키 As Integer = gfGridCol(grdFormula, "키")
            Dim arlSelRow() As Integer = gfGridSelectedRows(grdFormula)
            Dim nTempCount As Integer = 0
            Dim nTempKey As Integer

            For Each j As Integer In arlSelRow
                nTempKey = CInt(.TextMatrix(j, nCol_산식키))
                With _FormulaRS
                    .Seek("=", nTempKey)
                    If Not .NoMatch Then
                        .Delete()
                        grdFormula.RemoveItem(j)
                        nTempCount += 1
                    End If
                End With
            Next
            ' Deletion leaves the grid out of its sorted state, so the flag is cleared.
            _IsSorted_Formula = False
            .Redraw = RedrawSettings.flexRDDirect
            gGridListing = False
            gsStatus(Me, "산식 삭제(" & nTempCount.ToString & " 개)")

            ' After removal the current row can fall before the data rows. In that case the first
            ' data row is selected if any remain; otherwise the current row is reselected in the
            ' current column.
            Dim nCurrRow As Integer = .Row
            If nCurrRow < .FixedRows Then
                If .Rows > .FixedRows Then
                    .Row = .FixedRows
                    .Select(.Row, .Col)
                End If
            Else
                .Select(nCurrRow, .Col)
            End If
        End With
    End Sub

    ''' <summary>
    ''' The label's Tag holds the dictionary path. Red means Tag is empty or File.Exists cannot find
    ''' the path; dark cyan means the file exists.
    ''' </summary>
    Private Sub psColorIsCADMDBFile()
        With lblCurrVarFile
            If .Tag = "" Then
                .BackColor = Color.Red
            Else
                If File.Exists(.Tag) Then
                    .BackColor = Color.DarkCyan
                Else
                    .BackColor = Color.Red
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' The handler needs an enabled File menu and an open database. The label's Tag and Text change
    ''' only when gfSetVarDicMDBFile succeeds. The colour is refreshed on both outcomes, so a failed
    ''' registration still shows the state of the previous path.
    ''' </summary>
    Private Sub mnuFile_SetCurrentVarMDBFile_Click(sender As Object, e As EventArgs) Handles mnuFile_SetCurrentVarMDBFile.Click
        With mnuFile
            If Not .Enabled Then
                Exit Sub
            End If
        End With

        If Not _Opened Then
            MessageBox.Show("열린 파일이 없습니다.", _
                            "현재도면의 변수사전으로 지정", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Information)
            Exit Sub
        End If

        If gfSetVarDicMDBFile(_DBName) Then
            With lblCurrVarFile
                .Tag = _DBName
                .Text = _VARFILE_CAPION & _DBName
            End With
            psColorIsCADMDBFile()
            gsStatus(Me, "현재도면의 변수사전으로 등록 완료!")
        Else
            psColorIsCADMDBFile()
            gsStatus(Me, "현재도면의 변수사전으로 등록 실패!")
        End If
    End Sub
    ''' <summary>
    ''' If the current column is hidden, Col moves right to the first visible column. Example: with
    ''' Cols = 5 and columns 2 and 3 hidden, Col 2 becomes 4. If no visible column lies to the
    ''' right, Col stays where it was.
    ''' </summary>
    Private Sub psGridSetCol(ByRef sGrid As C1FlexGridClassic)
        With sGrid
            If .Row < .FixedRows Then
                Exit Sub
            End If

            Dim nCurrCol As Integer = .Col
            If Not .ColHidden(nCurrCol) Then
                Exit Sub
            End If
            ' Stopping at Cols - 1 keeps nCurrCol + 1 inside the grid's column range.
            While nCurrCol < .Cols - 1
                nCurrCol += 1
                If Not .ColHidden(nCurrCol) Then
                    ' The Col change is made with gGridListing raised, as in the other
                    ' programmatic grid changes here.
                    gGridListing = True
                    .Col = nCurrCol
                    gGridListing = False
                    Exit While
                End If
            End While
        End With
    End Sub
    ''' <summary>
    ''' Only key values are copied, not row contents. Paste later re-reads the records from the
    ''' database named in _Clip.File.
    ''' </summary>
    Private Sub psCopy(ByRef sGrid As C1FlexGridClassic)
        With sGrid
            ' Nothing is copied when the grid has no data rows or no selection, so the previous
            ' clip stays intact.
            If .Rows = .FixedRows OrElse .SelectedRows < 1 Then
                Exit Sub
            End If

            psInitClip()
            ' The path is stored upper-cased so psPaste_List can compare it with _DBName.ToUpper
            ' regardless of case.
            _Clip.File = _DBName.ToUpper
            Dim sClipKindName As String
            Select Case sGrid.Name
                Case grdList.Name
                    _Clip.Kind = _KINDENUM.KIND_LIST
                    sClipKindName = "목록"
                Case grdVar.Name
                    _Clip.Kind = _KINDENUM.KIND_VAR
                    sClipKindName = "변수"
                Case grdFormula.Name
                    _Clip.Kind = _KINDENUM.KIND_FORMULA
                    sClipKindName = "산식"
                ' A grid other than the three known ones leaves the clip with KIND_NONE and an
                ' empty file. Paste then stays disabled, and no status message is shown.
                Case Else
                    _Clip.Kind = _KINDENUM.KIND_NONE
                    _Clip.File = ""
                    Exit Sub
            End Select

            Dim nCount As Integer = 0
            Dim nCol_Key As Integer = gfGridCol(sGrid, "키")
            Dim nCurrRow, nCurrKey As Integer

            ' SelectedRow(i) gives the grid row of the i-th selection. CInt on the key text throws
            ' if the key cell is not numeric.
            For i As Integer = 0 To .SelectedRows - 1
                nCurrRow = .SelectedRow(i)
                nCurrKey = CInt(.TextMatrix(nCurrRow, nCol_Key))
                _Clip.List.Add(nCurrKey)
                nCount += 1
            Next
            ' The clip has just changed, so the paste menu state is recomputed.
            psMenuPasteCheck()
            gsStatus(Me, sClipKindName & " 복사 완료! (" & nCount & " 개)")
        End With
    End Sub
    ''' <summary>
    ''' Paste is enabled only when three things hold: the clip's kind matches the focused grid, the
    ''' clip has a key list, and that list is non-empty. Example: after copying variables, focusing
    ''' grdFormula falls to NONE_CLIP and disables every paste item.
    ''' </summary>
    Private Sub psMenuPasteCheck()
        Select Case _Clip.Kind
            Case _KINDENUM.KIND_LIST
                If grdList.Focused AndAlso Not _Clip.List Is Nothing AndAlso _Clip.List.Count > 0 Then
                    mnuEdit_Paste.Text = "목록 붙이기"
                    mnuEdit_Paste.Enabled = True
                    cmsList_Paste.Enabled = True
                    cmsVar_Paste.Enabled = False
                    cmsFormula_Paste.Enabled = False
                Else
                    GoTo NONE_CLIP
                End If
            Case _KINDENUM.KIND_VAR
                If grdVar.Focused AndAlso Not _Clip.List Is Nothing AndAlso _Clip.List.Count > 0 Then
                    mnuEdit_Paste.Text = "변수 붙이기"
                    mnuEdit_Paste.Enabled = True
                    cmsList_Paste.Enabled = False
                    cmsVar_Paste.Enabled = True
                    cmsFormula_Paste.Enabled = False
                Else
                    GoTo NONE_CLIP
                End If
            Case _KINDENUM.KIND_FORMULA
                If grdFormula.Focused AndAlso Not _Clip.List Is Nothing AndAlso _Clip.List.Count > 0 Then
                    mnuEdit_Paste.Text = "산식 붙이기"
                    mnuEdit_Paste.Enabled = True
                    cmsList_Paste.Enabled = False
                    cmsVar_Paste.Enabled = False
                    cmsFormula_Paste.Enabled = True
                Else
                    GoTo NONE_CLIP
                End If
            Case _KINDENUM.KIND_NONE
                GoTo NONE_CLIP
            Case Else
                GoTo NONE_CLIP
        End Select
        Exit Sub
' All non-matching cases share this reset: the generic caption, with the main and context paste
' items disabled.
NONE_CLIP:
        mnuEdit_Paste.Text = "붙이기"
        mnuEdit_Paste.Enabled = False
        cmsList_Paste.Enabled = False
        cmsVar_Paste.Enabled = False
        cmsFormula_Paste.Enabled = False
    End Sub
    ''' <summary>
    ''' Opening a context menu moves focus to its grid, so focus-based checks see that grid. Any
    ''' exception from Focus is swallowed so the menu still opens.
    ''' </summary>
    Private Sub cmsClass_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsClass.Opening
        Try
            grdClass.Focus()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub cmsList_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsList.Opening
        Try
            grdList.Focus()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub cmsDic_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsVar.Opening
        Try
            grdVar.Focus()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub cmsFormula_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsFormula.Opening
        Try
            grdFormula.Focus()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The source database is a different file. Each clipped list whose name does not yet exist in
    ''' the open database is copied, along with its variables and formulas.
    ''' </summary>
    Private Sub psPaste_ListOther()
        Dim nCurrClassKey As Integer
        With grdClass
            ' Pasted lists belong to the class on the current grdClass row; without one, the paste
            ' stops.
            If .Row < .FixedRows Then
                MsgBox("분류가 없습니다.")
                Exit Sub
            End If
            Dim nCol As Integer = gfGridCol(grdClass, "키")
            nCurrClassKey = CInt(.TextMatrix(.Row, nCol))
        End With

        gsStatus(Me, "목록 붙이기...")

        With grdList
            ' The DAO OpenDatabase arguments open the source non-exclusive and read-only.
            Dim nDB As Microsoft.Office.Interop.Access.Dao.Database = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(_Clip.File, False, True)
            Dim nListRS As Recordset = nDB.OpenRecordset("목록")
            Dim nVarRS As Recordset = nDB.OpenRecordset("변수")
            Dim nFormulaRS As Recordset = nDB.OpenRecordset("산식")
            nListRS.Index = "키"
            Dim nCount As Integer = 0
            ' Rows are inserted after the current row, or at the first data row if none is
            ' current. Example: FixedRows = 1 and Row = 3 give inserts at rows 4, 5 and so on.
            Dim nInsertRow As Integer = If(.Row < .FixedRows, .FixedRows, .Row + 1)
            Dim nRow_Original_Insert As Integer = nInsertRow
            Dim nCol_Key As Integer = gfGridCol(grdList, "키")
            Dim nNewListKey As Integer

            gGridListing = True
            .Redraw = RedrawSettings.flexRDNone
            _ListRS.Index = "명칭"
            For Each i As Integer In _Clip.List
                nListRS.Seek("=", i)
                If Not nListRS.NoMatch Then
                    ' GetRows returns a fields-by-rows array, so arlTemp(2, 0) is the third field
                    ' of the found record. Prefixing "" turns a Null into an empty string.
                    Dim arlTemp(,) As Object = nListRS.GetRows(1)
                    Dim sNewListName As String
                    sNewListName = "" & arlTemp(2, 0)

                    ' This lookup uses the "명칭" index set before the loop. A name that already
                    ' exists causes the whole list to be skipped, with no rename.
                    _ListRS.Seek("=", sNewListName)
                    If _ListRS.NoMatch Then
                        Dim bStored As Boolean = False
                        Try
                            _ListRS.AddNew()
                            _ListRS.Fields("분류키").Value = nCurrClassKey
                            ' The key is read after AddNew and before Update, which yields the
                            ' AutoNumber value DAO assigns to the new record.
                            nNewListKey = CInt(_ListRS.Fields("키").Value)
                            _ListRS.Fields("명칭").Value = sNewListName
                            _ListRS.Fields("화면순서").Value = 0
                            _ListRS.Update()
                            bStored = True
                            nCount += 1

                            ' Variables and formulas are read from the source database under the
                            ' old key i and attached to the new key.
                            psPaste_ListOther_Var(nDB, i, nNewListKey)
                            psPaste_ListOther_Formula(nDB, i, nNewListKey)
                        Catch ex As Exception
                            ' A failed list insert gets no grid row and is not counted; the loop
                            ' goes on with the next key. A failed copy of a stored list is reported.
                            If Not bStored Then Continue For
                            MsgBox(ex.Message)
                        End Try

                        ' Grid columns are filled tab-separated in this order: class key, list
                        ' key, name, display order 0. Each new row goes below the previous one.
                        .AddItem(nCurrClassKey & vbTab & nNewListKey & vbTab & sNewListName & vbTab & 0, nInsertRow)
                        .Row = nInsertRow
                        nInsertRow += 1
                    End If
                End If
            Next

            gGridListing = False
            .Redraw = RedrawSettings.flexRDDirect

            ' The recordsets are closed before the database that owns them.
            nFormulaRS.Close()
            nVarRS.Close()
            nListRS.Close()
            nDB.Close()

            nFormulaRS = Nothing
            nVarRS = Nothing
            nListRS = Nothing
            nDB = Nothing

            ' Only when at least one list was stored does the code re-sort by sequence, select the
            ' block of inserted rows, and reload the variable and formula grids.
            If nCount > 0 Then
                _IsSorted_List = False
                psSortSeq(grdList, _ListRS)

                ' The selection runs from the last inserted row back to the first one, in the
                ' current column.
                .Select(nInsertRow - 1, .Col, nRow_Original_Insert, .Col)
                pfLoadVar()
                pfLoadFormula()
            End If
            gsStatus(Me, "목록 붙이기 완료! (" & nCount & " 개)")
        End With

    End Sub
    ''' <summary>
    ''' Lists are duplicated within the open database. Clips from another file are handed to
    ''' psPaste_ListOther.
    ''' </summary>
    Private Sub psPaste_List()
        If _Clip.Kind <> _KINDENUM.KIND_LIST Then
            Exit Sub
        End If

        If _Clip.File <> _DBName.ToUpper Then
            psPaste_ListOther()
            Exit Sub
        End If

        Dim nCurrClassKey As Integer
        With grdClass
            If .Row < .FixedRows Then
                MsgBox("분류가 없습니다.")
                Exit Sub
            End If
            Dim nCol As Integer = gfGridCol(grdClass, "키")
            nCurrClassKey = CInt(.TextMatrix(.Row, nCol))
        End With

        gsStatus(Me, "목록 붙이기...")

        With grdList
            Dim nCount As Integer = 0
            Dim nInsertRow As Integer = If(.Row < .FixedRows, .FixedRows, .Row + 1)
            Dim nRow_Original_Insert As Integer = nInsertRow
            Dim nCol_Key As Integer = gfGridCol(grdList, "키")
            Dim nNewListKey As Integer

            gGridListing = True
            .Redraw = RedrawSettings.flexRDNone
            For Each i As Integer In _Clip.List
                ' The index is reset to "키" on every pass because the name search below switches
                ' it to "명칭".
                _ListRS.Index = "키"
                _ListRS.Seek("=", i)
                If Not _ListRS.NoMatch Then
                    ' 이름 가져옴..
                    Dim arlTemp(,) As Object = _ListRS.GetRows(1)
                    Dim sListName As String
                    sListName = "" & arlTemp(2, 0)

                    ' 이미 존재하는 경우 + 번호 해서 추가
                    Dim nCount_Temp As Integer = 0
                    Dim sNewListName As String
                    _ListRS.Index = "명칭"
                    ' The suffix counter starts at 1, so even a unique name gets a suffix.
                    ' Example: "A" becomes "A_1", or "A_2" if "A_1" already exists.
                    Do
                        nCount_Temp += 1
                        sNewListName = sListName & "_" & nCount_Temp
                        _ListRS.Seek("=", sNewListName)
                    Loop While Not _ListRS.NoMatch

                    Dim bStored As Boolean = False
                    Try
                        _ListRS.AddNew()
                        _ListRS.Fields("분류키").Value = nCurrClassKey
                        nNewListKey = CInt(_ListRS.Fields("키").Value)
                        _ListRS.Fields("명칭").Value = sNewListName
                        _ListRS.Fields("화면순서").Value = 0
                        _ListRS.Update()
                        bStored = True
                        nCount += 1

                        ' The children are copied inside the same database, from the original list
                        ' key to the new one.
                        psPaste_List_Var(i, nNewListKey)
                        psPaste_List_Formula(i, nNewListKey)
                    Catch ex As Exception
                        If Not bStored Then Continue For
                        MsgBox(ex.Message)
                    End Try

                    .AddItem(nCurrClassKey & vbTab & nNewListKey & vbTab & sNewListName & vbTab & 0, nInsertRow)
                    .Row = nInsertRow
                    nInsertRow += 1
                End If
            Next

            gGridListing = False
            .Redraw = RedrawSettings.flexRDDirect
            ' Sorting, selection and reloading follow the same rule as the other-file paste: they
            ' happen only when something was stored.
            If nCount > 0 Then
                _IsSorted_List = False
                psSortSeq(grdList, _ListRS)

                .Select(nInsertRow - 1, .Col, nRow_Original_Insert, .Col)
                pfLoadVar()
                pfLoadFormula()
            End If
            gsStatus(Me, "목록 붙이기 완료! (" & nCount & " 개)")
        End With
    End Sub

End Class
End Namespace
