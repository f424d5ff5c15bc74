' Runs find-and-replace over the selected rows of three grids, and cut, copy and paste of list and
' variable rows. The Replace menu checks ReplaceSource and opens a dialog, and pgsReplace sends
' the work to one routine per grid. Each of these seeks every selected row's key in its recordset
' and writes changed text to both the record and the grid cell. Cut and copy store the selected
' keys in _Clip, and psMenuPasteCheck then turns paste menu items on or off. psPaste_List either
' moves cut list records to the current class or makes renamed duplicates of copied ones.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.Office.Interop

Namespace Sol
Partial Public Class frmVarDicShared
    Inherits System.Windows.Forms.Form

    Private Sub mnuEdit_Replace_Click(sender As Object, e As EventArgs) Handles mnuEdit_Replace.Click

        ' Does nothing while the Edit menu is disabled.
        If Not mnuEdit.Enabled Then Exit Sub

        ' ReplaceSource must equal one grid's Name, and that grid needs at least one selected row.
        ' ReplaceField becomes a label; for grdVar it includes the current column's header text.
        Select Case ReplaceSource
            Case grdClass.Name
                If grdClass.SelectedRows < 1 Then Exit Sub
                ReplaceField = "분류"
            Case grdList.Name
                If grdList.SelectedRows < 1 Then Exit Sub
                ReplaceField = "목록"
            Case grdVar.Name
                If grdVar.SelectedRows < 1 Then Exit Sub
                Dim sCol As String = grdVar.Cell(CellPropertySettings.flexcpText, 0, grdVar.Col)
                ReplaceField = "테이블: & 변수, 필드: " & sCol
            Case Else
                MessageBox.Show("영역을 선택하세요!", "문자열 바꾸기")
                Exit Sub
        End Select

        ' The dialog is modal and owned by this form, and it is disposed explicitly because a form
        ' shown with ShowDialog is not disposed when it closes.
        Dim rp As New frmReplace
        rp.ShowDialog(Me)
        rp.Dispose()

    End Sub

    Public Sub pgsReplace(sFindText As String, sChangeText As String)

        ' Any other ReplaceSource value does nothing.
        Select Case ReplaceSource
            Case grdClass.Name
                Call psReplaceClass(sFindText, sChangeText)
            Case grdList.Name
                Call psReplaceList(sFindText, sChangeText)
            Case grdVar.Name
                Call psReplaceVar(sFindText, sChangeText)
        End Select

    End Sub

    Private Sub psReplaceClass(sFindText As String, sChangeText As String)

        Dim iCount As Integer

        ' Seek needs an index, so the key index is set before the loop.
        _ClassRS.Index = "키"
        Dim iKeyCol As Integer = gfGridCol(grdClass, "키")

        With grdClass
            Dim iCol As Integer = .Col
            ' The current column's header text is also used as the recordset field name, so
            ' headers must match field names for the write to land.
            Dim sCol As String = .Cell(CellPropertySettings.flexcpText, 0, iCol)

            Dim i As Integer
            Dim iRow As Integer
            Dim iKey As Integer
            Dim sText As String
            Dim sChange As String
            For i = 0 To .SelectedRows - 1
                iRow = .SelectedRow(i)
                ' The key cell text is converted implicitly to Integer for Seek.
                iKey = .TextMatrix(iRow, iKeyCol)
                sText = .TextMatrix(iRow, iCol)
                _ClassRS.Seek("=", iKey)
                ' Selected rows whose key is no longer in the recordset are skipped without
                ' notice.
                If _ClassRS.NoMatch Then
                    'pass
                Else
                    Try
                        ' CompareMethod.Text makes the match case-insensitive and replaces every
                        ' occurrence: finding "ab" with "X" in "AbcAB" gives "XcX".
                        sChange = Replace(sText, sFindText, sChangeText, , , CompareMethod.Text)
                        ' Unchanged text is neither written nor counted.
                        If sChange = sText Then
                            'pass
                        Else
                            ' The grid cell is updated only after Update returns, so a failed edit
                            ' leaves the grid showing the old value; the exception is swallowed
                            ' and the row is not counted.
                            _ClassRS.Edit()
                            _ClassRS.Fields(sCol).Value = sChange
                            _ClassRS.Update()
                            .TextMatrix(iRow, iCol) = sChange
                            iCount += 1
                        End If
                    Catch ex As Exception

                    End Try

                End If
            Next i
        End With

        ' The count is of changed rows, not of replaced occurrences.
        gsStatus(Me, "바꾸기 완료! (" & iCount.ToString & " 개)")

    End Sub

    Private Sub psReplaceList(sFindText As String, sChangeText As String)

        Dim iCount As Integer

        _ListRS.Index = "키"
        Dim iKeyCol As Integer = gfGridCol(grdList, "키")

        With grdList
            Dim iCol As Integer = .Col
            Dim sCol As String = .Cell(CellPropertySettings.flexcpText, 0, iCol)

            Dim i As Integer
            Dim iRow As Integer
            Dim iKey As Integer
            Dim sText As String
            Dim sChange As String
            For i = 0 To .SelectedRows - 1
                iRow = .SelectedRow(i)
                iKey = .TextMatrix(iRow, iKeyCol)
                sText = .TextMatrix(iRow, iCol)
                ' Rows whose key has no matching record are skipped, as in the class routine.
                _ListRS.Seek("=", iKey)
                If _ListRS.NoMatch Then
                    'pass
                Else
                    Try
                        sChange = Replace(sText, sFindText, sChangeText, , , CompareMethod.Text)
                        If sChange = sText Then
                            'pass
                        Else
                            ' List values are stored in upper case, but only when the replace
                            ' changed something: "ab" replaced to give "abc" is saved as "ABC".
                            sChange = sChange.ToUpper
                            _ListRS.Edit()
                            _ListRS.Fields(sCol).Value = sChange
                            _ListRS.Update()
                            .TextMatrix(iRow, iCol) = sChange
                            iCount += 1
                        End If
                    Catch ex As Exception

                    End Try

                End If
            Next i
        End With

        gsStatus(Me, "바꾸기 완료! (" & iCount.ToString & " 개)")

    End Sub

    Private Sub psReplaceVar(sFindText As String, sChangeText As String)

        Dim iCount As Integer

        _VarRS.Index = "키"
        Dim iKeyCol As Integer = gfGridCol(grdVar, "키")

        With grdVar
            Dim iCol As Integer = .Col
            Dim sCol As String = .Cell(CellPropertySettings.flexcpText, 0, iCol)

            Dim i As Integer
            Dim iRow As Integer
            Dim iKey As Integer
            Dim sText As String
            For i = 0 To .SelectedRows - 1
                iRow = .SelectedRow(i)
                iKey = .TextMatrix(iRow, iKeyCol)
                sText = .TextMatrix(iRow, iCol)
                _VarRS.Seek("=", iKey)
                If _VarRS.NoMatch Then
                    'pass
                Else
                    Dim bToUpper As Boolean
                    ' Only columns headed 변수, 함수 or 산식 are upper-cased; other columns keep the
                    ' replaced text as is.
                    If sCol = "변수" OrElse sCol = "함수" OrElse sCol = "산식" Then
                        bToUpper = True
                    Else
                        bToUpper = False
                    End If
                    Try
                        ' Same case-insensitive replace-all as the other grids; a failure in Edit
                        ' or Update skips the row without counting it.
                        Dim sChange As String = Replace(sText, sFindText, sChangeText, , , CompareMethod.Text)
                        If sChange = sText Then
                            'pass
                        Else
                            If bToUpper Then sChange = sChange.ToUpper
                            _VarRS.Edit()
                            _VarRS.Fields(sCol).Value = sChange
                            _VarRS.Update()
                            .TextMatrix(iRow, iCol) = sChange
                            iCount += 1
                        End If
                    Catch ex As Exception

                    End Try

                End If
            Next i
        End With

        ' Reports how many rows changed in the current column.
        gsStatus(Me, "바꾸기 완료! (" & iCount.ToString & " 개)")

    End Sub

    Private Sub psCut(ByRef sGrid As C1FlexGridClassic)

        With sGrid
            ' With no data rows or no selection, the routine returns before psInitClip, so the
            ' existing clip stays as it is.
            If .Rows = .FixedRows OrElse .SelectedRows < 1 Then Exit Sub
        End With

        ' psInitClip runs before the grid is identified, so a call for any other grid still goes
        ' through it and ends with kind NONE.
        psInitClip()

        Dim sKeyForClass As String
        Dim iColForClass As Integer

        Dim sName As String = sGrid.Name
        ' Only list and variable rows can be cut. iColForClass is the column holding each row's
        ' parent key, and sKeyForClass only labels the status message.
        If sName = grdList.Name Then
            _Clip.Kind = _KINDENUM.KIND_LIST
            iColForClass = gfGridCol(grdList, "분류키")
            sKeyForClass = "목록"
        ElseIf sName = grdVar.Name Then
            _Clip.Kind = _KINDENUM.KIND_VAR
            iColForClass = gfGridCol(grdVar, "목록키")
            sKeyForClass = "변수"
        Else
            _Clip.Kind = _KINDENUM.KIND_NONE : Exit Sub
        End If

        Dim iCount As Integer = 0

        Dim iKeyCol As Integer = gfGridCol(sGrid, "키")

        With sGrid
            Dim i As Integer
            Dim iRow As Integer
            Dim iKey As Integer
            For i = 0 To .SelectedRows - 1
                iRow = .SelectedRow(i)
                ' Only the first selected row's parent key is recorded.
                If i = 0 Then
                    _Clip.ParentKey = .TextMatrix(iRow, iColForClass)
                End If
                iKey = .TextMatrix(iRow, iKeyCol)
                ' Only keys are stored; the records themselves are untouched until paste.
                _Clip.List.Add(iKey)
                iCount += 1
            Next i
        End With

        If iCount > 0 Then _Clip.IsCut = True

        ' Paste items are re-evaluated at once so the menu reflects the new clip.
        psMenuPasteCheck()

        gsStatus(Me, sKeyForClass & " 잘라내기 완료! (" & iCount & " 개)")

    End Sub

    Private Sub psCopy(ByRef sGrid As C1FlexGridClassic)

        With sGrid
            If .Rows = .FixedRows OrElse .SelectedRows < 1 Then Exit Sub
        End With

        psInitClip()

        Dim sKeyForClass As String

        ' Copy records no ParentKey, because psMenuPasteCheck checks the parent only for cuts.
        Dim sName As String = sGrid.Name
        If sName = grdList.Name Then
            _Clip.Kind = _KINDENUM.KIND_LIST
            sKeyForClass = "목록"
        ElseIf sName = grdVar.Name Then
            _Clip.Kind = _KINDENUM.KIND_VAR
            sKeyForClass = "변수"
        Else
            _Clip.Kind = _KINDENUM.KIND_NONE : Exit Sub
        End If

        Dim iCount As Integer = 0

        Dim iKeyCol As Integer = gfGridCol(sGrid, "키")

        With sGrid
            Dim i As Integer
            Dim iRow As Integer
            Dim iKey As Integer
            For i = 0 To .SelectedRows - 1
                iRow = .SelectedRow(i)
                iKey = .TextMatrix(iRow, iKeyCol)
                _Clip.List.Add(iKey)
                iCount += 1
            Next i
        End With

        ' Re-evaluates the paste items after the copy.
        psMenuPasteCheck()

        gsStatus(Me, sKeyForClass & " 복사 완료! (" & iCount & " 개)")

    End Sub

    Private Sub psMenuPasteCheck()

        Dim sKey As String

        ' Paste is enabled only when the grid matching the clip kind has focus and the clip holds
        ' keys. A cut must also have a different current parent from where it was taken, so rows
        ' cannot be moved into the parent they already belong to.
        Select Case _Clip.Kind
            Case _KINDENUM.KIND_LIST
                If _Clip.IsCut Then
                    If grdList.Focused AndAlso _Clip.List.Count > 0 Then
                        ' The parent for a list cut is the current class row's key.
                        If grdClass.TextMatrix(grdClass.Row, gfGridCol(grdClass, "키")) <> _Clip.ParentKey Then
                            mnuEdit_Paste.Text = "목록 붙이기" : mnuEdit_Paste.Enabled = True
                            cmsList_Paste.Enabled = True
                            cmsVar_Paste.Enabled = False
                            Exit Sub
                        End If
                    End If
                Else
                    If grdList.Focused AndAlso _Clip.List.Count > 0 Then
                        mnuEdit_Paste.Text = "목록 붙이기" : mnuEdit_Paste.Enabled = True
                        cmsList_Paste.Enabled = True
                        cmsVar_Paste.Enabled = False
                        Exit Sub
                    End If
                End If

            Case _KINDENUM.KIND_VAR
                If _Clip.IsCut Then
                    If grdVar.Focused AndAlso _Clip.List.Count > 0 Then
                        ' The parent for a variable cut is the current list row's key.
                        sKey = grdList.TextMatrix(grdList.Row, gfGridCol(grdList, "키"))
                        If sKey <> _Clip.ParentKey Then
                            mnuEdit_Paste.Text = "변수 붙이기" : mnuEdit_Paste.Enabled = True
                            cmsList_Paste.Enabled = False
                            cmsVar_Paste.Enabled = True
                            Exit Sub
                        End If
                    End If
                Else
                    If grdVar.Focused AndAlso _Clip.List.Count > 0 Then
                        mnuEdit_Paste.Text = "변수 붙이기" : mnuEdit_Paste.Enabled = True
                        cmsList_Paste.Enabled = False
                        cmsVar_Paste.Enabled = True
                        Exit Sub
                    End If
                End If

        End Select

        ' Every case that does not exit above falls through to here and disables all paste items.
        mnuEdit_Paste.Text = "붙이기" : mnuEdit_Paste.Enabled = False
        cmsList_Paste.Enabled = False
        cmsVar_Paste.Enabled = False

    End Sub

    Private Sub psPaste_List()

        'paste 목록

        If _Clip.Kind <> _KINDENUM.KIND_LIST Then Exit Sub

        Dim iCount As Integer

        Dim iClassKey As Integer
        With grdClass
            ' A current class row is required as the target parent.
            If .Row < .FixedRows Then
                MsgBox("분류가 없습니다.", MsgBoxStyle.ApplicationModal)
                Exit Sub
            Else
                iClassKey = .TextMatrix(.Row, 0)
            End If
        End With

        Dim iRow As Integer
        Dim iLastRow As Integer
        With grdList
            iCount = 0
            ' Rows go in just below the current row, or at the first data row if there is none;
            ' with current row 3, pasted rows land at 4, 5 and so on.
            iRow = If(.Row < .FixedRows, .FixedRows, .Row + 1)
            Dim iSaveRow As Integer = iRow
            Dim iCol As Integer = gfGridCol(grdList, "키")
            ' The flag stays set only while rows are being inserted.
            gGridListing = True
            For Each iKey As Integer In _Clip.List
                ' The index is reset on each pass because the copy branch switches it to the name
                ' index.
                _ListRS.Index = "키"
                _ListRS.Seek("=", iKey)
                If _ListRS.NoMatch Then
                    'pass
                Else
                    ' A cut moves the record by rewriting its class key; if that fails the row is
                    ' skipped.
                    If _Clip.IsCut Then
                        Try
                            _ListRS.Edit()
                            _ListRS.Fields("분류키").Value = iClassKey
                            _ListRS.Update()
                            iCount += 1
                        Catch ex As Exception
                            Continue For
                        End Try

                        ' The grid row is built from the first two non-key columns of GetRows,
                        ' with the class key first and "0" last.
                        Dim vListItems(,) As Object = _ListRS.GetRows(1)
                        .AddItem(iClassKey & vbTab & vListItems(1, 0) & vbTab & vListItems(2, 0) & vbTab & "0", iRow)
                        .Row = iRow
                        iLastRow = iRow
                        iRow += 1
                    Else
                        Dim vListItems(,) As Object = _ListRS.GetRows(1)
                        Dim sName As String = "" & vListItems(2, 0)
                        Dim i As Integer = 0
                        _ListRS.Index = "명칭"
                        Dim sNewName As String
                        ' Finds the first free numeric suffix: copying "SALES" when "SALES_1"
                        ' already exists gives "SALES_2".
                        Do
                            i += 1
                            sNewName = sName & "_" & i
                            _ListRS.Seek("=", sNewName)
                        Loop Until _ListRS.NoMatch = True
                        Dim iNewKey As Integer
                        Dim bSaved As Boolean = False
                        Try
                            _ListRS.AddNew()
                            _ListRS.Fields("분류키").Value = iClassKey
                            ' The new key is read between AddNew and Update and then used to copy
                            ' the variables.
                            iNewKey = _ListRS.Fields("키").Value
                            _ListRS.Fields("명칭").Value = sNewName
                            _ListRS.Fields("화면순서").Value = 0
                            _ListRS.Update()
                            bSaved = True
                            iCount += 1

                            ' Variables of the source list are copied under the new key only after
                            ' the list record is saved.
                            psPaste_List_Var(iKey, iNewKey)
                        Catch ex As Exception
                            ' A failure before the save skips this row. A failure in the variable
                            ' copy is shown, and the saved row is still added to the grid.
                            If Not bSaved Then Continue For
                            MsgBox(ex.Message, MsgBoxStyle.ApplicationModal)
                        End Try
                        .AddItem(iClassKey & vbTab & iNewKey & vbTab & sNewName & vbTab & "0", iRow)
                        .Row = iRow
                        iLastRow = iRow
                        iRow += 1
                    End If
                End If
            Next iKey
            gGridListing = False

            ' Renumbering, selecting the pasted range from last to first inserted row, and
            ' reloading variables happen only if something was pasted. A cut clip is then cleared
            ' so the same rows cannot be moved twice.
            If iCount > 0 Then
                psSortSeq(grdList, _ListRS)
                .Select(iLastRow, .Col, iSaveRow, .Col)
                pfLoadVar()
                If _Clip.IsCut Then
                    psInitClip()
                End If
            End If

            ' The status is shown even when nothing was pasted.
            gsStatus(Me, "목록 붙이기 완료! (" & iCount & " 개)")
        End With

    End Sub


End Class
End Namespace
