' Stand-in for the DAO interop library (Microsoft.Office.Interop.Access.Dao), not DAO: tables, fields, indexes,
' properties and query definitions over an SQLite file (see DaoCore.vb).
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Access.Dao

    Public Class TableDefs
        Implements IEnumerable
        Private ReadOnly _db As Database

        Friend Sub New(ByVal db As Database)
            _db = db
        End Sub

        Private Function Names() As List(Of String)
            Return _db.Conn.Rows("SELECT name FROM sqlite_master WHERE type='table' AND name NOT LIKE 'sqlite*' AND name NOT LIKE '__dao*' ORDER BY name").ConvertAll(Function(r) CStr(r(0)))
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Object) As TableDef
            Get
                Dim n As List(Of String) = Names()
                Dim name As String = Nothing
                If TypeOf Index Is String Then
                    name = n.Find(Function(x) String.Equals(x, CStr(Index), StringComparison.OrdinalIgnoreCase))
                ElseIf CInt(Index) >= 0 AndAlso CInt(Index) < n.Count Then
                    name = n(CInt(Index))
                End If
                If name Is Nothing Then Throw DaoCore.DaoError(3265, "Item not found in this collection.")
                Return New TableDef(_db, name)
            End Get
        End Property

        Public Sub Append(ByVal [Object] As Object)
            Dim td As TableDef = CType([Object], TableDef)
            If _db.HasTable(td.Name) Then Throw DaoCore.DaoError(3010, "Table '" & td.Name & "' already exists.")
            Dim cols As New List(Of String)
            For Each f As Field In td.Fields
                cols.Add(f.ColumnSql())
            Next
            _db.Conn.Exec("CREATE TABLE """ & td.Name & """ (" & String.Join(", ", cols) & ")")
            td.Attach(_db)
            _db.Conn.Touch(td.Name)
        End Sub

        Public Sub Delete(ByVal Name As String)
            Dim td As TableDef = Item(Name)
            _db.Conn.Exec("DROP TABLE """ & td.Name & """")
            _db.Conn.Exec("DELETE FROM __dao_props WHERE tbl=@p0", td.Name)
            _db.Conn.Touch(td.Name)
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Names().ConvertAll(Function(n) New TableDef(_db, n)).GetEnumerator()
        End Function
    End Class

    Public Class TableDef
        Friend Db As Database
        Private _name As String
        Private _fields As Fields
        Private _indexes As Indexes
        Private _props As Properties

        Friend Sub New(ByVal db As Database, ByVal name As String)
            Me.Db = db
            _name = name
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        ' Plain tables only (no system or linked tables here).
        Public ReadOnly Property Attributes As Integer
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                If _fields Is Nothing Then
                    _fields = New Fields(Me)
                    If Db IsNot Nothing Then
                        For Each r As Object() In Db.Conn.Rows("SELECT name, type, dflt_value FROM pragma_table_info(@p0)", _name)
                            _fields.Items.Add(New Field(Me, CStr(r(0)), CStr(r(1))))
                        Next
                    End If
                End If
                Return _fields
            End Get
        End Property

        Public ReadOnly Property Indexes As Indexes
            Get
                If _indexes Is Nothing Then
                    _indexes = New Indexes(Me)
                    If Db IsNot Nothing Then
                        For Each r As Object() In Db.Conn.Rows("SELECT name, ""unique"" FROM pragma_index_list(@p0)", _name)
                            Dim n As String = CStr(r(0))
                            If Not n.StartsWith(_name & ".", StringComparison.OrdinalIgnoreCase) Then Continue For
                            Dim ix As New Index(n.Substring(_name.Length + 1)) With {.Unique = CLng(r(1)) <> 0}
                            Dim cols As New List(Of String)
                            For Each c As Object() In Db.Conn.Rows("SELECT name, ""desc"" FROM pragma_index_xinfo(@p0) WHERE key=1 ORDER BY seqno", n)
                                cols.Add(If(CLng(c(1)) <> 0, "-", "+") & CStr(c(0)))
                            Next
                            ix.Fields = String.Join(";", cols)
                            _indexes.Items.Add(ix)
                        Next
                    End If
                End If
                Return _indexes
            End Get
        End Property

        Public ReadOnly Property Properties As Properties
            Get
                If _props Is Nothing Then _props = New Properties(Db, If(Db Is Nothing, Nothing, _name), "")
                Return _props
            End Get
        End Property

        Public Function CreateField(Optional ByVal Name As Object = Nothing, Optional ByVal Type As Object = Nothing, Optional ByVal Size As Object = Nothing) As Field
            Dim t As DataTypeEnum = If(Type Is Nothing, DataTypeEnum.dbText, CType(Type, DataTypeEnum))
            Return New Field(Nothing, CStr(Name), DaoCore.DeclFor(t, If(Size Is Nothing, 0, CInt(Size)), False))
        End Function

        Public Function CreateIndex(Optional ByVal Name As Object = Nothing) As Index
            Return New Index(CStr(Name))
        End Function

        Public Function CreateProperty(Optional ByVal Name As Object = Nothing, Optional ByVal Type As Object = Nothing, Optional ByVal Value As Object = Nothing, Optional ByVal DDL As Object = Nothing) As [Property]
            ' The DDL argument is ignored here; in DAO it marks the property as a DDL property.
            Return New [Property](CStr(Name), If(Type Is Nothing, DataTypeEnum.dbText, CType(Type, DataTypeEnum)), Value)
        End Function

        ' Called when the table has been created: fields, indexes and properties set before go to the file.
        Friend Sub Attach(ByVal db As Database)
            Me.Db = db
            For Each f As Field In Fields
                f.Attach(Me)
            Next
            If _props IsNot Nothing Then _props.Attach(db, _name, "")
            If _indexes IsNot Nothing Then
                Dim pending As New List(Of Index)(_indexes.Items)
                _indexes.Items.Clear()
                For Each ix As Index In pending
                    _indexes.Append(ix)
                Next
            End If
        End Sub
    End Class

    Public Class Fields
        Implements IEnumerable
        Friend ReadOnly Items As New List(Of Field)
        Private ReadOnly _td As TableDef

        Friend Sub New(ByVal td As TableDef)
            _td = td
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As Field
            Get
                Dim f As Field = Nothing
                If TypeOf Index Is String Then
                    f = Items.Find(Function(x) String.Equals(x.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                ElseIf CInt(Index) >= 0 AndAlso CInt(Index) < Items.Count Then
                    f = Items(CInt(Index))
                End If
                If f Is Nothing Then Throw DaoCore.DaoError(3265, "Item not found in this collection.")
                Return f
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Public Sub Append(ByVal [Object] As Object)
            Dim f As Field = CType([Object], Field)
            If _td IsNot Nothing AndAlso _td.Db IsNot Nothing Then
                _td.Db.Conn.Exec("ALTER TABLE """ & _td.Name & """ ADD COLUMN " & f.ColumnSql())
                _td.Db.Conn.Touch(_td.Name)
                Items.Add(f)
                f.Attach(_td)
            Else
                Items.Add(f)
            End If
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function
    End Class

    Public Interface _Field
        Property Name As String
        ReadOnly Property Properties As Properties
        Function CreateProperty(Optional ByVal Name As Object = Nothing, Optional ByVal Type As Object = Nothing, Optional ByVal Value As Object = Nothing, Optional ByVal DDL As Object = Nothing) As [Property]
    End Interface

    ' A field of a table definition, or (with a recordset) a field of the current record.
    Public Class Field
        Implements _Field
        Private _td As TableDef
        Private ReadOnly _rs As Recordset
        Friend ReadOnly Ordinal As Integer
        Friend TableName As String
        Private _name As String
        Private _type As DataTypeEnum
        Private _size As Integer
        Private _autoIncr As Boolean
        Private _props As Properties

        Friend Sub New(ByVal td As TableDef, ByVal name As String, ByVal decl As String)
            _td = td
            _name = name
            _type = DaoCore.TypeFromDecl(decl, _size, _autoIncr)
            If td IsNot Nothing Then TableName = td.Name
        End Sub

        Friend Sub New(ByVal rs As Recordset, ByVal ordinal As Integer, ByVal name As String, ByVal type As Integer, ByVal size As Integer, ByVal autoIncr As Boolean, ByVal table As String)
            _rs = rs
            Me.Ordinal = ordinal
            _name = name
            _type = CType(If(type < 0, DataTypeEnum.dbText, type), DataTypeEnum)
            _size = size
            _autoIncr = autoIncr
            TableName = table
        End Sub

        Friend ReadOnly Property AutoIncr As Boolean
            Get
                Return _autoIncr
            End Get
        End Property

        Friend Function ColumnSql() As String
            Dim s As String = """" & _name & """ " & DaoCore.DeclFor(_type, _size, _autoIncr)
            Dim d As Object = PendingProp("DefaultValue")
            If d IsNot Nothing AndAlso CStr(d).Length > 0 Then s &= " DEFAULT " & DefaultSql(CStr(d))
            Return s
        End Function

        Private Shared Function DefaultSql(ByVal expr As String) As String
            If IsNumeric(expr) Then Return expr
            Return "'" & expr.Trim(""""c).Replace("'", "''") & "'"
        End Function

        Private Function PendingProp(ByVal n As String) As Object
            If _props Is Nothing OrElse Not _props.Has(n) Then Return Nothing
            Return _props(n).Value
        End Function

        Friend Sub Attach(ByVal td As TableDef)
            _td = td
            TableName = td.Name
            If _props IsNot Nothing Then _props.Attach(td.Db, td.Name, _name)
        End Sub

        Private ReadOnly Property Db As Database
            Get
                If _rs IsNot Nothing Then Return If(TableName Is Nothing, Nothing, _rs.Db)
                Return If(_td Is Nothing, Nothing, _td.Db)
            End Get
        End Property

        Public Property Name As String Implements _Field.Name
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                If Db IsNot Nothing AndAlso _rs Is Nothing Then
                    Db.Conn.Exec("ALTER TABLE """ & TableName & """ RENAME COLUMN """ & _name & """ TO """ & value & """")
                    Db.Conn.Exec("UPDATE __dao_props SET fld=@p0 WHERE tbl=@p1 AND fld=@p2", value, TableName, _name)
                    Db.Conn.Touch(TableName)
                End If
                _name = value
            End Set
        End Property

        Public ReadOnly Property Type As Short
            Get
                Return CShort(_type)
            End Get
        End Property

        Public ReadOnly Property Size As Integer
            Get
                Return _size
            End Get
        End Property

        Public Property Attributes As Integer
            Get
                Dim a As Integer = If(_autoIncr, FieldAttributeEnum.dbAutoIncrField, 0)
                a += If(DaoCore.IsTextType(_type) OrElse _type = DataTypeEnum.dbBinary OrElse _type = DataTypeEnum.dbLongBinary, FieldAttributeEnum.dbVariableField, FieldAttributeEnum.dbFixedField)
                If _rs IsNot Nothing AndAlso _rs.Updatable AndAlso Not _autoIncr Then a += FieldAttributeEnum.dbUpdatableField
                Return a
            End Get
            Set(ByVal value As Integer)
                If Db IsNot Nothing Then Throw DaoCore.DaoError(3219, "Invalid operation.")
                _autoIncr = (value And FieldAttributeEnum.dbAutoIncrField) <> 0
            End Set
        End Property

        Public Property DefaultValue As Object
            Get
                If Properties.Has("DefaultValue") Then Return Properties("DefaultValue").Value
                If Db IsNot Nothing Then
                    Dim r = Db.Conn.Rows("SELECT dflt_value FROM pragma_table_info(@p0) WHERE name=@p1", TableName, _name)
                    If r.Count > 0 AndAlso Not TypeOf r(0)(0) Is DBNull Then
                        Dim d As String = CStr(r(0)(0))
                        If d.StartsWith("'") Then Return """" & d.Substring(1, d.Length - 2).Replace("''", "'") & """"
                        Return d
                    End If
                End If
                Return ""
            End Get
            Set(ByVal value As Object)
                SetProp("DefaultValue", DataTypeEnum.dbText, If(value Is Nothing, "", CStr(value)))
            End Set
        End Property

        Public Property AllowZeroLength As Boolean
            Get
                Return Properties.Has("AllowZeroLength") AndAlso CBool(Properties("AllowZeroLength").Value)
            End Get
            Set(ByVal value As Boolean)
                SetProp("AllowZeroLength", DataTypeEnum.dbBoolean, value)
            End Set
        End Property

        Private Sub SetProp(ByVal n As String, ByVal t As DataTypeEnum, ByVal v As Object)
            If Properties.Has(n) Then
                Properties(n).Value = v
            Else
                Properties.Append(New [Property](n, t, v))
            End If
        End Sub

        ' What SQLite itself puts in the column when an INSERT leaves it out.
        Friend Function NativeDefault() As Object
            Dim r = Db.Conn.Rows("SELECT dflt_value FROM pragma_table_info(@p0) WHERE name=@p1", TableName, _name)
            If r.Count = 0 OrElse TypeOf r(0)(0) Is DBNull Then Return DBNull.Value
            Dim d As String = CStr(r(0)(0))
            If d.StartsWith("'") Then d = d.Substring(1, d.Length - 2).Replace("''", "'")
            Try
                Return DaoCore.ToDao(d, _type)
            Catch
                Return Nothing
            End Try
        End Function

        ' The value a new record starts with (DefaultValue evaluated as a constant).
        Friend Function NewValue() As Object
            Dim d As Object = DefaultValue
            If d Is Nothing OrElse CStr(d).Length = 0 Then Return DBNull.Value
            Dim s As String = CStr(d)
            If s.Length >= 2 AndAlso (s.StartsWith("""") AndAlso s.EndsWith("""") OrElse s.StartsWith("'") AndAlso s.EndsWith("'")) Then s = s.Substring(1, s.Length - 2)
            Try
                Return DaoCore.ToDao(s, _type)
            Catch
                Return DBNull.Value
            End Try
        End Function

        Public ReadOnly Property Properties As Properties Implements _Field.Properties
            Get
                If _props Is Nothing Then _props = New Properties(Db, If(Db Is Nothing, Nothing, TableName), _name)
                Return _props
            End Get
        End Property

        Public Function CreateProperty(Optional ByVal Name As Object = Nothing, Optional ByVal Type As Object = Nothing, Optional ByVal Value As Object = Nothing, Optional ByVal DDL As Object = Nothing) As [Property] Implements _Field.CreateProperty
            Return New [Property](CStr(Name), If(Type Is Nothing, DataTypeEnum.dbText, CType(Type, DataTypeEnum)), Value)
        End Function

        Public Property Value As Object
            Get
                If _rs Is Nothing Then Throw DaoCore.DaoError(3219, "Invalid operation.")
                Return _rs.GetValue(Ordinal)
            End Get
            Set(ByVal v As Object)
                If _rs Is Nothing Then Throw DaoCore.DaoError(3219, "Invalid operation.")
                _rs.SetValue(Ordinal, DaoCore.ToDao(v, _type))
            End Set
        End Property

        Public Sub AppendChunk(ByVal Val As Object)
            Dim cur As Object = Value
            Dim add As Byte() = CType(DaoCore.ToDao(Val, DataTypeEnum.dbLongBinary), Byte())
            If TypeOf cur Is Byte() Then
                Dim old As Byte() = CType(cur, Byte())
                Dim all(old.Length + add.Length - 1) As Byte
                old.CopyTo(all, 0) : add.CopyTo(all, old.Length)
                add = all
            End If
            Value = add
        End Sub
    End Class

    Public Class Indexes
        Friend ReadOnly Items As New List(Of Index)
        Private ReadOnly _td As TableDef

        Friend Sub New(ByVal td As TableDef)
            _td = td
        End Sub

        Default Public ReadOnly Property Item(ByVal Index As Object) As Index
            Get
                Dim x As Index = Nothing
                If TypeOf Index Is String Then
                    x = Items.Find(Function(i) String.Equals(i.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                ElseIf CInt(Index) >= 0 AndAlso CInt(Index) < Items.Count Then
                    x = Items(CInt(Index))
                End If
                If x Is Nothing Then Throw DaoCore.DaoError(3265, "Item not found in this collection.")
                Return x
            End Get
        End Property

        Public Sub Append(ByVal [Object] As Object)
            Dim ix As Index = CType([Object], Index)
            If _td.Db IsNot Nothing Then
                If Items.Exists(Function(i) String.Equals(i.Name, ix.Name, StringComparison.OrdinalIgnoreCase)) Then Throw DaoCore.DaoError(3284, "Index already exists.")
                Dim cols As New List(Of String)
                For Each c As String In ix.FieldNames()
                    cols.Add("""" & c.TrimStart("+"c, "-"c) & """" & If(c.StartsWith("-"), " DESC", ""))
                Next
                ' Primary gives only a unique index here; DAO makes such an index the table's
                ' primary key.
                _td.Db.Conn.Exec("CREATE " & If(ix.Unique OrElse ix.Primary, "UNIQUE ", "") & "INDEX """ & _td.Name & "." & ix.Name & """ ON """ & _td.Name & """ (" & String.Join(", ", cols) & ")")
            End If
            Items.Add(ix)
        End Sub

        Public Sub Delete(ByVal Name As String)
            Dim ix As Index = Item(Name)
            If _td.Db IsNot Nothing Then _td.Db.Conn.Exec("DROP INDEX """ & _td.Name & "." & ix.Name & """")
            Items.Remove(ix)
        End Sub
    End Class

    Public Class Index
        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public Property Name As String
        ' Field names separated by ";" (a leading "-" sorts descending).
        Public Property Fields As Object
        Public Property Primary As Boolean
        Public Property Unique As Boolean
        ''' <summary>
        ''' IgnoreNulls is kept but never used when the index is created, unlike DAO, where it
        ''' leaves records whose index fields are Null out of the index.
        ''' </summary>
        Public Property IgnoreNulls As Boolean

        Friend Function FieldNames() As String()
            Return CStr(Fields).Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
        End Function
    End Class

    Public Class Properties
        Private _db As Database
        Private _tbl As String
        Private _fld As String
        Private ReadOnly _items As New List(Of [Property])

        ' db Nothing: an object not yet in a file; its properties wait in memory until Attach.
        Friend Sub New(ByVal db As Database, ByVal tbl As String, ByVal fld As String)
            _db = db : _tbl = tbl : _fld = fld
            If db Is Nothing Then Return
            For Each r As Object() In db.Conn.Rows("SELECT name, type, value FROM __dao_props WHERE tbl=@p0 AND fld=@p1 ORDER BY rowid", tbl, fld)
                Dim p As New [Property](CStr(r(0)), CType(CInt(r(1)), DataTypeEnum), DaoCore.FromDb(r(2), CInt(r(1))))
                p.Bind(db, tbl, fld)
                _items.Add(p)
            Next
        End Sub

        Friend Sub Attach(ByVal db As Database, ByVal tbl As String, ByVal fld As String)
            Dim pending As New List(Of [Property])(_items)
            _items.Clear()
            _db = db : _tbl = tbl : _fld = fld
            For Each p As [Property] In pending
                Append(p)
            Next
        End Sub

        Friend Function Has(ByVal name As String) As Boolean
            Return _items.Exists(Function(p) String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase))
        End Function

        Default Public ReadOnly Property Item(ByVal Index As Object) As [Property]
            Get
                Dim x As [Property] = Nothing
                If TypeOf Index Is String Then
                    x = _items.Find(Function(p) String.Equals(p.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    ' one object in the file: a property appended through another handle of the same table/field is seen here too
                    If x Is Nothing AndAlso _db IsNot Nothing Then
                        For Each r As Object() In _db.Conn.Rows("SELECT name, type, value FROM __dao_props WHERE tbl=@p0 AND fld=@p1 AND name=@p2 COLLATE NOCASE", _tbl, _fld, CStr(Index))
                            x = New [Property](CStr(r(0)), CType(CInt(r(1)), DataTypeEnum), DaoCore.FromDb(r(2), CInt(r(1))))
                            x.Bind(_db, _tbl, _fld)
                            _items.Add(x)
                        Next
                    End If
                ElseIf CInt(Index) >= 0 AndAlso CInt(Index) < _items.Count Then
                    x = _items(CInt(Index))
                End If
                If x Is Nothing Then Throw DaoCore.DaoError(3270, "Property not found.")
                Return x
            End Get
        End Property

        Public Sub Append(ByVal [Object] As Object)
            Dim p As [Property] = CType([Object], [Property])
            If Has(p.Name) Then Throw DaoCore.DaoError(3367, "Cannot append. An object with that name already exists in the collection.")
            If _db IsNot Nothing Then
                _db.Conn.Exec("INSERT INTO __dao_props (tbl, fld, name, type, value) VALUES (@p0, @p1, @p2, @p3, @p4)", _tbl, _fld, p.Name, CInt(p.Type), DaoCore.ToDb(p.Value))
                p.Bind(_db, _tbl, _fld)
            End If
            _items.Add(p)
        End Sub
    End Class

    Public Class [Property]
        Private _db As Database
        Private _tbl, _fld As String
        Private _value As Object

        Friend Sub New(ByVal name As String, ByVal type As DataTypeEnum, ByVal value As Object)
            Me.Name = name
            Me.Type = CShort(type)
            _value = DaoCore.ToDao(value, type)
        End Sub

        Friend Sub Bind(ByVal db As Database, ByVal tbl As String, ByVal fld As String)
            _db = db : _tbl = tbl : _fld = fld
        End Sub

        Public Property Name As String
        Public Property Type As Short

        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(ByVal v As Object)
                _value = DaoCore.ToDao(v, CType(Type, DataTypeEnum))
                If _db IsNot Nothing Then _db.Conn.Exec("UPDATE __dao_props SET value=@p3 WHERE tbl=@p0 AND fld=@p1 AND name=@p2", _tbl, _fld, Name, DaoCore.ToDb(_value))
            End Set
        End Property
    End Class

    Public Class Parameter
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class Parameters
        Friend ReadOnly Items As New List(Of Parameter)

        Default Public ReadOnly Property Item(ByVal Index As Object) As Parameter
            Get
                Dim x As Parameter = Nothing
                If TypeOf Index Is String Then
                    x = Items.Find(Function(p) String.Equals(p.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                ElseIf CInt(Index) >= 0 AndAlso CInt(Index) < Items.Count Then
                    x = Items(CInt(Index))
                End If
                If x Is Nothing Then Throw DaoCore.DaoError(3265, "Item not found in this collection.")
                Return x
            End Get
        End Property
    End Class

    ' A temporary query: a bracketed name that is no column of the file is a parameter.
    Public Class QueryDef
        Private ReadOnly _db As Database
        Private ReadOnly _sql As String
        Private ReadOnly _params As New Parameters

        Friend Sub New(ByVal db As Database, ByVal sql As String)
            _db = db
            _sql = sql
            Dim cols As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            For Each t As TableDef In db.TableDefs
                cols.Add(t.Name)
                For Each f As Field In t.Fields
                    cols.Add(f.Name)
                Next
            Next
            For Each m As Match In Regex.Matches(sql, "\[([^\]]+)\]")
                Dim n As String = m.Groups(1).Value
                If Not cols.Contains(n) AndAlso Not _params.Items.Exists(Function(p) p.Name = n) Then _params.Items.Add(New Parameter With {.Name = n})
            Next
        End Sub

        Public ReadOnly Property Parameters As Parameters
            Get
                Return _params
            End Get
        End Property

        ''' <summary>
        ''' Options is ignored, so dbFailOnError has no effect here; in DAO it makes a failing
        ''' action query raise an error and roll back its changes.
        ''' </summary>
        Public Sub Execute(Optional ByVal Options As Object = Nothing)
            Dim names As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
            Dim values As New Dictionary(Of String, Object)
            For Each p As Parameter In _params.Items
                names.Add(p.Name)
                values(p.Name) = p.Value
            Next
            _db.RunSql(_sql, names, values)
        End Sub

        Public Function OpenRecordset(Optional ByVal Type As Object = Nothing, Optional ByVal Options As Object = Nothing, Optional ByVal LockEdit As Object = Nothing) As Recordset
            Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
            For Each p As Parameter In _params.Items
                values(p.Name) = p.Value
            Next
            ' Type, Options and LockEdit are ignored here; DAO uses them to choose the kind of
            ' recordset and how it locks records.
            Return New Recordset(_db, Nothing, _sql, values)
        End Function

        Public Sub Close()
        End Sub
    End Class

End Namespace
