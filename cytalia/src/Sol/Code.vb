' Accepts a non-blank string of exactly eleven characters whose gfLenH equals that length.
Imports cytalia.Sol.Database
Namespace Sol
Class Code

    Public Shared Function IsCode(Code As String) As Boolean
        If String.IsNullOrWhiteSpace(Code) Then Return False
        Return Code.Length = 11 AndAlso Code.Length = Prinevik.PrinevikGeneral.gfLenH(Code)
    End Function
End Class
End Namespace
