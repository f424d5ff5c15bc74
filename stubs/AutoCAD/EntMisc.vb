' Stand-in for the AutoCAD .NET API (not AutoCAD itself): DBPoint, Polyline2d (old-style 2D polyline: points with
' bulges) and Polyline3d (straight pieces through 3D points), kept as point lists.
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Class DBPoint
        Inherits Entity
        Private _p As Point3d
        Public Sub New()
        End Sub
        Public Property Position As Point3d
            Get
                Return _p
            End Get
            Set(value As Point3d)
                _p = value
            End Set
        End Property
        Friend Overrides Function Segs() As List(Of Seg)
            Return New List(Of Seg) From {Seg.Ln(_p, _p)}
        End Function
        Friend Overrides Sub Transform(m As Matrix3d)
            _p = _p.TransformBy(m)
        End Sub
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f) : f.Write("pos", _p)
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f) : _p = f.Pt3("pos")
        End Sub
    End Class

    ''' <summary>2D polyline: the geometry of a lightweight polyline at an elevation.</summary>
    Public Class Polyline2d
        Inherits Curve
        Friend _pl As New Polyline
        ''' <summary>
        ''' Vertices reach this class only through the inner lightweight polyline _pl; this stub has
        ''' no AppendVertex, unlike AutoCAD's Polyline2d, which takes Vertex2d objects through it.
        ''' </summary>
        Public Sub New()
        End Sub
        Public Overrides Function Clone() As Object
            Dim c = CType(MyBase.Clone(), Polyline2d) : c._pl = CType(_pl.Clone(), Polyline) : Return c
        End Function
        Friend Overrides Function Segs() As List(Of Seg)
            Return _pl.Segs()
        End Function
        Friend Overrides Function SubCurve(p0 As Double, p1 As Double) As Curve
            Return _pl.SubCurve(p0, p1)
        End Function
        Friend Overrides Sub Transform(m As Matrix3d)
            _pl.Transform(m)
        End Sub
        Public Overrides Property Closed As Boolean
            Get
                Return _pl.Closed
            End Get
            Set(value As Boolean)
                _pl.Closed = value
            End Set
        End Property
        Public Property Elevation As Double
            Get
                Return _pl.Elevation
            End Get
            Set(value As Double)
                _pl.Elevation = value
            End Set
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return _pl.Length
            End Get
        End Property
        Public Overrides Sub Explode(entitySet As DBObjectCollection)
            For Each s In Segs()
                Dim c = Curve.SegToCurve(s) : c.SetPropertiesFrom(Me) : entitySet.Add(c)
            Next
        End Sub
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f)
            Dim t As New DwgFiler : _pl.WriteFields(t)
            For Each kv In t.Fields.Where(Function(x) x.Key = "pts" OrElse x.Key = "bulges" OrElse x.Key = "swidths" OrElse x.Key = "ewidths" OrElse x.Key = "closed" OrElse x.Key = "elevation")
                f.Write(kv.Key, kv.Value)
            Next
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f) : _pl.ReadFields(f)
        End Sub
    End Class

    ''' <summary>3D polyline: straight pieces through 3D points.</summary>
    Public Class Polyline3d
        Inherits Curve
        Friend _pts As New List(Of Point3d), _closed As Boolean
        ''' <summary>
        ''' Points go straight into _pts; this stub has no AppendVertex, while AutoCAD's Polyline3d
        ''' takes PolylineVertex3d objects through it.
        ''' </summary>
        Public Sub New()
        End Sub
        Public Overrides Function Clone() As Object
            Dim c = CType(MyBase.Clone(), Polyline3d) : c._pts = New List(Of Point3d)(_pts) : Return c
        End Function
        Friend Overrides Function Segs() As List(Of Seg)
            Dim l As New List(Of Seg), n = If(_closed, _pts.Count, _pts.Count - 1)
            For i = 0 To n - 1 : l.Add(Seg.Ln(_pts(i), _pts((i + 1) Mod _pts.Count))) : Next
            If l.Count = 0 AndAlso _pts.Count = 1 Then l.Add(Seg.Ln(_pts(0), _pts(0)))
            Return l
        End Function
        Friend Overrides Function SubCurve(p0 As Double, p1 As Double) As Curve
            Dim pl As New Polyline3d, n = Segs().Count, e = If(p1 <= p0, p1 + n, p1)
            pl._pts.Add(GetPointAtParameter(p0))
            For k = CInt(Math.Floor(p0)) + 1 To CInt(Math.Ceiling(e)) - 1 : pl._pts.Add(_pts(k Mod _pts.Count)) : Next
            pl._pts.Add(GetPointAtParameter(If(e > n, e - n, e)))
            Return pl
        End Function
        Friend Overrides Sub Transform(m As Matrix3d)
            _pts = _pts.Select(Function(p) p.TransformBy(m)).ToList()
        End Sub
        Public Overrides Property Closed As Boolean
            Get
                Return _closed
            End Get
            Set(value As Boolean)
                _closed = value
            End Set
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return SegOps.ChainLength(Segs())
            End Get
        End Property
        Public Overrides Sub Explode(entitySet As DBObjectCollection)
            For Each s In Segs()
                Dim c = Curve.SegToCurve(s) : c.SetPropertiesFrom(Me) : entitySet.Add(c)
            Next
        End Sub
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f) : f.Write("pts", _pts)
            If _closed Then f.Write("closed", True)
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f) : _pts = f.Pts3("pts") : _closed = f.Bool("closed")
        End Sub
    End Class

End Namespace
