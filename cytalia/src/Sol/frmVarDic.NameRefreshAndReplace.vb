' Manages the formula tab's tool and edit menu actions: it refreshes formula names and parts from
' an external calculation dictionary database, toggles a sort check, and runs find/replace over
' the selected rows of one of four grids. For replace, mnuEdit_Replace_Click checks the grid named
' by ReplaceSource, sets ReplaceField and opens frmReplace modally. That dialog calls back into
' pgsReplace, which dispatches to a per-grid routine that writes to both the recordset and the
' grid cell. The dictionary refresh and psDiaplaySanDic use the same index seek and exact-element
' check to find a dictionary entry. Option Strict Off is what allows the late-bound sender.Name
' and the implicit string-to-number conversions below.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports cytalia.Common.Database
Imports cytalia.RalriLia.mRalriLiaAutoCAD

Namespace Sol
Partial Public Class frmVarDic
    Inherits System.Windows.Forms.Form


    'Tab4->(Formula)에 (mnuTool)도구메뉴의 (mnuTool_FormulaNameRefreshBySanEntryDic)산출사전(규격+단위)으로 산식(명칭) 갱신 메뉴항목 선택 시 처리
    'Tab4->(Formula)에 (mnuTool)도구메뉴의 (mnuTool_FormulaNameRefreshBySanEntryDicPlus)산출사전(명칭+규격+단위)으로 산식(명칭) 갱신 메뉴항목 선택 시 처리
    'Tab4->(Formula)에 (mnuTool)도구메뉴의 (mnuTool_FormulaPartNameRefreshBySanEntryDic)산출사전(명칭/규격+단위)으로 산식(부위/명칭) 갱신 메뉴항목 선택 시 처리
    Private Sub mnuTool_FormulaNameRefreshBySanEntryDic_Click(sender As Object, e As EventArgs) Handles mnuTool_FormulaNameRefreshBySanEntryDic.Click, mnuTool_FormulaNameRefreshBySanEntryDicPlus.Click, mnuTool_FormulaPartNameRefreshBySanEntryDic.Click
        ' Returns early when the Tool menu is disabled, so none of the three menu items can run
        ' the refresh.
        If mnuTool.Enabled = False Then Exit Sub
        Dim sCaption, sSanDicFile As String
        Dim nProc As Integer

        ' One handler serves three menu items. sender is an Object, so .Name is late-bound, and
        ' the mode number 1 to 3 is later passed to gsGetSanDicEntryPartName to choose which
        ' dictionary fields build the name and part.
        Select Case sender.Name
            Case mnuTool_FormulaNameRefreshBySanEntryDic.Name
                '산출사전(규격+단위)으로 산식(명칭) 갱신
                nProc = 1
                sCaption = "산출사전(규격+단위)으로 산식(명칭) 갱신"
            Case mnuTool_FormulaNameRefreshBySanEntryDicPlus.Name
                '산출사전(명칭+규격+단위)으로 산식(명칭) 갱신
                nProc = 2
                sCaption = "산출사전(명칭+규격+단위)으로 산식(명칭) 갱신"
            Case mnuTool_FormulaPartNameRefreshBySanEntryDic.Name
                '산출사전(명칭/규격+단위)으로 산식(부위/명칭) 갱신
                nProc = 3
                sCaption = "산출사전(명칭/규격+단위)으로 산식(부위/명칭) 갱신"
            Case Else
                Exit Sub
        End Select

        ' Nothing is opened or changed unless the user confirms with OK.
        If MessageBox.Show("실행하시겠습니까?", sCaption, MessageBoxButtons.OKCancel) <> Windows.Forms.DialogResult.OK Then Exit Sub

        '최근 기본설정에서 가져오기
        sSanDicFile = gfGetSanDicFile()
        ' An empty path from the saved settings ends the command silently, with no message.
        If sSanDicFile.Length = 0 Then Exit Sub

        '================================================
        '산출사전 연결-s
        Dim SanDic_MDB As Microsoft.Office.Interop.Access.Dao.Database = Nothing
        Dim SanDic_RS As Microsoft.Office.Interop.Access.Dao.Recordset = Nothing

        ' If opening the database or the "사전" table fails, whatever was opened is closed and the
        ' error text is shown before leaving.
        Try
            SanDic_MDB = MDB.DaoDBEngine.OpenDatabase(sSanDicFile)
            SanDic_RS = SanDic_MDB.OpenRecordset("사전")
        Catch ex As Exception
            If SanDic_RS IsNot Nothing Then SanDic_RS.Close()
            If SanDic_MDB IsNot Nothing Then SanDic_MDB.Close()
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try
        '산출사전 연결-e
        '================================================

        SanDic_RS.Index = "요소색상"

        ' The status text depends on the mode: modes 1 and 2 update names only, and mode 3 updates
        ' the part and the name.
        Select Case nProc
            Case 1, 2
                gsStatus(Me, "명칭 갱신...")
            Case 3
                gsStatus(Me, "부위/명칭 갱신...")
            Case Else
        End Select
        Dim nUpdateCount As Integer = 0
        With _FormulaRS
            .Index = "키"
            ' MoveFirst is called only when records exist; on an empty recordset EOF is already
            ' true and the loop body never runs.
            If MDB.HasRecord(_FormulaRS) Then .MoveFirst()
            Do While .EOF = False
                ' Concatenating with "" turns a Null field into an empty string, so rows with a
                ' blank or Null element are skipped.
                Dim sElement As String = "" & .Fields("요소").Value
                If sElement.Trim.Length = 0 Then
                    .MoveNext()
                    Continue Do
                End If
                '산출사전 READ (요소로)
                SanDic_RS.Seek(">=", sElement, -1)
                ' Seek ">=" on the "요소색상" index takes the element plus the second key value -1 and
                ' lands on the first entry at or after that key; NoMatch means no such entry
                ' exists.
                If SanDic_RS.NoMatch Then
                    .MoveNext()
                    Continue Do
                End If
                '완전히 일치하지 않아도 (요소만 일치하면(키값)) 갱신
                If SanDic_RS.Fields("요소").Value <> sElement Then
                    .MoveNext()
                    Continue Do
                End If
                ' Any failure while building or saving one row is swallowed; that row is left as
                ' it was and is not counted.
                Try
                    '산출사전에서 이름을 가져와야 한다.
                    '선행개체명(부위)가 있으면 반환한다.
                    Dim sCurName As String = ""
                    Dim sCurBuwi As String = ""
                    ' The element and the dictionary's name, spec and unit go in, and the part and
                    ' name read back from sCurBuwi and sCurName afterward are what get written.
                    gsGetSanDicEntryPartName(nProc,
                                             sElement,
                                             SanDic_RS.Fields("명칭").Value,
                                             SanDic_RS.Fields("규격").Value,
                                             SanDic_RS.Fields("단위").Value,
                                             sCurBuwi,
                                             sCurName)
                    ' bHasBuwi is True when the part is Nothing or empty, because = treats Nothing
                    ' as "". In that case 부위 is left unchanged and only 명칭 is overwritten.
                    Dim bHasBuwi As Boolean = If(sCurBuwi = Nothing, True, False)
                    .Edit()
                    If Not bHasBuwi Then .Fields("부위").Value = sCurBuwi
                    .Fields("명칭").Value = sCurName
                    .Update()
                    ' The count drives both the reload decision and the final status message.
                    nUpdateCount += 1
                Catch ex As Exception
                End Try
                .MoveNext()
            Loop
        End With

        ' The dictionary is closed only after the loop, because every row's seek uses the same
        ' open recordset.
        SanDic_RS.Close()
        SanDic_RS = Nothing
        SanDic_MDB.Close()
        SanDic_MDB = Nothing

        '리프레시 (물어보지 않고 무조건 리프레시한다.)
        If nUpdateCount > 0 Then pfLoadFormula()

        ' The closing status reports how many formula rows were updated.
        Select Case nProc
            Case 1, 2
                gsStatus(Me, "명칭 갱신완료! (" & nUpdateCount.ToString & " 개)")
            Case 3
                gsStatus(Me, "부위/명칭 갱신완료! (" & nUpdateCount.ToString & " 개)")
            Case Else
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Only the check state flips here; any sorting that depends on it is driven by code that reads
    ''' the checked value.
    ''' </summary>
    Private Sub mnuEdit_IsUseSort_Click(sender As Object, e As EventArgs) Handles mnuEdit_IsUseSort.Click
        If mnuEdit.Enabled = False Then Exit Sub
        mnuEdit_IsUseSort.Checked = Not mnuEdit_IsUseSort.Checked
    End Sub

    'Edit(E)->Replace(R) 메뉴항목 선택시 처리
    Private Sub mnuEdit_Replace_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuEdit_Replace.Click

        '======================================
        '메뉴활성화 체크 조건
        If mnuEdit.Enabled = False Then Exit Sub
        '======================================

        Select Case ReplaceSource
            ' ReplaceSource holds the Name of the grid chosen as the replace target. Every case
            ' requires at least one selected row and sets the ReplaceField text for that source.
            Case grdClass.Name
                If grdClass.SelectedRows < 1 Then Exit Sub

                ReplaceField = "분류"

            Case grdList.Name
                If grdList.SelectedRows < 1 Then Exit Sub

                ReplaceField = "목록"

            Case grdVar.Name
                If grdVar.SelectedRows < 1 Then Exit Sub

                ' Row 0's cell data in the current column holds the database field name, the same
                ' value the replace routines use as the field to update.
                Dim sHead As String = grdVar.Cell(CellPropertySettings.flexcpData, 0, grdVar.Col)
                ReplaceField = "테이블: & 변수, 필드: " & sHead

            Case grdFormula.Name
                If grdFormula.SelectedRows < 1 Then Exit Sub

                Dim sHead As String = grdFormula.Cell(CellPropertySettings.flexcpData, 0, grdFormula.Col)
                ReplaceField = "테이블: & 산식, 필드: " & sHead

            Case Else
                MessageBox.Show("영역을 선택하세요!", "문자열 바꾸기")
                Exit Sub
        End Select

        ' ShowDialog blocks while frmReplace is open, and pgsReplace is called back during that
        ' time; the form is disposed once it closes.
        Dim objForm As New frmReplace
        objForm.ShowDialog(Me)
        objForm.Dispose()

    End Sub

    'Edit(E)->Replace(R) 메뉴항목 내용 Replace 화면으로부터 콜백
    Public Sub pgsReplace(ByVal sFindText As String, ByVal sChangeText As String, Optional ByVal IsAll As Boolean = False)

        ' The routine is picked by the same ReplaceSource name that was checked before the dialog
        ' opened; any other value changes nothing.
        Select Case ReplaceSource
            Case grdClass.Name
                Call psReplaceClass(sFindText, sChangeText)
            Case grdList.Name
                Call psReplaceList(sFindText, sChangeText)
            Case grdVar.Name
                Call psReplaceVar(sFindText, sChangeText)
            Case grdFormula.Name
                Call psReplaceFormula(sFindText, sChangeText)
        End Select

    End Sub

    ''' <summary>
    ''' Each selected row's key column is used to seek the class record, and replacement is
    ''' case-insensitive through vbTextCompare. For example, "Abc" with find "b" and change "x"
    ''' becomes "Axc". Rows whose text does not change are skipped and not counted, and changed rows
    ''' are written to both the recordset field and the grid cell.
    ''' </summary>
    Private Sub psReplaceClass(ByVal sFindText As String, ByVal sChangeText As String)

        _ClassRS.Index = "키"
        Dim nKeyCol As Integer = gfGridCol(grdClass, "키")
        With Me.grdClass
            Dim nCount As Integer = 0
            Dim nEndCol As Integer = .Col
            ' The field to update comes from row 0's cell data of the current column, so only that
            ' one column is replaced in each selected row.
            Dim sText As String = .Cell(CellPropertySettings.flexcpData, 0, nEndCol)
            Dim I As Integer
            For I = 0 To .SelectedRows - 1
                Dim nRow As Integer = .SelectedRow(I)
                Dim nKey As Integer = .TextMatrix(nRow, nKeyCol)
                Dim sTarget As String = .TextMatrix(nRow, nEndCol)
                ' Seek "=" depends on the "키" index set at the top of this routine.
                _ClassRS.Seek("=", nKey)
                If _ClassRS.NoMatch Then Continue For
                Try
                    Dim sReplaced As String = Replace(sTarget, sFindText, sChangeText, , , vbTextCompare)
                    If sReplaced = sTarget Then Continue For

                    _ClassRS.Edit()
                    _ClassRS.Fields(sText).Value = sReplaced
                    _ClassRS.Update()
                    .TextMatrix(nRow, nEndCol) = sReplaced

                    nCount += 1
                Catch ex As Exception
                End Try
            Next
            gsStatus(Me, "바꾸기 완료! (" & nCount.ToString & " 개)")
        End With

    End Sub

    ''' <summary>
    ''' Follows the same steps as the class replace, but every changed value is stored in upper
    ''' case.
    ''' </summary>
    Private Sub psReplaceList(ByVal sFindText As String, ByVal sChangeText As String)

        _ListRS.Index = "키"
        Dim nKeyCol As Integer = gfGridCol(grdList, "키")
        With Me.grdList
            Dim nCount As Integer = 0
            Dim nEndCol As Integer = .Col
            Dim sText As String = .Cell(CellPropertySettings.flexcpData, 0, nEndCol)
            Dim I As Integer
            For I = 0 To .SelectedRows - 1
                Dim nRow As Integer = .SelectedRow(I)
                Dim nKey As Integer = .TextMatrix(nRow, nKeyCol)
                Dim sTarget As String = .TextMatrix(nRow, nEndCol)
                _ListRS.Seek("=", nKey)
                If _ListRS.NoMatch Then Continue For
                Try
                    Dim sReplaced As String = Replace(sTarget, sFindText, sChangeText, , , vbTextCompare)
                    If sReplaced = sTarget Then Continue For
                    ' Upper-casing happens after the unchanged check, so a row counts only when
                    ' the replace itself altered the text. For example, "ab" with find "b" and
                    ' change "c" is stored as "AC".
                    sReplaced = sReplaced.ToUpper()

                    _ListRS.Edit()
                    _ListRS.Fields(sText).Value = sReplaced
                    _ListRS.Update()
                    .TextMatrix(nRow, nEndCol) = sReplaced

                    nCount += 1
                Catch ex As Exception
                End Try
            Next
            gsStatus(Me, "바꾸기 완료! (" & nCount.ToString & " 개)")
        End With

    End Sub

    ''' <summary>
    ''' Follows the same steps as the list replace, but upper-cases the result only when the field
    ''' is 변수, 함수 or 산식; other fields keep the replaced text's case.
    ''' </summary>
    Private Sub psReplaceVar(ByVal sFindText As String, ByVal sChangeText As String)

        _VarRS.Index = "키"
        Dim nKeyCol As Integer = gfGridCol(grdVar, "키")
        With Me.grdVar
            Dim nCount As Integer = 0
            Dim nEndCol As Integer = .Col
            Dim sText As String = .Cell(CellPropertySettings.flexcpData, 0, nEndCol)
            Dim I As Integer
            For I = 0 To .SelectedRows - 1
                Dim nRow As Integer = .SelectedRow(I)
                Dim nKey As Integer = .TextMatrix(nRow, nKeyCol)
                Dim sTarget As String = .TextMatrix(nRow, nEndCol)
                _VarRS.Seek("=", nKey)
                If _VarRS.NoMatch Then Continue For
                Dim IsUpper As Boolean = False
                ' IsUpper depends only on the column's field name, so it has the same value for
                ' every selected row.
                If sText = "변수" OrElse sText = "함수" OrElse sText = "산식" Then IsUpper = True
                Try
                    Dim sReplaced As String = Replace(sTarget, sFindText, sChangeText, , , vbTextCompare)
                    If sReplaced = sTarget Then Continue For
                    If IsUpper Then sReplaced = sReplaced.ToUpper()

                    _VarRS.Edit()
                    _VarRS.Fields(sText).Value = sReplaced
                    _VarRS.Update()
                    .TextMatrix(nRow, nEndCol) = sReplaced

                    nCount += 1
                Catch ex As Exception
                End Try
            Next
            gsStatus(Me, "바꾸기 완료! (" & nCount.ToString & " 개)")
        End With

    End Sub

    ''' <summary>
    ''' Follows the same steps as the variable replace, but against the formula recordset, and
    ''' upper-cases only the 요소 and 산식 fields.
    ''' </summary>
    Private Sub psReplaceFormula(ByVal sFindText As String, ByVal sChangeText As String, Optional ByVal IsAll As Boolean = False)

        _FormulaRS.Index = "키"
        Dim nKeyCol As Integer = gfGridCol(grdFormula, "키")
        With Me.grdFormula
            Dim nCount As Integer = 0
            Dim nEndCol As Integer = .Col
            Dim sText As String = .Cell(CellPropertySettings.flexcpData, 0, nEndCol)
            Dim I As Integer
            For I = 0 To .SelectedRows - 1
                Dim nRow As Integer = .SelectedRow(I)
                Dim nKey As Integer = .TextMatrix(nRow, nKeyCol)
                Dim sTarget As String = .TextMatrix(nRow, nEndCol)
                _FormulaRS.Seek("=", nKey)
                If _FormulaRS.NoMatch Then Continue For
                Dim IsUpper As Boolean = False
                If sText = "요소" OrElse sText = "산식" Then IsUpper = True
                Try
                    Dim sReplaced As String = Replace(sTarget, sFindText, sChangeText, , , vbTextCompare)
                    If sReplaced = sTarget Then Continue For
                    If IsUpper Then sReplaced = sReplaced.ToUpper()

                    _FormulaRS.Edit()
                    _FormulaRS.Fields(sText).Value = sReplaced
                    _FormulaRS.Update()
                    .TextMatrix(nRow, nEndCol) = sReplaced

                    nCount += 1
                Catch ex As Exception
                End Try
            Next
            gsStatus(Me, "바꾸기 완료! (" & nCount.ToString & " 개)")
        End With

    End Sub

    ''' <summary>
    ''' Shows, in the tsSanDic label, the dictionary entry for the element in the formula grid's
    ''' current row, using the form-level _SanDicRS recordset.
    ''' </summary>
    Private Sub psDiaplaySanDic()

        ' Stops when the grid has no rows beyond its fixed rows.
        If grdFormula.Rows <= grdFormula.FixedRows Then Exit Sub

        ' The element comes from the current grid row, not from _FormulaRS, so the lookup follows
        ' the grid cursor.
        Dim nElementColumn As Integer = gfGridCol(Me.grdFormula, "요소")
        Dim nCurrentRow As Integer = Me.grdFormula.Row
        Dim sElement As String = Me.grdFormula.TextMatrix(nCurrentRow, nElementColumn)

        Dim IsNotExists As Boolean

        With _SanDicRS
            .Index = "요소색상"
            ' This uses the same ">=" seek as the refresh, so a hit must still be checked for an
            ' exact element match.
            .Seek(">=", sElement, -1)
            If .NoMatch Then
                IsNotExists = True
            Else
                ' An entry whose element differs, such as "A10" found for "A1", is treated as not
                ' existing.
                If .Fields("요소").Value = sElement Then
                    IsNotExists = False
                Else
                    IsNotExists = True
                End If
            End If
        End With

        If IsNotExists = True Then
            Me.tsSanDic.Text = "산출사전 코드: (없음)"
        Else
            ' When an entry matches, the label shows its material code, name, spec, unit and
            ' color, separated by slashes.
            Dim sMessage As String = "산출사전 코드: " & _SanDicRS.Fields("자재코드").Value & " / " _
                                           & _SanDicRS.Fields("명칭").Value & " / " _
                                           & _SanDicRS.Fields("규격").Value & " / " _
                                           & _SanDicRS.Fields("단위").Value & " / 색상(" _
                                           & _SanDicRS.Fields("색상").Value & ")"
            Me.tsSanDic.Text = sMessage
        End If

    End Sub

End Class
End Namespace
