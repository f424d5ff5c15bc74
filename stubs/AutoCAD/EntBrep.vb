' Stand-in for the AutoCAD .NET API (not AutoCAD itself): BoundaryRepresentation of a Solid3d (the stand-in's prism):
' its plane faces with their areas, loops and edges, and where a point or a line meets them.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.BoundaryRepresentation

    Public Enum PointContainment
        Inside = 0 : Outside = 1 : OnBoundary = 2
    End Enum

    Public Class BrepEntity
        Implements IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class Edge
        Inherits BrepEntity
        Public ReadOnly Property Curve As Curve3d
        Friend Sub New(c As Curve3d)
            Curve = c
        End Sub
    End Class

    Public Class BoundaryLoop
        Inherits BrepEntity
        Public ReadOnly Property Edges As New List(Of Edge)
    End Class

    ''' <summary>A plane face: a closed polygon of 3D points.</summary>
    Public Class Face
        Inherits BrepEntity
        Friend ReadOnly Pts As List(Of Point3d)
        Friend Sub New(pts As List(Of Point3d))
            Me.Pts = pts
        End Sub
        ''' <summary>Newell normal: its length is twice the area.</summary>
        Friend Function AreaNormal() As Vector3d
            Dim n As New Vector3d(0, 0, 0)
            For i = 0 To Pts.Count - 1
                Dim p = Pts(i), q = Pts((i + 1) Mod Pts.Count)
                n = n + New Vector3d((p.Y - q.Y) * (p.Z + q.Z), (p.Z - q.Z) * (p.X + q.X), (p.X - q.X) * (p.Y + q.Y))
            Next
            Return n
        End Function
        Public Function GetArea() As Double
            Return AreaNormal().Length / 2
        End Function
        Public ReadOnly Property Loops As List(Of BoundaryLoop)
            Get
                Dim l As New BoundaryLoop
                For i = 0 To Pts.Count - 1 : l.Edges.Add(New Edge(New LineSegment3d(Pts(i), Pts((i + 1) Mod Pts.Count)))) : Next
                Return New List(Of BoundaryLoop) From {l}
            End Get
        End Property
        ''' <summary>Whether p lies on the face (on its plane and within its outline).</summary>
        Friend Function Holds(p As Point3d) As Boolean
            Dim n = AreaNormal()
            If n.Length = 0 Then Return False
            n = n.GetNormal()
            If Math.Abs((p - Pts(0)).DotProduct(n)) > 0.000001 Then Return False
            ' even-odd test in the plane, dropping the normal's largest axis
            Dim ax = If(Math.Abs(n.X) >= Math.Abs(n.Y) AndAlso Math.Abs(n.X) >= Math.Abs(n.Z), 0, If(Math.Abs(n.Y) >= Math.Abs(n.Z), 1, 2))
            Dim u = If(ax = 0, 1, 0), v = If(ax = 2, 1, 2), inside = False
            For i = 0 To Pts.Count - 1
                Dim a = Pts(i), b = Pts((i + 1) Mod Pts.Count)
                If (a(v) > p(v)) <> (b(v) > p(v)) AndAlso p(u) < (b(u) - a(u)) * (p(v) - a(v)) / (b(v) - a(v)) + a(u) Then inside = Not inside
            Next
            Return inside OrElse Loops(0).Edges.Any(Function(e) e.Curve.GetDistanceTo(p) < 0.000001)
        End Function
    End Class

    Public Class Hit
        Public ReadOnly Property Point As Point3d
        Friend Sub New(p As Point3d)
            Point = p
        End Sub
    End Class

    Public Class Brep
        Implements IDisposable
        Private ReadOnly _solid As Solid3d
        Public Sub New(entity As Entity)
            ' Only a Solid3d is accepted here, and any other entity throws an
            ' InvalidCastException. AutoCAD's Brep also accepts regions, bodies and surfaces.
            _solid = CType(entity, Solid3d)
        End Sub
        Public Sub New(subentityPath As FullSubentityPath)
            Dim ids = subentityPath.GetObjectIds()
            _solid = CType(ids(ids.Length - 1).GetObject(OpenMode.ForRead), Solid3d)
        End Sub
        ''' <summary>Bottom, top, then one side face a profile edge.</summary>
        Public ReadOnly Property Faces As List(Of Face)
            Get
                Dim pr = _solid._profile, z0 = _solid._z, z1 = _solid._z + _solid._height
                Dim l As New List(Of Face) From {New Face(pr.Select(Function(p) New Point3d(p.X, p.Y, z0)).Reverse().ToList()), New Face(pr.Select(Function(p) New Point3d(p.X, p.Y, z1)).ToList())}
                For i = 0 To pr.Count - 1
                    Dim a = pr(i), b = pr((i + 1) Mod pr.Count)
                    l.Add(New Face(New List(Of Point3d) From {New Point3d(a.X, a.Y, z0), New Point3d(b.X, b.Y, z0), New Point3d(b.X, b.Y, z1), New Point3d(a.X, a.Y, z1)}))
                Next
                Return l
            End Get
        End Property
        Public Function GetPointContainment(point As Point3d, ByRef containment As PointContainment) As BrepEntity
            For Each f In Faces
                If f.Holds(point) Then containment = PointContainment.OnBoundary : Return f
            Next
            Dim z0 = Math.Min(_solid._z, _solid._z + _solid._height), z1 = Math.Max(_solid._z, _solid._z + _solid._height)
            Dim inXY = Faces(0).Holds(New Point3d(point.X, point.Y, _solid._z))
            containment = If(inXY AndAlso point.Z > z0 AndAlso point.Z < z1, PointContainment.Inside, PointContainment.Outside)
            Return New BrepEntity
        End Function
        ''' <summary>Points where the unbounded line meets the faces, in order along the line.</summary>
        Public Function GetLineContainment(line As LinearEntity3d, numHitsWanted As Integer) As Hit()
            Dim hits As New List(Of KeyValuePair(Of Double, Point3d))
            Dim o = line.PointOnLine, d = line.Direction
            For Each f In Faces
                Dim n = f.AreaNormal()
                Dim den = n.DotProduct(d)
                If Math.Abs(den) < 0.000000000001 Then Continue For
                Dim t = n.DotProduct(f.Pts(0) - o) / den, p = o + d * t
                If f.Holds(p) AndAlso Not hits.Any(Function(h) h.Value.DistanceTo(p) < 0.000001) Then hits.Add(New KeyValuePair(Of Double, Point3d)(t, p))
            Next
            Return hits.OrderBy(Function(h) h.Key).Take(If(numHitsWanted > 0, numHitsWanted, hits.Count)).Select(Function(h) New Hit(h.Value)).ToArray()
        End Function
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
