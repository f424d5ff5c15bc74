' Links structural members in a drawing to their neighbours by geometric tests, then works out
' deck dimensions for each slab. The linking methods store indices into _ItemList in fields such
' as WallRAngleLeft, GirderLeft and SlabList. MakeVarList then walks every item and calls
' MakeVarListSet on it and on each linked item, so the links must be filled first; it treats
' negative link values as no link. MakeDeckLine turns each girder's LX variable into two offset
' lines. MakeDeckLineArea, which must run after it, intersects those lines around each slab
' outline to get a deck polygon, and falls back to SlabSet_DeckDefault when no usable polygon
' comes out.
Namespace RalriLia.SanInfo
Partial Friend Class WriteSolBoxPack

    ''' <summary>
    ''' 기둥 상자 원의 중심과 교차 하는 상자를 찾아서 상자에 대한 기둥의 위치를 확인한다.
    ''' </summary>
    ''' <param name="MinPoint">상자 Min Point</param>
    ''' <param name="MaxPoint">상자 Max Point</param>
    ''' <param name="PillarMinPoint">기둥 상자 Min Point</param>
    ''' <param name="PillarMaxPoint">기둥 상자 Max Point</param>
    ''' <param name="HalfLength">원의 중심과 교차되어 있으면 기둥 상자의 길이를 절반으로 만들어서 구한다.</param>
    Private Function IsContactPillar(ByVal MinPoint As Autodesk.AutoCAD.Geometry.Point3d, ByVal MaxPoint As Autodesk.AutoCAD.Geometry.Point3d, ByVal PillarMinPoint As Autodesk.AutoCAD.Geometry.Point3d, ByVal PillarMaxPoint As Autodesk.AutoCAD.Geometry.Point3d, ByRef HalfLength As Double) As Boolean
        ' The pillar box's edges are tested in order: left (MinX, MinY up to MaxY), top, right,
        ' bottom. The first edge that crosses the box decides the result, and later edges are not
        ' tried. HalfLength is half the pillar's extent across the hit edge (X extent for the left
        ' and right edges, Y extent for top and bottom), divided by Unit.Length and rounded to 3
        ' places. For example, a 600-wide pillar with a divisor of 1000 gives 0.3. On False,
        ' HalfLength keeps the caller's value.
        If gfIsIntersectBoxLine(MinPoint, MaxPoint, PillarMinPoint, New Autodesk.AutoCAD.Geometry.Point3d(PillarMinPoint.X, PillarMaxPoint.Y, PillarMinPoint.Z)) = True Then
            HalfLength = Math.Round(Math.Abs(PillarMaxPoint.X - PillarMinPoint.X) / 2 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
            Return True
        End If
        ' Top edge, from the (MinX, MaxY) corner to PillarMaxPoint; every corner built here takes
        ' its Z from PillarMinPoint.
        If gfIsIntersectBoxLine(MinPoint, MaxPoint, New Autodesk.AutoCAD.Geometry.Point3d(PillarMinPoint.X, PillarMaxPoint.Y, PillarMinPoint.Z), PillarMaxPoint) = True Then
            HalfLength = Math.Round(Math.Abs(PillarMaxPoint.Y - PillarMinPoint.Y) / 2 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
            Return True
        End If
        ' Right edge, from PillarMaxPoint down to the (MaxX, MinY) corner.
        If gfIsIntersectBoxLine(MinPoint, MaxPoint, PillarMaxPoint, New Autodesk.AutoCAD.Geometry.Point3d(PillarMaxPoint.X, PillarMinPoint.Y, PillarMinPoint.Z)) = True Then
            HalfLength = Math.Round(Math.Abs(PillarMaxPoint.X - PillarMinPoint.X) / 2 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
            Return True
        End If
        ' Bottom edge, closing the loop back at PillarMinPoint.
        If gfIsIntersectBoxLine(MinPoint, MaxPoint, New Autodesk.AutoCAD.Geometry.Point3d(PillarMaxPoint.X, PillarMinPoint.Y, PillarMinPoint.Z), PillarMinPoint) = True Then
            HalfLength = Math.Round(Math.Abs(PillarMaxPoint.Y - PillarMinPoint.Y) / 2 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' For each end of the wall, finds the straight wall that meets it most nearly at a right
    ''' angle. Its _ItemList index goes in WallRAngleLeft (MinPoint end) or WallRAngleRight
    ''' (MaxPoint end). If no candidate qualifies, the field keeps its previous value.
    ''' </summary>
    Private Sub FindWallRAngleLeftRightSet(ByRef sWall As _Wall)
        Dim wAngle As Double = sWall.Angle
        Dim wPoint As Autodesk.AutoCAD.Geometry.Point3d = sWall.MinPoint
        ' A 2-by-2 probe square centred on the end point; a reference wall touches this end when
        ' its MinPoint–MaxPoint segment crosses the square.
        Dim wMinPoint As New Autodesk.AutoCAD.Geometry.Point3d(wPoint.X - 1, wPoint.Y - 1, wPoint.Z)
        Dim wMaxPoint As New Autodesk.AutoCAD.Geometry.Point3d(wPoint.X + 1, wPoint.Y + 1, wPoint.Z)

        Dim wIndex As Integer = -1
        Dim wMinValue As Double = 0

        For Each wRefIndex As Integer In _WallIndexList
            Dim wRefWall As _Wall = _ItemList(wRefIndex)
            ' Only walls with at most two points are compared, since only their MinPoint–MaxPoint
            ' segment is tested.
            If wRefWall.GetPointCount <= 2 Then
                If gfIsIntersectBoxLine(wMinPoint, wMaxPoint, wRefWall.MinPoint, wRefWall.MaxPoint) = True Then
                    ' Angles are compared as a plain difference in degrees. Differences of 5 or
                    ' less, 175 to 185, and 355 or more count as parallel and are skipped, so the
                    ' wall itself never qualifies. Otherwise the score is the distance from 90 or
                    ' 270. Example: with its own angle at 0, candidates at 92 and 265 score 2 and
                    ' 5, so the 92° wall wins. On a tie, the first one found stays.
                    Dim wComAngle As Double = Math.Abs(wAngle - wRefWall.Angle)
                    Dim wComValue As Double
                    If wComAngle > 5 AndAlso wComAngle < 175 Then
                        wComValue = Math.Abs(wComAngle - 90)
                    ElseIf wComAngle > 185 AndAlso wComAngle < 355 Then
                        wComValue = Math.Abs(wComAngle - 270)
                    Else
                        Continue For
                    End If
                    ' A wIndex of -1 marks that nothing has been chosen yet; after that, a lower
                    ' score replaces the current pick.
                    If wIndex = -1 Then
                        wMinValue = wComValue
                        wIndex = wRefIndex
                    Else
                        If wMinValue > wComValue Then
                            wMinValue = wComValue
                            wIndex = wRefIndex
                        End If
                    End If
                End If
            End If
        Next

        ' Assigned only when a candidate was found.
        If wIndex > -1 Then sWall.WallRAngleLeft = wIndex

        ' The same search is repeated around MaxPoint; wIndex and wMinValue are reset so the
        ' left-end result does not carry over.
        wPoint = sWall.MaxPoint
        wMinPoint = New Autodesk.AutoCAD.Geometry.Point3d(wPoint.X - 1, wPoint.Y - 1, wPoint.Z)
        wMaxPoint = New Autodesk.AutoCAD.Geometry.Point3d(wPoint.X + 1, wPoint.Y + 1, wPoint.Z)

        wIndex = -1
        wMinValue = 0

        For Each wRefIndex As Integer In _WallIndexList
            Dim wRefWall As _Wall = _ItemList(wRefIndex)
            If wRefWall.GetPointCount <= 2 Then
                If gfIsIntersectBoxLine(wMinPoint, wMaxPoint, wRefWall.MinPoint, wRefWall.MaxPoint) = True Then
                    Dim wComAngle As Double = Math.Abs(wAngle - wRefWall.Angle)
                    Dim wComValue As Double
                    If wComAngle > 5 AndAlso wComAngle < 175 Then
                        wComValue = Math.Abs(wComAngle - 90)
                    ElseIf wComAngle > 185 AndAlso wComAngle < 355 Then
                        wComValue = Math.Abs(wComAngle - 270)
                    Else
                        Continue For
                    End If
                    If wIndex = -1 Then
                        wMinValue = wComValue
                        wIndex = wRefIndex
                    Else
                        If wMinValue > wComValue Then
                            wMinValue = wComValue
                            wIndex = wRefIndex
                        End If
                    End If
                End If
            End If
        Next

        If wIndex > -1 Then sWall.WallRAngleRight = wIndex
    End Sub

    ''' <summary>
    ''' The same right-angle search as for walls, run over girders, filling GirderRAngleLeft and
    ''' GirderRAngleRight.
    ''' </summary>
    Private Sub FindGirderRAngleLeftRightSet(ByRef sGirder As _Girder)
        Dim wAngle As Double = sGirder.Angle
        Dim wPoint As Autodesk.AutoCAD.Geometry.Point3d = sGirder.MinPoint
        Dim wMinPoint As New Autodesk.AutoCAD.Geometry.Point3d(wPoint.X - 1, wPoint.Y - 1, wPoint.Z)
        Dim wMaxPoint As New Autodesk.AutoCAD.Geometry.Point3d(wPoint.X + 1, wPoint.Y + 1, wPoint.Z)

        Dim wIndex As Integer = -1
        Dim wMinValue As Double = 0

        ' Candidates come from _GirderIndexList, so girders are paired only with other girders.
        For Each wRefIndex As Integer In _GirderIndexList
            Dim wRefGirder As _Girder = _ItemList(wRefIndex)
            If wRefGirder.GetPointCount <= 2 Then
                If gfIsIntersectBoxLine(wMinPoint, wMaxPoint, wRefGirder.MinPoint, wRefGirder.MaxPoint) = True Then
                    Dim wComAngle As Double = Math.Abs(wAngle - wRefGirder.Angle)
                    Dim wComValue As Double
                    If wComAngle > 5 AndAlso wComAngle < 175 Then
                        wComValue = Math.Abs(wComAngle - 90)
                    ElseIf wComAngle > 185 AndAlso wComAngle < 355 Then
                        wComValue = Math.Abs(wComAngle - 270)
                    Else
                        Continue For
                    End If
                    If wIndex = -1 Then
                        wMinValue = wComValue
                        wIndex = wRefIndex
                    Else
                        If wMinValue > wComValue Then
                            wMinValue = wComValue
                            wIndex = wRefIndex
                        End If
                    End If
                End If
            End If
        Next

        ' Left end result, stored only when found.
        If wIndex > -1 Then sGirder.GirderRAngleLeft = wIndex

        ' Second pass around MaxPoint for the right end, with the running pick reset.
        wPoint = sGirder.MaxPoint
        wMinPoint = New Autodesk.AutoCAD.Geometry.Point3d(wPoint.X - 1, wPoint.Y - 1, wPoint.Z)
        wMaxPoint = New Autodesk.AutoCAD.Geometry.Point3d(wPoint.X + 1, wPoint.Y + 1, wPoint.Z)

        wIndex = -1
        wMinValue = 0

        For Each wRefIndex As Integer In _GirderIndexList
            Dim wRefGirder As _Girder = _ItemList(wRefIndex)
            If wRefGirder.GetPointCount <= 2 Then
                If gfIsIntersectBoxLine(wMinPoint, wMaxPoint, wRefGirder.MinPoint, wRefGirder.MaxPoint) = True Then
                    Dim wComAngle As Double = Math.Abs(wAngle - wRefGirder.Angle)
                    Dim wComValue As Double
                    If wComAngle > 5 AndAlso wComAngle < 175 Then
                        wComValue = Math.Abs(wComAngle - 90)
                    ElseIf wComAngle > 185 AndAlso wComAngle < 355 Then
                        wComValue = Math.Abs(wComAngle - 270)
                    Else
                        Continue For
                    End If
                    If wIndex = -1 Then
                        wMinValue = wComValue
                        wIndex = wRefIndex
                    Else
                        If wMinValue > wComValue Then
                            wMinValue = wComValue
                            wIndex = wRefIndex
                        End If
                    End If
                End If
            End If
        Next

        If wIndex > -1 Then sGirder.GirderRAngleRight = wIndex
    End Sub

    ''' <summary>
    ''' Looks past each end of the girder for another girder and stores the index found. GirderLeft
    ''' is the one beyond MinPoint and GirderRight the one beyond MaxPoint; each field is untouched
    ''' when nothing is found.
    ''' </summary>
    Private Sub FindGirderLeftRightSet(ByRef sGirder As _Girder)
        Dim wIndex As Integer = GetRefPolyline(sGirder.MinPoint, sGirder.MaxPoint, True)
        If wIndex > -1 Then sGirder.GirderLeft = wIndex

        wIndex = GetRefPolyline(sGirder.MinPoint, sGirder.MaxPoint, False)
        If wIndex > -1 Then sGirder.GirderRight = wIndex
    End Sub

    ''' <summary>
    ''' Builds a probe point by stepping _FindOffsetGirder along the girder's own direction beyond
    ''' the chosen end. For the left side the angle runs from MaxPoint to MinPoint, so the step
    ''' continues past MinPoint; for the right side it continues past MaxPoint. Returns the first
    ''' girder in _GirderIndexList order whose polyline crosses the probe square, not the nearest,
    ''' or -1.
    ''' </summary>
    Private Function GetRefPolyline(ByRef sMinPoint As Autodesk.AutoCAD.Geometry.Point3d, ByRef sMaxPoint As Autodesk.AutoCAD.Geometry.Point3d, ByVal sIsLeft As Boolean) As Integer
        Dim RMinPoint As Autodesk.AutoCAD.Geometry.Point3d
        If sIsLeft = True Then
            Dim wLeftAngle As Double = Common.AutoCad.Geometry.GetAngle(sMaxPoint, sMinPoint)
            RMinPoint = gfGetMovePoint(sMinPoint, wLeftAngle, _FindOffsetGirder)
        Else
            Dim wRightAngle As Double = Common.AutoCad.Geometry.GetAngle(sMinPoint, sMaxPoint)
            RMinPoint = gfGetMovePoint(sMaxPoint, wRightAngle, _FindOffsetGirder)
        End If
        ' A square of side 2 × _FindOffsetGirderHalfWidth around the probe; RMaxPoint holds its
        ' lower-left corner and RMinPoint2 its upper-right.
        Dim RMaxPoint As New Autodesk.AutoCAD.Geometry.Point3d(RMinPoint.X - _FindOffsetGirderHalfWidth, RMinPoint.Y - _FindOffsetGirderHalfWidth, RMinPoint.Z)
        Dim RMinPoint2 As New Autodesk.AutoCAD.Geometry.Point3d(RMinPoint.X + _FindOffsetGirderHalfWidth, RMinPoint.Y + _FindOffsetGirderHalfWidth, RMinPoint.Z)
        For Each wGirderIndex As Integer In _GirderIndexList
            Dim wGirder As _Girder = _ItemList(wGirderIndex)
            Dim RPoint() As Autodesk.AutoCAD.Geometry.Point3d = wGirder.GetPointArray
            ' Each consecutive pair of the girder's points is tested as a segment. Because wPoint1
            ' starts at RPoint(0), the first pass tests RPoint(0) against itself, and no segment
            ' from the last point back to the first is tested.
            Dim wPoint1 As Autodesk.AutoCAD.Geometry.Point3d = RPoint(0)
            For wIndex As Integer = 0 To RPoint.Length - 1
                Dim wPoint2 As Autodesk.AutoCAD.Geometry.Point3d = RPoint(wIndex)
                If gfIsIntersectBoxLine(RMaxPoint, RMinPoint2, wPoint1, wPoint2) Then
                    Return wGirderIndex
                End If
                wPoint1 = wPoint2
            Next
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Rebuilds the girder's SlabList from scratch. A slab is added when the girder's
    ''' MinPoint–MaxPoint segment crosses a 2-by-2 square around any point from that slab's
    ''' GetCenterOnPointArray.
    ''' </summary>
    Private Sub FindSlabSetByGirder(ByRef Girder As _Girder)
        With Girder
            .SlabList = New List(Of Integer)
            For Each wSlabIndex As Integer In _SlabIndexList
                Dim wSlab As _Slab = _ItemList(wSlabIndex)
                For Each wPoint As Autodesk.AutoCAD.Geometry.Point3d In wSlab.GetCenterOnPointArray
                    Dim wPoint1 As New Autodesk.AutoCAD.Geometry.Point3d(wPoint.X - 1, wPoint.Y - 1, wPoint.Z)
                    Dim wPoint2 As New Autodesk.AutoCAD.Geometry.Point3d(wPoint.X - 1, wPoint.Y + 1, wPoint.Z)
                    Dim wPoint3 As New Autodesk.AutoCAD.Geometry.Point3d(wPoint.X + 1, wPoint.Y + 1, wPoint.Z)
                    Dim wPoint4 As New Autodesk.AutoCAD.Geometry.Point3d(wPoint.X + 1, wPoint.Y - 1, wPoint.Z)
                    If gfIsIntersectLineLine(wPoint1, wPoint2, .MinPoint, .MaxPoint) OrElse gfIsIntersectLineLine(wPoint2, wPoint3, .MinPoint, .MaxPoint) OrElse gfIsIntersectLineLine(wPoint3, wPoint4, .MinPoint, .MaxPoint) OrElse gfIsIntersectLineLine(wPoint4, wPoint1, .MinPoint, .MaxPoint) Then
                        .SlabList.Add(wSlabIndex)
                        ' Exit For leaves only the point loop, so each slab is added at most once
                        ' and the search moves on to the next slab.
                        Exit For
                    End If
                Next
            Next
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the pillar's SlabList with every slab whose IsIntersectLine reports a hit for any
    ''' of the four edges of the pillar's box. wPoint1 and wPoint2 are the upper-left and
    ''' lower-right corners. The four tests are joined by OrElse in one If, so each slab is added at
    ''' most once.
    ''' </summary>
    Private Sub FindSlabSetByPillar(ByRef Pillar As _Pillar)
        With Pillar
            .SlabList = New List(Of Integer)
            Dim wPoint1 As New Autodesk.AutoCAD.Geometry.Point3d(.MinPoint.X, .MaxPoint.Y, .MinPoint.Z)
            Dim wPoint2 As New Autodesk.AutoCAD.Geometry.Point3d(.MaxPoint.X, .MinPoint.Y, .MinPoint.Z)
            For Each wSlabIndex As Integer In _SlabIndexList
                Dim wSlab As _Slab = _ItemList(wSlabIndex)
                If wSlab.IsIntersectLine(.MinPoint, wPoint1) _
                OrElse wSlab.IsIntersectLine(wPoint1, .MaxPoint) _
                OrElse wSlab.IsIntersectLine(.MaxPoint, wPoint2) _
                OrElse wSlab.IsIntersectLine(wPoint2, .MinPoint) Then
                    .SlabList.Add(wSlabIndex)
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Calls MakeVarListSet for every item in _ItemIndexList and then for the items linked to it.
    ''' For pillars that means their slabs. For girders it means slabs, neighbouring girders, end
    ''' pillars and right-angle girders. For walls it means end pillars and right-angle walls. A
    ''' Nothing SlabList is skipped. An item linked from several others is passed once per link as
    ''' well as once for itself.
    ''' </summary>
    Private Sub MakeVarList()
        For Each wIndex As Integer In _ItemIndexList
            Dim wItem As _StructItem = _ItemList(wIndex)
            ' Struct types not listed below get no MakeVarListSet call.
            Select Case wItem.StructType
                Case _ENUM_STRUCTTYPE.Pillar
                    MakeVarListSet(wItem)
                    Dim wPillar As _Pillar = wItem
                    If wPillar.SlabList IsNot Nothing Then
                        For Each wRefIndex As Integer In wPillar.SlabList
                            MakeVarListSet(_ItemList(wRefIndex))
                        Next
                    End If
                Case _ENUM_STRUCTTYPE.Girder
                    MakeVarListSet(wItem)
                    Dim wGirder As _Girder = wItem
                    If wGirder.SlabList IsNot Nothing Then
                        For Each wRefIndex As Integer In wGirder.SlabList
                            MakeVarListSet(_ItemList(wRefIndex))
                        Next
                    End If
                    If wGirder.GirderLeft > -1 Then
                        MakeVarListSet(_ItemList(wGirder.GirderLeft))
                    End If
                    If wGirder.GirderRight > -1 Then
                        MakeVarListSet(_ItemList(wGirder.GirderRight))
                    End If
                    If wGirder.PillarLeft > -1 Then
                        MakeVarListSet(_ItemList(wGirder.PillarLeft))
                    End If
                    If wGirder.PillarRight > -1 Then
                        MakeVarListSet(_ItemList(wGirder.PillarRight))
                    End If
                    If wGirder.GirderRAngleLeft > -1 Then
                        MakeVarListSet(_ItemList(wGirder.GirderRAngleLeft))
                    End If
                    If wGirder.GirderRAngleRight > -1 Then
                        MakeVarListSet(_ItemList(wGirder.GirderRAngleRight))
                    End If
                Case _ENUM_STRUCTTYPE.Slab
                    MakeVarListSet(wItem)
                Case _ENUM_STRUCTTYPE.Wall
                    MakeVarListSet(wItem)
                    Dim wWall As _Wall = wItem
                    If wWall.PillarLeft > -1 Then
                        MakeVarListSet(_ItemList(wWall.PillarLeft))
                    End If
                    If wWall.PillarRight > -1 Then
                        MakeVarListSet(_ItemList(wWall.PillarRight))
                    End If
                    If wWall.WallRAngleLeft > -1 Then
                        MakeVarListSet(_ItemList(wWall.WallRAngleLeft))
                    End If
                    If wWall.WallRAngleRight > -1 Then
                        MakeVarListSet(_ItemList(wWall.WallRAngleRight))
                    End If
                Case _ENUM_STRUCTTYPE.OtherItem
                    MakeVarListSet(wItem)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' For each girder with non-empty Text and an "LX" entry in VarListDict, adds two lines
    ''' parallel to it, one on each side at half the LX width. The list is recreated on every call,
    ''' but _DeckDistanceMax is only ever raised here, keeping the largest half width seen.
    ''' </summary>
    Private Sub MakeDeckLine()
        Dim wLX_VarName As String = "LX"
        _DeckLineList = New List(Of _DeckLine)
        For Each wGirderIndex As Integer In _GirderIndexList
            Dim wGirder As _Girder = _ItemList(wGirderIndex)
            If wGirder.Text IsNot Nothing AndAlso wGirder.Text.Length <> 0 AndAlso wGirder.VarListDict IsNot Nothing AndAlso wGirder.VarListDict.ContainsKey(wLX_VarName) Then
                ' Val reads the leading number of the text, so a non-numeric entry gives 0 and the
                ' total is just _LXDef. A total of 0 or less adds no lines.
                Dim LXDef As Decimal = Val(wGirder.VarListDict(wLX_VarName))
                LXDef += _LXDef
                If LXDef > 0 Then
                    Dim LXDef_Len As Double = CDbl(LXDef) * Common.AutoCad.Unit.Length

                    ' Example: LX of 0.4 plus an _LXDef of 0.2 gives 0.6. With a Unit.Length of
                    ' 1000 that is 600 drawing units and a half width of 300.
                    Dim wDistance As Double = Math.Round(LXDef_Len / 2, 4, MidpointRounding.AwayFromZero)
                    If _DeckDistanceMax < wDistance Then _DeckDistanceMax = wDistance

                    ' Angle1 is perpendicular to the girder. The first line is the girder moved
                    ' 300 (in the example) along Angle1. The second is that line moved the full
                    ' 600 back along Angle2, which leaves it 300 on the other side.
                    Dim wAngle1 As Double = (Common.AutoCad.Geometry.GetAngle(wGirder.MinPoint, wGirder.MaxPoint) + 90) Mod 360
                    Dim wAngle2 As Double = (wAngle1 + 180) Mod 360
                    Dim wMinPoint1 As Autodesk.AutoCAD.Geometry.Point3d = gfGetMovePoint(wGirder.MinPoint, wAngle1, wDistance)
                    Dim wMaxPoint1 As Autodesk.AutoCAD.Geometry.Point3d = gfGetMovePoint(wGirder.MaxPoint, wAngle1, wDistance)
                    Dim wMinPoint2 As Autodesk.AutoCAD.Geometry.Point3d = gfGetMovePoint(wMinPoint1, wAngle2, LXDef_Len)
                    Dim wMaxPoint2 As Autodesk.AutoCAD.Geometry.Point3d = gfGetMovePoint(wMaxPoint1, wAngle2, LXDef_Len)

                    _DeckLineList.Add(New _DeckLine(wMinPoint1, wMaxPoint1))
                    _DeckLineList.Add(New _DeckLine(wMinPoint2, wMaxPoint2))

                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' A deck line applies to a slab when either end point lies inside it or the segment crosses
    ''' it; the tests stop at the first that succeeds.
    ''' </summary>
    Private Function IsAvailableDeckLine(ByRef Slab As _Slab, ByRef DeckLine As _DeckLine) As Boolean
        If Slab.IsContain(DeckLine.Point1) Then
            Return True
        ElseIf Slab.IsContain(DeckLine.Point2) Then
            Return True
        ElseIf Slab.IsIntersectTwo(DeckLine.Point1, DeckLine.Point2) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Turns the largest half width from MakeDeckLine into a full width. MakeDeckLine must
    ''' therefore run first, and this method once per build, or the value is doubled again.
    ''' </summary>
    Private Sub MakeDeckLineArea()
        _DeckDistanceMax *= 2
        For Each wSlabIndex As Integer In _SlabIndexList
            Dim wSlab As _Slab = _ItemList(wSlabIndex)
            With wSlab
                ' Slabs with blank Text get no deck values from this method.
                If .Text IsNot Nothing AndAlso .Text.Trim.Length <> 0 Then
                    Dim wPointCount As Integer = .GetPointCount - 1
                    Dim wDeckLineList As New List(Of _DeckLine)

                    ' Collects the deck lines that touch this slab. The backward loop leaves them
                    ' in reverse order of _DeckLineList, and GetNearDeckLine receives them in that
                    ' order.
                    For wIndex As Integer = _DeckLineList.Count - 1 To 0 Step -1
                        Dim wDeckLine As _DeckLine = _DeckLineList(wIndex)
                        If IsAvailableDeckLine(wSlab, wDeckLine) Then
                            wDeckLineList.Add(wDeckLine)
                        End If
                    Next
                    ' One entry per slab point: GetNearDeckLine's pick for the edge ending at that
                    ' point. Since wPoint1 starts at rPoint(0), entry 0 is built from a
                    ' zero-length edge at the first point.
                    Dim array(wPointCount) As _DeckLine
                    Dim rPoint() As Autodesk.AutoCAD.Geometry.Point3d = .GetPointArray
                    Dim wPoint1 As Autodesk.AutoCAD.Geometry.Point3d = rPoint(0)
                    For wIndex As Integer = 0 To wPointCount
                        Dim wPoint2 As Autodesk.AutoCAD.Geometry.Point3d = rPoint(wIndex)
                        array(wIndex) = GetNearDeckLine(wDeckLineList, New _DeckLine(wPoint1, wPoint2))
                        wPoint1 = wPoint2
                    Next
                    Dim wList As New List(Of Autodesk.AutoCAD.Geometry.Point3d)
                    Dim wDeckLine1 As _DeckLine = array(wPointCount) '마지막 데크 선 길이 거리로 비교
                    ' Consecutive picked lines are intersected to get the deck polygon's corners,
                    ' starting with the last line against the first. Nothing for a Point3d is its
                    ' default value, so a default result counts as no intersection. In that case
                    ' wDeckLine1 is kept, the line is skipped, and the next line is intersected
                    ' with the last accepted one.
                    For wIndex As Integer = 0 To wPointCount
                        Dim wDeckLine2 As _DeckLine = array(wIndex)
                        Dim wResult As Autodesk.AutoCAD.Geometry.Point3d = gfGetIntersectBeamBeam(wDeckLine2.Point1, wDeckLine2.Point2, wDeckLine1.Point1, wDeckLine1.Point2)
                        If wResult <> Nothing Then
                            wDeckLine1 = wDeckLine2
                            wList.Add(wResult)
                        End If
                    Next

                    ' Fewer than three corners enclose no area, so the bounding-box defaults are
                    ' used instead.
                    If wList.Count < 3 Then
                        SlabSet_DeckDefault(wSlab)
                    Else
                        ' The corners are joined into closed segments, starting with the one from
                        ' the last corner back to the first, then passed to
                        ' GetDeckSourceSplitLine.
                        wPointCount = wList.Count - 1
                        Dim wDeckSourceLineList As New List(Of _DeckLine)
                        Dim wPoint3 As Autodesk.AutoCAD.Geometry.Point3d = wList(wPointCount)
                        For wIndex As Integer = 0 To wPointCount
                            Dim wPoint4 As Autodesk.AutoCAD.Geometry.Point3d = wList(wIndex)
                            wDeckSourceLineList.Add(New _DeckLine(wPoint3, wPoint4))
                            wPoint3 = wPoint4
                        Next
                        Dim wDeckSplitLineList As List(Of _DeckLine) = GetDeckSourceSplitLine(wDeckSourceLineList)
                        ' GetStartLineIndex picks a starting line using the slab's InsertPoint and
                        ' _ScreenSize; a negative index means none was found and defaults are
                        ' used.
                        Dim wStartIndex As Integer = GetStartLineIndex(wDeckSplitLineList, .InsertPoint, _ScreenSize)
                        If wStartIndex < 0 Then
                            SlabSet_DeckDefault(wSlab)
                        Else
                            Dim wDeckLineX As _DeckLine = wDeckSplitLineList(wStartIndex)
                            ' True only when the start line runs toward increasing X after
                            ' rounding both ends to 4 places. A vertical line, or one running
                            ' toward smaller X, gives False. The flag steers
                            ' GetPointListTraceLine.
                            Dim wIsDeckAzisX As Boolean = Math.Round(wDeckLineX.Point1.X, 4, MidpointRounding.AwayFromZero) < Math.Round(wDeckLineX.Point2.X, 4, MidpointRounding.AwayFromZero)
                            Dim wPointList As List(Of Autodesk.AutoCAD.Geometry.Point3d) = GetPointListTraceLine(wDeckSplitLineList, wStartIndex, wIsDeckAzisX)
                            Dim wPointCount2 As Integer = wPointList.Count
                            If wPointCount2 < 3 Then
                                SlabSet_DeckDefault(wSlab)
                            Else
                                Dim wPoint(wPointCount2 - 1) As Autodesk.AutoCAD.Geometry.Point3d
                                wPointList.CopyTo(wPoint)

                                Dim wDectLingth As Double
                                ' For a four-point outline the long length is the longest of its
                                ' four sides, including the closing side from point 3 to point 0.
                                ' For any other count it is the larger side of the outline's
                                ' bounding box.
                                If wPointCount2 = 4 Then '사각형일 때 
                                    wDectLingth = Common.AutoCad.Geometry.GetLineLength2d(wPoint(3), wPoint(0))
                                    For wIndex As Integer = 0 To wPointCount2 - 2
                                        Dim wLingth As Double = Common.AutoCad.Geometry.GetLineLength2d(wPoint(wIndex), wPoint(wIndex + 1))
                                        If wDectLingth < wLingth Then wDectLingth = wLingth
                                    Next
                                Else
                                    Dim wMinPoint As Autodesk.AutoCAD.Geometry.Point3d
                                    Dim wMaxPoint As Autodesk.AutoCAD.Geometry.Point3d
                                    gsSetPolylineMinMaxPoint(wPoint, wMinPoint, wMaxPoint)
                                    Dim wWidth As Double = Math.Abs(wMinPoint.X - wMaxPoint.X)
                                    Dim wHeight As Double = Math.Abs(wMinPoint.Y - wMaxPoint.Y)
                                    wDectLingth = If(wWidth > wHeight, wWidth, wHeight)
                                End If

                                Dim wMinPoint2 As Autodesk.AutoCAD.Geometry.Point3d
                                Dim wMaxPoint2 As Autodesk.AutoCAD.Geometry.Point3d
                                ' DeckRectWidth and DeckRectHeight are the traced outline's
                                ' bounding box in Unit.Length units, rounded to 3 places.
                                gsSetPolylineMinMaxPoint(wPoint, wMinPoint2, wMaxPoint2)
                                .DeckRectWidth = Math.Round((wMaxPoint2.X - wMinPoint2.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                                .DeckRectHeight = Math.Round((wMaxPoint2.Y - wMinPoint2.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                                ' DeckArea is the convex-polygon area over Unit.Area. Only when
                                ' the slab's Area exceeds it are DeckLong and DeckShort set, with
                                ' DeckShort as area over long side. Example: a 6000 by 3000
                                ' rectangle with divisors 1000 and 1000000 gives DeckArea 18,
                                ' DeckLong 6 and DeckShort 3. Otherwise SlabSet_DeckDefault
                                ' overwrites all five deck values, including the ones just set.
                                .DeckArea = Math.Round(gfGetConvexPolygonArea(wPoint) / Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero)
                                If .Area > .DeckArea Then
                                    .DeckLong = Math.Round((wDectLingth) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                                    .DeckShort = Math.Round(.DeckArea / .DeckLong, 3, MidpointRounding.AwayFromZero)
                                Else
                                    SlabSet_DeckDefault(wSlab)
                                End If
                            End If
                        End If
                    End If
                End If
            End With
        Next
    End Sub

    ''' <summary>
    ''' Fallback that fills the deck values from the slab's own bounding box. DeckArea is the slab's
    ''' Area unchanged, DeckLong the longer box side over Unit.Length, DeckShort the area over
    ''' DeckLong, and DeckRectWidth and DeckRectHeight the box sides. Example: an 8000 by 5000 box
    ''' with a divisor of 1000 and an Area of 36 gives DeckLong 8 and DeckShort 4.5.
    ''' </summary>
    Private Sub SlabSet_DeckDefault(ByRef Slab As _Slab)
        With Slab
            Dim wMinPoint As Autodesk.AutoCAD.Geometry.Point3d = Slab.GetMinPoint
            Dim wMaxPoint As Autodesk.AutoCAD.Geometry.Point3d = Slab.GetMaxPoint
            Dim wWidth As Double = Math.Abs(wMinPoint.X - wMaxPoint.X)
            Dim wHeight As Double = Math.Abs(wMinPoint.Y - wMaxPoint.Y)
            Dim wLength As Double = If(wWidth > wHeight, wWidth, wHeight)
            .DeckArea = .Area
            .DeckLong = Math.Round(wLength / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
            .DeckShort = Math.Round(.DeckArea / .DeckLong, 3, MidpointRounding.AwayFromZero)
            .DeckRectWidth = Math.Round(wWidth / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
            .DeckRectHeight = Math.Round(wHeight / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
        End With
    End Sub

End Class
End Namespace
