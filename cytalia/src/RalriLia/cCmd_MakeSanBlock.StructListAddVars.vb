' Builds the extra variables that each structural item carries, alongside geometry helpers that
' split deck lines at their crossings and pick the deck line nearest to a slab edge.
' MakeAddVarList walks _RealIndexList and dispatches on StructType to per-type builders, then
' appends the derived TLENGTH/TAREA values and sorts each item's AddVarList. The Pillar and Girder
' builders read polylines through _Trans, gather temporary entries sorted by layer, and convert
' them with GetAddVarByAddValue. They then merge the results into the item's VarListHash.
' MakeVarListSet must have created VarListHash for an item before these builders run, because they
' read and add to it without creating it.
Imports C1.Win.C1FlexGrid
Imports cytalia.Sol
Imports cytalia.Common.AutoCad.Geometry
Imports cytalia.RalriLia.cCmd_MakeSanBlock
Imports Geometry = cytalia.Common.AutoCad.Geometry

Namespace RalriLia
Partial Class cCmd_MakeSanBlock
    Partial Private Class _StructList

        ''' <summary>
        ''' Splits every deck line at the points where it meets the other deck lines and returns the
        ''' pieces as new _DeckLine objects. Each unordered pair is tested once (J2 starts after
        ''' J1), and a crossing is recorded on both lines. CrossPointList is appended to, never
        ''' reset, so any points it already held also take part in the split.
        ''' </summary>
        Private Function GetDeckSourceSplitLine(ByRef DeckSourceList As List(Of _DeckLine)) As List(Of _DeckLine)
            Dim List As New List(Of _DeckLine)
            Dim DeckSpanItemSource As _DeckLine
            Dim DeckSpanItemSource2 As _DeckLine
            For J1 As Integer = 0 To DeckSourceList.Count - 1
                DeckSpanItemSource = DeckSourceList(J1)
                For J2 As Integer = J1 + 1 To DeckSourceList.Count - 1
                    DeckSpanItemSource2 = DeckSourceList(J2)
                    Dim CrossPoint As New Autodesk.AutoCAD.Geometry.Point3d
                    ' Endpoint boxes are checked before the true intersection, in this fixed
                    ' order, and the first hit wins. When two lines meet near an endpoint, the
                    ' stored endpoint itself becomes the crossing, so both lines receive an
                    ' identical point rather than a computed one.
                    If gfIsIntersectBoxLine(DeckSpanItemSource.Point1MinPoint, DeckSpanItemSource.Point1MaxPoint, DeckSpanItemSource2.Point1, DeckSpanItemSource2.Point2) Then
                        CrossPoint = DeckSpanItemSource.Point1
                    ElseIf gfIsIntersectBoxLine(DeckSpanItemSource.Point2MinPoint, DeckSpanItemSource.Point2MaxPoint, DeckSpanItemSource2.Point1, DeckSpanItemSource2.Point2) Then
                        CrossPoint = DeckSpanItemSource.Point2
                    ElseIf gfIsIntersectBoxLine(DeckSpanItemSource2.Point1MinPoint, DeckSpanItemSource2.Point1MaxPoint, DeckSpanItemSource.Point1, DeckSpanItemSource.Point2) Then
                        CrossPoint = DeckSpanItemSource2.Point1
                    ElseIf gfIsIntersectBoxLine(DeckSpanItemSource2.Point2MinPoint, DeckSpanItemSource2.Point2MaxPoint, DeckSpanItemSource.Point1, DeckSpanItemSource.Point2) Then
                        CrossPoint = DeckSpanItemSource2.Point2
                    Else
                        CrossPoint = gfGetIntersectLineLine(DeckSpanItemSource.Point1, DeckSpanItemSource.Point2, DeckSpanItemSource2.Point1, DeckSpanItemSource2.Point2)
                    End If
                    If CrossPoint <> Nothing Then
                        DeckSpanItemSource.CrossPointList.Add(CrossPoint)
                        DeckSpanItemSource2.CrossPointList.Add(CrossPoint)
                    End If
                Next
            Next

            For Each DeckSpanItemSource In DeckSourceList
                ' Orders crossings by X, then by Y, after rounding both to 2 decimals, so points
                ' along a vertical line fall in Y order. Example: (1.004, 5) and (1.001, 2) both
                ' round X to 1.00, so they compare by Y, and (1.001, 2) comes first.
                DeckSpanItemSource.CrossPointList.Sort(Function(a As Autodesk.AutoCAD.Geometry.Point3d, b As Autodesk.AutoCAD.Geometry.Point3d)
                                                           Dim fp As Integer = 2
                                                           Dim a1x As Double = Math.Round(a.X, fp, MidpointRounding.AwayFromZero)
                                                           Dim a1y As Double = Math.Round(a.Y, fp, MidpointRounding.AwayFromZero)
                                                           Dim b1x As Double = Math.Round(b.X, fp, MidpointRounding.AwayFromZero)
                                                           Dim b1y As Double = Math.Round(b.Y, fp, MidpointRounding.AwayFromZero)
                                                           If a1x = b1x Then
                                                               Return a1y.CompareTo(b1y)
                                                           Else
                                                               Return a1x.CompareTo(b1x)
                                                           End If
                                                       End Function)

                ' A line with fewer than two crossings yields no piece. Consecutive sorted points
                ' become segments, and a point within 0.0001 in X and Y of LastPoint is skipped
                ' without advancing it. Example: (0,0), (0,0.00005), (10,0) gives a single piece
                ' from (0,0) to (10,0).
                If DeckSpanItemSource.CrossPointList.Count >= 2 Then
                    Dim LastPoint As Autodesk.AutoCAD.Geometry.Point3d = DeckSpanItemSource.CrossPointList(0)
                    For JJ = 1 To DeckSpanItemSource.CrossPointList.Count - 1
                        Dim Point2 As Autodesk.AutoCAD.Geometry.Point3d = DeckSpanItemSource.CrossPointList(JJ)
                        If Point3dEqual(LastPoint, Point2) = False Then
                            If Geometry.GetLineLength2d(LastPoint, Point2) > 0.0001 Then
                                Dim Line As New _DeckLine(LastPoint, Point2)
                                List.Add(Line)
                            End If
                            LastPoint = Point2
                        End If
                    Next
                End If
            Next

            Return List
        End Function

        ''' <summary>
        ''' Compares only X and Y within 0.0001 and ignores Z; both arguments are read, never
        ''' modified.
        ''' </summary>
        Private Function Point3dEqual(ByRef sPoint1 As Autodesk.AutoCAD.Geometry.Point3d, ByRef sPoint2 As Autodesk.AutoCAD.Geometry.Point3d) As Boolean
            If Math.Abs(sPoint1.X - sPoint2.X) > 0.0001 Then
                Return False
            End If
            If Math.Abs(sPoint1.Y - sPoint2.Y) > 0.0001 Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Returns the deck line nearest to SlabLine among those that run roughly alongside it and
        ''' lie closer than _DeckDistanceMax. If the list is empty or no deck line qualifies,
        ''' SlabLine itself comes back, so the caller always receives a line.
        ''' </summary>
        Private Function GetNearDeckLine(ByRef DeckLineList As List(Of _DeckLine), ByRef SlabLine As _DeckLine) As _DeckLine
            If DeckLineList.Count = 0 Then Return SlabLine
            Dim DeckDistanceMax As Double = _DeckDistanceMax
            Dim IndexNearDeck As Integer = 0
            Dim IsFindDeck As Boolean = False
            For J2 As Integer = 0 To DeckLineList.Count - 1
                Dim sDeck As _DeckLine = DeckLineList.Item(J2)
                Dim IsParallel As Boolean = False
                If Geometry.Parallel(SlabLine.Point1, SlabLine.Point2, sDeck.Point1, sDeck.Point2, 0.0001) Then
                    IsParallel = True
                Else
                    Dim sIntersect As Autodesk.AutoCAD.Geometry.Point3d = gfGetIntersectBeamBeam(SlabLine.Point1, SlabLine.Point2, sDeck.Point1, sDeck.Point2)
                    ' Double.Equals is used because it reports NaN as equal to NaN, whereas the =
                    ' operator is false for NaN. A NaN coordinate here is handled as parallel.
                    If sIntersect.X.Equals(Double.NaN) OrElse sIntersect.Y.Equals(Double.NaN) Then
                        IsParallel = True
                    Else
                        ' The angle is measured at the intersection, between the rays toward the
                        ' slab's Point1 and the deck's Point1. A value below 3 counts the deck
                        ' line as running alongside.
                        Dim Angle As Double = Geometry.GetAngle(SlabLine.Point1, sIntersect, sDeck.Point1)
                        If Angle < 3 Then
                            IsParallel = True
                        End If
                    End If
                End If

                If IsParallel Then
                    Dim Distance As Double = gfGetDistanceAtParallel(sDeck.Point1, sDeck.Point2, SlabLine.Point1, SlabLine.Point2)
                    ' The strict comparisons keep the first deck line found when two lie at
                    ' exactly the same distance.
                    If _DeckDistanceMax > Distance Then
                        IsFindDeck = True
                        If DeckDistanceMax > Distance Then
                            DeckDistanceMax = Distance
                            IndexNearDeck = J2
                        End If
                    End If
                End If
            Next

            If IsFindDeck = True Then
                Return DeckLineList(IndexNearDeck)
            Else
                Return SlabLine
            End If
        End Function

        ''' <summary>
        ''' Fills an item's VarList and VarListHash once from the master dictionary keyed by the
        ''' item's Text. IsVarReg is set before any early exit, so an item with no Text, or with
        ''' Text unknown to the master, still ends with empty collections. Such an item is not
        ''' processed again.
        ''' </summary>
        Private Sub MakeVarListSet(ByRef StructItem As _StructItem)
            With StructItem
                If .IsVarReg Then Exit Sub
                .IsVarReg = True
                .VarList = New List(Of _Var)
                .VarListHash = New Dictionary(Of String, String)
                If .Text Is Nothing Then Exit Sub
                If _VarMaster.VarDicListHash.ContainsKey(.Text) = False Then Exit Sub
                Dim VarList As _VarList
                ' Two-step lookup: VarDicListHash maps the text to the key that selects the entry
                ' in VarDicList.
                VarList = _VarMaster.VarDicList(_VarMaster.VarDicListHash(.Text))
                Dim NameLenHMax As Integer = 0
                Dim FormulaLenHMax As Integer = 0
                For Each Var As _Var In VarList.VarList
                    Dim Var1 As New _Var
                    Var1.SetVar(Var)
                    .VarList.Add(Var1)
                    ' VarListHash maps Var to Formula, and Dictionary.Add throws if the master
                    ' list repeats a Var.
                    .VarListHash.Add(Var.Var, Var.Formula)
                    Dim NameLenH As Integer = gfLenH(Var.Name)
                    Dim FormulaLenH As Integer = gfLenH(Var.Formula)
                    If NameLenH > NameLenHMax Then
                        NameLenHMax = NameLenH
                    End If
                    If FormulaLenH > FormulaLenHMax Then
                        FormulaLenHMax = FormulaLenH
                    End If
                Next
                ' Column widths are the largest gfLenH result plus 2, times the font width.
                ' Example: a maximum of 6 with a font width of 2.5 gives (6+2)*2.5 = 20.
                .VarNameWidth = (NameLenHMax + 2) * gSanBlockFontWidth
                .VarFormulaValueWidth = (FormulaLenHMax + 2) * gSanBlockFontWidth
            End With
        End Sub

        ''' <summary>
        ''' Returns the first slab in _SlabList order that contains the point. When none does, it
        ''' returns the default ObjectId.
        ''' </summary>
        Private Function FindSlab(ByVal sFindPoint As Autodesk.AutoCAD.Geometry.Point3d) As Autodesk.AutoCAD.DatabaseServices.ObjectId
            For Each i In _SlabList
                Dim Slab As _Slab = DirectCast(_List(i), _Slab)
                If Slab.IsContain(sFindPoint) Then
                    Return Slab.ObjectId
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Each type's builders run in a fixed order, and MakeAddVar_Door_Window_Area comes last.
        ''' It appends to the AddVarList that the earlier builder just created or replaced.
        ''' </summary>
        Private Sub MakeAddVarList()
            Dim StructItem As _StructItem
            For Each IndexReal As Integer In _RealIndexList
                StructItem = _List(IndexReal)
                Select Case StructItem.StructType
                    Case _ENUM_STRUCTTYPE.Pillar
                        MakeAddVarList_Pillar(IndexReal)
                        MakeAddVarList_PillarText(IndexReal)
                        MakeAddVar_Door_Window_Area(StructItem)
                    Case _ENUM_STRUCTTYPE.Girder
                        MakeAddVarList_Girder(IndexReal)
                        MakeAddVarList_GirderWindow(IndexReal)
                        MakeAddVarList_GirderText0000(IndexReal)
                        MakeAddVarList_GirderText(IndexReal)
                        MakeAddVar_Door_Window_Area(StructItem)
                    Case _ENUM_STRUCTTYPE.Slab
                        MakeAddVarList_Slab(IndexReal)
                        MakeAddVarList_SlabWindow(IndexReal)
                        MakeAddVarList_SlabText0000(IndexReal)
                        MakeAddVarList_SlabText(IndexReal)
                        MakeAddVar_Door_Window_Area(StructItem)
                    Case _ENUM_STRUCTTYPE.Wall
                        MakeAddVarList_Wall(IndexReal)
                        MakeAddVarList_WallWindow(IndexReal)
                        MakeAddVarList_WallText0000(IndexReal)
                        MakeAddVarList_WallText(IndexReal)
                        MakeAddVar_Door_Window_Area(StructItem)
                    Case _ENUM_STRUCTTYPE.OtherItem
                        MakeAddVarList_OtherItem(IndexReal)
                    Case Else
                End Select
                ' Sorting after all additions interleaves TLENGTH and TAREA with the type-specific
                ' variables by name.
                StructItem.AddVarList.Sort(Function(a As _Var, b As _Var) a.Var.CompareTo(b.Var))
            Next

        End Sub

        ''' <summary>
        ''' Derives TLENGTH = T0001 + (T0002)*2 + (T0004)*2 and TAREA = T0003, evaluates each with
        ''' gCalc, and rounds to 3 decimals. Example: T0001=10, T0002=3, T0004=1.5 builds
        ''' "10+(3)*2+(1.5)*2", which gives 19. VarListHash.Add throws if either name is already
        ''' present, so this runs once per item.
        ''' </summary>
        Private Sub MakeAddVar_Door_Window_Area(ByRef StructItem As _StructItem)
            Dim aLine As String = GetAddVarValue(StructItem, "T0001")
            Dim aHorizon As String = GetAddVarValue(StructItem, "T0002")
            Dim aVertical As String = GetAddVarValue(StructItem, "T0003")
            Dim aLeveler As String = GetAddVarValue(StructItem, "T0004")
            Dim Length As String = aLine & "+(" & aHorizon & ")*2+(" & aLeveler & ")*2"
            Dim VarList() As String = {"TLENGTH", "TAREA"}
            Dim FormulaList() As String = {Length, aVertical}
            With StructItem
                For J0 As Integer = 0 To VarList.Length - 1
                    Dim Var1 As New _Var
                    Var1.Layer = "-0006"
                    Var1.Name = ""
                    Var1.Var = VarList(J0)
                    Var1.Formula = Math.Round(gCalc.Evaluate(FormulaList(J0)), 3, MidpointRounding.AwayFromZero)
                    .AddVarList.Add(Var1)
                    .VarListHash.Add(Var1.Var, Var1.Formula)
                Next
            End With
        End Sub

        ''' <summary>
        ''' A missing or empty value becomes "0" (the integer 0 converts to "0"), so the built
        ''' formula always has an operand. VarListHash must already exist.
        ''' </summary>
        Private Function GetAddVarValue(ByRef StructItem As _StructItem, ByVal VarName As String) As String
            If StructItem.VarListHash.ContainsKey(VarName) Then
                Dim Value As String = StructItem.VarListHash(VarName)
                If Value.Length = 0 Then Value = 0
                Return Value
            Else
                Return "0"
            End If
        End Function

        ''' <summary>
        ''' Returns the first two-point polyline on layer "-0006" that overlaps the given box.
        ''' Otherwise it returns the default ObjectId, which callers test with IsNull.
        ''' </summary>
        Private Function GetLineWith_CenterLine(CheckMinPoint As Autodesk.AutoCAD.Geometry.Point3d, CheckMaxPoint As Autodesk.AutoCAD.Geometry.Point3d) As Autodesk.AutoCAD.DatabaseServices.ObjectId
            For Each Item As _PolylineItem In _SolTypePolylineList
                If Item.LayerName = "-0006" AndAlso Item.PointList.Count = 2 Then
                    If Geometry.Overlap(CheckMinPoint, CheckMaxPoint, Item.PointList(0), Item.PointList(1)) Then
                        Return Item.ObjectId
                    End If
                End If
            Next
            Return Nothing
        End Function


        ''' <summary>
        ''' Other items get a fresh empty list, replacing anything set earlier.
        ''' </summary>
        Private Sub MakeAddVarList_OtherItem(ByVal sIndex As Integer)
            _List(sIndex).AddVarList = New List(Of _Var)
        End Sub

        ''' <summary>
        ''' Builds a pillar's added variables from its own polyline. Keys already in VarListHash,
        ''' such as those copied by MakeVarListSet, keep their existing formula, because only new
        ''' keys are added.
        ''' </summary>
        Private Sub MakeAddVarList_Pillar(ByVal sIndex As Integer)
            Dim Pillar As _Pillar = DirectCast(_List(sIndex), _Pillar)
            Dim PillarPolyline As Autodesk.AutoCAD.DatabaseServices.Polyline
            Dim AddVarListTemp As New List(Of _ADDVARTEMPSTRU)
            Dim IndexAddVarTemp As Integer = -1
            If Pillar.AddVarList Is Nothing Then Pillar.AddVarList = New List(Of _Var)
            ' The object read under _Trans is assigned to a Polyline, so the item's ObjectId has
            ' to refer to a polyline for this conversion.
            PillarPolyline = _Trans.GetObject(Pillar.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
            If PillarPolyline IsNot Nothing Then
                Dim AddVarTemp As _ADDVARTEMPSTRU
                AddVarTemp.Closed = PillarPolyline.Closed
                AddVarTemp.Layer = PillarPolyline.Layer
                ' LayerTail is the layer name without its first character.
                AddVarTemp.LayerTail = PillarPolyline.Layer.Remove(0, 1)
                SetBoxAndLineSet(PillarPolyline, AddVarTemp, False)

                IndexAddVarTemp += 1
                AddVarListTemp.Add(AddVarTemp)
            End If

            Dim AddVarList As List(Of _Var)

            ' The temporary entries are ordered by layer name before conversion, so the resulting
            ' variables follow that order.
            AddVarListTemp.Sort(Function(a As _ADDVARTEMPSTRU, b As _ADDVARTEMPSTRU)
                                    Return a.Layer.CompareTo(b.Layer)
                                End Function)

            AddVarList = GetAddVarByAddValue(AddVarListTemp)
            Pillar.AddVarList = AddVarList
            '-- add VarListHash
            For Each sVar As _Var In AddVarList
                If Pillar.VarListHash.ContainsKey(sVar.Var) = False Then
                    Pillar.VarListHash.Add(sVar.Var, sVar.Formula)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns the indices of window slabs whose every point lies inside the slab. It returns
        ''' Nothing rather than an empty array when none qualify. A window with no points counts as
        ''' contained, because 0 equals 0.
        ''' </summary>
        Private Function GetContainWindowSlab(ByRef Slab As _Slab) As Integer()
            Dim WindowSlabIndexList As New List(Of Integer)
            For Each JIndex As Integer In _WindowSlabList
                Dim WindowSlab As _WindowSlab = CType(_WindowList(JIndex), _WindowSlab)
                Dim PointCount As Integer = 0
                Dim PointArray() As Autodesk.AutoCAD.Geometry.Point3d = WindowSlab.GetPointArray
                For Each Point As Autodesk.AutoCAD.Geometry.Point3d In PointArray
                    If Slab.IsContain(Point) Then
                        PointCount += 1
                    End If
                Next
                If PointCount = PointArray.Length Then
                    WindowSlabIndexList.Add(JIndex)
                End If
            Next
            If WindowSlabIndexList.Count = 0 Then
                Return Nothing
            Else
                Dim ReturnValue(WindowSlabIndexList.Count - 1) As Integer
                WindowSlabIndexList.CopyTo(ReturnValue)
                Return ReturnValue
            End If
        End Function

        ''' <summary>
        ''' Returns the indices of window girders that lie along the polyline, as tested by
        ''' IsWithWindowGirder. It returns Nothing when none qualify.
        ''' </summary>
        Private Function GetContainWindowGirderOrWall(ByRef GirderOrWall As cPolyline) As Integer()
            Dim WindowGirderIndexList As New List(Of Integer)
            For Each JIndex As Integer In _WindowGirderList
                Dim WindowGirder As _WindowGirder = CType(_WindowList(JIndex), _WindowGirder)
                If IsWithWindowGirder(GirderOrWall, WindowGirder) Then
                    WindowGirderIndexList.Add(JIndex)
                End If
            Next
            If WindowGirderIndexList.Count = 0 Then
                Return Nothing
            Else
                Dim ReturnValue(WindowGirderIndexList.Count - 1) As Integer
                WindowGirderIndexList.CopyTo(ReturnValue)
                Return ReturnValue
            End If
        End Function

        ''' <summary>
        ''' Each window point gets a box reaching 1 unit each way in X and Y, and must touch at
        ''' least one segment between consecutive polyline points. A single miss returns False, and
        ''' a window with no points returns True.
        ''' </summary>
        Private Function IsWithWindowGirder(ByRef GirderOrWall As cPolyline, ByRef WindowGirder As _WindowGirder) As Boolean
            Dim w As Autodesk.AutoCAD.Geometry.Point3d() = WindowGirder.GetPointArray
            Dim WindowMinPoint As Autodesk.AutoCAD.Geometry.Point3d
            Dim WindowMaxPoint As Autodesk.AutoCAD.Geometry.Point3d
            Dim GirderPointArray As Autodesk.AutoCAD.Geometry.Point3d() = GirderOrWall.GetPointArray
            Dim GirderPointArrayCount As Integer = GirderPointArray.Length - 1
            For Each Point As Autodesk.AutoCAD.Geometry.Point3d In w
                WindowMinPoint = New Autodesk.AutoCAD.Geometry.Point3d(Point.X - 1, Point.Y - 1, Point.Z)
                WindowMaxPoint = New Autodesk.AutoCAD.Geometry.Point3d(Point.X + 1, Point.Y + 1, Point.Z)
                Dim GirderPointPrevious As Autodesk.AutoCAD.Geometry.Point3d = GirderPointArray(0)
                Dim IsIntersect As Boolean = False
                ' Segments are formed only between neighbouring array entries; a polyline with one
                ' point forms none, so any window point then fails.
                For J0 As Integer = 1 To GirderPointArrayCount
                    Dim GirderPoint As Autodesk.AutoCAD.Geometry.Point3d = GirderPointArray(J0)
                    If gfIsIntersectBoxLine(WindowMinPoint, WindowMaxPoint, GirderPointPrevious, GirderPoint) Then
                        IsIntersect = True
                        Exit For
                    End If
                    GirderPointPrevious = GirderPoint
                Next
                If IsIntersect = False Then
                    Return False
                End If
            Next
            Return True
        End Function

        ''' <summary>
        ''' Returns the index of the first T0000 text on the polyline, or -1 if none.
        ''' </summary>
        Private Function GetContainText0000GirderOrWall(ByRef GirderOrWall As cPolyline) As Integer
            For J0 = 0 To _Text0000List.Count - 1
                Dim Text0000 As _T0000 = _Text0000List.Item(J0)
                If GirderOrWall.IsOnPoint(Text0000.Position) Then
                    Return J0
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Collects the indices of all texts lying on the polyline, growing the array by one per
        ''' hit. It returns Nothing when there are none.
        ''' </summary>
        Private Function GetContainTextGirderOrWall(ByRef GirderOrWall As cPolyline) As Integer()
            Dim I As Integer = -1
            Dim sIndexList() As Integer = Nothing
            For J0 = 0 To _TextList.Count - 1
                Dim Text As _T0000 = _TextList.Item(J0)
                If GirderOrWall.IsOnPoint(Text.Position) Then
                    I += 1
                    ReDim Preserve sIndexList(I)
                    sIndexList(I) = J0
                End If
            Next
            Return sIndexList
        End Function

        ''' <summary>
        ''' Returns the index of the first T0000 text inside the slab, or -1 if none.
        ''' </summary>
        Private Function GetContainText0000Slab(ByRef Slab As _Slab) As Integer
            For J0 = 0 To _Text0000List.Count - 1
                Dim Text0000 As _T0000 = _Text0000List.Item(J0)
                If Slab.IsContain(Text0000.Position) Then
                    Return J0
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Collects the indices of all texts inside the slab. It returns Nothing when there are
        ''' none.
        ''' </summary>
        Private Function GetContainTextSlab(ByRef Slab As _Slab) As Integer()
            Dim I As Integer = -1
            Dim sIndexList() As Integer = Nothing
            For J0 = 0 To _TextList.Count - 1
                Dim Text As _T0000 = _TextList.Item(J0)
                If Slab.IsContain(_TextList.Item(J0).Position) Then
                    I += 1
                    ReDim Preserve sIndexList(I)
                    sIndexList(I) = J0
                End If
            Next
            Return sIndexList
        End Function

        ''' <summary>
        ''' Collects the indices of texts whose position falls in the box from MinPoint to MaxPoint.
        ''' It returns Nothing when there are none.
        ''' </summary>
        Private Function GetContainTextPillar(ByVal MinPoint As Autodesk.AutoCAD.Geometry.Point3d, ByVal MaxPoint As Autodesk.AutoCAD.Geometry.Point3d) As Integer()
            Dim I As Integer = -1
            Dim sIndexList() As Integer = Nothing
            For J0 = 0 To _TextList.Count - 1
                Dim Text As _T0000 = _TextList.Item(J0)
                If gfIsContainBoxPoint(MinPoint, MaxPoint, Text.Position) Then
                    I += 1
                    ReDim Preserve sIndexList(I)
                    sIndexList(I) = J0
                End If
            Next
            Return sIndexList
        End Function

        ''' <summary>
        ''' Works like the pillar builder, and for a two-point girder it also adds any center line
        ''' on layer "-0006" that overlaps the girder's box. This can give two temporary entries.
        ''' </summary>
        Private Sub MakeAddVarList_Girder(ByVal sIndex As Integer)
            Dim Girder As _Girder = DirectCast(_List(sIndex), _Girder)
            Dim GirderPolyline As Autodesk.AutoCAD.DatabaseServices.Polyline
            Dim AddVarListTemp As New List(Of _ADDVARTEMPSTRU)
            Dim IndexAddVarTemp As Integer = -1
            If Girder.AddVarList Is Nothing Then Girder.AddVarList = New List(Of _Var)
            GirderPolyline = _Trans.GetObject(Girder.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
            If GirderPolyline IsNot Nothing Then
                Dim AddVarTemp As _ADDVARTEMPSTRU
                AddVarTemp.Closed = GirderPolyline.Closed
                AddVarTemp.Layer = GirderPolyline.Layer
                AddVarTemp.LayerTail = GirderPolyline.Layer.Remove(0, 1)
                SetBoxAndLineSet(GirderPolyline, AddVarTemp, False)

                IndexAddVarTemp += 1
                AddVarListTemp.Add(AddVarTemp)
            End If
            '-- center line contained in the girder
            Dim LineObjectId As Autodesk.AutoCAD.DatabaseServices.ObjectId
            Dim LinePolyline As Autodesk.AutoCAD.DatabaseServices.Polyline
            Dim AddVarTemp1 As _ADDVARTEMPSTRU
            ' Only a girder with exactly two points is searched for a center line.
            If Girder.GetPointCount = 2 Then
                LineObjectId = GetLineWith_CenterLine(Girder.MinPoint, Girder.MaxPoint)
                If LineObjectId.IsNull = False Then
                    LinePolyline = _Trans.GetObject(LineObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                    AddVarTemp1.Closed = LinePolyline.Closed
                    AddVarTemp1.Layer = LinePolyline.Layer
                    AddVarTemp1.LayerTail = LinePolyline.Layer.Remove(0, 1)
                    SetBoxAndLineSet(LinePolyline, AddVarTemp1, False)
                    IndexAddVarTemp += 1
                    AddVarListTemp.Add(AddVarTemp1)
                End If
            End If

            Dim AddVarList As List(Of _Var)

            ' With a girder outline and a center line both present, layer-name order decides which
            ' one is converted first.
            AddVarListTemp.Sort(Function(a As _ADDVARTEMPSTRU, b As _ADDVARTEMPSTRU)
                                    Return a.Layer.CompareTo(b.Layer)
                                End Function)

            AddVarList = GetAddVarByAddValue(AddVarListTemp)
            Girder.AddVarList = AddVarList
            '-- add VarListHash
            For Each sVar As _Var In AddVarList
                If Girder.VarListHash.ContainsKey(sVar.Var) = False Then
                    Girder.VarListHash.Add(sVar.Var, sVar.Formula)
                End If
            Next
        End Sub


    End Class


End Class
End Namespace
