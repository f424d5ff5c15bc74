Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports CGeometry = cytalia.Common.AutoCad.Geometry

Namespace RalriLia
''' <summary>
''' 도면 기하 계산 함수 모음.
''' "Box" 는 MinPoint/MaxPoint 두 점으로 된 축정렬 사각형, 각도(Angle)는 Degree, RadianCAD 는 +X 축에서 반시계방향 Radian.
''' 좌표비교는 XY 평면(2D)에서 한다.
''' </summary>
Module RalriLiaGeometry

    ''' <summary>
    ''' Distance within which a point counts as lying on a segment in the intersection and overlap
    ''' tests below. It is also passed to CGeometry.Parallel as that call's tolerance.
    ''' </summary>
    Private Const _Tolerance As Double = 0.0001
    ''' <summary>
    ''' Tolerance in degrees for the "Around" angle checks. For example, a difference of 0.7 or
    ''' 179.4 degrees still counts as parallel.
    ''' </summary>
    Private Const _AngleTolerance As Double = 1.0

#Region "반올림"
    ''' <summary>
    ''' AwayFromZero sends a value lying exactly halfway at the fifth decimal away from zero.
    ''' Math.Round's default mode would send it to the even digit instead.
    ''' </summary>
    Public Function gfRound4(ByVal Value As Double) As Double
        Return Math.Round(Value, 4, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>X,Y 를 소수 4자리로 반올림한 점 (Z=0)</summary>
    Public Function gfRound4Point2d(ByVal Point As Point3d) As Point3d
        ' Z is forced to 0, so points rounded here compare on X and Y only.
        Return New Point3d(gfRound4(Point.X), gfRound4(Point.Y), 0)
    End Function

    ''' <summary>
    ''' Unlike gfRound4Point2d, this keeps a rounded Z. The min/max pickers and
    ''' gfGetLineOnDistancePoint keep depth through it.
    ''' </summary>
    Private Function Round4Point3d(ByVal Point As Point3d) As Point3d
        Return New Point3d(gfRound4(Point.X), gfRound4(Point.Y), gfRound4(Point.Z))
    End Function

    ''' <summary>두 점 중 X 가 작은 점 (X 가 같으면 Y 가 작은 점), 소수 4자리 반올림</summary>
    Public Function gfPoint3dMinRound4(ByVal Point1 As Point3d, ByVal Point2 As Point3d) As Point3d
        ' Both points are rounded before the test, so X values that differ only beyond the fourth
        ' decimal tie and fall through to the Y comparison. For example, (1.00001, 5) and
        ' (1.00002, 2) both get X = 1.0, so (1, 2) is returned.
        Dim P1 As Point3d = Round4Point3d(Point1)
        Dim P2 As Point3d = Round4Point3d(Point2)
        ' The test is "P1 not greater", so when both X and Y tie, P1 is returned.
        If P1.X < P2.X OrElse (P1.X = P2.X AndAlso P1.Y <= P2.Y) Then Return P1
        Return P2
    End Function

    ''' <summary>두 점 중 X 가 큰 점 (X 가 같으면 Y 가 큰 점), 소수 4자리 반올림</summary>
    Public Function gfPoint3dMaxRound4(ByVal Point1 As Point3d, ByVal Point2 As Point3d) As Point3d
        Dim P1 As Point3d = Round4Point3d(Point1)
        Dim P2 As Point3d = Round4Point3d(Point2)
        ' This is the same condition as gfPoint3dMinRound4 with the results swapped. Given two
        ' distinct rounded points, the min and max functions therefore return one each.
        If P1.X < P2.X OrElse (P1.X = P2.X AndAlso P1.Y <= P2.Y) Then Return P2
        Return P1
    End Function

    ''' <summary>두 점을 감싸는 Box (0: MinPoint, 1: MaxPoint)</summary>
    Public Function gfGetMinMaxPoints(ByVal Point1 As Point3d, ByVal Point2 As Point3d) As Point3d()
        ' Each axis is taken separately, so a corner may match neither input. For example, (5,1)
        ' and (2,4) give min (2,1) and max (5,4). Z is boxed too, unlike the other box helpers.
        Return New Point3d() {New Point3d(Math.Min(Point1.X, Point2.X), Math.Min(Point1.Y, Point2.Y), Math.Min(Point1.Z, Point2.Z)),
                              New Point3d(Math.Max(Point1.X, Point2.X), Math.Max(Point1.Y, Point2.Y), Math.Max(Point1.Z, Point2.Z))}
    End Function

    ''' <summary>점 목록을 감싸는 Box</summary>
    Public Sub gsSetPolylineMinMaxPoint(ByVal Points As IEnumerable(Of Point3d), ByRef MinPoint As Point3d, ByRef MaxPoint As Point3d)
        ' Starting from the opposite extremes lets the first point set every bound. On an empty
        ' sequence the results stay (MaxValue, MaxValue) and (MinValue, MinValue).
        Dim MinX As Double = Double.MaxValue, MinY As Double = Double.MaxValue
        Dim MaxX As Double = Double.MinValue, MaxY As Double = Double.MinValue
        For Each P As Point3d In Points
            MinX = Math.Min(MinX, P.X) : MinY = Math.Min(MinY, P.Y)
            MaxX = Math.Max(MaxX, P.X) : MaxY = Math.Max(MaxY, P.Y)
        Next
        ' Z of both corners is 0 whatever the input Z values.
        MinPoint = New Point3d(MinX, MinY, 0)
        MaxPoint = New Point3d(MaxX, MaxY, 0)
    End Sub

    ''' <summary>
    ''' Strictly greater, and also not equal as judged by CGeometry.EqualValue. Values that function
    ''' calls equal are never reported as bigger.
    ''' </summary>
    Public Function gfThanBigValue(ByVal Value1 As Double, ByVal Value2 As Double) As Boolean
        Return Value1 > Value2 AndAlso Not CGeometry.EqualValue(Value1, Value2)
    End Function

    ''' <summary>
    ''' This mirrors gfThanBigValue: strictly smaller and not equal per CGeometry.EqualValue.
    ''' </summary>
    Public Function gfThanSmallValue(ByVal Value1 As Double, ByVal Value2 As Double) As Boolean
        Return Value1 < Value2 AndAlso Not CGeometry.EqualValue(Value1, Value2)
    End Function
#End Region

#Region "Box"
    ''' <summary>
    ''' All four edges are inclusive, so a point on the border is inside. The test assumes MinPoint
    ''' is component-wise at or below MaxPoint; a swapped box contains no point.
    ''' </summary>
    Public Function gfIsContainBoxPoint(ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d, ByVal Point As Point3d) As Boolean
        Return MinPoint.X <= Point.X AndAlso Point.X <= MaxPoint.X AndAlso MinPoint.Y <= Point.Y AndAlso Point.Y <= MaxPoint.Y
    End Function

    Public Function gfIsContainBoxPoint(ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d, ByVal Points As Point3d()) As Boolean
        ' Enumerable.All returns True for an empty array.
        Return Points.All(Function(Point) gfIsContainBoxPoint(MinPoint, MaxPoint, Point))
    End Function

    Public Function gfIsContainBoxPoint_Round(ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d, ByVal Point As Point3d) As Boolean
        ' All three points are rounded to four decimals first, so a point 0.00004 outside an edge
        ' still counts as inside.
        Return gfIsContainBoxPoint(gfRound4Point2d(MinPoint), gfRound4Point2d(MaxPoint), gfRound4Point2d(Point))
    End Function

    ''' <summary>Box1 이 Box2 를 모두 포함하면 True</summary>
    Public Function gfIsContainBoxBox(ByVal MinPoint1 As Point3d, ByVal MaxPoint1 As Point3d, ByVal MinPoint2 As Point3d, ByVal MaxPoint2 As Point3d) As Boolean
        ' Testing only Box2's two corners is enough because both boxes are axis-aligned. Any point
        ' between those corners lies inside Box1 as well.
        Return gfIsContainBoxPoint(MinPoint1, MaxPoint1, MinPoint2) AndAlso gfIsContainBoxPoint(MinPoint1, MaxPoint1, MaxPoint2)
    End Function

    Public Function gfIsContainBoxBox_Round(ByVal MinPoint1 As Point3d, ByVal MaxPoint1 As Point3d, ByVal MinPoint2 As Point3d, ByVal MaxPoint2 As Point3d) As Boolean
        ' This is the same as gfIsContainBoxBox, but each corner uses the rounded point test.
        Return gfIsContainBoxPoint_Round(MinPoint1, MaxPoint1, MinPoint2) AndAlso gfIsContainBoxPoint_Round(MinPoint1, MaxPoint1, MaxPoint2)
    End Function

    ''' <summary>두 Box 가 겹치거나 닿으면 True</summary>
    Public Function gfIsIntersectBoxBox(ByVal MinPoint1 As Point3d, ByVal MaxPoint1 As Point3d, ByVal MinPoint2 As Point3d, ByVal MaxPoint2 As Point3d) As Boolean
        ' The boxes overlap on each axis separately. Because the comparisons use <=, boxes that
        ' share only an edge or a corner also return True.
        Return MinPoint1.X <= MaxPoint2.X AndAlso MinPoint2.X <= MaxPoint1.X AndAlso MinPoint1.Y <= MaxPoint2.Y AndAlso MinPoint2.Y <= MaxPoint1.Y
    End Function

    ''' <summary>선분의 일부라도 Box 안에 있으면 True (Box 안에 있는 선분 포함)</summary>
    Public Function gfIsIntersectBoxLine(ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d, ByVal Point1 As Point3d, ByVal Point2 As Point3d) As Boolean
        ' An endpoint inside the box catches a segment lying wholly within it, which crosses no
        ' edge.
        If gfIsContainBoxPoint(MinPoint, MaxPoint, Point1) OrElse gfIsContainBoxPoint(MinPoint, MaxPoint, Point2) Then Return True
        ' Otherwise the segment must meet at least one box edge to touch the box.
        Return gfGetIntersectsBoxLine(MinPoint, MaxPoint, Point1, Point2).Count > 0
    End Function

    ''' <summary>
    ''' Corners run counter-clockwise from (minX, minY) with Z = 0. Neighbouring indices form the
    ''' edges, and (i + 1) Mod 4 closes the last edge back to the first corner.
    ''' </summary>
    Private Function GetBoxCorners(ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d) As Point3d()
        Return New Point3d() {New Point3d(MinPoint.X, MinPoint.Y, 0), New Point3d(MaxPoint.X, MinPoint.Y, 0),
                              New Point3d(MaxPoint.X, MaxPoint.Y, 0), New Point3d(MinPoint.X, MaxPoint.Y, 0)}
    End Function

    ''' <summary>선분과 Box 네 변의 교점 (중복 제외, Point1 에 가까운 순)</summary>
    Public Function gfGetIntersectsBoxLine(ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d, ByVal Point1 As Point3d, ByVal Point2 As Point3d) As List(Of Point3d)
        Dim Result As New List(Of Point3d)
        Dim Corners() As Point3d = GetBoxCorners(MinPoint, MaxPoint)
        For i As Integer = 0 To 3
            Dim E1 As Point3d = Corners(i), E2 As Point3d = Corners((i + 1) Mod 4)
            ' This gives the meeting point of the infinite lines only. The filter below decides
            ' whether it lies on both segments.
            Dim P As Point3d = gfGetIntersectBeamBeam(Point1, Point2, E1, E2)
            ' 평행이면 서로의 선분 위에 있는 끝점이 교점
            For Each Q As Point3d In If(Double.IsNaN(P.X), New Point3d() {Point1, Point2, E1, E2}, New Point3d() {P})
                ' A candidate is kept only if it lies within tolerance of both the segment and the
                ' edge, and has not been found already. A segment through a corner hits two edges
                ' at one point but is listed once. For a parallel edge, whichever endpoints lie on
                ' the other segment become the hits.
                If gfGetDistanceLineToPoint(Point1, Point2, Q) < _Tolerance AndAlso gfGetDistanceLineToPoint(E1, E2, Q) < _Tolerance AndAlso
                   Not Result.Exists(Function(R) CGeometry.EqualPoint2d(R, Q)) Then Result.Add(Q)
            Next
        Next
        ' Hits are ordered by 2D distance from Point1. For example, box (0,0)-(10,10) and segment
        ' (-5,5)→(15,5) give (0,5) then (10,5).
        Result.Sort(Function(a, b) CGeometry.GetLineLength2d(Point1, a).CompareTo(CGeometry.GetLineLength2d(Point1, b)))
        Return Result
    End Function

    ''' <summary>선분과 Box 변의 교점 중 Point1 에 가장 가까운 점 (없으면 Nothing)</summary>
    Public Function gfGetIntersectBoxLine(ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d, ByVal Point1 As Point3d, ByVal Point2 As Point3d) As Point3d
        Dim Points As List(Of Point3d) = gfGetIntersectsBoxLine(MinPoint, MaxPoint, Point1, Point2)
        ' Return Nothing on a Point3d structure yields its default value, (0,0,0).
        If Points.Count = 0 Then Return Nothing
        Return Points(0)
    End Function
#End Region

#Region "선"
    Private Function Cross(ByVal O As Point3d, ByVal A As Point3d, ByVal B As Point3d) As Double
        ' This is the Z of the cross product of O→A and O→B. It is positive when B lies
        ' counter-clockwise of O→A. For example, O (0,0), A (1,0), B (0,1) gives 1.
        Return (A.X - O.X) * (B.Y - O.Y) - (A.Y - O.Y) * (B.X - O.X)
    End Function

    ''' <summary>두 선분이 만나거나 닿으면 True</summary>
    Public Function gfIsIntersectLineLine(ByVal PointA1 As Point3d, ByVal PointA2 As Point3d, ByVal PointB1 As Point3d, ByVal PointB2 As Point3d) As Boolean
        ' Touching is checked first. It covers T-junctions, shared endpoints and collinear
        ' overlaps, where some cross values are zero and the sign test below would fail.
        If gfGetDistanceLineToPoint(PointA1, PointA2, PointB1) < _Tolerance OrElse gfGetDistanceLineToPoint(PointA1, PointA2, PointB2) < _Tolerance OrElse
           gfGetDistanceLineToPoint(PointB1, PointB2, PointA1) < _Tolerance OrElse gfGetDistanceLineToPoint(PointB1, PointB2, PointA2) < _Tolerance Then Return True
        Dim d1 As Double = Cross(PointA1, PointA2, PointB1), d2 As Double = Cross(PointA1, PointA2, PointB2)
        Dim d3 As Double = Cross(PointB1, PointB2, PointA1), d4 As Double = Cross(PointB1, PointB2, PointA2)
        ' Each segment's endpoints must lie strictly on opposite sides of the other segment. For
        ' example, A (0,0)-(2,2) and B (0,2)-(2,0) give d1 = 4 and d2 = -4, and d3 and d4 also
        ' differ in sign.
        Return ((d1 > 0 AndAlso d2 < 0) OrElse (d1 < 0 AndAlso d2 > 0)) AndAlso ((d3 > 0 AndAlso d4 < 0) OrElse (d3 < 0 AndAlso d4 > 0))
    End Function

    ''' <summary>무한직선 A, B 의 교점. 평행이면 (NaN, NaN, 0)</summary>
    Public Function gfGetIntersectBeamBeam(ByVal PointA1 As Point3d, ByVal PointA2 As Point3d, ByVal PointB1 As Point3d, ByVal PointB2 As Point3d) As Point3d
        Dim t As Double = GetLineParam(PointA1, PointA2, PointB1, PointB2)
        ' Point3d is a structure and cannot be Nothing, so parallel lines are marked with NaN.
        ' Callers test X with Double.IsNaN.
        If Double.IsNaN(t) Then Return New Point3d(Double.NaN, Double.NaN, 0)
        ' The point takes PointA1's Z; only the XY plane enters the solution.
        Return New Point3d(PointA1.X + (PointA2.X - PointA1.X) * t, PointA1.Y + (PointA2.Y - PointA1.Y) * t, PointA1.Z)
    End Function

    ' A 직선 위 교점의 매개변수 (평행이면 NaN)
    Private Function GetLineParam(ByVal PointA1 As Point3d, ByVal PointA2 As Point3d, ByVal PointB1 As Point3d, ByVal PointB2 As Point3d) As Double
        Dim dAx As Double = PointA2.X - PointA1.X, dAy As Double = PointA2.Y - PointA1.Y
        Dim dBx As Double = PointB2.X - PointB1.X, dBy As Double = PointB2.Y - PointB1.Y
        ' Denom is the cross product of the two direction vectors. It is zero for parallel lines.
        Dim Denom As Double = dAx * dBy - dAy * dBx
        Dim LenA As Double = Math.Sqrt(dAx * dAx + dAy * dAy), LenB As Double = Math.Sqrt(dBx * dBx + dBy * dBy)
        ' The threshold scales with both lengths, so lines count as parallel when the sine of the
        ' angle between them is below 1e-9, whatever their size. A zero-length segment also gives
        ' NaN.
        If LenA = 0 OrElse LenB = 0 OrElse Math.Abs(Denom) < 0.000000001 * LenA * LenB Then Return Double.NaN
        ' t is 0 at PointA1 and 1 at PointA2; values outside 0..1 lie beyond segment A. For
        ' example, A (0,0)-(4,0) and B (1,-1)-(1,1) give Denom = 8, numerator 2 and t = 0.25, so
        ' the point is (1,0).
        Return ((PointB1.X - PointA1.X) * dBy - (PointB1.Y - PointA1.Y) * dBx) / Denom
    End Function

    ''' <summary>두 선분의 교점. 만나지 않거나 평행이면 Nothing</summary>
    Public Function gfGetIntersectLineLine(ByVal PointA1 As Point3d, ByVal PointA2 As Point3d, ByVal PointB1 As Point3d, ByVal PointB2 As Point3d) As Point3d
        Dim P As Point3d = gfGetIntersectBeamBeam(PointA1, PointA2, PointB1, PointB2)
        If Double.IsNaN(P.X) Then Return Nothing
        ' The infinite-line point is accepted only if it lies within tolerance of both segments.
        ' Parallel segments return Nothing here even when they overlap.
        If gfGetDistanceLineToPoint(PointA1, PointA2, P) < _Tolerance AndAlso gfGetDistanceLineToPoint(PointB1, PointB2, P) < _Tolerance Then Return P
        Return Nothing
    End Function

    ''' <summary>선분 위에서 Point 에 가장 가까운 점</summary>
    Public Function gfGetPointMostShort(ByVal Point1 As Point3d, ByVal Point2 As Point3d, ByVal Point As Point3d) As Point3d
        Dim dx As Double = Point2.X - Point1.X, dy As Double = Point2.Y - Point1.Y
        Dim LenSq As Double = dx * dx + dy * dy
        ' A zero-length segment is a single point, and it is the nearest point.
        If LenSq = 0 Then Return Point1
        ' t is the projection of Point onto the segment's direction, as a fraction of its length.
        Dim t As Double = ((Point.X - Point1.X) * dx + (Point.Y - Point1.Y) * dy) / LenSq
        ' Clamping keeps the result on the segment. For example, segment (0,0)-(10,0) and point
        ' (15,3) give t = 1.5, which clamps to 1 and returns (10,0).
        t = Math.Max(0, Math.Min(1, t))
        ' Z is interpolated along the segment, but t itself came from X and Y only.
        Return New Point3d(Point1.X + dx * t, Point1.Y + dy * t, Point1.Z + (Point2.Z - Point1.Z) * t)
    End Function

    ''' <summary>선분과 점 사이의 최단거리 (2D)</summary>
    Public Function gfGetDistanceLineToPoint(ByVal Point1 As Point3d, ByVal Point2 As Point3d, ByVal Point As Point3d) As Double
        ' The nearest point on the segment comes from gfGetPointMostShort, then its 2D distance to
        ' Point is measured. This value is the tolerance test used throughout the module.
        Return CGeometry.GetLineLength2d(gfGetPointMostShort(Point1, Point2, Point), Point)
    End Function

    ''' <summary>평행한 두 선 사이의 거리 (B 의 첫 점에서 직선 A 까지의 수직거리)</summary>
    Public Function gfGetDistanceAtParallel(ByVal PointA1 As Point3d, ByVal PointA2 As Point3d, ByVal PointB1 As Point3d, ByVal PointB2 As Point3d) As Double
        Dim LenA As Double = CGeometry.GetLineLength2d(PointA1, PointA2)
        ' When A has zero length, there is no line to measure against, so the plain distance to
        ' PointB1 is returned.
        If LenA = 0 Then Return CGeometry.GetLineLength2d(PointA1, PointB1)
        ' The absolute cross product divided by the length of A is the perpendicular distance from
        ' PointB1 to the infinite line A. PointB2 is not read. For example, A (0,0)-(4,0) and B1
        ' (1,3) give 12 / 4 = 3.
        Return Math.Abs(Cross(PointA1, PointA2, PointB1)) / LenA
    End Function

    ''' <summary>Point1 에서 Point2 방향으로 Distance 만큼 간 점 (소수 4자리 반올림)</summary>
    Public Function gfGetLineOnDistancePoint(ByVal Point1 As Point3d, ByVal Point2 As Point3d, ByVal Distance As Double) As Point3d
        ' Unlike the _NoRound variant, the result is rounded on X, Y and Z.
        Return Round4Point3d(gfGetLineOnDistancePoint_NoRound(Point1, Point2, Distance))
    End Function

    Public Function gfGetLineOnDistancePoint_NoRound(ByVal Point1 As Point3d, ByVal Point2 As Point3d, ByVal Distance As Double) As Point3d
        Dim Length As Double = CGeometry.GetLineLength2d(Point1, Point2)
        ' A zero-length segment returns Point1, which avoids dividing by zero.
        If Length = 0 Then Return Point1
        ' The distance becomes a ratio of the 2D length, with no clamping. For example,
        ' (0,0)-(3,4) with Distance 10 gives ratio 2 and the point (6,8), beyond Point2. A
        ' negative Distance goes backwards.
        Return gfGetPointLineOnPercent(Point1, Point2, Distance / Length)
    End Function

    ''' <summary>선분 위 비율(0~1) 위치의 점</summary>
    Public Function gfGetPointLineOnPercent(ByVal Point1 As Point3d, ByVal Point2 As Point3d, ByVal Percent As Double) As Point3d
        ' Percent is not clamped, so values outside 0..1 extrapolate past either end.
        Return New Point3d(Point1.X + (Point2.X - Point1.X) * Percent, Point1.Y + (Point2.Y - Point1.Y) * Percent, Point1.Z + (Point2.Z - Point1.Z) * Percent)
    End Function

    ''' <summary>POINT1 이 RIGHT 이면 True (Common.AutoCad.Geometry.RightLine)</summary>
    Public Function gfIsRightLine(ByVal Point1 As Point3d, ByVal Point2 As Point3d) As Boolean
        ' This only forwards to CGeometry.RightLine and adds nothing of its own.
        Return CGeometry.RightLine(Point1, Point2)
    End Function

    ''' <summary>
    ''' 직선의 기울기(Bevel), Y 절편(Yaxis), X 절편(Xaxis). 같은 무한직선 위의 선은 같은 값을 가진다.
    ''' 수직선: Bevel = Double.MaxValue, Xaxis = X, Yaxis = 0
    ''' </summary>
    Public Sub gsSetYInterceptAndTilt(ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d, ByRef Bevel As Double, ByRef Xaxis As Double, ByRef Yaxis As Double)
        ' CGeometry.EqualValue decides whether X is constant. Such a line has no finite slope.
        If CGeometry.EqualValue(MinPoint.X, MaxPoint.X) Then
            ' Double.MaxValue marks a vertical line. Xaxis then holds its X, so distinct vertical
            ' lines differ only by Xaxis.
            Bevel = Double.MaxValue
            Xaxis = gfRound4(MinPoint.X)
            Yaxis = 0
        Else
            Dim Tilt As Double = (MaxPoint.Y - MinPoint.Y) / (MaxPoint.X - MinPoint.X)
            ' All three outputs are rounded to four decimals, so segments on the same infinite
            ' line produce equal triples despite float noise.
            Bevel = gfRound4(Tilt)
            ' The Y intercept is b = y - m·x, taken at MinPoint.
            Yaxis = gfRound4(MinPoint.Y - Tilt * MinPoint.X)
            ' The X intercept is x - y/m; a horizontal line has none, so it gets 0. For example,
            ' (0,1)-(2,5) gives Tilt 2, Yaxis 1 and Xaxis -0.5.
            Xaxis = If(CGeometry.EqualValue(Tilt, 0), 0, gfRound4(MinPoint.X - MinPoint.Y / Tilt))
        End If
    End Sub

    ''' <summary>
    ''' 두 선(A, B)의 겹침 종류. Point?MinPoint/MaxPoint 는 각 끝점을 감싼 Box.
    ''' 0: 겹치지 않음, 1: 한 선이 다른 선을 포함, 2: 일부 겹침(끝점이 닿는 경우 포함)
    ''' </summary>
    Public Function gfOverlapKind(ByVal PointA1 As Point3d, ByVal PointA1MinPoint As Point3d, ByVal PointA1MaxPoint As Point3d,
                                  ByVal PointA2 As Point3d, ByVal PointA2MinPoint As Point3d, ByVal PointA2MaxPoint As Point3d,
                                  ByVal PointB1 As Point3d, ByVal PointB1MinPoint As Point3d, ByVal PointB1MaxPoint As Point3d,
                                  ByVal PointB2 As Point3d, ByVal PointB2MinPoint As Point3d, ByVal PointB2MaxPoint As Point3d) As Integer
        ' Lines that are not parallel return 0 even if they cross, because only collinear overlap
        ' is classified.
        If Not CGeometry.Parallel(PointA1, PointA2, PointB1, PointB2, _Tolerance) Then Return 0
        ' An endpoint counts as "on" the other segment when that segment touches the endpoint's
        ' box. The tolerance is therefore set by the box sizes the caller passes.
        Dim B1OnA As Boolean = gfIsIntersectBoxLine(PointB1MinPoint, PointB1MaxPoint, PointA1, PointA2)
        Dim B2OnA As Boolean = gfIsIntersectBoxLine(PointB2MinPoint, PointB2MaxPoint, PointA1, PointA2)
        Dim A1OnB As Boolean = gfIsIntersectBoxLine(PointA1MinPoint, PointA1MaxPoint, PointB1, PointB2)
        Dim A2OnB As Boolean = gfIsIntersectBoxLine(PointA2MinPoint, PointA2MaxPoint, PointB1, PointB2)
        ' Both endpoints of one line lie on the other, so that line is contained in the other.
        ' Identical lines also give 1.
        If (B1OnA AndAlso B2OnA) OrElse (A1OnB AndAlso A2OnB) Then Return 1
        ' A single shared endpoint, including lines that only meet end to end, gives 2.
        If B1OnA OrElse B2OnA OrElse A1OnB OrElse A2OnB Then Return 2
        Return 0
    End Function
#End Region

#Region "각도"
    ''' <summary>Point 에서 Angle(Degree, +Y 축에서 시계방향 : Geometry.GetAngle 과 같은 기준) 방향으로 Distance 만큼 이동한 점</summary>
    Public Function gfGetMovePoint(ByVal Point As Point3d, ByVal Angle As Double, ByVal Distance As Double) As Point3d
        Dim Radian As Double = CGeometry.GetRadianFromDegree(Angle)
        ' The angle is measured clockwise from +Y, so X uses Sin and Y uses Cos. For example, 0
        ' degrees moves up, and (0,0) at 90 degrees with Distance 5 gives (5,0).
        Return New Point3d(Point.X + Distance * Math.Sin(Radian), Point.Y + Distance * Math.Cos(Radian), Point.Z)
    End Function

    ''' <summary>Point 에서 Radian(CAD: +X 축에서 반시계방향) 방향으로 Distance 만큼 이동한 점</summary>
    Public Function gfGetMovePointByRadianCAD(ByVal Point As Point3d, ByVal Radian As Double, ByVal Distance As Double) As Point3d
        ' The standard CAD convention applies: X uses Cos and Y uses Sin, counter-clockwise from
        ' +X.
        Return New Point3d(Point.X + Distance * Math.Cos(Radian), Point.Y + Distance * Math.Sin(Radian), Point.Z)
    End Function

    ''' <summary>
    ''' Point2 에서 본 Point1 방향으로부터 Point3 방향까지 반시계방향으로 잰 각도(Degree, 0 초과 360 미만).
    ''' 같은 방향으로 되돌아가거나 점이 겹치면 NaN
    ''' </summary>
    Public Function gfGetAngleArrow(ByVal Point1 As Point3d, ByVal Point2 As Point3d, ByVal Point3 As Point3d) As Double
        ' A direction is undefined when Point2 coincides with either other point.
        If CGeometry.EqualPoint2d(Point1, Point2) OrElse CGeometry.EqualPoint2d(Point2, Point3) Then Return Double.NaN
        Dim Angle As Double = CGeometry.GetAngleCAD(Point2, Point3) - CGeometry.GetAngleCAD(Point2, Point1)
        ' Adding 360 before Mod lifts a negative difference into range. For example, directions
        ' 350 to Point1 and 10 to Point3 give -340 → 20. Rounding comes before the checks, so
        ' 359.99999 becomes 360 and is caught below.
        Angle = gfRound4((Angle + 360) Mod 360)
        ' Point3 along Point1's own ray gives zero turn, which is reported as NaN rather than 0 or
        ' 360.
        If Angle = 0 OrElse Angle = 360 Then Return Double.NaN
        Return Angle
    End Function

    ' 두 각도(Degree) 차이를 0 이상 180 미만으로 (방향 무시)
    Private Function AngleDiff180(ByVal Angle1 As Double, ByVal Angle2 As Double) As Double
        ' The difference folds into 0..180, so opposite directions compare as equal. For example,
        ' 10 and 190 give 0, and 30 and 300 give 270 Mod 180 = 90.
        Return Math.Abs(Angle1 - Angle2) Mod 180
    End Function

    Public Function gfIsAngle0(ByVal Angle1 As Double, ByVal Angle2 As Double) As Boolean
        ' This is an exact comparison with no tolerance; a difference of 0.0000001 degrees fails
        ' it. The *Around variants use the tolerance.
        Return AngleDiff180(Angle1, Angle2) = 0
    End Function

    Public Function gfIsAngle90(ByVal Angle1 As Double, ByVal Angle2 As Double) As Boolean
        Return AngleDiff180(Angle1, Angle2) = 90
    End Function

    ''' <summary>두 각도가 (거의) 평행 (차이 0 또는 180 ± 1도)</summary>
    Public Function gfIsAngle0Around(ByVal Angle1 As Double, ByVal Angle2 As Double) As Boolean
        Dim d As Double = AngleDiff180(Angle1, Angle2)
        ' Both ends of the fold are accepted. For example, 10 and 189.5 differ by 179.5, which is
        ' at least 179, so the result is True.
        Return d <= _AngleTolerance OrElse d >= 180 - _AngleTolerance
    End Function

    ''' <summary>두 각도가 (거의) 직각 (차이 90 또는 270 ± 1도)</summary>
    Public Function gfIsAngle90Around(ByVal Angle1 As Double, ByVal Angle2 As Double) As Boolean
        ' Because of the fold, a raw difference of 270 also lands on 90 and passes.
        Return Math.Abs(AngleDiff180(Angle1, Angle2) - 90) <= _AngleTolerance
    End Function

    ''' <summary>두 선의 각도가 (거의) 같음 (방향 무시)</summary>
    Public Function gfIsEqualAngleAround(ByVal Angle1 As Double, ByVal Angle2 As Double) As Boolean
        Return gfIsAngle0Around(Angle1, Angle2)
    End Function

    ' Point1 → Point2 → Point3 의 꺾임 (사인값: + 반시계, - 시계, 0 일직선). 길이가 0 이면 0
    Private Function GetTurnSine(ByVal Point1 As Point3d, ByVal Point2 As Point3d, ByVal Point3 As Point3d) As Double
        ' Dividing the cross product by both leg lengths gives the sine of the turn angle,
        ' independent of scale.
        Dim Len As Double = CGeometry.GetLineLength2d(Point1, Point2) * CGeometry.GetLineLength2d(Point2, Point3)
        ' A zero-length leg has no direction; 0 makes it read as straight.
        If Len = 0 Then Return 0
        ' This is the cross product of P1→P2 and P2→P3. For example, (0,0), (1,0), (1,1) gives 1 /
        ' 1 = +1, a left turn.
        Return ((Point2.X - Point1.X) * (Point3.Y - Point2.Y) - (Point2.Y - Point1.Y) * (Point3.X - Point2.X)) / Len
    End Function

    ''' <summary>세 점이 일직선(면적 0)이면 True</summary>
    Public Function gfIsClockWiseZero(ByVal Point1 As Point3d, ByVal Point2 As Point3d, ByVal Point3 As Point3d) As Boolean
        ' The sine is also 0 for a full reversal of direction or a zero-length leg, so those count
        ' as straight too.
        Return Math.Abs(GetTurnSine(Point1, Point2, Point3)) < 0.000001
    End Function

    ''' <summary>Point1 → Point2 → Point3 이 시계방향으로 꺾이면 True. IsZero 이면 일직선도 True</summary>
    Public Function gfIsClockWise(ByVal Point1 As Point3d, ByVal Point2 As Point3d, ByVal Point3 As Point3d, ByVal IsZero As Boolean) As Boolean
        ' Straight, reversed and degenerate cases return the caller's IsZero choice instead of a
        ' direction.
        If gfIsClockWiseZero(Point1, Point2, Point3) Then Return IsZero
        Return GetTurnSine(Point1, Point2, Point3) < 0
    End Function
#End Region

#Region "호, 원"
    ''' <summary>호의 가운데 점</summary>
    Public Function gfGetArcOnCenter(ByVal StartAngle As Double, ByVal EndAngle As Double, ByVal Radius As Double, ByVal Center As Point3d) As Point3d
        Dim Sweep As Double = EndAngle - StartAngle
        ' Angles are in radians. A sweep of zero or less means the arc crosses angle 0, so a full
        ' turn is added. For example, start 350° and end 10° give a 20° sweep whose middle is at
        ' 0°. Equal start and end angles are treated as a full circle.
        If Sweep <= 0 Then Sweep += Math.PI * 2
        Return gfGetMovePointByRadianCAD(Center, StartAngle + Sweep / 2, Radius)
    End Function

    Public Function gfGetArcOnCenter(ByVal Arc As Arc) As Point3d
        Return gfGetArcOnCenter(Arc.StartAngle, Arc.EndAngle, Arc.Radius, Arc.Center)
    End Function

    ''' <summary>호 위 비율(0~1, 시작각에서) 위치의 점</summary>
    Public Function gfGetPointArcOnPercent(ByVal Arc As Arc, ByVal Percent As Double) As Point3d
        Dim Sweep As Double = Arc.EndAngle - Arc.StartAngle
        If Sweep <= 0 Then Sweep += Math.PI * 2
        ' Percent is applied along the sweep from StartAngle, counter-clockwise, with no clamping.
        Return gfGetMovePointByRadianCAD(Arc.Center, Arc.StartAngle + Sweep * Percent, Arc.Radius)
    End Function

    Public Function gfIsContainCircle(ByVal Center As Point3d, ByVal Radius As Double, ByVal Point As Point3d) As Boolean
        ' The boundary is inclusive and Z is ignored.
        Return CGeometry.GetLineLength2d(Center, Point) <= Radius
    End Function

    ''' <summary>선분과 호(Center, Radius, 시작/끝 RadianCAD, 반시계방향)의 교점</summary>
    Public Function gfGetIntersectLineArc(ByVal Point1 As Point3d, ByVal Point2 As Point3d, ByVal Center As Point3d, ByVal Radius As Double, ByVal StartAngle As Double, ByVal EndAngle As Double) As Point3d()
        Dim Result As New List(Of Point3d)
        Dim dx As Double = Point2.X - Point1.X, dy As Double = Point2.Y - Point1.Y
        Dim fx As Double = Point1.X - Center.X, fy As Double = Point1.Y - Center.Y
        ' Solving |Point1 + t·d - Center|² = Radius² gives a·t² + b·t + c = 0, where t runs along
        ' the segment.
        Dim a As Double = dx * dx + dy * dy
        ' A zero-length segment has no quadratic to solve, so it returns an empty array.
        If a = 0 Then Return Result.ToArray
        Dim b As Double = 2 * (fx * dx + fy * dy)
        Dim c As Double = fx * fx + fy * fy - Radius * Radius
        Dim Disc As Double = b * b - 4 * a * c
        ' A negative discriminant means the infinite line misses the circle.
        If Disc < 0 Then Return Result.ToArray
        Dim Sq As Double = Math.Sqrt(Disc)
        ' A tangent line has a single root, so no duplicate point is produced. Otherwise the
        ' smaller t comes first, giving the hit nearer Point1 first.
        For Each t As Double In If(Sq = 0, New Double() {-b / (2 * a)}, New Double() {(-b - Sq) / (2 * a), (-b + Sq) / (2 * a)})
            ' Roots outside 0..1 lie on the line's extension, not on the segment.
            If t < 0 OrElse t > 1 Then Continue For
            Dim P As Point3d = gfGetPointLineOnPercent(Point1, Point2, t)
            ' A circle hit is kept only if CGeometry.RadianInRadian places its CAD angle from
            ' Center within StartAngle..EndAngle.
            If CGeometry.RadianInRadian(StartAngle, EndAngle, CGeometry.GetRadianCAD(Center, P)) Then Result.Add(P)
        Next
        Return Result.ToArray
    End Function

    Public Function gfIsIntersectLineArc(ByVal Point1 As Point3d, ByVal Point2 As Point3d, ByVal Center As Point3d, ByVal Radius As Double, ByVal StartAngle As Double, ByVal EndAngle As Double) As Boolean
        Return gfGetIntersectLineArc(Point1, Point2, Center, Radius, StartAngle, EndAngle).Length > 0
    End Function

    ''' <summary>호가 Box 의 변과 만나거나 호의 끝점이 Box 안에 있으면 True</summary>
    Public Function gfIsIntersectBoxArc(ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d, ByVal Center As Point3d, ByVal Radius As Double, ByVal StartAngle As Double, ByVal EndAngle As Double) As Boolean
        ' An arc endpoint inside the box catches an arc lying wholly within it, which crosses no
        ' edge.
        If gfIsContainBoxPoint(MinPoint, MaxPoint, gfGetMovePointByRadianCAD(Center, StartAngle, Radius)) OrElse
           gfIsContainBoxPoint(MinPoint, MaxPoint, gfGetMovePointByRadianCAD(Center, EndAngle, Radius)) Then Return True
        Dim Corners() As Point3d = GetBoxCorners(MinPoint, MaxPoint)
        For i As Integer = 0 To 3
            ' Each box edge is tested as a segment against the arc, using the corner order from
            ' GetBoxCorners.
            If gfIsIntersectLineArc(Corners(i), Corners((i + 1) Mod 4), Center, Radius, StartAngle, EndAngle) Then Return True
        Next
        Return False
    End Function
#End Region

#Region "다각형, 폴리선"
    ''' <summary>점이 다각형 안에 있으면 True (Ray casting)</summary>
    Public Function gfIsContain(ByVal Points As IList(Of Point3d), ByVal Point As Point3d) As Boolean
        Dim Inside As Boolean = False
        ' j trails i as the previous vertex and starts at the last one, so the closing edge is
        ' included without repeating the first point.
        Dim j As Integer = Points.Count - 1
        For i As Integer = 0 To Points.Count - 1
            ' The edge must straddle the horizontal line through Point, and the crossing must lie
            ' to its right. The "> Point.Y" test on both ends counts a vertex exactly at that
            ' height once. The straddle also guarantees the two Y values differ, so the division
            ' is defined.
            If (Points(i).Y > Point.Y) <> (Points(j).Y > Point.Y) AndAlso
               Point.X < (Points(j).X - Points(i).X) * (Point.Y - Points(i).Y) / (Points(j).Y - Points(i).Y) + Points(i).X Then
                ' Each crossing to the right flips the state; an odd count means inside. For
                ' example, square (0,0)-(4,4) and (2,2) toggle once, at the edge x = 4. Points
                ' exactly on the boundary may fall either way.
                Inside = Not Inside
            End If
            j = i
        Next
        Return Inside
    End Function

    ''' <summary>다각형 면적 (꼭짓점 순서대로, 절대값)</summary>
    Public Function gfGetConvexPolygonArea(ByVal Points As IList(Of Point3d)) As Double
        ' This takes the magnitude of the shoelace sum; the code does not check convexity.
        Return Math.Abs(SignedArea(Points))
    End Function

    Private Function SignedArea(ByVal Points As IList(Of Point3d)) As Double
        Dim Sum As Double = 0
        For i As Integer = 0 To Points.Count - 1
            ' Mod wraps the last vertex to the first. A repeated closing point adds a zero-length
            ' edge, whose term is 0.
            Dim P1 As Point3d = Points(i), P2 As Point3d = Points((i + 1) Mod Points.Count)
            Sum += P1.X * P2.Y - P2.X * P1.Y
        Next
        ' The sum is positive for counter-clockwise order. For example, (0,0), (4,0), (4,3) give
        ' (0 + 12 + 0) / 2 = 6.
        Return Sum / 2
    End Function

    ''' <summary>다각형의 무게중심 (면적이 0 이면 점들의 평균)</summary>
    Public Function gfGetCentroid(ByVal Points As IList(Of Point3d)) As Point3d
        ' Nothing on a Point3d gives (0,0,0) for an empty list.
        If Points.Count = 0 Then Return Nothing
        Dim Area As Double = SignedArea(Points)
        ' Collinear points give about zero area, which would blow up the division below, so the
        ' plain average is used instead. A repeated closing point is then counted twice.
        If Math.Abs(Area) < 0.000000001 Then
            Return New Point3d(Points.Average(Function(P) P.X), Points.Average(Function(P) P.Y), 0)
        End If
        Dim Cx As Double = 0, Cy As Double = 0
        For i As Integer = 0 To Points.Count - 1
            Dim P1 As Point3d = Points(i), P2 As Point3d = Points((i + 1) Mod Points.Count)
            Dim f As Double = P1.X * P2.Y - P2.X * P1.Y
            Cx += (P1.X + P2.X) * f
            Cy += (P1.Y + P2.Y) * f
        Next
        ' The signed area is used so that orientation cancels out. For example, triangle (0,0),
        ' (4,0), (4,3) has Area 6, Cx 96 and Cy 36, giving (2.6667, 1).
        Return New Point3d(Cx / (6 * Area), Cy / (6 * Area), 0)
    End Function

    Public Function gfGetPointConvert2d(ByVal Point As Point3d) As Point2d
        Return New Point2d(Point.X, Point.Y)
    End Function

    ''' <summary>닫힌 폴리선이 직선 4변, 직각인 사각형이면 True (마지막 점이 첫 점과 같은 5점도 허용)</summary>
    Public Function gfIsRectangle(ByVal Polyline As Polyline) As Boolean
        Dim Points As New List(Of Point3d)
        For i As Integer = 0 To Polyline.NumberOfVertices - 1
            ' Any bulged segment rejects the shape. The exception is the last vertex's bulge on an
            ' open polyline, which starts no segment.
            If Polyline.GetBulgeAt(i) <> 0 AndAlso (i < Polyline.NumberOfVertices - 1 OrElse Polyline.Closed) Then Return False
            Points.Add(Polyline.GetPoint3dAt(i))
        Next
        ' A duplicated closing vertex is dropped, so an open five-point outline can pass.
        If Points.Count = 5 AndAlso CGeometry.EqualPoint2d(Points(0), Points(4)) Then Points.RemoveAt(4)
        ' Exactly four corners are required, with either the Closed flag set or the ends
        ' coinciding.
        If Points.Count <> 4 OrElse Not (Polyline.Closed OrElse CGeometry.EqualPoint2d(Polyline.StartPoint, Polyline.EndPoint)) Then Return False
        For i As Integer = 0 To 3
            ' Each corner B is checked with its previous vertex A and next vertex C, wrapping
            ' around.
            Dim A As Point3d = Points((i + 3) Mod 4), B As Point3d = Points(i), C As Point3d = Points((i + 1) Mod 4)
            Dim Dot As Double = (A.X - B.X) * (C.X - B.X) + (A.Y - B.Y) * (C.Y - B.Y)
            Dim Len As Double = CGeometry.GetLineLength2d(A, B) * CGeometry.GetLineLength2d(C, B)
            ' The cosine of every corner must be within 1e-4 of zero, which is about 0.0057° from
            ' a right angle. A zero-length leg fails.
            If Len = 0 OrElse Math.Abs(Dot / Len) > 0.0001 Then Return False
        Next
        Return True
    End Function

    ''' <summary>폴리선 세그먼트 중 가장 긴 길이</summary>
    Public Function gfGetMostLongSegmentLength(ByVal Polyline As Polyline) As Double
        Dim MaxLength As Double = 0
        ' A closed polyline has one more segment, from the last vertex back to the first.
        Dim Count As Integer = If(Polyline.Closed, Polyline.NumberOfVertices, Polyline.NumberOfVertices - 1)
        For i As Integer = 0 To Count - 1
            ' Consecutive integer parameters bound each segment, so the difference in distance is
            ' its true length, arcs included.
            Dim Length As Double = Polyline.GetDistanceAtParameter(i + 1) - Polyline.GetDistanceAtParameter(i)
            If Length > MaxLength Then MaxLength = Length
        Next
        ' A polyline with fewer than two vertices and not closed leaves the loop unrun, so the
        ' result is 0.
        Return MaxLength
    End Function

    ''' <summary>폴리선의 꺾인 점을 Radius 의 호로 둥글게 바꾼다 (직선 구간만)</summary>
    Public Function gfConvertCornerChamfer(ByVal Polyline As Polyline, ByVal Radius As Double) As Boolean
        Dim Changed As Boolean = False
        ' The loop walks backwards, so inserting vertices at i never shifts the corners still to
        ' visit. The first and last vertices are never rounded, even on a closed polyline.
        For i As Integer = Polyline.NumberOfVertices - 2 To 1 Step -1
            ' Only corners between two straight segments are filleted.
            If Polyline.GetBulgeAt(i - 1) <> 0 OrElse Polyline.GetBulgeAt(i) <> 0 Then Continue For
            Dim A As Point2d = Polyline.GetPoint2dAt(i - 1), B As Point2d = Polyline.GetPoint2dAt(i), C As Point2d = Polyline.GetPoint2dAt(i + 1)
            Dim V1 As Vector2d = A - B, V2 As Vector2d = C - B
            If V1.Length = 0 OrElse V2.Length = 0 Then Continue For
            ' 꺾인 각 (진행방향 변화량)
            Dim Turn As Double = Math.PI - V1.GetAngleTo(V2)
            If Turn < 0.000001 Then Continue For
            ' R·tan(turn / 2) is the distance from the corner to each tangent point. For example,
            ' a 90° turn with Radius 2 gives 2.
            Dim Dist As Double = Radius * Math.Tan(Turn / 2)
            ' The corner is skipped when the fillet would run past the end of either leg.
            If Dist > V1.Length OrElse Dist > V2.Length Then Continue For
            Dim P1 As Point2d = B + V1.GetNormal * Dist
            Dim P2 As Point2d = B + V2.GetNormal * Dist
            ' 왼쪽으로 꺾이면(반시계) Bulge +
            Dim Sign As Double = If((B.X - A.X) * (C.Y - B.Y) - (B.Y - A.Y) * (C.X - B.X) > 0, 1, -1)
            ' The corner is replaced by P1 and P2. P2 is inserted first, then P1 at the same
            ' index, so the order ends up P1, P2. P1 carries bulge tan(turn / 4); for example, a
            ' 90° turn gives tan 22.5° ≈ 0.4142.
            Polyline.RemoveVertexAt(i)
            Polyline.AddVertexAt(i, P2, 0, 0, 0)
            Polyline.AddVertexAt(i, P1, Sign * Math.Tan(Turn / 4), 0, 0)
            Changed = True
        Next
        Return Changed
    End Function

    Public Function gfIsPointOnCurveByGetClosestPointTo(ByVal Curve As Curve, ByVal Point As Point3d, ByVal Tolerance As Double) As Boolean
        ' Extend is False, so only the curve itself is searched, and the distance is measured in
        ' 3D.
        Return Curve.GetClosestPointTo(Point, False).DistanceTo(Point) <= Tolerance
    End Function

    ''' <summary>호/원/타원을 직선 폴리선으로 (매개변수 5.625도(22.5/4) 마다 한 직선, cPolyline 의 호 나누기와 같음)</summary>
    Public Function gfGetConvertToPolylineOld(ByVal Arc As Arc) As Polyline
        Dim Polyline As Polyline = GetChordPolyline(Arc)
        ' Thickness is copied for arcs and circles; the Ellipse overload copies none.
        Polyline.Thickness = Arc.Thickness
        Return Polyline
    End Function
    Public Function gfGetConvertToPolylineOld(ByVal Circle As Circle) As Polyline
        Dim Polyline As Polyline = GetChordPolyline(Circle)
        Polyline.Thickness = Circle.Thickness
        Return Polyline
    End Function
    Public Function gfGetConvertToPolylineOld(ByVal Ellipse As Ellipse) As Polyline
        Return GetChordPolyline(Ellipse)
    End Function
    Private Function GetChordPolyline(ByVal Curve As Curve) As Polyline
        Dim Sweep As Double = Curve.EndParam - Curve.StartParam
        ' For arcs and circles the parameter is the angle, so one segment covers 5.625°. A full
        ' circle gives 64 segments and a 90° arc gives 16. Convert.ToInt32 rounds, and Math.Max
        ' keeps at least one segment.
        Dim Count As Integer = Math.Max(1, Convert.ToInt32(Sweep / CGeometry.GetRadianFromDegree(22.5 / 4)))
        Dim Polyline As New Polyline
        ' Defaults come from the working database before Layer is overwritten below.
        Polyline.SetDatabaseDefaults()
        ' A closed curve skips its last sample, which would repeat the first; Closed supplies the
        ' closing segment. An open curve gets Count + 1 vertices.
        For i As Integer = 0 To If(Curve.Closed, Count - 1, Count)
            Dim P As Point3d = Curve.GetPointAtParameter(Curve.StartParam + Sweep * i / Count)
            ' Only X and Y of each sampled point are used.
            Polyline.AddVertexAt(i, New Point2d(P.X, P.Y), 0, 0, 0)
        Next
        Polyline.Closed = Curve.Closed
        Polyline.Layer = Curve.Layer
        Return Polyline
    End Function

    ''' <summary>점과 Bulge 로 된 폴리선(닫힌 것은 끝에 첫 점이 한 번 더 있음)의 길이. 호 구간은 호 길이</summary>
    Public Function gfGetPolylineLength(ByVal Points As yaong.Drawing.Point2D(), ByVal Bulges As Double()) As Double
        Dim Length As Double = 0
        ' For a closed polyline, the caller must repeat the first point at the end, since no
        ' wrap-around is done here.
        For i As Integer = 0 To Points.Length - 2
            Dim Chord As Double = Points(i).Distance(Points(i + 1))
            ' Missing or short Bulges count as straight segments.
            Dim Bulge As Double = If(Bulges IsNot Nothing AndAlso i < Bulges.Length, Bulges(i), 0)
            If Bulge = 0 OrElse Chord = 0 Then
                Length += Chord
            Else
                ' The included angle of a bulged segment is 4·atan|bulge|.
                Dim Angle As Double = 4 * Math.Atan(Math.Abs(Bulge))
                ' The radius is chord / (2·sin(θ/2)) and the arc length is R·θ. For example, bulge
                ' 1 with chord 2 gives θ = π, R = 1, and length π.
                Length += Chord / (2 * Math.Sin(Angle / 2)) * Angle
            End If
        Next
        Return Length
    End Function

    ''' <summary>점과 Bulge 로 된 닫힌 폴리선의 면적 (다각형 면적 + 호 구간의 활꼴 면적)</summary>
    Public Function gfGetAreaPolygon(ByVal Points As yaong.Drawing.Point2D(), ByVal Bulges As Double()) As Double
        Dim Area As Double = 0
        ' Unlike gfGetPolylineLength, this wraps with Mod. A repeated closing point only adds a
        ' zero-length edge.
        Dim Count As Integer = Points.Length
        For i As Integer = 0 To Count - 1
            Dim P1 As yaong.Drawing.Point2D = Points(i), P2 As yaong.Drawing.Point2D = Points((i + 1) Mod Count)
            Area += (P1.X * P2.Y - P2.X * P1.Y) / 2
            Dim Bulge As Double = If(Bulges IsNot Nothing AndAlso i < Bulges.Length, Bulges(i), 0)
            Dim Chord As Double = P1.Distance(P2)
            If Bulge <> 0 AndAlso Chord <> 0 Then
                Dim Angle As Double = 4 * Math.Atan(Math.Abs(Bulge))
                Dim Radius As Double = Chord / (2 * Math.Sin(Angle / 2))
                ' Each bulge adds the circular segment R²(θ - sinθ)/2, signed by the bulge. For
                ' example, (0,0) and (2,0) with bulge 1 give a shoelace sum of 0 plus π/2, a half
                ' circle of radius 1.
                Area += Math.Sign(Bulge) * Radius * Radius * (Angle - Math.Sin(Angle)) / 2
            End If
        Next
        ' The absolute value drops orientation. Each segment's sign is combined with the shoelace
        ' sum before this step.
        Return Math.Abs(Area)
    End Function
#End Region

End Module
End Namespace
