' Refreshes name, size and unit in the form's dictionary from the 산출 table of a separate Access
' file, either for the rows selected in grdDic or for every dictionary entry with color 255. Both
' routines first delete a leftover .ldb lock file beside the source file, and treat a failed
' delete as the file being in use. They then open the source through DAO and seek each code in the
' source and in the dictionary recordset _DicRS, which is keyed by code and color. A record is
' copied only when the third character of the source 속성 equals the dictionary 속성. The source
' database is closed at the end, while _DicRS and the form's _DB are left open.
Imports System.Resources
Imports System.IO

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Microsoft.Office.Interop
Imports acadW = Autodesk.AutoCAD.Interop
Imports acadWApp = Autodesk.AutoCAD.Interop.AcadApplication
Imports C1.Win.C1FlexGrid.Classic
Imports cytalia.Common.Database


Namespace Sol
Partial Public Class frmSanEntryDic
    Inherits System.Windows.Forms.Form

    '산출에서 선택항목 갱신
    Private Sub psPickupRefreshBlock_FromMain(ByVal sFile As String)
        ' The lock file shares the source's folder and base name, so C:\a\job.mdb gives
        ' C:\a\job.ldb.
        Dim sFileDic As String = Path.GetDirectoryName(sFile) + "\" + _
                                    Path.GetFileNameWithoutExtension(sFile) + _
                                    ".ldb"

        ' If the delete throws, another process still holds the file, so the routine stops before
        ' trying to open it.
        If File.Exists(sFileDic) Then
            Try
                File.Delete(sFileDic)
            Catch ex As Exception
                MsgBox("'" + sFile + "' 파일이 사용중입니다.", _
                   MsgBoxStyle.Information, "산출사전 열기")
                Exit Sub
            End Try
        End If


        Dim _DB As Microsoft.Office.Interop.Access.Dao.Database = Nothing
        Dim _RS As Microsoft.Office.Interop.Access.Dao.Recordset = Nothing

        ' If either open fails, whatever did open is closed so the file is not left locked, and
        ' the routine returns.
        Try
            _DB = MDB.DaoDBEngine.OpenDatabase(sFile)
            _RS = _DB.OpenRecordset("산출")
        Catch ex As Exception
            If Not _RS Is Nothing Then
                _RS.Close()
            End If
            _RS = Nothing

            If Not _DB Is Nothing Then
                _DB.Close()
            End If
            _DB = Nothing

            MessageBox.Show(ex.Message, "산출 열기 오류!")
            Exit Sub
        End Try

        ' Both indexes must be set before Seek is called: the dictionary index takes two key
        ' values (code, color), the source's sIndex3 takes the code alone.
        _DicRS.Index = "자재코드색상"
        _RS.Index = "sIndex3"

        With Me.grdDic
            Dim iColCode As Integer = SolGrid.gfGridCol(Me.grdDic, "자재코드")
            Dim iColName As Integer = SolGrid.gfGridCol(Me.grdDic, "명칭")
            Dim iColSize As Integer = SolGrid.gfGridCol(Me.grdDic, "규격")
            Dim iColUnit As Integer = SolGrid.gfGridCol(Me.grdDic, "단위")
            Dim iColColor As Integer = SolGrid.gfGridCol(Me.grdDic, "색상")

            Dim s As String
            Dim scode As String, sColor As String

            Dim sName As String, sSize As String, sUnit As String

            Dim i As Integer, iSel As Integer, iR As Integer
            Dim arrSel() As Integer

            Dim cntChg As Integer = 0

            arrSel = SolGrid.gfGridSelectedRows(Me.grdDic)

            iSel = .SelectedRows
            ' iR holds the last percentage shown; starting at -1 makes the first pass always
            ' report.
            iR = -1
            Prinevik.PrinevikGeneral.gsProgress(Me, 0)

            ' Drawing is suspended while rows change and is restored in Finally, even after an
            ' error.
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
            Try


                For i = 0 To arrSel.Length - 1
                    ' The percentage is based on .SelectedRows: with 4 rows selected, i=0 gives
                    ' CInt(0.25*100)=25, and progress is pushed only when that number changes.
                    s = CInt((i + 1) / iSel * 100)
                    If s <> iR Then
                        Prinevik.PrinevikGeneral.gsProgress(Me, s)
                        iR = s
                    End If

                    ' s is reused here as the grid row number taken from arrSel.
                    s = arrSel(i)
                    scode = .TextMatrix(s, iColCode)
                    sColor = .TextMatrix(s, iColColor)

                    _RS.Seek("=", scode)
                    If _RS.NoMatch = False Then
                        _DicRS.Seek("=", scode, sColor)
                        If _DicRS.NoMatch = False Then
                            ' Only the character at index 2 of the source 속성 is compared with the
                            ' whole dictionary 속성; entries that differ are skipped and not
                            ' counted.
                            If _RS.Fields("속성").Value.Chars(2) = _DicRS.Fields("속성").Value Then
                                sName = "" & _RS.Fields("명칭").Value
                                sSize = "" & _RS.Fields("규격").Value
                                sUnit = "" & _RS.Fields("단위").Value

                                ' The record is written to the dictionary first, then the same
                                ' values are copied into the grid row so the view matches without
                                ' a reload.
                                _DicRS.Edit()
                                _DicRS.Fields("명칭").Value = sName
                                _DicRS.Fields("규격").Value = sSize
                                _DicRS.Fields("단위").Value = sUnit
                                _DicRS.Update(, False)

                                .TextMatrix(s, iColName) = sName
                                .TextMatrix(s, iColSize) = sSize
                                .TextMatrix(s, iColUnit) = sUnit

                                cntChg += 1
                            End If
                        End If
                    End If
                Next i

                ' This sits inside the Try, so the count is reported only when every selected row
                ' was processed.
                Prinevik.PrinevikGeneral.gsStatus(Me, "공사의 산출로 갱신 완료! (" & cntChg.ToString & " 개)")
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally

                Prinevik.PrinevikGeneral.gsProgress(Me, 100)
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
            End Try
        End With

        ' This runs after the Try, so the source is closed whether the loop finished or failed.
        If Not _RS Is Nothing Then
            _RS.Close()
        End If
        _RS = Nothing

        If Not _DB Is Nothing Then
            _DB.Close()
        End If
        _DB = Nothing
    End Sub

    '공사의 산출 전체 갱신
    Private Sub psPickupRefreshAll_FromMain(ByVal sFile As String)
        Dim bProgress As Boolean

        Dim sFileDic As String = Path.GetDirectoryName(sFile) + "\" + _
                                            Path.GetFileNameWithoutExtension(sFile) + _
                                            ".ldb"

        If File.Exists(sFileDic) Then
            Try
                File.Delete(sFileDic)
            Catch ex As Exception
                MsgBox("'" + sFile + "' 파일이 사용중입니다.", _
                   MsgBoxStyle.Information, "산출사전 열기")
                Exit Sub
            End Try
        End If


        Dim _DB As Microsoft.Office.Interop.Access.Dao.Database = Nothing
        Dim _RS As Microsoft.Office.Interop.Access.Dao.Recordset = Nothing
        Dim iColor As Integer
        Dim sSQL As String
        Dim _Rows As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim vRes(,) As Object
        Dim iR As Integer

        Try
            _DB = MDB.DaoDBEngine.OpenDatabase(sFile)
            _RS = _DB.OpenRecordset("산출")
        Catch ex As Exception
            If Not _RS Is Nothing Then
                _RS.Close()
            End If
            _RS = Nothing

            If Not _DB Is Nothing Then
                _DB.Close()
            End If
            _DB = Nothing

            MessageBox.Show(ex.Message, "산출 열기 오류!")
            Exit Sub
        End Try

        ' Only dictionary entries with color 255 are refreshed, and the same value serves as the
        ' color key for the dictionary Seek.
        iColor = 255

        sSQL = "Select 자재코드 From 사전 Where 색상=" & iColor
        ' Me._DB is the form's dictionary database, not the local _DB that holds the source file.
        _Rows = Me._DB.OpenRecordset(sSQL)
        iR = _Rows.RecordCount

        ' On an empty result, everything opened is closed and the user is told there is nothing to
        ' update.
        If iR = 0 Then
            If Not _RS Is Nothing Then
                _RS.Close()
            End If
            _RS = Nothing

            If Not _DB Is Nothing Then
                _DB.Close()
            End If
            _DB = Nothing

            _Rows.Close()
            _Rows = Nothing
            MessageBox.Show("업데이트할 대상 레코드가 없습니다.")
            Exit Sub
        End If

        ' DAO's RecordCount covers only visited records until MoveLast, so the count is read again
        ' after moving to the end and back. GetRows then returns every code as a field-by-row
        ' array, so vRes(0, i) is the code of row i.
        _Rows.MoveLast()
        _Rows.MoveFirst()
        iR = _Rows.RecordCount
        vRes = _Rows.GetRows(iR)
        _Rows.Close()
        _Rows = Nothing

        Me._DicRS.Index = "자재코드색상"
        _RS.Index = "sIndex3"

        Dim scode As String

        Dim sName As String, sSize As String, sUnit As String
        Dim i As Integer, s As Integer
        Dim iSel As Integer
        Dim cntChg As Integer = 0

        iSel = -1
        Prinevik.PrinevikGeneral.gsProgress(Me, 0)

        Try
            For i = 0 To iR - 1
                ' Same throttling as the selection routine: with iR = 4, i=0 reports 25, and
                ' repeated values are not pushed again.
                s = CInt((i + 1) / iR * 100)
                If s <> iSel Then
                    Prinevik.PrinevikGeneral.gsProgress(Me, s)
                    iSel = s
                End If

                scode = vRes(0, i)

                _RS.Seek("=", scode)
                If _RS.NoMatch = False Then
                    Me._DicRS.Seek("=", scode, iColor)
                    If _DicRS.NoMatch = False Then
                        ' This is the same rule as in the selection routine, written as a double
                        ' negative: proceed only when the third character of the source 속성 equals
                        ' the dictionary 속성.
                        If Not (CStr(_RS.Fields("속성").Value).Chars(2) <> _DicRS.Fields("속성").Value) Then
                            sName = "" & _RS.Fields("명칭").Value
                            sSize = "" & _RS.Fields("규격").Value
                            sUnit = "" & _RS.Fields("단위").Value

                            _DicRS.Edit()
                            _DicRS.Fields("명칭").Value = sName
                            _DicRS.Fields("규격").Value = sSize
                            _DicRS.Fields("단위").Value = sUnit
                            _DicRS.Update(, False)

                            cntChg += 1
                        End If
                    End If
                End If
            Next i
            ' This is set only if the loop finishes without an exception; it decides whether the
            ' final status message appears.
            bProgress = True
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally

            Prinevik.PrinevikGeneral.gsProgress(Me, 100)
            vRes = Nothing
        End Try

        If Not _RS Is Nothing Then
            _RS.Close()
        End If
        _RS = Nothing

        If Not _DB Is Nothing Then
            _DB.Close()
        End If
        _DB = Nothing

        ' The grid is not touched in the loop, so the dictionary is reloaded afterwards under a
        ' wait cursor to show the new values.
        Me.Cursor = Cursors.WaitCursor
        pfLoadDic()
        Me.Cursor = Cursors.Default

        If bProgress Then
            Prinevik.PrinevikGeneral.gsStatus(Me, "공사의 산출로 갱신 완료! (" & cntChg.ToString & " 개)")
        End If
    End Sub
End Class
End Namespace
