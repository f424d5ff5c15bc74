' Works out how each girder and wall meets its neighbours at both ends, and from that sets its
' reference lengths (RefIn, RefOut, HD) and the E1 and WD labels placed on it. Every member is
' read from the shared _ItemList through the index lists for pillars, girders and walls. An end is
' tested either as its MinPoint or MaxPoint inside a pillar box, or as a 2 by 2 square around that
' point (±1 in X and Y). The Find…Set methods fill the contact indices and half-lengths that
' HD_Calc reads, and IN_Calc must run before OUT_Calc because OUT_Calc falls back to RefInLeft and
' RefInRight. Lengths are divided by Common.AutoCad.Unit.Length and rounded to three decimals,
' with halves rounded away from zero.
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia.SanInfo
Partial Friend Class WriteSolBoxPack

    'gbPillarRegExist 에서 옮김
    Private Sub OUT_Calc_Girder(ByRef Girder As _Girder)
        ' Sets the girder's outer lengths from the pillars its ends sit in. Each end point is
        ' tested against every pillar box using rounded containment, and the first pillar that
        ' holds the point gives the distance from that end to the pillar's StructLineCrossPoint.
        Dim Obj As _Girder = Girder
        Dim tIsFind As Boolean = False

        For Each Idx In _PillarIndexList
            Dim Pillar As _Pillar = _ItemList(Idx)
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(Pillar.MinPoint, Pillar.MaxPoint, Obj.MinPoint) Then
                tIsFind = True
                ' The distance is measured in 2D, so Z is ignored, then converted to units and
                ' rounded. For example, 450 drawing units with a Unit.Length of 1000 gives 0.45.
                Obj.RefOutLeft = Math.Round(Common.AutoCad.Geometry.GetLineLength2d(Obj.MinPoint, Pillar.StructLineCrossPoint) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                Exit For
            End If
        Next

        ' If no pillar holds this end, the outer value falls back to RefInLeft. IN_Calc_Girder
        ' must already have run for this girder, or this copies whatever RefInLeft held before.
        If tIsFind = False Then
            Obj.RefOutLeft = Obj.RefInLeft
        End If

        ' The flag is reset so the right-end search starts fresh. Without this, a hit at the left
        ' end would block the right-end fallback.
        tIsFind = False
        For Each Idx In _PillarIndexList
            Dim Pillar As _Pillar = _ItemList(Idx)
            ' Same test for the MaxPoint end. When pillar boxes overlap, the order of
            ' _PillarIndexList decides which pillar wins.
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(Pillar.MinPoint, Pillar.MaxPoint, Obj.MaxPoint) Then
                tIsFind = True
                Obj.RefOutRight = Math.Round(Common.AutoCad.Geometry.GetLineLength2d(Obj.MaxPoint, Pillar.StructLineCrossPoint) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                Exit For
            End If
        Next

        If tIsFind = False Then
            Obj.RefOutRight = Obj.RefInRight
        End If

        ' RefOut adds both ends. If only one end meets a pillar, it mixes a pillar distance with
        ' an inner fallback value.
        Obj.RefOut = Obj.RefOutLeft + Obj.RefOutRight
    End Sub

    Private Sub OUT_Calc_Wall(ByRef Wall As _Wall)
        ' Same rules as OUT_Calc_Girder, applied to a wall and checked against pillars only. Its
        ' fallbacks need IN_Calc_Wall to have filled RefInLeft and RefInRight first.
        Dim Obj As _Wall = Wall

        Dim tPointLeftMin As Point3d = New Point3d(Obj.MinPoint.X - 1, Obj.MinPoint.Y - 1, Obj.MinPoint.Z)
        Dim tPointLeftMax As Point3d = New Point3d(Obj.MinPoint.X + 1, Obj.MinPoint.Y + 1, Obj.MinPoint.Z)

        Dim tIsFind As Boolean = False
        For Each Idx In _PillarIndexList
            Dim Pillar As _Pillar = _ItemList(Idx)
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(Pillar.MinPoint, Pillar.MaxPoint, Obj.MinPoint) Then
                tIsFind = True
                Obj.RefOutLeft = Math.Round(Common.AutoCad.Geometry.GetLineLength2d(Obj.MinPoint, Pillar.StructLineCrossPoint) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                Exit For
            End If
        Next

        ' With no pillar at the MinPoint end, the wall keeps its inner left value as its outer
        ' left value.
        If tIsFind = False Then
            Obj.RefOutLeft = Obj.RefInLeft
        End If

        Dim tPointRightMin As Point3d = New Point3d(Obj.MaxPoint.X - 1, Obj.MaxPoint.Y - 1, Obj.MaxPoint.Z)
        Dim tPointRightMax As Point3d = New Point3d(Obj.MaxPoint.X + 1, Obj.MaxPoint.Y + 1, Obj.MaxPoint.Z)

        tIsFind = False
        For Each Idx In _PillarIndexList
            Dim Pillar As _Pillar = _ItemList(Idx)
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(Pillar.MinPoint, Pillar.MaxPoint, Obj.MaxPoint) Then
                tIsFind = True
                Obj.RefOutRight = Math.Round(Common.AutoCad.Geometry.GetLineLength2d(Obj.MaxPoint, Pillar.StructLineCrossPoint) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                Exit For
            End If
        Next

        If tIsFind = False Then
            Obj.RefOutRight = Obj.RefInRight
        End If

        Obj.RefOut = Obj.RefOutLeft + Obj.RefOutRight
    End Sub

    '쉬어 길이
    Private Sub IN_Calc_Girder(ByRef Girder As _Girder)
        ' Adding 90 gives the girder's perpendicular, and neighbours are scored against it, so the
        ' preferred neighbour is the one crossing closest to a right angle. For example, Angle 30
        ' gives 120.
        Dim tGirderAngle As Double = (Girder.Angle + 90.0) Mod 360

        Dim Obj As _Girder = Girder
#Region "Set Ref In Left"
        ' -1 means no neighbour was found. InLeftAngle starts at 180, which is above the folded
        ' maximum of 90, so the first real candidate always replaces it.
        Dim tLeftGirder As Integer = -1
        Dim InLeftAngle As Double = 180
        ' A 2 by 2 square centred on MinPoint, at the same Z, is the tolerance zone for the left
        ' end.
        Dim tPointLeftMin As Point3d = New Point3d(Obj.MinPoint.X - 1, Obj.MinPoint.Y - 1, Obj.MinPoint.Z)
        Dim tPointLeftMax As Point3d = New Point3d(Obj.MinPoint.X + 1, Obj.MinPoint.Y + 1, Obj.MinPoint.Z)
        For Each Idx In _GirderIndexList
            Dim tGirder As _Girder = _ItemList(Idx)
            ' The girder itself is skipped by ObjectId because its own line always passes through
            ' this square.
            If tGirder.ObjectId.Equals(Obj.ObjectId) = True Then Continue For

            ' A candidate must cross the square, but neither of its own end points may lie inside
            ' it. This excludes girders that merely end at the same point and keeps only those
            ' running through this end.
            If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(tPointLeftMin, tPointLeftMax, tGirder.MinPoint, tGirder.MaxPoint) = True Then
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(tPointLeftMin, tPointLeftMax, tGirder.MinPoint) = False AndAlso RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(tPointLeftMin, tPointLeftMax, tGirder.MaxPoint) = False Then
                    Dim tTempGirder As _Girder = _ItemList(Idx)
                    ' Folds the angle difference into 0 to 90, where 0 is best. With a
                    ' perpendicular of 120, a candidate at 35 gives 85, then Min(85, 95) = 85. A
                    ' candidate at 300 gives 180 Mod 180 = 0, so it counts as exactly
                    ' perpendicular to the girder.
                    Dim tDifferenceAngle As Double = Math.Abs(tGirderAngle - tTempGirder.Angle) Mod 180.0
                    tDifferenceAngle = Math.Min(tDifferenceAngle, 180.0 - tDifferenceAngle)
                    ' The comparison is strict, so on a tie the earlier index in _GirderIndexList
                    ' is kept.
                    If tDifferenceAngle < InLeftAngle Then
                        InLeftAngle = tDifferenceAngle
                        tLeftGirder = Idx
                    End If
                End If
            End If
        Next

        If tLeftGirder = -1 Then
            ' With no crossing girder at this end, the inner left length is zero.
            Obj.RefInLeft = 0.0
        Else
            ' RefInLeft is half of the chosen neighbour's ConstantWidth in units. For example, a
            ' width of 600 with a Unit.Length of 1000 gives 0.3.
            Obj.RefInLeft = Math.Round(CType(_ItemList(tLeftGirder), _Girder).ConstantWidth / 2.0 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
        End If

#End Region

#Region "Set Ref In Right"
        Dim tRightGirder As Integer = -1
        Dim InRightAngle As Double = 180
        ' Same search around MaxPoint for the right end, with its own best-angle tracker.
        Dim tPointRightMin As Point3d = New Point3d(Obj.MaxPoint.X - 1, Obj.MaxPoint.Y - 1, Obj.MaxPoint.Z)
        Dim tPointRightMax As Point3d = New Point3d(Obj.MaxPoint.X + 1, Obj.MaxPoint.Y + 1, Obj.MaxPoint.Z)
        For Each Idx In _GirderIndexList
            Dim tGirder As _Girder = _ItemList(Idx)
            If tGirder.ObjectId.Equals(Obj.ObjectId) = True Then Continue For

            If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(tPointRightMin, tPointRightMax, tGirder.MinPoint, tGirder.MaxPoint) = True Then
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(tPointRightMin, tPointRightMax, tGirder.MinPoint) = False AndAlso RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(tPointRightMin, tPointRightMax, tGirder.MaxPoint) = False Then
                    Dim tTempGirder As _Girder = _ItemList(Idx)
                    Dim tDifferenceAngle As Double = Math.Abs(tGirderAngle - tTempGirder.Angle) Mod 180.0
                    tDifferenceAngle = Math.Min(tDifferenceAngle, 180.0 - tDifferenceAngle)
                    If tDifferenceAngle < InRightAngle Then
                        InRightAngle = tDifferenceAngle
                        tRightGirder = Idx
                    End If
                End If
            End If
        Next
        If tRightGirder = -1 Then
            Obj.RefInRight = 0.0
        Else
            Obj.RefInRight = Math.Round(CType(_ItemList(tRightGirder), _Girder).ConstantWidth / 2.0 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
        End If

#End Region
        ' RefIn is the sum of both end half-widths, and it is 0 when neither end has a crossing
        ' girder.
        Obj.RefIn = Obj.RefInLeft + Obj.RefInRight
    End Sub

    Private Sub IN_Calc_Wall(ByRef Wall As _Wall)
        ' Same scoring as IN_Calc_Girder, but only other walls are candidates. tGirderAngle holds
        ' the wall's perpendicular here.
        Dim tGirderAngle As Double = (Wall.Angle + 90.0) Mod 360.0
        Dim Obj As _Wall = Wall
#Region "Set Ref In Left"
        Dim tLeftWall As Integer = -1
        Dim InLeftAngle As Double = 180
        Dim tPointLeftMin As Point3d = New Point3d(Obj.MinPoint.X - 1, Obj.MinPoint.Y - 1, Obj.MinPoint.Z)
        Dim tPointLeftMax As Point3d = New Point3d(Obj.MinPoint.X + 1, Obj.MinPoint.Y + 1, Obj.MinPoint.Z)
        For Each Idx In _WallIndexList
            Dim tWall As _Wall = _ItemList(Idx)
            If tWall.ObjectId.Equals(Obj.ObjectId) = True Then Continue For
            ' A wall counts only if its line crosses the end square and neither of its own ends
            ' lies in it.
            If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(tPointLeftMin, tPointLeftMax, tWall.MinPoint, tWall.MaxPoint) = True Then
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(tPointLeftMin, tPointLeftMax, tWall.MinPoint) = False AndAlso RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(tPointLeftMin, tPointLeftMax, tWall.MaxPoint) = False Then
                    Dim tTempWall As _Wall = _ItemList(Idx)
                    Dim tDifferenceAngle As Double = Math.Abs(tGirderAngle - tTempWall.Angle) Mod 180.0
                    tDifferenceAngle = Math.Min(tDifferenceAngle, 180.0 - tDifferenceAngle)
                    If tDifferenceAngle < InLeftAngle Then
                        InLeftAngle = tDifferenceAngle
                        tLeftWall = Idx
                    End If
                End If
            End If
        Next
        If tLeftWall = -1 Then
            Obj.RefInLeft = 0.0
        Else
            ' Half of the best-scoring wall's width, converted to units and rounded to three
            ' decimals.
            Obj.RefInLeft = Math.Round(CType(_ItemList(tLeftWall), _Wall).ConstantWidth / 2.0 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
        End If
#End Region

#Region "Set Ref In Right"
        Dim tRightWall As Integer = -1
        Dim InRightAngle As Double = 180
        ' Right end of the wall, tested the same way around MaxPoint.
        Dim tPointRightMin As Point3d = New Point3d(Obj.MaxPoint.X - 1, Obj.MaxPoint.Y - 1, Obj.MaxPoint.Z)
        Dim tPointRightMax As Point3d = New Point3d(Obj.MaxPoint.X + 1, Obj.MaxPoint.Y + 1, Obj.MaxPoint.Z)
        For Each Idx In _WallIndexList
            Dim tWall As _Wall = _ItemList(Idx)
            If tWall.ObjectId.Equals(Obj.ObjectId) = True Then Continue For
            If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(tPointRightMin, tPointRightMax, tWall.MinPoint, tWall.MaxPoint) = True Then
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(tPointRightMin, tPointRightMax, tWall.MinPoint) = False AndAlso RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(tPointRightMin, tPointRightMax, tWall.MaxPoint) = False Then
                    Dim tTempWall As _Wall = _ItemList(Idx)
                    Dim tDifferenceAngle As Double = Math.Abs(tGirderAngle - tTempWall.Angle) Mod 180.0
                    tDifferenceAngle = Math.Min(tDifferenceAngle, 180.0 - tDifferenceAngle)
                    If tDifferenceAngle < InRightAngle Then
                        InRightAngle = tDifferenceAngle
                        tRightWall = Idx
                    End If
                End If
            End If
        Next
        If tRightWall = -1 Then
            Obj.RefInRight = 0.0
        Else
            Obj.RefInRight = Math.Round(CType(_ItemList(tRightWall), _Wall).ConstantWidth / 2.0 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
        End If
#End Region
        ' RefIn adds the two end values, and either one may be 0.
        Obj.RefIn = Obj.RefInLeft + Obj.RefInRight
    End Sub

    '후타끼,(기둥과 접촉한 ) 데이터 읽기
    Private Sub HD_Calc()
        ' For every girder and wall, chooses each end's half-length. A pillar contact wins over a
        ' contact of the same kind, and with neither the value is 0. It reads the indices and
        ' half-lengths set by the Find…LeftRight…Set methods, so those must run first.
        Dim tGirder As _Girder
        For Each Idx In _GirderIndexList
            tGirder = _ItemList(Idx)
            ' An index above -1 means a contact was recorded. For example, PillarContactLeft -1
            ' and GirderContactLeft 7 with a half-length of 0.25 gives HDL 0.25.
            If tGirder.PillarContactLeft > -1 Then
                tGirder.HDL = tGirder.PillarContactLeftHalfLength
            ElseIf tGirder.GirderContactLeft > -1 Then
                tGirder.HDL = tGirder.GirderContactLeftHalfLength
            Else
                tGirder.HDL = 0.0
            End If

            If tGirder.PillarContactRight > -1 Then
                tGirder.HDR = tGirder.PillarContactRightHalfLength
            ElseIf tGirder.GirderContactRight > -1 Then
                tGirder.HDR = tGirder.GirderContactRightHalfLength
            Else
                tGirder.HDR = 0.0
            End If
            ' HD is the sum of both ends' half-lengths.
            tGirder.HD = tGirder.HDL + tGirder.HDR
        Next

        Dim tWall As _Wall
        ' Walls follow the same order of preference, using their WallContact fields instead of
        ' girder contacts.
        For Each Idx In _WallIndexList
            tWall = _ItemList(Idx)
            If tWall.PillarContactLeft > -1 Then
                tWall.HDL = tWall.PillarContactLeftHalfLength
            ElseIf tWall.WallContactLeft > -1 Then
                tWall.HDL = tWall.WallContactLeftHalfLength
            Else
                tWall.HDL = 0.0
            End If

            If tWall.PillarContactRight > -1 Then
                tWall.HDR = tWall.PillarContactRightHalfLength
            ElseIf tWall.WallContactRight > -1 Then
                tWall.HDR = tWall.WallContactRightHalfLength
            Else
                tWall.HDR = 0.0
            End If
            tWall.HD = tWall.HDL + tWall.HDR

        Next
    End Sub

#Region "E1 글자얻기"
    Private Sub FindSolE1Text(ByRef tSlab As _Slab)
        ' A slab uses its own IsContain test. The first E1 text whose position lies inside the
        ' slab is stored in upper case, and with no match TextE1 is left unchanged.
        For Each tText As _SolE1Text In _SolE1TextList
            If tSlab.IsContain(tText.Position) Then
                tSlab.TextE1 = tText.Text.ToUpper
                Return
            End If
        Next
    End Sub

    Private Sub FindSolE1Text(ByRef tPillar As _Pillar)
        ' A pillar uses rounded containment in its bounding box. Only the first matching text is
        ' taken.
        Dim MinPoint As Point3d = tPillar.MinPoint
        Dim MaxPoint As Point3d = tPillar.MaxPoint

        For Each tText As _SolE1Text In _SolE1TextList
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(MinPoint, MaxPoint, tText.Position) = True Then
                tPillar.TextE1 = tText.Text.ToUpper
                Exit For
            End If
        Next
    End Sub

    Private Sub FindSolE1Text(ByRef tWall As _Wall)
        For Each tText As _SolE1Text In _SolE1TextList
            ' Walls and girders use IsOnPoint, so the label's position must lie on the member
            ' itself.
            If tWall.IsOnPoint(tText.Position) = True Then
                tWall.TextE1 = tText.Text.ToUpper
                Exit For
            End If
        Next
    End Sub

    Private Sub FindSolE1Text(ByRef tGirder As _Girder)
        For Each tText As _SolE1Text In _SolE1TextList
            If tGirder.IsOnPoint(tText.Position) = True Then
                tGirder.TextE1 = tText.Text.ToUpper
                Exit For
            End If
        Next
    End Sub
#End Region

#Region "WD, "
    Private Sub FindSolWDText(ByRef tSlab As _Slab)
        ' WD texts are matched like E1 texts but stored exactly as written, with no case change.
        For Each tText As _SolWDText In _SolWDTextList
            If tSlab.IsContain(tText.Position) Then
                tSlab.TextWD = tText.Text
                Return
            End If
        Next
    End Sub

    Private Sub FindSolWDText(ByRef tPillar As _Pillar)
        Dim MinPoint As Point3d = tPillar.MinPoint
        Dim MaxPoint As Point3d = tPillar.MaxPoint

        For Each tText As _SolWDText In _SolWDTextList
            ' The pillar WD lookup uses the same rounded bounding-box test as its E1 lookup.
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(MinPoint, MaxPoint, tText.Position) = True Then
                tPillar.TextWD = tText.Text
                Exit For
            End If
        Next
    End Sub

    Private Sub FindSolWDText(ByRef tWall As _Wall)
        For Each tText As _SolWDText In _SolWDTextList
            If tWall.IsOnPoint(tText.Position) = True Then
                tWall.TextWD = tText.Text
                Exit For
            End If
        Next
    End Sub

    Private Sub FindSolWDText(ByRef tGirder As _Girder)
        For Each tText As _SolWDText In _SolWDTextList
            If tGirder.IsOnPoint(tText.Position) = True Then
                tGirder.TextWD = tText.Text
                Exit For
            End If
        Next
    End Sub
#End Region

    Private Sub FindWallLeftRightWallSet(ByRef Wall As _Wall)
        ' Records, for each end, the first other wall that crosses the ±1 square and half of that
        ' wall's width. Unlike IN_Calc_Wall, there is no angle preference and no exclusion of
        ' walls that end in the square, so a wall continuing end to end also counts. When nothing
        ' is found, the contact fields keep their earlier values.
        Dim Obj As _Wall = Wall

        Dim tPointLeftMin As Point3d = New Point3d(Obj.MinPoint.X - 1, Obj.MinPoint.Y - 1, Obj.MinPoint.Z)
        Dim tPointLeftMax As Point3d = New Point3d(Obj.MinPoint.X + 1, Obj.MinPoint.Y + 1, Obj.MinPoint.Z)
        For Each Idx In _WallIndexList
            Dim tWall As _Wall = _ItemList(Idx)
            If tWall.ObjectId.Equals(Obj.ObjectId) = True Then Continue For
            If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(tPointLeftMin, tPointLeftMax, tWall.MinPoint, tWall.MaxPoint) = True Then
                Obj.WallContactLeft = Idx
                ' The half-width is in units, rounded to three decimals. HD_Calc reads it when the
                ' wall has no pillar contact at this end.
                Obj.WallContactLeftHalfLength = Math.Round(CType(_ItemList(Idx), _Wall).ConstantWidth / 2.0 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Exit For
            End If
        Next

        ' The Left-named square is reused for the MaxPoint end, so every value set after this
        ' point belongs to the right side.
        tPointLeftMin = New Point3d(Obj.MaxPoint.X - 1, Obj.MaxPoint.Y - 1, Obj.MaxPoint.Z)
        tPointLeftMax = New Point3d(Obj.MaxPoint.X + 1, Obj.MaxPoint.Y + 1, Obj.MaxPoint.Z)
        For Each Idx In _WallIndexList
            Dim tWall As _Wall = _ItemList(Idx)
            If tWall.ObjectId.Equals(Obj.ObjectId) = True Then Continue For
            If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(tPointLeftMin, tPointLeftMax, tWall.MinPoint, tWall.MaxPoint) = True Then
                Obj.WallContactRight = Idx
                Obj.WallContactRightHalfLength = Math.Round(CType(_ItemList(Idx), _Wall).ConstantWidth / 2.0 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Exit For
            End If
        Next
    End Sub
    Private Sub FindGirderLeftRightGirderSet(ByRef Girder As _Girder)
        ' Girder version of the same first-hit search over _GirderIndexList. It sets
        ' GirderContactLeft and GirderContactRight and their half-widths, which HD_Calc reads.
        Dim Obj As _Girder = Girder

        Dim tPointLeftMin As Point3d = New Point3d(Obj.MinPoint.X - 1, Obj.MinPoint.Y - 1, Obj.MinPoint.Z)
        Dim tPointLeftMax As Point3d = New Point3d(Obj.MinPoint.X + 1, Obj.MinPoint.Y + 1, Obj.MinPoint.Z)

        For Each Idx In _GirderIndexList
            Dim tGirder As _Girder = _ItemList(Idx)
            If tGirder.ObjectId.Equals(Obj.ObjectId) = True Then Continue For
            If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(tPointLeftMin, tPointLeftMax, tGirder.MinPoint, tGirder.MaxPoint) = True Then
                Obj.GirderContactLeft = Idx
                Obj.GirderContactLeftHalfLength = Math.Round(CType(_ItemList(Idx), _Girder).ConstantWidth / 2.0 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Exit For
            End If
        Next

        ' The square is moved to MaxPoint for the right-end contact.
        tPointLeftMin = New Point3d(Obj.MaxPoint.X - 1, Obj.MaxPoint.Y - 1, Obj.MaxPoint.Z)
        tPointLeftMax = New Point3d(Obj.MaxPoint.X + 1, Obj.MaxPoint.Y + 1, Obj.MaxPoint.Z)
        For Each Idx In _GirderIndexList
            Dim tGirder As _Girder = _ItemList(Idx)
            If tGirder.ObjectId.Equals(Obj.ObjectId) = True Then Continue For
            If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(tPointLeftMin, tPointLeftMax, tGirder.MinPoint, tGirder.MaxPoint) = True Then
                Obj.GirderContactRight = Idx
                Obj.GirderContactRightHalfLength = Math.Round(CType(_ItemList(Idx), _Girder).ConstantWidth / 2.0 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Exit For
            End If
        Next
    End Sub

    Private Function IsContainBlock(ByVal Point As Point3d) As Boolean
        ' Uses plain, unrounded containment against each block in _Block_SolE1_List. It returns
        ' True at the first block holding the point, and False when none does or the list is
        ' empty.
        For Each tBlock As _Block In _Block_SolE1_List
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(tBlock.MinPoint, tBlock.MaxPoint, Point) = True Then Return True
        Next
        Return False
    End Function
    Private Sub FindGirderLeftRightPillarSet(ByRef Girder As _Girder)
        ' Fills two separate sets of fields. PillarLeft and PillarRight come from a pillar box
        ' that contains the end point. PillarContactLeft and PillarContactRight come from
        ' IsContactPillar, tested against the ±1 square.
        Dim Obj As _Girder = Girder
#Region "Pillar Left Right Set"
        Dim Point As Point3d = Obj.MinPoint
        For Each Idx In _PillarIndexList
            Dim tPillar As _Pillar = _ItemList(Idx)
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(tPillar.MinPoint, tPillar.MaxPoint, Point) = True Then
                ' If the end lies in a pillar and also inside an E1 block, PillarLeft is forced to
                ' -1 and the search stops, so the block cancels the pillar link. If no pillar
                ' contains the point, PillarLeft keeps its prior value.
                If IsContainBlock(Point) = True Then
                    Obj.PillarLeft = -1
                    Exit For
                Else
                    Obj.PillarLeft = Idx
                    Exit For
                End If

            End If
        Next

        Point = Obj.MaxPoint
        For Each Idx In _PillarIndexList
            Dim tPillar As _Pillar = _ItemList(Idx)
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(tPillar.MinPoint, tPillar.MaxPoint, Point) = True Then
                If IsContainBlock(Point) = True Then
                    Obj.PillarRight = -1
                    Exit For
                Else
                    Obj.PillarRight = Idx
                    Exit For
                End If
            End If
        Next
#End Region

#Region "PillarContactLeftRight"

        Dim tPointLeftMin As Point3d = New Point3d(Obj.MinPoint.X - 1, Obj.MinPoint.Y - 1, Obj.MinPoint.Z)
        Dim tPointLeftMax As Point3d = New Point3d(Obj.MinPoint.X + 1, Obj.MinPoint.Y + 1, Obj.MinPoint.Z)
        ' The contact search does not consult IsContainBlock, so a contact can be recorded even
        ' when PillarLeft was cleared to -1.
        For Each Idx In _PillarIndexList
            Dim tPillarLeft As _Pillar = _ItemList(Idx)
            Dim tHalfLength As Double = 0.0
            ' tHalfLength is reset to 0 for each pillar. Once IsContactPillar reports contact for
            ' the end square and the pillar box, the value left in tHalfLength becomes the contact
            ' half-length used by HD_Calc.
            If IsContactPillar(tPointLeftMin, tPointLeftMax, tPillarLeft.MinPoint, tPillarLeft.MaxPoint, tHalfLength) = True Then
                Obj.PillarContactLeft = Idx
                Obj.PillarContactLeftHalfLength = tHalfLength
                Exit For
            End If
        Next

        ' The square is recentred on MaxPoint for the right-end contact. The first pillar in index
        ' order that reports contact wins.
        tPointLeftMin = New Point3d(Obj.MaxPoint.X - 1, Obj.MaxPoint.Y - 1, Obj.MaxPoint.Z)
        tPointLeftMax = New Point3d(Obj.MaxPoint.X + 1, Obj.MaxPoint.Y + 1, Obj.MaxPoint.Z)
        For Each Idx In _PillarIndexList
            Dim tPillarLeft As _Pillar = _ItemList(Idx)
            Dim tHalfLength As Double = 0.0
            If IsContactPillar(tPointLeftMin, tPointLeftMax, tPillarLeft.MinPoint, tPillarLeft.MaxPoint, tHalfLength) = True Then
                Obj.PillarContactRight = Idx
                Obj.PillarContactRightHalfLength = tHalfLength
                Exit For
            End If
        Next

#End Region
    End Sub

    Private Sub FindWallLeftRightPillarSet(ByRef Wall As _Wall)
        ' Wall version with the same steps as FindGirderLeftRightPillarSet. An E1 block at an end
        ' clears PillarLeft or PillarRight, while the contact half-lengths are still taken from
        ' IsContactPillar.
        Dim Obj As _Wall = Wall
#Region "Pillar Left Right Set"
        Dim Point As Point3d = Obj.MinPoint
        For Each Idx In _PillarIndexList
            Dim tPillar As _Pillar = _ItemList(Idx)
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(tPillar.MinPoint, tPillar.MaxPoint, Point) = True Then
                If IsContainBlock(Point) = True Then
                    Obj.PillarLeft = -1
                    Exit For
                Else
                    Obj.PillarLeft = Idx
                    Exit For
                End If

            End If
        Next

        Point = Obj.MaxPoint
        For Each Idx In _PillarIndexList
            Dim tPillar As _Pillar = _ItemList(Idx)
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint_Round(tPillar.MinPoint, tPillar.MaxPoint, Point) = True Then
                If IsContainBlock(Point) = True Then
                    Obj.PillarRight = -1
                    Exit For
                Else
                    Obj.PillarRight = Idx
                    Exit For
                End If
            End If
        Next
#End Region

#Region "PillarContactLeftRight"

        Dim tPointLeftMin As Point3d = New Point3d(Obj.MinPoint.X - 1, Obj.MinPoint.Y - 1, Obj.MinPoint.Z)
        Dim tPointLeftMax As Point3d = New Point3d(Obj.MinPoint.X + 1, Obj.MinPoint.Y + 1, Obj.MinPoint.Z)
        For Each Idx In _PillarIndexList
            Dim tPillarLeft As _Pillar = _ItemList(Idx)
            Dim tHalfLength As Double = 0.0
            ' A successful contact stores the pillar index and the half-length IsContactPillar
            ' left in tHalfLength.
            If IsContactPillar(tPointLeftMin, tPointLeftMax, tPillarLeft.MinPoint, tPillarLeft.MaxPoint, tHalfLength) = True Then
                Obj.PillarContactLeft = Idx
                Obj.PillarContactLeftHalfLength = tHalfLength
                Exit For
            End If
        Next

        ' Right-end square around MaxPoint, searched the same way as the left end.
        tPointLeftMin = New Point3d(Obj.MaxPoint.X - 1, Obj.MaxPoint.Y - 1, Obj.MaxPoint.Z)
        tPointLeftMax = New Point3d(Obj.MaxPoint.X + 1, Obj.MaxPoint.Y + 1, Obj.MaxPoint.Z)
        For Each Idx In _PillarIndexList
            Dim tPillarLeft As _Pillar = _ItemList(Idx)
            Dim tHalfLength As Double = 0.0
            If IsContactPillar(tPointLeftMin, tPointLeftMax, tPillarLeft.MinPoint, tPillarLeft.MaxPoint, tHalfLength) = True Then
                Obj.PillarContactRight = Idx
                Obj.PillarContactRightHalfLength = tHalfLength
                Exit For
            End If
        Next

#End Region
    End Sub

End Class
End Namespace
