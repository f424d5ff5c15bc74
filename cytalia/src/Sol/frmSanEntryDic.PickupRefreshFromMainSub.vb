' Refreshes the name, size and unit of entries in the open dictionary recordset _DicRS from
' another Access database file. Each material code is looked up first in that file's "사전" table
' and then in its "산목" table. The block version works on the rows selected in grdDic and writes
' the new values to both _DicRS and the grid. The all version works on every record of _DB's "사전"
' whose 색상 is 255 and then reloads the grid through pfLoadDic. A menu handler passes a list key
' chosen in a dialog to psMoveList.
Imports System.IO
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports cytalia.Common.Database.MDB

Namespace Sol
Partial Public Class frmSanEntryDic
    Inherits System.Windows.Forms.Form

    Private Sub psPickupRefreshBlock_FromMainSub(ByVal sFile As String) '선택행 갱신
        Dim sFileLDB As String, aGridRow() As Integer
        Dim v As Integer, nRow As Integer
        Dim nGridItemCol As Integer, nGridNameCol As Integer
        Dim nGridSizeCol As Integer, nGridUnitCol As Integer, nGridColorCol As Integer
        Dim sMatCode As String, sColor As String
        Dim sName As String, sSize As String, sUnit As String
        Dim nUpdated As Integer
        Dim nProgress As Integer, nProgress_Old As Integer

        ' The .ldb file has the database's base name and sits beside it. Deleting it clears a
        ' stale Jet lock file. If the delete fails, another process is taken to hold the file, and
        ' the method stops before opening anything.
        sFileLDB = Path.GetDirectoryName(sFile) & "\" _
            & Path.GetFileNameWithoutExtension(sFile) & ".ldb"
        If File.Exists(sFileLDB) Then
            Try
                File.Delete(sFileLDB)
            Catch ex As Exception
                MsgBox("'" & sFile & "' 파일이 사용중입니다.", MsgBoxStyle.Information, "산출사전 열기")
                Exit Sub
            End Try
        End If

        Dim dbMain As DAO.Database, rsMain As DAO.Recordset, rsMainSan As DAO.Recordset
        dbMain = Nothing : rsMain = Nothing : rsMainSan = Nothing
        ' If any open throws, whatever was already opened is closed and the method returns, so
        ' later code can rely on all three objects existing.
        Try
            dbMain = DaoDBEngine.OpenDatabase(sFile)
            rsMain = dbMain.OpenRecordset("사전")
            rsMainSan = dbMain.OpenRecordset("산목")
        Catch ex As Exception
            If Not rsMain Is Nothing Then rsMain.Close()
            rsMain = Nothing
            If Not rsMainSan Is Nothing Then rsMainSan.Close()
            rsMainSan = Nothing
            If Not dbMain Is Nothing Then dbMain.Close()
            dbMain = Nothing
            MessageBox.Show(ex.Message, "산출 열기 오류!")
            Exit Sub
        End Try

        ' Seek works only on table-type recordsets with an active index, so the indexes are set
        ' before the loop. _DicRS is sought by material code plus colour, and the two source
        ' tables by material code alone.
        _DicRS.Index = "자재코드색상"
        rsMain.Index = "sIndex3"
        rsMainSan.Index = "sIndex3"

        nGridItemCol = SolGrid.gfGridCol(grdDic, "자재코드")
        nGridNameCol = SolGrid.gfGridCol(grdDic, "명칭")
        nGridSizeCol = SolGrid.gfGridCol(grdDic, "규격")
        nGridUnitCol = SolGrid.gfGridCol(grdDic, "단위")
        nGridColorCol = SolGrid.gfGridCol(grdDic, "색상")

        ' An empty selection skips the loop and reports 0 updated.
        aGridRow = SolGrid.gfGridSelectedRows(grdDic)

        nUpdated = 0
        nProgress_Old = -1
        Prinevik.PrinevikGeneral.gsProgress(Me, 0)
        ' Repainting is suspended so each TextMatrix write does not redraw the grid. It is
        ' switched back on after the loop.
        grdDic.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        For v = 0 To aGridRow.Length - 1
            ' The percentage is pushed only when its rounded value changes. For example, with 3
            ' rows CInt gives 33, 67 and 100.
            nProgress = CInt(((v + 1) / aGridRow.Length) * 100)
            If nProgress <> nProgress_Old Then
                Prinevik.PrinevikGeneral.gsProgress(Me, nProgress)
                nProgress_Old = nProgress
            End If

            nRow = aGridRow(v)
            sMatCode = grdDic.TextMatrix(nRow, nGridItemCol)
            sColor = grdDic.TextMatrix(nRow, nGridColorCol)

            ' A row whose code and colour pair is missing from _DicRS is skipped without touching
            ' the source tables.
            _DicRS.Seek("=", sMatCode, sColor)
            If Not _DicRS.NoMatch Then
                ' "사전" takes precedence. "산목" is consulted only when the code is absent from "사전",
                ' and a code absent from both is skipped.
                rsMain.Seek("=", sMatCode)
                If rsMain.NoMatch Then
                    rsMainSan.Seek("=", sMatCode)
                    If rsMainSan.NoMatch Then
                        Continue For
                    End If
                    ' Indexing the string yields its third character (zero-based). That character
                    ' must equal the entry's 속성 in _DicRS, otherwise the entry is left unchanged.
                    If CStr(rsMainSan.Fields("속성").Value)(2) <> _DicRS.Fields("속성").Value Then
                        Continue For
                    End If
                    ' Concatenating with "" turns a Null field into an empty string.
                    sName = "" & rsMainSan.Fields("명칭").Value
                    sSize = "" & rsMainSan.Fields("규격").Value
                    sUnit = "" & rsMainSan.Fields("단위").Value
                Else
                    If CStr(rsMain.Fields("속성").Value)(2) <> _DicRS.Fields("속성").Value Then
                        Continue For
                    End If
                    sName = "" & rsMain.Fields("명칭").Value
                    sSize = "" & rsMain.Fields("규격").Value
                    sUnit = "" & rsMain.Fields("단위").Value
                End If

                ' _DicRS is still positioned on the record found by Seek, so Edit and Update
                ' rewrite exactly that entry.
                _DicRS.Edit()
                _DicRS.Fields("명칭").Value = sName
                _DicRS.Fields("규격").Value = sSize
                _DicRS.Fields("단위").Value = sUnit
                _DicRS.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)

                ' The grid cells receive the same values, so the row matches the stored record
                ' without a reload.
                grdDic.TextMatrix(nRow, nGridNameCol) = sName
                grdDic.TextMatrix(nRow, nGridSizeCol) = sSize
                grdDic.TextMatrix(nRow, nGridUnitCol) = sUnit

                nUpdated = nUpdated + 1
            End If
        Next v
        Prinevik.PrinevikGeneral.gsStatus(Me, "메인사전의 사전과 산목으로 갱신 완료! (" & nUpdated.ToString() & " 개)")
        Prinevik.PrinevikGeneral.gsProgress(Me, 100)
        grdDic.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect

        If Not rsMain Is Nothing Then rsMain.Close()
        rsMain = Nothing
        If Not rsMainSan Is Nothing Then rsMainSan.Close()
        rsMainSan = Nothing
        If Not dbMain Is Nothing Then dbMain.Close()
        dbMain = Nothing
    End Sub

    Private Sub psPickupRefreshAll_FromMainSub(ByVal sFile As String) '전체 갱신
        Dim sFileLDB As String, bOK As Boolean, nColor As Integer
        Dim sSQL As String, rsTemp As DAO.Recordset, nRecordCount As Integer
        Dim aItem(,) As Object, b1 As Integer, sMatCode As String
        Dim nUpdated As Integer
        Dim nProgress As Integer, nProgress_Old As Integer
        Dim sName As String, sSize As String, sUnit As String

        sFileLDB = Path.GetDirectoryName(sFile) & "\" _
            & Path.GetFileNameWithoutExtension(sFile) & ".ldb"
        If File.Exists(sFileLDB) Then
            Try
                File.Delete(sFileLDB)
            Catch ex As Exception
                MsgBox("'" & sFile & "' 파일이 사용중입니다.", MsgBoxStyle.Information, "산출사전 열기")
                Exit Sub
            End Try
        End If

        Dim dbMain As DAO.Database, rsMain As DAO.Recordset, rsMainSan As DAO.Recordset
        dbMain = Nothing : rsMain = Nothing : rsMainSan = Nothing
        Try
            dbMain = DaoDBEngine.OpenDatabase(sFile)
            rsMain = dbMain.OpenRecordset("사전")
            rsMainSan = dbMain.OpenRecordset("산목")
        Catch ex As Exception
            If Not rsMain Is Nothing Then rsMain.Close()
            rsMain = Nothing
            If Not rsMainSan Is Nothing Then rsMainSan.Close()
            rsMainSan = Nothing
            If Not dbMain Is Nothing Then dbMain.Close()
            dbMain = Nothing
            MessageBox.Show(ex.Message, "산출 열기 오류!")
            Exit Sub
        End Try

        ' Only records with 색상 equal to nColor are refreshed. The same nColor serves as the second
        ' key when seeking _DicRS.
        nColor = 255
        sSQL = "Select 자재코드 From 사전 Where 색상=" & nColor
        rsTemp = _DB.OpenRecordset(sSQL)
        nRecordCount = rsTemp.RecordCount
        ' When nothing matches, the source database objects and the query recordset are released
        ' before the user is told there is nothing to update.
        If nRecordCount = 0 Then
            If Not rsMain Is Nothing Then rsMain.Close()
            rsMain = Nothing
            If Not rsMainSan Is Nothing Then rsMainSan.Close()
            rsMainSan = Nothing
            If Not dbMain Is Nothing Then dbMain.Close()
            dbMain = Nothing
            rsTemp.Close() : rsTemp = Nothing
            MessageBox.Show("업데이트할 대상 레코드가 없습니다.")
            Exit Sub
        End If
        ' DAO's RecordCount counts only the rows visited so far. Moving to the last row gives the
        ' full count, and moving back lets GetRows read from the start.
        rsTemp.MoveLast()
        rsTemp.MoveFirst()
        nRecordCount = rsTemp.RecordCount
        aItem = rsTemp.GetRows(nRecordCount)
        rsTemp.Close()
        rsTemp = Nothing

        _DicRS.Index = "자재코드색상"
        rsMain.Index = "sIndex3"
        rsMainSan.Index = "sIndex3"

        nUpdated = 0
        nProgress_Old = -1
        Prinevik.PrinevikGeneral.gsProgress(Me, 0)
        ' An exception stops the loop, shows its message and leaves bOK False, so no completion
        ' status appears. Rows already updated stay written, and progress is set to 100 either
        ' way.
        Try
            For b1 = 0 To nRecordCount - 1
                nProgress = CInt(((b1 + 1) / nRecordCount) * 100)
                If nProgress <> nProgress_Old Then
                    Prinevik.PrinevikGeneral.gsProgress(Me, nProgress)
                    nProgress_Old = nProgress
                End If

                ' GetRows returns a fields-by-rows array, so first index 0 is the single selected
                ' field, 자재코드.
                sMatCode = aItem(0, b1)

                ' The precedence is the same as in the block version. In either branch, the _DicRS
                ' entry for the code plus nColor must exist and must match on the third 속성
                ' character, or the code is skipped.
                rsMain.Seek("=", sMatCode)
                If rsMain.NoMatch Then
                    rsMainSan.Seek("=", sMatCode)
                    If rsMainSan.NoMatch Then
                        Continue For
                    End If
                    _DicRS.Seek("=", sMatCode, nColor)
                    If Not _DicRS.NoMatch Then
                        If CStr(rsMainSan.Fields("속성").Value)(2) <> _DicRS.Fields("속성").Value Then
                            Continue For
                        End If
                        sName = "" & rsMainSan.Fields("명칭").Value
                        sSize = "" & rsMainSan.Fields("규격").Value
                        sUnit = "" & rsMainSan.Fields("단위").Value
                    Else
                        Continue For
                    End If
                Else
                    _DicRS.Seek("=", sMatCode, nColor)
                    If Not _DicRS.NoMatch Then
                        If CStr(rsMain.Fields("속성").Value)(2) <> _DicRS.Fields("속성").Value Then
                            Continue For
                        End If
                        sName = "" & rsMain.Fields("명칭").Value
                        sSize = "" & rsMain.Fields("규격").Value
                        sUnit = "" & rsMain.Fields("단위").Value
                    Else
                        Continue For
                    End If
                End If

                _DicRS.Edit()
                _DicRS.Fields("명칭").Value = sName
                _DicRS.Fields("규격").Value = sSize
                _DicRS.Fields("단위").Value = sUnit
                _DicRS.Update(DAO.UpdateTypeEnum.dbUpdateRegular, False)

                nUpdated = nUpdated + 1
            Next b1

            bOK = True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Prinevik.PrinevikGeneral.gsProgress(Me, 100)
            aItem = Nothing
        End Try

        If Not rsMain Is Nothing Then rsMain.Close()
        rsMain = Nothing
        If Not dbMain Is Nothing Then dbMain.Close()
        dbMain = Nothing

        ' This version does not write to grid cells, so pfLoadDic reloads the grid under a wait
        ' cursor after the source database is closed.
        Me.Cursor = Cursors.WaitCursor
        Call pfLoadDic()
        Me.Cursor = Cursors.Default

        If bOK = True Then
            Prinevik.PrinevikGeneral.gsStatus(Me, "메인사전의 사전과 산목으로 갱신 완료! (" & nUpdated.ToString() & " 개)")
        End If
    End Sub

    Private Sub mnuEdit_MoveList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_MoveList.Click, cmsDic_MoveList.Click
        ' Nothing happens when the edit menu is disabled, when grdList has fewer than two rows
        ' beyond its fixed rows, or when grdDic has no selection.
        If mnuEdit.Enabled = False Then Exit Sub
        If grdList.Rows < grdList.FixedRows + 2 Then Exit Sub
        If grdDic.SelectedRows < 1 Then Exit Sub
        ' The key is reset before the dialog opens. A value other than -1 afterwards means the
        ' dialog set a choice, and only then is psMoveList called.
        _ChoiceListKey = -1
        Dim frm As New frmSelectList()
        frm.ShowDialog(Me)
        frm.Dispose()

        If _ChoiceListKey <> -1 Then
            Call psMoveList(_ChoiceListKey)
        End If
    End Sub                                          '리스트 이동


End Class
End Namespace
