' Partial helpers of WriteSolBoxPack that work on deck line geometry and attach computed variables
' to structure items. GetDeckSourceSplitLine splits deck lines at their mutual crossings.
' GetStartLineIndex picks the line nearest a base point along a vertical segment.
' GetPointListTraceLine walks end-to-end connected lines from a given line until it returns to its
' start point. MakeVarListSet copies a registered variable list for an item's text, and
' MakeAddVarList runs per-type steps and then adds TLENGTH and TAREA, which it computes from the
' T0001 to T0004 values already in the item's VarListDict. The remaining lookups find slabs,
' windows, texts and center lines on or inside an item through the class's shared lists.
Imports cytalia.Common.AutoCad
Imports cytalia.Math
Imports cytalia.Sol
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime

Namespace RalriLia.SanInfo
Partial Class WriteSolBoxPack

    '---------------------------------------------------------------------------
#Region "Function in Member"

    ''' <summary>
    ''' Walks a chain of lines from LineList(StartLineIndex) and returns the vertices of a closed
    ''' loop. It returns an empty list if the chain dead-ends. For example, with A (0,0)-(10,0), B
    ''' (10,0)-(10,10), C (10,10)-(0,10) and D (0,10)-(0,0), starting at A with IsFindedPoint1 True
    ''' gives (0,0), (10,0), (10,10), (0,10). The closing point is not repeated.
    ''' </summary>
    Private Function GetPointListTraceLine(ByRef LineList As List(Of _DeckLine),
                                           ByVal StartLineIndex As Integer,
                                           ByVal IsFindedPoint1 As Boolean) As List(Of Point3d)
        Dim TargetLine As _DeckLine
        TargetLine = LineList(StartLineIndex)

        Dim LineListMaxIndex As Integer = LineList.Count - 1
        Dim StartPoint As Point3d
        Dim EndPoint As Point3d
        Dim EndPoint1 As Point3d
        Dim EndPoint2 As Point3d

        ' IsFindedPoint1 picks which end is the start, so it sets the direction of travel. In the
        ' loop it is reused to record which end of the chosen line touched the current end.
        If IsFindedPoint1 = True Then
            StartPoint = TargetLine.Point1
            EndPoint = TargetLine.Point2
        Else
            StartPoint = TargetLine.Point2
            EndPoint = TargetLine.Point1
        End If

        ' The next line must have an endpoint inside this ±0.0001 box in X and Y around the
        ' current end point.
        EndPoint1 = New Point3d(EndPoint.X - 0.0001,
                                     EndPoint.Y - 0.0001, EndPoint.Z)
        EndPoint2 = New Point3d(EndPoint.X + 0.0001,
                                         EndPoint.Y + 0.0001, EndPoint.Z)

        ' This is used only as a visited set, so no line can be taken twice; the stored value is
        ' ignored.
        Dim selectedIndexDict As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
        Dim TraceEntities As List(Of Point3d) = New List(Of Point3d)
        TraceEntities.Add(StartPoint)
        selectedIndexDict.Add(StartLineIndex, 0)

        Dim sPointC As Point3d
        Dim sPoint1 As Point3d
        Dim sPoint2 As Point3d
        Dim sAngle As Double
        Dim sFindIndex As Integer

        ' The box around the original start point stays fixed for the whole walk and is used to
        ' detect when the loop closes.
        sPointC = StartPoint
        sPoint1 = New Point3d(sPointC.X - 0.0001,
                                 sPointC.Y - 0.0001, sPointC.Z)
        sPoint2 = New Point3d(sPointC.X + 0.0001,
                                     sPointC.Y + 0.0001, sPointC.Z)

        Do
            ' An angle of 0 marks "no candidate yet", and -1 means no line was found in this pass.
            sAngle = 0
            sFindIndex = -1
            For i As Integer = 0 To LineListMaxIndex
                If selectedIndexDict.ContainsKey(i) = False Then
                    Dim myDeckLine As _DeckLine = LineList(i)

                    ' Either end of a candidate may touch the current end. The far end goes to
                    ' gfGetAngleArrow, and IsFindedPoint1 records which end touched so the chosen
                    ' line can be oriented afterwards.
                    If gfIsContainBoxPoint(EndPoint1, EndPoint2, myDeckLine.Point1) = True Then
                        Dim sAngleW As Double
                        sAngleW = gfGetAngleArrow(StartPoint, EndPoint, myDeckLine.Point2)
                        ' Double.Equals treats NaN as equal to NaN, unlike =, so this test really
                        ' does skip NaN angles.
                        If sAngleW.Equals(Double.NaN) = False Then
                            If sAngle = 0 Then
                                sAngle = sAngleW
                                sFindIndex = i
                                IsFindedPoint1 = True
                            Else
                                ' The smallest angle wins; on ties the lower index found first is
                                ' kept.
                                If sAngle > sAngleW Then
                                    sAngle = sAngleW
                                    sFindIndex = i
                                    IsFindedPoint1 = True
                                End If
                            End If
                        End If
                    ElseIf gfIsContainBoxPoint(EndPoint1, EndPoint2, myDeckLine.Point2) = True Then
                        Dim sAngleW As Double
                        sAngleW = gfGetAngleArrow(StartPoint, EndPoint, myDeckLine.Point1)
                        If sAngleW.Equals(Double.NaN) = False Then
                            If sAngle = 0 Then
                                sAngle = sAngleW
                                sFindIndex = i
                                IsFindedPoint1 = False
                            Else
                                If sAngle > sAngleW Then
                                    sAngle = sAngleW
                                    sFindIndex = i
                                    IsFindedPoint1 = False
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            ' A dead end discards the partial trace, so callers only ever get a closed loop or an
            ' empty list.
            If sFindIndex = -1 Then
                Return New List(Of Point3d)
            End If

            ' The point added is the junction, which is the old end point and the start of the
            ' newly chosen line.
            TraceEntities.Add(EndPoint)
            selectedIndexDict.Add(sFindIndex, 0)

            TargetLine = LineList(sFindIndex)
            If IsFindedPoint1 = True Then
                StartPoint = TargetLine.Point1
                EndPoint = TargetLine.Point2
            Else
                StartPoint = TargetLine.Point2
                EndPoint = TargetLine.Point1
            End If
            ' Once the new far end falls inside the box around the original start, the loop is
            ' closed and that far end is not added.
            If gfIsContainBoxPoint(sPoint1, sPoint2, EndPoint) = True Then
                Exit Do
            End If
            EndPoint1 = New Point3d(EndPoint.X - 0.0001,
                                         EndPoint.Y - 0.0001, EndPoint.Z)
            EndPoint2 = New Point3d(EndPoint.X + 0.0001,
                                         EndPoint.Y + 0.0001, EndPoint.Z)

        Loop
        Return TraceEntities

    End Function

    ''' <summary>
    ''' Returns the index of the line nearest to BasePoint along a vertical segment, or -1 if none.
    ''' The segment is tried upward to ScreenSize.MaxPoint.Y first, then downward to MinPoint.Y.
    ''' Distances are measured in 2D.
    ''' </summary>
    Private Function GetStartLineIndex(ByRef LineList As List(Of _DeckLine),
                                             BasePoint As Point3d,
                                             ByRef ScreenSize As Admin.AutoCad.SolAreaBox) As Integer
        Dim Point1 As Point3d
        Dim Point2 As Point3d
        Dim TempLength As Double
        Dim TempLength2 As Double
        Dim AreaPoint As Point3d
        Dim P1CrossP As Point3d
        Dim AreaPointList(1) As Point3d

        ' Both segments keep BasePoint's X and Z and end at the top or bottom Y of the screen box.
        AreaPoint = New Point3d(BasePoint.X, ScreenSize.MaxPoint.Y, BasePoint.Z)
        AreaPointList(0) = AreaPoint
        AreaPoint = New Point3d(BasePoint.X, ScreenSize.MinPoint.Y, BasePoint.Z)
        AreaPointList(1) = AreaPoint

        For AreaCnt As Integer = 0 To 1
            ' A value of 0 means no hit yet in this direction; the first hit sets both the length
            ' and the index.
            TempLength2 = 0

            For dlCnt As Integer = 0 To LineList.Count - 1
                Point1 = LineList(dlCnt).Point1
                Point2 = LineList(dlCnt).Point2
                P1CrossP = gfGetIntersectLineLine(Point1, Point2,
                                                BasePoint, AreaPointList(AreaCnt))

                ' Only lines whose own segment intersects the vertical segment count; the closest
                ' intersection wins.
                If P1CrossP <> Nothing Then
                    TempLength = Common.AutoCad.Geometry.GetLineLength2d(BasePoint, P1CrossP)
                    If TempLength2 = 0 Then
                        TempLength2 = TempLength
                        GetStartLineIndex = dlCnt
                    Else
                        If TempLength2 > TempLength Then
                            TempLength2 = TempLength
                            GetStartLineIndex = dlCnt
                        End If
                    End If
                End If
            Next

            ' The downward direction is tried only when the upward pass found no hit at a distance
            ' above zero.
            If TempLength2 > 0 Then
                GoTo nextstep
            End If
        Next
        GetStartLineIndex = -1
nextstep:
    End Function

    ''' <summary>
    ''' Splits every deck line at the points where it meets other lines and returns the pieces as
    ''' new _DeckLine objects. The input lines keep the crossing points gathered in their
    ''' CrossPointList.
    ''' </summary>
    Private Function GetDeckSourceSplitLine(ByRef DeckSourceList As List(Of _DeckLine)) As List(Of _DeckLine)
        Dim TempP1 As Point3d
        Dim TempP2 As Point3d
        Dim TempSP As Point3d
        Dim StartLine As _DeckLine
        Dim BeCutLine As _DeckLine
        Dim NewLine As _DeckLine
        GetDeckSourceSplitLine = New List(Of _DeckLine)

        Dim dlCntTM As Integer = DeckSourceList.Count - 1
        For startCnt As Integer = 0 To dlCntTM
            StartLine = DeckSourceList(startCnt)

            ' Each unordered pair is tested once.
            For testCnt As Integer = startCnt + 1 To dlCntTM
                BeCutLine = DeckSourceList(testCnt)
                TempSP = Nothing

                ' Endpoint touches are checked before a true intersection, in a fixed order:
                ' StartLine.Point1, StartLine.Point2, BeCutLine.Point1, BeCutLine.Point2. A line
                ' passing through an endpoint's box snaps the shared point exactly to that
                ' endpoint.
                If gfIsIntersectBoxLine(StartLine.Point1MinPoint, StartLine.Point1MaxPoint,
                                              BeCutLine.Point1, BeCutLine.Point2) = True Then
                    TempSP = StartLine.Point1

                ElseIf gfIsIntersectBoxLine(StartLine.Point2MinPoint, StartLine.Point2MaxPoint,
                                              BeCutLine.Point1, BeCutLine.Point2) = True Then
                    TempSP = StartLine.Point2

                ElseIf gfIsIntersectBoxLine(BeCutLine.Point1MinPoint, BeCutLine.Point1MaxPoint,
                                              StartLine.Point1, StartLine.Point2) = True Then
                    TempSP = BeCutLine.Point1

                ElseIf gfIsIntersectBoxLine(BeCutLine.Point2MinPoint, BeCutLine.Point2MaxPoint,
                                              StartLine.Point1, StartLine.Point2) = True Then
                    TempSP = BeCutLine.Point2

                Else
                    ' When no endpoint box is touched, the geometric intersection of the two lines
                    ' is used.
                    TempSP = gfGetIntersectLineLine(StartLine.Point1, StartLine.Point2,
                                                    BeCutLine.Point1, BeCutLine.Point2)
                End If
                If TempSP <> Nothing Then
                    ' Each pair is visited only once (testCnt starts after startCnt), so the point
                    ' is stored on both lines.
                    StartLine.CrossPointList.Add(TempSP)
                    BeCutLine.CrossPointList.Add(TempSP)
                End If
            Next
        Next
        '-------------------------------------------------------------------
        For startCnt As Integer = 0 To dlCntTM
            StartLine = DeckSourceList(startCnt)
            ' Points are ordered by X rounded to 2 decimals, then by Y. For example, (1.004, 5)
            ' and (1.001, 3) both round to X 1.00, so Y puts (1.001, 3) first. This orders points
            ' along a vertical or near-vertical line by Y.
            StartLine.CrossPointList.Sort(Function(a As Point3d, b As Point3d)
                                              Dim sRound As Integer = 2
                                              Dim aX As Double
                                              Dim aY As Double
                                              Dim bX As Double
                                              Dim bY As Double

                                              aX = System.Math.Round(a.X,
                                                             sRound, MidpointRounding.AwayFromZero)
                                              aY = System.Math.Round(a.Y,
                                                             sRound, MidpointRounding.AwayFromZero)
                                              bX = System.Math.Round(b.X,
                                                             sRound, MidpointRounding.AwayFromZero)
                                              bY = System.Math.Round(b.Y,
                                                             sRound, MidpointRounding.AwayFromZero)

                                              If aX = bX Then
                                                  Return aY.CompareTo(bY)
                                              End If

                                              Return aX.CompareTo(bX)
                                          End Function)

            ' Consecutive sorted points become pieces. TempP1 moves forward only when a point
            ' differs from it, so duplicate crossings collapse.
            TempP1 = Nothing
            For crossCnt As Integer = 0 To StartLine.CrossPointList.Count - 1
                If crossCnt = 0 Then
                    TempP1 = StartLine.CrossPointList(crossCnt)
                Else
                    TempP2 = StartLine.CrossPointList(crossCnt)
                    If Point3dEqual(TempP1, TempP2) = False Then
                        If Common.AutoCad.Geometry.GetLineLength2d(TempP1,
                                                                    TempP2) > 0.0001 Then
                            ' Each piece runs between two neighbouring distinct crossing points;
                            ' pieces of 0.0001 or shorter are dropped.
                            NewLine = New _DeckLine(TempP1, TempP2)
                            GetDeckSourceSplitLine.Add(NewLine)
                        End If
                        TempP1 = TempP2
                    End If
                End If
            Next
        Next
    End Function

    ''' <summary>
    ''' Compares only X and Y with a tolerance of 0.0001 each, and ignores Z; for example, (1, 2, 0)
    ''' and (1.00005, 2, 9) are equal.
    ''' </summary>
    Private Function Point3dEqual(sPoint1 As Point3d,
                                  sPoint2 As Point3d) As Boolean

        Point3dEqual = True

        If System.Math.Abs(sPoint1.X - sPoint2.X) > 0.0001 Then
            Point3dEqual = False
        ElseIf System.Math.Abs(sPoint1.Y - sPoint2.Y) > 0.0001 Then
            Point3dEqual = False
        End If
    End Function

    ''' <summary>
    ''' Finds the deck line that runs nearly alongside SlabLine at the smallest distance below
    ''' _DeckDistanceMax. If no deck line qualifies, it returns SlabLine itself.
    ''' </summary>
    Private Function GetNearDeckLine(ByRef DeckLineList As List(Of _DeckLine),
                                     ByRef SlabLine As _DeckLine) As _DeckLine

        Dim Length As Double
        Dim IndexTmp As Integer
        Dim sOver As Boolean
        Dim sMyLength As Double
        Dim LineP1 As Point3d
        Dim LineP2 As Point3d
        Dim IsNearLine As Boolean
        Dim sCrossPoint As Point3d
        Dim sAngle As Double

        ' With no deck lines to compare, the slab line stands in as its own nearest line.
        If DeckLineList.Count = 0 Then
            GetNearDeckLine = SlabLine

        Else
            Length = _DeckDistanceMax
            IndexTmp = 0
            sOver = False

            For i As Integer = 0 To DeckLineList.Count - 1

                With DeckLineList(i)
                    LineP1 = .Point1
                    LineP2 = .Point2
                    IsNearLine = False
                    ' A line counts as alongside if it is parallel within 0.0001, if the two lines
                    ' give no usable intersection, or if the angle between them at their
                    ' intersection is below 3.
                    If Common.AutoCad.Geometry.Parallel(SlabLine.Point1, SlabLine.Point2,
                                                         LineP1, LineP2,
                                                         0.0001) = True Then
                        IsNearLine = True
                    Else
                        sCrossPoint = gfGetIntersectBeamBeam(SlabLine.Point1, SlabLine.Point2,
                                                             LineP1, LineP2)
                        ' Double.Equals matches NaN, so a NaN coordinate is treated as the lines
                        ' not meeting.
                        If sCrossPoint.X.Equals(Double.NaN) = True Or
                           sCrossPoint.Y.Equals(Double.NaN) = True Then
                            IsNearLine = True
                        Else
                            ' The angle is measured at the crossing point between the direction to
                            ' SlabLine.Point1 and the direction to LineP1.
                            sAngle = Common.AutoCad.Geometry.GetAngle(SlabLine.Point1,
                                                                      sCrossPoint,
                                                                      LineP1)
                            If sAngle < 3 Then
                                IsNearLine = True
                            End If

                        End If
                    End If
                    '---------------------------------------------------------------
                    If IsNearLine Then
                        ' Only lines strictly closer than _DeckDistanceMax qualify, and the
                        ' closest one wins.
                        sMyLength = gfGetDistanceAtParallel(LineP1, LineP2,
                                                            SlabLine.Point1, SlabLine.Point2)

                        If _DeckDistanceMax > sMyLength Then
                            sOver = True
                            If Length > sMyLength Then
                                Length = sMyLength
                                IndexTmp = i
                            End If

                        End If
                    End If
                End With
            Next
            '------------------------------------------------------------
            If sOver = True Then
                ' IndexTmp is always set when sOver is True, because the first qualifying line is
                ' below the starting Length of _DeckDistanceMax.
                GetNearDeckLine = DeckLineList(IndexTmp)
            Else
                GetNearDeckLine = SlabLine
            End If
        End If

    End Function

    ''' <summary>
    ''' Sets up VarList and VarListDict for an item once. If the item's Text is registered in
    ''' _VarMaster, it copies that variable list and sizes the name and formula columns from the
    ''' longest entries.
    ''' </summary>
    Private Sub MakeVarListSet(ByRef StructItem As _StructItem)
        With StructItem
            If .IsVarReg = False Then
                Dim varListList As _VarList
                Dim varNameMaxLength As Integer
                Dim varFormulaMaxLength As Integer

                ' The flag is set before the lookup, so an item whose text is not registered still
                ' is not looked up again and keeps empty lists.
                .IsVarReg = True
                .VarList = New List(Of _Var)
                .VarListDict = New Dictionary(Of String, String)
                If .Text IsNot Nothing Then
                    If _VarMaster.VarDicListHash.ContainsKey(.Text) = True Then
                        ' VarDicListHash maps the item text to an index into VarDicList.
                        varListList = _VarMaster.VarDicList(_VarMaster.VarDicListHash(.Text))
                        varNameMaxLength = 0
                        varFormulaMaxLength = 0

                        For Each varItem As _Var In varListList.VarList
                            Dim newVar As New _Var
                            newVar.SetVar(varItem)
                            .VarList.Add(newVar)
                            ' Dictionary.Add throws if the registered list repeats a Var name.
                            .VarListDict.Add(varItem.Var, varItem.Formula)
                            Dim tmpVarNameLength As Integer
                            Dim tmpVarFormulaLength As Integer

                            tmpVarNameLength = gfLenH(varItem.Name)
                            tmpVarFormulaLength = gfLenH(varItem.Formula)

                            If varNameMaxLength < tmpVarNameLength Then
                                varNameMaxLength = tmpVarNameLength
                            End If

                            If varFormulaMaxLength < tmpVarFormulaLength Then
                                varFormulaMaxLength = tmpVarFormulaLength
                            End If
                        Next

                        ' A width is (longest gfLenH length + 2) × gSanBlockFontWidth; for
                        ' example, a longest name of 6 gives 8 font widths.
                        .VarNameWidth = (varNameMaxLength + 2.0) * gSanBlockFontWidth
                        .VarFormulaValueWidth = (varFormulaMaxLength + 2.0) * gSanBlockFontWidth

                    End If
                End If

            End If
        End With
        '----------------------------------------------------------------------------------
    End Sub

    ''' <summary>
    ''' Returns the ObjectId of the first slab, in _SlabIndexList order, whose IsContain accepts the
    ''' point. If none does, it returns the default ObjectId.
    ''' </summary>
    Private Function FindSlab(ByVal sFindPoint As Point3d) As ObjectId
        For Each index As Integer In _SlabIndexList
            Dim Slab As _Slab
            Slab = _ItemList(index)
            If Slab.IsContain(sFindPoint) = True Then
                Return Slab.ObjectId
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds AddVarList for every indexed item by type, then sorts each list by Var with the
    ''' culture-sensitive String.CompareTo.
    ''' </summary>
    Private Sub MakeAddVarList()
        For Each ItemIndex As Integer In _ItemIndexList
            Dim myItem As _StructItem
            myItem = _ItemList(ItemIndex)

            Select Case myItem.StructType
                Case _ENUM_STRUCTTYPE.Pillar
                    MakeAddVarList_Pillar(ItemIndex)
                    MakeAddVarList_PillarText(ItemIndex)
                    ' MakeAddVar_Door_Window_Area runs last in each case because it reads T0001 to
                    ' T0004 from VarListDict after the per-type steps have had a chance to add
                    ' them.
                    MakeAddVar_Door_Window_Area(myItem)
                Case _ENUM_STRUCTTYPE.Girder
                    MakeAddVarList_Girder(ItemIndex)
                    MakeAddVarList_GirderWindow(ItemIndex)
                    MakeAddVarList_GirderText0000(ItemIndex)
                    MakeAddVarList_GirderText(ItemIndex)
                    MakeAddVar_Door_Window_Area(myItem)
                Case _ENUM_STRUCTTYPE.Slab
                    MakeAddVarList_Slab(ItemIndex)
                    MakeAddVarList_SlabWindow(ItemIndex)
                    MakeAddVarList_SlabText0000(ItemIndex)
                    MakeAddVarList_SlabText(ItemIndex)
                    MakeAddVar_Door_Window_Area(myItem)

                Case _ENUM_STRUCTTYPE.Wall
                    MakeAddVarList_Wall(ItemIndex)
                    MakeAddVarList_WallWindow(ItemIndex)
                    MakeAddVarList_WallText0000(ItemIndex)
                    MakeAddVarList_WallText(ItemIndex)
                    MakeAddVar_Door_Window_Area(myItem)

                Case _ENUM_STRUCTTYPE.OtherItem
                    ' Other items get only an empty list, with no TLENGTH or TAREA.
                    MakeAddVarList_OtherItem(ItemIndex)
            End Select
            myItem.AddVarList.Sort(Function(a As _Var,
                                               b As _Var)
                                       Return a.Var.CompareTo(b.Var)
                                   End Function)
        Next
    End Sub
    ''' <summary>
    ''' Adds TLENGTH and TAREA to an item. For example, with T0001=1.2, T0002=0.9 and T0004=2,
    ''' TLENGTH evaluates "1.2+(0.9)*2+(2)*2" to 7. A missing T0003 gives TAREA "0".
    ''' </summary>
    Private Sub MakeAddVar_Door_Window_Area(ByRef StructItem As _StructItem)
        Dim VarT0001 As String
        Dim VarT0002 As String
        Dim VarT0003 As String
        Dim VarT0004 As String

        VarT0001 = GetAddVarValue(StructItem, "T0001")
        VarT0002 = GetAddVarValue(StructItem, "T0002")
        VarT0003 = GetAddVarValue(StructItem, "T0003")
        VarT0004 = GetAddVarValue(StructItem, "T0004")

        Dim FormulaList(1) As String
        Dim VarNameList() = {"TLENGTH", "TAREA"}

        ' Each value is wrapped in parentheses, so a value that is itself an expression is
        ' evaluated as one term before it is doubled.
        FormulaList(0) = VarT0001 & "+(" & VarT0002 & ")*2+(" & VarT0004 & ")*2"
        FormulaList(1) = VarT0003

        With StructItem

            For i As Integer = 0 To VarNameList.Length - 1
                Dim newVar As New _Var
                newVar.Layer = "-0006"
                newVar.Name = ""
                newVar.Var = VarNameList(i)
                ' The result is rounded to 3 decimals, away from zero, and stored as the formula
                ' text.
                newVar.Formula = System.Math.Round(gCalc.Evaluate(FormulaList(i)), 3, MidpointRounding.AwayFromZero)

                .AddVarList.Add(newVar)
                ' Dictionary.Add throws if TLENGTH or TAREA is already present, so this can run
                ' only once per item.
                .VarListDict.Add(newVar.Var, newVar.Formula)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Returns the formula text for VarName, or "0" when the name is missing or its text is empty,
    ''' so the result can always be placed into an arithmetic expression.
    ''' </summary>
    Private Function GetAddVarValue(ByRef StructItem As _StructItem,
                                    ByVal VarName As String) As String
        With StructItem
            If .VarListDict.ContainsKey(VarName) = True Then
                GetAddVarValue = .VarListDict(VarName)
                If GetAddVarValue.Length = 0 Then
                    GetAddVarValue = "0"
                End If
            Else
                GetAddVarValue = "0"
            End If
        End With
    End Function
    ''' <summary>
    ''' Returns the first two-point polyline on layer "-0006" that overlaps the given box, or the
    ''' default ObjectId if none does.
    ''' </summary>
    Private Function GetLineWith_CenterLine(CheckMinPoint As Point3d, CheckMaxPoint As Point3d) As ObjectId
        For Each sPolyLine As _PolylineItem In _SolTypePolylineList
            If sPolyLine.LayerName = "-0006" AndAlso sPolyLine.PointList.Count = 2 Then
                If Common.AutoCad.Geometry.Overlap(CheckMinPoint, CheckMaxPoint,
                                                     sPolyLine.PointList(0),
                                                     sPolyLine.PointList(1)) = True Then
                    Return sPolyLine.ObjectId

                End If
            End If
        Next
        Return Nothing

    End Function

    ''' <summary>
    ''' Replaces any existing list with an empty one.
    ''' </summary>
    Private Sub MakeAddVarList_OtherItem(ByVal sIndex As Integer)
        _ItemList(sIndex).AddVarList = New List(Of _Var)
    End Sub
    ''' <summary>
    ''' Builds the pillar's added variables from its own polyline and merges them into VarListDict
    ''' without overwriting entries already there.
    ''' </summary>
    Private Sub MakeAddVarList_Pillar(ByVal sIndex As Integer)
        Dim myItem As _Pillar
        myItem = _ItemList(sIndex)
        Dim sPL As Polyline

        If myItem.AddVarList Is Nothing Then
            myItem.AddVarList = New List(Of _Var)
        End If
        Dim TempPolylineList As List(Of _ADDVARTEMPSTRU)

        TempPolylineList = New List(Of _ADDVARTEMPSTRU)
        Dim sTempPLS As _ADDVARTEMPSTRU
        Dim addCnt As Integer = -1

        ' The pillar's entity is opened read-only inside the class's shared transaction _Trans.
        sPL = _Trans.GetObject(myItem.ObjectId, OpenMode.ForRead)
        If sPL IsNot Nothing Then
            sTempPLS.Closed = sPL.Closed
            sTempPLS.Layer = sPL.Layer
            ' LayerTail is the layer name without its first character; for example, "-0006"
            ' becomes "0006".
            sTempPLS.LayerTail = sPL.Layer.Remove(0, 1)

            SetBoxAndLineSet(sPL, sTempPLS,
                             False)
            addCnt += 1
            TempPolylineList.Add(sTempPLS)
        End If
        TempPolylineList.Sort(Function(a As _ADDVARTEMPSTRU,
                                        b As _ADDVARTEMPSTRU)
                                  Return a.Layer.CompareTo(b.Layer)
                              End Function)

        Dim TempVarList As List(Of _Var)

        ' The result replaces AddVarList rather than adding to it.
        TempVarList = GetAddVarByAddValue(TempPolylineList)
        myItem.AddVarList = TempVarList

        For Each addVar As _Var In TempVarList
            ' Existing keys, such as those copied by MakeVarListSet, keep their values.
            If myItem.VarListDict.ContainsKey(addVar.Var) = False Then
                myItem.VarListDict.Add(addVar.Var, addVar.Formula)
            End If
        Next

    End Sub
    ''' <summary>
    ''' Returns the indexes of slab windows whose points all lie inside the slab, or Nothing rather
    ''' than an empty array when none do.
    ''' </summary>
    Private Function GetContainWindowSlab(ByRef Slab As _Slab) As Integer()
        Dim sIndexList As List(Of Integer)
        sIndexList = New List(Of Integer)

        For Each sIndex As Integer In _WindowSlabIndexList
            Dim myWindow As _WindowSlab
            Dim sTest As Integer = 0
            myWindow = _WindowList(sIndex)

            Dim pointArray() As Point3d = myWindow.GetPointArray

            For Each myPoint3d As Point3d In pointArray
                If Slab.IsContain(myPoint3d) = True Then
                    sTest += 1
                End If
            Next
            ' A window whose point array is empty also passes, since 0 equals its length.
            If sTest = pointArray.Length Then
                sIndexList.Add(sIndex)
            End If
        Next

        If sIndexList.Count = 0 Then
            Return Nothing
        End If
        Dim ReturnInteger(sIndexList.Count - 1) As Integer
        sIndexList.CopyTo(ReturnInteger)
        Return ReturnInteger
    End Function

    ''' <summary>
    ''' Returns the indexes of girder windows that IsWithWindowGirder places on the given girder or
    ''' wall, or Nothing when none match.
    ''' </summary>
    Private Function GetContainWindowGirderOrWall(ByRef GirderOrWall As cPolyline) As Integer()
        Dim sIndexList As List(Of Integer)
        sIndexList = New List(Of Integer)

        For Each sIndex As Integer In _WindowGirderIndexList
            Dim myWindow As _WindowGirder
            myWindow = _WindowList(sIndex)
            If IsWithWindowGirder(GirderOrWall, myWindow) = True Then
                sIndexList.Add(sIndex)
            End If
        Next

        If sIndexList.Count = 0 Then
            Return Nothing
        End If
        Dim ReturnInteger(sIndexList.Count - 1) As Integer
        sIndexList.CopyTo(ReturnInteger)
        Return ReturnInteger

    End Function
    ''' <summary>
    ''' True when every window point lies within 1 unit, a ±1 box in X and Y, of some segment of the
    ''' girder or wall polyline. It returns False at the first point that does not.
    ''' </summary>
    Private Function IsWithWindowGirder(ByRef GirderOrWall As cPolyline,
                                   ByRef WindowGirder As _WindowGirder) As Boolean
        Dim WindowPoint As Point3d
        Dim sPoint1 As Point3d
        Dim sPoint2 As Point3d
        Dim firstPoint As Point3d
        Dim beforePoint As Point3d
        Dim GirderPointList() As Point3d
        Dim WindowPointList() As Point3d
        Dim GirderMaxIndex As Integer

        WindowPointList = WindowGirder.GetPointArray
        GirderPointList = GirderOrWall.GetPointArray
        GirderMaxIndex = GirderPointList.Length - 1

        For Each WindowPoint In WindowPointList
            sPoint1 = New Point3d(WindowPoint.X - 1,
                             WindowPoint.Y - 1, WindowPoint.Z)
            sPoint2 = New Point3d(WindowPoint.X + 1,
                             WindowPoint.Y + 1, WindowPoint.Z)
            beforePoint = GirderPointList(0)
            Dim result As Boolean
            result = False

            ' Only segments between consecutive points are tested; no segment from the last point
            ' back to the first is added, and a single-point polyline matches nothing.
            For i As Integer = 1 To GirderMaxIndex
                firstPoint = GirderPointList(i)
                If gfIsIntersectBoxLine(sPoint1, sPoint2,
                                              beforePoint, firstPoint) = True Then
                    result = True
                    Exit For
                End If
                beforePoint = firstPoint
            Next

            If result = False Then
                Return False
            End If
        Next
        Return True

    End Function

    ''' <summary>
    ''' Returns the index of the first _Text0000List entry whose position IsOnPoint accepts, or -1
    ''' if none does.
    ''' </summary>
    Private Function GetContainText0000GirderOrWall(ByRef GirderOrWall As cPolyline) As Integer
        For i As Integer = 0 To _Text0000List.Count - 1
            If GirderOrWall.IsOnPoint(_Text0000List(i).Position) = True Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Collects every _TextList index whose position lies on the polyline. It returns Nothing
    ''' rather than an empty array when there are none.
    ''' </summary>
    Private Function GetContainTextGirderOrWall(ByRef GirderOrWall As cPolyline) As Integer()
        Dim tempValue As Integer
        Dim returnIntegerList() As Integer
        tempValue = -1
        returnIntegerList = Nothing
        For i As Integer = 0 To _TextList.Count - 1
            If GirderOrWall.IsOnPoint(_TextList(i).Position) = True Then
                tempValue += 1
                ' The array grows by one slot for each match, keeping the earlier entries.
                ReDim Preserve returnIntegerList(tempValue)
                returnIntegerList(tempValue) = i
            End If
        Next

        Return returnIntegerList
    End Function

    ''' <summary>
    ''' Returns the index of the first _Text0000List entry inside the slab, or -1 if none is.
    ''' </summary>
    Private Function GetContainText0000Slab(ByRef Slab As _Slab) As Integer
        Dim myT As _T0000
        For i As Integer = 0 To _Text0000List.Count - 1
            myT = _Text0000List(i)
            If Slab.IsContain(myT.Position) = True Then
                Return i
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Collects every _TextList index whose position the slab contains, in list order, or returns
    ''' Nothing if none.
    ''' </summary>
    Private Function GetContainTextSlab(ByRef Slab As _Slab) As Integer()
        Dim tempValue As Integer
        Dim sTextT As _T0000
        Dim returnIntegerList() As Integer
        tempValue = -1
        returnIntegerList = Nothing

        For i As Integer = 0 To _TextList.Count - 1
            sTextT = _TextList(i)
            If Slab.IsContain(_TextList(i).Position) = True Then
                tempValue += 1
                ReDim Preserve returnIntegerList(tempValue)
                returnIntegerList(tempValue) = i
            End If
        Next
        Return returnIntegerList
    End Function
    ''' <summary>
    ''' Collects every _TextList index whose position lies in the MinPoint to MaxPoint box, or
    ''' returns Nothing if none.
    ''' </summary>
    Private Function GetContainTextPillar(ByVal MinPoint As Point3d,
                                          ByVal MaxPoint As Point3d) As Integer()
        Dim tempValue As Integer
        Dim sTextT As _T0000
        Dim returnIntegerList() As Integer
        tempValue = -1
        returnIntegerList = Nothing

        For i As Integer = 0 To _TextList.Count - 1
            sTextT = _TextList(i)
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(MinPoint, MaxPoint, sTextT.Position) = True Then
                tempValue += 1
                ReDim Preserve returnIntegerList(tempValue)
                returnIntegerList(tempValue) = i
            End If
        Next
        Return returnIntegerList
    End Function


#End Region

End Class
End Namespace
