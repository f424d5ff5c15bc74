' Stand-in for the AutoCAD .NET API (not AutoCAD itself): Curve (parameters, distances, closest points, splitting)
' and the simple curves Line, Arc, Circle, Ellipse, Ray, Xline.
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    Public MustInherit Class Curve
        Inherits Entity

        ' ----- parameter of a curve <-> (piece index, t on the piece); pieces are Segs() in order -----
        Friend Overridable Function ParamOf(i As Integer, t As Double) As Double
            Return i + t
        End Function
        Friend Overridable Sub PieceOf(param As Double, ByRef i As Integer, ByRef t As Double)
            Dim n = Segs().Count
            i = CInt(Math.Floor(param)) : If i >= n Then i = n - 1
            If i < 0 Then i = 0
            t = param - i
        End Sub
        ''' <summary>The part of the curve from parameter p0 to p1 (p1 &lt; p0 wraps round a closed curve).</summary>
        Friend MustOverride Function SubCurve(p0 As Double, p1 As Double) As Curve

        Public Overridable Property StartPoint As Point3d
            Get
                Return GetPointAtParameter(StartParam)
            End Get
            Set(value As Point3d)
                Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.NotApplicable)
            End Set
        End Property
        Public Overridable Property EndPoint As Point3d
            Get
                Return GetPointAtParameter(EndParam)
            End Get
            Set(value As Point3d)
                Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.NotApplicable)
            End Set
        End Property
        Public Overridable ReadOnly Property StartParam As Double
            Get
                Return ParamOf(0, 0)
            End Get
        End Property
        Public Overridable ReadOnly Property EndParam As Double
            Get
                Dim n = Segs().Count : Return ParamOf(Math.Max(0, n - 1), If(n = 0, 0, 1))
            End Get
        End Property
        Public Overridable Property Closed As Boolean
            Get
                Return False
            End Get
            Set(value As Boolean)
                Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.NotApplicable)
            End Set
        End Property
        ''' <summary>Area enclosed by the curve (an open curve closed by the chord from end to start).</summary>
        Public Overridable ReadOnly Property Area As Double
            Get
                Dim l = Segs()
                If l.Count = 0 Then Return 0
                Dim a = SegOps.SignedArea(l), f = l(0), e = l(l.Count - 1)
                a += (e.X1 * f.Y0 - f.X0 * e.Y1) / 2
                Return Math.Abs(a)
            End Get
        End Property

        Public Function GetPointAtParameter(value As Double) As Point3d
            Dim i As Integer, t As Double : PieceOf(value, i, t)
            Return Segs()(i).PointAt(t)
        End Function
        Public Function GetDistanceAtParameter(value As Double) As Double
            Dim i As Integer, t As Double : PieceOf(value, i, t)
            Dim l = Segs(), d = 0.0
            For k = 0 To i - 1 : d += l(k).Length : Next
            Return d + l(i).Length * t
        End Function
        ''' <summary>
        ''' This is Friend here, while AutoCAD's Curve exposes GetParameterAtDistance publicly, so
        ''' outside code can reach it only through GetPointAtDist. Input beyond the chain length by
        ''' more than 1e-9 throws InvalidInput, and a distance that lands exactly on a joint returns
        ''' the end of the earlier piece.
        ''' </summary>
        Friend Function GetParameterAtDistance(dist As Double) As Double
            Dim l = Segs(), d = dist
            If d < -0.000000001 OrElse d > SegOps.ChainLength(l) + 0.000000001 Then Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidInput)
            For k = 0 To l.Count - 1
                If d <= l(k).Length OrElse k = l.Count - 1 Then Return ParamOf(k, If(l(k).Length = 0, 0, Math.Min(1, Math.Max(0, d / l(k).Length))))
                d -= l(k).Length
            Next
            Return StartParam
        End Function
        Public Function GetPointAtDist(value As Double) As Point3d
            Return GetPointAtParameter(GetParameterAtDistance(value))
        End Function
        Public Function GetParameterAtPoint(point As Point3d) As Double
            Dim l = Segs(), i As Integer, t As Double
            Dim q = SegOps.Nearest(l, point, False, i, t)
            If q.DistanceTo(point) > 0.00001 Then Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidInput)
            Return ParamOf(i, t)
        End Function
        Public Function GetClosestPointTo(givenPoint As Point3d, extend As Boolean) As Point3d
            Dim i As Integer, t As Double
            Return SegOps.Nearest(ExtSegs(extend), givenPoint, extend, i, t)
        End Function

        Public Function GetSplitCurves(points As Point3dCollection) As DBObjectCollection
            Dim ps As New DoubleCollection
            For Each p As Point3d In points
                ps.Add(GetParameterAtPoint(GetClosestPointTo(p, False)))
            Next
            Return GetSplitCurves(ps)
        End Function
        Public Function GetSplitCurves(parameters As DoubleCollection) As DBObjectCollection
            Dim res As New DBObjectCollection, s0 = StartParam, s1 = EndParam, eps = 0.000000001
            Dim ps = parameters.Cast(Of Double)().Where(Function(p) p >= s0 - eps AndAlso p <= s1 + eps).OrderBy(Function(p) p).ToList()
            Dim cuts As New List(Of Double)
            For Each p In ps
                If cuts.Count = 0 OrElse p - cuts(cuts.Count - 1) > eps Then cuts.Add(p)
            Next
            If Closed Then
                cuts.RemoveAll(Function(p) Math.Abs(p - s1) < eps AndAlso cuts.Any(Function(q) Math.Abs(q - s0) < eps))
                If cuts.Count = 0 Then res.Add(CType(Clone(), DBObject)) : Return res
                If cuts.Count = 1 Then res.Add(SubCurve(cuts(0), cuts(0))) : Return res
                For k = 0 To cuts.Count - 1
                    res.Add(SubCurve(cuts(k), cuts((k + 1) Mod cuts.Count)))
                Next
            Else
                cuts.RemoveAll(Function(p) p <= s0 + eps OrElse p >= s1 - eps)
                cuts.Insert(0, s0) : cuts.Add(s1)
                For k = 0 To cuts.Count - 2
                    res.Add(SubCurve(cuts(k), cuts(k + 1)))
                Next
            End If
            For Each c As Entity In res : c.SetPropertiesFrom(Me) : Next
            Return res
        End Function
        ''' <summary>Pieces as separate lines and arcs (explode of polylines).</summary>
        Friend Shared Function SegToCurve(s As Seg) As Curve
            If Not s.IsArc Then Return New Line(s.PointAt(0), s.PointAt(1))
            Return New Arc(New Point3d(s.CX, s.CY, s.Z0), s.R, If(s.Sw > 0, s.A0, s.A0 + s.Sw), If(s.Sw > 0, s.A0 + s.Sw, s.A0))
        End Function
    End Class

    Public Class Line
        Inherits Curve
        Private _p0 As Point3d, _p1 As Point3d
        Friend _thickness As Double, _normal As Vector3d = Vector3d.ZAxis
        Public Sub New()
        End Sub
        Public Sub New(pointer1 As Point3d, pointer2 As Point3d)
            _p0 = pointer1 : _p1 = pointer2
        End Sub
        Friend Overrides Function Segs() As List(Of Seg)
            Return New List(Of Seg) From {Seg.Ln(_p0, _p1)}
        End Function
        Friend Overrides Function ParamOf(i As Integer, t As Double) As Double
            Return t * Length
        End Function
        Friend Overrides Sub PieceOf(param As Double, ByRef i As Integer, ByRef t As Double)
            i = 0 : t = If(Length = 0, 0, param / Length)
        End Sub
        Friend Overrides Function SubCurve(p0 As Double, p1 As Double) As Curve
            Return New Line(GetPointAtParameter(p0), GetPointAtParameter(p1))
        End Function
        Friend Overrides Sub Transform(m As Matrix3d)
            _p0 = _p0.TransformBy(m) : _p1 = _p1.TransformBy(m)
        End Sub
        Public Overrides Property StartPoint As Point3d
            Get
                Return _p0
            End Get
            Set(value As Point3d)
                _p0 = value
            End Set
        End Property
        Public Overrides Property EndPoint As Point3d
            Get
                Return _p1
            End Get
            Set(value As Point3d)
                _p1 = value
            End Set
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return _p0.DistanceTo(_p1)
            End Get
        End Property
        Public ReadOnly Property Delta As Vector3d
            Get
                Return _p1 - _p0
            End Get
        End Property
        ''' <summary>Angle of the line in the XY plane, 0..2pi.</summary>
        Public ReadOnly Property Angle As Double
            Get
                Dim a = Math.Atan2(_p1.Y - _p0.Y, _p1.X - _p0.X)
                Return If(a < 0, a + 2 * Math.PI, a)
            End Get
        End Property
        Public Property Thickness As Double
            Get
                Return _thickness
            End Get
            Set(value As Double)
                _thickness = value
            End Set
        End Property
        Public Property Normal As Vector3d
            Get
                Return _normal
            End Get
            Set(value As Vector3d)
                _normal = value
            End Set
        End Property
        Public Overrides ReadOnly Property Area As Double
            Get
                Return 0
            End Get
        End Property
        Friend Overrides Function EntElevation() As Double
            Return _p0.Z
        End Function
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f)
            f.Write("start", _p0) : f.Write("end", _p1)
            If _thickness <> 0 Then f.Write("thickness", _thickness)
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            _p0 = f.Pt3("start") : _p1 = f.Pt3("end") : _thickness = f.Dbl("thickness")
        End Sub
    End Class

    ''' <summary>Circular arc, counter-clockwise from StartAngle to EndAngle (radians) about Normal (+Z).</summary>
    Public Class Arc
        Inherits Curve
        Private _c As Point3d, _r As Double, _a0 As Double, _a1 As Double
        Friend _thickness As Double, _normal As Vector3d = Vector3d.ZAxis
        Public Sub New()
        End Sub
        ''' <summary>
        ''' This constructor and the one taking a normal are Friend, while AutoCAD's Arc offers both
        ''' publicly, so code outside this assembly must use the parameterless constructor and the
        ''' property setters.
        ''' </summary>
        Friend Sub New(center As Point3d, radius As Double, startAngle As Double, endAngle As Double)
            _c = center : _r = radius : Me.StartAngle = startAngle : Me.EndAngle = endAngle
        End Sub
        Friend Sub New(center As Point3d, normal As Vector3d, radius As Double, startAngle As Double, endAngle As Double)
            Me.New(center, radius, startAngle, endAngle)
            _normal = normal
        End Sub
        Private Shared Function Norm(a As Double) As Double
            a = a Mod (2 * Math.PI) : Return If(a < 0, a + 2 * Math.PI, a)
        End Function
        Public ReadOnly Property TotalAngle As Double
            Get
                Dim d = Norm(_a1 - _a0) : Return If(d < 0.000000000001, 2 * Math.PI, d)
            End Get
        End Property
        Friend Overrides Function Segs() As List(Of Seg)
            ' The piece always lies in a plane parallel to XY at the center's Z, and Normal is
            ' stored but not used for geometry, whereas an AutoCAD arc lies in the plane its
            ' normal defines. An arc with normal +X is still measured, split and hit-tested as if
            ' flat in XY.
            Return New List(Of Seg) From {Seg.Ac(_c.X, _c.Y, _r, _a0, TotalAngle, _c.Z)}
        End Function
        Friend Overrides Function ParamOf(i As Integer, t As Double) As Double
            Return _a0 + t * TotalAngle
        End Function
        Friend Overrides Sub PieceOf(param As Double, ByRef i As Integer, ByRef t As Double)
            i = 0 : t = (param - _a0) / TotalAngle
        End Sub
        Friend Overrides Function SubCurve(p0 As Double, p1 As Double) As Curve
            Return New Arc(_c, _normal, _r, p0, p1)
        End Function
        Friend Overrides Sub Transform(m As Matrix3d)
            Dim s = Segs()(0).Transformed(m)
            _c = New Point3d(s.CX, s.CY, s.Z0) : _r = s.R
            If s.Sw > 0 Then _a0 = Norm(s.A0) : _a1 = Norm(s.A0 + s.Sw) Else _a0 = Norm(s.A0 + s.Sw) : _a1 = Norm(s.A0)
        End Sub
        Public Property Center As Point3d
            Get
                Return _c
            End Get
            Set(value As Point3d)
                _c = value
            End Set
        End Property
        Public Property Radius As Double
            Get
                Return _r
            End Get
            Set(value As Double)
                _r = value
            End Set
        End Property
        Public Property StartAngle As Double
            Get
                Return _a0
            End Get
            Set(value As Double)
                _a0 = Norm(value)
            End Set
        End Property
        Public Property EndAngle As Double
            Get
                Return _a1
            End Get
            Set(value As Double)
                _a1 = Norm(value)
            End Set
        End Property
        Public Overrides ReadOnly Property EndParam As Double
            Get
                Return _a0 + TotalAngle
            End Get
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return _r * TotalAngle
            End Get
        End Property
        Public Property Normal As Vector3d
            Get
                Return _normal
            End Get
            Set(value As Vector3d)
                _normal = value
            End Set
        End Property
        Public Property Thickness As Double
            Get
                Return _thickness
            End Get
            Set(value As Double)
                _thickness = value
            End Set
        End Property
        Friend Overrides Function EntElevation() As Double
            Return _c.Z
        End Function
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f)
            f.Write("center", _c) : f.Write("radius", _r)
            f.Write("startangle", _a0 * 180 / Math.PI) : f.Write("endangle", _a1 * 180 / Math.PI)
            If _thickness <> 0 Then f.Write("thickness", _thickness)
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            _c = f.Pt3("center") : _r = f.Dbl("radius") : _thickness = f.Dbl("thickness")
            StartAngle = f.Dbl("startangle") * Math.PI / 180 : EndAngle = f.Dbl("endangle") * Math.PI / 180
        End Sub
    End Class

    Public Class Circle
        Inherits Curve
        Private _c As Point3d, _r As Double
        Friend _thickness As Double, _normal As Vector3d = Vector3d.ZAxis
        Public Sub New()
        End Sub
        Public Sub New(center As Point3d, normal As Vector3d, radius As Double)
            _c = center : _normal = normal : _r = radius
        End Sub
        Friend Overrides Function Segs() As List(Of Seg)
            ' As with Arc, the circle is laid out in XY at the center's Z regardless of Normal,
            ' unlike AutoCAD, where the circle lies in the plane perpendicular to its normal.
            ' Transform also leaves the normal as it was.
            Return New List(Of Seg) From {Seg.Ac(_c.X, _c.Y, _r, 0, 2 * Math.PI, _c.Z)}
        End Function
        Friend Overrides Function ParamOf(i As Integer, t As Double) As Double
            Return t * 2 * Math.PI
        End Function
        Friend Overrides Sub PieceOf(param As Double, ByRef i As Integer, ByRef t As Double)
            i = 0 : t = param / (2 * Math.PI)
        End Sub
        Friend Overrides Function SubCurve(p0 As Double, p1 As Double) As Curve
            Return New Arc(_c, _normal, _r, p0, If(p1 = p0, p0 + 2 * Math.PI, p1))
        End Function
        Friend Overrides Sub Transform(m As Matrix3d)
            _c = _c.TransformBy(m) : _r *= Seg.ScaleOf(m)
        End Sub
        Public Overrides Property Closed As Boolean
            Get
                Return True
            End Get
            Set(value As Boolean)
            End Set
        End Property
        Public Property Center As Point3d
            Get
                Return _c
            End Get
            Set(value As Point3d)
                _c = value
            End Set
        End Property
        Public Property Radius As Double
            Get
                Return _r
            End Get
            Set(value As Double)
                _r = value
            End Set
        End Property
        Public ReadOnly Property Circumference As Double
            Get
                Return 2 * Math.PI * _r
            End Get
        End Property
        Public Overrides ReadOnly Property Area As Double
            Get
                Return Math.PI * _r * _r
            End Get
        End Property
        Public Property Normal As Vector3d
            Get
                Return _normal
            End Get
            Set(value As Vector3d)
                _normal = value
            End Set
        End Property
        Public Property Thickness As Double
            Get
                Return _thickness
            End Get
            Set(value As Double)
                _thickness = value
            End Set
        End Property
        Friend Overrides Function EntElevation() As Double
            Return _c.Z
        End Function
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f)
            f.Write("center", _c) : f.Write("radius", _r)
            If _thickness <> 0 Then f.Write("thickness", _thickness)
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            _c = f.Pt3("center") : _r = f.Dbl("radius") : _thickness = f.Dbl("thickness")
        End Sub
    End Class

    ''' <summary>Ellipse: point(p) = Center + cos(p)*MajorAxis + sin(p)*MinorAxis, p from StartParam to EndParam.
    ''' Lengths and closest points on a fine polygon (1024 pieces a turn).</summary>
    Public Class Ellipse
        Inherits Curve
        Friend _c As Point3d, _major As Vector3d = Vector3d.XAxis, _ratio As Double = 1, _p0 As Double, _p1 As Double = 2 * Math.PI
        Private _normal As Vector3d = Vector3d.ZAxis
        Private Const N As Integer = 1024
        ''' <summary>
        ''' Only this parameterless constructor exists and Normal has no setter, so outside code
        ''' cannot use AutoCAD's constructor taking center, normal, major axis, radius ratio and
        ''' angles. Every ellipse built here keeps the +Z normal, with the major axis along X and
        ''' ratio 1 until fields are read from a file.
        ''' </summary>
        Public Sub New()
        End Sub
        Private Function AngleOfParam(p As Double) As Double
            Dim a = Math.Atan2(_ratio * Math.Sin(p), Math.Cos(p))
            If p >= 2 * Math.PI - 0.000000000001 Then Return 2 * Math.PI
            Return If(a < 0 AndAlso p >= 0, a + 2 * Math.PI, a)
        End Function
        Private Function Pieces() As Integer
            Return Math.Max(8, CInt(Math.Ceiling(N * (_p1 - _p0) / (2 * Math.PI))))
        End Function
        Private Function At(p As Double) As Point3d
            Dim mn = MinorAxis
            Return _c + _major * Math.Cos(p) + mn * Math.Sin(p)
        End Function
        Friend Overrides Function Segs() As List(Of Seg)
            Dim n = Pieces(), l As New List(Of Seg)
            For k = 0 To n - 1
                ' Every point, distance and parameter lookup goes through these chords, not the
                ' true ellipse as in AutoCAD. On a full turn each chord spans 2π/1024 of
                ' parameter, so on a circle-shaped ellipse of radius r a point taken mid-chord
                ' lies about r × 4.7e-6 inside the curve.
                l.Add(Seg.Ln(At(_p0 + (_p1 - _p0) * k / n), At(_p0 + (_p1 - _p0) * (k + 1) / n)))
            Next
            Return l
        End Function
        Friend Overrides Function ParamOf(i As Integer, t As Double) As Double
            Return _p0 + (_p1 - _p0) * (i + t) / Pieces()
        End Function
        Friend Overrides Sub PieceOf(param As Double, ByRef i As Integer, ByRef t As Double)
            Dim n = Pieces(), x = (param - _p0) / (_p1 - _p0) * n
            i = Math.Max(0, Math.Min(n - 1, CInt(Math.Floor(x)))) : t = x - i
        End Sub
        Friend Overrides Function SubCurve(p0 As Double, p1 As Double) As Curve
            Dim e = CType(Clone(), Ellipse)
            e._p0 = p0 : e._p1 = If(p1 <= p0, p1 + 2 * Math.PI, p1)
            Return e
        End Function
        Friend Overrides Sub Transform(m As Matrix3d)
            Dim mn = MinorAxis.TransformBy(m)
            _c = _c.TransformBy(m) : _major = _major.TransformBy(m)
            _ratio = mn.Length / _major.Length
            If Seg.DetSign(m) < 0 Then Dim a = _p0 : _p0 = 2 * Math.PI - _p1 : _p1 = 2 * Math.PI - a
        End Sub
        Public Overrides Property Closed As Boolean
            Get
                Return Math.Abs(_p1 - _p0 - 2 * Math.PI) < 0.000000001
            End Get
            Set(value As Boolean)
            End Set
        End Property
        Public Overrides ReadOnly Property Area As Double
            Get
                If Closed Then Return Math.PI * MajorRadius * MajorRadius * _ratio
                Return MyBase.Area
            End Get
        End Property
        Public Property Center As Point3d
            Get
                Return _c
            End Get
            Set(value As Point3d)
                _c = value
            End Set
        End Property
        Public ReadOnly Property MajorAxis As Vector3d
            Get
                Return _major
            End Get
        End Property
        Public ReadOnly Property MinorAxis As Vector3d
            Get
                Return _normal.CrossProduct(_major).GetNormal() * (_major.Length * _ratio)
            End Get
        End Property
        Public ReadOnly Property MajorRadius As Double
            Get
                Return _major.Length
            End Get
        End Property
        Public ReadOnly Property Normal As Vector3d
            Get
                Return _normal
            End Get
        End Property
        Public Overrides ReadOnly Property StartParam As Double
            Get
                Return _p0
            End Get
        End Property
        Public Overrides ReadOnly Property EndParam As Double
            Get
                Return _p1
            End Get
        End Property
        Public ReadOnly Property StartAngle As Double
            Get
                Return AngleOfParam(_p0)
            End Get
        End Property
        Public ReadOnly Property EndAngle As Double
            Get
                Return AngleOfParam(_p1)
            End Get
        End Property
        Friend Overrides Function EntElevation() As Double
            Return _c.Z
        End Function
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f)
            f.Write("center", _c) : f.Write("major", _major) : f.Write("ratio", _ratio)
            If Not Closed Then f.Write("startparam", _p0) : f.Write("endparam", _p1)
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            _c = f.Pt3("center") : _major = f.Vec3("major", Vector3d.XAxis) : _ratio = f.Dbl("ratio", 1)
            _p0 = f.Dbl("startparam", 0) : _p1 = f.Dbl("endparam", 2 * Math.PI)
        End Sub
    End Class

    ''' <summary>Half-unbounded line from BasePoint along UnitDir.</summary>
    Public Class Ray
        Inherits Curve
        Friend _base As Point3d, _dir As Vector3d = Vector3d.XAxis
        Friend Overridable ReadOnly Property Kind As Integer
            Get
                Return 1
            End Get
        End Property
        Friend Overrides Function Segs() As List(Of Seg)
            Return New List(Of Seg) From {Seg.Ln(_base, _base + _dir, Kind)}
        End Function
        Friend Overrides Function ExtSegs(extend As Boolean) As List(Of Seg)
            Return Segs()
        End Function
        Friend Overrides Function ParamOf(i As Integer, t As Double) As Double
            Return t
        End Function
        Friend Overrides Sub PieceOf(param As Double, ByRef i As Integer, ByRef t As Double)
            i = 0 : t = param
        End Sub
        Friend Overrides Function SubCurve(p0 As Double, p1 As Double) As Curve
            Return New Line(GetPointAtParameter(p0), GetPointAtParameter(p1))
        End Function
        Friend Overrides Sub Transform(m As Matrix3d)
            _base = _base.TransformBy(m) : _dir = _dir.TransformBy(m).GetNormal()
        End Sub
        Public Overrides ReadOnly Property EndParam As Double
            Get
                Return Double.PositiveInfinity
            End Get
        End Property
        Public Property BasePoint As Point3d
            Get
                Return _base
            End Get
            Set(value As Point3d)
                _base = value
            End Set
        End Property
        Public Property SecondPoint As Point3d
            Get
                Return _base + _dir
            End Get
            Set(value As Point3d)
                _dir = (value - _base).GetNormal()
            End Set
        End Property
        Public ReadOnly Property UnitDir As Vector3d
            Get
                Return _dir
            End Get
        End Property
        Public Overrides ReadOnly Property GeometricExtents As Extents3d
            Get
                Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidExtents)
            End Get
        End Property
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f)
            f.Write("base", _base) : f.Write("dir", _dir)
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            _base = f.Pt3("base") : _dir = f.Vec3("dir", Vector3d.XAxis)
        End Sub
    End Class

    ''' <summary>Unbounded line through BasePoint along UnitDir.</summary>
    Public Class Xline
        Inherits Ray
        Friend Overrides ReadOnly Property Kind As Integer
            Get
                Return 2
            End Get
        End Property
    End Class

End Namespace
