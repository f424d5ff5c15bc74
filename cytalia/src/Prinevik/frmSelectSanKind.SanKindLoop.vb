Namespace Prinevik
Partial Public Class frmSelectSanKind

    ''' <summary>
    ''' 산출 트리(rs 는 sIndex2: 경로명;화면순서)를 화면순서대로 돌며, 아래에 산출공종이 더 없는 마지막 단계의 산출공종(속성 2)을 list 에 넣는다.
    ''' KindCode 는 위 공종(속성 1)의 코드, Parent 는 바로 위 산출공종(없으면 Nothing).
    ''' </summary>
    Private Sub GetLastLevelSanKindLoop(ByVal Path As String, ByVal rs As Microsoft.Office.Interop.Access.Dao.Recordset, ByVal list As List(Of SanKind), ByVal KindCode As String, ByVal Parent As SanKind)
        Dim Rows As New List(Of Tuple(Of String, Char, String))
        rs.Seek(">=", Path, -1)
        If rs.NoMatch = False Then
            Do Until rs.EOF
                If CStr(rs.Fields("경로명").Value) <> Path Then Exit Do
                Dim Prop As String = String.Empty & rs.Fields("속성").Value
                Rows.Add(Tuple.Create(CStr(rs.Fields("자재코드").Value), If(Prop.Length > 2, Prop(2), " "c), CStr(String.Empty & rs.Fields("명칭").Value)))
                rs.MoveNext()
            Loop
        End If

        For Each Row In Rows
            Select Case Row.Item2
                Case "1"c
                    GetLastLevelSanKindLoop(Path & Row.Item1 & "\", rs, list, Row.Item1, Nothing)
                Case "2"c
                    Dim Item As New SanKind(Path & Row.Item1 & "\", KindCode, Row.Item1, Row.Item3)
                    Dim Count As Integer = list.Count
                    GetLastLevelSanKindLoop(Item.SubPath, rs, list, KindCode, Item)
                    If list.Count = Count Then list.Insert(Count, Item)
            End Select
        Next
    End Sub

End Class
End Namespace
