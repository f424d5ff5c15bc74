' Stand-in for the DAO interop library (Microsoft.Office.Interop.Access.Dao), not DAO: the SQLite side.
' A ".mdb" path names an SQLite file (Mono.Data.Sqlite). Field types are read from the declared column
' types, DAO indexes are SQLite indexes named "table.index", and database, table and field properties
' live in the side table __dao_props. Access SQL is turned into SQLite SQL when it is run.
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Microsoft.Office.Interop.Access.Dao

    ' One SQLite connection per file, shared by every Database opened on it (so one transaction covers them).
    Friend Class DaoConn
        Public Path As String
        Public Cn As SqliteConnection
        Public Users As Integer
        Public TransDepth As Integer
        Public ReadOnly Versions As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Public AllVersion As Integer

        Public Function Version(ByVal table As String) As Integer
            Dim v As Integer = 0
            Versions.TryGetValue(If(table, ""), v)
            Return v + AllVersion
        End Function

        Public Sub Touch(ByVal table As String)
            If table Is Nothing Then AllVersion += 1 : Return
            Versions(table) = Version(table) - AllVersion + 1
        End Sub

        Public Function Cmd(ByVal sql As String, ByVal ParamArray args() As Object) As SqliteCommand
            Dim c As SqliteCommand = Cn.CreateCommand()
            c.CommandText = sql
            For i As Integer = 0 To args.Length - 1
                c.Parameters.AddWithValue("@p" & i, If(args(i), DBNull.Value))
            Next
            Return c
        End Function

        Public Function Exec(ByVal sql As String, ByVal ParamArray args() As Object) As Integer
            Using c As SqliteCommand = Cmd(sql, args)
                Return c.ExecuteNonQuery()
            End Using
        End Function

        Public Function Rows(ByVal sql As String, ByVal ParamArray args() As Object) As List(Of Object())
            Dim l As New List(Of Object())
            Using c As SqliteCommand = Cmd(sql, args)
                Using r As SqliteDataReader = c.ExecuteReader()
                    While r.Read()
                        Dim a(r.FieldCount - 1) As Object
                        For i As Integer = 0 To r.FieldCount - 1 : a(i) = DaoCore.ReadValue(r, i) : Next
                        l.Add(a)
                    End While
                End Using
            End Using
            Return l
        End Function
    End Class

    Friend Module DaoCore
        Public ReadOnly Conns As New Dictionary(Of String, DaoConn)(StringComparer.Ordinal)
        Public ReadOnly Counters As New Dictionary(Of String, Integer)
        Public TransLevel As Integer
        Private _registered As Boolean

        Public Function DaoError(ByVal number As Integer, ByVal message As String) As Exception
            Return New Global.System.Runtime.InteropServices.COMException(message, &H800A0000 Or number)
        End Function

        ' Backslashes become the platform's separator; a missing file is looked for without regard to case.
        Public Function ResolvePath(ByVal name As String) As String
            Dim p As String = name.Replace("\"c, IO.Path.DirectorySeparatorChar).Replace("/"c, IO.Path.DirectorySeparatorChar)
            If IO.File.Exists(p) OrElse IO.Path.DirectorySeparatorChar = "\"c Then Return IO.Path.GetFullPath(p)
            Dim full As String = IO.Path.GetFullPath(p)
            Dim parts() As String = full.Split(IO.Path.DirectorySeparatorChar)
            Dim cur As String = IO.Path.DirectorySeparatorChar
            For i As Integer = 1 To parts.Length - 1
                If parts(i).Length = 0 Then Continue For
                Dim nxt As String = IO.Path.Combine(cur, parts(i))
                If Not IO.File.Exists(nxt) AndAlso Not IO.Directory.Exists(nxt) AndAlso IO.Directory.Exists(cur) Then
                    For Each e As String In IO.Directory.GetFileSystemEntries(cur)
                        If String.Equals(IO.Path.GetFileName(e), parts(i), StringComparison.OrdinalIgnoreCase) Then nxt = e : Exit For
                    Next
                End If
                cur = nxt
            Next
            Return cur
        End Function

        Public Function OpenConn(ByVal name As String, ByVal create As Boolean) As DaoConn
            If Not _registered Then
                SqliteFunction.RegisterFunction(GetType(AccessLike))
                SqliteFunction.RegisterFunction(GetType(AccessMid))
                SqliteFunction.RegisterFunction(GetType(AccessLen))
                SqliteFunction.RegisterFunction(GetType(AccessIsNull))
                _registered = True
            End If
            Dim path As String = ResolvePath(name)
            If create Then
                If IO.File.Exists(path) Then Throw DaoError(3204, "Database already exists.")
            ElseIf Not IO.File.Exists(path) Then
                Throw DaoError(3024, "Could not find file '" & name & "'.")
            End If
            Dim c As DaoConn = Nothing
            If Not Conns.TryGetValue(path, c) Then
                c = New DaoConn With {.Path = path, .Cn = New SqliteConnection("Data Source=" & path)}
                c.Cn.Open()
                c.Exec("PRAGMA synchronous=OFF")
                c.Exec("CREATE TABLE IF NOT EXISTS __dao_props (tbl TEXT NOT NULL, fld TEXT NOT NULL, name TEXT NOT NULL COLLATE NOCASE, type INTEGER, value, PRIMARY KEY (tbl, fld, name))")
                Conns(path) = c
            End If
            c.Users += 1
            While c.TransDepth < TransLevel
                c.TransDepth += 1
                c.Exec(If(c.TransDepth = 1, "BEGIN", "SAVEPOINT t" & c.TransDepth))
            End While
            Return c
        End Function

        ' A file closed inside a transaction stays open until the transaction ends (the workspace's transaction).
        Public Sub CloseConn(ByVal c As DaoConn)
            c.Users -= 1
            If c.Users > 0 OrElse c.TransDepth > 0 Then Return
            Conns.Remove(c.Path)
            c.Cn.Close()
            c.Cn.Dispose()
        End Sub

        ' --- field types ---
        Public Function TypeFromDecl(ByVal decl As String, ByRef size As Integer, ByRef autoIncr As Boolean) As DataTypeEnum
            Dim d As String = If(decl, "").Trim().ToUpperInvariant()
            Dim m As Match = Regex.Match(d, "\((\d+)\)")
            size = If(m.Success, CInt(m.Groups(1).Value), 0)
            d = Regex.Replace(d, "\(.*$", "").Trim()
            autoIncr = (d = "COUNTER" OrElse d = "AUTOINCREMENT")
            Dim t As DataTypeEnum
            Select Case d
                Case "BIT", "BOOLEAN", "YESNO", "LOGICAL" : t = DataTypeEnum.dbBoolean
                Case "TINYINT", "BYTE" : t = DataTypeEnum.dbByte
                Case "SMALLINT", "SHORT" : t = DataTypeEnum.dbInteger
                Case "INTEGER", "INT", "LONG", "COUNTER", "AUTOINCREMENT" : t = DataTypeEnum.dbLong
                Case "CURRENCY", "MONEY" : t = DataTypeEnum.dbCurrency
                Case "REAL", "SINGLE" : t = DataTypeEnum.dbSingle
                Case "DOUBLE", "FLOAT", "NUMERIC" : t = DataTypeEnum.dbDouble
                Case "DATETIME", "DATE" : t = DataTypeEnum.dbDate
                Case "VARBINARY", "BINARY" : t = DataTypeEnum.dbBinary
                Case "LONGBLOB", "LONGBINARY", "BLOB", "IMAGE", "OLEOBJECT" : t = DataTypeEnum.dbLongBinary
                Case "LONGTEXT", "MEMO" : t = DataTypeEnum.dbMemo
                Case Else : t = DataTypeEnum.dbText
            End Select
            If size = 0 Then size = DefaultSize(t)
            Return t
        End Function

        Public Function DefaultSize(ByVal t As DataTypeEnum) As Integer
            Select Case t
                Case DataTypeEnum.dbBoolean, DataTypeEnum.dbByte : Return 1
                Case DataTypeEnum.dbInteger : Return 2
                Case DataTypeEnum.dbLong, DataTypeEnum.dbSingle : Return 4
                Case DataTypeEnum.dbCurrency, DataTypeEnum.dbDouble, DataTypeEnum.dbDate : Return 8
                Case DataTypeEnum.dbText, DataTypeEnum.dbBinary : Return 255
                Case Else : Return 0
            End Select
        End Function

        Public Function DeclFor(ByVal t As DataTypeEnum, ByVal size As Integer, ByVal autoIncr As Boolean) As String
            Select Case t
                Case DataTypeEnum.dbBoolean : Return "BIT"
                Case DataTypeEnum.dbByte : Return "TINYINT"
                Case DataTypeEnum.dbInteger : Return "SMALLINT"
                Case DataTypeEnum.dbLong : Return If(autoIncr, "COUNTER", "INTEGER")
                Case DataTypeEnum.dbCurrency : Return "CURRENCY"
                Case DataTypeEnum.dbSingle : Return "REAL"
                Case DataTypeEnum.dbDouble : Return "DOUBLE"
                Case DataTypeEnum.dbDate : Return "DATETIME"
                Case DataTypeEnum.dbBinary : Return "VARBINARY(" & If(size > 0, size, 255) & ")"
                Case DataTypeEnum.dbLongBinary : Return "LONGBLOB"
                Case DataTypeEnum.dbMemo : Return "LONGTEXT COLLATE NOCASE"
                Case Else : Return "TEXT(" & If(size > 0, size, 255) & ") COLLATE NOCASE"
            End Select
        End Function

        Public Function IsTextType(ByVal t As DataTypeEnum) As Boolean
            Return t = DataTypeEnum.dbText OrElse t = DataTypeEnum.dbMemo
        End Function

        ' Jet's conversion of a value put into a field of type t.
        Public Function ToDao(ByVal v As Object, ByVal t As DataTypeEnum) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
            Try
                Select Case t
                    Case DataTypeEnum.dbBoolean : Return CBool(v)
                    Case DataTypeEnum.dbByte : Return CByte(v)
                    Case DataTypeEnum.dbInteger : Return CShort(v)
                    Case DataTypeEnum.dbLong : Return CInt(v)
                    Case DataTypeEnum.dbCurrency : Return CDec(v)
                    Case DataTypeEnum.dbSingle : Return CSng(v)
                    Case DataTypeEnum.dbDouble : Return CDbl(v)
                    Case DataTypeEnum.dbDate
                        If TypeOf v Is String AndAlso IsNumeric(v) Then Return Date.FromOADate(CDbl(v))
                        Return CDate(v)
                    Case DataTypeEnum.dbBinary, DataTypeEnum.dbLongBinary
                        If TypeOf v Is Byte() Then Return v
                        If TypeOf v Is String Then Return Encoding.Unicode.GetBytes(CStr(v))
                        Return v
                    Case Else : Return CStr(v)
                End Select
            Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException OrElse TypeOf ex Is FormatException
                Throw DaoError(3421, "Data type conversion error.")
            End Try
        End Function

        ' What is written to SQLite for a DAO value (True is -1 as in Jet).
        Public Function ToDb(ByVal v As Object) As Object
            If v Is Nothing Then Return DBNull.Value
            If TypeOf v Is Boolean Then Return If(CBool(v), -1, 0)
            Return v
        End Function

        Public Function ReadValue(ByVal r As SqliteDataReader, ByVal i As Integer) As Object
            Try
                Return r.GetValue(i)
            Catch
                Return r.GetString(i)
            End Try
        End Function

        ' A value read back from SQLite, in the .NET type DAO gives for the field type (t < 0: expression column).
        Public Function FromDb(ByVal v As Object, ByVal t As Integer) As Object
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return DBNull.Value
            If t < 0 Then
                If TypeOf v Is Long AndAlso CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue Then Return CInt(v)
                Return v
            End If
            If t = DataTypeEnum.dbDate AndAlso TypeOf v Is String Then
                Dim d As Date
                If Date.TryParse(CStr(v), Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return d
            End If
            Try
                Return ToDao(v, CType(t, DataTypeEnum))
            Catch
                Return v
            End Try
        End Function

        ' Order of two values of a field of type t (Null first, text without regard to case).
        Public Function CompareValues(ByVal a As Object, ByVal b As Object, ByVal t As DataTypeEnum) As Integer
            Dim an As Boolean = a Is Nothing OrElse TypeOf a Is DBNull
            Dim bn As Boolean = b Is Nothing OrElse TypeOf b Is DBNull
            If an OrElse bn Then Return If(an AndAlso bn, 0, If(an, -1, 1))
            If IsTextType(t) OrElse TypeOf a Is String AndAlso TypeOf b Is String Then
                Return String.Compare(CStr(a), CStr(b), StringComparison.OrdinalIgnoreCase)
            End If
            If TypeOf a Is Date OrElse TypeOf b Is Date Then
                Return Date.Compare(CDate(a), CDate(b))
            End If
            If TypeOf a Is Byte() OrElse TypeOf b Is Byte() Then Return 0
            Try
                Return CDbl(If(TypeOf a Is Boolean, If(CBool(a), -1, 0), a)).CompareTo(CDbl(If(TypeOf b Is Boolean, If(CBool(b), -1, 0), b)))
            Catch
                Return String.Compare(CStr(a), CStr(b), StringComparison.OrdinalIgnoreCase)
            End Try
        End Function

        ' --- Access SQL to SQLite SQL ---
        ' paramNames: names taken as QueryDef parameters ([name] becomes @name); Nothing for plain SQL.
        Public Function Translate(ByVal sql As String, ByVal paramNames As ICollection(Of String)) As String
            Dim sb As New StringBuilder()
            Dim code As New StringBuilder()
            Dim i As Integer = 0
            Dim flush = Sub()
                            sb.Append(TranslateCode(code.ToString(), sb.Length = 0))
                            code.Clear()
                        End Sub
            While i < sql.Length
                Dim ch As Char = sql(i)
                If ch = "'"c OrElse ch = """"c Then
                    flush()
                    Dim j As Integer = i + 1
                    Dim lit As New StringBuilder()
                    While j < sql.Length
                        If sql(j) = ch Then
                            If j + 1 < sql.Length AndAlso sql(j + 1) = ch Then lit.Append(ch) : j += 2 : Continue While
                            Exit While
                        End If
                        lit.Append(sql(j)) : j += 1
                    End While
                    sb.Append("'").Append(lit.ToString().Replace("'", "''")).Append("'")
                    i = j + 1
                ElseIf ch = "["c Then
                    Dim j As Integer = sql.IndexOf("]"c, i)
                    If j < 0 Then j = sql.Length - 1
                    Dim name As String = sql.Substring(i + 1, j - i - 1)
                    flush()
                    If paramNames IsNot Nothing AndAlso paramNames.Contains(name) Then
                        sb.Append(" @").Append(ParamId(name)).Append(" ")
                    Else
                        ' SQLite may take a double-quoted name that matches no column as a string
                        ' literal. A misspelt [field] can then give its own name as text where Jet
                        ' would report too few parameters.
                        sb.Append("""").Append(name.Replace("""", """""")).Append("""")
                    End If
                    i = j + 1
                ElseIf ch = "#"c AndAlso Regex.IsMatch(sql.Substring(i), "^#[^#]+#") Then
                    flush()
                    Dim j As Integer = sql.IndexOf("#"c, i + 1)
                    ' CDate reads the literal with the current culture, whereas Jet always reads
                    ' #...# as month/day/year. On a day-first system, #03/04/2020# can become 3
                    ' April here instead of 4 March.
                    sb.Append("'").Append(CDate(sql.Substring(i + 1, j - i - 1)).ToString("yyyy-MM-dd HH:mm:ss")).Append("'")
                    i = j + 1
                Else
                    code.Append(ch) : i += 1
                End If
            End While
            flush()
            Dim s As String = sb.ToString()
            Dim top As Match = Regex.Match(s, "^\s*select\s+(distinct\s+)?top\s+(\d+)\s+", RegexOptions.IgnoreCase)
            If top.Success Then
                ' TOP n becomes LIMIT n, which cuts off at exactly n rows. Access TOP also returns
                ' rows that tie with the last one in the ORDER BY.
                s = "SELECT " & top.Groups(1).Value & s.Substring(top.Length) & " LIMIT " & top.Groups(2).Value
            End If
            Return s
        End Function

        Public Function ParamId(ByVal name As String) As String
            Return "qp_" & BitConverter.ToString(Encoding.UTF8.GetBytes(name)).Replace("-", "")
        End Function

        Private Function TranslateCode(ByVal s As String, ByVal atStart As Boolean) As String
            If atStart Then s = Regex.Replace(s, "^\s*delete\s+\*\s+from\b", "DELETE FROM", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\btrue\b", "-1", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\bfalse\b", "0", RegexOptions.IgnoreCase)
            ' Access & treats Null as an empty string, but SQLite || gives NULL when either side
            ' is NULL, so "a" & Null yields Null here instead of "a".
            s = s.Replace("&", "||")
            s = Regex.Replace(s, "\bisnull\s*\(", "dao_isnull(", RegexOptions.IgnoreCase)
            Return s
        End Function

        ' The table a write statement changes (Nothing: unknown).
        Public Function TargetTable(ByVal sql As String) As String
            Dim m As Match = Regex.Match(sql, "^\s*(?:delete\s+(?:\*\s+)?from|update|insert\s+into)\s+(?:\[([^\]]+)\]|""([^""]+)""|([^\s(]+))", RegexOptions.IgnoreCase)
            If Not m.Success Then Return Nothing
            Return m.Groups(1).Value & m.Groups(2).Value & m.Groups(3).Value
        End Function
    End Module

    ' Access Like: ? * # [..] wildcards, without regard to case.
    <SqliteFunction(Name:="like", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Friend Class AccessLike
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse TypeOf args(0) Is DBNull OrElse args(1) Is Nothing OrElse TypeOf args(1) Is DBNull Then Return DBNull.Value
            Return If(CompilerServices.LikeOperator.LikeString(CStr(args(1)), CStr(args(0)), CompareMethod.Text), 1, 0)
        End Function
    End Class

    <SqliteFunction(Name:="mid", Arguments:=-1, FuncType:=FunctionType.Scalar)>
    Friend Class AccessMid
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse TypeOf args(0) Is DBNull Then Return DBNull.Value
            If args.Length > 2 Then Return Mid(CStr(args(0)), CInt(args(1)), CInt(args(2)))
            Return Mid(CStr(args(0)), CInt(args(1)))
        End Function
    End Class

    <SqliteFunction(Name:="len", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class AccessLen
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse TypeOf args(0) Is DBNull Then Return DBNull.Value
            Return CStr(args(0)).Length
        End Function
    End Class

    <SqliteFunction(Name:="dao_isnull", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class AccessIsNull
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return If(args(0) Is Nothing OrElse TypeOf args(0) Is DBNull, -1, 0)
        End Function
    End Class

End Namespace
