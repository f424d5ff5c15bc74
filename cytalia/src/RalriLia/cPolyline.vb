' Wraps an AutoCAD Polyline, built directly or converted from a line, arc, circle or ellipse, and
' answers geometric questions about it: containment, on-curve tests, intersections, points at a
' fraction of the length, segment lengths and centroids. Each vertex pair is turned once into a
' cached array of Line or Arc segment objects, and most queries walk that array. They accumulate
' lengths or test each segment in turn. Derived results are cached in fields whose default value
' means "not computed yet". RefreshClear resets them all, so any change to the geometry must be
' followed by it (AddPoint does this; other edits need Clear).
Imports Autodesk.AutoCAD.ApplicationServices.Application
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.Common
Imports cytalia.Common.AutoCad
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
''' <summary>
''' Fields hold lazily computed results; a Point3d field equal to its default (the origin) or an
''' index of -1 is treated as not yet computed.
''' </summary>
Public Class cPolyline

#Region "Class PolylineSegment"
    ''' <summary>
    ''' Compared by underlying value against AutoCAD's GetSegmentType result in the Select Case
    ''' blocks below, so the order of these members matters.
    ''' </summary>
    Enum SegmentType
        Line
        Arc
    End Enum

    ''' <summary>
    ''' Read-only snapshot of one polyline segment; subclasses fill the protected fields in their
    ''' constructors and the type tag tells callers which subclass to cast to.
    ''' </summary>
    Class PolylineSegment
        Protected _segType As SegmentType
        Protected _startPoint, _endPoint As Point3d
        Protected _length As Double

        Public ReadOnly Property SegmentType As SegmentType
            Get
                Return _segType
            End Get
        End Property
        Public ReadOnly Property StartPoint As Point3d
            Get
                Return _startPoint
            End Get
        End Property
        Public ReadOnly Property EndPoint As Point3d
            Get
                Return _endPoint
            End Get
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return _length
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Line piece of the polyline, copied from the LineSegment3d that the polyline returns for a
    ''' vertex index.
    ''' </summary>
    Class LineSegment : Inherits PolylineSegment

        Public Sub New(LineSegment As LineSegment3d)
            With LineSegment
                _segType = SegmentType.Line
                _startPoint = .StartPoint
                _endPoint = .EndPoint
                _length = LineSegment.Length
            End With
        End Sub
    End Class
    ''' <summary>
    ''' Arc piece of the polyline; EndAngle is used throughout as the sweep from the start point,
    ''' and the sign of Bulge gives the direction of travel.
    ''' </summary>
    Class ArcSegment : Inherits PolylineSegment
        Private _centerPoint As Point3d
        ''' <summary>
        ''' Bulge is kept because CircularArc3d alone does not tell the walkers below whether to add
        ''' or subtract the swept angle.
        ''' </summary>
        Private _endAngle As Double, _radius As Double, _bulge As Double
        Public Sub New(CircularArc As CircularArc3d, Bulge As Double)
            With CircularArc
                _segType = SegmentType.Arc
                ' Start and end come from version helpers rather than directly from the arc
                ' object.
                _startPoint = Common.AutoCad.Version.CircularArc_StartPoint(CircularArc)
                _endPoint = Common.AutoCad.Version.CircularArc_EndPoint(CircularArc)
                _centerPoint = .Center
                _endAngle = .EndAngle
                _radius = .Radius
                _bulge = Bulge
                ' Length is derived from radius and sweep, the same formula the percent walkers
                ' reuse, so stored and recomputed arc lengths agree.
                _length = GetArcLengthByRadian(.Radius, .EndAngle)
            End With
        End Sub
        Public ReadOnly Property Center As Point3d
            Get
                Return _centerPoint
            End Get
        End Property
        Public ReadOnly Property EndAngle As Double
            Get
                Return _endAngle
            End Get
        End Property
        Public ReadOnly Property Radius As Double
            Get
                Return _radius
            End Get
        End Property
        Public ReadOnly Property Bulge As Double
            Get
                Return _bulge
            End Get
        End Property
    End Class
#End Region

    ''' <summary>
    ''' True only when a Polyline was wrapped as given; converted entities leave it False.
    ''' </summary>
    Private _IsBasePolyline As Boolean
    ''' <summary>
    ''' The wrapped curve that every query reads; Dispose disposes it, including one that the caller
    ''' passed in.
    ''' </summary>
    Private _Polyline As Polyline
    ''' <summary>
    ''' Built once by _GetSegementArray from Line and Arc segments only, so it can be shorter than
    ''' the vertex count when vertices coincide.
    ''' </summary>
    Private _SegmentArray() As PolylineSegment
    ''' <summary>
    ''' Vertex positions, arc-approximated outline points and per-segment midpoints, each filled on
    ''' first use.
    ''' </summary>
    Private _NormalPointArray(), _BulgePointArray(), _CenterOnPointArray() As Point3d
    Private _CenterOnPoint As Point3d
    Private _PercentOnPoint As Point3d
    Private _QuarterOnPoint As Point3d
    Private _CenterOnPointAtMostLength As Point3d
    ''' <summary>
    ''' Holds the most recent result of GetSegmentPerLengthArray, whatever decimal precision was
    ''' requested.
    ''' </summary>
    Private _SegmentPerLengthArray() As Decimal
    Private _Entity3dList As List(Of Entity3d)
    ''' <summary>
    ''' Cached with the origin as the "empty" marker, so a centroid that really lies at the origin
    ''' is recomputed on every call.
    ''' </summary>
    Private _Centriod As Point3d
    ''' <summary>
    ''' Zero means not read yet, so an empty polyline is re-read each time.
    ''' </summary>
    Private _PointCount As Integer
    ''' <summary>
    ''' Bounds of the vertices only, which can differ from the rectangle bounds below when arcs
    ''' bulge outward.
    ''' </summary>
    Private _MinPoint, _MaxPoint As Point3d
    ''' <summary>
    ''' Geometric extents of the whole curve padded by one unit, used as a quick reject before exact
    ''' tests.
    ''' </summary>
    Private _RectangleMinPoint, _RectangleMaxPoint As Point3d

    ''' <summary>
    ''' Creates an empty polyline that callers fill with AddPoint.
    ''' </summary>
    Public Sub New()
        _Polyline = New Polyline
    End Sub
    ''' <summary>
    ''' Dispatches on the runtime type; each non-polyline kind goes through ConvertToPolyline, so
    ''' all queries work on one Polyline representation.
    ''' </summary>
    Public Sub New(Entity As Entity)
        Select Case True
            Case TypeOf Entity Is Polyline : NewPolyline(CType(Entity, Polyline))
            Case TypeOf Entity Is Line : NewLine(CType(Entity, Line))
            Case TypeOf Entity Is Arc : NewArc(CType(Entity, Arc))
            Case TypeOf Entity Is Circle : NewCircle(CType(Entity, Circle))
            Case TypeOf Entity Is Ellipse : NewEllipse(CType(Entity, Ellipse))
            Case Else
                ' Any other entity type is rejected with an exception naming the type.
                Throw New Exception(Entity.GetType.Name & "는 cPolyline으로 생성할 수 없습니다")
        End Select
    End Sub
    Public Sub New(Polyline As Polyline)
        NewPolyline(Polyline)
    End Sub
    Public Sub New(Line As Line)
        NewLine(Line)
    End Sub
    Public Sub New(Arc As Arc)
        NewArc(Arc)
    End Sub
    Public Sub New(Circle As Circle)
        NewCircle(Circle)
    End Sub
    Public Sub New(Ellipse As Ellipse)
        NewEllipse(Ellipse)
    End Sub
    ''' <summary>
    ''' Keeps the caller's object as is, so later edits to it are seen only after Clear.
    ''' </summary>
    Private Sub NewPolyline(Polyline As Polyline)
        _Polyline = Polyline
        _IsBasePolyline = True
    End Sub
    ''' <summary>
    ''' The converted polyline is a new object owned by this wrapper; _IsBasePolyline stays False.
    ''' </summary>
    Private Sub NewLine(Line As Line)
        _Polyline = ConvertToPolyline(Line)
    End Sub
    Private Sub NewArc(Arc As Arc)
        _Polyline = ConvertToPolyline(Arc)
    End Sub
    Private Sub NewCircle(Circle As Circle)
        _Polyline = ConvertToPolyline(Circle)
    End Sub
    Private Sub NewEllipse(Ellipse As Ellipse)
        _Polyline = ConvertToPolyline(Ellipse)
    End Sub
    ''' <summary>
    ''' Exposes the wrapped polyline itself, so changes made through it bypass the caches until
    ''' Clear is called.
    ''' </summary>
    Public ReadOnly Property BasePolyline As Polyline
        Get
            Return _Polyline
        End Get
    End Property
    ''' <summary>
    ''' Returns every cache to its "not computed" marker; each lazy getter tests for exactly these
    ''' values, so a cache missing here would keep serving stale geometry.
    ''' </summary>
    Private Sub RefreshClear()
        _CenterIndex = -1
        _PercentIndex = -1

        ' Assigning Nothing to a structure field gives its default value: zero for the count and
        ' the origin for each point.
        _PointCount = Nothing
        _MinPoint = Nothing
        _MaxPoint = Nothing
        _RectangleMinPoint = Nothing
        _RectangleMaxPoint = Nothing
        _CenterOnPoint = Nothing
        _PercentOnPoint = Nothing
        _QuarterOnPoint = Nothing
        _Centriod = Nothing
        _CenterOnPointAtMostLength = Nothing

        _SegmentArray = Nothing
        _BulgePointArray = Nothing
        _NormalPointArray = Nothing
        _CenterOnPointArray = Nothing
        _SegmentPerLengthArray = Nothing
    End Sub
    ''' <summary>
    ''' Cheap pre-test against the padded extents box, shared by the containment and on-curve
    ''' checks.
    ''' </summary>
    Private Function IsRectangleContainPoint(CheckPoint As Point3d) As Boolean
        Return gfIsContainBoxPoint(GetRectangleMinPoint, GetRectangleMaxPoint, CheckPoint)
    End Function
    ''' <summary>
    ''' The one-unit padding keeps points lying exactly on the extreme edges from being rejected by
    ''' the box test.
    ''' </summary>
    Public Function GetRectangleMinPoint() As Point3d
        If _RectangleMinPoint = Nothing Then
            _RectangleMinPoint = _Polyline.GeometricExtents.MinPoint
            ' Only X and Y are padded; Z is kept from the extents.
            _RectangleMinPoint = New Point3d(_RectangleMinPoint.X - 1, _RectangleMinPoint.Y - 1, _RectangleMinPoint.Z)
        End If
        Return _RectangleMinPoint
    End Function
    ''' <summary>
    ''' Mirror of GetRectangleMinPoint, padding the upper corner outward by one unit.
    ''' </summary>
    Public Function GetRectangleMaxPoint() As Point3d
        If _RectangleMaxPoint = Nothing Then
            _RectangleMaxPoint = _Polyline.GeometricExtents.MaxPoint
            _RectangleMaxPoint = New Point3d(_RectangleMaxPoint.X + 1, _RectangleMaxPoint.Y + 1, _RectangleMaxPoint.Z)
        End If
        Return _RectangleMaxPoint
    End Function
    ''' <summary>
    ''' Samples random points in the given box until gfIsContain accepts one against the outline
    ''' points; used when the averaged centroid of a closed shape falls outside it.
    ''' </summary>
    Private Function GetFindPolygonInnerPointByRandom(ByRef Points() As Point3d, MinPoint As Point3d, MaxPoint As Point3d) As Point3d
        Dim tryCount As Integer
        Dim rangeX As Double = MaxPoint.X - MinPoint.X
        Dim rangeY As Double = MaxPoint.Y - MinPoint.Y
        Dim tempPoint As Point3d
        Do
            ' At most 1001 samples are tried; failure returns the origin, which GetCentroid treats
            ' as "no point found".
            If tryCount > 1000 Then Return Nothing
            tryCount += 1
            ' Rnd() is in [0,1), so samples stay inside the box; Z is forced to 0.
            tempPoint = New Point3d(MinPoint.X + Rnd() * rangeX, MinPoint.Y + Rnd() * rangeY, 0)
        Loop While Not gfIsContain(Points, tempPoint) = True
        Return tempPoint
    End Function
    ''' <summary>
    ''' 미터로 반환
    ''' </summary>
    Private Function _GetSegmentPerLengthArray(DecPoint As Integer) As Decimal()
        ' Rounds each segment length after dividing by Unit.Length, half away from zero; with a
        ' divisor of 1000 and DecPoint 3, a length of 1234.5678 becomes 1.235.
        Dim segs() As PolylineSegment = _GetSegementArray()
        If segs Is Nothing Then Return Nothing

        Dim iCount As Integer = segs.Length - 1
        Dim iArr(iCount) As Decimal
        For i = 0 To iCount
            Dim polyseg As PolylineSegment = segs(i)
            Select Case polyseg.SegmentType
                Case SegmentType.Line
                    With CType(polyseg, LineSegment)
                        iArr(i) = Math.Round(.Length / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)
                    End With
                Case SegmentType.Arc
                    With CType(polyseg, ArcSegment)
                        iArr(i) = Math.Round(.Length / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)
                    End With
            End Select
        Next
        Return iArr
    End Function
    ''' <summary>
    ''' Collects segments only while the segment cache is still empty; after that the returned list
    ''' is empty.
    ''' </summary>
    Private Function _GetEntity3dList() As List(Of Entity3d)
        Dim list As New List(Of Entity3d)

        If _SegmentArray Is Nothing Then
            With _Polyline
                For i = 0 To .NumberOfVertices - 1
                    Select Case .GetSegmentType(i)
                        Case SegmentType.Line, SegmentType.Arc
                            list.Add(.GetLineSegmentAt(i))
                    End Select
                Next
            End With

        End If

        Return list
    End Function
    ''' <summary>
    ''' Cached midpoint segment index, reset to -1 by RefreshClear.
    ''' </summary>
    Private _CenterIndex As Integer = -1
    ''' <summary>
    ''' Picks the segment at half the vertex count: 5 vertices give Truncate(2.5) - 1 = 1, 4
    ''' vertices give 1, and a single vertex gives 0.
    ''' </summary>
    Private Function _GetCenterIndex() As Integer
        If _CenterIndex = -1 Then
            Dim cnt As Integer = GetPointCount()
            ' The index is computed from vertex count, not from length, so it is the middle by
            ' position rather than by distance.
            _CenterIndex = If(cnt = 1, 0, Math.Truncate(cnt / 2) - 1)
        End If
        Return _CenterIndex
    End Function
    ''' <summary>
    ''' Segment index found by the last percent lookup; _GetPercentOnPoint also writes it.
    ''' </summary>
    Private _PercentIndex As Integer = -1
    ''' <summary>
    ''' Finds which segment contains the point at Percent of the total length by accumulating
    ''' segment lengths until the running total passes the target distance.
    ''' </summary>
    Private Function _GetPercentIndex(Percent As Double) As Integer
        ' Reset first so every call recomputes for the given Percent instead of reusing an earlier
        ' result.
        _PercentIndex = -1
        If _PercentIndex = -1 Then
            Dim segs() As PolylineSegment = _GetSegementArray()
            If segs Is Nothing Then Return 0
            ' Percent is a fraction, so 0.5 means halfway; with segments of length 4 and 6, 0.5
            ' gives distance 5, which lands in index 1.
            Dim iDist As Double = _Polyline.Length * Percent
            Dim iLenTotal As Double = 0
            Dim iCount As Integer = segs.Length - 1
            Dim iLengthArr(iCount) As Double
            For i = 0 To iCount
                Dim polyseg As PolylineSegment = segs(i)
                Select Case polyseg.SegmentType
                    Case SegmentType.Line
                        With CType(polyseg, LineSegment)
                            ' The strict comparison puts a distance exactly at a segment boundary
                            ' into the following segment.
                            If iDist < iLenTotal + .Length Then
                                _PercentIndex = i
                                Exit For
                            End If
                            iLenTotal += .Length
                        End With
                    Case SegmentType.Arc
                        With CType(polyseg, ArcSegment)
                            Dim iLen As Double = GetArcLengthByRadian(.Radius, .EndAngle)
                            If iDist < iLenTotal + iLen Then
                                _PercentIndex = i
                                Exit For
                            End If
                            iLenTotal += iLen
                        End With
                End Select
            Next
            ' When the target is not below the total, for example Percent 1, the last segment
            ' index is used.
            If _PercentIndex = -1 Then _PercentIndex = iCount
        End If
        Return _PercentIndex
    End Function
    ''' <summary>
    ''' Walks segments to the point at half the polyline length; with segments 4 and 6 the target 5
    ''' lies 1 unit into the second segment.
    ''' </summary>
    Private Function _GetCenterOnPoint() As Point3d
        Dim segs() As PolylineSegment = _GetSegementArray()
        If segs Is Nothing Then Return Nothing

        ' The polyline's own Length is the target basis, while segment lengths come from the
        ' cached segment objects.
        Dim iDist As Double = _Polyline.Length / 2
        Dim iLenTotal As Double = 0
        Dim iCount As Integer = segs.Length - 1
        Dim iLengthArr(iCount) As Double
        For i = 0 To iCount
            Dim polyseg As PolylineSegment = segs(i)
            Select Case polyseg.SegmentType
                Case SegmentType.Line
                    With CType(polyseg, LineSegment)
                        ' The target is reached inside this segment, so the remaining distance
                        ' from its start locates the point along it.
                        If iDist < iLenTotal + .Length Then
                            Dim dLen As Double = iDist - iLenTotal
                            Return gfGetLineOnDistancePoint(.StartPoint, .EndPoint, dLen)
                        End If
                        iLenTotal += .Length
                    End With
                Case SegmentType.Arc
                    With CType(polyseg, ArcSegment)
                        Dim iLen As Double = GetArcLengthByRadian(.Radius, .EndAngle)
                        If iDist < iLenTotal + iLen Then
                            ' Fraction of this arc covered, which scales the sweep; halfway along
                            ' an arc of sweep 1.2 radians gives 0.6 radians from the start.
                            Dim percent As Double = (iDist - iLenTotal) / iLen
                            ' The start angle is measured from the centre to the start point, in
                            ' degrees, then converted to radians for Cos and Sin.
                            Dim startAngle As Double = GetRadianFromDegree(GetAngleCAD(.Center, .StartPoint))
                            Dim eangle As Double = .EndAngle * percent
                            If .Bulge < 0 Then eangle = -eangle '시계방향회전 델타각도
                            Dim currAng As Double = startAngle + eangle '현재각도
                            Return New Point3d(.Center.X + Math.Cos(currAng) * .Radius, .Center.Y + Math.Sin(currAng) * .Radius, .Center.Z)
                        End If
                        iLenTotal += iLen
                    End With
            End Select
        Next
    End Function
    ''' <summary>
    ''' Same walk as _GetCenterOnPoint for an arbitrary fraction; it also stores the hit segment in
    ''' _PercentIndex as a side effect.
    ''' </summary>
    Private Function _GetPercentOnPoint(Percent As Double) As Point3d
        Dim segs() As PolylineSegment = _GetSegementArray()
        If segs Is Nothing Then Return Nothing

        ' If no segment meets the strict test, such as at Percent 1 or a zero-length polyline, the
        ' loop ends and the default origin is returned.
        Dim iDist As Double = _Polyline.Length * Percent
        Dim iLenTotal As Double = 0
        Dim iCount As Integer = segs.Length - 1
        Dim iLengthArr(iCount) As Double
        For i = 0 To iCount
            Dim polyseg As PolylineSegment = segs(i)
            Select Case polyseg.SegmentType
                Case SegmentType.Line
                    With CType(polyseg, LineSegment)
                        If iDist < iLenTotal + .Length Then
                            ' Records the segment index so it can be read back without repeating
                            ' the walk.
                            _PercentIndex = i
                            Dim dLen As Double = iDist - iLenTotal
                            Return gfGetLineOnDistancePoint(.StartPoint, .EndPoint, dLen)
                        End If
                        iLenTotal += .Length
                    End With
                Case SegmentType.Arc
                    With CType(polyseg, ArcSegment)
                        Dim iLen As Double = GetArcLengthByRadian(.Radius, .EndAngle)
                        If iDist < iLenTotal + iLen Then
                            _PercentIndex = i
                            Dim arcPercent As Double = (iDist - iLenTotal) / iLen
                            Dim startAngle As Double = GetRadianFromDegree(GetAngleCAD(.Center, .StartPoint))
                            Dim eangle As Double = .EndAngle * arcPercent
                            If .Bulge < 0 Then eangle = -eangle '시계방향회전 델타각도
                            Dim currAng As Double = startAngle + eangle '현재각도
                            Return New Point3d(.Center.X + Math.Cos(currAng) * .Radius, .Center.Y + Math.Sin(currAng) * .Radius, .Center.Z)
                        End If
                        iLenTotal += iLen
                    End With
            End Select
        Next
    End Function
    ''' <summary>
    ''' Same length walk as _GetCenterOnPoint with a target of one quarter of the total length.
    ''' </summary>
    Private Function _GetQuarterOnPoint() As Point3d
        Dim segs() As PolylineSegment = _GetSegementArray()
        If segs Is Nothing Then Return Nothing

        ' With total length 20 the target is 5; a first segment of 4 is passed and the point lies
        ' 1 unit into the next.
        Dim iDist As Double = _Polyline.Length / 4
        Dim iLenTotal As Double = 0
        Dim iCount As Integer = segs.Length - 1
        Dim iLengthArr(iCount) As Double
        For i = 0 To iCount
            Dim polyseg As PolylineSegment = segs(i)
            Select Case polyseg.SegmentType
                Case SegmentType.Line
                    With CType(polyseg, LineSegment)
                        If iDist < iLenTotal + .Length Then
                            Dim dLen As Double = iDist - iLenTotal
                            Return gfGetLineOnDistancePoint(.StartPoint, .EndPoint, dLen)
                        End If
                        iLenTotal += .Length
                    End With
                Case SegmentType.Arc
                    With CType(polyseg, ArcSegment)
                        Dim iLen As Double = GetArcLengthByRadian(.Radius, .EndAngle)
                        If iDist < iLenTotal + iLen Then
                            Dim percent As Double = (iDist - iLenTotal) / iLen
                            Dim startAngle As Double = GetRadianFromDegree(GetAngleCAD(.Center, .StartPoint))
                            Dim eangle As Double = .EndAngle * percent
                            If .Bulge < 0 Then eangle = -eangle '시계방향회전 델타각도
                            Dim currAng As Double = startAngle + eangle '현재각도
                            Return New Point3d(.Center.X + Math.Cos(currAng) * .Radius, .Center.Y + Math.Sin(currAng) * .Radius, .Center.Z)
                        End If
                        iLenTotal += iLen
                    End With
            End Select
        Next

    End Function
    ''' <summary>
    ''' Returns the start and end of the segment chosen by _GetCenterIndex.
    ''' </summary>
    Private Function _GetCenterBothPoint() As Point3d()
        Dim Index As Integer
        Dim segs() As PolylineSegment = _GetSegementArray()
        If segs Is Nothing Then Return Nothing
        ' The index is based on vertex count while the array holds only Line and Arc segments, so
        ' coincident vertices can make the index exceed the array.
        Index = _GetCenterIndex()
        ' This case is reported with the first segment's start coordinates so the drawing location
        ' can be found.
        If Index > segs.Length - 1 Then
            Throw New Exception("폴리선에 중복된 점이 있어, 중간 라인 확인에 문제가 있습니다." & vbCrLf & "폴리선 좌표:" & segs(0).StartPoint.ToString)
        End If

        Dim polyseg As PolylineSegment = segs(Index)
        Select Case polyseg.SegmentType
            Case SegmentType.Line
                With CType(polyseg, LineSegment)
                    Return New Point3d() {.StartPoint, .EndPoint}
                End With
            Case SegmentType.Arc
                With CType(polyseg, ArcSegment)
                    Return New Point3d() {.StartPoint, .EndPoint}
                End With
        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' Like _GetCenterBothPoint, but the segment is chosen by distance along the curve through
    ''' _GetPercentIndex.
    ''' </summary>
    Private Function _GetPercentBothPoint(Percent As Double) As Point3d()
        Dim Index As Integer
        Dim segs() As PolylineSegment = _GetSegementArray()
        If segs Is Nothing Then Return Nothing
        Index = _GetPercentIndex(Percent)
        If Index > segs.Length - 1 Then
            Throw New Exception("폴리선에 중복된 점이 있어, 중간 라인 확인에 문제가 있습니다." & vbCrLf & "폴리선 좌표:" & segs(0).StartPoint.ToString)
        End If

        Dim polyseg As PolylineSegment = segs(Index)
        Select Case polyseg.SegmentType
            Case SegmentType.Line
                With CType(polyseg, LineSegment)
                    Return New Point3d() {.StartPoint, .EndPoint}
                End With
            Case SegmentType.Arc
                With CType(polyseg, ArcSegment)
                    Return New Point3d() {.StartPoint, .EndPoint}
                End With
        End Select
        Return Nothing
    End Function
    ''' <summary>
    ''' Midpoint of each segment in order: the average of the ends for lines, and the point at half
    ''' the sweep for arcs.
    ''' </summary>
    Private Function _GetCenterOnPointArray() As Point3d()
        Dim segs() As PolylineSegment = _GetSegementArray()
        If segs Is Nothing Then Return Nothing

        Dim iCount As Integer = segs.Length - 1
        Dim iArr(iCount) As Point3d
        For i = 0 To iCount
            Dim polyseg As PolylineSegment = segs(i)
            Select Case polyseg.SegmentType
                Case SegmentType.Line
                    With CType(polyseg, LineSegment)
                        iArr(i) = GetCenter2d(.StartPoint, .EndPoint)
                    End With
                Case SegmentType.Arc
                    With CType(polyseg, ArcSegment)
                        ' The arc midpoint is found by rotating from the start point's angle
                        ' around the centre by half the sweep.
                        Dim sAngle As Double = GetRadianFromDegree(GetAngleCAD(.Center, .StartPoint))
                        ' Halving the sweep gives the middle by angle, which for a circular arc is
                        ' also the middle by length.
                        Dim deltaAngle As Double = .EndAngle / 2
                        If .Bulge < 0 Then deltaAngle = -deltaAngle '시계방향회전 델타각도
                        Dim currAng As Double = sAngle + deltaAngle '현재각도
                        iArr(i) = New Point3d(.Center.X + Math.Cos(currAng) * .Radius, .Center.Y + Math.Sin(currAng) * .Radius, .Center.Z)
                    End With
            End Select
        Next
        Return iArr
    End Function
    ''' <summary>
    ''' Copies vertex positions in index order; no arc information is kept.
    ''' </summary>
    Private Function _GetPointArray() As Point3d()
        Dim iArr() As Point3d
        With _Polyline
            Dim ub As Integer = .NumberOfVertices - 1
            ReDim iArr(ub)
            For i As Integer = 0 To ub
                iArr(i) = .GetPoint3dAt(i)
            Next
        End With
        Return iArr
    End Function
    ''' <summary>
    ''' Builds an outline point list in which each arc is replaced by a chain of points, so
    ''' containment and centroid tests on curved polylines can use plain polygons.
    ''' </summary>
    Private Function _GetBulgePointArray() As Point3d()
        Dim result() As Point3d
        With _Polyline
            Dim sb As New List(Of Point3d)
            Dim i As Integer
            Dim Index As Integer
            ' Each segment adds its start point only and the next segment supplies the end;
            ' Point-type segments add the vertex itself.
            For Index = 0 To .NumberOfVertices - 1
                Select Case .GetSegmentType(Index)
                    Case SegmentType.Line
                        With .GetLineSegmentAt(Index)
                            sb.Add(.StartPoint)
                        End With
                        i += 1
                    Case SegmentType.Arc
                        Dim arc As CircularArc3d = .GetArcSegmentAt(Index)
                        Dim bulge As Double = .GetBulgeAt(Index)
                        ' Angle of the arc's start point around its centre, converted to radians,
                        ' as the base for the stepped points.
                        Dim delta As Double = GetRadianFromDegree(GetAngleCAD(arc.Center, CircularArc_StartPoint(arc)))
                        ' One step per 5.625 degrees of sweep, rounded to the nearest integer: a
                        ' 90-degree arc gives 16 steps, so 15 interior points after the start.
                        Dim segCount As Integer = Convert.ToInt32(arc.EndAngle / GetRadianFromDegree(22.5 / 4))
                        ' If the sweep rounds to zero steps, this division gives infinity without
                        ' an exception, and the interior loop below does not run.
                        Dim step1 As Double = arc.EndAngle / segCount
                        If bulge < 0 Then step1 = -step1
                        Dim currAng As Double = delta + step1

                        ' The arc start is added with Z set to 0, whereas the interior points
                        ' below keep the centre's Z.
                        sb.Add(New Point3d(arc.StartPoint.X, arc.StartPoint.Y, 0))
                        ' Intermediate points run from step 1 to segCount-1; the final step would
                        ' land on the arc end, which the next segment adds.
                        For j As Integer = 1 To segCount - 1
                            sb.Add(New Point3d(arc.Center.X + Math.Cos(currAng) * arc.Radius, arc.Center.Y + Math.Sin(currAng) * arc.Radius, arc.Center.Z))
                            currAng += step1
                        Next
                        i += 1
                    ' Zero-length segments still contribute their vertex so that the point
                    ' sequence keeps every position.
                    Case Autodesk.AutoCAD.DatabaseServices.SegmentType.Point
                        sb.Add(.GetPoint3dAt(Index))
                End Select
            Next
            ' When the polyline has no Line or Arc segment at all, the error is raised instead of
            ' returning only isolated points.
            If i = 0 Then SegmentErrorThrow()
            If sb.Count = 0 Then Return Nothing
            ReDim result(sb.Count - 1)
            sb.CopyTo(result)

        End With

        Return result
    End Function
    ''' <summary>
    ''' Computes vertex bounds in X and Y; it needs at least one vertex, since element 0 seeds the
    ''' running minimum and maximum.
    ''' </summary>
    Private Sub SetMinMaxPoint()
        If _NormalPointArray Is Nothing Then _NormalPointArray = _GetPointArray()

        Dim stp As Point3d = _NormalPointArray(0)

        Dim iMinX, iMinY, iMaxX, iMaxY, iMinZ As Double
        ' Z is not scanned: both result points take the first vertex's Z.
        iMinX = stp.X : iMinY = stp.Y : iMaxX = stp.X : iMaxY = stp.Y : iMinZ = stp.Z

        Dim ub As Integer = _NormalPointArray.Length - 1
        Dim pos As Point3d

        ' Starts at 1 because element 0 already initialised all four bounds.
        For i = 1 To ub
            pos = _NormalPointArray(i)
            If iMinX > pos.X Then iMinX = pos.X
            If iMinY > pos.Y Then iMinY = pos.Y
            If iMaxX < pos.X Then iMaxX = pos.X
            If iMaxY < pos.Y Then iMaxY = pos.Y
        Next
        _MinPoint = New Point3d(iMinX, iMinY, iMinZ)
        _MaxPoint = New Point3d(iMaxX, iMaxY, iMinZ)
    End Sub

    ''' <summary>
    ''' Finds the longest segment by its rounded length and returns that segment's midpoint from
    ''' GetCenterOnPointArray.
    ''' </summary>
    Private Function _GetCenterPointByMostLongLine() As Point3d
        Dim iIndex As Integer = -1
        Dim iMaxLen As Decimal
        ' Calling the public method also replaces the cached per-length array with this
        ' three-decimal version.
        Dim iPerLenArr() As Decimal = GetSegmentPerLengthArray(3)
        Dim ub As Integer = iPerLenArr.Length - 1
        For i = 0 To ub
            ' The strict comparison keeps the first of equal lengths, and lengths equal after
            ' rounding to three decimals count as ties.
            If iMaxLen < iPerLenArr(i) Then
                iMaxLen = iPerLenArr(i)
                iIndex = i
            End If
        Next
        ' When every rounded length is zero no index is chosen and the origin is returned.
        If iIndex = -1 Then Return Nothing
        Return GetCenterOnPointArray()(iIndex)
    End Function
    ''' <summary>
    ''' Builds the segment cache once from the polyline's vertex indices; later calls reuse it until
    ''' RefreshClear.
    ''' </summary>
    Private Function _GetSegementArray() As PolylineSegment()
        If _SegmentArray Is Nothing Then
            With _Polyline
                Dim sb As New List(Of PolylineSegment)
                For i = 0 To .NumberOfVertices - 1
                    ' Only Line and Arc types produce objects; coincident or point segments are
                    ' skipped, which can make the array shorter than the vertex count.
                    Select Case .GetSegmentType(i)
                        Case SegmentType.Line
                            sb.Add(New LineSegment(.GetLineSegmentAt(i)))
                        Case SegmentType.Arc
                            Dim arc As CircularArc3d = .GetArcSegmentAt(i)
                            sb.Add(New ArcSegment(arc, .GetBulgeAt(i)))
                    End Select
                Next
                ' An empty list leaves the cache unset, so the next line raises the error rather
                ' than caching an empty array.
                If sb.Count > 0 Then _SegmentArray = sb.ToArray
            End With
        End If
        ' Callers therefore receive either a non-empty array or an exception.
        If _SegmentArray Is Nothing Then SegmentErrorThrow()
        Return _SegmentArray
    End Function
    ''' <summary>
    ''' The message names the cleanup command through gQACommands and gives the polyline start
    ''' coordinates so the user can locate it.
    ''' </summary>
    Private Sub SegmentErrorThrow()
        Throw New Exception("폴리선에 선(또는 호)가 없습니다." & vbCrLf &
                "QAERRIP(" & gQACommands.GetCommandText(GetType(cQaERRIP).Name) & ") 명령을 사용하여 문제를 제거 하세요" & vbCrLf &
                "도면 위치: X: " & CType(_Polyline, Curve).StartPoint.X & ", Y: " & CType(_Polyline, Curve).StartPoint.Y)
    End Sub
    ''' <summary>
    ''' Must be called after the wrapped polyline is edited outside AddPoint, because the cached
    ''' results are otherwise kept.
    ''' </summary>
    Public Sub Clear()
        RefreshClear()
    End Sub
    ''' <summary>
    ''' Clears the caches and disposes the wrapped polyline, which includes a polyline passed in by
    ''' the caller; the object should not be queried afterwards.
    ''' </summary>
    Public Sub Dispose()
        RefreshClear()
        _Polyline.Dispose()
    End Sub
    ''' <summary>
    ''' void New(Polyline)형식인지. Line/Arc,Circle등은 변환한 형태이다.
    ''' </summary>
    Public Function IsBasePolyline() As Boolean
        ' False for every converted entity type and for the parameterless constructor.
        Return _IsBasePolyline
    End Function
    ''' <summary>
    ''' Rejects points outside the padded extents before the more costly polygon test.
    ''' </summary>
    Public Function IsContain(CheckPoint As Point3d) As Boolean
        If IsRectangleContainPoint(CheckPoint) = False Then Return False
        Return IsContain({CheckPoint})
    End Function

    ''' <summary>
    ''' Every given point must be inside or on the curve; an empty array returns True once the
    ''' open-shape test passes.
    ''' </summary>
    Public Function IsContain(CheckPoints As Point3d()) As Boolean
        ' An open polyline counts as a region only when its start and end coincide in 2D;
        ' otherwise nothing is contained.
        If _Polyline.Closed = False AndAlso EqualPoint2d(CType(_Polyline, Curve).StartPoint, CType(_Polyline, Curve).EndPoint) = False Then Return False

        Dim pts() As Point3d
        ' Curved polylines are tested against the arc-approximated outline, straight ones against
        ' the vertices.
        If _Polyline.HasBulges Then
            If _BulgePointArray Is Nothing Then _BulgePointArray = _GetBulgePointArray()
            pts = _BulgePointArray
        Else
            If _NormalPointArray Is Nothing Then _NormalPointArray = _GetPointArray()
            pts = _NormalPointArray
        End If
        ' The first point that fails ends the check with False.
        For Each CheckPoint As Point3d In CheckPoints
            If IsRectangleContainPoint(CheckPoint) = False Then Return False
            ' A point the polygon test rejects still passes if it lies on a segment, so boundary
            ' points count as contained.
            If gfIsContain(pts, CheckPoint) = False AndAlso IsOnPoint(CheckPoint) = False Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' Checks vertices only, so an arc bulging out of the box can still give True.
    ''' </summary>
    Public Function IsInBoxPointAll(MinPoint As Point3d, MaxPoint As Point3d) As Boolean
        If _NormalPointArray Is Nothing Then _NormalPointArray = _GetPointArray()
        For Each CheckPoint As Point3d In _NormalPointArray
            If gfIsContainBoxPoint(MinPoint, MaxPoint, CheckPoint) = False Then Return False
        Next
        Return True
    End Function
    ''' <summary>
    ''' True as soon as any one vertex lies in the box; arc interiors are not sampled.
    ''' </summary>
    Public Function IsInBoxPointOne(MinPoint As Point3d, MaxPoint As Point3d) As Boolean
        If _NormalPointArray Is Nothing Then _NormalPointArray = _GetPointArray()
        For Each CheckPoint As Point3d In _NormalPointArray
            If gfIsContainBoxPoint(MinPoint, MaxPoint, CheckPoint) = True Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Tests each segment in order, lines with IsOnLine and arcs with IsOnArc, and stops at the
    ''' first hit.
    ''' </summary>
    Public Function IsOnPoint(CheckPoint As Point3d) As Boolean
        If IsRectangleContainPoint(CheckPoint) = False Then Return False
        Dim iReturn As Boolean = False

        Dim polysegs() As PolylineSegment = _GetSegementArray()
        If polysegs Is Nothing Then Return False

        For Each polyseg As PolylineSegment In polysegs
            Select Case polyseg.SegmentType
                Case SegmentType.Line
                    With CType(polyseg, LineSegment)
                        If IsOnLine(.StartPoint, .EndPoint, CheckPoint) Then
                            iReturn = True
                            Exit For
                        End If
                    End With
                Case SegmentType.Arc

                    With CType(polyseg, ArcSegment)
                        Dim startAngle, endAngle As Double
                        ' A negative bulge runs clockwise from start to end, so the ends are
                        ' swapped to pass the same arc as a counterclockwise range from end to
                        ' start.
                        If .Bulge < 0 Then
                            startAngle = GetRadianCAD(.Center, .EndPoint)
                            endAngle = GetRadianCAD(.Center, .StartPoint)
                        Else
                            startAngle = GetRadianCAD(.Center, .StartPoint)
                            endAngle = GetRadianCAD(.Center, .EndPoint)
                        End If
                        ' A hit on any one segment is enough; the remaining segments are skipped.
                        If IsOnArc(.Center, .Radius, startAngle, endAngle, CheckPoint) = True Then
                            iReturn = True
                            Exit For
                        End If
                    End With
            End Select
        Next
        Return iReturn
    End Function
    ''' <summary>
    ''' Performs the same segment walk as IsOnPoint and gives the same result.
    ''' </summary>
    Public Function IsOnPoint_Old(CheckPoint As Point3d) As Boolean
        If IsRectangleContainPoint(CheckPoint) = False Then Return False
        Dim iReturn As Boolean = False
        Dim point1 As New Point3d(CheckPoint.X - 0.0001, CheckPoint.Y - 0.0001, CheckPoint.Z)
        Dim point2 As New Point3d(CheckPoint.X - 0.0001, CheckPoint.Y + 0.0001, CheckPoint.Z)
        Dim point3 As New Point3d(CheckPoint.X + 0.0001, CheckPoint.Y + 0.0001, CheckPoint.Z)
        Dim point4 As New Point3d(CheckPoint.X + 0.0001, CheckPoint.Y - 0.0001, CheckPoint.Z)

        Dim polysegs() As PolylineSegment = _GetSegementArray()
        If polysegs Is Nothing Then Return False

        For Each polyseg As PolylineSegment In polysegs
            Select Case polyseg.SegmentType
                Case SegmentType.Line
                    With CType(polyseg, LineSegment)
                        If IsOnLine(.StartPoint, .EndPoint, CheckPoint) Then
                            iReturn = True
                            Exit For
                        End If
                    End With
                Case SegmentType.Arc

                    With CType(polyseg, ArcSegment)
                        Dim startAngle, endAngle As Double
                        If .Bulge < 0 Then
                            startAngle = GetRadianCAD(.Center, .EndPoint)
                            endAngle = GetRadianCAD(.Center, .StartPoint)
                        Else
                            startAngle = GetRadianCAD(.Center, .StartPoint)
                            endAngle = GetRadianCAD(.Center, .EndPoint)
                        End If
                        If IsOnArc(.Center, .Radius, startAngle, endAngle, CheckPoint) = True Then
                            iReturn = True
                            Exit For
                        End If
                    End With
            End Select
        Next
        Return iReturn
    End Function
    ''' <summary>
    ''' 점을 거의 내장함수로 ON확인
    ''' </summary>
    Public Function IsOnPointByCAD(Point As Point3d) As Boolean
        ' Relies on the polyline's own OnSegmentAt for each vertex index after the padded box
        ' pre-test.
        If IsRectangleContainPoint(Point) = False Then Return False
        ' Only X and Y are used, so the point's Z has no effect.
        Dim pt2d As New Point2d(Point.X, Point.Y)
        With Me._Polyline
            For i As Integer = 0 To .NumberOfVertices - 1
                ' A tolerance of 0 is passed, and the first segment reporting the point returns
                ' True.
                If .OnSegmentAt(i, pt2d, 0) = True Then Return True
            Next
        End With
        Return False
    End Function
    ''' <summary>
    ''' 어떠한점이 포함된 선이 있는지 확인한다
    ''' </summary>
    Public Function IsOnPoint(CheckPoint As Point3d, StartPoint1 As Point3d, EndPoint1 As Point3d, StartPoint2 As Point3d, EndPoint2 As Point3d) As Boolean
        ' Line segments are tested for crossing either of the two given lines, while arc segments
        ' are tested for containing CheckPoint itself.
        If IsRectangleContainPoint(CheckPoint) = False Then Return False
        Dim iReturn As Boolean = False
        Dim polysegs() As PolylineSegment = _GetSegementArray()
        If polysegs Is Nothing Then Return False

        For Each polyseg As PolylineSegment In polysegs
            Select Case polyseg.SegmentType
                Case SegmentType.Line
                    With CType(polyseg, LineSegment)
                        ' Either given line crossing this segment is enough to report a hit.
                        If gfIsIntersectLineLine(.StartPoint, .EndPoint, StartPoint1, EndPoint1) OrElse gfIsIntersectLineLine(.StartPoint, .EndPoint, StartPoint2, EndPoint2) Then
                            iReturn = True
                            Exit For
                        End If
                    End With
                Case SegmentType.Arc
                    With CType(polyseg, ArcSegment)
                        Dim startAngle, endAngle As Double
                        If .Bulge < 0 Then
                            startAngle = GetRadianCAD(.Center, .EndPoint)
                            endAngle = GetRadianCAD(.Center, .StartPoint)
                        Else
                            startAngle = GetRadianCAD(.Center, .StartPoint)
                            endAngle = GetRadianCAD(.Center, .EndPoint)
                        End If
                        ' For arcs the swapped angles give a counterclockwise range, as in
                        ' IsOnPoint.
                        If IsOnArc(.Center, .Radius, startAngle, endAngle, CheckPoint) = True Then
                            iReturn = True
                            Exit For
                        End If
                    End With
            End Select
        Next
        Return iReturn
    End Function
    ''' <summary>
    ''' mm단위/세그먼트 간 계산식을 합치하여 포뮬러식으로 반환
    ''' </summary>
    Public Function GetFormulaSegmentPerLength(DecimalPoint As Integer) As String
        ' Joins rounded segment lengths into one sum expression: lengths 1.2 and 3.45 give
        ' "(1.2+3.45)", and a single length 1.2 gives "1.2" without parentheses.
        Dim polysegs() As PolylineSegment = _GetSegementArray()
        If polysegs Is Nothing Then Return "0"
        Dim sb As New List(Of String)
        For Each polyseg As PolylineSegment In polysegs
            Select Case polyseg.SegmentType
                Case SegmentType.Line
                    With CType(polyseg, LineSegment)
                        ' Each rounded value is converted to text by the implicit conversion,
                        ' which uses the current culture's number format.
                        sb.Add(Math.Round(.Length / Common.AutoCad.Unit.Length, DecimalPoint, MidpointRounding.AwayFromZero))
                    End With
                Case SegmentType.Arc
                    With CType(polyseg, ArcSegment)
                        sb.Add(Math.Round(.Length / Common.AutoCad.Unit.Length, DecimalPoint, MidpointRounding.AwayFromZero))
                    End With
            End Select
        Next
        If sb.Count = 0 Then
            Return "0"
        Else
            Dim strArr(sb.Count - 1) As String
            sb.CopyTo(strArr)
            sb.Clear()
            ' Parentheses are added only for two or more terms, so the result can be embedded in a
            ' larger formula.
            If strArr.Length > 1 Then
                Return "(" & Join(strArr, "+") & ")"
            Else
                Return Join(strArr, "+")
            End If

        End If
    End Function
    ''' <summary>
    ''' Returns the cached array itself, so callers share it with the containment and bounds checks.
    ''' </summary>
    Public Function GetPointArray() As Point3d()
        If _NormalPointArray Is Nothing Then _NormalPointArray = _GetPointArray()
        Return _NormalPointArray
    End Function
    ''' <summary>
    ''' Cached copy of the arc-approximated outline; see _GetBulgePointArray for the step size.
    ''' </summary>
    Public Function GetBulgePointArray() As Point3d()
        If _BulgePointArray Is Nothing Then _BulgePointArray = _GetBulgePointArray()
        Return _BulgePointArray
    End Function
    ''' <summary>
    ''' Appends the vertex after the last one and then drops every cache, since all derived values
    ''' depend on the vertex list.
    ''' </summary>
    Public Sub AddPoint(Point As Point2d, Bulge As Double, StartWidth As Double, EndWidth As Double)
        _Polyline.AddVertexAt(_Polyline.NumberOfVertices, Point, Bulge, StartWidth, EndWidth)
        ' Without this reset the segment, point and bounds caches would still describe the shape
        ' before the vertex was added.
        RefreshClear()
    End Sub
    ''' <summary>
    ''' Averages the outline points with gfGetCentroid and, for a closed polyline, makes sure the
    ''' result lies inside the shape.
    ''' </summary>
    Public Function GetCentroid() As Point3d
        ' The origin marks "not computed", matching the Nothing assigned in RefreshClear.
        If _Centriod = New Point3d Then
            Dim pts() As Point3d
            If _Polyline.HasBulges Then
                If _BulgePointArray Is Nothing Then _BulgePointArray = _GetBulgePointArray()
                pts = _BulgePointArray
            Else
                If _NormalPointArray Is Nothing Then _NormalPointArray = _GetPointArray()
                pts = _NormalPointArray
            End If
            ' Arc-approximated points are used when bulges exist, so curved edges influence the
            ' result.
            _Centriod = gfGetCentroid(pts)
            ' Only a polyline flagged Closed gets the inside check; one whose ends merely coincide
            ' keeps the averaged point.
            If _Polyline.Closed Then
                If IsContain(_Centriod) = False Then
                    ' A concave shape can have its averaged point outside, in which case a random
                    ' interior point from the padded extents is used instead.
                    Dim tempPoint As Point3d = GetFindPolygonInnerPointByRandom(pts, GetRectangleMinPoint, GetRectangleMaxPoint)
                    ' If random sampling fails the averaged point, already cached, is returned.
                    If tempPoint = Nothing Then
                        Return _Centriod
                    Else
                        _Centriod = tempPoint
                    End If
                End If
            End If
        End If
        Return _Centriod
    End Function
    ''' <summary>
    ''' Midpoints are cached in segment order, so an index from another segment walk selects the
    ''' matching midpoint.
    ''' </summary>
    Public Function GetCenterOnPointArray() As Point3d()
        If _CenterOnPointArray Is Nothing Then _CenterOnPointArray = _GetCenterOnPointArray()
        Return _CenterOnPointArray
    End Function
    ''' <summary>
    ''' Cached with the origin as marker, so a halfway point at the origin is recomputed each time.
    ''' </summary>
    Public Function GetCenterOnPoint() As Point3d
        If _CenterOnPoint = Nothing Then _CenterOnPoint = _GetCenterOnPoint()
        Return _CenterOnPoint
    End Function
    ''' <summary>
    ''' Not cached, because Percent varies; each call repeats the length walk and updates
    ''' _PercentIndex.
    ''' </summary>
    Public Function GetPercentOnPoint(Percent As Double) As Point3d
        _PercentOnPoint = _GetPercentOnPoint(Percent)
        Return _PercentOnPoint
    End Function
    ''' <summary>
    ''' Cached quarter-length point, using the same origin marker as the other point caches.
    ''' </summary>
    Public Function GetQuarterOnPoint() As Point3d
        If _QuarterOnPoint = Nothing Then _QuarterOnPoint = _GetQuarterOnPoint()
        Return _QuarterOnPoint
    End Function
    ''' <summary>
    ''' 미터단위로 반환
    ''' </summary>
    Public Function GetSegmentPerLengthArray(DecPoint As Integer) As Decimal()
        ' Recomputed on every call because the precision can differ, and the field keeps only the
        ' latest result.
        _SegmentPerLengthArray = _GetSegmentPerLengthArray(DecPoint)
        Return _SegmentPerLengthArray
    End Function
    ''' <summary>
    ''' Returns the shared cached segment array, building it if needed; it throws when the polyline
    ''' has no Line or Arc segment.
    ''' </summary>
    Public Function GetSegmentArray() As PolylineSegment()
        If _SegmentArray Is Nothing Then Return _GetSegementArray()
        Return _SegmentArray
    End Function
    ''' <summary>
    ''' The index comes from the vertex count; see _GetCenterIndex for the arithmetic.
    ''' </summary>
    Public Function GetCenterIndex() As Integer
        Return _GetCenterIndex()
    End Function
    ''' <summary>
    ''' May throw when coincident vertices shorten the segment array below the computed index.
    ''' </summary>
    Public Function GetCenterBothPoint() As Point3d()
        Return _GetCenterBothPoint()
    End Function
    ''' <summary>
    ''' The segment is chosen by distance, so Percent 0.5 selects the segment that contains the
    ''' halfway point.
    ''' </summary>
    Public Function GetPercentBothPoint(Percent As Double) As Point3d()
        Return _GetPercentBothPoint(Percent)
    End Function
    ''' <summary>
    ''' 성능때문에 .NumberOfVertices대신 사용
    ''' </summary>
    Public Function GetPointCount() As Integer
        ' Caches the vertex count after the first read; a count of zero is read again on each
        ' call.
        If _PointCount = Nothing Then _PointCount = _Polyline.NumberOfVertices
        Return _PointCount
    End Function
    ''' <summary>
    ''' 특정 Entity와 교차여부
    ''' </summary>
    Public Function IntersectWith(Entity As Entity) As Boolean
        ' Any intersection point counts; the intersection is computed on the other entity's plane
        ' with both curves limited to their actual extents.
        Dim iPoints As New Point3dCollection
        _Polyline.IntersectWith(Entity, Intersect.OnBothOperands, Entity.GetPlane, iPoints, IntPtr.Zero, IntPtr.Zero)
        Return iPoints.Count > 0
    End Function
    ''' <summary>
    ''' Uses the padded extents as a quick reject, then tests each segment against the segment
    ''' Point1-Point2 and returns on the first crossing.
    ''' </summary>
    Public Function IsIntersectLine(Point1 As Point3d, Point2 As Point3d) As Boolean
        Dim polysegs() As PolylineSegment = _GetSegementArray()
        If polysegs Is Nothing Then Return False
        ' The two points are put in min/max order so the box-overlap test gets a proper rectangle.
        Dim pts() As Point3d = gfGetMinMaxPoints(Point1, Point2)
        If gfIsIntersectBoxBox(GetRectangleMinPoint, GetRectangleMaxPoint, pts(0), pts(1)) = False Then Return False
        For Each polyseg As PolylineSegment In polysegs
            Select Case polyseg.SegmentType
                Case SegmentType.Line
                    With CType(polyseg, LineSegment)
                        If gfIsIntersectLineLine(Point1, Point2, .StartPoint, .EndPoint) Then
                            Return True
                        End If
                    End With
                Case SegmentType.Arc

                    With CType(polyseg, ArcSegment)
                        Dim startAngle, endAngle As Double
                        If .Bulge < 0 Then
                            startAngle = GetRadianCAD(.Center, .EndPoint)
                            endAngle = GetRadianCAD(.Center, .StartPoint)
                        Else
                            startAngle = GetRadianCAD(.Center, .StartPoint)
                            endAngle = GetRadianCAD(.Center, .EndPoint)
                        End If
                        ' Arc tests use the counterclockwise angle range produced by swapping for
                        ' negative bulges.
                        If gfIsIntersectLineArc(Point1, Point2, .Center, .Radius, startAngle, endAngle) Then
                            Return True
                        End If
                    End With
            End Select
        Next
        Return False
    End Function
    ''' <summary>
    ''' Rejects boxes that miss the padded extents, then reports True when any segment touches the
    ''' box.
    ''' </summary>
    Public Function IsIntersectBox(MinPoint As Point3d, MaxPoint As Point3d) As Boolean
        Dim polysegs() As PolylineSegment = _GetSegementArray()
        If polysegs Is Nothing Then Return False
        ' The polyline box is the padded one, so a box up to one unit away can pass this pre-test
        ' and still fail the exact segment checks.
        If gfIsIntersectBoxBox(GetRectangleMinPoint, GetRectangleMaxPoint, MinPoint, MaxPoint) = False Then Return False
        For Each polyseg As PolylineSegment In polysegs
            Select Case polyseg.SegmentType
                Case SegmentType.Line
                    With CType(polyseg, LineSegment)
                        If gfIsIntersectBoxLine(MinPoint, MaxPoint, .StartPoint, .EndPoint) Then Return True
                    End With
                Case SegmentType.Arc
                    With CType(polyseg, ArcSegment)
                        Dim startAngle, endAngle As Double
                        If .Bulge < 0 Then
                            startAngle = GetRadianCAD(.Center, .EndPoint)
                            endAngle = GetRadianCAD(.Center, .StartPoint)
                        Else
                            startAngle = GetRadianCAD(.Center, .StartPoint)
                            endAngle = GetRadianCAD(.Center, .EndPoint)
                        End If
                        If gfIsIntersectBoxArc(MinPoint, MaxPoint, .Center, .Radius, startAngle, endAngle) Then Return True
                    End With
            End Select
        Next
        Return False
    End Function
    ''' <summary>
    ''' Counts every crossing between the segment Point1-Point2 and all polyline segments and
    ''' accepts exactly two, such as a cut through two sides of a rectangle.
    ''' </summary>
    Public Function IsIntersectTwo(Point1 As Point3d, Point2 As Point3d) As Boolean
        Dim polysegs() As PolylineSegment = _GetSegementArray()
        If polysegs Is Nothing Then Return False
        ' One crossing (touching a single side) or four (cutting a concave shape twice) both give
        ' False.
        Dim isCount As Integer = 0
        Dim pts() As Point3d = gfGetMinMaxPoints(Point1, Point2)
        If gfIsIntersectBoxBox(GetRectangleMinPoint, GetRectangleMaxPoint, pts(0), pts(1)) = False Then Return False
        For Each polyseg As PolylineSegment In polysegs
            Select Case polyseg.SegmentType
                Case SegmentType.Line
                    With CType(polyseg, LineSegment)
                        If gfIsIntersectLineLine(Point1, Point2, .StartPoint, .EndPoint) Then isCount += 1
                    End With
                Case SegmentType.Arc
                    With CType(polyseg, ArcSegment)
                        Dim startAngle, endAngle As Double
                        If .Bulge < 0 Then
                            startAngle = GetRadianCAD(.Center, .EndPoint)
                            endAngle = GetRadianCAD(.Center, .StartPoint)
                        Else
                            startAngle = GetRadianCAD(.Center, .StartPoint)
                            endAngle = GetRadianCAD(.Center, .EndPoint)
                        End If
                        ' An arc can contribute up to as many points as gfGetIntersectLineArc
                        ' returns, and each one is added to the count.
                        Dim ps() As Point3d = gfGetIntersectLineArc(Point1, Point2, .Center, .Radius, startAngle, endAngle)
                        If ps IsNot Nothing Then isCount += ps.Length

                    End With
            End Select
        Next
        Return isCount = 2
    End Function
    ''' <summary>
    ''' Lower vertex bound, computed together with GetMaxPoint by a single SetMinMaxPoint pass.
    ''' </summary>
    Public Function GetMinPoint() As Point3d
        If _MinPoint = Nothing Then SetMinMaxPoint()
        Return _MinPoint
    End Function
    ''' <summary>
    ''' Upper vertex bound; Z equals the first vertex's Z, not the largest Z.
    ''' </summary>
    Public Function GetMaxPoint() As Point3d
        If _MaxPoint = Nothing Then SetMinMaxPoint()
        Return _MaxPoint
    End Function
    ''' <summary>
    ''' Midpoint of the longest segment by rounded length, cached with the origin as the "not
    ''' computed" marker.
    ''' </summary>
    Public Function GetCenterOnPointAtMostLength() As Point3d
        If _CenterOnPointAtMostLength = Nothing Then _CenterOnPointAtMostLength = _GetCenterPointByMostLongLine()
        Return _CenterOnPointAtMostLength
    End Function
End Class
End Namespace
