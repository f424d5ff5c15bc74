' Links girders, pillars and slabs of the structure list to their neighbours by geometric probing,
' then derives each labelled slab's deck region from lines offset either side of each girder. The
' Find routines store indexes into _List on each item, with -1 meaning no link. MakeVarList then
' follows those links to call MakeVarListSet. MakeDeckLine turns each labelled girder's LX value
' into a pair of offset lines in _DeckLineList. MakeDeckLineArea runs afterwards: it matches deck
' lines to slab edges, intersects them into a polygon, splits and traces it into a closed outline,
' and writes deck area, spans and bounding size onto the slab, falling back to SlabSet_DeckDefault
' whenever a step fails.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.Colors
Imports cytalia.RalriLia.RalriLiaGeometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.Common.AutoCad.Util
Imports cytalia.Common.AutoCad.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Unit = cytalia.Common.AutoCad.Unit

Namespace RalriLia
    Partial Friend Class cCmd_MakeSanBlock
        Partial Private Class _StructList
            ''' <summary>
            ''' For each end of sGirder, finds the straight girder (at most two points) that passes
            ''' through a 2x2 box around that end and lies closest to perpendicular. Its _List index
            ''' goes into GirderRAngleLeft (MinPoint end) or GirderRAngleRight (MaxPoint end). A
            ''' field stays unchanged when nothing qualifies.
            ''' </summary>
            Private Sub FindGirderRAngleLeftRightSet(ByRef sGirder As _Girder)
                Dim StartAngle As Double = sGirder.Angle
                Dim tP As Point3d = sGirder.MinPoint

                ' The search box reaches 1 drawing unit either way from the end point in X and Y;
                ' Z is copied unchanged.
                Dim BoxMin1 As New Point3d(tP.X - 1, tP.Y - 1, tP.Z)
                Dim BoxMax1 As New Point3d(tP.X + 1, tP.Y + 1, tP.Z)

                Dim FindIndex As Integer = -1
                Dim FindAngle As Double = 0
                For Each idx As Integer In _GirderList
                    Dim FindGirder As _Girder = _List(idx)
                    If FindGirder.GetPointCount <= 2 AndAlso _
                        gfIsIntersectBoxLine(BoxMin1, BoxMax1, FindGirder.MinPoint, FindGirder.MaxPoint) Then
                        ' The score is the deviation from a right angle. With StartAngle 0, a
                        ' candidate at 95 gives diff 95 and score 5, and one at 260 gives score
                        ' 10, so 95 wins. Differences within 5 degrees of 0, 180 or 360 (bounds
                        ' included) count as near-parallel and are skipped, which also drops
                        ' sGirder itself, whose difference is 0.
                        Dim diffAngle As Double = Math.Abs(StartAngle - FindGirder.Angle)
                        Dim FindAngle1 As Double
                        If diffAngle > 5 AndAlso diffAngle < 175 Then
                            FindAngle1 = Math.Abs(diffAngle - 90)
                        ElseIf diffAngle > 185 AndAlso diffAngle < 355 Then
                            FindAngle1 = Math.Abs(diffAngle - 270)
                        Else
                            Continue For
                        End If
                        ' The first qualifying candidate seeds the minimum; later ones replace it
                        ' only when strictly closer to 90/270, so ties keep the earlier entry in
                        ' _GirderList.
                        If FindIndex = -1 Then
                            FindAngle = FindAngle1
                            FindIndex = idx
                        Else
                            If FindAngle > FindAngle1 Then
                                FindAngle = FindAngle1
                                FindIndex = idx
                            End If
                        End If
                    End If
                Next

                ' The stored value is a _List index, since every _GirderList entry is used to
                ' index _List.
                If FindIndex > -1 Then sGirder.GirderRAngleLeft = FindIndex

                ' The same search is repeated around the MaxPoint end; FindIndex and FindAngle are
                ' reset so the left result cannot carry over into the right.
                tP = sGirder.MaxPoint

                BoxMin1 = New Point3d(tP.X - 1, tP.Y - 1, tP.Z)
                BoxMax1 = New Point3d(tP.X + 1, tP.Y + 1, tP.Z)

                FindIndex = -1
                FindAngle = 0
                For Each idx As Integer In _GirderList
                    Dim FindGirder As _Girder = _List(idx)
                    If FindGirder.GetPointCount <= 2 AndAlso _
                        gfIsIntersectBoxLine(BoxMin1, BoxMax1, FindGirder.MinPoint, FindGirder.MaxPoint) Then
                        Dim diffAngle As Double = Math.Abs(StartAngle - FindGirder.Angle)
                        Dim FindAngle1 As Double
                        If diffAngle > 5 AndAlso diffAngle < 175 Then
                            FindAngle1 = Math.Abs(diffAngle - 90)
                        ElseIf diffAngle > 185 AndAlso diffAngle < 355 Then
                            FindAngle1 = Math.Abs(diffAngle - 270)
                        Else
                            Continue For
                        End If
                        If FindIndex = -1 Then
                            FindAngle = FindAngle1
                            FindIndex = idx
                        Else
                            If FindAngle > FindAngle1 Then
                                FindAngle = FindAngle1
                                FindIndex = idx
                            End If
                        End If
                    End If
                Next

                If FindIndex > -1 Then sGirder.GirderRAngleRight = FindIndex
            End Sub

            ''' <summary>
            ''' Looks beyond each end of sGirder for another girder and stores its index as
            ''' GirderLeft (past MinPoint) or GirderRight (past MaxPoint). A result of -1 leaves the
            ''' field as it was.
            ''' </summary>
            Private Sub FindGirderLeftRightSet(ByRef sGirder As _Girder)
                Dim tIndex As Integer = GetRefPolyline(sGirder.MinPoint, sGirder.MaxPoint, True)
                If tIndex > -1 Then sGirder.GirderLeft = tIndex

                tIndex = GetRefPolyline(sGirder.MinPoint, sGirder.MaxPoint, False)
                If tIndex > -1 Then sGirder.GirderRight = tIndex
            End Sub

            ''' <summary>
            ''' Returns the index of the first girder in _GirderList whose polyline touches a square
            ''' probe of half-width _FindOffsetGirderHalfWidth, centred _FindOffsetGirder past one
            ''' end, or -1. The answer follows list order, not distance, and no girder, sGirder
            ''' included, is excluded from the scan.
            ''' </summary>
            Private Function GetRefPolyline(ByRef sMinPoint As Point3d, ByRef sMaxPoint As Point3d, ByVal sIsLeft As Boolean) As Integer
                Dim TargetPoint As Point3d
                If sIsLeft Then
                    ' For the left side the direction runs from MaxPoint toward MinPoint, so
                    ' moving MinPoint along it puts the probe beyond the MinPoint end. The right
                    ' side mirrors this from MaxPoint.
                    Dim tAngle As Double = GetAngle(sMaxPoint, sMinPoint)
                    TargetPoint = gfGetMovePoint(sMinPoint, tAngle, _FindOffsetGirder)
                Else
                    Dim tAngle As Double = GetAngle(sMinPoint, sMaxPoint)
                    TargetPoint = gfGetMovePoint(sMaxPoint, tAngle, _FindOffsetGirder)
                End If

                Dim BoxMin As New Point3d(TargetPoint.X - _FindOffsetGirderHalfWidth, TargetPoint.Y - _FindOffsetGirderHalfWidth, TargetPoint.Z)
                Dim BoxMax As New Point3d(TargetPoint.X + _FindOffsetGirderHalfWidth, TargetPoint.Y + _FindOffsetGirderHalfWidth, TargetPoint.Z)
                For Each idx As Integer In _GirderList
                    Dim pArray() As Point3d = CType(_List(idx), _Girder).GetPointArray
                    ' tP1 starts at the first vertex and j starts at 0, so the first test pairs
                    ' that vertex with itself before the consecutive segments are checked.
                    Dim tP1 As Point3d = pArray(0)
                    For j As Integer = 0 To pArray.Length - 1
                        Dim tP2 As Point3d = pArray(j)
                        If gfIsIntersectBoxLine(BoxMin, BoxMax, tP1, tP2) Then
                            Return idx
                        End If
                        tP1 = tP2
                    Next
                Next
                Return -1
            End Function

            ''' <summary>
            ''' Rebuilds Girder.SlabList with the _List index of every slab that has a
            ''' GetCenterOnPointArray point whose 2x2 square is crossed by the girder's
            ''' MinPoint-MaxPoint segment.
            ''' </summary>
            Private Sub FindSlabSetByGirder(ByRef Girder As _Girder)
                With Girder
                    .SlabList = New List(Of Integer)
                    For Each idx As Integer In _SlabList
                        Dim pArray() As Point3d = CType(_List(idx), _Slab).GetCenterOnPointArray
                        For i As Integer = 0 To pArray.Length - 1
                            Dim tP1 As Point3d = pArray(i)
                            Dim BoxMin As New Point3d(tP1.X - 1, tP1.Y - 1, tP1.Z)
                            Dim BoxMinMaxY As New Point3d(tP1.X - 1, tP1.Y + 1, tP1.Z)
                            Dim BoxMax As New Point3d(tP1.X + 1, tP1.Y + 1, tP1.Z)
                            Dim BoxMaxMinY As New Point3d(tP1.X + 1, tP1.Y - 1, tP1.Z)
                            ' Each of the four square edges is tested separately against the
                            ' girder segment, so a hit needs the segment to cross an edge of the
                            ' square.
                            If gfIsIntersectLineLine(BoxMin, BoxMinMaxY, .MinPoint, .MaxPoint) OrElse _
                                gfIsIntersectLineLine(BoxMinMaxY, BoxMax, .MinPoint, .MaxPoint) OrElse _
                                gfIsIntersectLineLine(BoxMax, BoxMaxMinY, .MinPoint, .MaxPoint) OrElse _
                                gfIsIntersectLineLine(BoxMaxMinY, BoxMin, .MinPoint, .MaxPoint) Then
                                .SlabList.Add(idx)
                                ' Exit For stops at the first matching point, so a slab is added
                                ' at most once per girder.
                                Exit For
                            End If
                        Next
                    Next
                End With
            End Sub

            ''' <summary>
            ''' Rebuilds Pillar.SlabList with every slab for which IsIntersectLine reports a hit on
            ''' any of the four sides of the pillar's axis-aligned bounding rectangle. Each slab is
            ''' tested once, so none is added twice.
            ''' </summary>
            Private Sub FindSlabSetByPillar(ByRef Pillar As _Pillar)
                With Pillar
                    .SlabList = New List(Of Integer)
                    ' P1 and P2 are the other two rectangle corners (min X with max Y, max X with
                    ' min Y); both take MinPoint.Z.
                    Dim P1 As New Point3d(.MinPoint.X, .MaxPoint.Y, .MinPoint.Z)
                    Dim P2 As New Point3d(.MaxPoint.X, .MinPoint.Y, .MinPoint.Z)
                    For Each idx As Integer In _SlabList
                        Dim sSlab As _Slab = _List(idx)
                        If sSlab.IsIntersectLine(.MinPoint, P1) OrElse _
                            sSlab.IsIntersectLine(P1, .MaxPoint) OrElse _
                            sSlab.IsIntersectLine(.MaxPoint, P2) OrElse _
                            sSlab.IsIntersectLine(P2, .MinPoint) Then
                            .SlabList.Add(idx)
                        End If
                    Next
                End With
            End Sub

            ''' <summary>
            ''' For each item in _RealIndexList, calls MakeVarListSet on the item and on everything
            ''' linked to it (slabs, neighbouring girders, pillars, perpendicular girders or walls).
            ''' A link is followed only when set (SlabList not Nothing, index above -1), so the Find
            ''' routines must run first for the links to matter. An item reached through several
            ''' links is passed to MakeVarListSet once per link.
            ''' </summary>
            Private Sub MakeVarList()
                For Each idx As Integer In _RealIndexList
                    Dim sStruct1 As _StructItem = _List(idx)
                    Select Case sStruct1.StructType
                        Case _ENUM_STRUCTTYPE.Pillar
                            MakeVarListSet(sStruct1)
                            With CType(sStruct1, _Pillar)
                                If .SlabList IsNot Nothing Then
                                    For Each idx2 As Integer In .SlabList
                                        MakeVarListSet(_List(idx2))
                                    Next
                                End If
                            End With
                        Case _ENUM_STRUCTTYPE.Girder
                            MakeVarListSet(sStruct1)
                            With CType(sStruct1, _Girder)
                                If .SlabList IsNot Nothing Then
                                    For Each idx2 As Integer In .SlabList
                                        MakeVarListSet(_List(idx2))
                                    Next
                                End If
                                ' Besides its slabs, a girder can carry six index links, and each
                                ' one is skipped while it is -1.
                                If .GirderLeft > -1 Then
                                    MakeVarListSet(_List(.GirderLeft))
                                End If
                                If .GirderRight > -1 Then
                                    MakeVarListSet(_List(.GirderRight))
                                End If
                                If .PillarLeft > -1 Then
                                    MakeVarListSet(_List(.PillarLeft))
                                End If
                                If .PillarRight > -1 Then
                                    MakeVarListSet(_List(.PillarRight))
                                End If
                                If .GirderRAngleLeft > -1 Then
                                    MakeVarListSet(_List(.GirderRAngleLeft))
                                End If
                                If .GirderRAngleRight > -1 Then
                                    MakeVarListSet(_List(.GirderRAngleRight))
                                End If
                            End With
                        ' Slabs and other items have no links here and are processed alone.
                        Case _ENUM_STRUCTTYPE.Slab
                            MakeVarListSet(sStruct1)
                        Case _ENUM_STRUCTTYPE.Wall
                            MakeVarListSet(sStruct1)
                            With CType(sStruct1, _Wall)
                                If .PillarLeft > -1 Then
                                    MakeVarListSet(_List(.PillarLeft))
                                End If
                                If .PillarRight > -1 Then
                                    MakeVarListSet(_List(.PillarRight))
                                End If
                                If .WallRAngleLeft > -1 Then
                                    MakeVarListSet(_List(.WallRAngleLeft))
                                End If
                                If .WallRAngleRight > -1 Then
                                    MakeVarListSet(_List(.WallRAngleRight))
                                End If
                            End With
                        Case _ENUM_STRUCTTYPE.OtherItem
                            MakeVarListSet(sStruct1)
                    End Select
                Next
            End Sub

            ''' <summary>
            ''' Rebuilds _DeckLineList. For every girder with text and an LX entry in VarListHash,
            ''' it adds two lines parallel to the girder, half the adjusted LX length to either
            ''' side. It also raises _DeckDistanceMax to the largest half-width seen.
            ''' </summary>
            Private Sub MakeDeckLine()
                ' The LXDEFLECT file value is added to every girder's LX. An empty value counts as
                ' 0, and Val reads only the leading numeric part of the string.
                Dim sParam1 As String = ExtDict.GetFileValue("LXDEFLECT")
                If sParam1.Length = 0 Then sParam1 = "0"
                Dim dblDeflect As Double = Val(sParam1)
                Dim sVar_LX As String = "LX"

                _DeckLineList = New List(Of _DeckLine)
                For Each idx As Integer In _GirderList
                    With CType(_List(idx), _Girder)
                        If .Text Is Nothing OrElse .Text.Length = 0 Then Continue For
                        If .VarListHash Is Nothing OrElse Not .VarListHash.ContainsKey(sVar_LX) Then Continue For
                        Dim dLength As Decimal = Val(.VarListHash(sVar_LX))
                        dLength = dLength + dblDeflect
                        ' A girder is skipped when LX plus the deflection is zero or negative, so
                        ' a negative LXDEFLECT can drop short girders.
                        If dLength <= 0 Then Continue For
                        Dim dLengthCAD As Double = dLength * Unit.Length
                        ' Half-width is in drawing units, rounded to 4 decimals away from zero.
                        ' With a Unit.Length of 1, LX 3 plus deflection 1 gives 4 and a half-width
                        ' of 2.
                        Dim dDeckWidthHalf As Double = Math.Round(dLengthCAD / 2, 4, MidpointRounding.AwayFromZero)
                        If _DeckDistanceMax < dDeckWidthHalf Then _DeckDistanceMax = dDeckWidthHalf
                        ' dAngle_Left is the girder direction turned +90 and dAngle_Right its
                        ' opposite. The first line moves both girder ends half-width along
                        ' dAngle_Left; the second moves those points the full width back along
                        ' dAngle_Right, landing half-width on the other side. If GetAngle gives 0
                        ' for +X, girder (0,0)-(10,0) with half-width 2 yields (0,2)-(10,2) and
                        ' (0,-2)-(10,-2).
                        Dim dAngle_Left As Double = (GetAngle(.MinPoint, .MaxPoint) + 90) Mod 360
                        Dim dAngle_Right As Double = (dAngle_Left + 180) Mod 360
                        Dim sP1_Left As Point3d = gfGetMovePoint(.MinPoint, dAngle_Left, dDeckWidthHalf)
                        Dim sP1_Right As Point3d = gfGetMovePoint(.MaxPoint, dAngle_Left, dDeckWidthHalf)
                        Dim sP2_Left As Point3d = gfGetMovePoint(sP1_Left, dAngle_Right, dLengthCAD)
                        Dim sP2_Right As Point3d = gfGetMovePoint(sP1_Right, dAngle_Right, dLengthCAD)
                        _DeckLineList.Add(New _DeckLine(sP1_Left, sP1_Right))
                        _DeckLineList.Add(New _DeckLine(sP2_Left, sP2_Right))
                    End With
                Next
            End Sub

            ''' <summary>
            ''' A deck line counts for a slab when either endpoint lies inside it or IsIntersectTwo
            ''' reports the segment meeting it. The checks run in that order and stop at the first
            ''' true.
            ''' </summary>
            Private Function IsAvailableDeckLine(ByRef Slab As _Slab, ByRef DeckLine As _DeckLine) As Boolean
                If Slab.IsContain(DeckLine.Point1) Then
                    Return True
                ElseIf Slab.IsContain(DeckLine.Point2) Then
                    Return True
                ElseIf Slab.IsIntersectTwo(DeckLine.Point1, DeckLine.Point2) Then
                    Return True
                Else
                    Return False
                End If
            End Function

            ''' <summary>
            ''' Needs MakeDeckLine to have filled _DeckLineList and _DeckDistanceMax. For each slab
            ''' with non-blank text, computes DeckArea, DeckLong, DeckShort, DeckRectWidth and
            ''' DeckRectHeight from the deck-line outline. SlabSet_DeckDefault supplies them instead
            ''' when no outline forms or the outline is not smaller than the slab's Area.
            ''' </summary>
            Private Sub MakeDeckLineArea()
                Dim UCSSize As SolAreaBox = GetCADScreenSize(_Editor)
                ' Turns the largest half-width into a full width; each call doubles the stored
                ' value again.
                _DeckDistanceMax *= 2

                For Each idx As Integer In _SlabList
                    Dim WorkSlab As _Slab = _List(idx)
                    With WorkSlab
                        If .Text Is Nothing OrElse .Text.Trim.Length = 0 Then Continue For
                        ' Candidates are collected by walking _DeckLineList backwards, so
                        ' SortLineList holds them in reverse order, and GetNearDeckLine receives
                        ' them in that order.
                        Dim LineCount As Integer = WorkSlab.GetPointCount - 1
                        Dim SortLineList As New List(Of _DeckLine)
                        '슬라브와 배근선이 겹치는 선을 찾아라
                        For i As Integer = _DeckLineList.Count - 1 To 0 Step -1
                            Dim DeckLine As _DeckLine = _DeckLineList(i)
                            If IsAvailableDeckLine(WorkSlab, DeckLine) Then
                                SortLineList.Add(DeckLine)
                            End If
                        Next

                        'CAD명령 - 슬라브 상하좌우(Line) 라인을 만들어라. 슬라브 꼭지점 숫자와 동일하게 배근선 생성한다(arrDeckConsLine())
                        Dim arrDeckConsLine(LineCount) As _DeckLine '슬라브 사각형 만들기 - 사용선
                        ' One deck line is chosen per slab vertex, for the edge from the previous
                        ' vertex to this one; at zx = 0 both ends are the first vertex.
                        ' arrDeckConsLine has GetPointCount entries, indexed 0 to LineCount.
                        Dim arrSlabPoint() As Point3d = WorkSlab.GetPointArray
                        Dim dblWorkPoint As Point3d = arrSlabPoint(0)
                        For zx As Integer = 0 To LineCount
                            Dim dblWorkPoint2 As Point3d = arrSlabPoint(zx)
                            arrDeckConsLine(zx) = GetNearDeckLine(SortLineList, New _DeckLine(dblWorkPoint, dblWorkPoint2))
                            dblWorkPoint = dblWorkPoint2
                        Next

                        'CAD명령 - 교차점들을 찾아 슬라브 다각형을 만들어라
                        Dim arrDeckLinePoint As New List(Of Point3d)
                        ' Each chosen line is intersected, as an unbounded line, with the last
                        ' accepted one, starting from the final entry so the polygon wraps around.
                        ' BeforeLine advances only on a hit, so a line with no intersection
                        ' (Nothing) is skipped and the next is tried against the same predecessor.
                        Dim BeforeLine As _DeckLine = arrDeckConsLine(LineCount)
                        For zy As Integer = 0 To LineCount
                            Dim TargetLine As _DeckLine = arrDeckConsLine(zy)
                            Dim Interpoint As Point3d = gfGetIntersectBeamBeam(TargetLine.Point1, TargetLine.Point2, BeforeLine.Point1, BeforeLine.Point2)
                            If Not Interpoint = Nothing Then
                                BeforeLine = TargetLine
                                arrDeckLinePoint.Add(Interpoint) 'PLINE을 위한 교차점들 
                            End If
                        Next

                        ' Fewer than three intersection points cannot close a polygon, so the slab
                        ' falls back to its bounding-box values.
                        If arrDeckLinePoint.Count < 3 Then 'ssystem error로 PLINE 오류시. 시스템 오류
                            SlabSet_DeckDefault(WorkSlab)
                            Continue For
                        End If

                        ' Closes the intersection points into edges, beginning with last-to-first,
                        ' so DeckLineList_Slab has exactly one edge per point.
                        LineCount = arrDeckLinePoint.Count - 1
                        Dim DeckLineList_Slab As New List(Of _DeckLine) '슬라브 사각형 만들기
                        Dim beforePoint As Point3d = arrDeckLinePoint(LineCount) '이전점
                        For ii As Integer = 0 To LineCount
                            Dim zPoint As Point3d = arrDeckLinePoint(ii)
                            Dim zLine As New _DeckLine(beforePoint, zPoint)
                            DeckLineList_Slab.Add(zLine)
                            beforePoint = zPoint
                        Next

                        Dim SplitLine As List(Of _DeckLine) = GetDeckSourceSplitLine(DeckLineList_Slab)

                        ' Picks the split line first hit by a vertical segment from the slab's
                        ' insertion point, upward first, then downward. A result of -1 means
                        ' neither direction reached any line within the screen bounds.
                        Dim StartLineIndex As Integer = Me.GetStartLineIndex(SplitLine, WorkSlab.InsertPoint, UCSSize)
                        If StartLineIndex < 0 Then
                            SlabSet_DeckDefault(WorkSlab)
                            Continue For
                        End If

                        '배근선 4개의 정점을 자름
                        Dim StartLine As _DeckLine = SplitLine(StartLineIndex)
                        ' The trace starts at the left end of the start line: Point1 leads when
                        ' its X, rounded to 4 decimals, is smaller. Equal X values start from
                        ' Point2.
                        Dim isFind1 As Boolean
                        If Math.Round(StartLine.Point1.X, 4, MidpointRounding.AwayFromZero) < Math.Round(StartLine.Point2.X, 4, MidpointRounding.AwayFromZero) Then
                            isFind1 = True
                        Else
                            isFind1 = False
                        End If
                        Dim sPoint As List(Of Point3d) = Me.GetPointListTraceLine(SplitLine, StartLineIndex, isFind1) '배근선범위 만들기
                        Dim sPointCount As Integer = sPoint.Count
                        ' An empty or two-point trace means the outline did not close into a
                        ' polygon.
                        If sPointCount < 3 Then
                            SlabSet_DeckDefault(WorkSlab)
                            Continue For
                        End If

                        Dim arrPointPline(sPointCount - 1) As Point3d
                        sPoint.CopyTo(arrPointPline)

                        ' Long side: for a four-point outline, the longest of its four edges (the
                        ' loop covers 0-1, 1-2 and 2-3, and the seed covers 3-0). For any other
                        ' count, it is the larger side of the bounding box.
                        Dim dblLong As Double '장변
                        If sPointCount = 4 Then
                            dblLong = GetLineLength2d(arrPointPline(3), arrPointPline(0))
                            For ii As Integer = 0 To sPointCount - 2
                                Dim yLine As Double = GetLineLength2d(arrPointPline(ii), arrPointPline(ii + 1))
                                If dblLong < yLine Then dblLong = yLine
                            Next
                        Else
                            Dim MinPoint As Point3d
                            Dim MaxPoint As Point3d
                            gsSetPolylineMinMaxPoint(arrPointPline, MinPoint, MaxPoint)

                            Dim dx1 As Double = Math.Abs(MinPoint.X - MaxPoint.X)
                            Dim dy1 As Double = Math.Abs(MinPoint.Y - MaxPoint.Y)
                            If dx1 > dy1 Then
                                dblLong = dx1
                            Else
                                dblLong = dy1
                            End If
                        End If

                        Dim MinPoint2 As Point3d
                        Dim MaxPoint2 As Point3d
                        gsSetPolylineMinMaxPoint(arrPointPline, MinPoint2, MaxPoint2)
                        ' DeckRectWidth and DeckRectHeight are the outline's bounding box divided
                        ' by Unit.Length and rounded to 3 decimals.
                        .DeckRectWidth = Math.Round((MaxPoint2.X - MinPoint2.X) / Unit.Length, 3, MidpointRounding.AwayFromZero)
                        .DeckRectHeight = Math.Round((MaxPoint2.Y - MinPoint2.Y) / Unit.Length, 3, MidpointRounding.AwayFromZero)

                        ' Area comes from gfGetConvexPolygonArea over the traced points, divided
                        ' by Unit.Area. A traced 6x4 rectangle with unit factors of 1 gives
                        ' DeckArea 24, DeckLong 6 and DeckShort 24/6 = 4.
                        .DeckArea = Math.Round(gfGetConvexPolygonArea(arrPointPline) / Unit.Area, 3, MidpointRounding.AwayFromZero)

                        ' Deck values are kept only when the slab's Area exceeds DeckArea.
                        ' Otherwise SlabSet_DeckDefault overwrites all five fields, including the
                        ' width, height and area just set.
                        If .Area > .DeckArea Then
                            .DeckLong = Math.Round(dblLong / Unit.Length, 3, MidpointRounding.AwayFromZero)
                            .DeckShort = Math.Round(.DeckArea / .DeckLong, 3, MidpointRounding.AwayFromZero)
                        Else
                            SlabSet_DeckDefault(WorkSlab)
                        End If
                    End With
                Next
            End Sub

            ''' <summary>
            ''' Fills the deck fields from the slab's own bounding box and Area. DeckArea copies
            ''' Area, DeckLong is the larger box side, and DeckShort is DeckArea divided by
            ''' DeckLong. An 8x5 box with Area 40 and a Unit.Length of 1 gives DeckLong 8, DeckShort
            ''' 5, DeckRectWidth 8 and DeckRectHeight 5.
            ''' </summary>
            Private Sub SlabSet_DeckDefault(ByRef Slab As _Slab)
                Dim tSlab As _Slab = Slab
                Dim MinPoint As Point3d = Slab.GetMinPoint
                Dim MaxPoint As Point3d = Slab.GetMaxPoint
                Dim dx As Double = Math.Abs(MinPoint.X - MaxPoint.X)
                Dim dy As Double = Math.Abs(MinPoint.Y - MaxPoint.Y)
                Dim dblLong As Double
                If dx > dy Then
                    dblLong = dx
                Else
                    dblLong = dy
                End If

                tSlab.DeckArea = tSlab.Area
                tSlab.DeckLong = Math.Round(dblLong / Unit.Length, 3, MidpointRounding.AwayFromZero)
                tSlab.DeckShort = Math.Round(tSlab.DeckArea / tSlab.DeckLong, 3, MidpointRounding.AwayFromZero)
                tSlab.DeckRectWidth = Math.Round(dx / Unit.Length, 3, MidpointRounding.AwayFromZero)
                tSlab.DeckRectHeight = Math.Round(dy / Unit.Length, 3, MidpointRounding.AwayFromZero)
            End Sub

            ''' <summary>
            ''' Walks connected lines from LineList(StartLineIndex) and returns the visited vertices
            ''' in order, beginning with the start line's leading point, until a line ends back at
            ''' that point. At each shared vertex it takes the unused line with the smallest non-NaN
            ''' gfGetAngleArrow value, measured against the current line. Returns an empty list when
            ''' no continuing line is found.
            ''' </summary>
            Private Function GetPointListTraceLine( _
                ByRef LineList As List(Of _DeckLine), ByVal StartLineIndex As Integer, ByVal IsFindedPoint1 As Boolean) As List(Of Point3d)

                Dim CurrentLine As _DeckLine = LineList(StartLineIndex)
                Dim IndexEnd As Integer = LineList.Count - 1
                Dim Start1 As Point3d
                Dim End1 As Point3d
                If IsFindedPoint1 Then
                    Start1 = CurrentLine.Point1
                    End1 = CurrentLine.Point2
                Else
                    Start1 = CurrentLine.Point2
                    End1 = CurrentLine.Point1
                End If
                '끝점 범위
                Dim BoxMin As New Point3d(End1.X - 0.0001, End1.Y - 0.0001, End1.Z)
                Dim BoxMax As New Point3d(End1.X + 0.0001, End1.Y + 0.0001, End1.Z)
                ' UseLineList serves as a set of consumed line indexes. The start line is marked
                ' immediately so it cannot be picked again, and each pass consumes one line, so
                ' the loop ends within LineList.Count passes.
                Dim UseLineList As New Dictionary(Of Integer, Integer)
                Dim PointArray As New List(Of Point3d)
                PointArray.Add(Start1) '사용점
                UseLineList.Add(StartLineIndex, 0) '사용된 선

                Dim CurrentPoint As Point3d = Start1
                ' BoxMin2/BoxMax2 stay fixed around the starting point to detect closure, while
                ' BoxMin/BoxMax move to each new far end. Both use a 0.0001 tolerance so endpoints
                ' need not match exactly.
                Dim BoxMin2 As New Point3d(CurrentPoint.X - 0.0001, CurrentPoint.Y - 0.0001, CurrentPoint.Z)
                Dim BoxMax2 As New Point3d(CurrentPoint.X + 0.0001, CurrentPoint.Y + 0.0001, CurrentPoint.Z)
                Do
                    Dim FindAngle As Double = 0
                    Dim FindLineIndex As Integer = -1
                    For j2 As Integer = 0 To IndexEnd
                        If Not UseLineList.ContainsKey(j2) Then
                            Dim TestLine As _DeckLine = LineList(j2)
                            ' A line joins when one of its endpoints lies in the far-end box. Its
                            ' other endpoint gives the turn angle, and IsFindedPoint1 records
                            ' which end joined so the line can be oriented afterwards. Point2 is
                            ' examined only when Point1 misses.
                            If gfIsContainBoxPoint(BoxMin, BoxMax, TestLine.Point1) Then
                                Dim FindAngle1 As Double = gfGetAngleArrow(Start1, End1, TestLine.Point2)
                                ' Equals is used instead of = because NaN never compares equal
                                ' under =, while Double.Equals treats NaN as equal to NaN.
                                If Not FindAngle1.Equals(Double.NaN) Then
                                    If FindAngle = 0 Then
                                        FindAngle = FindAngle1
                                        FindLineIndex = j2
                                        IsFindedPoint1 = True

                                    Else
                                        If FindAngle > FindAngle1 Then
                                            FindAngle = FindAngle1
                                            FindLineIndex = j2
                                            IsFindedPoint1 = True

                                        End If
                                    End If
                                End If
                            ElseIf gfIsContainBoxPoint(BoxMin, BoxMax, TestLine.Point2) Then
                                Dim FindAngle1 As Double = gfGetAngleArrow(Start1, End1, TestLine.Point1)
                                If Not FindAngle1.Equals(Double.NaN) Then
                                    If FindAngle = 0 Then
                                        FindAngle = FindAngle1
                                        FindLineIndex = j2
                                        IsFindedPoint1 = False
                                    Else
                                        If FindAngle > FindAngle1 Then
                                            FindAngle = FindAngle1
                                            FindLineIndex = j2
                                            IsFindedPoint1 = False
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next

                    If FindLineIndex = -1 Then '검색안되면
                        Return New List(Of Point3d)
                    Else
                        ' The current line's far end is the shared vertex, so it is appended
                        ' before moving on. The new line is then oriented so Start1 sits at that
                        ' vertex.
                        PointArray.Add(End1)
                        UseLineList.Add(FindLineIndex, 0)
                        CurrentLine = LineList(FindLineIndex)
                        If IsFindedPoint1 Then
                            Start1 = CurrentLine.Point1
                            End1 = CurrentLine.Point2
                        Else
                            Start1 = CurrentLine.Point2
                            End1 = CurrentLine.Point1
                        End If

                        ' Closure: the new line's far end is back at the first point, which is
                        ' already in the list and so not added again. Starting along (0,0)-(10,0),
                        ' then (10,0)-(10,5), (10,5)-(0,5) and (0,5)-(0,0), the result is (0,0),
                        ' (10,0), (10,5), (0,5).
                        If gfIsContainBoxPoint(BoxMin2, BoxMax2, End1) Then
                            Exit Do
                        End If

                        BoxMin = New Point3d(End1.X - 0.0001, End1.Y - 0.0001, End1.Z)
                        BoxMax = New Point3d(End1.X + 0.0001, End1.Y + 0.0001, End1.Z)
                    End If
                Loop

                Return PointArray
            End Function

            ''' <summary>
            ''' Casts a vertical segment from BasePoint up to the screen's top edge and, if it hits
            ''' nothing, down to the bottom edge. Returns the index of the LineList entry whose
            ''' intersection lies nearest BasePoint in 2D, or -1.
            ''' </summary>
            Private Function GetStartLineIndex(ByRef LineList As List(Of _DeckLine), ByVal BasePoint As Point3d, ByRef ScreenSize As SolAreaBox) As Integer
                Dim WorkLine(1) As Point3d
                WorkLine(0) = New Point3d(BasePoint.X, ScreenSize.MaxPoint.Y, BasePoint.Z)
                WorkLine(1) = New Point3d(BasePoint.X, ScreenSize.MinPoint.Y, BasePoint.Z)
                For ii As Integer = 0 To 1
                    Dim NearLine As Double = 0
                    Dim NearLength As Double
                    Dim NearIndex As Integer
                    For i As Integer = 0 To LineList.Count - 1 '교차점 숫자-1 만큼
                        Dim pLine As _DeckLine = LineList(i)
                        Dim InsPoint As Point3d = gfGetIntersectLineLine(pLine.Point1, pLine.Point2, BasePoint, WorkLine(ii))
                        ' Nothing from gfGetIntersectLineLine means no intersection. The first hit
                        ' seeds the nearest distance, and later hits replace it only when strictly
                        ' closer.
                        If Not InsPoint = Nothing Then
                            NearLength = GetLineLength2d(BasePoint, InsPoint)
                            If NearLine = 0 Then
                                NearLine = NearLength
                                NearIndex = i
                            Else
                                If NearLine > NearLength Then
                                    NearLine = NearLength
                                    NearIndex = i
                                End If
                            End If
                        End If
                    Next
                    ' Upward hits win outright; the downward segment is tried only when the upward
                    ' pass recorded no positive distance.
                    If NearLine > 0 Then
                        Return NearIndex
                    End If
                Next
                Return -1
            End Function
        End Class
    End Class


End Namespace
