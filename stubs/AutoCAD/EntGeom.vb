' Stand-in for the AutoCAD .NET API (not AutoCAD itself): shared plane geometry of the entities (line and arc pieces:
' lengths, points at a distance, closest points, intersections, extents) used by Curve, Hatch, texts and blocks.
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    ''' <summary>One piece of a curve in the XY plane: a straight piece (P0-P1) or an arc (centre C, radius R,
    ''' start angle A0, signed sweep Sw; counter-clockwise when Sw &gt; 0). Z runs linearly from Z0 to Z1.
    ''' Kind: 0 bounded, 1 ray (t &gt;= 0), 2 unbounded line, 3 open before its start (t &lt;= 1).</summary>
    Friend Class Seg
        Friend IsArc As Boolean, X0, Y0, X1, Y1, Z0, Z1, CX, CY, R, A0, Sw As Double, Kind As Integer
        Friend Const Eps As Double = 0.000000001

        Friend Shared Function Ln(p As Point3d, q As Point3d, Optional kind As Integer = 0) As Seg
            Return New Seg With {.X0 = p.X, .Y0 = p.Y, .Z0 = p.Z, .X1 = q.X, .Y1 = q.Y, .Z1 = q.Z, .Kind = kind}
        End Function
        Friend Shared Function Ac(cx As Double, cy As Double, r As Double, a0 As Double, sw As Double, z As Double) As Seg
            Dim s As New Seg With {.IsArc = True, .CX = cx, .CY = cy, .R = r, .A0 = a0, .Sw = sw, .Z0 = z, .Z1 = z}
            s.X0 = cx + r * Math.Cos(a0) : s.Y0 = cy + r * Math.Sin(a0)
            s.X1 = cx + r * Math.Cos(a0 + sw) : s.Y1 = cy + r * Math.Sin(a0 + sw)
            Return s
        End Function
        ''' <summary>A polyline piece from p to q with bulge b (tan of a quarter of the included angle).</summary>
        Friend Shared Function Bulged(p As Point3d, q As Point3d, b As Double) As Seg
            If Math.Abs(b) < 0.000000000001 OrElse (Math.Abs(p.X - q.X) < 0.000000000001 AndAlso Math.Abs(p.Y - q.Y) < 0.000000000001) Then Return Ln(p, q)
            Dim th = 4 * Math.Atan(b), dx = q.X - p.X, dy = q.Y - p.Y, c = Math.Sqrt(dx * dx + dy * dy)
            Dim r = c / (2 * Math.Sin(Math.Abs(th) / 2)), off = Math.Sign(b) * r * Math.Cos(th / 2)
            ' centre: chord midpoint moved along the left normal of p->q
            Dim mx = (p.X + q.X) / 2 - dy / c * off, my = (p.Y + q.Y) / 2 + dx / c * off
            Dim s = Ac(mx, my, Math.Abs(r), Math.Atan2(p.Y - my, p.X - mx), th, p.Z)
            s.X0 = p.X : s.Y0 = p.Y : s.X1 = q.X : s.Y1 = q.Y : s.Z1 = q.Z
            Return s
        End Function

        Friend Function Copy() As Seg
            Return CType(MemberwiseClone(), Seg)
        End Function
        Friend ReadOnly Property Length As Double
            Get
                If IsArc Then Return R * Math.Abs(Sw)
                Return Math.Sqrt((X1 - X0) ^ 2 + (Y1 - Y0) ^ 2 + (Z1 - Z0) ^ 2)
            End Get
        End Property
        Friend Function PointAt(t As Double) As Point3d
            Dim z = Z0 + (Z1 - Z0) * t
            If IsArc Then Dim a = A0 + Sw * t : Return New Point3d(CX + R * Math.Cos(a), CY + R * Math.Sin(a), z)
            Return New Point3d(X0 + (X1 - X0) * t, Y0 + (Y1 - Y0) * t, z)
        End Function
        ''' <summary>Parameter t of the point of this piece nearest to (x, y); bounded pieces clamp to [0, 1] unless ext.</summary>
        Friend Function ClosestT(x As Double, y As Double, Optional ext As Boolean = False) As Double
            Dim t As Double
            If IsArc Then
                If Math.Abs(Sw) < Eps Then Return 0
                Dim a = Math.Atan2(y - CY, x - CX)
                t = NormT(a)
                If ext Then Return t
                If t < 0 OrElse t > 1 Then
                    ' outside the sweep: the nearer end
                    Dim d0 = (x - X0) ^ 2 + (y - Y0) ^ 2, d1 = (x - X1) ^ 2 + (y - Y1) ^ 2
                    t = If(d0 <= d1, 0, 1)
                End If
                Return t
            End If
            Dim dx = X1 - X0, dy = Y1 - Y0, l2 = dx * dx + dy * dy
            If l2 = 0 Then Return 0
            t = ((x - X0) * dx + (y - Y0) * dy) / l2
            If ext OrElse Kind = 2 Then Return t
            If Kind = 1 Then Return Math.Max(0, t)
            If Kind = 3 Then Return Math.Min(1, t)
            Return Math.Max(0, Math.Min(1, t))
        End Function
        ''' <summary>For an arc: t of angle a, taken in the window around the sweep ([-x, 1+x] wraps to nearest).</summary>
        Friend Function NormT(a As Double) As Double
            Dim d = (a - A0) * Math.Sign(Sw)
            d = d - Math.Floor(d / (2 * Math.PI)) * 2 * Math.PI        ' 0..2pi along the sweep direction
            Dim t = d / Math.Abs(Sw)
            If t > 1 Then
                Dim back = (d - 2 * Math.PI) / Math.Abs(Sw)
                If Math.Abs(back) < t - 1 Then t = back
            End If
            Return t
        End Function
        Friend Function InRange(t As Double, ext As Boolean) As Boolean
            Const tol = 0.0000001
            If IsArc Then Return ext OrElse (t >= -tol AndAlso t <= 1 + tol)
            If ext OrElse Kind = 2 Then Return True
            If Kind = 1 Then Return t >= -tol
            If Kind = 3 Then Return t <= 1 + tol
            Return t >= -tol AndAlso t <= 1 + tol
        End Function

        ''' <summary>Extents of the piece (arcs include the quadrant points they pass).</summary>
        Friend Sub AddTo(ByRef e As Extents3d, ByRef has As Boolean)
            Dim pts As New List(Of Point3d) From {PointAt(0), PointAt(1)}
            If IsArc Then
                For k = -8 To 8
                    Dim t = NormT(k * Math.PI / 2)
                    If t >= 0 AndAlso t <= 1 Then pts.Add(PointAt(t))
                Next
            End If
            For Each p In pts
                If has Then e.AddPoint(p) Else e = New Extents3d(p, p) : has = True
            Next
        End Sub

        ''' <summary>Intersections of two pieces in the XY plane, as (t on this, t on other) pairs.</summary>
        Friend Function Cross(o As Seg, extA As Boolean, extB As Boolean) As List(Of Double())
            Dim res As New List(Of Double())
            Dim cand As New List(Of Double())   ' x, y
            If Not IsArc AndAlso Not o.IsArc Then
                Dim dx1 = X1 - X0, dy1 = Y1 - Y0, dx2 = o.X1 - o.X0, dy2 = o.Y1 - o.Y0
                Dim den = dx1 * dy2 - dy1 * dx2
                Dim l1 = Math.Sqrt(dx1 * dx1 + dy1 * dy1), l2 = Math.Sqrt(dx2 * dx2 + dy2 * dy2)
                If l1 = 0 OrElse l2 = 0 Then Return res
                If Math.Abs(den) < 0.000000000001 * l1 * l2 Then Return res     ' parallel (overlaps give no single point)
                Dim t = ((o.X0 - X0) * dy2 - (o.Y0 - Y0) * dx2) / den
                Dim u = ((o.X0 - X0) * dy1 - (o.Y0 - Y0) * dx1) / den
                If InRange(t, extA) AndAlso o.InRange(u, extB) Then res.Add(New Double() {t, u})
                Return res
            ElseIf Not IsArc Then
                For Each p In o.Cross(Me, extB, extA) : res.Add(New Double() {p(1), p(0)}) : Next
                Return res
            ElseIf Not o.IsArc Then
                ' this arc, other line: circle-line
                Dim dx = o.X1 - o.X0, dy = o.Y1 - o.Y0, a = dx * dx + dy * dy
                If a = 0 Then Return res
                Dim fx = o.X0 - CX, fy = o.Y0 - CY
                Dim b = 2 * (fx * dx + fy * dy), c = fx * fx + fy * fy - R * R, disc = b * b - 4 * a * c
                If disc < -0.000000001 * Math.Max(1, R * R) * a Then Return res
                disc = Math.Max(0, disc)
                Dim us As New List(Of Double) From {(-b - Math.Sqrt(disc)) / (2 * a)}
                If disc > 0 Then us.Add((-b + Math.Sqrt(disc)) / (2 * a))
                For Each u In us
                    Dim x = o.X0 + dx * u, y = o.Y0 + dy * u, t = NormT(Math.Atan2(y - CY, x - CX))
                    If InRange(t, extA) AndAlso o.InRange(u, extB) Then res.Add(New Double() {t, u})
                Next
                Return res
            Else
                Dim dx = o.CX - CX, dy = o.CY - CY, d = Math.Sqrt(dx * dx + dy * dy)
                If d < Eps OrElse d > R + o.R + 0.000000001 OrElse d < Math.Abs(R - o.R) - 0.000000001 Then Return res
                Dim a = (R * R - o.R * o.R + d * d) / (2 * d), h = Math.Sqrt(Math.Max(0, R * R - a * a))
                Dim mx = CX + a * dx / d, my = CY + a * dy / d
                cand.Add(New Double() {mx + h * dy / d, my - h * dx / d})
                If h > 0.000000001 Then cand.Add(New Double() {mx - h * dy / d, my + h * dx / d})
                For Each p In cand
                    Dim t = NormT(Math.Atan2(p(1) - CY, p(0) - CX)), u = o.NormT(Math.Atan2(p(1) - o.CY, p(0) - o.CX))
                    If InRange(t, extA) AndAlso o.InRange(u, extB) Then res.Add(New Double() {t, u})
                Next
                Return res
            End If
        End Function

        Friend Function Transformed(m As Matrix3d) As Seg
            If Not IsArc Then Return Ln(PointAt(0).TransformBy(m), PointAt(1).TransformBy(m), Kind)
            Dim p0 = PointAt(0).TransformBy(m), p1 = PointAt(1).TransformBy(m)
            Dim c = New Point3d(CX, CY, Z0).TransformBy(m), a0 = Math.Atan2(p0.Y - c.Y, p0.X - c.X), sg = DetSign(m)
            Dim s = Ac(c.X, c.Y, p0.DistanceTo(c), a0, Sw * sg, p0.Z)
            s.X0 = p0.X : s.Y0 = p0.Y : s.X1 = p1.X : s.Y1 = p1.Y : s.Z1 = p1.Z
            Return s
        End Function
        ''' <summary>+1 for a transform keeping the XY turning sense, -1 for a mirror.</summary>
        Friend Shared Function DetSign(m As Matrix3d) As Integer
            Dim o = Point3d.Origin.TransformBy(m), x = New Point3d(1, 0, 0).TransformBy(m), y = New Point3d(0, 1, 0).TransformBy(m)
            Return If((x.X - o.X) * (y.Y - o.Y) - (x.Y - o.Y) * (y.X - o.X) < 0, -1, 1)
        End Function
        ''' <summary>Length scale of a (uniform) transform.</summary>
        Friend Shared Function ScaleOf(m As Matrix3d) As Double
            Return Point3d.Origin.TransformBy(m).DistanceTo(New Point3d(1, 0, 0).TransformBy(m))
        End Function
    End Class

    ''' <summary>Helpers over lists of pieces (a chain: a curve's pieces in order).</summary>
    Friend Module SegOps
        Friend Function ChainLength(segs As List(Of Seg)) As Double
            Return segs.Sum(Function(s) s.Length)
        End Function
        ''' <summary>Point on the chain nearest to p: returns piece index and t.</summary>
        Friend Function Nearest(segs As List(Of Seg), p As Point3d, ext As Boolean, ByRef idx As Integer, ByRef t As Double) As Point3d
            Dim best = Double.MaxValue, bp As Point3d = p
            For i = 0 To segs.Count - 1
                Dim tt = segs(i).ClosestT(p.X, p.Y, ext AndAlso segs.Count = 1)
                Dim q = segs(i).PointAt(tt), d = (q.X - p.X) ^ 2 + (q.Y - p.Y) ^ 2 + (q.Z - p.Z) ^ 2
                If d < best - 0.000000000001 Then best = d : bp = q : idx = i : t = tt
            Next
            Return bp
        End Function
        Friend Function Extents(segs As List(Of Seg)) As Extents3d
            Dim e As New Extents3d, has = False
            For Each s In segs : s.AddTo(e, has) : Next
            If Not has Then Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidExtents)
            Return e
        End Function
        ''' <summary>Closed outline of four corners (text boxes, block boxes, solids).</summary>
        Friend Function Box(ParamArray p() As Point3d) As List(Of Seg)
            Dim l As New List(Of Seg)
            For i = 0 To p.Length - 1 : l.Add(Seg.Ln(p(i), p((i + 1) Mod p.Length))) : Next
            Return l
        End Function
        ''' <summary>Signed area of a closed chain (counter-clockwise positive), arcs included.</summary>
        Friend Function SignedArea(segs As List(Of Seg)) As Double
            Dim a = 0.0
            For Each s In segs
                a += (s.X0 * s.Y1 - s.X1 * s.Y0) / 2
                If s.IsArc Then a += s.R * s.R / 2 * (s.Sw - Math.Sin(s.Sw))
            Next
            Return a
        End Function
        ''' <summary>Intersection points of two sets of pieces (points on the first set; duplicates dropped).</summary>
        Friend Function CrossAll(a As List(Of Seg), b As List(Of Seg), extA As Boolean, extB As Boolean) As List(Of Point3d)
            Dim res As New List(Of Point3d)
            For Each s In a
                For Each o In b
                    For Each tu In s.Cross(o, extA, extB)
                        Dim p = s.PointAt(tu(0))
                        If Not res.Any(Function(q) Math.Abs(q.X - p.X) < 0.000001 AndAlso Math.Abs(q.Y - p.Y) < 0.000001 AndAlso Math.Abs(q.Z - p.Z) < 0.000001) Then res.Add(p)
                    Next
                Next
            Next
            Return res
        End Function
    End Module

End Namespace
