' Stand-in for the AutoCAD .NET API (not AutoCAD itself): Hatch (boundary loops taken from curves, area with islands,
' user-defined line patterns exploded into real clipped lines) and its enums.
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum HatchPatternType
        UserDefined = 0 : PreDefined = 1 : CustomDefined = 2
    End Enum
    Public Enum HatchStyle
        Normal = 0 : Outer = 1 : Ignore = 2
    End Enum
    <Flags>
    Public Enum HatchLoopTypes
        [Default] = 0 : External = 1 : Polyline = 2 : Derived = 4 : Textbox = 8 : Outermost = 16 : NotClosed = 32
        SelfIntersecting = 64 : TextIsland = 128 : Duplicate = 256
    End Enum

    Public Class BulgeVertex
        Public Property Vertex As Point2d
        Public Property Bulge As Double
        Public Sub New(vertex As Point2d, bulge As Double)
            Me.Vertex = vertex : Me.Bulge = bulge
        End Sub
    End Class

    Public Class HatchLoop
        Public Property LoopType As HatchLoopTypes
        ''' <summary>
        ''' IsPolyline is always True here and Curves is never filled, so every loop comes back as
        ''' bulged vertices; in AutoCAD IsPolyline is true only for polyline loops, and other loops
        ''' come back as a list of curves.
        ''' </summary>
        Public ReadOnly Property IsPolyline As Boolean = True
        Public ReadOnly Property Polyline As New List(Of BulgeVertex)
        Public ReadOnly Property Curves As New List(Of Curve2d)
    End Class

    Public Class Hatch
        Inherits Entity
        Friend _loops As New List(Of List(Of Seg)), _loopTypes As New List(Of HatchLoopTypes)
        Private _name As String = "SOLID", _ptype As HatchPatternType = HatchPatternType.PreDefined
        ''' <summary>
        ''' _double can only be set by ReadFields, and for a user-defined pattern the spacing lives
        ''' in _scale; AutoCAD exposes these separately as PatternDouble and PatternSpace, apart
        ''' from PatternScale.
        ''' </summary>
        Private _scale As Double = 1, _angle As Double, _double As Boolean, _assoc As Boolean, _style As HatchStyle, _elev As Double
        Private _normal As Vector3d = Vector3d.ZAxis

        Public Overrides Function Clone() As Object
            Dim c = CType(MyBase.Clone(), Hatch)
            c._loops = _loops.Select(Function(l) l.Select(Function(s) s.Copy()).ToList()).ToList()
            c._loopTypes = New List(Of HatchLoopTypes)(_loopTypes)
            Return c
        End Function
        Public ReadOnly Property NumberOfLoops As Integer
            Get
                Return _loops.Count
            End Get
        End Property
        ''' <summary>A loop as vertices with bulges (each segment from its start vertex).</summary>
        Public Function GetLoopAt(index As Integer) As HatchLoop
            Dim l As New HatchLoop With {.LoopType = _loopTypes(index)}
            For Each sg In _loops(index)
                l.Polyline.Add(New BulgeVertex(New Point2d(sg.X0, sg.Y0), If(sg.IsArc, Math.Tan(sg.Sw / 4), 0)))
            Next
            Return l
        End Function
        Public Sub SetHatchPattern(patType As HatchPatternType, name As String)
            _ptype = patType : _name = name
        End Sub
        Public ReadOnly Property PatternName As String
            Get
                Return _name
            End Get
        End Property
        Public ReadOnly Property PatternType As HatchPatternType
            Get
                Return _ptype
            End Get
        End Property
        ''' <summary>Pattern scale; for a user-defined pattern the line spacing (one value, as in the file format).</summary>
        Public Property PatternScale As Double
            Get
                Return _scale
            End Get
            Set(value As Double)
                _scale = value
            End Set
        End Property
        Public Property PatternAngle As Double
            Get
                Return _angle
            End Get
            Set(value As Double)
                _angle = value
            End Set
        End Property
        Public Property Associative As Boolean
            Get
                Return _assoc
            End Get
            Set(value As Boolean)
                _assoc = value
            End Set
        End Property
        Public Property HatchStyle As HatchStyle
            Get
                Return _style
            End Get
            Set(value As HatchStyle)
                _style = value
            End Set
        End Property
        Public Property Elevation As Double
            Get
                Return _elev
            End Get
            Set(value As Double)
                _elev = value
            End Set
        End Property
        ''' <summary>
        ''' The normal is only stored here: loops, area and exploded lines stay in planes parallel
        ''' to XY whatever it is, whereas AutoCAD places the hatch in the plane the normal defines.
        ''' </summary>
        Public Property Normal As Vector3d
            Get
                Return _normal
            End Get
            Set(value As Vector3d)
                _normal = value
            End Set
        End Property
        ''' <summary>Point the pattern lines run through.</summary>
        Public Property Origin As Point2d

        ''' <summary>A loop made of the given curves' outlines, in order.</summary>
        Public Sub AppendLoop(loopType As HatchLoopTypes, dbObjIds As ObjectIdCollection)
            Dim l As New List(Of Seg)
            For Each id As ObjectId In dbObjIds
                Dim e = TryCast(id.Obj, Entity)
                If e IsNot Nothing Then l.AddRange(e.Segs())
            Next
            AddLoop(loopType, l)
        End Sub
        Friend Sub AddLoop(loopType As HatchLoopTypes, l As List(Of Seg))
            ' arcs beyond a half turn are halved (so that each piece has a finite bulge in the file)
            Dim n As New List(Of Seg)
            For Each s In l
                If s.IsArc AndAlso Math.Abs(s.Sw) > Math.PI Then
                    n.Add(Seg.Ac(s.CX, s.CY, s.R, s.A0, s.Sw / 2, s.Z0)) : n.Add(Seg.Ac(s.CX, s.CY, s.R, s.A0 + s.Sw / 2, s.Sw / 2, s.Z0))
                Else
                    n.Add(s)
                End If
            Next
            _loops.Add(n) : _loopTypes.Add(loopType)
        End Sub
        ''' <summary>
        ''' This is empty here, so the call computes nothing; in AutoCAD it evaluates the pattern
        ''' fill of the hatch.
        ''' </summary>
        Public Sub EvaluateHatch(underEstimateNumLines As Boolean)
        End Sub

        ''' <summary>Even-odd: a loop inside an odd number of other loops is a hole.</summary>
        Private Function Depth(k As Integer) As Integer
            Dim p = _loops(k)(0).PointAt(0.5), d = 0
            For j = 0 To _loops.Count - 1
                If j <> k AndAlso Inside(_loops(j), p.X, p.Y) Then d += 1
            Next
            Return d
        End Function
        Friend Shared Function Inside(l As List(Of Seg), x As Double, y As Double) As Boolean
            Dim ray = Seg.Ln(New Point3d(x, y, 0), New Point3d(x + 1, y + 0.0000013, 0), 1), n = 0
            For Each s In l
                n += s.Cross(ray, False, False).Count
            Next
            Return n Mod 2 = 1
        End Function
        Public ReadOnly Property Area As Double
            Get
                Dim a = 0.0
                For k = 0 To _loops.Count - 1
                    If _loops(k).Count = 0 Then Continue For
                    Dim la = Math.Abs(SegOps.SignedArea(_loops(k)))
                    a += If(Depth(k) Mod 2 = 0, la, -la)
                Next
                Return Math.Abs(a)
            End Get
        End Property
        Friend Overrides Function Segs() As List(Of Seg)
            Return _loops.SelectMany(Function(l) l).ToList()
        End Function
        Friend Overrides Sub Transform(m As Matrix3d)
            _loops = _loops.Select(Function(l) l.Select(Function(s) s.Transformed(m)).ToList()).ToList()
            _angle = TextGeo.TurnedAngle(_angle, m)
            If _ptype = HatchPatternType.UserDefined Then _scale *= Seg.ScaleOf(m)
            _elev = Point3d.Origin.TransformBy(m).Z + _elev
        End Sub

        ''' <summary>User-defined pattern: parallel lines PatternSpace apart at PatternAngle through the origin
        ''' (crossed when PatternDouble), clipped to the loops even-odd. Other patterns give nothing.</summary>
        Public Overrides Sub Explode(entitySet As DBObjectCollection)
            ' Predefined and custom patterns, SOLID included, give no entities here, while AutoCAD
            ' explodes a predefined line pattern into its lines.
            If _ptype <> HatchPatternType.UserDefined OrElse _scale <= 0 OrElse _loops.Count = 0 Then Return
            Dim all = Segs()
            For Each ang In If(_double, {_angle, _angle + Math.PI / 2}, {_angle})
                Dim dx = Math.Cos(ang), dy = Math.Sin(ang), nx = -dy, ny = dx
                Dim offs = all.SelectMany(Function(s) {0.0, 0.25, 0.5, 0.75, 1.0}.Select(Function(t) s.PointAt(t))).Select(Function(p) (p.X - Origin.X) * nx + (p.Y - Origin.Y) * ny).ToList()
                For k = CLng(Math.Ceiling(offs.Min() / _scale)) To CLng(Math.Floor(offs.Max() / _scale))
                    Dim o = k * _scale, bx = Origin.X + nx * o, by = Origin.Y + ny * o
                    Dim ln = Seg.Ln(New Point3d(bx, by, _elev), New Point3d(bx + dx, by + dy, _elev), 2)
                    Dim ts As New List(Of Double)
                    For Each s In all
                        For Each tu In s.Cross(ln, False, False) : ts.Add(tu(1)) : Next
                    Next
                    ' consecutive crossings bound pieces; a piece is kept when its middle is inside (even-odd)
                    ts = Dedup(ts)
                    For i = 0 To ts.Count - 2
                        Dim m = (ts(i) + ts(i + 1)) / 2
                        If Not InsideAll(bx + dx * m, by + dy * m) OrElse OnEdge(all, bx + dx * m, by + dy * m) Then Continue For
                        Dim line As New Line(ln.PointAt(ts(i)), ln.PointAt(ts(i + 1)))
                        line.SetPropertiesFrom(Me) : entitySet.Add(line)
                    Next
                Next
            Next
        End Sub
        Private Shared Function Dedup(ts As List(Of Double)) As List(Of Double)
            ts.Sort()
            Dim r As New List(Of Double)
            For Each t In ts
                If r.Count = 0 OrElse t - r(r.Count - 1) > 0.000001 Then r.Add(t)
            Next
            Return r
        End Function
        ''' <summary>A piece running along the boundary itself is no pattern line.</summary>
        Private Shared Function OnEdge(all As List(Of Seg), x As Double, y As Double) As Boolean
            For Each s In all
                Dim q = s.PointAt(s.ClosestT(x, y))
                If Math.Abs(q.X - x) < 0.000001 AndAlso Math.Abs(q.Y - y) < 0.000001 Then Return True
            Next
            Return False
        End Function
        Private Function InsideAll(x As Double, y As Double) As Boolean
            Dim n = 0
            For Each l In _loops
                If Inside(l, x, y) Then n += 1
            Next
            Return n Mod 2 = 1
        End Function

        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f)
            f.Write("pattern", _name) : f.Write("ptype", CInt(_ptype)) : f.Write("scale", _scale)
            If _angle <> 0 Then f.Write("angle", _angle * 180 / Math.PI)
            If _double Then f.Write("double", True)
            If _style <> HatchStyle.Normal Then f.Write("style", CInt(_style))
            If _assoc Then f.Write("assoc", True)
            If Origin.X <> 0 OrElse Origin.Y <> 0 Then f.Write("origin", Origin)
            If _elev <> 0 Then f.Write("elevation", _elev)
            For Each l In _loops
                f.Write("loop", String.Join(";", l.Select(Function(s) DwgFiler.Num(s.X0) & "," & DwgFiler.Num(s.Y0) & "," & DwgFiler.Num(If(s.IsArc, Math.Tan(s.Sw / 4), 0)))))
            Next
        End Sub
        ''' <summary>loop=x,y,bulge;x,y,bulge;... (closed: the last point runs back to the first).</summary>
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            _name = f.Str("pattern", "SOLID") : _ptype = CType(f.Int("ptype", 1), HatchPatternType) : _scale = f.Dbl("scale", 1)
            _angle = f.Dbl("angle") * Math.PI / 180 : _double = f.Bool("double") : _style = CType(f.Int("style"), HatchStyle)
            _assoc = f.Bool("assoc") : Origin = f.Pt2("origin") : _elev = f.Dbl("elevation")
            _loops.Clear() : _loopTypes.Clear()
            For Each s In f.All("loop")
                Dim v = s.Split(";"c).Select(Function(x) x.Split(","c).Select(Function(n) DwgFiler.ToD(n)).ToArray()).ToList()
                Dim l As New List(Of Seg)
                For i = 0 To v.Count - 1
                    Dim a = v(i), b = v((i + 1) Mod v.Count)
                    l.Add(Seg.Bulged(New Point3d(a(0), a(1), _elev), New Point3d(b(0), b(1), _elev), If(a.Length > 2, a(2), 0)))
                Next
                _loops.Add(l) : _loopTypes.Add(HatchLoopTypes.External)
            Next
        End Sub
    End Class

End Namespace
