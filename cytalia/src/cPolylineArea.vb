' Computes the enclosed area of a polyline from its vertices and bulges. It sums signed triangle
' areas fanned from the first vertex, then adds a signed circular-segment area for each bulged
' edge, using the arc centre, radius and angle derived from the bulge. The absolute value of the
' sum is returned, so vertex order does not matter.
Imports Autodesk.AutoCAD.Geometry

Class cPolylineArea

    ''' <summary>
    ''' Bulges(i) belongs to the edge from Points(i) to Points(i+1), and only indices 0 to
    ''' Points.Length-2 are read. Fewer than two points gives 0.
    ''' </summary>
    Public Shared Function PolylineAreaAlgebric(ByVal Points() As Point3d, ByVal Bulges() As Double) As Double

        If Points.Length < 2 Then Return 0.0#

        Dim CountP As Integer = Points.Length
        Dim Sommatoria As Double = 0.0

        Dim p0 As Point3d = Points(0)
        Dim p1 As Point3d
        Dim p2 As Point3d

        ' Triangles fan out from the first vertex; for the square (0,0),(1,0),(1,1),(0,1) the two
        ' triangles give 0.5 + 0.5 = 1.
        For i As Integer = 1 To CountP - 2

            p1 = Points(i)
            p2 = Points(i + 1)
            Sommatoria += TriangleAlgebricArea(p0, p1, p2)

        Next

        For i As Integer = 0 To CountP - 2

            p1 = Points(i)
            p2 = Points(i + 1)
            Dim bulg As Double = Bulges(i)

            ' A negative bulge gives a negative angle and therefore a negative segment area. For
            ' example, bulge 1 on (0,0)-(2,0) gives angle π and radius 1, which adds π/2.
            If bulg <> 0.0 Then
                Dim dR As Double = gfGetLineLength(gfGetCenterByTwoPointBulge(p1, p2, bulg), p1)
                Dim dRadian As Double = gfGetRadianByBulge(bulg)
                Sommatoria += ArcAlgebricArea(dR, dRadian)
            End If

        Next


        ' Taking the absolute value makes clockwise and counterclockwise outlines give the same
        ' area.
        Return Math.Abs(Sommatoria)

    End Function
    Public Shared Function TriangleAlgebricArea(ByVal p0 As Point3d, ByVal p1 As Point3d, ByVal p2 As Point3d) As Double

        ' Half the 2D cross product is positive when p0, p1 and p2 turn counterclockwise.
        Return ((p1.X - p0.X) * (p2.Y - p0.Y) - (p2.X - p0.X) * (p1.Y - p0.Y)) / 2.0

    End Function
    Public Shared Function gfGetCenterByTwoPointBulge(ByVal StartPoint As Point3d, ByVal EndPoint As Point3d, ByVal Bulge As Double) As Point3d

        Dim dX As Double = EndPoint.X - StartPoint.X
        Dim dY As Double = EndPoint.Y - StartPoint.Y
        Dim dD As Double = Math.Sqrt(dX * dX + dY * dY)
        ' a is the signed offset of the centre from the chord midpoint along the chord's normal;
        ' this requires distinct points and a nonzero bulge.
        Dim a As Double = (dD / 2) * (1 - Bulge * Bulge) / (2 * Bulge)
        Dim cosa As Double = (EndPoint.X - StartPoint.X) / dD
        Dim sena As Double = (EndPoint.Y - StartPoint.Y) / dD
        Dim x As Double = (-sena * a) + ((StartPoint.X + EndPoint.X) / 2)
        Dim y As Double = (cosa * a) + ((StartPoint.Y + EndPoint.Y) / 2)

        Return New Point3d(x, y, 0.0)

    End Function
    Public Shared Function gfGetLineLength(ByVal Point1 As Point3d, ByVal Point2 As Point3d) As Double

        Dim dX As Double = Math.Abs(Point1.X - Point2.X)
        Dim dY As Double = Math.Abs(Point1.Y - Point2.Y)

        ' Axis-aligned distances are returned directly, without the square root.
        If dX = 0.0# Then Return dY
        If dY = 0.0# Then Return dX

        Return Math.Sqrt(dX * dX + dY * dY)

    End Function
    Public Shared Function gfGetBulgeByRadian(ByVal Radian As Double) As Double

        'Bulge è per definizione [bulge = tan(radiante/4)]

        Return Math.Tan(Radian * 0.25)

    End Function
    Public Shared Function gfGetRadianByBulge(ByVal Bulge As Double) As Double

        'Bulge è per definizione [bulge = tan(radiante/4)]

        Return Math.Atan(Bulge) * 4.0#

    End Function
    Public Shared Function ArcAlgebricArea(ByVal rad As Double, ByVal ang As Double) As Double

        ' This is the circular-segment area r²(θ − sin θ)/2; its sign follows ang, because θ − sin
        ' θ is an odd function.
        Return ((rad * rad * (ang - Math.Sin(ang))) / 2.0#)

    End Function
    Public Shared Function Round(ByVal DecimalValue As Decimal, ByVal DecimalPoint As Integer, ByVal Mode As MidpointRounding) As Decimal
        Return Math.Round(DecimalValue, DecimalPoint, Mode)
    End Function

End Class
