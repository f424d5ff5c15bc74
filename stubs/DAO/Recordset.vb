' Stand-in for the DAO interop library (Microsoft.Office.Interop.Access.Dao), not DAO: the recordset.
' A table-type recordset holds the table's rows in the order of its current index (Seek searches that order)
' and reloads them when the table was changed through another object; a dynaset holds the rows of its SQL.
' Edits are written to the SQLite file at Update/Delete.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Microsoft.Office.Interop.Access.Dao

    Public Class Recordset
        Private Class Row
            Public Rid As Long
            Public V() As Object
        End Class

        Friend ReadOnly Db As Database
        Private _table As String
        Private ReadOnly _isTable As Boolean
        Private ReadOnly _sql As String
        Private _hasRid As Boolean
        Private _fields As Fields
        Private _types() As Integer
        Private _rows As New List(Of Row)
        Private _pos As Integer
        Private _deleted As Boolean
        Private _version As Integer
        Private _index As String
        Private _indexCols() As Integer
        Private _indexDesc() As Boolean
        Private _noMatch As Boolean
        Private _edit As EditModeEnum = EditModeEnum.dbEditNone
        Private _buf() As Object
        Private _editRow As Row
        Private _defaults() As Object
        Private _native() As Object
        Private ReadOnly _params As IDictionary(Of String, Object)

        ' params: the values of a QueryDef's parameters ([name] in sql); Nothing for plain SQL.
        Friend Sub New(ByVal db As Database, ByVal table As String, ByVal sql As String, Optional ByVal params As IDictionary(Of String, Object) = Nothing)
            Me.Db = db
            _params = params
            If table IsNot Nothing Then
                _isTable = True
                _table = db.TableDefs(table).Name
            Else
                _sql = sql
                Dim m As Match = Regex.Match(sql, "^\s*select\s+(?!distinct\b|top\b)(.+?)\s+from\s+(?:\[([^\]]+)\]|([^\s,()\[\]]+))\s*(?:where\b(?:(?!\bgroup\s+by\b|\bselect\b).)*|order\s+by\b(?:(?!\bgroup\s+by\b|\bselect\b).)*)?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                If m.Success AndAlso Not Regex.IsMatch(m.Groups(1).Value, "\(") AndAlso db.HasTable(m.Groups(2).Value & m.Groups(3).Value) Then
                    _table = db.TableDefs(m.Groups(2).Value & m.Groups(3).Value).Name
                End If
            End If
            Load()
            _pos = 0
        End Sub

        Friend ReadOnly Property Updatable As Boolean
            Get
                Return _table IsNot Nothing AndAlso (_isTable OrElse _hasRid)
            End Get
        End Property

        Private Sub Load()
            Dim sql As String
            If _isTable Then
                sql = "SELECT rowid AS __rid, * FROM """ & _table & """"
            Else
                sql = DaoCore.Translate(_sql, If(_params Is Nothing, Nothing, _params.Keys))
                If _table IsNot Nothing Then sql = Regex.Replace(sql, "^\s*select\s+", "SELECT rowid AS __rid, ", RegexOptions.IgnoreCase)
            End If
            Dim schema As New Dictionary(Of String, Field)(StringComparer.OrdinalIgnoreCase)
            If _table IsNot Nothing Then
                For Each f As Field In New TableDef(Db, _table).Fields
                    schema(f.Name) = f
                Next
            End If
            Dim rows As New List(Of Row)
            Dim cmd As SqliteCommand = Db.Conn.Cmd(sql)
            If _params IsNot Nothing AndAlso Not _isTable Then
                For Each kv In _params
                    cmd.Parameters.AddWithValue("@" & DaoCore.ParamId(kv.Key), DaoCore.ToDb(If(kv.Value, DBNull.Value)))
                Next
            End If
            Dim r As SqliteDataReader
            Try
                r = cmd.ExecuteReader()
            Catch ex As SqliteException When _table IsNot Nothing AndAlso Not _isTable
                ' Not a plain one-table select after all: read-only.
                _table = Nothing
                cmd.Dispose()
                Load()
                Return
            End Try
            Try
                Dim first As Integer = If(_table IsNot Nothing, 1, 0)
                _hasRid = first = 1
                If _fields Is Nothing Then
                    _fields = New Fields(Nothing)
                    ReDim _types(r.FieldCount - first - 1)
                    For i As Integer = first To r.FieldCount - 1
                        Dim n As String = r.GetName(i)
                        Dim sf As Field = Nothing
                        Dim t As Integer, size As Integer, auto As Boolean
                        If schema.TryGetValue(n, sf) Then
                            t = sf.Type : size = sf.Size : auto = sf.AutoIncr
                        Else
                            Dim decl As String = ""
                            Try
                                decl = r.GetDataTypeName(i)
                            Catch
                            End Try
                            t = If(String.IsNullOrEmpty(decl), -1, CInt(DaoCore.TypeFromDecl(decl, size, auto)))
                            auto = False
                        End If
                        _types(i - first) = t
                        _fields.Items.Add(New Field(Me, i - first, n, t, size, auto, If(sf Is Nothing, Nothing, _table)))
                    Next
                End If
                While r.Read()
                    Dim row As New Row With {.Rid = If(first = 1, Convert.ToInt64(r.GetValue(0)), 0)}
                    ReDim row.V(_types.Length - 1)
                    For i As Integer = 0 To _types.Length - 1
                        row.V(i) = DaoCore.FromDb(DaoCore.ReadValue(r, i + first), _types(i))
                    Next
                    rows.Add(row)
                End While
            Finally
                r.Close()
                cmd.Dispose()
            End Try
            _rows = rows
            _version = If(_table Is Nothing, 0, Db.Conn.Version(_table))
            SortRows()
        End Sub

        Private Function RowCompare(ByVal a As Row, ByVal b As Row) As Integer
            For k As Integer = 0 To _indexCols.Length - 1
                Dim c As Integer = DaoCore.CompareValues(a.V(_indexCols(k)), b.V(_indexCols(k)), CType(Math.Max(_types(_indexCols(k)), 0), DataTypeEnum))
                If c <> 0 Then Return If(_indexDesc(k), -c, c)
            Next
            Return a.Rid.CompareTo(b.Rid)
        End Function

        Private Sub SortRows()
            If _indexCols Is Nothing Then
                If _isTable Then _rows.Sort(Function(a, b) a.Rid.CompareTo(b.Rid))
            Else
                _rows.Sort(AddressOf RowCompare)
            End If
        End Sub

        ' The table was changed through another object: read it again, staying on the same record.
        Private Sub Sync()
            If Not _isTable OrElse _edit <> EditModeEnum.dbEditNone OrElse Db.Conn.Version(_table) = _version Then Return
            Dim cur As Long = If(_pos >= 0 AndAlso _pos < _rows.Count, _rows(_pos).Rid, -1)
            Load()
            If cur >= 0 Then
                Dim i As Integer = _rows.FindIndex(Function(x) x.Rid = cur)
                If i >= 0 Then _pos = i
            End If
            If _pos > _rows.Count Then _pos = _rows.Count
        End Sub

        Private Sub Changed()
            Db.Conn.Touch(_table)
            _version = Db.Conn.Version(_table)
        End Sub

        Public ReadOnly Property Fields As Fields
            Get
                Return _fields
            End Get
        End Property

        Default Public Property Collect(ByVal Item As Object) As Object
            Get
                Return _fields(Item).Value
            End Get
            Set(ByVal value As Object)
                _fields(Item).Value = value
            End Set
        End Property

        Public ReadOnly Property Name As String
            Get
                Return If(_isTable, _table, _sql)
            End Get
        End Property

        ' The file keeps no creation time: the table's place in the order of creation stands for it.
        Public ReadOnly Property DateCreated As Date
            Get
                ' Unlike DAO, which returns the real creation date and time, this gives 1 January
                ' 2000 plus as many seconds as the table's rowid in sqlite_master.
                If _table Is Nothing Then Throw DaoCore.DaoError(3251, "Operation is not supported for this type of object.")
                Return New Date(2000, 1, 1).AddSeconds(CLng(Db.Conn.Rows("SELECT rowid FROM sqlite_master WHERE type='table' AND name=@p0", _table)(0)(0)))
            End Get
        End Property

        Public ReadOnly Property EditMode As Integer
            Get
                Return _edit
            End Get
        End Property

        Public ReadOnly Property NoMatch As Boolean
            Get
                Return _noMatch
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                ' This is always the full row count. In DAO, a dynaset or snapshot counts only the
                ' records accessed so far, until MoveLast has been called.
                Sync()
                Return _rows.Count
            End Get
        End Property

        Public ReadOnly Property BOF As Boolean
            Get
                Sync()
                Return _pos < 0 OrElse (_rows.Count = 0 AndAlso Not _deleted)
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Sync()
                Return _pos >= _rows.Count AndAlso Not _deleted
            End Get
        End Property

        Private Function NoCurrent() As Exception
            Return DaoCore.DaoError(3021, "No current record.")
        End Function

        Private Sub Moved()
            _edit = EditModeEnum.dbEditNone
            _deleted = False
        End Sub

        Public Sub MoveFirst()
            Sync()
            If _rows.Count = 0 Then Throw NoCurrent()
            Moved() : _pos = 0
        End Sub

        Public Sub MoveLast(Optional ByVal Options As Integer = 0)
            ' Options is ignored here.
            Sync()
            If _rows.Count = 0 Then Throw NoCurrent()
            Moved() : _pos = _rows.Count - 1
        End Sub

        Public Sub MoveNext()
            If EOF Then Throw NoCurrent()
            If Not _deleted Then _pos += 1
            Moved()
            If _pos > _rows.Count Then _pos = _rows.Count
        End Sub

        Public Sub MovePrevious()
            If BOF Then Throw NoCurrent()
            _pos -= 1
            Moved()
            If _pos < -1 Then _pos = -1
        End Sub

        Public Property Index As String
            Get
                Return _index
            End Get
            Set(ByVal value As String)
                If Not _isTable Then Throw DaoCore.DaoError(3251, "Operation is not supported for this type of object.")
                Sync()
                Dim ix As Index = Nothing
                For Each x As Index In New TableDef(Db, _table).Indexes.Items
                    If String.Equals(x.Name, value, StringComparison.OrdinalIgnoreCase) Then ix = x
                Next
                If ix Is Nothing Then Throw DaoCore.DaoError(3800, "'" & value & "' is not an index in this table.")
                Dim names() As String = ix.FieldNames()
                ReDim _indexCols(names.Length - 1)
                ReDim _indexDesc(names.Length - 1)
                For k As Integer = 0 To names.Length - 1
                    _indexDesc(k) = names(k).StartsWith("-")
                    Dim n As String = names(k).TrimStart("+"c, "-"c)
                    _indexCols(k) = _fields.Items.FindIndex(Function(f) String.Equals(f.Name, n, StringComparison.OrdinalIgnoreCase))
                Next
                _index = ix.Name
                SortRows()
                Moved()
                _pos = 0
            End Set
        End Property

        ' Comparison "=", ">=", ">", "<=" or "<" against the first keys of the current index.
        Public Sub Seek(ByVal Comparison As String, ByVal Key1 As Object, ParamArray Keys() As Object)
            Sync()
            If _indexCols Is Nothing Then Throw DaoCore.DaoError(3019, "Operation invalid without a current index.")
            Dim all As New List(Of Object) From {Key1}
            all.AddRange(Keys)
            Dim n As Integer = Math.Min(all.Count, _indexCols.Length)
            Dim key(n - 1) As Object
            For k As Integer = 0 To n - 1
                Dim t As Integer = _types(_indexCols(k))
                key(k) = all(k)
                If t >= 0 Then
                    Try
                        key(k) = DaoCore.ToDao(all(k), CType(t, DataTypeEnum))
                    Catch
                    End Try
                End If
            Next
            Dim cmp = Function(r As Row) As Integer
                          For k As Integer = 0 To n - 1
                              Dim c As Integer = DaoCore.CompareValues(r.V(_indexCols(k)), key(k), CType(Math.Max(_types(_indexCols(k)), 0), DataTypeEnum))
                              If c <> 0 Then Return If(_indexDesc(k), -c, c)
                          Next
                          Return 0
                      End Function
            ' first row with cmp >= 0, first row with cmp > 0
            Dim lowerBound = Function(strict As Boolean) As Integer
                                 Dim lo As Integer = 0, hi As Integer = _rows.Count
                                 While lo < hi
                                     Dim mid As Integer = (lo + hi) \ 2
                                     Dim c As Integer = cmp(_rows(mid))
                                     If c < 0 OrElse (strict AndAlso c = 0) Then lo = mid + 1 Else hi = mid
                                 End While
                                 Return lo
                             End Function
            Dim found As Integer = -1
            Select Case Comparison.Trim()
                Case "="
                    Dim i As Integer = lowerBound(False)
                    If i < _rows.Count AndAlso cmp(_rows(i)) = 0 Then found = i
                Case ">="
                    found = lowerBound(False)
                Case ">"
                    found = lowerBound(True)
                Case "<="
                    found = lowerBound(True) - 1
                Case "<"
                    found = lowerBound(False) - 1
                Case Else
                    Throw DaoCore.DaoError(3001, "Invalid argument.")
            End Select
            Moved()
            _noMatch = found < 0 OrElse found >= _rows.Count
            _pos = If(_noMatch, _rows.Count, found)
        End Sub

        Friend Function GetValue(ByVal i As Integer) As Object
            If _edit <> EditModeEnum.dbEditNone Then Return _buf(i)
            Sync()
            If _deleted OrElse _pos < 0 OrElse _pos >= _rows.Count Then Throw NoCurrent()
            Return _rows(_pos).V(i)
        End Function

        Friend Sub SetValue(ByVal i As Integer, ByVal v As Object)
            If _edit = EditModeEnum.dbEditNone Then Throw DaoCore.DaoError(3020, "Update or CancelUpdate without AddNew or Edit.")
            If _fields.Items(i).AutoIncr AndAlso _edit = EditModeEnum.dbEditInProgress Then Throw DaoCore.DaoError(3164, "Field cannot be updated.")
            _buf(i) = v
        End Sub

        Private Sub CheckUpdatable()
            If Not Updatable Then Throw DaoCore.DaoError(3027, "Cannot update. Database or object is read-only.")
        End Sub

        Public Sub AddNew()
            CheckUpdatable()
            Sync()
            If _defaults Is Nothing Then
                ReDim _defaults(_fields.Count - 1)
                ReDim _native(_fields.Count - 1)
                For i As Integer = 0 To _fields.Count - 1
                    If _fields.Items(i).TableName Is Nothing Then Continue For
                    _defaults(i) = _fields.Items(i).NewValue()
                    _native(i) = _fields.Items(i).NativeDefault()
                Next
            End If
            _buf = CType(_defaults.Clone(), Object())
            For i As Integer = 0 To _fields.Count - 1
                If _fields.Items(i).AutoIncr Then _buf(i) = NextCounter(_fields.Items(i).Name)
            Next
            _edit = EditModeEnum.dbEditAdd
        End Sub

        Private Function NextCounter(ByVal field As String) As Integer
            ' Unlike Jet, which keeps the next AutoNumber in the database file, this takes the
            ' column's maximum plus one. It raises that to the last number this process handed out
            ' for the same file and field, so numbers freed by deletes can come back after the
            ' process restarts.
            Dim key As String = _table & "." & field
            Dim r = Db.Conn.Rows("SELECT MAX(""" & field & """) FROM """ & _table & """")
            Dim v As Long = If(TypeOf r(0)(0) Is DBNull, 0, Convert.ToInt64(r(0)(0)))
            Dim last As Integer = 0
            If DaoCore.Counters.TryGetValue(Db.Conn.Path & "|" & key, last) AndAlso last > v Then v = last
            DaoCore.Counters(Db.Conn.Path & "|" & key) = CInt(v + 1)
            Return CInt(v + 1)
        End Function

        Public Sub Edit()
            CheckUpdatable()
            Sync()
            If _deleted OrElse _pos < 0 OrElse _pos >= _rows.Count Then Throw NoCurrent()
            _editRow = _rows(_pos)
            _buf = CType(_editRow.V.Clone(), Object())
            _edit = EditModeEnum.dbEditInProgress
        End Sub

        Public Sub CancelUpdate(Optional ByVal UpdateType As Integer = 1)
            ' UpdateType is ignored because there is no batch mode. This only leaves edit mode.
            _edit = EditModeEnum.dbEditNone
        End Sub

        Public Sub Update(Optional ByVal UpdateType As Integer = 1, Optional ByVal Force As Boolean = False)
            ' UpdateType and Force are ignored. In DAO they select a batch update and force
            ' changes over edits made by other users.
            If _edit = EditModeEnum.dbEditNone Then Throw DaoCore.DaoError(3020, "Update or CancelUpdate without AddNew or Edit.")
            Dim cols As New List(Of String), vals As New List(Of Object)
            For i As Integer = 0 To _fields.Count - 1
                If _fields.Items(i).TableName Is Nothing Then Continue For
                If _edit = EditModeEnum.dbEditInProgress AndAlso Object.Equals(_buf(i), _editRow.V(i)) Then Continue For
                ' A value SQLite would give the new record anyway is left out of the INSERT.
                If _edit = EditModeEnum.dbEditAdd AndAlso Object.Equals(_buf(i), _native(i)) Then Continue For
                cols.Add("""" & _fields.Items(i).Name & """")
                vals.Add(DaoCore.ToDb(_buf(i)))
            Next
            Dim cur As Row = If(_pos >= 0 AndAlso _pos < _rows.Count AndAlso Not _deleted, _rows(_pos), Nothing)
            Try
                If _edit = EditModeEnum.dbEditAdd Then
                    Dim ps As New List(Of String)
                    For k As Integer = 0 To cols.Count - 1 : ps.Add("@p" & k) : Next
                    Dim sql As String = If(cols.Count = 0, "INSERT INTO """ & _table & """ DEFAULT VALUES",
                        "INSERT INTO """ & _table & """ (" & String.Join(", ", cols) & ") VALUES (" & String.Join(", ", ps) & ")")
                    Db.Conn.Exec(sql, vals.ToArray())
                    Dim row As New Row With {.Rid = CLng(Db.Conn.Rows("SELECT last_insert_rowid()")(0)(0)), .V = _buf}
                    Dim wasEof As Boolean = _pos >= _rows.Count
                    If _isTable AndAlso _indexCols IsNot Nothing Then
                        Dim at As Integer = _rows.BinarySearch(row, Comparer(Of Row).Create(AddressOf RowCompare))
                        _rows.Insert(If(at < 0, Not at, at), row)
                    Else
                        _rows.Add(row)
                    End If
                    _pos = If(cur IsNot Nothing, _rows.IndexOf(cur), If(wasEof, _rows.Count, Math.Max(_pos, 0)))
                ElseIf cols.Count > 0 Then
                    Dim sets As New List(Of String)
                    For k As Integer = 0 To cols.Count - 1 : sets.Add(cols(k) & "=@p" & k) : Next
                    vals.Add(_editRow.Rid)
                    Db.Conn.Exec("UPDATE """ & _table & """ SET " & String.Join(", ", sets) & " WHERE rowid=@p" & cols.Count, vals.ToArray())
                    _editRow.V = _buf
                    If _isTable AndAlso _indexCols IsNot Nothing Then SortRows()
                    _pos = _rows.IndexOf(_editRow)
                End If
            Catch ex As SqliteException When ex.ErrorCode = SQLiteErrorCode.Constraint
                Throw DaoCore.DaoError(3022, "The changes you requested to the table were not successful because they would create duplicate values in the index, primary key, or relationship.")
            End Try
            _edit = EditModeEnum.dbEditNone
            Changed()
        End Sub

        Public Sub Delete()
            CheckUpdatable()
            Sync()
            If _deleted OrElse _pos < 0 OrElse _pos >= _rows.Count Then Throw NoCurrent()
            Db.Conn.Exec("DELETE FROM """ & _table & """ WHERE rowid=@p0", _rows(_pos).Rid)
            _rows.RemoveAt(_pos)
            _edit = EditModeEnum.dbEditNone
            _deleted = True
            Changed()
        End Sub

        ' Up to NumRows records from the current one as (field, row); the position moves past them.
        Public Function GetRows(Optional ByVal NumRows As Object = Nothing) As Object
            Sync()
            If _deleted Then Moved()
            Dim start As Integer = Math.Max(_pos, 0)
            Dim n As Integer = Math.Min(If(NumRows Is Nothing, _rows.Count, CInt(NumRows)), _rows.Count - start)
            If n <= 0 Then Return Nothing
            Dim a(_fields.Count - 1, n - 1) As Object
            For j As Integer = 0 To n - 1
                For i As Integer = 0 To _fields.Count - 1
                    a(i, j) = _rows(start + j).V(i)
                Next
            Next
            Moved()
            _pos = start + n
            Return a
        End Function

        Public Sub Close()
            ' Unlike DAO, where any later use of a closed recordset raises an error, this only
            ' ends the edit and drops the rows. Later calls see an empty recordset, which may be
            ' reloaded if the table changes.
            _edit = EditModeEnum.dbEditNone
            _rows = New List(Of Row)
        End Sub
    End Class

End Namespace
