' Works out, for each wall and girder in the structure list, which walls, girders and pillars meet
' its two ends, and turns those neighbours into the half-widths and text labels stored on the
' element. Each end is probed with a square extending 1 unit each way in X and Y around MinPoint
' (the left side) or MaxPoint (the right side). Neighbours are found by walking the index lists
' _WallList, _GirderList and _PillarList and reading the elements from the shared _List, so every
' stored neighbour index is a position in _List. The Find...Set methods write contact indices and
' half-lengths that HD_Calc later combines into HDL, HDR and HD, so they must run first.
' IN_Calc_Wall and FindWallRAngleLeftRightSet rank candidates by angle, and the FindSol...Text
' overloads copy the first label text that falls on an element.
Imports Autodesk
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.RalriLia.SolCADCollection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms.LinkLabel

Namespace RalriLia
Partial Friend Class cCmd_MakeSanBlock

        Partial Private Class _StructList

            ''' <summary>
            ''' For each end of Wall, finds another wall that runs past that end rather than
            ''' stopping at it, choosing the one closest to perpendicular. Half of that wall's
            ''' ConstantWidth, divided by Common.AutoCad.Unit.Length and rounded, becomes RefInLeft
            ''' (MinPoint end) or RefInRight (MaxPoint end), and RefIn is their sum.
            ''' </summary>
            Private Sub IN_Calc_Wall(ByRef Wall As _Wall)
                Dim _Angle As Double
                ' Direction at right angles to Wall; a neighbour running along it meets Wall
                ' squarely. For example, Wall.Angle 30 gives 120.
                _Angle = (Wall.Angle + 90) Mod 360

                '------------------------------------------------
                With Wall
                    Dim mIndex As Integer = -1
                    ' Starts at 180, above any folded difference (which never exceeds 90), so the
                    ' first qualifying wall is always accepted.
                    Dim mAngleDif As Double = 180
                    Dim tAngleDif As Double
                    Dim minPD As Point3d
                    Dim maxPD As Point3d
                    ' Probe square of side 2 centred on MinPoint in X and Y, keeping the point's
                    ' Z.
                    minPD = New Point3d(.MinPoint.X - 1, .MinPoint.Y - 1, .MinPoint.Z)
                    maxPD = New Point3d(.MinPoint.X + 1, .MinPoint.Y + 1, .MinPoint.Z)

                    '------------------------------------------------
                    For Each myIndex In _WallList
                        With CType(_List(myIndex), _Wall)
                            ' Skips Wall itself by comparing ObjectId.
                            If Not .ObjectId.Equals(Wall.ObjectId) Then
                                If gfIsIntersectBoxLine(minPD, maxPD, .MinPoint, .MaxPoint) Then
                                    ' Both endpoint checks must fail, so a wall that merely ends
                                    ' at this corner is ignored; only a wall whose segment passes
                                    ' through the square counts.
                                    If Not gfIsContainBoxPoint(minPD, maxPD, .MinPoint) Then
                                        If Not gfIsContainBoxPoint(minPD, maxPD, .MaxPoint) Then
                                            With CType(_List(myIndex), _Wall)
                                                ' Folds the difference into 0..90 so that opposite
                                                ' directions count as the same line. With _Angle 90:
                                                ' other 270 gives 180 Mod 180 = 0, so 0; other 170
                                                ' gives 80, then Min(80, 100) = 80; other 45 gives
                                                ' 45.
                                                tAngleDif = Math.Abs(_Angle - .Angle) Mod 180
                                                tAngleDif = Math.Min(tAngleDif, 180 - tAngleDif)
                                                ' Strict less-than, so on a tie the wall earlier in
                                                ' _WallList is kept.
                                                If tAngleDif < mAngleDif Then
                                                    mAngleDif = tAngleDif
                                                    mIndex = myIndex
                                                End If
                                            End With
                                        End If
                                    End If

                                End If
                            End If
                        End With
                    Next

                    '------------------------------------------------
                    If mIndex = -1 Then
                        ' No wall passes through this end, so there is no inset on this side.
                        .RefInLeft = 0
                    Else
                        ' Rounded to three decimals with midpoints away from zero. For example,
                        ' ConstantWidth 250 with Unit.Length 1 gives 125.
                        .RefInLeft = Math.Round(CType(_List(mIndex), _Wall).ConstantWidth / 2 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    End If

                    '------------------------------------------------
                    mIndex = -1
                    mAngleDif = 180
                    minPD = New Point3d(.MaxPoint.X - 1, .MaxPoint.Y - 1, .MaxPoint.Z)
                    maxPD = New Point3d(.MaxPoint.X + 1, .MaxPoint.Y + 1, .MaxPoint.Z)
                    '------------------------------------------------
                    For Each myIndex In _WallList
                        With CType(_List(myIndex), _Wall)
                            If Not .ObjectId.Equals(Wall.ObjectId) Then
                                If gfIsIntersectBoxLine(minPD, maxPD, .MinPoint, .MaxPoint) Then
                                    If Not gfIsContainBoxPoint(minPD, maxPD, .MinPoint) Then
                                        If Not gfIsContainBoxPoint(minPD, maxPD, .MaxPoint) Then
                                            With CType(_List(myIndex), _Wall)
                                                tAngleDif = Math.Abs(_Angle - .Angle) Mod 180
                                                tAngleDif = Math.Min(tAngleDif, 180 - tAngleDif)
                                                If tAngleDif < mAngleDif Then
                                                    mAngleDif = tAngleDif
                                                    mIndex = myIndex
                                                End If
                                            End With
                                        End If
                                    End If

                                End If
                            End If
                        End With
                    Next
                    '------------------------------------------------
                    If mIndex = -1 Then
                        ' No wall passes through the MaxPoint end.
                        .RefInRight = 0
                    Else
                        .RefInRight = Math.Round(CType(_List(mIndex), _Wall).ConstantWidth / 2 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    End If
                    '------------------------------------------------
                    .RefIn = .RefInLeft + .RefInRight
                End With


            End Sub

            ''' <summary>
            ''' Sets each girder's and wall's per-side half-lengths from the contact fields written
            ''' by the Find...LeftRight...Set methods, so those must already have run on every
            ''' element. A pillar contact takes priority over a girder or wall contact, and a side
            ''' with neither gets 0. An index above -1 counts as a found contact.
            ''' </summary>
            Private Sub HD_Calc()
                For Each myIndex In _GirderList
                    With CType(_List(myIndex), _Girder)
                        ' For example, a girder whose left end touches a pillar with half-length
                        ' 300 and also a girder with half-length 150 gets HDL = 300.
                        If .PillarContactLeft > -1 Then
                            .HDL = .PillarContactLeftHalfLength
                        Else
                            If .GirderContactLeft > -1 Then
                                .HDL = .GirderContactLeftHalfLength
                            Else
                                .HDL = 0
                            End If

                        End If
                        If .PillarContactRight > -1 Then
                            .HDR = .PillarContactRightHalfLength
                        Else
                            If .GirderContactRight > -1 Then
                                .HDR = .GirderContactRightHalfLength
                            Else
                                .HDR = 0
                            End If
                        End If
                        ' Total across both ends, e.g. 300 + 0 = 300 when only the left end
                        ' touches something.
                        .HD = .HDL + .HDR
                    End With
                Next


                ' Same rule for walls, falling back to wall contacts instead of girder contacts.
                For Each myIndex In _WallList
                    With CType(_List(myIndex), _Wall)
                        If .PillarContactLeft > -1 Then
                            .HDL = .PillarContactLeftHalfLength
                        Else
                            If .WallContactLeft > -1 Then
                                .HDL = .WallContactLeftHalfLength
                            Else
                                .HDL = 0
                            End If

                        End If
                        If .PillarContactRight > -1 Then
                            .HDR = .PillarContactRightHalfLength
                        Else
                            If .WallContactRight > -1 Then
                                .HDR = .WallContactRightHalfLength
                            Else
                                .HDR = 0
                            End If
                        End If
                        .HD = .HDL + .HDR

                    End With
                Next

            End Sub
            ''' <summary>
            ''' Each FindSolE1Text overload copies, in upper case, the first text in _SolE1TextList
            ''' whose Position lies on the element; later matches are ignored, and with no match
            ''' TextE1 keeps its previous value. A slab tests the position with its own IsContain.
            ''' </summary>
            Private Sub FindSolE1Text(ByRef tSlab As _Slab)
                For Each mSolE1Text In _SolE1TextList
                    If tSlab.IsContain(mSolE1Text.Position) Then
                        tSlab.TextE1 = mSolE1Text.Text.ToUpper
                        Exit For
                    End If
                Next
            End Sub
            ''' <summary>
            ''' A pillar is tested against its MinPoint–MaxPoint box through
            ''' gfIsContainBoxPoint_Round; the corners are read once before the loop.
            ''' </summary>
            Private Sub FindSolE1Text(ByRef tPillar As _Pillar)
                Dim minP As Point3d = tPillar.MinPoint
                Dim maxP As Point3d = tPillar.MaxPoint
                For Each mSolE1Text In _SolE1TextList
                    If gfIsContainBoxPoint_Round(minP, maxP, mSolE1Text.Position) Then
                        tPillar.TextE1 = mSolE1Text.Text.ToUpper
                        Exit For
                    End If
                Next
            End Sub
            ''' <summary>
            ''' A wall accepts a text only where its IsOnPoint reports the position as lying on it.
            ''' </summary>
            Private Sub FindSolE1Text(ByRef tWall As _Wall)
                For Each mSolE1Text In _SolE1TextList
                    If tWall.IsOnPoint(mSolE1Text.Position) Then
                        tWall.TextE1 = mSolE1Text.Text.ToUpper
                        Exit For
                    End If
                Next
            End Sub
            ''' <summary>
            ''' Girders use IsOnPoint, in the same way as walls.
            ''' </summary>
            Private Sub FindSolE1Text(ByRef tGirder As _Girder)
                For Each mSolE1Text In _SolE1TextList
                    If tGirder.IsOnPoint(mSolE1Text.Position) Then
                        tGirder.TextE1 = mSolE1Text.Text.ToUpper
                        Exit For
                    End If
                Next
            End Sub

            ''' <summary>
            ''' Each FindSolWDText overload mirrors FindSolE1Text, reading _SolWDTextList into
            ''' TextWD, but keeps the text's case unchanged.
            ''' </summary>
            Private Sub FindSolWDText(ByRef tSlab As _Slab)
                For Each mSolWDText In _SolWDTextList
                    If tSlab.IsContain(mSolWDText.Position) Then
                        tSlab.TextWD = mSolWDText.Text
                        Exit For
                    End If
                Next
            End Sub
            ''' <summary>
            ''' As with E1 text, a pillar matches on its rounded bounding box.
            ''' </summary>
            Private Sub FindSolWDText(ByRef tPillar As _Pillar)
                Dim minP As Point3d = tPillar.MinPoint
                Dim maxP As Point3d = tPillar.MaxPoint

                For Each mSolWDText In _SolWDTextList
                    If gfIsContainBoxPoint_Round(minP, maxP, mSolWDText.Position) Then
                        tPillar.TextWD = mSolWDText.Text
                        Exit For
                    End If
                Next
            End Sub
            ''' <summary>
            ''' First text lying on the wall wins; with no match TextWD is unchanged.
            ''' </summary>
            Private Sub FindSolWDText(ByRef tWall As _Wall)
                For Each mSolWDText In _SolWDTextList
                    If tWall.IsOnPoint(mSolWDText.Position) Then
                        tWall.TextWD = mSolWDText.Text
                        Exit For
                    End If
                Next
            End Sub
            ''' <summary>
            ''' Same first-match rule for girders.
            ''' </summary>
            Private Sub FindSolWDText(ByRef tGirder As _Girder)
                For Each mSolWDText In _SolWDTextList
                    If tGirder.IsOnPoint(mSolWDText.Position) Then
                        tGirder.TextWD = mSolWDText.Text
                        Exit For
                    End If
                Next
            End Sub

            ''' <summary>
            ''' Records, for each end of Wall, the first other wall whose segment
            ''' gfIsIntersectBoxLine reports as meeting the probe square, together with half its
            ''' ConstantWidth. Unlike IN_Calc_Wall, there is no endpoint exclusion and no angle
            ''' ranking, so a wall sharing the corner also counts, and list order decides between
            ''' several candidates. With no match, the contact fields are left as they were.
            ''' </summary>
            Private Sub FindWallLeftRightWallSet(ByRef Wall As _Wall)
                With Wall
                    Dim minPD As Point3d
                    Dim maxPD As Point3d
                    '------------------------------------------------
                    minPD = New Point3d(.MinPoint.X - 1, .MinPoint.Y - 1, .MinPoint.Z)
                    maxPD = New Point3d(.MinPoint.X + 1, .MinPoint.Y + 1, .MinPoint.Z)
                    '------------------------------------------------
                    For Each myIndex In _WallList
                        With CType(_List(myIndex), _Wall)
                            If Not .ObjectId.Equals(Wall.ObjectId) Then

                                If gfIsIntersectBoxLine(minPD, maxPD, .MinPoint, .MaxPoint) Then
                                    ' myIndex comes from _WallList but indexes _List, so the
                                    ' stored value is a position in _List.
                                    Wall.WallContactLeft = myIndex
                                    ' Same scaling and rounding as in IN_Calc_Wall; HD_Calc reads
                                    ' this value when the left end has no pillar contact.
                                    Wall.WallContactLeftHalfLength = Math.Round(.ConstantWidth / 2 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                                    Exit For
                                End If
                            End If
                        End With
                    Next
                    '------------------------------------------------
                    minPD = New Point3d(.MaxPoint.X - 1, .MaxPoint.Y - 1, .MaxPoint.Z)
                    maxPD = New Point3d(.MaxPoint.X + 1, .MaxPoint.Y + 1, .MaxPoint.Z)
                    '------------------------------------------------
                    For Each myIndex In _WallList
                        With CType(_List(myIndex), _Wall)
                            If Not .ObjectId.Equals(Wall.ObjectId) Then
                                If gfIsIntersectBoxLine(minPD, maxPD, .MinPoint, .MaxPoint) Then
                                    Wall.WallContactRight = myIndex
                                    Wall.WallContactRightHalfLength = Math.Round(.ConstantWidth / 2 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                                    Exit For
                                End If

                            End If
                        End With
                    Next
                    '------------------------------------------------
                End With
            End Sub

            ''' <summary>
            ''' Same first-match search as FindWallLeftRightWallSet, run over _GirderList; the
            ''' results feed the girder's HDL and HDR in HD_Calc when no pillar contact exists.
            ''' </summary>
            Private Sub FindGirderLeftRightGirderSet(ByRef Girder As _Girder)
                With Girder
                    Dim minPD As Point3d
                    Dim maxPD As Point3d
                    '------------------------------------------------
                    minPD = New Point3d(.MinPoint.X - 1, .MinPoint.Y - 1, .MinPoint.Z)
                    maxPD = New Point3d(.MinPoint.X + 1, .MinPoint.Y + 1, .MinPoint.Z)
                    '------------------------------------------------
                    For Each myIndex In _GirderList
                        With CType(_List(myIndex), _Girder)
                            If Not .ObjectId.Equals(Girder.ObjectId) Then
                                If gfIsIntersectBoxLine(minPD, maxPD, .MinPoint, .MaxPoint) Then
                                    Girder.GirderContactLeft = myIndex
                                    Girder.GirderContactLeftHalfLength = Math.Round(.ConstantWidth / 2 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                                    Exit For
                                End If
                            End If
                        End With
                    Next
                    '------------------------------------------------
                    minPD = New Point3d(.MaxPoint.X - 1, .MaxPoint.Y - 1, .MaxPoint.Z)
                    maxPD = New Point3d(.MaxPoint.X + 1, .MaxPoint.Y + 1, .MaxPoint.Z)
                    '------------------------------------------------
                    For Each myIndex In _GirderList
                        With CType(_List(myIndex), _Girder)
                            If Not .ObjectId.Equals(Girder.ObjectId) Then
                                If gfIsIntersectBoxLine(minPD, maxPD, .MinPoint, .MaxPoint) Then
                                    ' Index into _List of the girder found at the MaxPoint end.
                                    Girder.GirderContactRight = myIndex
                                    Girder.GirderContactRightHalfLength = Math.Round(.ConstantWidth / 2 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                                    Exit For
                                End If
                            End If
                        End With
                    Next
                    '------------------------------------------------
                End With
            End Sub

            ''' <summary>
            ''' Returns True as soon as Point lies inside the MinPoint–MaxPoint box of any entry in
            ''' _Block_SolE1_List, and False when the list is empty or nothing contains it.
            ''' </summary>
            Private Function IsContainBlock(Point As Point3d) As Boolean
                For Each myBlock In _Block_SolE1_List
                    If gfIsContainBoxPoint(myBlock.MinPoint, myBlock.MaxPoint, Point) Then Return True
                Next
                Return False
            End Function
            ''' <summary>
            ''' Produces two separate results per end of Girder. PillarLeft and PillarRight come
            ''' from a pillar whose box contains the end point itself. PillarContactLeft and
            ''' PillarContactRight, with their half-lengths, come from a pillar whose outline edge
            ''' meets the probe square. HD_Calc reads only the contact fields.
            ''' </summary>
            Private Sub FindGirderLeftRightPillarSet(ByRef Girder As _Girder)
                With Girder
                    '------------------------------------------------
                    '------------------------------------------------
                    Dim tPoint As Point3d
                    tPoint = .MinPoint
                    For Each myIndex In _PillarList
                        With CType(_List(myIndex), _Pillar)
                            ' The first pillar containing the end decides, and the loop stops
                            ' either way. If that end also lies inside a SolE1 block, PillarLeft
                            ' is set to -1 instead of the index. With no containing pillar,
                            ' PillarLeft is unchanged.
                            If gfIsContainBoxPoint_Round(.MinPoint, .MaxPoint, tPoint) Then
                                If IsContainBlock(tPoint) Then
                                    Girder.PillarLeft = -1
                                    Exit For
                                Else
                                    Girder.PillarLeft = myIndex
                                    Exit For
                                End If
                            End If
                        End With
                    Next
                    '------------------------------------------------
                    '------------------------------------------------
                    tPoint = .MaxPoint
                    For Each myIndex In _PillarList
                        With CType(_List(myIndex), _Pillar)
                            ' Same rule at the MaxPoint end, writing PillarRight.
                            If gfIsContainBoxPoint_Round(.MinPoint, .MaxPoint, tPoint) Then
                                If IsContainBlock(tPoint) Then
                                    Girder.PillarRight = -1
                                    Exit For
                                Else
                                    Girder.PillarRight = myIndex
                                    Exit For
                                End If
                            End If
                        End With
                    Next
                    '------------------------------------------------
                    '------------------------------------------------
                    Dim minPD As Point3d
                    Dim maxPD As Point3d
                    '------------------------------------------------
                    minPD = New Point3d(.MinPoint.X - 1, .MinPoint.Y - 1, .MinPoint.Z)
                    maxPD = New Point3d(.MinPoint.X + 1, .MinPoint.Y + 1, .MinPoint.Z)
                    '------------------------------------------------
                    For Each myIndex In _PillarList
                        With CType(_List(myIndex), _Pillar)
                            ' Reset for each pillar, because IsContactPillar writes it only when
                            ' it returns True.
                            Dim mHalfLength As Double = 0
                            ' The first pillar with an edge meeting the square wins. Blocks are
                            ' not checked here, unlike for PillarLeft.
                            If IsContactPillar(minPD, maxPD, .MinPoint, .MaxPoint, mHalfLength) Then
                                Girder.PillarContactLeft = myIndex
                                Girder.PillarContactLeftHalfLength = mHalfLength
                                Exit For
                            End If
                        End With
                    Next
                    '------------------------------------------------
                    minPD = New Point3d(.MaxPoint.X - 1, .MaxPoint.Y - 1, .MaxPoint.Z)
                    maxPD = New Point3d(.MaxPoint.X + 1, .MaxPoint.Y + 1, .MaxPoint.Z)
                    '------------------------------------------------
                    For Each myIndex In _PillarList
                        With CType(_List(myIndex), _Pillar)
                            Dim mHalfLength As Double = 0
                            If IsContactPillar(minPD, maxPD, .MinPoint, .MaxPoint, mHalfLength) Then
                                Girder.PillarContactRight = myIndex
                                Girder.PillarContactRightHalfLength = mHalfLength
                                Exit For
                            End If
                        End With
                    Next
                    '------------------------------------------------
                End With
            End Sub


            ''' <summary>
            ''' Same two-part pillar search as FindGirderLeftRightPillarSet, applied to a wall; the
            ''' contact fields feed the wall's HDL and HDR in HD_Calc.
            ''' </summary>
            Private Sub FindWallLeftRightPillarSet(ByRef Wall As _Wall)
                With Wall
                    '------------------------------------------------
                    '------------------------------------------------
                    Dim tPoint As Point3d
                    tPoint = .MinPoint
                    For Each myIndex In _PillarList
                        With CType(_List(myIndex), _Pillar)
                            If gfIsContainBoxPoint_Round(.MinPoint, .MaxPoint, tPoint) Then
                                ' An end that lies inside a SolE1 block records -1 even though a
                                ' pillar contains it.
                                If IsContainBlock(tPoint) Then
                                    Wall.PillarLeft = -1
                                    Exit For
                                Else
                                    Wall.PillarLeft = myIndex
                                    Exit For
                                End If
                            End If

                        End With
                    Next
                    '------------------------------------------------
                    '------------------------------------------------
                    tPoint = .MaxPoint
                    For Each myIndex In _PillarList
                        With CType(_List(myIndex), _Pillar)
                            If gfIsContainBoxPoint_Round(.MinPoint, .MaxPoint, tPoint) Then
                                If IsContainBlock(tPoint) Then
                                    Wall.PillarRight = -1
                                    Exit For
                                Else
                                    Wall.PillarRight = myIndex
                                    Exit For
                                End If
                            End If
                        End With
                    Next
                    '------------------------------------------------
                    '------------------------------------------------
                    Dim minPD As Point3d
                    Dim maxPD As Point3d
                    '------------------------------------------------
                    minPD = New Point3d(.MinPoint.X - 1, .MinPoint.Y - 1, .MinPoint.Z)
                    maxPD = New Point3d(.MinPoint.X + 1, .MinPoint.Y + 1, .MinPoint.Z)
                    '------------------------------------------------
                    For Each myIndex In _PillarList
                        With CType(_List(myIndex), _Pillar)
                            Dim mHalfLength As Double = 0
                            ' The first pillar whose outline meets the square at the MinPoint end
                            ' sets the left contact and its half-length.
                            If IsContactPillar(minPD, maxPD, .MinPoint, .MaxPoint, mHalfLength) Then
                                Wall.PillarContactLeft = myIndex
                                Wall.PillarContactLeftHalfLength = mHalfLength
                                Exit For
                            End If
                        End With
                    Next
                    '------------------------------------------------
                    minPD = New Point3d(.MaxPoint.X - 1, .MaxPoint.Y - 1, .MaxPoint.Z)
                    maxPD = New Point3d(.MaxPoint.X + 1, .MaxPoint.Y + 1, .MaxPoint.Z)
                    '------------------------------------------------
                    For Each myIndex In _PillarList
                        With CType(_List(myIndex), _Pillar)
                            Dim mHalfLength As Double = 0
                            If IsContactPillar(minPD, maxPD, .MinPoint, .MaxPoint, mHalfLength) Then
                                Wall.PillarContactRight = myIndex
                                Wall.PillarContactRightHalfLength = mHalfLength
                                Exit For
                            End If
                        End With
                    Next
                    '------------------------------------------------
                End With
            End Sub
            ''' <summary>
            ''' Treats the pillar as an axis-aligned rectangle between its two corners and tests its
            ''' edges in the order left, top, right, bottom against the square. The first edge hit
            ''' returns True and sets HalfLength to half the pillar's extent across that edge. For
            ''' example, a pillar from (0,0) to (600,400) with Unit.Length 1 gives 300 for the x=0
            ''' or x=600 edge and 200 for the y=0 or y=400 edge. At a corner that touches two edges,
            ''' the earlier edge in that order wins. When False is returned, HalfLength is
            ''' untouched.
            ''' </summary>
            Private Function IsContactPillar(MinPoint As Point3d, MaxPoint As Point3d, PillarMinPoint As Point3d, PillarMaxPoint As Point3d, ByRef HalfLength As Double) As Boolean
                Dim tMinP As Point3d
                Dim tMaxP As Point3d
                '------------------------------------------------
                tMinP = PillarMinPoint
                ' Left edge: x = PillarMinPoint.X, running from the minimum Y to the maximum Y.
                tMaxP = New Point3d(PillarMinPoint.X, PillarMaxPoint.Y, PillarMinPoint.Z)
                If gfIsIntersectBoxLine(MinPoint, MaxPoint, tMinP, tMaxP) Then
                    ' Abs keeps the result positive even if the two corners are supplied in
                    ' reverse order.
                    HalfLength = Math.Round(Math.Abs((PillarMaxPoint.X - PillarMinPoint.X)) / 2 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Return True
                End If
                '------------------------------------------------
                tMinP = New Point3d(PillarMinPoint.X, PillarMaxPoint.Y, PillarMinPoint.Z)
                tMaxP = PillarMaxPoint
                If gfIsIntersectBoxLine(MinPoint, MaxPoint, tMinP, tMaxP) Then
                    HalfLength = Math.Round(Math.Abs((PillarMaxPoint.Y - PillarMinPoint.Y)) / 2 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Return True
                End If
                '------------------------------------------------
                tMinP = PillarMaxPoint
                tMaxP = New Point3d(PillarMaxPoint.X, PillarMinPoint.Y, PillarMinPoint.Z)
                If gfIsIntersectBoxLine(MinPoint, MaxPoint, tMinP, tMaxP) Then
                    HalfLength = Math.Round(Math.Abs((PillarMaxPoint.X - PillarMinPoint.X)) / 2 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Return True
                End If
                '------------------------------------------------
                tMinP = New Point3d(PillarMaxPoint.X, PillarMinPoint.Y, PillarMinPoint.Z)
                tMaxP = PillarMinPoint
                If gfIsIntersectBoxLine(MinPoint, MaxPoint, tMinP, tMaxP) Then
                    HalfLength = Math.Round(Math.Abs((PillarMaxPoint.Y - PillarMinPoint.Y)) / 2 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                    Return True
                End If
                '------------------------------------------------
                Return False
            End Function
            ''' <summary>
            ''' For each end of sWall, picks from the walls with at most two points whose segment
            ''' meets the probe square the one closest to perpendicular, and stores its _List index
            ''' in WallRAngleLeft (MinPoint end) or WallRAngleRight (MaxPoint end). Near-parallel
            ''' walls are skipped, which also excludes sWall itself, since its own difference is 0,
            ''' without an ObjectId check. With no candidate, the field keeps its previous value.
            ''' </summary>
            Private Sub FindWallRAngleLeftRightSet(ByRef sWall As _Wall)
                Dim _Angle As Double
                Dim tPoint As Point3d
                Dim minPD As Point3d
                Dim maxPD As Point3d
                Dim mIndex As Integer
                Dim mAngleDif As Double
                Dim tAngleDif As Double
                Dim tVal As Double
                '------------------------------------------------
                With sWall
                    '------------------------------------------------
                    _Angle = .Angle
                    tPoint = .MinPoint
                    minPD = New Point3d(tPoint.X - 1, tPoint.Y - 1, tPoint.Z)
                    maxPD = New Point3d(tPoint.X + 1, tPoint.Y + 1, tPoint.Z)
                    mIndex = -1
                    ' Only a starting value; the mIndex = -1 branch overwrites it with the first
                    ' candidate's difference.
                    mAngleDif = 0
                    '------------------------------------------------
                    For Each myIndex In _WallList
                        With CType(_List(myIndex), _Wall)
                            ' Walls with more than two points are skipped even when they touch the
                            ' end.
                            If .GetPointCount <= 2 Then
                                If gfIsIntersectBoxLine(minPD, maxPD, .MinPoint, .MaxPoint) Then
                                    '------------------------------------------------
                                    tVal = Math.Abs(_Angle - .Angle)
                                    ' A difference strictly between 5 and 175 is measured from 90,
                                    ' and one strictly between 185 and 355 is measured from 270;
                                    ' anything else is treated as parallel and skipped. Examples:
                                    ' 0 vs 92 gives 92, so 2; 10 vs 280 gives 270, so 0; 0 vs 178
                                    ' and 0 vs 180 are skipped.
                                    If tVal > 5 AndAlso tVal < 175 Then
                                        tAngleDif = Math.Abs(tVal - 90)
                                    ElseIf tVal > 185 AndAlso tVal < 355 Then
                                        tAngleDif = Math.Abs(tVal - 270)
                                    Else
                                        Continue For
                                    End If
                                    ' An mIndex of -1 marks that no candidate has been recorded
                                    ' yet.
                                    If mIndex = -1 Then
                                        mAngleDif = tAngleDif
                                        mIndex = myIndex
                                    Else
                                        ' Strict comparison, so on a tie the earlier wall in
                                        ' _WallList is kept.
                                        If mAngleDif > tAngleDif Then
                                            mAngleDif = tAngleDif
                                            mIndex = myIndex
                                        End If
                                    End If
                                    '------------------------------------------------
                                End If
                            End If
                        End With
                    Next
                    ' Written only when a candidate was found.
                    If mIndex > -1 Then .WallRAngleLeft = mIndex
                    '------------------------------------------------
                    tPoint = .MaxPoint
                    ' Probe square and search state are reset for the MaxPoint end.
                    minPD = New Point3d(tPoint.X - 1, tPoint.Y - 1, tPoint.Z)
                    maxPD = New Point3d(tPoint.X + 1, tPoint.Y + 1, tPoint.Z)
                    mIndex = -1
                    mAngleDif = 0
                    '------------------------------------------------
                    For Each myIndex In _WallList
                        With CType(_List(myIndex), _Wall)
                            If .GetPointCount <= 2 Then
                                If gfIsIntersectBoxLine(minPD, maxPD, .MinPoint, .MaxPoint) Then
                                    '------------------------------------------------
                                    tVal = Math.Abs(_Angle - .Angle)
                                    ' Same angle bands as the left end.
                                    If tVal > 5 AndAlso tVal < 175 Then
                                        tAngleDif = Math.Abs(tVal - 90)
                                    ElseIf tVal > 185 AndAlso tVal < 355 Then
                                        tAngleDif = Math.Abs(tVal - 270)
                                    Else
                                        Continue For
                                    End If
                                    If mIndex = -1 Then
                                        mAngleDif = tAngleDif
                                        mIndex = myIndex
                                    Else
                                        If mAngleDif > tAngleDif Then
                                            mAngleDif = tAngleDif
                                            mIndex = myIndex
                                        End If
                                    End If
                                    '------------------------------------------------
                                End If
                            End If
                        End With
                    Next

                    ' Written only when a candidate was found at the MaxPoint end.
                    If mIndex > -1 Then .WallRAngleRight = mIndex
                    '------------------------------------------------
                End With
                '------------------------------------------------
            End Sub

        End Class

    End Class
End Namespace
