Imports Microsoft.Office.Interop
Imports cytalia.Common.Database
Namespace Sol.Database
Partial Class CopySolSan

    ' 원본 RS 의 Path 바로 아래 행 (자재코드, 속성 3번째 문자). 재귀 중 위치가 바뀌므로 먼저 읽어 둔다.
    Private Shared Function pfGetChildRows(ByVal RS As Access.Dao.Recordset, ByVal Path As String) As List(Of KeyValuePair(Of String, Char))
        Dim Rows As New List(Of KeyValuePair(Of String, Char))
        RS.Index = "sIndex1"
        RS.Seek(">=", Path, "")
        If RS.NoMatch Then Return Rows
        Do Until RS.EOF
            If CStr(RS.Fields("경로명").Value) <> Path Then Exit Do
            Dim Prop As String = String.Empty & RS.Fields("속성").Value
            Rows.Add(New KeyValuePair(Of String, Char)(CStr(RS.Fields("자재코드").Value), If(Prop.Length > 2, Prop(2), " "c)))
            RS.MoveNext()
        Loop
        Return Rows
    End Function

    ' 원본 sRS 의 (Path, Code) 행을 사본 dRS 에 없으면 복사한다. 복사했으면 True
    Private Shared Function pfCopyRow(ByVal sRS As Access.Dao.Recordset, ByVal dRS As Access.Dao.Recordset, ByVal FieldsCount As Integer, ByVal Path As String, ByVal Code As String) As Boolean
        dRS.Index = "sIndex1"
        dRS.Seek("=", Path, Code)
        If dRS.NoMatch = False Then Return False
        sRS.Index = "sIndex1"
        sRS.Seek("=", Path, Code)
        If sRS.NoMatch Then Return False
        dRS.AddNew()
        DaoProcClr.CopyRecord(sRS, dRS, FieldsCount)
        dRS.Update()
        Return True
    End Function

    ' 사전 행을 사본 사전에 없으면 복사 (경로명 "\")
    Private Sub psCopyCheckDicAdd(ByVal Code As String)
        _DicRS.Index = "sIndex3"
        _DicRS.Seek("=", Code)
        If _DicRS.NoMatch = False Then Exit Sub
        _gDicRS.Index = "sIndex3"
        _gDicRS.Seek("=", Code)
        If _gDicRS.NoMatch Then Exit Sub
        _DicRS.AddNew()
        DaoProcClr.CopyRecord(_gDicRS, _DicRS, _DicFieldsCount)
        _DicRS.Fields("화면순서").Value = _DicRS.RecordCount + 1
        _DicRS.Fields("경로명").Value = "\"
        _DicRS.Update()
    End Sub

    ' 하위 행의 종속 자료: 품목(3) 사전, 산출(4) 산목 머리행과 그 아래, 목록(5) 사전과 일목 머리행과 그 아래
    Private Sub psCopyCheckChild(ByVal Code As String, ByVal Prop As Char)
        Select Case Prop
            Case "3"c
                psCopyCheckDicAdd(Code)
            Case "4"c
                If pfCopyRow(_gSanRS, _SanRS, _SanFieldsCount, "\", Code) Then psCopyCheckSanAdd("\" + Code + "\")
            Case "5"c
                psCopyCheckDicAdd(Code)
                If pfCopyRow(_gListRS, _ListRS, _ListFieldsCount, "\", Code) Then psCopyCheckListAdd("\" + Code + "\")
        End Select
    End Sub

    ''' <summary>산목의 Path("\산출코드\") 아래 행과 그 종속 자료를 사본에 복사한다</summary>
    Private Sub psCopyCheckSanAdd(ByVal Path As String)
        For Each Row As KeyValuePair(Of String, Char) In pfGetChildRows(_gSanRS, Path)
            If pfCopyRow(_gSanRS, _SanRS, _SanFieldsCount, Path, Row.Key) Then psCopyCheckChild(Row.Key, Row.Value)
        Next
    End Sub

    ''' <summary>일목의 Path("\목록코드\") 아래 행과 그 종속 자료를 사본에 복사한다</summary>
    Private Sub psCopyCheckListAdd(ByVal Path As String)
        For Each Row As KeyValuePair(Of String, Char) In pfGetChildRows(_gListRS, Path)
            If pfCopyRow(_gListRS, _ListRS, _ListFieldsCount, Path, Row.Key) Then psCopyCheckChild(Row.Key, Row.Value)
        Next
    End Sub

End Class
End Namespace
