' Stand-in for the AutoCAD .NET API (not AutoCAD itself): Geometry curves (Entity3d, Curve3d, Line3d, LineSegment3d, CircularArc3d, LineSegment2d).
Namespace Autodesk.AutoCAD.Geometry

    Public MustInherit Class Entity3d
        Inherits Runtime.RXObject
    End Class

    Public MustInherit Class Curve3d
        Inherits Entity3d
        Public MustOverride ReadOnly Property StartPoint As Point3d
        Public MustOverride ReadOnly Property EndPoint As Point3d
        ''' <summary>Distance from the point to the nearest point of the curve.</summary>
        Public MustOverride Function GetDistanceTo(point As Point3d) As Double
    End Class

    ''' <summary>Common part of Line3d (unbounded) and LineSegment3d: the two points given.</summary>
    Public MustInherit Class LinearEntity3d
        Inherits Curve3d
        Protected ReadOnly _p As Point3d, _q As Point3d
        Protected Sub New(p1 As Point3d, p2 As Point3d)
            _p = p1 : _q = p2
        End Sub
        Public ReadOnly Property PointOnLine As Point3d
            Get
                Return _p
            End Get
        End Property
        Public ReadOnly Property Direction As Vector3d
            Get
                Return (_q - _p).GetNormal()
            End Get
        End Property
        Public Overrides ReadOnly Property StartPoint As Point3d
            Get
                Return _p
            End Get
        End Property
        Public Overrides ReadOnly Property EndPoint As Point3d
            Get
                Return _q
            End Get
        End Property
        ''' <summary>Parameter (0 at the first point, 1 at the second) kept within the entity's bounds.</summary>
        Protected Overridable Function Clamp(t As Double) As Double
            Return t
        End Function
        Public Overrides Function GetDistanceTo(point As Point3d) As Double
            Dim d = _q - _p, l2 = d.LengthSqrd
            Dim t = If(l2 = 0, 0, Clamp((point - _p).DotProduct(d) / l2))
            Return (_p + d * t).DistanceTo(point)
        End Function
    End Class

    Public Class Line3d
        Inherits LinearEntity3d
        Public Sub New(p1 As Point3d, p2 As Point3d)
            MyBase.New(p1, p2)
        End Sub
    End Class

    Public Class LineSegment3d
        Inherits LinearEntity3d
        Public Sub New(p1 As Point3d, p2 As Point3d)
            MyBase.New(p1, p2)
        End Sub
        Public ReadOnly Property Length As Double
            Get
                Return _p.DistanceTo(_q)
            End Get
        End Property
        Protected Overrides Function Clamp(t As Double) As Double
            Return Math.Max(0, Math.Min(1, t))
        End Function
    End Class

    ''' <summary>Arc of a circle: points Center + Radius*(cos a * ref + sin a * (Normal x ref)), a from StartAngle to EndAngle.</summary>
    Public Class CircularArc3d
        Inherits Curve3d
        Private ReadOnly _c As Point3d, _n As Vector3d, _ref As Vector3d, _r As Double, _a0 As Double, _a1 As Double

        ''' <summary>Arc through three points, running from p1 over p2 to p3: StartAngle 0, EndAngle the sweep,
        ''' reference vector toward p1, Normal the side from which the run is counter-clockwise.</summary>
        Public Sub New(p1 As Point3d, p2 As Point3d, p3 As Point3d)
            Dim a = p2 - p1, b = p3 - p1, n = a.CrossProduct(b)
            If n.Length = 0 Then Throw New Runtime.Exception(Runtime.ErrorStatus.DegenerateGeometry, "points are collinear")
            _c = p1 + (n.CrossProduct(a) * b.LengthSqrd + b.CrossProduct(n) * a.LengthSqrd) / (2 * n.LengthSqrd)
            _n = n.GetNormal() : _ref = (p1 - _c).GetNormal() : _r = _c.DistanceTo(p1)
            Dim v = p3 - _c
            _a1 = Math.Atan2(v.DotProduct(_n.CrossProduct(_ref)), v.DotProduct(_ref))
            If _a1 <= 0 Then _a1 += 2 * Math.PI
        End Sub

        Public ReadOnly Property Center As Point3d
            Get
                Return _c
            End Get
        End Property
        Public ReadOnly Property Radius As Double
            Get
                Return _r
            End Get
        End Property
        Public ReadOnly Property StartAngle As Double
            Get
                Return _a0
            End Get
        End Property
        Public ReadOnly Property EndAngle As Double
            Get
                Return _a1
            End Get
        End Property
        Private Function PointAt(a As Double) As Point3d
            Return _c + (_ref * Math.Cos(a) + _n.CrossProduct(_ref) * Math.Sin(a)) * _r
        End Function
        Public Overrides ReadOnly Property StartPoint As Point3d
            Get
                Return PointAt(_a0)
            End Get
        End Property
        Public Overrides ReadOnly Property EndPoint As Point3d
            Get
                Return PointAt(_a1)
            End Get
        End Property
        ''' <summary>Nearest point: on the arc where the point's angle about the centre lies in the sweep, else the nearer end.</summary>
        Public Overrides Function GetDistanceTo(point As Point3d) As Double
            Dim v = point - _c
            Dim a = Math.Atan2(v.DotProduct(_n.CrossProduct(_ref)), v.DotProduct(_ref))
            If a < 0 Then a += 2 * Math.PI
            If a >= _a0 AndAlso a <= _a1 Then Return PointAt(a).DistanceTo(point)
            Return Math.Min(StartPoint.DistanceTo(point), EndPoint.DistanceTo(point))
        End Function
    End Class

    Public MustInherit Class Entity2d
        Inherits Runtime.RXObject
    End Class

    Public MustInherit Class Curve2d
        Inherits Entity2d
    End Class

    Public Class LineSegment2d
        Inherits Curve2d
        Public ReadOnly Property StartPoint As Point2d
        Public ReadOnly Property EndPoint As Point2d
        Public Sub New(p1 As Point2d, p2 As Point2d)
            StartPoint = p1 : EndPoint = p2
        End Sub
        Public ReadOnly Property Length As Double
            Get
                Return StartPoint.DistanceTo(EndPoint)
            End Get
        End Property
    End Class

End Namespace
