' Pastes copied formula rows, and whole lists of variables or formulas, into the DAO recordsets
' behind this form, and checks names against shared-variable and formula-dictionary tables.
' psPaste_Formula is the entry point for a formula paste: it handles keys copied from the open
' database itself, and hands off to psPaste_FormulaOther when the clipboard came from another
' file. Both paths add records under the list selected in grdList, insert matching rows into
' grdFormula, then re-sequence and select the pasted block. The list helpers copy every row of one
' list key to another, either from _DB or from a database the caller supplies. pfIsSanDic decides
' the ◎ mark on pasted rows, and pfIsVarShared resolves names of the form list&variable.
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid
Imports cytalia.Common

Namespace Sol
Partial Public Class frmVarDic
    Inherits System.Windows.Forms.Form

#Region "모듈변수"

#End Region


#Region "클립보드"
    '산식을 다른변수사전 구문에 클립보드 붙이기
    Private Sub psPaste_FormulaOther()

        ' Only formula clipboard content is handled, and any other kind leaves everything
        ' untouched.
        If _Clip.Kind <> _KINDENUM.KIND_FORMULA Then
            Exit Sub
        End If

        '선택된 목록
        Dim A_grid As C1FlexGridClassic = Me.grdList
        ' Pasted rows need a parent list, so with no data row selected in grdList nothing is
        ' opened or changed.
        If A_grid.Row < A_grid.FixedRows Then
            MsgBox("목록이 없습니다.")
            Exit Sub
        End If
        ' Column 1 of the list grid holds the key that becomes 목록키 of every pasted record.
        Dim TargetKey As Integer = A_grid.TextMatrix(A_grid.Row, 1)
        A_grid = Nothing


        Call gsStatus(Me, "산식 붙이기...")

        Dim Grid As C1FlexGridClassic = Me.grdFormula
        Dim SourceMDB As String = _Clip.File
        ' The clipboard's source file is opened read-only through the third argument, and is
        ' closed again near the end of this method.
        Dim SDB As Microsoft.Office.Interop.Access.Dao.Database = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(SourceMDB, False, True)
        Dim SRS As Microsoft.Office.Interop.Access.Dao.Recordset = SDB.OpenRecordset("산식")

        ' Seek needs an index on the table-type recordset, so each clipboard entry is looked up by
        ' its 키.
        SRS.Index = "키"
        Dim MoveCount As Integer = 0

        '선택된 위치
        Dim RowI As Integer
        Dim IRow As Integer
        Dim ICol As Integer
        ' New rows go directly below the current formula row, or at the first data row when
        ' nothing is selected. For example, Grid.Row 3 gives RowI 4.
        If Grid.Row < Grid.FixedRows Then
            RowI = Grid.FixedRows
        Else
            RowI = Grid.Row + 1
        End If

        '********************************
        '선택영역
        IRow = RowI
        ICol = Grid.Col

        ' Redraw stays off and gGridListing stays set for the whole batch, and both are restored
        ' only after psInvestigationFormula runs.
        gGridListing = True
        Grid.Redraw = RedrawSettings.False

        '클립보드
        Dim I As Integer
        For Each I In _Clip.List
            ' Keys that are missing from the source are skipped silently and add nothing to the
            ' count.
            Call SRS.Seek("=", I)
            If SRS.NoMatch Then
            Else
                ' GetRows(1) returns a fields-by-rows array, so indexes 2 to 5 are the source
                ' table's third to sixth columns, copied into 요소, 부위, 명칭 and 산식.
                Dim Values(,) As Object = SRS.GetRows(1)
                Dim DescKey As Integer
                Try
                    Me._FormulaRS.AddNew()
                    Me._FormulaRS.Fields("목록키").Value = TargetKey
                    ' The new record's 키 is read from the pending record before Update, so the
                    ' grid row can carry it.
                    DescKey = Me._FormulaRS.Fields("키").Value
                    Me._FormulaRS.Fields("요소").Value = Values(2, 0)
                    Me._FormulaRS.Fields("부위").Value = Values(3, 0)
                    Me._FormulaRS.Fields("명칭").Value = Values(4, 0)
                    Me._FormulaRS.Fields("산식").Value = Values(5, 0)
                    Me._FormulaRS.Fields("화면순서").Value = 0
                    Me._FormulaRS.Update(1)
                    MoveCount += 1
                Catch ex As Exception
                    ' A failed insert skips both the grid row and the count, so MoveCount equals
                    ' the records actually written.
                    Continue For
                End Try

                '산식화면
                Dim sMark As String = ""
                ' The ◎ mark is only computed while the formula dictionary is open.
                If _IsSanDicOpened = _OPENENUM.OPENED Then
                    If pfIsSanDic(Values(2, 0)) Then sMark = "◎"
                End If

                ' The tab-separated columns are the mark, the list key, the new key, the four
                ' copied fields, and a 화면순서 of 0, matching what was stored.
                Grid.AddItem(sMark & vbTab & TargetKey & vbTab & DescKey & vbTab & Values(2, 0) & vbTab & Values(3, 0) & vbTab & Values(4, 0) & vbTab & Values(5, 0) & vbTab & "0", IRow)
                Grid.Row = IRow
                ICol = Grid.Col
                ' For example, two successful pastes from RowI 4 fill rows 4 and 5 and leave IRow
                ' at 6, so the later selection spans rows 4 to 5.
                IRow += 1
            End If
        Next
        Call psInvestigationFormula()
        gGridListing = False
        Grid.Redraw = RedrawSettings.True

        SRS.Close()
        SDB.Close()
        SRS = Nothing
        SDB = Nothing

        ' Sorting and selection happen only when something was written, and the sorted flag is
        ' cleared before psSortSeq runs on the grid and _FormulaRS.
        If MoveCount > 0 Then
            _IsSorted_Formula = False
            Call psSortSeq(Grid, Me._FormulaRS)
            Grid.Select(RowI, Grid.Col, IRow - 1, Grid.Col)
        End If

        Call gsStatus(Me, "산식 붙이기 완료! (" & MoveCount & " 개)")
        Grid = Nothing


    End Sub


    '산식 붙이기
    Private Sub psPaste_Formula()

        If _Clip.Kind <> _KINDENUM.KIND_FORMULA Then
            Exit Sub
        End If

        ' The clipboard file is compared with _DBName upper-cased, and any other file goes through
        ' the path that opens a separate source database.
        If _Clip.File <> _DBName.ToUpper Then
            Call psPaste_FormulaOther()
            Exit Sub
        End If


        '선택된 목록
        Dim A_grid As C1FlexGridClassic = Me.grdList
        If A_grid.Row < A_grid.FixedRows Then
            MsgBox("목록이 없습니다.")
            Exit Sub
        End If
        Dim TargetKey As Integer = A_grid.TextMatrix(A_grid.Row, 1)
        A_grid = Nothing


        Call gsStatus(Me, "산식 붙이기...")

        Dim Grid As C1FlexGridClassic = Me.grdFormula
        ' Lookup and insert share _FormulaRS here, so each Seek repositions it after the previous
        ' AddNew and Update.
        Me._FormulaRS.Index = "키"
        Dim MoveCount As Integer = 0

        '선택된 위치
        Dim RowI As Integer
        Dim IRow As Integer
        Dim ICol As Integer
        If Grid.Row < Grid.FixedRows Then
            RowI = Grid.FixedRows
        Else
            RowI = Grid.Row + 1
        End If

        '********************************
        '선택영역
        IRow = RowI
        ICol = Grid.Col

        gGridListing = True
        Grid.Redraw = RedrawSettings.False

        '클립보드
        Dim I As Integer
        For Each I In _Clip.List
            Call Me._FormulaRS.Seek("=", I)
            If Me._FormulaRS.NoMatch Then
            Else
                ' Values are read before AddNew, because the new record then becomes the edit
                ' buffer.
                Dim Values(,) As Object = Me._FormulaRS.GetRows(1)
                Dim DescKey As Integer
                Try
                    Me._FormulaRS.AddNew()
                    Me._FormulaRS.Fields("목록키").Value = TargetKey
                    DescKey = Me._FormulaRS.Fields("키").Value
                    Me._FormulaRS.Fields("요소").Value = Values(2, 0)
                    Me._FormulaRS.Fields("부위").Value = Values(3, 0)
                    Me._FormulaRS.Fields("명칭").Value = Values(4, 0)
                    Me._FormulaRS.Fields("산식").Value = Values(5, 0)
                    Me._FormulaRS.Fields("화면순서").Value = 0
                    Me._FormulaRS.Update(1)
                    MoveCount += 1
                Catch ex As Exception
                    Continue For
                End Try

                '산식화면
                Dim sMark As String = ""
                If _IsSanDicOpened = _OPENENUM.OPENED Then
                    If pfIsSanDic(Values(2, 0)) Then sMark = "◎"
                End If

                Grid.AddItem(sMark & vbTab & TargetKey & vbTab & DescKey & vbTab & Values(2, 0) & vbTab & Values(3, 0) & vbTab & Values(4, 0) & vbTab & Values(5, 0) & vbTab & "0", IRow)
                Grid.Row = IRow
                ICol = Grid.Col
                IRow += 1
            End If
        Next
        Call psInvestigationFormula()
        gGridListing = False
        Grid.Redraw = RedrawSettings.True


        If MoveCount > 0 Then
            _IsSorted_Formula = False
            Call psSortSeq(Grid, Me._FormulaRS)
            Grid.Select(RowI, Grid.Col, IRow - 1, Grid.Col)
        End If

        Call gsStatus(Me, "산식 붙이기 완료! (" & MoveCount & " 개)")
        Grid = Nothing

    End Sub


#Region "클립보드 : 변수"

    '변수 붙이기
    Private Sub psPaste_List_Var(ByVal sSourceKey As Integer, ByVal sTargetKey As Integer)
        Dim SQLStr As String
        ' Source rows are ordered by 화면순서 so the copies keep their display order, and the SELECT
        ' order fixes Values indexes 0 to 3.
        SQLStr = "Select " & _
                "변수,명칭,함수,산식 " & _
                "From 변수 Where 목록키=" & sSourceKey & " " & _
                "Order By 화면순서"

        Dim SRS As Microsoft.Office.Interop.Access.Dao.Recordset
        SRS = _DB.OpenRecordset(SQLStr)

        Dim SortSeq As Integer = 1
        ' GetRows(1) advances the cursor one record, so the loop reaches EOF without MoveNext.
        Do Until SRS.EOF

            Try
                Dim Values(,) As Object = SRS.GetRows(1)
                With Me._VarRS
                    .AddNew()
                    .Fields("목록키").Value = sTargetKey
                    .Fields("변수").Value = Values(0, 0)
                    .Fields("명칭").Value = Values(1, 0)
                    .Fields("함수").Value = Values(2, 0)
                    .Fields("산식").Value = Values(3, 0)
                    ' SortSeq renumbers from 1 and only rises after a successful Update, so failed
                    ' rows leave no gap. For example, source orders 3, 7 and 9 become 1, 2 and 3.
                    .Fields("화면순서").Value = SortSeq
                    .Update(1)
                    SortSeq += 1
                End With
            Catch ex As Exception
            End Try
        Loop
        SRS.Close()
        SRS = Nothing
    End Sub


    '변수 붙이기
    Private Sub psPaste_ListOther_Var(ByRef sDB As Microsoft.Office.Interop.Access.Dao.Database, _
                                         ByVal sSourceKey As Integer, ByVal sTargetKey As Integer)
        Dim SQLStr As String
        SQLStr = "Select " & _
                "변수,명칭,함수,산식 " & _
                "From 변수 Where 목록키=" & sSourceKey & " " & _
                "Order By 화면순서"

        Dim SRS As Microsoft.Office.Interop.Access.Dao.Recordset
        ' Rows are read from the caller's database, which this method neither opens nor closes;
        ' otherwise it works like psPaste_List_Var.
        SRS = sDB.OpenRecordset(SQLStr)

        Dim SortSeq As Integer = 1
        Do Until SRS.EOF

            Try
                Dim Values(,) As Object = SRS.GetRows(1)
                With Me._VarRS
                    .AddNew()
                    .Fields("목록키").Value = sTargetKey
                    .Fields("변수").Value = Values(0, 0)
                    .Fields("명칭").Value = Values(1, 0)
                    .Fields("함수").Value = Values(2, 0)
                    .Fields("산식").Value = Values(3, 0)
                    .Fields("화면순서").Value = SortSeq
                    .Update(1)
                    SortSeq += 1
                End With
            Catch ex As Exception
            End Try
        Loop
        SRS.Close()
        SRS = Nothing
    End Sub

#End Region


#Region "클립보드 : 산식"

    '목록에 산식 붙이기
    Private Sub psPaste_List_Formula(ByVal sSourceKey As Integer, ByVal sTargetKey As Integer)
        Dim SQLStr As String

        ' This is the same copy as the variable version, but it writes the 산식 table's four fields
        ' into _FormulaRS.
        SQLStr = "Select " & _
                "요소,부위,명칭,산식 " & _
                "From 산식 Where 목록키=" & sSourceKey & " " & _
                "Order By 화면순서"

        Dim SRS As Microsoft.Office.Interop.Access.Dao.Recordset
        SRS = _DB.OpenRecordset(SQLStr)

        Dim SortSeq As Integer = 1
        Do Until SRS.EOF

            Try
                Dim Values(,) As Object = SRS.GetRows(1)
                With Me._FormulaRS
                    .AddNew()
                    .Fields("목록키").Value = sTargetKey
                    .Fields("요소").Value = Values(0, 0)
                    .Fields("부위").Value = Values(1, 0)
                    .Fields("명칭").Value = Values(2, 0)
                    .Fields("산식").Value = Values(3, 0)
                    .Fields("화면순서").Value = SortSeq
                    .Update(1)
                    SortSeq += 1
                End With
            Catch ex As Exception
            End Try
        Loop
        SRS.Close()
        SRS = Nothing

    End Sub

    '목록에 산식 붙이기
    Private Sub psPaste_ListOther_Formula(ByRef sDB As Microsoft.Office.Interop.Access.Dao.Database, _
                                         ByVal sSourceKey As Integer, ByVal sTargetKey As Integer)
        Dim SQLStr As String

        SQLStr = "Select " & _
                "요소,부위,명칭,산식 " & _
                "From 산식 Where 목록키=" & sSourceKey & " " & _
                "Order By 화면순서"

        Dim SRS As Microsoft.Office.Interop.Access.Dao.Recordset
        ' The caller owns sDB and must keep it open until this returns.
        SRS = sDB.OpenRecordset(SQLStr)

        Dim SortSeq As Integer = 1
        Do Until SRS.EOF

            Try
                Dim Values(,) As Object = SRS.GetRows(1)
                With Me._FormulaRS
                    .AddNew()
                    .Fields("목록키").Value = sTargetKey
                    .Fields("요소").Value = Values(0, 0)
                    .Fields("부위").Value = Values(1, 0)
                    .Fields("명칭").Value = Values(2, 0)
                    .Fields("산식").Value = Values(3, 0)
                    .Fields("화면순서").Value = SortSeq
                    .Update(1)
                    SortSeq += 1
                End With
            Catch ex As Exception
            End Try
        Loop
        SRS.Close()
        SRS = Nothing

    End Sub


#End Region


#End Region


    '공유변수
    Private Function pfIsVarShared(ByVal Var As String) As Boolean

        ' Names without "&" are never shared, because a shared name has the form list&variable,
        ' for example "A&x".
        If Var.Contains("&") = False Then
            pfIsVarShared = False
            Exit Function
        End If

        ' Only the first two pieces are used, so "A&x&y" is looked up as list A, variable x.
        Dim Arr() As String = Var.Split("&")

        '목록찾기
        Me._SListRS.Index = "명칭"
        Call Me._SListRS.Seek("=", Arr(0))
        If Me._SListRS.NoMatch Then
            pfIsVarShared = False
            Exit Function
        End If


        '변수찾기
        Me._SVarRS.Index = "목록키변수"
        ' The 목록키변수 index is searched with the found list's 키 plus the variable name, and both
        ' must match.
        Call Me._SVarRS.Seek("=", Me._SListRS.Fields("키").Value, Arr(1))
        If Me._SVarRS.NoMatch Then
            pfIsVarShared = False
            Exit Function
        End If

        pfIsVarShared = True
    End Function


#Region "요소문자열에서 명칭찾기"

    '산식사전 여부
    '관찰화면 색상변경때문에
    Private Function pfIsSanDic(ByVal sEntry As String) As Boolean
        With Me._SanDicRS
            .Index = "요소색상"
            ' A ">=" seek with -1 as the second key lands on the first record whose 요소 is at or
            ' after sEntry. An exact 요소 check follows to confirm it. This moves the index and
            ' current record of _SanDicRS for every other user of that recordset.
            Call .Seek(">=", sEntry, -1)

            If .NoMatch Then
                pfIsSanDic = False
                Exit Function
            Else
                If .Fields("요소").Value = sEntry Then
                    pfIsSanDic = True
                    Exit Function
                Else
                    pfIsSanDic = False
                    Exit Function
                End If
            End If
        End With
    End Function

#End Region

End Class
End Namespace
