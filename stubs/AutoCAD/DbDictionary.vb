' Stand-in for the AutoCAD .NET API (not AutoCAD itself): DBDictionary, Xrecord, ResultBuffer, TypedValue and DxfCode.
Imports System.Globalization
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    ''' <summary>
    ''' Only a few group codes are declared here, while the public DxfCode enum in AutoCAD has many
    ''' more members, so a name missing from this list still exists in the real library.
    ''' </summary>
    Public Enum DxfCode
        [Operator] = -4
        Start = 0
        Text = 1
        BlockName = 2
        LayerName = 8
        TxtSize = 40
        TextHeight = 40
        Real = 40
        Color = 62
        ColorNumber = 62
        Int16 = 70
    End Enum

    ''' <summary>A DXF group: code and value.</summary>
    Public Structure TypedValue
        Public Sub New(typeCode As Integer, value As Object)
            Me.TypeCode = CShort(typeCode) : Me.Value = value
        End Sub
        Public ReadOnly Property TypeCode As Short
        Public ReadOnly Property Value As Object

        ''' <summary>What kind of value a group code holds: "s" text, "p" point, "d" real, "i" integer, "h" object id.</summary>
        Friend Shared Function Kind(code As Integer) As String
            Select Case code
                Case 10 To 39, 110 To 139, 210 To 239, 1010 To 1039 : Return "p"
                Case 40 To 59, 140 To 149, 460 To 469, 1040 To 1042 : Return "d"
                Case 60 To 99, 160 To 179, 270 To 299, 370 To 389, 400 To 409, 420 To 429, 440 To 459, 1060 To 1071 : Return "i"
                Case 330 To 369, 390 To 399 : Return "h"
                Case Else : Return "s"
            End Select
        End Function
        Friend Shared Function ToText(tv As TypedValue) As String
            If tv.Value Is Nothing Then Return ""
            Select Case Kind(tv.TypeCode)
                Case "p" : Dim p = CType(tv.Value, Point3d) : Return DwgFiler.Num(p.X) & "," & DwgFiler.Num(p.Y) & "," & DwgFiler.Num(p.Z)
                Case "d" : Return DwgFiler.Num(CDbl(tv.Value))
                Case "h" : Return CType(tv.Value, ObjectId).Handle.ToString()
                Case Else : Return Convert.ToString(tv.Value, CultureInfo.InvariantCulture)
            End Select
        End Function
        Friend Shared Function FromText(code As Integer, s As String, f As DwgFiler) As TypedValue
            Select Case Kind(code)
                Case "p" : Return New TypedValue(code, DwgFiler.ParsePt3(s))
                Case "d" : Return New TypedValue(code, DwgFiler.ToD(s))
                Case "i" : Return New TypedValue(code, If(code >= 90 AndAlso code <= 99 OrElse code = 1071, CObj(CInt(DwgFiler.ToD(s))), CObj(CShort(DwgFiler.ToD(s)))))
                Case "h" : Return New TypedValue(code, f.ResolveHandle(s))
                Case Else : Return New TypedValue(code, s)
            End Select
        End Function
    End Structure

    ''' <summary>A list of TypedValues.</summary>
    Public Class ResultBuffer
        Inherits DisposableWrapper
        Implements IEnumerable
        Friend ReadOnly Values As New List(Of TypedValue)
        Public Sub New()
        End Sub
        Public Sub New(ParamArray values As TypedValue())
            Me.Values.AddRange(values)
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Values.GetEnumerator()
        End Function
    End Class

    ''' <summary>A record of free data (a ResultBuffer) kept in a dictionary.</summary>
    Public Class Xrecord
        Inherits DBObject
        Private _data As New List(Of TypedValue)
        Private _hasData As Boolean
        ''' <summary>A copy of the data (Nothing when never set).</summary>
        Public Property Data As ResultBuffer
            Get
                Return If(_hasData, New ResultBuffer(_data.ToArray()), Nothing)
            End Get
            Set(value As ResultBuffer)
                _data = If(value Is Nothing, New List(Of TypedValue), New List(Of TypedValue)(value.Values))
                _hasData = value IsNot Nothing
            End Set
        End Property
        Public Overrides Function Clone() As Object
            Dim c = CType(MyBase.Clone(), Xrecord)
            c._data = New List(Of TypedValue)(_data)
            Return c
        End Function
        Friend Overrides Sub MapIds(map As Func(Of ObjectId, ObjectId))
            MyBase.MapIds(map)
            _data = _data.Select(Function(tv) If(TypeOf tv.Value Is ObjectId, New TypedValue(tv.TypeCode, map(CType(tv.Value, ObjectId))), tv)).ToList()
        End Sub
        Friend Overrides Function DefaultOwnerId(db As Database) As ObjectId
            Return db.NamedObjectsDictionaryId
        End Function
        ''' <summary>Data as &lt;code&gt;=value, in order.</summary>
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f)
            If Not _hasData Then f.Write("nodata", True)
            For Each tv In _data
                f.Write(tv.TypeCode.ToString(CultureInfo.InvariantCulture), TypedValue.ToText(tv))
            Next
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            _data.Clear()
            For Each kv In f.Fields
                Dim code As Integer
                If Integer.TryParse(kv.Key, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, code) Then _data.Add(TypedValue.FromText(code, kv.Value, f))
            Next
            _hasData = Not f.Bool("nodata")
        End Sub
    End Class

    Public Structure DBDictionaryEntry
        Public Sub New(key As String, value As ObjectId)
            Me.Key = key : Me.Value = value
        End Sub
        Public ReadOnly Property Key As String
        Public ReadOnly Property Value As ObjectId
    End Structure

    ''' <summary>Named entries that own objects (keys compare case-insensitively, kept in insertion order).</summary>
    Public Class DBDictionary
        Inherits DBObject
        Implements IEnumerable
        Friend Entries As New List(Of DBDictionaryEntry)

        Private Function IndexOf(key As String) As Integer
            Return Entries.FindIndex(Function(e) String.Equals(e.Key, key, StringComparison.OrdinalIgnoreCase) AndAlso Not e.Value.IsErased)
        End Function
        ''' <summary>Puts value under key (replacing and erasing what was there); adds it to the database when new.</summary>
        Public Function SetAt(searchKey As String, newValue As DBObject) As ObjectId
            ' This stub does not check that the dictionary is open for write, whereas AutoCAD
            ' throws a not-open-for-write error when SetAt changes a dictionary opened only for
            ' read.
            Dim i = IndexOf(searchKey)
            If i >= 0 Then
                If Entries(i).Value.Obj IsNot newValue Then Entries(i).Value.Obj.Erase()
                Entries.RemoveAt(i)
            End If
            If newValue.Database Is Nothing Then Database.AddObject(newValue, ObjectId) Else newValue.OwnerId = ObjectId
            Entries.Add(New DBDictionaryEntry(searchKey, newValue.ObjectId))
            Return newValue.ObjectId
        End Function
        Public Function GetAt(entryName As String) As ObjectId
            Dim i = IndexOf(entryName)
            If i < 0 Then Throw New Runtime.Exception(ErrorStatus.KeyNotFound)
            Return Entries(i).Value
        End Function
        Public Function Contains(entryName As String) As Boolean
            Return IndexOf(entryName) >= 0
        End Function
        ''' <summary>Takes the entry out (the object stays, without owner).</summary>
        Public Function Remove(entryName As String) As ObjectId
            ' As in SetAt, no write-open check is made here, whereas AutoCAD refuses to remove an
            ' entry from a dictionary opened only for read.
            Dim i = IndexOf(entryName)
            If i < 0 Then Throw New Runtime.Exception(ErrorStatus.KeyNotFound)
            Dim id = Entries(i).Value
            Entries.RemoveAt(i)
            id.Obj.OwnerId = ObjectId.Null
            Return id
        End Function
        Public ReadOnly Property Count As Integer
            Get
                Return Entries.Where(Function(e) Not e.Value.IsErased).Count()
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Entries.Where(Function(e) Not e.Value.IsErased).ToList().GetEnumerator()
        End Function

        Public Overrides Function Clone() As Object
            Dim c = CType(MyBase.Clone(), DBDictionary)
            c.Entries = New List(Of DBDictionaryEntry)(Entries)
            Return c
        End Function
        Friend Overrides Function OwnedIds() As List(Of ObjectId)
            Dim r = MyBase.OwnedIds()
            r.AddRange(Entries.Select(Function(e) e.Value))
            Return r
        End Function
        Friend Overrides Sub MapIds(map As Func(Of ObjectId, ObjectId))
            MyBase.MapIds(map)
            Entries = Entries.Select(Function(e) New DBDictionaryEntry(e.Key, map(e.Value))).ToList()
        End Sub
        Friend Overrides Sub RemoveOwned(id As ObjectId)
            Entries.RemoveAll(Function(e) e.Value = id)
        End Sub
        ''' <summary>A file line owned by a dictionary carries its key as entry=...</summary>
        Friend Overrides Sub AddOwned(o As DBObject, f As DwgFiler)
            Dim key = If(f Is Nothing, Nothing, f.Str("entry"))
            If key Is Nothing Then key = "*" & o.Handle.ToString()
            Entries.RemoveAll(Function(e) e.Value = o.ObjectId OrElse String.Equals(e.Key, key, StringComparison.OrdinalIgnoreCase))
            Entries.Add(New DBDictionaryEntry(key, o.ObjectId))
        End Sub
        Friend Overrides Function DefaultOwnerId(db As Database) As ObjectId
            Return db.NamedObjectsDictionaryId
        End Function
    End Class

End Namespace
