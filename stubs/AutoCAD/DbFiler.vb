' Stand-in for the AutoCAD .NET API (not AutoCAD itself): DwgFiler, the ordered key=value bag that each DBObject
' writes itself into (WriteFields) and reads itself from (ReadFields) for the text drawing format (see DbFile.vb).
Imports System.Globalization
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    ''' <summary>One object line of the drawing file: ordered key=value pairs (a key may repeat).
    ''' Numbers are written invariant ("R"); points "x,y,z"; point lists "x,y,z;x,y,z"; number lists "a,b,c";
    ''' ObjectId as its handle in hex (resolved through the file's handles on read).</summary>
    Friend Class DwgFiler
        ''' <summary>
        ''' AutoCAD's DwgFiler is a public abstract class that files binary data through typed Read
        ''' and Write calls, whereas this internal class only collects ordered key and string-value
        ''' pairs for the text drawing format.
        ''' </summary>
        Friend ReadOnly Fields As New List(Of KeyValuePair(Of String, String))
        Friend Database As Database
        Friend HandleMap As Dictionary(Of Long, DBObject)   ' file handle -> object (reading)

        Friend Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture

        Friend Shared Function Num(d As Double) As String
            Return d.ToString("R", Inv)
        End Function
        Friend Shared Function ToD(s As String) As Double
            Return Double.Parse(s.Trim(), NumberStyles.Float, Inv)
        End Function

        ' ---------- writing ----------
        Friend Sub Write(key As String, value As String)
            If value Is Nothing Then Return
            Fields.Add(New KeyValuePair(Of String, String)(key, value))
        End Sub
        Friend Sub Write(key As String, value As Double)
            Write(key, Num(value))
        End Sub
        Friend Sub Write(key As String, value As Integer)
            Write(key, value.ToString(Inv))
        End Sub
        Friend Sub Write(key As String, value As Boolean)
            Write(key, If(value, "1", "0"))
        End Sub
        Friend Sub Write(key As String, p As Point3d)
            Write(key, Num(p.X) & "," & Num(p.Y) & "," & Num(p.Z))
        End Sub
        Friend Sub Write(key As String, p As Point2d)
            Write(key, Num(p.X) & "," & Num(p.Y))
        End Sub
        Friend Sub Write(key As String, v As Vector3d)
            Write(key, Num(v.X) & "," & Num(v.Y) & "," & Num(v.Z))
        End Sub
        Friend Sub Write(key As String, id As ObjectId)
            If Not id.IsNull Then Write(key, id.Handle.Value.ToString("X"))
        End Sub
        Friend Sub Write(key As String, values As IEnumerable(Of Double))
            Write(key, String.Join(",", values.Select(Function(d) Num(d))))
        End Sub
        Friend Sub Write(key As String, pts As IEnumerable(Of Point3d))
            Write(key, String.Join(";", pts.Select(Function(p) Num(p.X) & "," & Num(p.Y) & "," & Num(p.Z))))
        End Sub
        Friend Sub Write(key As String, pts As IEnumerable(Of Point2d))
            Write(key, String.Join(";", pts.Select(Function(p) Num(p.X) & "," & Num(p.Y))))
        End Sub

        ' ---------- reading ----------
        Friend Function Has(key As String) As Boolean
            Return Fields.Any(Function(f) f.Key = key)
        End Function
        Friend Function Str(key As String, Optional def As String = Nothing) As String
            For Each f In Fields
                If f.Key = key Then Return f.Value
            Next
            Return def
        End Function
        ''' <summary>All values of a repeated key, in order.</summary>
        Friend Function All(key As String) As List(Of String)
            Return Fields.Where(Function(f) f.Key = key).Select(Function(f) f.Value).ToList()
        End Function
        Friend Function Dbl(key As String, Optional def As Double = 0) As Double
            Dim s = Str(key) : Return If(String.IsNullOrEmpty(s), def, ToD(s))
        End Function
        Friend Function Int(key As String, Optional def As Integer = 0) As Integer
            Dim s = Str(key) : Return If(String.IsNullOrEmpty(s), def, CInt(ToD(s)))
        End Function
        Friend Function Bool(key As String, Optional def As Boolean = False) As Boolean
            Dim s = Str(key)
            If String.IsNullOrEmpty(s) Then Return def
            s = s.Trim().ToLowerInvariant()
            Return s = "1" OrElse s = "true" OrElse s = "yes"
        End Function
        Friend Function Doubles(key As String) As Double()
            Dim s = Str(key)
            If String.IsNullOrEmpty(s) Then Return New Double() {}
            Return s.Split(","c).Select(Function(x) ToD(x)).ToArray()
        End Function
        Friend Shared Function ParsePt3(s As String) As Point3d
            Dim a = s.Split(","c).Select(Function(x) ToD(x)).ToArray()
            Return New Point3d(a(0), a(1), If(a.Length > 2, a(2), 0))
        End Function
        Friend Function Pt3(key As String) As Point3d
            Dim s = Str(key) : Return If(String.IsNullOrEmpty(s), Point3d.Origin, ParsePt3(s))
        End Function
        Friend Function Pt3(key As String, def As Point3d) As Point3d
            Dim s = Str(key) : Return If(String.IsNullOrEmpty(s), def, ParsePt3(s))
        End Function
        Friend Function Pt2(key As String) As Point2d
            Dim p = Pt3(key) : Return New Point2d(p.X, p.Y)
        End Function
        Friend Function Vec3(key As String, def As Vector3d) As Vector3d
            Dim s = Str(key)
            If String.IsNullOrEmpty(s) Then Return def
            Dim p = ParsePt3(s) : Return New Vector3d(p.X, p.Y, p.Z)
        End Function
        Friend Function Pts3(key As String) As List(Of Point3d)
            Dim s = Str(key)
            If String.IsNullOrEmpty(s) Then Return New List(Of Point3d)
            Return s.Split(";"c).Select(Function(x) ParsePt3(x)).ToList()
        End Function
        Friend Function Pts2(key As String) As List(Of Point2d)
            Return Pts3(key).Select(Function(p) New Point2d(p.X, p.Y)).ToList()
        End Function
        ''' <summary>An ObjectId written as a handle: resolved through the file's handles, then the database's.</summary>
        Friend Function Id(key As String) As ObjectId
            Return ResolveHandle(Str(key))
        End Function
        Friend Function ResolveHandle(s As String) As ObjectId
            If String.IsNullOrEmpty(s) Then Return ObjectId.Null
            Dim h = Long.Parse(s.Trim(), NumberStyles.HexNumber, Inv)
            Dim o As DBObject = Nothing
            If HandleMap IsNot Nothing AndAlso HandleMap.TryGetValue(h, o) Then Return o.ObjectId
            If Database IsNot Nothing Then
                Dim r As ObjectId
                If Database.TryGetObjectId(New Handle(h), r) Then Return r
            End If
            Return ObjectId.Null
        End Function
        ''' <summary>A symbol table record by name (layer, text style, linetype, block): Null if absent.</summary>
        Friend Function RecordByName(tableId As ObjectId, name As String) As ObjectId
            If String.IsNullOrEmpty(name) OrElse tableId.IsNull Then Return ObjectId.Null
            Dim t = CType(tableId.Obj, SymbolTable)
            Return If(t.Has(name), t(name), ObjectId.Null)
        End Function
    End Class

End Namespace
