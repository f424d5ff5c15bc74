' Pastes copied list entries and their dictionary data into the list table behind grdList, under
' the class selected in grdClass. Entries come from the clipboard key list (_Clip.List) or from a
' caller-supplied list of names. Each routine looks up the source record, inserts a new record
' through _ListRS, copies the dictionary rows with psPaste_List_Dic or psPaste_ListOther_Dic, and
' inserts a matching grid row below the current one. The interactive routines then re-sort the
' grid, select the pasted block and reload the dictionary.
Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.Office.Interop.Access

Namespace Sol

Partial Public Class frmSanEntryDic
    Inherits System.Windows.Forms.Form

#Region "ClipBoard"

#End Region

#Region "outlook style"

    ' 정렬 찾기 연관

#End Region

    '다른 파일에서 복사한 목록 붙이기
    Private Sub psPaste_ListOther()
        ' The selected grdClass row supplies the class key that every pasted entry is filed under,
        ' so a class row must be selected first.
        Dim nClassKey As Integer
        With grdClass
            If .Row < .FixedRows Then
                MsgBox("분류가 없습니다.", MsgBoxStyle.ApplicationModal)
                Exit Sub
            End If
            Dim nCol As Integer = SolGrid.gfGridCol(grdClass, "키")
            nClassKey = CInt(.TextMatrix(.Row, nCol))
        End With

        With grdList
            Dim sFile As String = _Clip.File
            ' By the DAO OpenDatabase arguments, the source file is opened non-exclusively and
            ' read-only; it is only read here.
            Dim db As Dao.Database = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(sFile, False, True)
            Dim rsList As Dao.Recordset = db.OpenRecordset("목록")
            Dim rsDic As Dao.Recordset = db.OpenRecordset("사전")
            rsList.Index = "키"

            Dim nCount As Integer = 0
            ' New rows go directly below the current row, or at the first data row if nothing is
            ' selected. For example, with FixedRows = 1 and Row = 3, the inserts land at rows 4, 5
            ' and so on.
            Dim nRow As Integer = If(.Row < .FixedRows, .FixedRows, .Row + 1)
            Dim nStartRow As Integer = nRow
            SolGrid.gfGridCol(grdList, "키")
            Dim nNameCol As Integer = SolGrid.gfGridCol(grdList, "명칭")
            Dim nLastRow As Integer

            SolGlobal.gGridListing = True
            .Redraw = RedrawSettings.flexRDNone

            ' Switching _ListRS to its name index lets each Seek below test whether the current
            ' database already has an entry with the source name.
            _ListRS.Index = "명칭"
            For Each nKey As Integer In _Clip.List
                rsList.Seek("=", nKey)
                If Not rsList.NoMatch Then
                    ' GetRows returns a field-by-row array, so the second index is always 0 for
                    ' the single fetched record.
                    Dim vRows As Object(,) = CType(rsList.GetRows(1), Object(,))
                    Dim sName As String = "" & vRows(nNameCol, 0)
                    _ListRS.Seek("=", sName)
                    ' Only names not yet present are pasted. Names that already exist are skipped
                    ' silently and are not counted.
                    If _ListRS.NoMatch Then
                        Dim nNewKey As Integer
                        Try
                            _ListRS.AddNew()
                            _ListRS.Fields("분류키").Value = nClassKey
                            ' The key is read after AddNew but before Update. This way the new
                            ' record's key is known for the grid row and the dictionary copy.
                            nNewKey = CInt(_ListRS.Fields("키").Value)
                            _ListRS.Fields("명칭").Value = sName
                            _ListRS.Fields("화면순서").Value = 0
                            _ListRS.Update()
                            Try
                                psPaste_ListOther_Dic(db, nKey, nNewKey)
                            Catch exDic As Exception
                                MsgBox(exDic.Message, MsgBoxStyle.ApplicationModal)
                            End Try
                            nCount += 1
                        Catch ex As Exception
                            ' A failed insert skips the entry: no grid row is added and it is not
                            ' counted. A failed dictionary copy is reported and the entry is kept.
                            Continue For
                        End Try
                        ' The tab-separated row fills the grid columns in order: class key, new
                        ' key, name and display order 0.
                        .AddItem(nClassKey & vbTab & nNewKey & vbTab & sName & vbTab & "0", nRow)
                        .Row = nRow
                        nLastRow = nRow
                        nRow += 1
                    End If
                End If
            Next

            SolGlobal.gGridListing = False
            .Redraw = RedrawSettings.flexRDDirect

            ' The source database and its recordsets are closed here, after the loop, because
            ' psPaste_ListOther_Dic reads from db during the loop.
            rsDic.Close()
            rsList.Close()
            db.Close()
            rsDic = Nothing
            rsList = Nothing
            db = Nothing

            ' The grid is re-sorted and re-selected only when something was pasted. The status
            ' message is shown in either case.
            If nCount > 0 Then
                _IsSorted_List = False
                psSortSeq(grdList)
                ' This selects the block of pasted rows, from the first insert position to the
                ' last, in the current column.
                .Select(nLastRow, .Col, nStartRow, .Col)
                pfLoadDic()
            End If
            Prinevik.PrinevikGeneral.gsStatus(Me, "목록 붙이기 완료! (" & nCount & " 개)")
        End With
    End Sub

    '목록 붙이기
    Private Sub psPaste_List()
        Dim nClassKey As Integer
        Dim nCol As Integer

        If _Clip.Kind = _KINDENUM.KIND_LIST Then
            ' The clip file is compared with the upper-cased database name. When they do not
            ' match, the entries came from another file and are pasted by psPaste_ListOther
            ' instead.
            If _Clip.File <> _DBName.ToUpper() Then
                psPaste_ListOther()
                Exit Sub
            End If

            With grdClass
                If .Row < .FixedRows Then
                    MsgBox("분류가 없습니다.", MsgBoxStyle.ApplicationModal)
                    Exit Sub
                End If
                nCol = SolGrid.gfGridCol(grdClass, "키")
                nClassKey = CInt(.TextMatrix(.Row, nCol))
            End With

            With grdList
                Dim nCount As Integer = 0
                Dim nRow As Integer = If(.Row < .FixedRows, .FixedRows, .Row + 1)
                Dim nStartRow As Integer = nRow
                Dim nLastRow As Integer
                SolGrid.gfGridCol(grdList, "키")
                Dim nNameCol As Integer = SolGrid.gfGridCol(grdList, "명칭")

                SolGlobal.gGridListing = True
                .Redraw = RedrawSettings.flexRDNone

                For Each nKey As Integer In _Clip.List
                    ' The index must be reset on every pass, because the name-suffix search below
                    ' leaves _ListRS on its name index.
                    _ListRS.Index = "키"
                    _ListRS.Seek("=", nKey)
                    If Not _ListRS.NoMatch Then
                        Dim vRows As Object(,) = CType(_ListRS.GetRows(1), Object(,))
                        Dim sName As String = "" & vRows(nNameCol, 0)
                        Dim sNewName As String
                        Dim nSeq As Integer = 0
                        _ListRS.Index = "명칭"
                        ' A same-database paste always gets a fresh suffixed name. For example,
                        ' copying "A" when "A_1" already exists tries "A_1" and then takes "A_2".
                        Do
                            nSeq += 1
                            sNewName = sName & "_" & nSeq
                            _ListRS.Seek("=", sNewName)
                        Loop While Not _ListRS.NoMatch

                        Dim nNewKey As Integer
                        Try
                            _ListRS.AddNew()
                            _ListRS.Fields("분류키").Value = nClassKey
                            nNewKey = CInt(_ListRS.Fields("키").Value)
                            _ListRS.Fields("명칭").Value = sNewName
                            _ListRS.Fields("화면순서").Value = 0
                            _ListRS.Update()
                            Try
                                psPaste_List_Dic(nKey, nNewKey)
                            Catch exDic As Exception
                                MsgBox(exDic.Message, MsgBoxStyle.ApplicationModal)
                            End Try
                            nCount += 1
                        Catch ex As Exception
                            ' If the insert fails, the entry is skipped with no grid row and no
                            ' count. A failed dictionary copy is reported, but the entry is still
                            ' kept.
                            Continue For
                        End Try
                        .AddItem(nClassKey & vbTab & nNewKey & vbTab & sNewName & vbTab & "0", nRow)
                        .Row = nRow
                        nLastRow = nRow
                        nRow += 1
                    End If
                Next

                SolGlobal.gGridListing = False
                .Redraw = RedrawSettings.flexRDDirect

                If nCount > 0 Then
                    _IsSorted_List = False
                    psSortSeq(grdList)
                    .Select(nLastRow, .Col, nStartRow, .Col)
                    pfLoadDic()
                End If
                Prinevik.PrinevikGeneral.gsStatus(Me, "목록 붙이기 완료! (" & nCount & " 개)")
            End With
        End If
    End Sub

    '이름 목록으로 붙이기
    Private Sub psPaste_Lists(sSourceKey As Integer, ByRef sPastNameList As List(Of String))
        ' No check is made for a selected class row here, so callers must ensure grdClass.Row is a
        ' data row.
        Dim nClassKey As Integer
        Dim nCol As Integer = SolGrid.gfGridCol(grdClass, "키")
        nClassKey = CInt(grdClass.TextMatrix(grdClass.Row, nCol))

        With grdList
            Dim nCount As Integer = 0
            Dim nRow As Integer = If(.Row < .FixedRows, .FixedRows, .Row + 1)
            Dim nStartRow As Integer = nRow
            SolGrid.gfGridCol(grdList, "키")

            SolGlobal.gGridListing = True
            .Redraw = RedrawSettings.flexRDNone

            Dim nLastRow As Integer
            For Each sName As String In sPastNameList
                _ListRS.Index = "키"
                ' Every name is pasted as a copy of the same source entry. If sSourceKey is not
                ' found, nothing is pasted at all.
                _ListRS.Seek("=", sSourceKey)
                If Not _ListRS.NoMatch Then
                    _ListRS.Index = "명칭"
                    _ListRS.Seek("=", sName)
                    ' Names that already exist in the list table are skipped.
                    If _ListRS.NoMatch Then
                        Dim nNewKey As Integer = -1
                        Try
                            _ListRS.AddNew()
                            _ListRS.Fields("분류키").Value = nClassKey
                            nNewKey = CInt(_ListRS.Fields("키").Value)
                            _ListRS.Fields("명칭").Value = sName
                            _ListRS.Fields("화면순서").Value = 0
                            _ListRS.Update()
                            ' Here the dictionary copy sits inside the single Try. If it throws,
                            ' control goes to the outer Catch, so the already saved record gets no
                            ' grid row and is not counted.
                            psPaste_List_Dic(sSourceKey, nNewKey)
                            nCount += 1
                        Catch ex As Exception
                            Continue For
                        End Try
                        .AddItem(nClassKey & vbTab & nNewKey & vbTab & sName & vbTab & "0", nRow)
                        .Row = nRow
                        nLastRow = nRow
                        nRow += 1
                    End If
                End If
            Next

            SolGlobal.gGridListing = False
            .Redraw = RedrawSettings.flexRDDirect

            If nCount > 0 Then
                _IsSorted_List = False
                psSortSeq(grdList)
                .Select(nLastRow, .Col, nStartRow, .Col)
                pfLoadDic()
            End If
            Prinevik.PrinevikGeneral.gsStatus(Me, "목록 붙이기 완료! (" & nCount & " 개)")
        End With
    End Sub

    '이름 목록으로 자동 붙이기 (붙인 시작행, 마지막행 반환)
    Private Function pfPaste_Lists_Auto(sCurrRow As Integer, sSourceKey As Integer, ByRef sPastNameList As List(Of String)) As Integer()
        Dim nResult As Integer()
        Dim grd As C1FlexGridClassic = grdList
        Dim nCount As Integer = 0
        ' Insertion starts after sCurrRow, not after the grid's current row. Unlike the
        ' interactive routines, this function changes neither Redraw, the current row, sorting nor
        ' the dictionary view; those are left to the caller.
        Dim nRow As Integer = If(sCurrRow < grd.FixedRows, grd.FixedRows, sCurrRow + 1)
        Dim nStartRow As Integer = nRow
        Dim nLastRow As Integer
        SolGrid.gfGridCol(grdList, "키")

        For Each sName As String In sPastNameList
            _ListRS.Index = "키"
            _ListRS.Seek("=", sSourceKey)
            If Not _ListRS.NoMatch Then
                _ListRS.Index = "명칭"
                _ListRS.Seek("=", sName)
                If _ListRS.NoMatch Then
                    Dim nNewKey As Integer = -1
                    Try
                        _ListRS.AddNew()
                        nNewKey = CInt(_ListRS.Fields("키").Value)
                        _ListRS.Fields("명칭").Value = sName
                        _ListRS.Fields("화면순서").Value = 0
                        _ListRS.Update()
                        psPaste_List_Dic(sSourceKey, nNewKey)
                        nCount += 1
                    Catch ex As Exception
                        Continue For
                    End Try
                    ' The first column is left empty because this path writes no class key into
                    ' the record.
                    grd.AddItem(vbTab & nNewKey & vbTab & sName & vbTab & "0", nRow)
                    nLastRow = nRow
                    nRow += 1
                End If
            End If
        Next

        ' The function returns Nothing when nothing was pasted, and otherwise the first and last
        ' inserted rows. For example, sCurrRow = 5 with two new names returns {6, 7}.
        If nCount = 0 Then
            nResult = Nothing
        Else
            nResult = New Integer() {nStartRow, nLastRow}
        End If
        Return nResult
    End Function

End Class

End Namespace
