' Handles the dictionary-editing form's move, replace, save-as, column-width and output commands.
' The form works against a DAO database through shared table recordsets (_ClassRS, _ListRS,
' _DicRS). Most operations follow the same path: read key columns from the selected grid rows,
' Seek the matching record through a named index, Edit and Update the field, then mirror the new
' value in the grid cell. Replace runs in two steps: the menu handler checks that rows are
' selected, records the target in ReplaceField and opens frmReplace modally. pgsReplace then
' dispatches on the same ReplaceSource value to the class, list or dictionary routine.
Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.RalriLia.mRalriLiaAutoCAD

Namespace Sol
Partial Public Class frmSanEntryDic
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Moves the selected dictionary rows into list sMoveKey by rewriting each record's 목록키 and
    ''' giving it the next 화면순서 after the target list's current record count. For example, if the
    ''' target list holds 5 records and 3 rows are selected, the moved records get orders 6, 7 and
    ''' 8. The grid is then updated, either by removing the rows or by reloading the whole
    ''' dictionary.
    ''' </summary>
    Private Sub psMoveList(ByVal sMoveKey As Integer)
        '이동할 목록의 마지막 화면순서를 찾는다.
        Dim sSQL As String
        Dim sSeq As Int32
        ' The record count stands in for the last screen order, so new orders continue correctly
        ' only while the target list's orders run 1..n without gaps.
        sSQL = "Select Count(*) From 사전 Where 목록키=" & sMoveKey
        With _DB.OpenRecordset(sSQL)
            sSeq = .Fields(0).Value
            .Close()
        End With

        '현재 목록의 자재코드와 색상의 인덱스 순서로 DicRS를 열어두었다.

        Dim id As Integer
        Dim i As Integer
        ' With no selected rows this is -1, so the move loop below does not run.
        id = grdDic.SelectedRows - 1

        With grdDic
            ' DAO Seek works on the recordset's current index. The two Seek values below (code,
            ' then color) must match the key order of 자재코드색상.
            _DicRS.Index = "자재코드색상"

            Dim IDXCode, IDXColor As Int32
            Dim STR_CODE As String
            Dim STR_COLOR As Int32

            IDXCode = cytalia.Sol.SolGrid.gfGridCol(grdDic, "자재코드")
            IDXColor = cytalia.Sol.SolGrid.gfGridCol(grdDic, "색상")

            '현재 목록의 값을 새 목록에 등록
            Dim R As Integer
            Dim RR() As Int32

            RR = cytalia.Sol.SolGrid.gfGridSelectedRows(grdDic)

            For R = 0 To id
                i = RR(R)

                STR_CODE = .TextMatrix(i, IDXCode)
                STR_COLOR = CInt(.TextMatrix(i, IDXColor))

                _DicRS.Seek("=", STR_CODE, STR_COLOR)
                ' The counter is incremented before the write, so the first moved record gets
                ' count + 1.
                sSeq += 1
                _DicRS.Edit()
                _DicRS.Fields("목록키").Value = sMoveKey
                _DicRS.Fields("화면순서").Value = sSeq
                _DicRS.Update()
            Next

            'selectedrows가 크면
            '오류가 없도록 반드시 여기서 grdDic.removeitem를 제거해야 함..
            If RR.Length > 1000 Then
                i = .Row
                Call psSortSeq(grdDic)
                Call pfLoadDic()
                _IsSorted_Dic = False
                Call psSortSeq(grdDic)
                i = .Row
                ' If the current row has fallen into the fixed header rows, the first data row is
                ' selected instead, but only when the grid still has data rows.
                If i < .FixedRows Then
                    If .Rows > .FixedRows Then
                        .Row = .FixedRows
                        .Select(.Row, .Col)
                    End If
                Else
                    .Select(i, .Col)
                End If
            Else '빈번하게 삭제가 필요한 경우

                gGridListing = True
                ' Redraw is switched off while rows are removed so that the grid is repainted once
                ' at the end instead of after every removal.
                .Redraw = RedrawSettings.flexRDNone

                '뒤에서부터 목록 제거
                For Each i In RR
                    ' Each removal shifts the later rows up by one. The remaining indexes in RR
                    ' therefore stay correct only when they are visited from the highest index
                    ' down.
                    .RemoveItem(i)
                Next

                .Redraw = RedrawSettings.flexRDDirect
                gGridListing = False

                i = .Row
                If i < .FixedRows Then
                    If .Rows > .FixedRows Then
                        .Row = .FixedRows
                        .Select(.Row, .Col)
                    End If
                Else
                    .Select(i, .Col)
                End If
            End If

        End With

        Call Prinevik.PrinevikGeneral.gsStatus(Me, "이동 완료!")

    End Sub

    ''' <summary>
    ''' Registers the open database as the current drawing's dictionary file. On success the label's
    ''' Tag and caption are set to the path. psColorIsCADMDBFile runs on both success and failure,
    ''' so the label's coloring is refreshed either way.
    ''' </summary>
    Private Sub mnuFile_SetCurrentCADMDBFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_SetCurrentCADMDBFile.Click
        If Not mnuFile.Enabled Then Exit Sub
        If Not _Opened Then MessageBox.Show("열린 파일이 없습니다.", "현재도면의 산출사전으로 지정", MessageBoxButtons.OK, MessageBoxIcon.Information) : Exit Sub

        If gfSetSanDicMDBFile(_DBName) Then
            lblCurrSanDicFile.Tag = _DBName
            lblCurrSanDicFile.Text = _SANDICFILE_CAPTION & _DBName
            Call psColorIsCADMDBFile()

            Call Prinevik.PrinevikGeneral.gsStatus(Me, "현재도면의 산출사전으로 등록 완료!")
        Else
            Call psColorIsCADMDBFile()
            Call Prinevik.PrinevikGeneral.gsStatus(Me, "현재도면의 산출사전으로 등록 실패!")
        End If
    End Sub

    ''' <summary>
    ''' Finds the first unused item code by appending a zero-padded counter to sCodeHead and seeking
    ''' code plus color 0 until no record matches. For example, head "AB" with sCodeLen 5 pads to 3
    ''' digits and tries AB001, AB002, and so on. If AB001 to AB003 exist, the result is AB004.
    ''' </summary>
    Private Function pfGetNewItemCode(ByVal sCodeHead As String, ByVal sCodeLen As Integer) As String
        'sCodeHead: 자재코드 앞부분
        'sCodeLen: 전체 자재코드 길이

        Dim sGetCode As String
        Dim sHeadLen As Integer
        Dim sLen As Integer
        Dim sCode As String
        Dim sColor As Integer
        ' i starts at 0, so the first candidate number is 1.
        Dim i As Integer

        'sCode의 길이
        sHeadLen = sCodeHead.Length
        '숫자로 변환할 길이
        sLen = sCodeLen - sHeadLen

        sCode = ""
        sColor = 0

        '자재코드와 색상을 인덱스로 사용하는 필드로 인덱스 지정
        _DicRS.Index = "자재코드색상"

        Do
            i = i + 1
            ' The pattern is sLen zeros, so Format pads i to sLen digits. A sCodeLen shorter than
            ' the head makes the count negative, and the String constructor throws.
            sGetCode = Format(i, New String("0"c, sLen))

            ' Once the counter needs more digits than sLen, the code space is exhausted and "초과"
            ' is returned. With sLen 3 this happens at 1000.
            If sGetCode.Length > sLen Then
                pfGetNewItemCode = "초과"
                Exit Function
            End If

            sCode = sCodeHead & sGetCode
            _DicRS.Seek("=", sCode, sColor)

        Loop Until _DicRS.NoMatch

        ' Only color 0 is checked, so a code that exists only with other colors is returned as
        ' free.
        pfGetNewItemCode = sCode

    End Function

    Private Sub mnuEdit_IsUseSort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_IsUseSort.Click
        If Not mnuEdit.Enabled Then Exit Sub
        mnuEdit_IsUseSort.Checked = Not mnuEdit_IsUseSort.Checked
    End Sub

    ''' <summary>
    ''' ReplaceSource names the grid the replace applies to. A replace needs at least one selected
    ''' row in that grid. For the dictionary grid, the field name is read from the Data of header
    ''' row 0 in the focused column.
    ''' </summary>
    Private Sub mnuEdit_Replace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Replace.Click
        If Not mnuEdit.Enabled Then Exit Sub

        Select Case ReplaceSource
            Case grdClass.Name
                If grdClass.SelectedRows < 1 Then Exit Sub
                ReplaceField = "분류"
            Case grdList.Name
                If grdList.SelectedRows < 1 Then Exit Sub
                ReplaceField = "목록"
            Case grdDic.Name
                If grdDic.SelectedRows < 1 Then Exit Sub
                Dim sField As String
                sField = grdDic.Cell(CellPropertySettings.flexcpData, 0, grdDic.Col)
                ReplaceField = "테이블: & 사전, 필드: " & sField
            Case Else
                MessageBox.Show("영역을 선택하세요!", "문자열 바꾸기")
                Exit Sub
        End Select

        Dim frm As New frmReplace
        frm.ShowDialog(Me)
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Called with the find and change texts. An unrecognized ReplaceSource falls through and
    ''' nothing is changed.
    ''' </summary>
    Public Sub pgsReplace(ByVal sFindText As String, ByVal sChangeText As String)
        Select Case ReplaceSource
            Case grdClass.Name
                psReplaceClass(sFindText, sChangeText)
            Case grdList.Name
                psReplaceList(sFindText, sChangeText)
            Case grdDic.Name
                psReplaceDic(sFindText, sChangeText)
        End Select

    End Sub

    ''' <summary>
    ''' For each selected class row, seeks the record by its integer 키. It replaces text in the
    ''' focused column and writes the result both to the database field and to the grid cell. Only
    ''' rows whose value actually changes are counted.
    ''' </summary>
    Private Sub psReplaceClass(ByVal sFindText As String, ByVal sChangeText As String)
        With _ClassRS
            .Index = "키"
        End With

        With grdClass
            Dim sIDXCode As Int32
            sIDXCode = cytalia.Sol.SolGrid.gfGridCol(grdClass, "키")
            Dim sCount As Integer
            Dim i As Integer
            Dim r As Integer
            Dim Code As Integer
            Dim sFld, OldVal, NewVal As String
            Dim iCol As Integer
            Dim ex As Exception

            'grid에 foucs가 있는 컬럼
            iCol = .Col
            'DB field
            sFld = .Cell(CellPropertySettings.flexcpData, 0, iCol)

            For r = 0 To .SelectedRows - 1
                i = .SelectedRow(r)
                ' CInt throws if the key cell is not numeric. That exception is outside the Try
                ' below, so it ends the whole loop.
                Code = CInt(.TextMatrix(i, sIDXCode))
                OldVal = .TextMatrix(i, iCol)

                _ClassRS.Seek("=", Code)

                If Not _ClassRS.NoMatch Then
                    Try
                        ' CompareMethod.Text makes the match case-insensitive. For example,
                        ' finding "abc" in "xABCy" with change "z" gives "xzy".
                        NewVal = Replace(OldVal, sFindText, sChangeText, , , CompareMethod.Text)

                        ' Unchanged values are skipped, so the record is not rewritten and the
                        ' status count reflects only rows that were edited.
                        If NewVal <> OldVal Then
                            _ClassRS.Edit()
                            _ClassRS.Fields(sFld).Value = NewVal
                            _ClassRS.Update()

                            .TextMatrix(i, iCol) = NewVal

                            sCount += 1
                        End If
                    Catch ex

                    End Try
                End If
            Next

            Call Prinevik.PrinevikGeneral.gsStatus(Me, "바꾸기 완료! (" & sCount.ToString & " 개)")

        End With
    End Sub

    ''' <summary>
    ''' Works like psReplaceClass on the list table, with one difference: every changed value is
    ''' stored in upper case, in the grid as well as the record.
    ''' </summary>
    Private Sub psReplaceList(ByVal sFindText As String, ByVal sChangeText As String)
        With _ListRS
            .Index = "키"
        End With

        With grdList
            Dim sIDXCode As Int32
            sIDXCode = cytalia.Sol.SolGrid.gfGridCol(grdList, "키")
            Dim sCount As Integer
            Dim i As Integer
            Dim r As Integer
            Dim Code As Integer
            Dim sFld, OldVal, NewVal As String
            Dim iCol As Integer
            Dim ex As Exception

            'grid에 foucs가 있는 컬럼
            iCol = .Col
            'DB field
            sFld = .Cell(CellPropertySettings.flexcpData, 0, iCol)

            For r = 0 To .SelectedRows - 1
                i = .SelectedRow(r)
                Code = CInt(.TextMatrix(i, sIDXCode))
                OldVal = .TextMatrix(i, iCol)

                _ListRS.Seek("=", Code)

                If Not _ListRS.NoMatch Then
                    Try
                        NewVal = Replace(OldVal, sFindText, sChangeText, , , CompareMethod.Text)
                        If NewVal <> OldVal Then
                            'Recordset에 입력될 때 대문자로 변환되므로
                            'GridCell에 입력한 값과 Recordset의 필드값이 다를 경우
                            '다음 Edit문을 실행할 때 오류 발생함 (에러메세지 없이 실행되지 않음)
                            NewVal = NewVal.ToUpper

                            _ListRS.Edit()
                            _ListRS.Fields(sFld).Value = NewVal
                            _ListRS.Update()

                            .TextMatrix(i, iCol) = NewVal

                            sCount += 1
                        End If
                    Catch ex

                    End Try
                End If
            Next

            Call Prinevik.PrinevikGeneral.gsStatus(Me, "바꾸기 완료! (" & sCount.ToString & " 개)")

        End With
    End Sub

    ''' <summary>
    ''' Works like the class and list routines on the dictionary table, keyed by code and color.
    ''' Values for 자재코드, 요소 and 산식 are stored in upper case. The other fields keep the case that
    ''' results from the replace.
    ''' </summary>
    Private Sub psReplaceDic(ByVal sFindText As String, ByVal sChangeText As String)
        With _DicRS
            .Index = "자재코드색상"
        End With

        With grdDic
            Dim sIDXCode, sIDXColor As Int32
            sIDXCode = cytalia.Sol.SolGrid.gfGridCol(grdDic, "자재코드")
            sIDXColor = cytalia.Sol.SolGrid.gfGridCol(grdDic, "색상")
            Dim sCount As Integer
            Dim i As Integer
            Dim r As Integer
            Dim Code, sFld, OldVal, NewVal As String
            Dim sColor As Integer
            Dim iCol As Integer
            Dim sUpper As Boolean
            Dim ex As Exception

            'grid에 foucs가 있는 컬럼
            iCol = .Col
            'DB field
            sFld = .Cell(CellPropertySettings.flexcpData, 0, iCol)

            For r = 0 To .SelectedRows - 1
                i = .SelectedRow(r)
                ' The key is read before the edit. When the focused column is 자재코드 itself, the
                ' record is found by its old code and then renamed.
                Code = .TextMatrix(i, sIDXCode)
                sColor = CInt(.TextMatrix(i, sIDXColor))
                OldVal = .TextMatrix(i, iCol)

                _DicRS.Seek("=", Code, sColor)

                If Not _DicRS.NoMatch Then
                    If sFld = "자재코드" OrElse sFld = "요소" OrElse sFld = "산식" Then
                        sUpper = True
                    Else
                        sUpper = False
                    End If

                    Try
                        NewVal = Replace(OldVal, sFindText, sChangeText, , , CompareMethod.Text)

                        If NewVal <> OldVal Then
                            If sUpper Then NewVal = NewVal.ToUpper

                            _DicRS.Edit()
                            _DicRS.Fields(sFld).Value = NewVal
                            _DicRS.Update()

                            .TextMatrix(i, iCol) = NewVal

                            sCount += 1
                        End If
                    Catch ex

                    End Try
                End If
            Next

            Call Prinevik.PrinevikGeneral.gsStatus(Me, "바꾸기 완료! (" & sCount.ToString & " 개)")

        End With
    End Sub

    ''' <summary>
    ''' Saves the database under another name by copying the .mdb file to the chosen path,
    ''' overwriting any existing file there.
    ''' </summary>
    Private Sub mnuFile_SaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_SaveAs.Click
        If Not _Opened Then Exit Sub
        If Not mnuFile.Enabled Then Exit Sub

        Dim sOrgPath As String
        Dim sSelFile As String
        sOrgPath = IO.Path.GetDirectoryName(_DBName)

        Dim OFD As SaveFileDialog = New SaveFileDialog()

        With OFD
            .Title = "산출사전다른 이름으로 저장"
            .InitialDirectory = sOrgPath
            .Filter = "산출사전(*.mdb)|*.mdb"

            If .ShowDialog(Me) = DialogResult.Cancel Then
                Exit Sub
            Else
                sSelFile = .FileName
            End If

            ' Full paths are compared ignoring case. Choosing the current file therefore skips the
            ' copy, which would otherwise try to copy a file onto itself. The status still reports
            ' completion.
            If Not String.Equals(IO.Path.GetFullPath(_DBName), IO.Path.GetFullPath(sSelFile), StringComparison.OrdinalIgnoreCase) Then
                System.IO.File.Copy(_DBName, sSelFile, True)
            End If

        End With

        Call Prinevik.PrinevikGeneral.gsStatus(Me, "다른 이름으로 저장 완료!")

    End Sub

    ''' <summary>
    ''' Stores each non-fixed column's width in the MColWidth property of the matching field of
    ''' table 사전, after passing it through Dpi.InvertDpi. Does nothing when no database is open.
    ''' </summary>
    Private Sub psSaveColWidth()
        If _DB Is Nothing Then Exit Sub

        With grdDic
            Dim i As Integer
            Dim sFld As String

            For i = .FixedCols To .Cols - 1
                sFld = .Cell(CellPropertySettings.flexcpData, 0, i)
                ' The field is found through the name in the header row's Data, so that name must
                ' exist in 사전.
                _DB.TableDefs("사전").Fields(sFld).Properties("MColWidth").Value = cytalia.Common.Windows.Dpi.InvertDpi(.ColWidth(i))
            Next

        End With
    End Sub

    ''' <summary>
    ''' Sends the selected dictionary rows to GridOutput.Output with False and reports the returned
    ''' count as blocks.
    ''' </summary>
    Private Sub mnuTool_GridOutput_Layer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTool_GridOutput_Layer.Click
        If Not mnuTool.Enabled Then Exit Sub
        If Not grdDic.SelectedRows >= 1 Then Exit Sub

        Dim iCount As Integer

        iCount = New cytalia.Prinevik.Cad.GridOutput(grdDic).Output(False)
        Call Prinevik.PrinevikGeneral.gsStatus(Me, "완료! (" & iCount.ToString & " 개 블록)")
    End Sub

    ''' <summary>
    ''' Identical to the previous handler except that it passes True to Output.
    ''' </summary>
    Private Sub mnuTool_GridOutput_LayerNoDuplication_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTool_GridOutput_LayerNoDuplication.Click
        If Not mnuTool.Enabled Then Exit Sub
        If Not grdDic.SelectedRows >= 1 Then Exit Sub

        Dim iCount As Integer

        iCount = New cytalia.Prinevik.Cad.GridOutput(grdDic).Output(True)
        Call Prinevik.PrinevikGeneral.gsStatus(Me, "완료! (" & iCount.ToString & " 개 블록)")
    End Sub

    Private Sub mnuTool_GridOutput_Notepad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTool_GridOutput_Notepad.Click
        If Not mnuTool.Enabled Then Exit Sub
        If Not grdDic.SelectedRows >= 1 Then Exit Sub

        Dim iCount As Integer

        ' The count shown is whatever Output_Notepad returns.
        iCount = New cytalia.Prinevik.Cad.GridOutput(grdDic).Output_Notepad
        Call Prinevik.PrinevikGeneral.gsStatus(Me, "완료! (" & iCount.ToString & " 개 블록)")
    End Sub

    Private Sub mnuTool_GridOutput_Excel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTool_GridOutput_Excel.Click
        If Not mnuTool.Enabled Then Exit Sub
        If Not grdDic.SelectedRows >= 1 Then Exit Sub

        Dim iCount As Integer

        ' The string passed in is the only argument Output_Excel receives here.
        iCount = New cytalia.Prinevik.Cad.GridOutput(grdDic).Output_Excel("산출사전_그리드")
        Call Prinevik.PrinevikGeneral.gsStatus(Me, "완료! (" & iCount.ToString & " 개 블록)")
    End Sub

    Private Sub mnuTool_AddVarDic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTool_AddVarDic.Click
        If Not mnuTool.Enabled Then Exit Sub
        If Not grdDic.SelectedRows >= 1 Then Exit Sub

        Dim iCount As Integer

        iCount = New cytalia.Prinevik.Cad.GridOutput(grdDic).Output_VarDic
        Call Prinevik.PrinevikGeneral.gsStatus(Me, "완료! (" & iCount.ToString & " 개 블록)")
    End Sub

    ''' <summary>
    ''' Unlike the other output handlers, this one works from the selected rows of the list grid and
    ''' also passes the dictionary recordset.
    ''' </summary>
    Private Sub mnuTool_AddVarDicByList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTool_AddVarDicByList.Click
        If Not mnuTool.Enabled Then Exit Sub
        If Not grdList.SelectedRows >= 1 Then Exit Sub

        Dim iCount As Integer

        iCount = New cytalia.Prinevik.Cad.GridOutput(grdList).Output_VarDicByList(_DicRS)
        Call Prinevik.PrinevikGeneral.gsStatus(Me, "완료! (" & iCount.ToString & " 개 블록)")
    End Sub

    ''' <summary>
    ''' Appends each selected dictionary row as a numbered quick-input entry in the
    ''' frmFormulaEntryQuickEditor section of the SOLNETAPI application settings. The entry text is
    ''' 요소|||명칭 / 규격 / 단위.
    ''' </summary>
    Private Sub mnuTool_AddVarDicQuickSan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTool_AddVarDicQuickSan.Click
        If Not mnuTool.Enabled Then Exit Sub
        If Not grdDic.SelectedRows >= 1 Then Exit Sub

        Dim iDicCodeField, iNameField, iSpecField, iUnitField As Int32
        Dim sSec, sDicCode, sName, sSpec, sUnit As String
        Dim iCount, iCount_Start, iCount_End, r, iRow As Integer

        iDicCodeField = cytalia.Sol.SolGrid.gfGridCol(grdDic, "요소")
        iNameField = cytalia.Sol.SolGrid.gfGridCol(grdDic, "명칭")
        iSpecField = cytalia.Sol.SolGrid.gfGridCol(grdDic, "규격")
        iUnitField = cytalia.Sol.SolGrid.gfGridCol(grdDic, "단위")

        sSec = "frmFormulaEntryQuickEditor"
        ' The stored counter is the number of the last entry written. It defaults to 0 when no
        ' setting exists yet.
        iCount = GetSetting("SOLNETAPI", sSec, "FormulaEntry_QuickInput_Count", 0)

        With grdDic
            iCount_Start = iCount
            iCount_End = iCount + .SelectedRows

            ' The new end count is saved before the entries are written. For example, a stored
            ' count of 4 with 2 selected rows saves 6 and then writes entries _5 and _6.
            SaveSetting("SOLNETAPI", sSec, "FormulaEntry_QuickInput_Count", iCount_End)

            For r = 0 To .SelectedRows - 1
                iCount += 1

                iRow = .SelectedRow(r)
                sDicCode = .TextMatrix(iRow, iDicCodeField)
                sName = .TextMatrix(iRow, iNameField)
                sSpec = .TextMatrix(iRow, iSpecField)
                sUnit = .TextMatrix(iRow, iUnitField)

                Dim sVal As String
                ' The result is the code, three pipe characters, then name, spec and unit
                ' separated by " / ". The two middle fields are left empty.
                sVal = _
                    sDicCode & "|" & _
                    "|" & _
                    "|" & sName & " / " & sSpec & " / " & sUnit
                SaveSetting("SOLNETAPI", sSec, "FormulaEntry_QuickInput_" & iCount.ToString, sVal)
            Next
        End With

    End Sub

End Class
End Namespace
