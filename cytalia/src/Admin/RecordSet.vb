' Returns the third character of the current record's 속성 field.
Namespace Admin
Friend Class RecordSet
    Public Shared Function PropChar(ByVal RS As Microsoft.Office.Interop.Access.Dao.Recordset) As Char
        Return RS.Fields("속성").Value.Chars(2)
    End Function
End Class
End Namespace
