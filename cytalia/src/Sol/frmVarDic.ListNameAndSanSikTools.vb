' Maintains list names and variable rows for the form's lists. Two routines read each formula
' element's dictionary formula, split it into comma-separated NAME:VALUE pairs, and store those
' pairs as variable rows under a list key. One of them acts only when a single six-digit numeric
' value is found, and then hands off to the shared-variable helpers. Menu handlers renumber the
' selected list rows, or append text to their names, writing each change to the list recordset
' before updating the grid cell. Two tool commands rewrite the formula table in bulk and reload
' it.
Option Explicit On

Imports Autodesk
Imports Microsoft.Office.Interop
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports System.Windows.Forms


Imports cytalia.Sol.SolConst
Imports cytalia.Prinevik.PrinevikGeneral
Imports cytalia.Sol.SolGrid
Imports cytalia.Sol.SolCommand
Imports cytalia.Sol.SOLAutoCAD
Imports cytalia.Sol.SolDatabase
Imports cytalia.Sol.EnvVar
Imports cytalia.Common.Database

Namespace Sol
Partial Public Class frmVarDic
    Inherits System.Windows.Forms.Form

#Region "변수 속성 정보"

#End Region

#Region "컨트롤 정보"

#End Region

#Region "기능 코드"

    ''' <summary>
    ''' Runs only if the formulas of all this list's elements together yield exactly one distinct
    ''' variable with a six-digit numeric value. It then stores that variable and passes the value
    ''' to GetSharedVarListAtFormula and TakeSharedVar.
    ''' </summary>
    Private Sub psChangeSharedListName_PerVar(ByVal ListKey As Integer) ' 목록명칭과 공백의 산식에 - 해당 목록 변경할 수 있는지 체크해서 변수 만들기
        Dim VarHash As New Hashtable
        Dim VarKeys As New List(Of String)

        Dim SanSikText As String
        Dim SanSiks As String()
        Dim Temp As String()

        ' Every dictionary lookup below seeks this index with the element text plus 255 as the
        ' second key part.
        _SanDicRS.Index = "요소색상"

        Dim VarHashKey As String
        Dim VarHashValue As String

        With _FormulaRS
            .Index = "목록키화면순서"
            ' Seeking ListKey with -1 lands on the list's first formula row. The loop then walks
            ' forward until the list key changes, which relies on the index ordering rows by list
            ' key, then screen order.
            .Seek(">=", ListKey, -1)
            If .NoMatch = False Then
                Do While Not .EOF
                    If .Fields("목록키").Value <> ListKey Then
                        Exit Do
                    Else
                        ' Concatenating with "" turns a Null field into an empty string, so the
                        ' length test also skips Null elements.
                        SanSikText = "" & .Fields("요소").Value

                        If SanSikText.Length = 0 Then
                            .MoveNext()
                            Continue Do
                        End If

                        _SanDicRS.Seek("=", SanSikText, 255)

                        If _SanDicRS.NoMatch Then
                            .MoveNext()
                            Continue Do
                        End If

                        ' Pieces without a colon are ignored. For example, "W : 100200, h:300, X"
                        ' yields W→"100200" and H→"300". In "A:B:C" only B is kept as the value.
                        SanSiks = CStr("" & _SanDicRS.Fields("산식").Value).Split(",")


                        For Each sSanSik In SanSiks
                            If sSanSik.Contains(":") = True Then
                                Temp = sSanSik.Split(":")

                                VarHashKey = Temp(0).Replace(" ", "").ToUpper()
                                If VarHashKey.Length = 0 Then
                                    Continue For
                                End If

                                VarHashValue = Temp(1).Replace(" ", "").ToUpper

                                ' The first occurrence of a name wins, both within one formula and
                                ' across elements, so later duplicates cannot overwrite it.
                                If VarHash.ContainsKey(VarHashKey) = False Then
                                    VarHash.Add(VarHashKey, VarHashValue)
                                    VarKeys.Add(VarHashKey)
                                End If
                            End If
                        Next sSanSik
                        .MoveNext()
                    End If
                Loop
            End If
        End With

        ' With the example above, two names are collected, so nothing is written. A value such as
        ' "12345" or "ABCDEF" is also rejected.
        If (VarHash.Count = 1) Then
            Dim sVar As String = VarKeys(0)
            Dim sValue As String = VarHash.Item(sVar)
            If IsNumeric(sValue) = True Then
                If sValue.Length = 6 Then
                    ' NextSeq comes back from the delete helper and is used as the screen order
                    ' for a newly added row.
                    Dim NextSeq As Integer = DeleteVarTableAtSharedVar(ListKey)
                    VarKeys.Sort()

                    With _VarRS
                        .Index = "목록키변수"
                        .Seek("=", ListKey, sVar)
                        If .NoMatch = True Then
                            .AddNew()
                            .Fields("목록키").Value = ListKey
                            .Fields("변수").Value = sVar
                            .Fields("명칭").Value = ""
                            .Fields("함수").Value = ""
                            .Fields("산식").Value = sValue
                            .Fields("화면순서").Value = NextSeq
                            .Update()
                            ' NextSeq advances only when a row is added. If the variable already
                            ' existed, TakeSharedVar starts numbering from the same value.
                            NextSeq += 1

                        Else
                            .Edit()
                            .Fields("산식").Value = sValue
                            .Update()
                        End If
                    End With

                    Dim VarList As List(Of String) = GetSharedVarListAtFormula(ListKey, sValue)
                    TakeSharedVar(ListKey, NextSeq, VarList)

                End If
            End If
        End If
    End Sub

    Private Sub psGetVarBySanDicSanSik() ' 공용산식이 포함된 산식에 - 해당 목록 변경할 수 있는지 체크해서 변수 만들기
        ' Calls the per-list routine once for every list record. An empty recordset skips
        ' MoveFirst and the loop does not run.
        With _ListRS
            If MDB.HasRecord(_ListRS) = True Then .MoveFirst()
            Do While .EOF = False
                psGetVarBySanDicSanSik_PerVar(.Fields("키").Value)
                .MoveNext()
            Loop
        End With
    End Sub
    ''' <summary>
    ''' Unlike the shared-name routine, every collected NAME:VALUE pair is written, whatever its
    ''' count or value.
    ''' </summary>
    Private Sub psGetVarBySanDicSanSik_PerVar(ByVal ListKey As Integer) ' 공식산식이 포함된 산식에 - 해당 목록 변경할 수 있는지 체크해서 변수 만들기
        Dim StrSql As String
        Dim i As Integer


        Dim VarHash As New Dictionary(Of String, String)
        Dim VarKeys As New List(Of String)

        Dim SanSikText As String
        Dim SanSiks As String()
        Dim Temp As String()

        Dim Rs As Access.Dao.Recordset
        _SanDicRS.Index = "요소색상"

        Dim VarHashKey As String
        Dim VarHashValue As String

        With _FormulaRS
            .Index = "목록키화면순서"
            .Seek(">=", ListKey, -1)
            If .NoMatch = False Then
                Do While Not .EOF
                    If .Fields("목록키").Value <> ListKey Then
                        Exit Do
                    Else
                        SanSikText = "" & .Fields("요소").Value

                        If SanSikText.Length = 0 Then
                            .MoveNext()
                            Continue Do
                        End If

                        _SanDicRS.Seek("=", SanSikText, 255)

                        If _SanDicRS.NoMatch Then
                            .MoveNext()
                            Continue Do
                        End If

                        SanSiks = CStr("" & _SanDicRS.Fields("산식").Value).Split(",")


                        For Each sSanSik In SanSiks
                            If sSanSik.Contains(":") = True Then
                                Temp = sSanSik.Split(":")

                                VarHashKey = Temp(0).Replace(" ", "").ToUpper()
                                If VarHashKey.Length = 0 Then Continue For

                                VarHashValue = Temp(1).Replace(" ", "").ToUpper

                                If VarHash.ContainsKey(VarHashKey) = False Then
                                    VarHash.Add(VarHashKey, VarHashValue)
                                    VarKeys.Add(VarHashKey)
                                End If
                            End If
                        Next sSanSik
                        .MoveNext()
                    End If
                Loop
            End If
        End With

        ' Counting the list's existing variable rows gives the starting screen order, so new rows
        ' are appended after them.
        If VarHash.Count <> 0 Then
            StrSql = "Select Count(*) From 변수 Where 목록키=" & ListKey
            Rs = _DB.OpenRecordset(StrSql)
            i = Rs.Fields(0).Value
            Rs.Close()

            ' Sorting makes new rows take screen order alphabetically. For example, with 3
            ' existing rows and new names B and A, A gets 4 and B gets 5.
            VarKeys.Sort()

            With _VarRS
                .Index = "목록키변수"
                For Each Key In VarKeys
                    Dim VarName As String = Key
                    Dim VarSan As String = VarHash(VarName)

                    .Seek("=", ListKey, VarName)
                    If .NoMatch = True Then

                        i += 1
                        .AddNew()
                        .Fields("목록키").Value = ListKey
                        .Fields("변수").Value = VarName
                        .Fields("명칭").Value = ""
                        .Fields("함수").Value = ""
                        .Fields("산식").Value = VarSan
                        .Fields("화면순서").Value = i
                        .Update()
                    Else
                        ' An existing variable keeps its screen order and name fields. Only its
                        ' formula is replaced.
                        .Edit()
                        .Fields("산식").Value = VarSan
                        .Update()
                    End If
                Next
            End With
        End If

    End Sub

    ''' <summary>
    ''' Renames the selected list rows as a common head followed by a running number. The head and
    ''' number width are taken from the first selected row's name.
    ''' </summary>
    Private Sub mnuEdit_ListNameNumberSet_Click(sender As Object, e As EventArgs) Handles mnuEdit_ListNameNumberSet.Click, cmsList_ListNameNumberSet.Click
        If mnuEdit.Enabled = False Then Exit Sub
        With grdList
            ' At least two rows must be selected. With one row there would be nothing to sequence.
            If .SelectedRows < 2 Then Exit Sub

            Dim fIn As New frmInputSeqSet
            fIn.ShowDialog(Me)

            Dim iStart As Long = fIn.ReturnStartNumber
            Dim iAdd As Long = fIn.ReturnAddNumber
            Dim bOk As Boolean = fIn.ReturnOk
            fIn.Dispose()
            fIn = Nothing

            ' Cancelling the dialog leaves every name untouched.
            If bOk = False Then Exit Sub

            Dim L_명칭 As String
            Dim L_목록키 As String
            Dim iGridKeyCol As Integer = gfGridCol(grdList, "키")
            Dim iGridNameCol As Integer = gfGridCol(grdList, "명칭")

            Dim HeadAndNumber As String() = gfGetHeadAndNumber(.TextMatrix(.SelectedRow(0), iGridNameCol).Trim)

            Dim 번호길이 As Integer = HeadAndNumber(1).Length
            Dim 번호값 As Long = Val(HeadAndNumber(1))

            ' When the name has no number part, numbering defaults to 1.
            If 번호길이 = 0 AndAlso 번호값 = 0 Then 번호값 = 1

            ' A start of 0 means continuing from the first row's own number.
            If iStart = 0 Then iStart = 번호값

            Dim iNext As Long = iStart
            Dim iPlus As Long = iAdd
            Dim iCount As Integer = 0


            ' Grid redraw is suspended during the loop and restored afterwards, so the grid is
            ' repainted once.
            .Redraw = RedrawSettings.flexRDNone

            For i = 0 To .SelectedRows - 1
                Dim 줄번호 As Integer = .SelectedRow(i)

                ' The number is zero-padded to the original width. For example, head "벽" with
                ' number "01", start 0 and step 2 gives 벽01, 벽03, 벽05. With width 0 the format
                ' string is empty and no padding is applied.
                L_명칭 = HeadAndNumber(0) & Format(iNext, StrDup(번호길이, "0"))

                L_목록키 = .TextMatrix(줄번호, iGridKeyCol)

                ' The counter moves on only after a successful record edit, so a failed row does
                ' not use up a number and its grid cell stays unchanged.
                If pfRecordEdit(_ListRS, L_목록키, "명칭", L_명칭) = True Then

                    .TextMatrix(줄번호, iGridNameCol) = L_명칭

                    iNext += iPlus
                    iCount += 1


                End If


            Next

            .Redraw = RedrawSettings.flexRDDirect

            Call gsStatus(Me, "완료!(" & iCount.ToString & " 개)")
        End With


    End Sub

    ''' <summary>
    ''' Appends the same text to the trimmed name of every selected list row.
    ''' </summary>
    Private Sub mnuEdit_ListNameEndAddSet_Click(sender As Object, e As EventArgs) Handles mnuEdit_ListNameEndAddSet.Click, cmsList_ListNameEndAddSet.Click
        If mnuEdit.Enabled = False Then Exit Sub
        With grdList
            If .SelectedRows < 1 Then Exit Sub

            Dim sEndAdd As String = InputBox("뒤에 붙일 문자를 입력하세요!", "목록명칭 뒤에 문자열 붙이기")

            ' InputBox returns an empty string on cancel, so cancelling and empty input both stop
            ' here.
            If sEndAdd.Length = 0 Then Exit Sub

            Dim L_명칭 As String
            Dim L_목록키 As String
            Dim iGridKeyCol As Integer = gfGridCol(grdList, "키")
            Dim iGridNameCol As Integer = gfGridCol(grdList, "명칭")
            Dim iCount As Integer = 0

            .Redraw = RedrawSettings.flexRDNone

            For i = 0 To .SelectedRows - 1
                Dim 줄번호 As Integer = .SelectedRow(i)

                L_명칭 = .TextMatrix(줄번호, iGridNameCol).Trim & sEndAdd
                L_목록키 = .TextMatrix(줄번호, iGridKeyCol)

                If pfRecordEdit(_ListRS, L_목록키, "명칭", L_명칭) = True Then

                    .TextMatrix(줄번호, iGridNameCol) = L_명칭

                    iCount += 1
                End If

            Next

            .Redraw = RedrawSettings.flexRDDirect

            Call gsStatus(Me, "완료!(" & iCount.ToString & " 개)")
        End With
    End Sub

    ''' <summary>
    ''' Overwrites the formula of every row in the formula table with the entered text, then reloads
    ''' it. The prompt defaults to "BASE".
    ''' </summary>
    Private Sub mnuTool_SanSikEditAll_Click(sender As Object, e As EventArgs) Handles mnuTool_SanSikEditAll.Click
        Dim InputText As String = InputBox("산식을 입력하세요!", "산식 전체 수정", "BASE")
        If InputText.Length = 0 Then Exit Sub

        ' The text is passed through gfSQLFindTextConvert before it is embedded between quotes in
        ' the statement.
        InputText = gfSQLFindTextConvert(InputText)

        ' The statement has no Where clause, so all rows are changed.
        Dim sSql As String = "Update 산식 Set 산식='" & InputText & "'"
        _DB.Execute(sSql)

        Call gsStatus(Me, "산식수정 완료!")

        pfLoadFormula()

    End Sub

    ''' <summary>
    ''' Only formulas that are exactly "BASE*1" are changed to "BASE". All other formulas are left
    ''' as they are, and the formula view is then reloaded.
    ''' </summary>
    Private Sub mnuTool_SanSikEditAll_BASE_Click(sender As Object, e As EventArgs) Handles mnuTool_SanSikEditAll_BASE.Click

        Dim sSql As String = "Update 산식 Set 산식='BASE' Where 산식='BASE*1'"
        _DB.Execute(sSql)

        Call gsStatus(Me, "산식수정 완료!")

        pfLoadFormula()

    End Sub


#End Region
End Class
End Namespace
