' Deletes entries from the dictionary and imports material codes into it from another dictionary
' database. The form pairs a list grid (grdList) with a dictionary grid (grdDic) backed by the
' shared _DicRS recordset. Deletion looks up each selected grdDic row in _DicRS by material code
' and colour, then either removes the grid rows or reloads the grid. The tool-menu handlers check
' that mnuTool is enabled, ask for a file and pass it to psPickup_SolData or a refresh routine.
' Importing adds each missing code under the current list key with colour 0, then re-sorts and
' reloads grdDic; both paths clear _IsSorted_Dic after changing data.
Imports Microsoft.VisualBasic.ApplicationServices
Imports Microsoft.VisualBasic.Logging
Imports Microsoft.VisualBasic.Devices
Imports acadApp = Autodesk.AutoCAD.Interop.AcadApplication
Imports acadDoc = Autodesk.AutoCAD.Interop.AcadDocument
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.Common
Imports System.Drawing.Printing
Imports System.Drawing.Printing.PrintDocument
Imports cytalia.Common.Database.SolData
Imports SDS

Namespace Sol
Partial Public Class frmSanEntryDic
    Inherits System.Windows.Forms.Form

#Region "사전 관련"
#Region "사전목록 삭제"
    ''' <summary>
    ''' Deletes the selected dictionary rows after confirmation, with a bulk SQL path when every
    ''' data row is selected and a per-row Seek path otherwise.
    ''' </summary>
    Private Sub psDeleteDic()
        Dim sMatCode As String
        Dim iColorValue As Integer

        Dim iMatCode, iColor As Integer
        Dim iRow As Integer
        Dim iRows() As Integer
        Dim iR As Integer
        Dim iR2 As Integer
        Dim iProgress As Integer
        Dim iOldProgress As Integer

        With grdDic
            ' A grid with only header rows has nothing to delete, so no prompt is shown.
            If .Rows = .FixedRows Then Exit Sub

            If MessageBox.Show("선택한 항목을 삭제하시겠습니까?", "선택한 항목 삭제", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub

            ' Seek searches on the fields of the current index, so the index must be set first;
            ' the key is material code followed by colour.
            _DicRS.Index = "자재코드색상"

            iMatCode = gfGridCol(grdDic, "자재코드")
            iColor = gfGridCol(grdDic, "색상")

            iR = .SelectedRows

            ' For example, with Rows=51 and FixedRows=1, selecting all 50 data rows takes this
            ' branch. It deletes every record for the list key in one statement instead of seeking
            ' each row.
            If iR = .Rows - .FixedRows Then
                Dim iCls As Integer
                Dim iList As Integer
                Dim sSQL As String

                iCls = gfGridCol(grdDic, "목록키")

                ' The list key comes from the current row of grdList, not from grdDic.
                iList = grdList.TextMatrix(grdList.Row, iCls)

                sSQL = "Delete * From 사전 Where 목록키=" & iList

                Try
                    _DB.Execute(sSQL)
                    ' The grid is cut back to its header rows without reloading, because every
                    ' data row was selected.
                    .Rows = .FixedRows
                    _IsSorted_Dic = False
                Catch Ex As Exception
                    MessageBox.Show(Ex.Message)

                End Try
            Else
                ' gGridListing stays set during the loop and is cleared in Finally, so an
                ' exception cannot leave it set.
                gGridListing = True

                iRows = gfGridSelectedRows(grdDic)
                iR2 = 0
                iProgress = 0 : iOldProgress = -1
                gsProgress(Me, 0)

                Try
                    For Each iRow In iRows
                        iR2 = iR2 + 1
                        ' The Double result is stored in an Integer. With 3 rows selected, the
                        ' first row gives 1/3*100 = 33.3, stored as 33. The bar is only redrawn
                        ' when this whole percent changes.
                        iProgress = iR2 / iR * 100
                        If iProgress <> iOldProgress Then
                            gsProgress(Me, iProgress)
                            iOldProgress = iProgress
                        End If

                        sMatCode = .TextMatrix(iRow, iMatCode)
                        ' The colour cell text is converted to Integer implicitly; text that is
                        ' not numeric throws, and the Catch then stops deleting the remaining
                        ' rows.
                        iColorValue = .TextMatrix(iRow, iColor)

                        _DicRS.Seek("=", sMatCode, iColorValue)

                        ' A row with no matching record is skipped here, but the small-selection
                        ' branch below still removes it from the grid.
                        If Not _DicRS.NoMatch Then _DicRS.Delete()
                    Next

                    _IsSorted_Dic = False
                Catch Ex As Exception
                    MessageBox.Show(Ex.Message)

                Finally
                    gGridListing = False
                    gsProgress(Me, 100)

                End Try

                ' More than 1000 selected rows are handled by reloading the whole grid rather than
                ' calling RemoveItem once per row.
                If iRows.Length > 1000 Then
                    Dim iOldRow As Integer = .Row

                    psSortSeq(grdDic)
                    pfLoadDic()
                    _IsSorted_Dic = False
                    psSortSeq(grdDic)

                    ' If the current row falls among the header rows and data rows remain, the
                    ' first data row is selected; otherwise the current row stays selected.
                    iRow = .Row
                    If iRow < .FixedRows Then
                        If .Rows > .FixedRows Then
                            .Row = .FixedRows
                            .Select(.Row, .Col)
                        End If
                    Else
                        .Select(iRow, .Col)
                    End If
                Else
                    gGridListing = True

                    ' Redraw is suspended while rows are removed and restored afterwards.
                    .Redraw = RedrawSettings.flexRDNone

                    For Each iRow In iRows
                        .RemoveItem(iRow)
                    Next

                    .Redraw = RedrawSettings.flexRDDirect
                    gGridListing = False

                    iRow = .Row
                    If iRow < .FixedRows Then
                        If .Rows > .FixedRows Then
                            .Row = .FixedRows
                            .Select(.Row, .Col)
                        End If
                    Else
                        .Select(iRow, .Col)
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Deletes the selected rows from _DicRS and grdDic in a single pass. A grid row is removed
    ''' only when its record was found and deleted, and there is no bulk path or progress reporting.
    ''' </summary>
    Private Sub psDeleteDic_old()
        Dim sMatCode As String
        Dim iColorValue As Integer

        Dim iMatCode, iColor As Integer
        Dim iRow As Integer
        Dim iRow0 As Integer

        With grdDic
            If .Rows = .FixedRows Then Exit Sub

            If MessageBox.Show("선택한 항목을 삭제하시겠습니까?", "선택한 항목 삭제", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then Exit Sub

            gGridListing = True

            .Redraw = RedrawSettings.flexRDNone

            _DicRS.Index = "자재코드색상"

            iMatCode = gfGridCol(grdDic, "자재코드")
            iColor = gfGridCol(grdDic, "색상")

            ' gfGridSelectedRows is evaluated once, before the loop starts removing rows.
            For Each iRow In gfGridSelectedRows(grdDic)
                sMatCode = .TextMatrix(iRow, iMatCode)
                iColorValue = .TextMatrix(iRow, iColor)

                _DicRS.Seek("=", sMatCode, iColorValue)

                If Not _DicRS.NoMatch Then
                    _DicRS.Delete()
                    .RemoveItem(iRow)
                End If
            Next

            _IsSorted_Dic = False

            .Redraw = RedrawSettings.flexRDDirect
            gGridListing = False

            iRow0 = .Row
            If iRow0 < .FixedRows Then
                If .Rows > .FixedRows Then
                    .Row = .FixedRows
                    .Select(.Row, .Col)
                End If
            Else
                .Select(iRow0, .Col)
            End If
        End With
    End Sub
#End Region
#Region "사전목록의 툴 메뉴"
    ''' <summary>
    ''' Imports survey codes from a Main file into the list selected in grdList; a selected list row
    ''' is required because the import takes its list key from it.
    ''' </summary>
    Private Sub mnuTool_PickupSanFromMain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTool_PickupSanFromMain.Click
        If mnuTool.Enabled = False Then Exit Sub

        With grdList
            If .Row < .FixedRows Then
                MsgBox("목록이 없습니다.")
                Return
            End If
        End With

        Dim sFile As String
        sFile = gfGetOpenFile(gOpenFileKind.Main)
        ' An empty path ends the handler before any status text or import.
        If sFile.Length = 0 Then Exit Sub

        gsStatus(Me, "공사 산출을지에서 산목 가져오기...")

        ' False selects the Main-file table names inside psPickup_SolData.
        psPickup_SolData(sFile, False, _PickupKindEnum.San)

        gsStatus(Me, "완료!")
    End Sub

    ''' <summary>
    ''' Like the survey pickup, but imports item codes (attribute character 3 or 5) from the Main
    ''' file.
    ''' </summary>
    Private Sub mnuTool_PickupItemFromMain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTool_PickupItemFromMain.Click
        If mnuTool.Enabled = False Then Exit Sub

        With grdList
            If .Row < .FixedRows Then
                MsgBox("목록이 없습니다.")
                Return
            End If
        End With

        Dim sFile As String
        sFile = gfGetOpenFile(gOpenFileKind.Main)
        If sFile.Length = 0 Then Exit Sub

        gsStatus(Me, "공사 산출을지에서 자재 가져오기...")

        psPickup_SolData(sFile, False, _PickupKindEnum.ItemAndList)

        gsStatus(Me, "완료!")
    End Sub

    ''' <summary>
    ''' Unlike the block refresh, this needs no selected grdDic row: every colour-255 entry is
    ''' refreshed.
    ''' </summary>
    Private Sub mnuTool_RefreshAllFromMain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTool_RefreshAllFromMain.Click
        ' No grdList row check is made here.
        If mnuTool.Enabled = False Then Exit Sub


        Dim sFile As String
        sFile = gfGetOpenFile(gOpenFileKind.Main)
        If sFile.Length = 0 Then Exit Sub

        gsStatus(Me, "공사의 산출로 전체 갱신하기...")

        psPickupRefreshAll_FromMain(sFile)
    End Sub

    Private Sub mnuTool_RefreshBlockFromMain_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTool_RefreshBlockFromMain.Click
        If mnuTool.Enabled = False Then Exit Sub
        ' Block refresh requires a current data row in grdDic.
        If grdDic.Row < grdDic.FixedRows Then Exit Sub

        Dim sFile As String
        sFile = gfGetOpenFile(gOpenFileKind.Main)
        If sFile.Length = 0 Then Exit Sub

        gsStatus(Me, "공사의 산출로 블록 갱신하기...")

        psPickupRefreshBlock_FromMain(sFile)
    End Sub

    ''' <summary>
    ''' Same as the Main survey pickup, but True makes psPickup_SolData read the MainSub tables and
    ''' path filter.
    ''' </summary>
    Private Sub mnuTool_PickupSanFromMainSub_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTool_PickupSanFromMainSub.Click
        If mnuTool.Enabled = False Then Exit Sub

        With grdList
            If .Row < .FixedRows Then
                MsgBox("목록이 없습니다.")
                Return
            End If
        End With

        Dim sFile As String
        sFile = gfGetOpenFile(gOpenFileKind.MainSub)
        If sFile.Length = 0 Then Exit Sub

        gsStatus(Me, "메인사전 산목에서 산목 가져오기...")

        psPickup_SolData(sFile, True, _PickupKindEnum.San)

        gsStatus(Me, "완료!")
    End Sub

    ''' <summary>
    ''' Imports item codes from a MainSub file's 사전 table into the selected list.
    ''' </summary>
    Private Sub mnuTool_PickupItemFromMainSub_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTool_PickupItemFromMainSub.Click
        If mnuTool.Enabled = False Then Exit Sub

        With grdList
            If .Row < .FixedRows Then
                MsgBox("목록이 없습니다.")
                Return
            End If
        End With

        Dim sFile As String
        sFile = gfGetOpenFile(gOpenFileKind.MainSub)
        If sFile.Length = 0 Then Exit Sub

        gsStatus(Me, "메인사전 사전에서 자재 가져오기...")

        psPickup_SolData(sFile, True, _PickupKindEnum.ItemAndList)

        gsStatus(Me, "완료!")
    End Sub

    ''' <summary>
    ''' Full refresh from a MainSub file, also without a grdList row check.
    ''' </summary>
    Private Sub mnuTool_RefreshAllFromMainSub_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTool_RefreshAllFromMainSub.Click
        If mnuTool.Enabled = False Then Exit Sub


        Dim sFile As String
        sFile = gfGetOpenFile(gOpenFileKind.MainSub)
        If sFile.Length = 0 Then Exit Sub

        gsStatus(Me, "메인사전으로 전체 갱신하기...")

        psPickupRefreshAll_FromMainSub(sFile)
    End Sub

    ''' <summary>
    ''' Block refresh from a MainSub file, requiring a current grdDic data row.
    ''' </summary>
    Private Sub mnuTool_RefreshBlockFromMainSub_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTool_RefreshBlockFromMainSub.Click
        If mnuTool.Enabled = False Then Exit Sub
        If grdDic.Row < grdDic.FixedRows Then Exit Sub

        Dim sFile As String
        sFile = gfGetOpenFile(gOpenFileKind.MainSub)
        If sFile.Length = 0 Then Exit Sub

        gsStatus(Me, "메인사전으로 블록 갱신하기...")

        psPickupRefreshBlock_FromMainSub(sFile)
    End Sub

    ''' <summary>
    ''' Opens the chosen database, collects its distinct material codes of the requested kind and
    ''' adds each one missing from _DicRS under the current list key with colour 0. It always ends
    ''' by re-sorting and reloading grdDic.
    ''' </summary>
    Private Sub psPickup_SolData(ByVal sFile As String, ByVal IsMainSub As Boolean, ByVal PickupKind As _PickupKindEnum)
        Dim sLDBFIle As String

        ' The Access lock file sits beside the database with the same base name; for example,
        ' C:\a\job.mdb gives C:\a\job.ldb.
        sLDBFIle = System.IO.Path.GetDirectoryName(sFile) & "\" & System.IO.Path.GetFileNameWithoutExtension(sFile) & ".ldb"

        ' A leftover lock file is deleted. If another process holds it, Delete throws and the
        ' import stops with an "in use" message.
        If System.IO.File.Exists(sLDBFIle) Then
            Try
                System.IO.File.Delete(sLDBFIle)
            Catch ex As Exception
                MsgBox("'" & sFile & "' 파일이 사용중입니다.", MsgBoxStyle.Information, "산출사전 열기")
                Exit Sub

            End Try
        End If

        Dim sTbl As String

        ' Survey pickups read 산목 from a MainSub file and 산출 from a Main file; item pickups read 사전
        ' from either.
        If IsMainSub Then
            Select Case PickupKind
                Case _PickupKindEnum.San
                    sTbl = "산목"

                Case _PickupKindEnum.ItemAndList
                    sTbl = "사전"

                Case Else
                    Exit Sub

            End Select
        Else
            Select Case PickupKind
                Case _PickupKindEnum.San
                    sTbl = "산출"

                Case _PickupKindEnum.ItemAndList
                    sTbl = "사전"

                Case Else
                    Exit Sub

            End Select
        End If

        Dim db As Microsoft.Office.Interop.Access.Dao.Database = Nothing
        Dim rs As Recordset = Nothing


        Try
            db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(sFile)
            ' Opening the table confirms it exists before querying. On failure, whatever was
            ' opened is closed before the error is shown.
            rs = db.OpenRecordset(sTbl)

        Catch ex As Exception
            Try
                If rs IsNot Nothing Then rs.Close()
                rs = Nothing

                If db IsNot Nothing Then db.Close()
                db = Nothing
            Catch e As Exception
                rs = Nothing
                db = Nothing
            End Try

            MessageBox.Show(ex.Message, sTbl & " 열기 오류!")
            Exit Sub

        End Try

        ' Only the probe recordset is closed; db stays open for the query and the lookup below.
        rs.Close()
        rs = Nothing

        Dim sSQL As String = ""
        Dim iCS As Integer
        Dim iCE As Integer


        If IsMainSub Then
            Select Case PickupKind
                Case _PickupKindEnum.San
                    ' MID(속성,3,1) is the third attribute character. MainSub pickups also require
                    ' 경로명 to be exactly 17 characters, and Group By gives one sorted row per code.
                    sSQL = "Select 자재코드 From " & sTbl & " Where MID(속성,3,1)='4' And Len(경로명)=17 Group By 자재코드 Order By 자재코드"

                Case _PickupKindEnum.ItemAndList
                    sSQL = "Select 자재코드 From " & sTbl & " Where (MID(속성,3,1)='3' OR MID(속성,3,1)='5') And Len(경로명)=17 Group By 자재코드 Order By 자재코드"

            End Select
        Else
            Select Case PickupKind
                Case _PickupKindEnum.San
                    sSQL = "Select 자재코드 From " & sTbl & " Where MID(속성,3,1)='4' Group By 자재코드 Order By 자재코드"

                Case _PickupKindEnum.ItemAndList
                    sSQL = "Select 자재코드 From " & sTbl & " Where MID(속성,3,1)='3' OR MID(속성,3,1)='5' Group By 자재코드 Order By 자재코드"

            End Select
        End If


        rs = db.OpenRecordset(sSQL)

        iCS = rs.RecordCount
        iCE = iCS - 1

        ' An empty result exits here, before MoveLast, which raises an error on a recordset with
        ' no records.
        If iCE = -1 Then
            rs.Close()
            rs = Nothing

            db.Close()
            db = Nothing

            Exit Sub
        End If

        ' RecordCount only counts the rows visited so far, so MoveLast makes it the full count
        ' before GetRows reads every code.
        rs.MoveLast() : rs.MoveFirst()
        iCS = rs.RecordCount
        iCE = iCS - 1

        Dim oaRS(,) As Object
        ' GetRows returns an array indexed by field and then by row; only 자재코드 is selected, so
        ' each code is oaRS(0, iC).
        oaRS = rs.GetRows(iCE + 1)

        rs.Close()
        rs = Nothing

        With grdDic
            Dim iCol As Integer
            Dim iColor As Integer
            Dim iDic As Recordset
            Dim sMatCode As String
            Dim iList As Integer
            Dim iRow0 As Integer
            Dim iC As Integer
            Dim iR As Integer
            Dim iR2 As Integer
            Dim iProgress As Integer
            Dim iOldProgress As Integer
            Dim sName As String
            Dim sSpec As String
            Dim sUnit As String
            Dim sEleCode As String
            Dim cAttr As Char

            iCol = gfGridCol(grdDic, "목록키")
            iList = grdList.TextMatrix(grdList.Row, iCol)

            ' Inserts start just below the current grdDic row, or at the first data row if none is
            ' current. iRow0 advances after each insert, so imported rows keep the query's order.
            iRow0 = .Row

            If iRow0 < .FixedRows Then
                iRow0 = .FixedRows
            Else
                iRow0 = iRow0 + 1
            End If


            ' Every imported entry gets colour 0, which is also the second part of the 자재코드색상 key
            ' used to detect existing entries.
            iColor = 0

            iDic = db.OpenRecordset(sTbl)

            ' The source table is searched by code on its sIndex3 index; the record Seek finds
            ' supplies the name, spec, unit and attribute.
            iDic.Index = "sIndex3"
            _DicRS.Index = "자재코드색상"

            .Redraw = RedrawSettings.flexRDNone

            iR = 0
            iR2 = iCE + 1
            iOldProgress = -1
            gsProgress(Me, 0)

            Try
                For iC = 0 To iCE
                    iR = iR + 1
                    ' With 8 codes, the second code gives 2/8*100 = 25 percent.
                    iProgress = iR / iR2 * 100
                    If iProgress <> iOldProgress Then
                        gsProgress(Me, iProgress)
                        iOldProgress = iProgress
                    End If


                    sMatCode = oaRS(0, iC)

                    iDic.Seek("=", sMatCode)

                    If Not iDic.NoMatch Then
                        ' Prefixing an empty string turns each field value into a string.
                        sName = "" & iDic.Fields("명칭").Value
                        sSpec = "" & iDic.Fields("규격").Value
                        sUnit = "" & iDic.Fields("단위").Value
                        sEleCode = sMatCode

                        ' Chars(2) is the same third character the query filtered on, and only
                        ' that character is stored as the new 속성.
                        cAttr = CStr(iDic.Fields("속성").Value).Chars(2)

                        _DicRS.Seek("=", sEleCode, iColor)

                        ' A code that already exists with colour 0 is skipped, so repeating an
                        ' import adds no duplicates.
                        If _DicRS.NoMatch Then
                            _DicRS.AddNew()
                            _DicRS.Fields("목록키").Value = iList
                            _DicRS.Fields("자재코드").Value = sMatCode
                            _DicRS.Fields("명칭").Value = sName
                            _DicRS.Fields("규격").Value = sSpec
                            _DicRS.Fields("단위").Value = sUnit
                            _DicRS.Fields("요소").Value = sEleCode
                            _DicRS.Fields("색상").Value = iColor
                            _DicRS.Fields("산식").Value = ""
                            _DicRS.Fields("속성").Value = cAttr.ToString
                            _DicRS.Update()

                            ' The grid row text is tab-separated with an empty first cell, the
                            ' values just written, an empty 산식 and a trailing "0".
                            .AddItem(vbTab & iList & vbTab & sMatCode & vbTab & sName & vbTab & sSpec & vbTab & sUnit & vbTab & sEleCode & vbTab & iColor & vbTab & vbTab & cAttr.ToString & vbTab & "0", iRow0)

                            iRow0 = iRow0 + 1
                        End If
                    End If
                Next

            Catch Ex As Exception
                ' An exception stops the loop, but records already written by Update stay in the
                ' dictionary.
                MessageBox.Show(Ex.Message)

            Finally
                gsProgress(Me, 100)

                .Redraw = RedrawSettings.flexRDDirect

                oaRS = Nothing

                iDic.Close()
                iDic = Nothing

                db.Close()
                db = Nothing

                ' Finally always closes the source database and reloads the sorted grid, so grdDic
                ' reflects _DicRS after both success and failure.
                Me.Cursor = Cursors.WaitCursor
                _IsSorted_Dic = False
                psSortSeq(grdDic)
                pfLoadDic()
                Me.Cursor = Cursors.Default

            End Try
        End With
    End Sub
#End Region
#End Region


End Class
End Namespace
