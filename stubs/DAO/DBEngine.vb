' Stand-in for the DAO interop library (Microsoft.Office.Interop.Access.Dao), not DAO: the engine and the database.
' A ".mdb" path is an SQLite file; see DaoCore.vb.
Namespace Microsoft.Office.Interop.Access.Dao

    Public Class DBEngine

        ''' <summary>
        ''' Options, ReadOnly and Connect are ignored, so every open can write, whereas DAO honours
        ''' exclusive and read-only opens.
        ''' </summary>
        Public Function OpenDatabase(ByVal Name As String, Optional ByVal Options As Object = Nothing, Optional ByVal [ReadOnly] As Object = Nothing, Optional ByVal Connect As Object = Nothing) As Database
            Return New Database(Name, DaoCore.OpenConn(Name, False))
        End Function

        ' Locale and version are Jet's; an SQLite file has neither.
        Public Function CreateDatabase(ByVal Name As String, ByVal Locale As String, Optional ByVal [Option] As Object = Nothing) As Database
            Return New Database(Name, DaoCore.OpenConn(Name, True))
        End Function

        ''' <summary>
        ''' DstLocale, Options and SrcLocale are ignored, so compacting never encrypts the file or
        ''' changes its format as DAO's options can.
        ''' </summary>
        Public Sub CompactDatabase(ByVal SrcName As String, ByVal DstName As String, Optional ByVal DstLocale As Object = Nothing, Optional ByVal Options As Object = Nothing, Optional ByVal SrcLocale As Object = Nothing)
            Dim dst As String = DaoCore.ResolvePath(DstName)
            If DaoCore.Conns.ContainsKey(DaoCore.ResolvePath(SrcName)) Then Throw DaoCore.DaoError(3356, "The database is already open.")
            If IO.File.Exists(dst) Then Throw DaoCore.DaoError(3204, "Database already exists.")
            Dim c As DaoConn = DaoCore.OpenConn(SrcName, False)
            Try
                c.Exec("VACUUM INTO @p0", dst)
            Finally
                DaoCore.CloseConn(c)
            End Try
        End Sub

        ' One transaction level for every open file, and for files opened while it lasts.
        Public Sub BeginTrans()
            DaoCore.TransLevel += 1
            For Each c As DaoConn In DaoCore.Conns.Values
                c.TransDepth += 1
                c.Exec(If(c.TransDepth = 1, "BEGIN", "SAVEPOINT t" & c.TransDepth))
            Next
        End Sub

        Public Sub CommitTrans(Optional ByVal Option_ As Integer = 0)
            EndTrans(False)
        End Sub

        Public Sub Rollback()
            EndTrans(True)
        End Sub

        Private Sub EndTrans(ByVal undo As Boolean)
            If DaoCore.TransLevel = 0 Then Throw DaoCore.DaoError(3034, "You tried to commit or rollback a transaction without first beginning a transaction.")
            DaoCore.TransLevel -= 1
            For Each c As DaoConn In New List(Of DaoConn)(DaoCore.Conns.Values)
                If c.TransDepth = 0 Then Continue For
                If c.TransDepth = 1 Then
                    c.Exec(If(undo, "ROLLBACK", "COMMIT"))
                Else
                    If undo Then c.Exec("ROLLBACK TO t" & c.TransDepth)
                    c.Exec("RELEASE t" & c.TransDepth)
                End If
                c.TransDepth -= 1
                If undo Then c.Touch(Nothing)
                If c.Users = 0 Then c.Users = 1 : DaoCore.CloseConn(c)
            Next
        End Sub
    End Class

    Public Class DBEngineClass
        Inherits DBEngine
    End Class

    Public Class Database
        Friend ReadOnly Conn As DaoConn
        Private ReadOnly _name As String
        Private _closed As Boolean

        Friend Sub New(ByVal name As String, ByVal c As DaoConn)
            _name = name
            Conn = c
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        ''' <summary>
        ''' This is always "4.0" here, whatever the file; DAO reports the format version of the open
        ''' file.
        ''' </summary>
        Public ReadOnly Property Version As String
            Get
                Return "4.0"
            End Get
        End Property

        Public Sub Close()
            If _closed Then Return
            _closed = True
            DaoCore.CloseConn(Conn)
        End Sub

        Public ReadOnly Property TableDefs As TableDefs
            Get
                Return New TableDefs(Me)
            End Get
        End Property

        Public ReadOnly Property Properties As Properties
            Get
                Return New Properties(Me, "", "")
            End Get
        End Property

        Public Function CreateProperty(Optional ByVal Name As Object = Nothing, Optional ByVal Type As Object = Nothing, Optional ByVal Value As Object = Nothing, Optional ByVal DDL As Object = Nothing) As [Property]
            Return New [Property](CStr(Name), If(Type Is Nothing, DataTypeEnum.dbText, CType(Type, DataTypeEnum)), Value)
        End Function

        ''' <summary>
        ''' Attributes, SourceTableName and Connect are ignored, so no linked table can be made as
        ''' in DAO.
        ''' </summary>
        Public Function CreateTableDef(Optional ByVal Name As Object = Nothing, Optional ByVal Attributes As Object = Nothing, Optional ByVal SourceTableName As Object = Nothing, Optional ByVal Connect As Object = Nothing) As TableDef
            Return New TableDef(Nothing, CStr(Name))
        End Function

        ''' <summary>
        ''' Name is ignored, so nothing is saved, whereas DAO appends a named QueryDef to QueryDefs
        ''' at once.
        ''' </summary>
        Public Function CreateQueryDef(Optional ByVal Name As Object = Nothing, Optional ByVal SQLText As Object = Nothing) As QueryDef
            Return New QueryDef(Me, CStr(SQLText))
        End Function

        ''' <summary>
        ''' Options such as dbFailOnError are ignored.
        ''' </summary>
        Public Sub Execute(ByVal Query As String, Optional ByVal Options As Object = Nothing)
            RunSql(Query, Nothing, Nothing)
        End Sub

        Friend Sub RunSql(ByVal sql As String, ByVal names As ICollection(Of String), ByVal values As IDictionary(Of String, Object))
            Using c As Mono.Data.Sqlite.SqliteCommand = Conn.Cmd(DaoCore.Translate(sql, names))
                If values IsNot Nothing Then
                    For Each kv In values
                        c.Parameters.AddWithValue("@" & DaoCore.ParamId(kv.Key), DaoCore.ToDb(If(kv.Value, DBNull.Value)))
                    Next
                End If
                c.ExecuteNonQuery()
            End Using
            Conn.Touch(DaoCore.TargetTable(sql))
        End Sub

        Public Function OpenRecordset(ByVal Name As String, Optional ByVal Type As Object = Nothing, Optional ByVal Options As Object = Nothing, Optional ByVal LockEdit As Object = Nothing) As Recordset
            Dim isTable As Boolean = Not Name.TrimStart().StartsWith("select ", StringComparison.OrdinalIgnoreCase) AndAlso HasTable(Name)
            If isTable AndAlso (Type Is Nothing OrElse CInt(Type) = RecordsetTypeEnum.dbOpenTable) Then
                Return New Recordset(Me, Name, Nothing)
            End If
            If isTable Then Name = "Select * From [" & Name & "]"
            Return New Recordset(Me, Nothing, Name)
        End Function

        Friend Function HasTable(ByVal name As String) As Boolean
            Return Conn.Rows("SELECT 1 FROM sqlite_master WHERE type='table' AND name=@p0 COLLATE NOCASE", name).Count > 0
        End Function
    End Class

End Namespace
