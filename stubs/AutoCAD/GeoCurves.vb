' Stand-in for the AutoCAD .NET API (not AutoCAD itself): Geometry curves (Entity3d, Curve3d, Line3d, LineSegment3d, CircularArc3d, Interval, PointOnCurve3d) with real intersections and closest points.
Namespace Autodesk.AutoCAD.Geometry

    Public MustInherit Class Entity3d
        Inherits Runtime.RXObject
        Public MustOverride Function TransformBy(m As Matrix3d) As Entity3d
        Public Function IsOn(p As Point3d) As Boolean
            Return IsOn(p, Tolerance.Global)
        End Function
        Public Overridable Function IsOn(p As Point3d, tol As Tolerance) As Boolean
            Return False
        End Function
    End Class

    Public Class Interval
        Public ReadOnly Property LowerBound As Double
        Public ReadOnly Property UpperBound As Double
        Public Sub New(lower As Double, upper As Double, tol As Double)
            LowerBound = lower : UpperBound = upper
        End Sub
        Public ReadOnly Property Length As Double
            Get
                Return UpperBound - LowerBound
            End Get
        End Property
    End Class

    Public Class PointOnCurve3d
        Public ReadOnly Property Curve As Curve3d
        Public ReadOnly Property Parameter As Double
        Public Sub New(curve As Curve3d, param As Double)
            Me.Curve = curve : Parameter = param
        End Sub
        Public ReadOnly Property Point As Point3d
            Get
                Return Curve.EvaluatePoint(Parameter)
            End Get
        End Property
        Public Function GetPoint() As Point3d
            Return Point
        End Function
    End Class

    Public MustInherit Class Curve3d
        Inherits Entity3d
        Public MustOverride Function EvaluatePoint(param As Double) As Point3d
        ''' <summary>Parameter of the nearest point of the bounded curve.</summary>
        Friend MustOverride Function ClosestParam(p As Point3d) As Double
        ''' <summary>Candidate intersections of the unbounded carriers (infinite line / full circle).</summary>
        Friend MustOverride Function CarrierIntersect(other As Curve3d, tol As Tolerance) As List(Of Point3d)
        Public MustOverride Function GetInterval() As Interval
        Public Overridable ReadOnly Property StartPoint As Point3d
            Get
                Return EvaluatePoint(GetInterval().LowerBound)
            End Get
        End Property
        Public Overridable ReadOnly Property EndPoint As Point3d
            Get
                Return EvaluatePoint(GetInterval().UpperBound)
            End Get
        End Property
        Public Function GetClosestPointTo(p As Point3d) As PointOnCurve3d
            Return New PointOnCurve3d(Me, ClosestParam(p))
        End Function
        Public Function GetClosestPointTo(p As Point3d, tol As Tolerance) As PointOnCurve3d
            Return GetClosestPointTo(p)
        End Function
        Public Function GetDistanceTo(p As Point3d) As Double
            Return EvaluatePoint(ClosestParam(p)).DistanceTo(p)
        End Function
        Public Overrides Function IsOn(p As Point3d, tol As Tolerance) As Boolean
            Return GetDistanceTo(p) <= tol.EqualPoint
        End Function
        Public Overridable Function GetLength(fromParam As Double, toParam As Double) As Double
            Return GetLength(fromParam, toParam, 0.000001)
        End Function
        Public MustOverride Function GetLength(fromParam As Double, toParam As Double, tol As Double) As Double
        Public Function IntersectWith(other As Curve3d) As Point3d()
            Return IntersectWith(other, Tolerance.Global)
        End Function
        ''' <summary>Intersection points of the two bounded curves; Nothing when there are none.</summary>
        Public Function IntersectWith(other As Curve3d, tol As Tolerance) As Point3d()
            Dim pts = If(TypeOf Me Is CircularArc3d AndAlso TypeOf other Is LinearEntity3d, other.CarrierIntersect(Me, tol), CarrierIntersect(other, tol))
            Dim res As New List(Of Point3d)
            Dim t = New Tolerance(tol.EqualVector, Math.Max(tol.EqualPoint, 0.00000001))
            For Each p In pts
                If IsOn(p, t) AndAlso other.IsOn(p, t) AndAlso Not res.Exists(Function(q) q.IsEqualTo(p, t)) Then res.Add(p)
            Next
            Return If(res.Count = 0, Nothing, res.ToArray())
        End Function
    End Class

    ''' <summary>Common part of Line3d (unbounded) and LineSegment3d: point + direction; param 0 at the base point, 1 at base + direction.</summary>
    Public MustInherit Class LinearEntity3d
        Inherits Curve3d
        Protected _p As Point3d, _d As Vector3d
        Friend MustOverride ReadOnly Property Bounded As Boolean
        Public ReadOnly Property PointOnLine As Point3d
            Get
                Return _p
            End Get
        End Property
        Public ReadOnly Property Direction As Vector3d
            Get
                Return _d.GetNormal()
            End Get
        End Property
        Public Overrides Function EvaluatePoint(param As Double) As Point3d
            Return _p + _d * param
        End Function
        Friend Function Project(p As Point3d) As Double
            Dim l2 = _d.LengthSqrd
            Return If(l2 = 0, 0, (p - _p).DotProduct(_d) / l2)
        End Function
        Friend Overrides Function ClosestParam(p As Point3d) As Double
            Dim t = Project(p)
            Return If(Bounded, Math.Max(0, Math.Min(1, t)), t)
        End Function
        Public Overrides Function GetInterval() As Interval
            Return If(Bounded, New Interval(0, 1, 0), New Interval(Double.MinValue, Double.MaxValue, 0))
        End Function
        Public Overloads Overrides Function GetLength(fromParam As Double, toParam As Double, tol As Double) As Double
            Return Math.Abs(toParam - fromParam) * _d.Length
        End Function
        Public Overrides Function TransformBy(m As Matrix3d) As Entity3d
            Dim a = m * _p, b = m * (_p + _d)
            _p = a : _d = b - a
            Return Me
        End Function
        Friend Overrides Function CarrierIntersect(other As Curve3d, tol As Tolerance) As List(Of Point3d)
            Dim res As New List(Of Point3d)
            If TypeOf other Is LinearEntity3d Then
                Dim o = CType(other, LinearEntity3d)
                Dim w = _p - o._p, a = _d.DotProduct(_d), b = _d.DotProduct(o._d), c = o._d.DotProduct(o._d)
                Dim d = _d.DotProduct(w), e = o._d.DotProduct(w), den = a * c - b * b
                If Math.Abs(den) <= 0.000000000001 * a * c Then Return res
                Dim q1 = EvaluatePoint((b * e - c * d) / den), q2 = o.EvaluatePoint((a * e - b * d) / den)
                If q1.DistanceTo(q2) <= Math.Max(tol.EqualPoint, 0.00000001) Then res.Add(q1)
            ElseIf TypeOf other Is CircularArc3d Then
                Dim arc = CType(other, CircularArc3d), n = arc.Normal
                Dim dn = _d.DotProduct(n)
                If Math.Abs(dn) > 0.000000001 * _d.Length Then
                    res.Add(EvaluatePoint((arc.Center - _p).DotProduct(n) / dn))
                ElseIf Math.Abs((_p - arc.Center).DotProduct(n)) <= Math.Max(tol.EqualPoint, 0.00000001) Then
                    Dim f = _p - arc.Center, a = _d.LengthSqrd, b = 2 * f.DotProduct(_d), c = f.LengthSqrd - arc.Radius * arc.Radius
                    Dim disc = b * b - 4 * a * c
                    If disc < 0 AndAlso disc > -0.000000001 * b * b Then disc = 0
                    If disc >= 0 Then
                        res.Add(EvaluatePoint((-b - Math.Sqrt(disc)) / (2 * a)))
                        If disc > 0 Then res.Add(EvaluatePoint((-b + Math.Sqrt(disc)) / (2 * a)))
                    End If
                End If
            End If
            Return res
        End Function
    End Class

    Public Class Line3d
        Inherits LinearEntity3d
        Public Sub New()
            Me.New(Point3d.Origin, Vector3d.XAxis)
        End Sub
        Public Sub New(p1 As Point3d, p2 As Point3d)
            _p = p1 : _d = p2 - p1
        End Sub
        Public Sub New(p As Point3d, direction As Vector3d)
            _p = p : _d = direction
        End Sub
        Friend Overrides ReadOnly Property Bounded As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

    Public Class LineSegment3d
        Inherits LinearEntity3d
        Public Sub New()
            Me.New(Point3d.Origin, New Point3d(1, 0, 0))
        End Sub
        Public Sub New(p1 As Point3d, p2 As Point3d)
            _p = p1 : _d = p2 - p1
        End Sub
        Friend Overrides ReadOnly Property Bounded As Boolean
            Get
                Return True
            End Get
        End Property
        Public Overrides ReadOnly Property StartPoint As Point3d
            Get
                Return _p
            End Get
        End Property
        Public Overrides ReadOnly Property EndPoint As Point3d
            Get
                Return _p + _d
            End Get
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return _d.Length
            End Get
        End Property
        Public Sub [Set](p1 As Point3d, p2 As Point3d)
            _p = p1 : _d = p2 - p1
        End Sub
    End Class

    ''' <summary>Arc of a circle: points Center + Radius*(cos a * ReferenceVector + sin a * (Normal x ReferenceVector)), a from StartAngle to EndAngle.</summary>
    Public Class CircularArc3d
        Inherits Curve3d
        Private _c As Point3d, _n As Vector3d, _ref As Vector3d, _r As Double, _a0 As Double, _a1 As Double

        Public Sub New(center As Point3d, normal As Vector3d, radius As Double)
            Me.New(center, normal, normal.GetPerpendicularVector(), radius, 0, 2 * Math.PI)
        End Sub
        Public Sub New(center As Point3d, normal As Vector3d, referenceVector As Vector3d, radius As Double, startAngle As Double, endAngle As Double)
            [Set](center, normal, referenceVector, radius, startAngle, endAngle)
        End Sub
        ''' <summary>Arc through three points, running from p1 over p2 to p3.</summary>
        Public Sub New(p1 As Point3d, p2 As Point3d, p3 As Point3d)
            Dim a = p2 - p1, b = p3 - p1, n = a.CrossProduct(b)
            If n.Length = 0 Then Throw New Runtime.Exception(Runtime.ErrorStatus.DegenerateGeometry, "points are collinear")
            Dim c = p1 + (n.CrossProduct(a) * b.LengthSqrd + b.CrossProduct(n) * a.LengthSqrd) / (2 * n.LengthSqrd)
            [Set](c, n, p1 - c, c.DistanceTo(p1), 0, 0)
            _a1 = AngleOf(p3)
            If _a1 = 0 Then _a1 = 2 * Math.PI
        End Sub
        Public Sub [Set](center As Point3d, normal As Vector3d, referenceVector As Vector3d, radius As Double, startAngle As Double, endAngle As Double)
            _c = center : _n = normal.GetNormal() : _r = radius
            _ref = (referenceVector - _n * referenceVector.DotProduct(_n)).GetNormal()
            _a0 = startAngle : _a1 = endAngle
            If _a1 < _a0 Then _a1 += 2 * Math.PI * Math.Ceiling((_a0 - _a1) / (2 * Math.PI))
        End Sub

        Public ReadOnly Property Center As Point3d
            Get
                Return _c
            End Get
        End Property
        Public ReadOnly Property Normal As Vector3d
            Get
                Return _n
            End Get
        End Property
        Public ReadOnly Property ReferenceVector As Vector3d
            Get
                Return _ref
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
        Public Function GetPlane() As Plane
            Return New Plane(_c, _n)
        End Function
        Public Overrides Function EvaluatePoint(param As Double) As Point3d
            Return _c + (_ref * Math.Cos(param) + _n.CrossProduct(_ref) * Math.Sin(param)) * _r
        End Function
        Public Overrides Function GetInterval() As Interval
            Return New Interval(_a0, _a1, 0)
        End Function
        Public Overloads Overrides Function GetLength(fromParam As Double, toParam As Double, tol As Double) As Double
            Return Math.Abs(toParam - fromParam) * _r
        End Function
        ''' <summary>Angle of the point about the center, in [0, 2PI).</summary>
        Friend Function AngleOf(p As Point3d) As Double
            Dim v = p - _c
            Dim a = Math.Atan2(v.DotProduct(_n.CrossProduct(_ref)), v.DotProduct(_ref))
            Return If(a < 0, a + 2 * Math.PI, a)
        End Function
        Friend Overrides Function ClosestParam(p As Point3d) As Double
            If p.IsEqualTo(_c) Then Return _a0
            Dim a = AngleOf(p)
            Dim off = a - _a0
            off -= 2 * Math.PI * Math.Floor(off / (2 * Math.PI))
            If off <= _a1 - _a0 Then Return _a0 + off
            Return If(EvaluatePoint(_a0).DistanceTo(p) <= EvaluatePoint(_a1).DistanceTo(p), _a0, _a1)
        End Function
        Public Overrides Function TransformBy(m As Matrix3d) As Entity3d
            Dim c = m * _c, s = (m * _ref).Length, sg = If(m.Determinant() < 0, -1.0, 1.0)
            [Set](c, (m * _n) * sg, m * _ref, _r * s, _a0, _a1)
            Return Me
        End Function
        Friend Overrides Function CarrierIntersect(other As Curve3d, tol As Tolerance) As List(Of Point3d)
            Dim res As New List(Of Point3d)
            If TypeOf other Is LinearEntity3d Then Return other.CarrierIntersect(Me, tol)
            Dim o = TryCast(other, CircularArc3d)
            If o Is Nothing OrElse Not _n.IsParallelTo(o._n, New Tolerance(0.000000001, 0)) OrElse
               Math.Abs((o._c - _c).DotProduct(_n)) > Math.Max(tol.EqualPoint, 0.00000001) Then Return res
            Dim d = _c.DistanceTo(o._c)
            If d = 0 Then Return res
            Dim u = (o._c - _c) / d, a = (_r * _r - o._r * o._r + d * d) / (2 * d), h2 = _r * _r - a * a
            If h2 < 0 AndAlso h2 > -0.000000001 * _r * _r Then h2 = 0
            If h2 < 0 Then Return res
            Dim pm = _c + u * a, w = _n.CrossProduct(u) * Math.Sqrt(h2)
            res.Add(pm + w)
            If h2 > 0 Then res.Add(pm - w)
            Return res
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
        Public ReadOnly Property Direction As Vector2d
            Get
                Return (EndPoint - StartPoint).GetNormal()
            End Get
        End Property
    End Class

End Namespace
