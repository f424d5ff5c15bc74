' Maps a code to a kind string read from shared global recordsets, then maps that kind to a name
' from a configuration database, and joins the two for display. GetConstKind searches four
' recordsets in a fixed order and stops at the first non-blank value. GetConstKindName opens and
' closes the configuration database on every call.
Imports Microsoft.Office.Interop

Namespace Admin
Friend Class ConstKind
    Public Shared Function GetConstKindAndName(ByVal Code As String, ByVal ConstKind As String) As String
        ' ConstKind must not be Nothing, and an empty string triggers the lookup by code. With
        ' kind "K" and name "N" the result is "K N". With no name found, only "K" is returned.
        If ConstKind.Length = 0 Then ConstKind = GetConstKind(Code)
        If ConstKind.Length > 0 Then
            Dim ConstName As String = GetConstKindName(ConstKind)
            If ConstName.Length > 0 Then
                ConstKind = ConstKind & " " & ConstName
            End If
        End If

        Return ConstKind
    End Function

    Public Shared Function GetConstKind(ByVal Code As String) As String
        Dim ConstKind As String = String.Empty
        Dim Recordsets() As Access.Dao.Recordset = {Sol.SolGlobal.gDicRS, Sol.SolGlobal.gListRS, Sol.SolGlobal.gSubRS, Sol.SolGlobal.gSubListRS}
        For Each Recordset As Access.Dao.Recordset In Recordsets
            ' This sets the index on shared global recordsets, so their current index and record
            ' position stay changed for other code after this returns.
            Recordset.Index = "sIndex3"
            Recordset.Seek("=", Code)
            If Recordset.NoMatch = False Then
                ' Concatenating with String.Empty turns a database Null into an empty string. A
                ' match with a blank field therefore lets the search go on to the next recordset.
                ConstKind = CStr(String.Empty & Recordset.Fields("공종").Value).Trim
            End If
            If ConstKind.Length > 0 Then
                Return ConstKind
            End If
        Next
        Return ConstKind
    End Function

    Public Shared Function GetConstKindName(ByVal ConstKind As String) As String
        Dim ConstName As String = String.Empty
        Dim db As Access.Dao.Database = Common.Database.MDB.OpenDatabase(Sol.SolGlobal.gConfigName, Nothing, Nothing, Nothing)
        Dim rs As Access.Dao.Recordset = db.OpenRecordset("공종")
        rs.Index = "sIndex1"
        ' Seeks on a two-column index, with the global gKind first and then the kind.
        rs.Seek("=", Sol.SolGlobal.gKind, ConstKind)
        If rs.NoMatch = False Then
            ConstName = CStr(String.Empty & rs.Fields("명칭").Value)
        End If
        Common.Database.MDB.CloseRS(rs)
        Common.Database.MDB.CloseDB(db)

        Return ConstName
    End Function
End Class
End Namespace
