Imports cytalia.Sol

Namespace Admin
Partial Friend Class Pumsem
    ''' <summary>
    ''' 코드별 명칭. 공사 사전(gDicRS), 없으면 기본 사전(gSubRS)에서 찾고, 어디에도 없는 코드는 빠진다.
    ''' </summary>
    Private Shared Function GetCodeName(ByVal CodeList As List(Of String)) As Dictionary(Of String, String)
        Dim CodeNameDict As New Dictionary(Of String, String)
        ' Both recordsets are left on sIndex3 after this returns.
        gDicRS.Index = "sIndex3"
        gSubRS.Index = "sIndex3"
        For Each Code As String In CodeList
            ' The array order gives gDicRS precedence, and Exit For skips gSubRS once gDicRS has a
            ' match.
            For Each RS As Microsoft.Office.Interop.Access.Dao.Recordset In {gDicRS, gSubRS}
                RS.Seek("=", Code)
                If RS.NoMatch = False Then
                    ' A null 명칭 is stored as an empty string, and a code listed twice just
                    ' overwrites its own entry.
                    CodeNameDict(Code) = String.Empty & RS.Fields("명칭").Value
                    Exit For
                End If
            Next
        Next
        Return CodeNameDict
    End Function
End Class
End Namespace
