' Handles two file and tool menu actions on an open Access variable dictionary: saving a copy of
' the file, storing grid column widths as field properties, selecting variable rows that no
' formula uses, and refreshing shared-dictionary variables. The refresh runs once per list record.
' It scans that list's formulas for list&variable tokens, deletes local variable rows copied from
' the shared dictionary, renumbers the remaining rows, then re-adds fresh copies and reloads both
' grids. All steps share the form's DAO recordsets _ListRS, _VarRS, _FormulaRS, _SListRS and
' _SVarRS. Each step moves their current record and switches their active index.
Imports C1.Win.C1FlexGrid.Classic
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports Microsoft.Office.Interop.Access.Dao
Imports System.IO

Imports cytalia.Common.Library
Imports cytalia.Common.Windows
Imports cytalia.Common.Database

Imports cytalia.Common.AutoCAD

Namespace Sol
Partial Public Class frmVarDic
    Inherits System.Windows.Forms.Form

#Region "메뉴 - 파일"
    ''' <summary>
    ''' Does nothing unless a dictionary is open and the file menu is enabled. The copy is skipped
    ''' when both full paths match, compared case-insensitively, so choosing the open file itself
    ''' only shows the status. Otherwise an existing target file is overwritten.
    ''' </summary>
    Private Sub mnuFile_SaveAs_Click(sender As System.Object, e As System.EventArgs) Handles mnuFile_SaveAs.Click
        If _Opened = False Then

        ElseIf mnuFile.Enabled = False Then

        Else
            Dim tFolderName As String = Path.GetDirectoryName(_DBName)
            Dim tFD As New SaveFileDialog
            tFD.Title = "변수사전다른 이름으로 저장"
            tFD.InitialDirectory = tFolderName
            tFD.Filter = "변수사전(*.mdb)|*.mdb"

            If tFD.ShowDialog(Me) = DialogResult.Cancel Then Exit Sub

            Dim tFullFilename As String = tFD.FileName
            If Not String.Equals(Path.GetFullPath(_DBName), Path.GetFullPath(tFullFilename), StringComparison.OrdinalIgnoreCase) Then
                File.Copy(_DBName, tFullFilename, True)
            End If
            Prinevik.PrinevikGeneral.gsStatus(Me, "다른 이름으로 저장 완료!")
        End If
    End Sub

    ''' <summary>
    ''' Each non-fixed column's field name comes from the data stored in header row 0. Its width is
    ''' converted back from DPI-scaled pixels and written to that field's MColWidth property in the
    ''' 변수 or 산식 table, so the width is kept in the database file.
    ''' </summary>
    Private Sub psSaveColWidth()
        If _DB Is Nothing Then Exit Sub
        With grdVar
            For i As Integer = .FixedCols To .Cols - 1
                Dim tColNm As String = .Cell(CellPropertySettings.flexcpData, 0, i)

                _DB.TableDefs("변수").Fields(tColNm).Properties("MColWidth").Value = Dpi.InvertDpi(.ColWidth(i))
            Next
        End With
        With grdFormula
            For i As Integer = .FixedCols To .Cols - 1
                Dim tColNm As String = .Cell(CellPropertySettings.flexcpData, 0, i)

                _DB.TableDefs("산식").Fields(tColNm).Properties("MColWidth").Value = Dpi.InvertDpi(.ColWidth(i))
            Next
        End With
    End Sub
#End Region

#Region "메뉴 - 도구"
    Private Sub mnuTool_VarCalc_Click(sender As System.Object, e As System.EventArgs) Handles mnuTool_VarCalc.Click
        If mnuTool.Enabled = False Then
            Exit Sub
        End If
        psVarCalc(False)
    End Sub
    ''' <summary>
    ''' Same guard as the plain calculation item; the only difference is the True passed to
    ''' psVarCalc.
    ''' </summary>
    Private Sub mnuTool_VarCalc_F8_Click(sender As System.Object, e As System.EventArgs) Handles mnuTool_VarCalc_F8.Click
        If mnuTool.Enabled = False Then
            Exit Sub
        End If
        psVarCalc(True)
    End Sub

    Private Sub mnuTool_SelectNotUsedVar_Click(sender As System.Object, e As System.EventArgs) Handles mnuTool_SelectRowsNotUsedVar.Click
        psSelectRowsNotUsedVar()
    End Sub
    ''' <summary>
    ''' Rows are collected first and selected afterwards, with the first one made current. Matching
    ''' is by substring: variable A counts as used if any formula contains AB. An empty variable
    ''' name counts as used whenever the formula grid has a data row, because Contains with an empty
    ''' string is True.
    ''' </summary>
    Private Sub psSelectRowsNotUsedVar()
        Const s As String = "산식에 없는 변수 행 선택"
        Dim tColNm As Integer = SolGrid.gfGridCol(grdVar, "변수")
        Dim tCol_Formula As Integer = SolGrid.gfGridCol(grdFormula, "산식")
        Dim tList As List(Of Integer) = New List(Of Integer)
        With grdVar
            For i As Integer = .FixedRows To .Rows - 1
                If FindAtFormula(.TextMatrix(i, tColNm), tCol_Formula) Then
                Else
                    tList.Add(i)
                End If
            Next
        End With
        ' When every variable appears in some formula, nothing is selected and the current row is
        ' left unchanged, but the status still reports 0.
        If tList.Count > 0 Then
            grdVar.Row = tList(0)
            For Each row As Integer In tList
                grdVar.IsSelected(row) = True
            Next
        End If
        Prinevik.PrinevikGeneral.gsStatus(Me, s & " (" & tList.Count.ToString & " 개)")
    End Sub
    ''' <summary>
    ''' Linear scan over every formula row, so the whole selection costs the number of variables
    ''' times the number of formulas.
    ''' </summary>
    Private Function FindAtFormula(ByVal VarName As String, ByVal FindCol As Integer) As Boolean
        With grdFormula
            For i As Integer = .FixedRows To .Rows - 1
                If .TextMatrix(i, FindCol).Contains(VarName) Then
                    Return True
                End If
            Next
        End With
        Return False
    End Function

    Private Sub mnuTool_RefreshSharedVar_Click(sender As System.Object, e As System.EventArgs) Handles mnuTool_RefreshSharedVar.Click
        If mnuTool.Enabled = False Then
            Exit Sub
        End If
        Const s As String = "산식에 사용된 공용변수 다시 가져오기"
        ' The refresh seeks in the shared dictionary recordsets, so it stops unless that
        ' dictionary is opened.
        If _IsSharedVarOpened <> _OPENENUM.OPENED Then
            MessageBox.Show("공용변수사전이 없습니다.", s)
            Exit Sub
        End If
        If MessageBox.Show("변수사전 전체 작업입니다." & vbCrLf & vbCrLf & "실행하시겠습니까?", s, MessageBoxButtons.OKCancel) <> DialogResult.OK Then Exit Sub

        Prinevik.PrinevikGeneral.gsStatus(Me, "공용변수 갱신...")
        psReTakeSharedVar()
        ' Both grids are reloaded because rows were deleted, added and renumbered directly in the
        ' tables.
        pfLoadVar()
        pfLoadFormula()
        Prinevik.PrinevikGeneral.gsStatus(Me, "완료!")
    End Sub
    Private Sub psReTakeSharedVar()
        With _ListRS
            ' MoveFirst is called only when the list recordset has records; an empty one goes
            ' straight past the loop. _ListRS is left at EOF afterwards.
            If MDB.HasRecord(_ListRS) Then .MoveFirst()
            Do Until .EOF
                psReTakeSharedVar_PerVar(CInt(.Fields("키").Value))
                .MoveNext()
            Loop
        End With
    End Sub
    ''' <summary>
    ''' The order of steps matters. The formula scan rewrites entry digits and returns the shared
    ''' names. The delete step removes only rows whose shared source still exists and returns the
    ''' next free 화면순서, and TakeSharedVar appends from that number.
    ''' </summary>
    Private Sub psReTakeSharedVar_PerVar(ByVal ListKey As Integer)
        ' Table 조회 : 산식에서 사용된 변수(공용사전 참조) 배열
        Dim tSV As List(Of String) = GetSharedVarListAtFormula(ListKey, "")
        ' 기존 자료 삭제 & 최고 순서
        Dim tMaxSeq As Integer = DeleteVarTableAtSharedVar(ListKey)
        TakeSharedVar(ListKey, tMaxSeq, tSV)
    End Sub
    ''' <summary>
    ''' SharedVarList is sorted in place, so the caller's list changes too and new rows get 화면순서 in
    ''' name order. Each name is split at &amp; into a shared list name, looked up by 명칭, and a
    ''' variable within that list. A name already present in this list, or one whose shared list or
    ''' variable is missing, adds no row and uses no sequence number.
    ''' </summary>
    Private Sub TakeSharedVar(ByVal ListKey As Integer, ByVal StartSeq As Integer, ByRef SharedVarList As List(Of String))
        SharedVarList.Sort()
        Dim tSeq As Integer = StartSeq

        ' Index must be set before Seek, and these shared recordsets stay on this index
        ' afterwards.
        _VarRS.Index = "목록키변수"
        For Each sVarName As String In SharedVarList
            If sVarName.Contains("&") Then
                _VarRS.Seek("=", ListKey, sVarName)
                If _VarRS.NoMatch Then
                    Dim tSplit() As String = sVarName.Split("&")
                    _SListRS.Index = "명칭"
                    _SListRS.Seek("=", tSplit(0))
                    If _SListRS.NoMatch = False Then
                        _SVarRS.Index = "목록키변수"
                        _SVarRS.Seek("=", _SListRS.Fields("키").Value, tSplit(1))
                        If _SVarRS.NoMatch = False Then
                            ' Concatenating with an empty string turns Null source fields into
                            ' empty text.
                            Dim tName As String = "" & _SVarRS.Fields("명칭").Value
                            Dim tFunction As String = "" & _SVarRS.Fields("함수").Value
                            Dim tFormula As String = "" & _SVarRS.Fields("산식").Value

                            _VarRS.AddNew()

                            Dim tKey As Integer = _VarRS.Fields("키").Value
                            _VarRS.Fields("목록키").Value = ListKey
                            _VarRS.Fields("변수").Value = sVarName
                            _VarRS.Fields("명칭").Value = tName
                            _VarRS.Fields("함수").Value = tFunction
                            _VarRS.Fields("산식").Value = tFormula
                            _VarRS.Fields("화면순서").Value = tSeq
                            _VarRS.Update()
                            tSeq += 1
                        End If
                    End If
                End If
            End If
        Next
    End Sub
    Private Function GetSharedVarListAtFormula(ByVal ListKey As Integer, Optional ChangeSharedListName As String = "") As List(Of String)
        Const FuntionChar As String = "()+-*/[]"
        Dim tFuntionChar() As Char = FuntionChar.ToCharArray
        Dim tCheck As New Dictionary(Of String, Integer)
        Dim ReturnList As New List(Of String)
        With _FormulaRS
            .Index = "목록키화면순서"
            .Seek(">=", ListKey, -1)
            If .NoMatch = False Then
                Do Until .EOF
                    If .Fields("목록키").Value <> ListKey Then Exit Do

                    Dim tEntry As String = "" & .Fields("요소").Value
                    ' When the last two characters of 요소 are numeric, the row's 산식 is rewritten
                    ' before it is read below, so the split works on the rewritten text. A
                    ' two-character 요소 is tested as a whole.
                    If tEntry.Length > 1 Then
                        Dim tLen As Integer = tEntry.Length
                        Dim tEntryDigit As String = tEntry.Substring(tLen - 2)
                        If IsNumeric(tEntryDigit) Then SetFormulaEntryDigit(_FormulaRS, tEntryDigit)
                    End If

                    Dim tLineFormula As String = "" & .Fields("산식").Value
                    Dim tFormulas() As String = tLineFormula.Split(tFuntionChar, StringSplitOptions.RemoveEmptyEntries)
                    If ChangeSharedListName.Length = 0 Then
                        For i As Integer = 0 To tFormulas.Length - 1
                            If tFormulas(i).Contains("&") AndAlso tCheck.ContainsKey(tFormulas(i)) = False Then
                                tCheck.Add(tFormulas(i), 0)
                                ReturnList.Add(tFormulas(i))
                            End If
                        Next
                    Else
                        ' Rename mode: when a list-name part ends in six numeric characters, those
                        ' six are replaced by ChangeSharedListName. For example, 표준123456&H with
                        ' 789012 becomes 표준789012&H, and the new token is the one collected. A
                        ' part of exactly six digits is replaced entirely.
                        Dim tDicForUpdate As New Dictionary(Of String, String)
                        For i As Integer = 0 To tFormulas.Length - 1
                            If tFormulas(i).Contains("&") Then
                                Dim tSViewName() As String = tFormulas(i).Split("&")
                                If tSViewName(0).Length > 5 Then
                                    Dim tViewName As String = tSViewName(0).Substring(0, tSViewName(0).Length - 6)
                                    If IsNumeric(tSViewName(0).Substring(tSViewName(0).Length - 6, 6)) Then
                                        Dim tNewSview As String = tViewName & ChangeSharedListName & "&" & tSViewName(1)
                                        If tDicForUpdate.ContainsKey(tFormulas(i)) = False Then tDicForUpdate.Add(tFormulas(i), tNewSview)
                                        tFormulas(i) = tNewSview
                                    End If
                                End If

                                If tCheck.ContainsKey(tFormulas(i)) = False Then
                                    tCheck.Add(tFormulas(i), 0)
                                    ReturnList.Add(tFormulas(i))
                                End If
                            End If
                        Next
                        ' Replace acts on every occurrence in the line, and the row is saved only
                        ' when at least one token was renamed.
                        If tDicForUpdate.Count > 0 Then
                            For Each oldKey As String In tDicForUpdate.Keys
                                tLineFormula = tLineFormula.Replace(oldKey, tDicForUpdate(oldKey))
                            Next
                            .Edit()
                            .Fields("산식").Value = tLineFormula
                            .Update()
                        End If
                    End If
                    .MoveNext()
                Loop
            End If
        End With
        Return ReturnList
    End Function
    ''' <summary>
    ''' Deletes only rows whose name contains &amp; and still resolves to an existing shared
    ''' variable. References that do not resolve stay and take part in the renumbering below.
    ''' </summary>
    Private Function DeleteVarTableAtSharedVar(ByVal ListKey As Integer) As Integer
        With _VarRS
            .Index = "목록키화면순서"
            .Seek(">=", ListKey, -1)
            If .NoMatch = False Then
                Do Until .EOF
                    If .Fields("목록키").Value <> ListKey Then Exit Do

                    Dim tVarName As String = .Fields("변수").Value
                    If tVarName.Contains("&") = False Then
                        .MoveNext()
                        Continue Do
                    End If

                    Dim tSplit() As String = tVarName.Split("&")
                    _SListRS.Index = "명칭"
                    _SListRS.Seek("=", tSplit(0))
                    If _SListRS.NoMatch Then
                        .MoveNext()
                        Continue Do
                    End If

                    _SVarRS.Index = "목록키변수"
                    _SVarRS.Seek("=", _SListRS.Fields("키").Value, tSplit(1))
                    If _SVarRS.NoMatch = False Then
                        ' 삭제
                        .Delete()
                    End If
                    .MoveNext()
                    Continue Do
                Loop
            End If
        End With

        ' The remaining rows of the list are renumbered 1..n in their current order and n+1 is
        ' returned. Three remaining rows become 1, 2, 3 and the function returns 4; a list with no
        ' rows returns 1.
        Dim StartSeq As Integer = 1
        Dim SQL As String = "Select 화면순서 From 변수 Where 목록키=" & ListKey & " Order By 화면순서"
        Dim curRS As Recordset = _DB.OpenRecordset(SQL)
        With curRS
            Do Until .EOF
                .Edit()
                .Fields(0).Value = StartSeq
                .Update()
                StartSeq += 1
                .MoveNext()
            Loop
        End With
        curRS.Close()
        curRS = Nothing

        Return StartSeq
    End Function
    ''' <summary>
    ''' Writes the result of GetReplaceFormulaEntryDigit to the current record's 산식 every time, even
    ''' when the text comes back unchanged.
    ''' </summary>
    Private Sub SetFormulaEntryDigit(ByRef RS As Recordset, ByVal Digit As String)
        Dim tFormula As String = "" & RS.Fields("산식").Value
        Dim tNewFormula As String = GetReplaceFormulaEntryDigit(tFormula, Digit)
        RS.Edit()
        RS.Fields("산식").Value = tNewFormula
        RS.Update()
    End Sub
#End Region
End Class
End Namespace
