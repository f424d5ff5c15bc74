' Builds girder, slab and centre-line polylines in the active AutoCAD drawing from a user's
' selection of grid lines (-0001) and column polylines (-0002, -0008). Run asks for a filtered
' selection and erases earlier output found in it. It then intersects the grid lines with each
' other to get grid segments and pillar-to-pillar spans, and trims those spans at the column boxes
' to make girder lines. It also traces closed loops of grid segments into slab polygons, whose
' edges add further centre lines and girders. Results collect in the class fields _CenterLineList,
' _GirderList, _WallList and _SlabList, which psDraw writes to the drawing in fresh transactions
' and then releases.
Namespace RalriLia
Friend Class cCmd_DrawingCGWS

    ''' <summary>
    ''' Chooses the selection filter, prompt, output and completion message. Run goes on only for
    ''' Girder and Slab and returns False at once for Standard and Wall, so psDraw and
    ''' psCompletedMessage only reach their Girder and Slab branches.
    ''' </summary>
    Enum RunOption
        Standard    '간사이
        Wall        '옹벽
        Girder      '주거
        Slab        '슬래브
    End Enum

    ''' <summary>
    ''' Axis-aligned box for one selected entity. Boxes built from grid lines also collect every
    ''' intersection found with other lines (CrossPoints) and the subset of those that lie inside a
    ''' closed column box (PillarCrossPoints).
    ''' </summary>
    Private Structure _BOXSTRU
        Public MinPoint As Autodesk.AutoCAD.Geometry.Point3d
        Public MaxPoint As Autodesk.AutoCAD.Geometry.Point3d
        Public CrossPoints As List(Of Autodesk.AutoCAD.Geometry.Point3d)
        Public PillarCrossPoints As List(Of Autodesk.AutoCAD.Geometry.Point3d)
        ''' <summary>
        ''' MinPoint and MaxPoint come from gfPoint3dMinRound4 and gfPoint3dMaxRound4 over the two
        ''' line ends. Both point lists start empty so the intersection passes in Run can append to
        ''' them.
        ''' </summary>
        Public Sub New(Line As Autodesk.AutoCAD.DatabaseServices.Line)
            MinPoint = gfPoint3dMinRound4(Line.StartPoint, Line.EndPoint)
            MaxPoint = gfPoint3dMaxRound4(Line.StartPoint, Line.EndPoint)
            CrossPoints = New List(Of Autodesk.AutoCAD.Geometry.Point3d)
            PillarCrossPoints = New List(Of Autodesk.AutoCAD.Geometry.Point3d)
        End Sub
        ''' <summary>
        ''' The box is the polyline's geometric extents. The point lists are not created here, and
        ''' in this code only line boxes (XLine, YLine) ever have points added.
        ''' </summary>
        Public Sub New(Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline)
            MinPoint = Polyline.GeometricExtents.MinPoint
            MaxPoint = Polyline.GeometricExtents.MaxPoint
        End Sub
    End Structure
    ''' <summary>
    ''' One candidate next step while tracing a polygon: the GridLineList index of the segment, the
    ''' segment's far endpoint, and the angle from GetAngle. pfGetPolygonByLines keeps the candidate
    ''' with the smallest Angle.
    ''' </summary>
    Private Structure _CLOCKWISELISTSTRU
        Public Index As Integer
        Public Point As Autodesk.AutoCAD.Geometry.Point3d
        Public Angle As Double
        Public Arrow As Boolean
    End Structure
    ''' <summary>
    ''' Entry of the Dic_ByLine adjacency map. It holds a segment's index in GridLineList and the
    ''' segment's opposite endpoint, so a walk that reaches one end can jump to the other.
    ''' </summary>
    Private Structure _INDEX_POINT3D_LIST_STRU
        Public Index As Integer
        Public Point As Autodesk.AutoCAD.Geometry.Point3d
    End Structure
    ''' <summary>
    ''' Orders points by X, then by Y. For example, (1,5) and (1,2) have equal X, so Y decides, and
    ''' (1,2) sorts first in ascending order. Points with the same X and Y compare equal whatever
    ''' their Z.
    ''' </summary>
    Private Class cArrayPoint3d : Implements IComparer(Of Autodesk.AutoCAD.Geometry.Point3d)
        Private OrderofSort As SortOrder = SortOrder.None
        Friend Function Compare(ByVal a As Autodesk.AutoCAD.Geometry.Point3d, ByVal b As Autodesk.AutoCAD.Geometry.Point3d) As Integer Implements System.Collections.Generic.IComparer(Of Autodesk.AutoCAD.Geometry.Point3d).Compare
            Dim Result, ComResult As Integer
            If (a.X < b.X) Then
                ComResult = -1
            ElseIf (a.X > b.X) Then
                ComResult = 1
            ElseIf (a.Y < b.Y) Then
                ComResult = -1
            ElseIf (a.Y > b.Y) Then
                ComResult = 1
            Else
                ComResult = 0
            End If
            ' Only Ascending keeps the natural order. The default None and Descending both negate
            ' it. Run sets Ascending before any sort.
            If OrderofSort = SortOrder.Ascending Then
                Result = ComResult
            Else
                Result = -ComResult
            End If
            Return (Result)
        End Function
        Public Property Order() As Windows.Forms.SortOrder
            Get
                Return (OrderofSort)
            End Get
            Set(ByVal NewOrder As Windows.Forms.SortOrder)
                OrderofSort = NewOrder
            End Set
        End Property
    End Class
    ''' <summary>
    ''' Orders segments by MinPoint X, MinPoint Y, MaxPoint X, then MaxPoint Y. Two segments sharing
    ''' a MinPoint are therefore ordered by where they end.
    ''' </summary>
    Private Class cArrayLine : Implements IComparer(Of _LINESTRU)
        Private OrderofSort As SortOrder = SortOrder.None
        Friend Function Compare(ByVal a As _LINESTRU, ByVal b As _LINESTRU) As Integer Implements System.Collections.Generic.IComparer(Of _LINESTRU).Compare
            Dim Result, ComResult As Integer
            If (a.MinPoint.X < b.MinPoint.X) Then
                ComResult = -1
            ElseIf (a.MinPoint.X > b.MinPoint.X) Then
                ComResult = 1
            ElseIf (a.MinPoint.Y < b.MinPoint.Y) Then
                ComResult = -1
            ElseIf (a.MinPoint.Y > b.MinPoint.Y) Then
                ComResult = 1
            ElseIf (a.MaxPoint.X < b.MaxPoint.X) Then
                ComResult = -1
            ElseIf (a.MaxPoint.X > b.MaxPoint.X) Then
                ComResult = 1
            ElseIf (a.MaxPoint.Y < b.MaxPoint.Y) Then
                ComResult = -1
            ElseIf (a.MaxPoint.Y > b.MaxPoint.Y) Then
                ComResult = 1
            Else
                ComResult = 0
            End If
            ' As in cArrayPoint3d, any Order other than Ascending reverses the result.
            If OrderofSort = SortOrder.Ascending Then
                Result = ComResult
            Else
                Result = -ComResult
            End If
            Return (Result)
        End Function
        Public Property Order() As Windows.Forms.SortOrder
            Get
                Return (OrderofSort)
            End Get
            Set(ByVal NewOrder As Windows.Forms.SortOrder)
                OrderofSort = NewOrder
            End Set
        End Property
    End Class
    ''' <summary>
    ''' A two-point segment. Where the endpoints come from neighbouring entries of an XY-sorted
    ''' cross point list, MinPoint precedes MaxPoint in X-then-Y order. Elsewhere they are set by
    ''' the Round4 helpers or by pillar-box trimming.
    ''' </summary>
    Public Structure _LINESTRU
        Public MinPoint As Autodesk.AutoCAD.Geometry.Point3d
        Public MaxPoint As Autodesk.AutoCAD.Geometry.Point3d
    End Structure

    ''' <summary>
    ''' Centre lines drawn on layer -0006. They are filled from pillar-to-pillar spans, from spans
    ''' along lines cut by girders, and from slab edges not already present.
    ''' </summary>
    Private _CenterLineList As New List(Of _LINESTRU)
    ''' <summary>
    ''' Girder lines drawn on layer -0003: trimmed pillar spans, -0008 crossings, uncovered cross
    ''' spans and trimmed slab edges.
    ''' </summary>
    Private _GirderList As New List(Of _LINESTRU)
    ''' <summary>
    ''' Wall lines drawn on layer -0005 by psDrawWall. Run adds the same trimmed pillar spans here
    ''' as to _GirderList.
    ''' </summary>
    Private _WallList As New List(Of _LINESTRU)
    ''' <summary>
    ''' Each entry is an ordered vertex ring that psDrawSlab turns into one closed polyline on layer
    ''' -0004.
    ''' </summary>
    Private _SlabList As New List(Of List(Of Autodesk.AutoCAD.Geometry.Point3d))
    ''' <summary>
    ''' These four counters are raised once per polyline by the draw routines and are only read by
    ''' psCompletedMessage.
    ''' </summary>
    Private _CenterLineCount As Integer
    Private _GirderCount As Integer
    Private _WallCount As Integer
    Private _SlabCount As Integer
    ''' <summary>
    ''' Counts the unused candidate segments examined during polygon tracing. Run resets it to zero
    ''' before tracing starts.
    ''' </summary>
    Private _TotalTraceCount As Integer



    Public _RunOption As RunOption
    ''' <summary>
    ''' Returns True once drawing and the completion message are done. It returns False for an
    ''' unhandled option, a cancelled or empty selection, or any exception, which is reported to the
    ''' editor.
    ''' </summary>
    Public Function Run(sRunOption As RunOption) As Boolean

        _RunOption = sRunOption

        '기본 구성요소 정의
        Dim CadEor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandDescription As String
        Select Case _RunOption
            Case RunOption.Girder : CommandDescription = "보 그리기"
            Case RunOption.Slab : CommandDescription = "슬래브 그리기"
            ' CommandDescription is set only for Girder and Slab, so every other option leaves
            ' before a transaction is started.
            Case Else : Return (False)
        End Select
        Admin.AutoCad.Editor.WriteMessage(CadEor, CommandDescription)

        Dim CadDB As Autodesk.AutoCAD.DatabaseServices.Database
        CadDB = CadEor.Document.Database
        Dim Trans As Autodesk.AutoCAD.DatabaseServices.Transaction
        ' This transaction covers layer creation, reading the selection and erasing earlier
        ' output. It is committed before any drawing happens.
        Trans = CadDB.TransactionManager.StartTransaction()

        Try

            '선택된 요소 처리
            Dim PlineSelSet As Autodesk.AutoCAD.EditorInput.SelectionSet
            ' GetPolylineByUser returns Nothing on cancel or an empty selection. Returning here
            ' inside the Try still runs Finally, which disposes the uncommitted transaction.
            PlineSelSet = GetPolylineByUser(CadEor)
            If IsNothing(PlineSelSet) Then Return False

            '레이어 유무 검사
            Dim CadLayerTable As Autodesk.AutoCAD.DatabaseServices.LayerTable
            ' Opened ForWrite so CreateLayer can add missing layers to the table.
            CadLayerTable = Trans.GetObject(CadDB.LayerTableId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)

            Dim isFlag1, isFlag2, isFlag3, isFlag4 As Boolean
            isFlag1 = CadLayerTable.Has("-0003") '보
            isFlag2 = CadLayerTable.Has("-0005") '옹벽
            isFlag3 = CadLayerTable.Has("-0004") '슬래브
            isFlag4 = CadLayerTable.Has("-0006")
            ' Each output layer is created only if the drawing lacks it, with the number shown
            ' passed to CreateLayer. The draw routines assign these layer names later, so the
            ' layers must exist before psDraw runs.
            If Not isFlag1 Then Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, CadLayerTable, "-0003", 3)
            If Not isFlag2 Then Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, CadLayerTable, "-0005", 5)
            If Not isFlag3 Then Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, CadLayerTable, "-0004", 4)
            If Not isFlag4 Then Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, CadLayerTable, "-0006", 6)

            '선택된 요소의 유형 및 확인
            Dim IdCol As New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection()

            ' Every -0001 line goes into both XLine and YLine as separate boxes with separate
            ' point lists. XLine gathers line-to-line crossings and YLine gathers crossings with
            ' computed girders. Pillar holds closed -0002 polylines and PillarLine holds -0008
            ' polylines.
            Dim XLine, YLine, Pillar, PillarLine As New List(Of _BOXSTRU)

            For Each SelectedObject As Autodesk.AutoCAD.EditorInput.SelectedObject In PlineSelSet

                Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity
                Entity = Trans.GetObject(SelectedObject.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                Dim EntityLayer As String
                EntityLayer = Entity.Layer
                ' The generic entity is only used to read the layer. Each branch below reopens the
                ' object with the concrete type it expects.
                Entity.Dispose()

                Select Case EntityLayer
                    Case "-0001"
                        Dim objLine As Autodesk.AutoCAD.DatabaseServices.Line = Trans.GetObject(SelectedObject.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                        Dim XItem As _BOXSTRU = New _BOXSTRU(objLine)
                        XLine.Add(XItem)
                        Dim YItem As _BOXSTRU = New _BOXSTRU(objLine)
                        YLine.Add(YItem)

                    Case "-0002"
                        Dim objPolyline As Autodesk.AutoCAD.DatabaseServices.Polyline = Trans.GetObject(SelectedObject.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                        Dim PillarItem As _BOXSTRU = New _BOXSTRU(objPolyline)
                        ' An open -0002 polyline still gets a box built, but the box is dropped,
                        ' so only closed outlines act as pillars.
                        If objPolyline.Closed Then
                            Pillar.Add(PillarItem)
                        End If

                    Case "-0008" '기둥 
                        Dim objPolyline As Autodesk.AutoCAD.DatabaseServices.Polyline = Trans.GetObject(SelectedObject.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                        Dim PillarItem As _BOXSTRU = New _BOXSTRU(objPolyline)
                        PillarLine.Add(PillarItem)

                    ' Entities already on an output layer are erased, and their ids are kept for
                    ' ReclaimMemory after commit. Rerunning over earlier results therefore
                    ' replaces them instead of stacking copies. The selection filters admit these
                    ' layers only as LWPolylines, which matches the Polyline cast.
                    Case "-0003", "-0005", "-0004", "-0006", "!솔영역"
                        Dim objEntity As Autodesk.AutoCAD.DatabaseServices.Polyline = Trans.GetObject(SelectedObject.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
                        objEntity.Erase()
                        IdCol.Add(SelectedObject.ObjectId)

                End Select

            Next

            '교차점 계산
            Dim XY As New cArrayPoint3d
            XY.Order = System.Windows.Forms.SortOrder.Ascending

            Dim LineArray As New cArrayLine
            LineArray.Order = System.Windows.Forms.SortOrder.Ascending

            ' Visits each unordered pair of grid lines once, since j starts at i + 1, and adds a
            ' shared crossing to both lines. For example, if line A crosses B and C while B and C
            ' are parallel, A ends with two cross points and B and C with one each.
            For i As Integer = 0 To XLine.Count - 1
                Dim X As _BOXSTRU = XLine(i)
                For j As Integer = i + 1 To (XLine.Count - 1)
                    Dim Y As _BOXSTRU = XLine(j)
                    Dim IntersectPoint As Autodesk.AutoCAD.Geometry.Point3d = gfGetIntersectLineLine(X.MinPoint, X.MaxPoint, Y.MinPoint, Y.MaxPoint)
                    ' A result equal to Nothing, the default Point3d, counts as no intersection
                    ' for this pair.
                    If IntersectPoint = Nothing Then Continue For

                    X.CrossPoints.Add(IntersectPoint)
                    Y.CrossPoints.Add(IntersectPoint)

                    ' A crossing that lies within a closed pillar box is also kept as a pillar
                    ' crossing on both lines. These feed the pillar-to-pillar spans built further
                    ' down.
                    If pfIsPillar_Within_CrossPoint(Pillar, IntersectPoint) Then
                        X.PillarCrossPoints.Add(IntersectPoint)
                        Y.PillarCrossPoints.Add(IntersectPoint)
                    End If

                    ' _BOXSTRU is a value type, so X and Y are copies. Their lists are shared
                    ' references, but each copy is still written back so the list element and the
                    ' copy stay the same.
                    XLine(j) = Y
                Next
                XLine(i) = X
            Next

            Dim GridLineList As New List(Of _LINESTRU)

            ' Keys are the two endpoint coordinates joined with "|". They stop the same segment
            ' from being added twice when two lines report it.
            Dim CompareDicX As New Dictionary(Of String, Integer)
            For j As Integer = 0 To XLine.Count - 1
                Dim X As _BOXSTRU = XLine(j)
                ' After sorting, each pair of neighbouring cross points becomes one grid segment.
                ' For example, crossings at x = 0, 5 and 10 along one line give the segments 0–5
                ' and 5–10.
                X.CrossPoints.Sort(XY)
                For i As Integer = 1 To X.CrossPoints.Count - 1
                    Dim ComparePointKey As String = X.CrossPoints(i - 1).X & "|" & X.CrossPoints(i - 1).Y & "|" & X.CrossPoints(i).X & "|" & X.CrossPoints(i).Y
                    ' Skips keys already seen and pairs that EqualPoint2d reports as the same
                    ' point, so no zero-length segments appear when several lines meet at one
                    ' spot.
                    If CompareDicX.ContainsKey(ComparePointKey) = False AndAlso
                        Common.AutoCad.Geometry.EqualPoint2d(X.CrossPoints(i - 1), X.CrossPoints(i)) = False Then

                        Dim LineItem As _LINESTRU
                        LineItem = New _LINESTRU
                        LineItem.MinPoint = X.CrossPoints(i - 1)
                        LineItem.MaxPoint = X.CrossPoints(i)

                        CompareDicX.Add(ComparePointKey, 0)
                        GridLineList.Add(LineItem)

                    End If
                Next
                XLine(j) = X
            Next
            ' Sorted once here and never changed afterwards, because positions in GridLineList
            ' serve as segment ids in Dic_ByLine and in UseList during tracing.
            GridLineList.Sort(LineArray)
            CompareDicX.Clear()
            CompareDicX = Nothing

            ' CompareDicY lives on past this loop, so spans recorded here are not added again by
            ' the cross-span pass over YLine.
            Dim CompareDicY As New Dictionary(Of String, Integer)
            For k As Integer = 0 To XLine.Count - 1
                Dim X As _BOXSTRU = XLine(k)
                ' Spans run between neighbouring pillar crossings only. For example, pillar
                ' crossings at x = 0 and x = 6 with a plain crossing at x = 3 between them give
                ' the single span 0–6.
                X.PillarCrossPoints.Sort(XY)
                For i As Integer = 1 To X.PillarCrossPoints.Count - 1
                    Dim ComparePointKey As String = X.PillarCrossPoints(i - 1).X & "|" & X.PillarCrossPoints(i - 1).Y & "|" & X.PillarCrossPoints(i).X & "|" & X.PillarCrossPoints(i).Y
                    If CompareDicY.ContainsKey(ComparePointKey) = False AndAlso
                        Common.AutoCad.Geometry.EqualPoint2d(X.PillarCrossPoints(i - 1), X.PillarCrossPoints(i)) = False Then

                        Dim objLine As _LINESTRU
                        objLine = New _LINESTRU
                        objLine.MinPoint = X.PillarCrossPoints(i - 1)
                        objLine.MaxPoint = X.PillarCrossPoints(i)

                        CompareDicY.Add(ComparePointKey, 0)

                        _CenterLineList.Add(objLine)
                    End If
                Next
                XLine(k) = X
            Next

            '중심라인 계산
            For Each aCenterLine As _LINESTRU In _CenterLineList

                '중심라인 계산
                Dim CenterLine As _LINESTRU = pfGetAxisTwoPoints_ByBox(Pillar, aCenterLine, XY)
                ' pfGetAxisTwoPoints_ByBox returns the default segment unless it finds exactly two
                ' distinct box intersections, and such spans are dropped.
                If CenterLine.MinPoint = Nothing AndAlso CenterLine.MaxPoint = Nothing Then Continue For

                '중심라인을 기준으로 보 계산
                _GirderList.Add(CenterLine)

                '중심라인을 기준으로 옹벽계산
                _WallList.Add(CenterLine)

            Next

            ' YLineCount is the last valid index, not the count.
            Dim YLineCount As Integer = YLine.Count - 1
            For jj As Integer = 0 To YLineCount '실선 루프(상대 사작점)

                Dim Y As _BOXSTRU = YLine(jj)

                '보 계산
                For Each Girder As _LINESTRU In _GirderList

                    ' Pairs parallel within 0.0001 are skipped before intersecting. Crossings with
                    ' every girder found so far are added to the line's own list.
                    If Common.AutoCad.Geometry.Parallel(Y.MinPoint, Y.MaxPoint, Girder.MinPoint, Girder.MaxPoint, 0.0001) = False Then

                        Dim CrossPoint As Autodesk.AutoCAD.Geometry.Point3d
                        CrossPoint = gfGetIntersectLineLine(Y.MinPoint, Y.MaxPoint, Girder.MinPoint, Girder.MaxPoint)

                        If Not CrossPoint = Nothing Then
                            Y.CrossPoints.Add(CrossPoint)
                        End If

                    End If
                Next
                YLine(jj) = Y
            Next

            '벽라인 및 센터라인 분리
            Dim CrossLine As New List(Of _LINESTRU)

            ' YLineStartIndex marks where the Y-line spans start in _CenterLineList; the loop below
            ' only looks at those.
            Dim YLineStartIndex As Integer = _CenterLineList.Count()
            For jj As Integer = 0 To YLineCount
                Dim Y As _BOXSTRU = YLine(jj)
                ' Works like the grid pass: the sorted neighbouring crossings form spans, and
                ' CompareDicY filters out ones already known. New spans are appended to
                ' _CenterLineList after YLineStartIndex and also kept in CrossLine.
                Y.CrossPoints.Sort(XY)
                For i As Integer = 1 To Y.CrossPoints.Count - 1
                    Dim ComparePointKey As String = Y.CrossPoints(i - 1).X & "|" & Y.CrossPoints(i - 1).Y & "|" & Y.CrossPoints(i).X & "|" & Y.CrossPoints(i).Y

                    If CompareDicY.ContainsKey(ComparePointKey) = False AndAlso
                        Common.AutoCad.Geometry.EqualPoint2d(Y.CrossPoints(i - 1), Y.CrossPoints(i)) = False Then

                        Dim objLine As _LINESTRU
                        objLine = New _LINESTRU
                        objLine.MinPoint = Y.CrossPoints(i - 1)
                        objLine.MaxPoint = Y.CrossPoints(i)

                        CompareDicY.Add(ComparePointKey, 0)

                        _CenterLineList.Add(objLine)
                        CrossLine.Add(objLine)
                    End If
                Next
                YLine(jj) = Y
            Next

            ' Only the spans appended by the loop above are tested against the -0008 polylines.
            ' Those with exactly two crossings produce an extra girder.
            For jj As Integer = YLineStartIndex To _CenterLineList.Count - 1

                '벽라인을 기준으로 통로라인 계산
                Dim aLine As _LINESTRU = _CenterLineList.Item(jj)
                Dim Walk As _LINESTRU = pfGetAxisTwoPoints_ByLine(PillarLine, aLine)
                If Walk.MinPoint = Nothing AndAlso Walk.MaxPoint = Nothing Then Continue For

                _GirderList.Add(Walk)

            Next

            ' A cross span becomes a girder by itself only if no girder gathered so far overlaps
            ' it.
            For Each SingleLine As _LINESTRU In CrossLine
                If pfIsLineOver(_GirderList, SingleLine.MinPoint, SingleLine.MaxPoint) = False Then
                    _GirderList.Add(SingleLine)
                End If
            Next

            CrossLine.Clear()
            CrossLine = Nothing

            _TotalTraceCount = 0

            '폴리곤 검출
            Dim SlabFlag As New Dictionary(Of String, Integer)
            Dim CenterLineCount As Integer = GridLineList.Count - 1

            ' Adjacency map from each endpoint to the segments touching it. For example, segment 2
            ' from (0,0) to (5,0) adds (2, (5,0)) under "MIN0,0" and (2, (0,0)) under "MAX5,0".
            ' Lookups match on the coordinates' default string form, so two ends meet only when
            ' their text is identical.
            Dim Dic_ByLine As New Dictionary(Of String, List(Of _INDEX_POINT3D_LIST_STRU))
            Dim IndexList As Integer
            For IndexList = 0 To CenterLineCount
                Dim Line As _LINESTRU = GridLineList(IndexList)

                Dim KeyMin As String = "MIN" & Line.MinPoint.X & "," & Line.MinPoint.Y
                If Dic_ByLine.ContainsKey(KeyMin) Then
                    Dim ItemPoint As _INDEX_POINT3D_LIST_STRU = New _INDEX_POINT3D_LIST_STRU()
                    ItemPoint.Index = IndexList
                    ItemPoint.Point = Line.MaxPoint
                    Dic_ByLine(KeyMin).Add(ItemPoint)
                Else
                    Dim ListPoint As List(Of _INDEX_POINT3D_LIST_STRU) = New List(Of _INDEX_POINT3D_LIST_STRU)
                    Dim ItemPoint As _INDEX_POINT3D_LIST_STRU = New _INDEX_POINT3D_LIST_STRU()
                    ItemPoint.Index = IndexList
                    ItemPoint.Point = Line.MaxPoint
                    ListPoint.Add(ItemPoint)
                    Dic_ByLine.Add(KeyMin, ListPoint)
                End If

                Dim KeyMax As String = "MAX" & Line.MaxPoint.X & "," & Line.MaxPoint.Y
                If Dic_ByLine.ContainsKey(KeyMax) Then
                    Dim ItemPoint As _INDEX_POINT3D_LIST_STRU = New _INDEX_POINT3D_LIST_STRU()
                    ItemPoint.Index = IndexList
                    ItemPoint.Point = Line.MinPoint
                    Dic_ByLine(KeyMax).Add(ItemPoint)
                Else
                    Dim ListPoint As List(Of _INDEX_POINT3D_LIST_STRU) = New List(Of _INDEX_POINT3D_LIST_STRU)
                    Dim ItemPoint As _INDEX_POINT3D_LIST_STRU = New _INDEX_POINT3D_LIST_STRU()
                    ItemPoint.Index = IndexList
                    ItemPoint.Point = Line.MinPoint
                    ListPoint.Add(ItemPoint)
                    Dic_ByLine.Add(KeyMax, ListPoint)
                End If

            Next

            ' Starts one trace per grid segment. The walk begins at the segment's MaxPoint and
            ' steps on from its MinPoint, and PointList(0) is the point that closes the loop.
            For IndexList = 0 To CenterLineCount
                Dim Line As _LINESTRU = GridLineList(IndexList)
                Dim PointList As New List(Of Autodesk.AutoCAD.Geometry.Point3d)

                Dim IndexFinishList As New List(Of Integer)

                PointList.Add(Line.MaxPoint)
                PointList.Add(Line.MinPoint)

                Dim UseList() As Boolean
                ' ReDim with CenterLineCount gives one False flag per segment. A fresh array is
                ' made for each start, so segments used in one trace are free again in the next.
                ' Only the starting segment is marked used up front.
                ReDim UseList(CenterLineCount)

                UseList(IndexList) = True

                Dim IsComplete As Boolean = pfGetPolygonByLines(Dic_ByLine, UseList, PointList, Line.MaxPoint, Line.MinPoint)

                UseList = Nothing

                If IsComplete Then
                    ' The same ring found from different starting segments, or in either
                    ' direction, gets the same key. It is therefore added only once.
                    Dim PointsKey As String = pfGetPointsKey(PointList, XY)
                    If SlabFlag.ContainsKey(PointsKey) = False Then
                        SlabFlag.Add(PointsKey, 0)
                        ' Clean-up and start-point reset run only for the first copy of each ring,
                        ' just before it is stored.
                        psRemoveClockWiseZero(PointList)
                        Common.AutoCad.Geometry.MinStartPointReset(PointList)
                        _SlabList.Add(PointList)
                    End If
                End If
            Next

            Dic_ByLine.Clear()
            Dic_ByLine = Nothing

            SlabFlag.Clear()
            SlabFlag = Nothing

            ' Walks each slab edge, wrapping with Mod. For a 4-vertex ring, pp = 3 pairs vertex 3
            ' with vertex 0. An empty ring skips the loop, so no Mod by zero happens.
            For Each SlabPolygon As List(Of Autodesk.AutoCAD.Geometry.Point3d) In _SlabList
                Dim PortionMax As Integer = SlabPolygon.Count()
                For pp As Integer = 0 To PortionMax - 1
                    Dim PortionIndex1 As Integer = (pp + 0) Mod PortionMax
                    Dim PortionIndex2 As Integer = (pp + 1) Mod PortionMax
                    Dim MinPoint3d As Autodesk.AutoCAD.Geometry.Point3d
                    MinPoint3d = gfPoint3dMinRound4(SlabPolygon(PortionIndex1), SlabPolygon(PortionIndex2))

                    Dim MaxPoint3d As Autodesk.AutoCAD.Geometry.Point3d
                    MaxPoint3d = gfPoint3dMaxRound4(SlabPolygon(PortionIndex1), SlabPolygon(PortionIndex2))

                    Dim SingleItem As _LINESTRU
                    SingleItem = New _LINESTRU()
                    SingleItem.MinPoint = MinPoint3d
                    SingleItem.MaxPoint = MaxPoint3d

                    ' Slab edges add the centre lines that are still missing. An edge not
                    ' overlapped by a girder is trimmed at any pillar box holding one of its ends.
                    ' pfGetAxisTwoPoints_ByBox_Both starts from the edge itself, so an edge with
                    ' no pillar at either end is added unchanged.
                    If pfIsLineOver(_CenterLineList, MinPoint3d, MaxPoint3d) = False Then
                        _CenterLineList.Add(SingleItem)
                    End If
                    If pfIsLineOver(_GirderList, MinPoint3d, MaxPoint3d) = False Then
                        Dim NewLine As _LINESTRU = pfGetAxisTwoPoints_ByBox_Both(Pillar, SingleItem, XY)
                        If NewLine.MinPoint = Nothing AndAlso NewLine.MaxPoint = Nothing Then Continue For
                        _GirderList.Add(NewLine)
                    End If
                Next
            Next
            ' Sorted so the centre lines are written in X-then-Y order of their endpoints.
            _CenterLineList.Sort(LineArray)

            CompareDicY.Clear()
            CompareDicY = Nothing

            ' Committing first makes the erasures and new layers permanent before drawing.
            ' ReclaimMemory is then called with the erased ids.
            Trans.Commit()
            Trans.Dispose()

            Call Common.AutoCad.Erase.ReclaimMemory(CadEor, IdCol)

            '도면 그리기
            psDraw(Trans, CadDB)

            XLine.Clear()
            XLine = Nothing
            XY = Nothing
            LineArray = Nothing

            'Completed Message
            psCompletedMessage(CadEor, CommandDescription)

            Return True

        Catch ex As Exception
            ' Any exception during selection, computation or drawing is reported with the command
            ' description. Finally still disposes the current transaction.
            Admin.AutoCad.Editor.WriteMessageError(CadEor, CommandDescription, ex)
            Return False
        Finally
            Trans.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' The wording depends on _RunOption, and the counts are those the draw routines just raised.
    ''' Standard reports girders, slabs and centre lines together.
    ''' </summary>
    Private Sub psCompletedMessage(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor,
                                   ByVal CommandDescription As String)
        Select Case _RunOption
            Case RunOption.Standard
                Editor.WriteMessage(vbLf & CommandDescription & " 완료! (보: " & _GirderCount & ", 슬래브: " &
                          _SlabCount & ", 중심라인: " & _CenterLineCount & ")")
            Case RunOption.Girder
                Editor.WriteMessage(vbLf & CommandDescription & " 완료! (보: " & _GirderCount & ")")
            Case RunOption.Wall
                Editor.WriteMessage(vbLf & CommandDescription & " 완료! (옹벽: " & _WallCount & ")")
            Case RunOption.Slab
                Editor.WriteMessage(vbLf & CommandDescription & " 완료! (슬래브: " & _SlabCount & ")")
        End Select
    End Sub

    ''' <summary>
    ''' Each output kind is drawn and committed in its own transaction, so a failure in a later kind
    ''' leaves the earlier kinds in the drawing. Standard draws centre lines, then slabs, then
    ''' girders.
    ''' </summary>
    Private Sub psDraw(ByRef Trans As Autodesk.AutoCAD.DatabaseServices.Transaction,
                       ByRef CadDB As Autodesk.AutoCAD.DatabaseServices.Database)
        Select Case _RunOption
            Case RunOption.Standard
                Trans = CadDB.TransactionManager.StartTransaction()
                psDrawCenterLine(Trans, CadDB)
                Trans.Commit()
                Trans.Dispose()

                Trans = CadDB.TransactionManager.StartTransaction()
                psDrawSlab(Trans, CadDB)
                Trans.Commit()
                Trans.Dispose()

                Trans = CadDB.TransactionManager.StartTransaction()
                psDrawGirder(Trans, CadDB)
                Trans.Commit()
                Trans.Dispose()

            Case RunOption.Girder
                Trans = CadDB.TransactionManager.StartTransaction()
                psDrawGirder(Trans, CadDB)
                Trans.Commit()
                Trans.Dispose()

            Case RunOption.Wall
                Trans = CadDB.TransactionManager.StartTransaction()
                psDrawWall(Trans, CadDB)
                Trans.Commit()
                Trans.Dispose()

            Case RunOption.Slab
                Trans = CadDB.TransactionManager.StartTransaction()
                psDrawSlab(Trans, CadDB)
                Trans.Commit()
                Trans.Dispose()

        End Select
    End Sub

    ''' <summary>
    ''' Writes each centre line as a two-vertex polyline on -0006 in the current space and counts
    ''' it. The list is then cleared and set to Nothing, so drawing uses it up.
    ''' </summary>
    Private Sub psDrawCenterLine(ByRef Trans As Autodesk.AutoCAD.DatabaseServices.Transaction,
                                 ByRef CadDB As Autodesk.AutoCAD.DatabaseServices.Database)

        Dim BlockTableRecord As Autodesk.AutoCAD.DatabaseServices.BlockTableRecord
        BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)

        For Each SingleLine As _LINESTRU In _CenterLineList
            _CenterLineCount += 1

            Dim CenterLine As Autodesk.AutoCAD.DatabaseServices.Polyline = New Autodesk.AutoCAD.DatabaseServices.Polyline

            With CenterLine
                .SetDatabaseDefaults()
                .AddVertexAt(0, New Autodesk.AutoCAD.Geometry.Point2d(SingleLine.MinPoint.X, SingleLine.MinPoint.Y), 0, 0, 0)
                .AddVertexAt(1, New Autodesk.AutoCAD.Geometry.Point2d(SingleLine.MaxPoint.X, SingleLine.MaxPoint.Y), 0, 0, 0)
                .Layer = "-0006"
            End With

            BlockTableRecord.AppendEntity(CenterLine)
            Trans.AddNewlyCreatedDBObject(CenterLine, True)

        Next
        _CenterLineList.Clear()
        _CenterLineList = Nothing


    End Sub

    ''' <summary>
    ''' Same pattern as psDrawCenterLine, with girder lines on layer -0003. _GirderList is released
    ''' afterwards.
    ''' </summary>
    Private Sub psDrawGirder(ByRef Trans As Autodesk.AutoCAD.DatabaseServices.Transaction,
                                 ByRef CadDB As Autodesk.AutoCAD.DatabaseServices.Database)
        Dim BlockTableRecord As Autodesk.AutoCAD.DatabaseServices.BlockTableRecord
        BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
        For Each SingleLine As _LINESTRU In _GirderList
            _GirderCount += 1
            Dim Girder As Autodesk.AutoCAD.DatabaseServices.Polyline = New Autodesk.AutoCAD.DatabaseServices.Polyline
            With Girder
                .SetDatabaseDefaults()
                .AddVertexAt(0, New Autodesk.AutoCAD.Geometry.Point2d(SingleLine.MinPoint.X, SingleLine.MinPoint.Y), 0, 0, 0)
                .AddVertexAt(1, New Autodesk.AutoCAD.Geometry.Point2d(SingleLine.MaxPoint.X, SingleLine.MaxPoint.Y), 0, 0, 0)
                .Layer = "-0003"
            End With
            BlockTableRecord.AppendEntity(Girder)
            Trans.AddNewlyCreatedDBObject(Girder, True)
        Next
        _GirderList.Clear()
        _GirderList = Nothing
    End Sub

    ''' <summary>
    ''' Same pattern with wall lines on layer -0005. _WallList is released afterwards.
    ''' </summary>
    Private Sub psDrawWall(ByRef Trans As Autodesk.AutoCAD.DatabaseServices.Transaction,
                            ByRef CadDB As Autodesk.AutoCAD.DatabaseServices.Database)
        Dim BlockTableRecord As Autodesk.AutoCAD.DatabaseServices.BlockTableRecord
        BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
        For Each SingleLine As _LINESTRU In _WallList
            _WallCount += 1
            Dim objLine As Autodesk.AutoCAD.DatabaseServices.Polyline = New Autodesk.AutoCAD.DatabaseServices.Polyline
            With objLine
                .SetDatabaseDefaults()
                .AddVertexAt(0, New Autodesk.AutoCAD.Geometry.Point2d(SingleLine.MinPoint.X, SingleLine.MinPoint.Y), 0, 0, 0)
                .AddVertexAt(1, New Autodesk.AutoCAD.Geometry.Point2d(SingleLine.MaxPoint.X, SingleLine.MaxPoint.Y), 0, 0, 0)
                .Layer = "-0005"
            End With
            BlockTableRecord.AppendEntity(objLine)
            Trans.AddNewlyCreatedDBObject(objLine, True)
        Next
        _WallList.Clear()
        _WallList = Nothing
    End Sub

    ''' <summary>
    ''' Each ring becomes one closed polyline on -0004, with its vertices in stored order. Z values
    ''' are dropped by the Point2d conversion.
    ''' </summary>
    Private Sub psDrawSlab(ByRef Trans As Autodesk.AutoCAD.DatabaseServices.Transaction,
                          ByRef CadDB As Autodesk.AutoCAD.DatabaseServices.Database)
        Dim BlockTableRecord As Autodesk.AutoCAD.DatabaseServices.BlockTableRecord
        BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
        For Each PointArrayList As List(Of Autodesk.AutoCAD.Geometry.Point3d) In _SlabList
            _SlabCount += 1
            Dim AreaPolyline As Autodesk.AutoCAD.DatabaseServices.Polyline = New Autodesk.AutoCAD.DatabaseServices.Polyline
            With AreaPolyline
                .SetDatabaseDefaults()
                For i As Integer = 0 To PointArrayList.Count - 1
                    .AddVertexAt(i, New Autodesk.AutoCAD.Geometry.Point2d(PointArrayList(i).X, PointArrayList(i).Y), 0, 0, 0)
                Next
                .Closed = True
                .Layer = "-0004"
            End With
            BlockTableRecord.AppendEntity(AreaPolyline)
            Trans.AddNewlyCreatedDBObject(AreaPolyline, True)
        Next
        _SlabList.Clear()
        _SlabList = Nothing
    End Sub

    ''' <summary>
    ''' Returns True at the first line that Overlap reports against the given segment, and False for
    ''' an empty list. The parameter name shadows the field, and Run also passes _CenterLineList
    ''' here.
    ''' </summary>
    Private Function pfIsLineOver(ByRef _GirderList As List(Of _LINESTRU), ByRef CheckPoint1 As Autodesk.AutoCAD.Geometry.Point3d,
                                  ByRef CheckPoint2 As Autodesk.AutoCAD.Geometry.Point3d) As Boolean
        For Each objLine As _LINESTRU In _GirderList
            If Common.AutoCad.Geometry.Overlap(objLine.MinPoint, objLine.MaxPoint, CheckPoint1, CheckPoint2) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Removes one vertex at a time where gfIsClockWiseZero holds for it and its two neighbours,
    ''' wrapping at both ends. The scan restarts after each removal. It stops when a full pass
    ''' removes nothing or when only three vertices remain, since the loop needs PointMaxIndex &gt;=
    ''' 3, that is four or more points.
    ''' </summary>
    Private Sub psRemoveClockWiseZero(ByRef sPointList As List(Of Autodesk.AutoCAD.Geometry.Point3d))
        Dim PointMaxIndex As Integer = sPointList.Count - 1
        Do While PointMaxIndex >= 3
            Dim IsRemoved As Boolean = False
            '빈 면적 제거
            For i As Integer = 0 To PointMaxIndex
                Dim LeftIndex As Integer = If(i = 0, PointMaxIndex, i - 1)
                Dim RightIndex As Integer = If(i = PointMaxIndex, 0, i + 1)
                If gfIsClockWiseZero(sPointList(LeftIndex), sPointList(i), sPointList(RightIndex)) Then
                    sPointList.RemoveAt(i)
                    PointMaxIndex -= 1
                    IsRemoved = True
                    Exit For
                End If
            Next
            If Not IsRemoved Then Exit Do
        Loop
    End Sub

    ''' <summary>
    ''' Sets entries 0 through sBound to False. The array must have at least sBound + 1 entries.
    ''' </summary>
    Private Sub psInitLineUsed(ByRef sUsedList() As Boolean, sBound As Integer)
        For i As Integer = 0 To sBound
            sUsedList(i) = False
        Next
    End Sub

    ''' <summary>
    ''' True as soon as any box holds the point under gfIsContainBoxPoint_Round. An empty box list
    ''' gives False.
    ''' </summary>
    Private Function pfIsPillar_Within_CrossPoint(ByRef sPolyBox As List(Of _BOXSTRU),
                                                  sPoint As Autodesk.AutoCAD.Geometry.Point3d) As Boolean
        '기둥안에 교차점이 포함되는지 검사
        '기둥 모서리에 걸쳐있는 보 까지 잡아내려면 라운드 처리해야함 기존 처리
        '연산프로세스의 변경으로 인한 처리가 추가됨 2017.02.15
        For Each PolyItem As _BOXSTRU In sPolyBox
            If gfIsContainBoxPoint_Round(PolyItem.MinPoint, PolyItem.MaxPoint, sPoint) Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Looks at every pillar box holding either end of the span and collects where
    ''' gfGetIntersectBoxLine says the span meets it. For example, a span between two pillar centres
    ''' yields one point on each pillar, and these two points, sorted, become the trimmed line.
    ''' </summary>
    Private Function pfGetAxisTwoPoints_ByBox(ByRef sPolyBox As List(Of _BOXSTRU),
                                              ByRef sCenterLine As _LINESTRU,
                                              ByRef sCompare As cArrayPoint3d) As _LINESTRU
        '중앙 라인을 이용해서 라인의 양끝점을 분할
        Dim ReturnLine As _LINESTRU
        Dim First As Boolean = True
        Dim LinePoint3dList As New List(Of Autodesk.AutoCAD.Geometry.Point3d)
        For Each objBox As _BOXSTRU In sPolyBox
            If gfIsContainBoxPoint_Round(objBox.MinPoint, objBox.MaxPoint, sCenterLine.MinPoint) OrElse
                gfIsContainBoxPoint_Round(objBox.MinPoint, objBox.MaxPoint, sCenterLine.MaxPoint) Then
                Dim IntersectPoint As Autodesk.AutoCAD.Geometry.Point3d = gfGetIntersectBoxLine(objBox.MinPoint, objBox.MaxPoint, sCenterLine.MinPoint, sCenterLine.MaxPoint)
                If Not IntersectPoint = Nothing Then
                    If First Then
                        First = False
                        LinePoint3dList.Add(IntersectPoint)
                    Else
                        ' New points are only compared with the first one. The result is kept only
                        ' when exactly two points were collected, and one point or three or more
                        ' give the default segment.
                        If Not IntersectPoint.Equals(LinePoint3dList(0)) Then
                            LinePoint3dList.Add(IntersectPoint)
                        End If
                    End If
                End If
            End If
        Next

        If LinePoint3dList.Count = 2 Then
            LinePoint3dList.Sort(sCompare)
            ReturnLine = New _LINESTRU() With {.MinPoint = LinePoint3dList(0),
                                               .MaxPoint = LinePoint3dList(1)}
        Else
            ReturnLine = Nothing
        End If

        Return ReturnLine

    End Function
    ''' <summary>
    ''' Moves each endpoint lying inside a pillar box onto that box's intersection with the line.
    ''' Unlike the ByBox variant it never fails, and it returns the input line where no box holds
    ''' either end.
    ''' </summary>
    Private Function pfGetAxisTwoPoints_ByBox_Both(ByRef sPolyBox As List(Of _BOXSTRU),
                                                   sLine As _LINESTRU,
                                                   ByRef sCompare As cArrayPoint3d) As _LINESTRU
        '중앙 라인을 이용해서 라인의 양끝점을 분할
        Dim ReturnLine As _LINESTRU = sLine
        Dim LinePoint3dList As New List(Of Autodesk.AutoCAD.Geometry.Point3d)
        For Each objBox As _BOXSTRU In sPolyBox
            If gfIsContainBoxPoint_Round(objBox.MinPoint, objBox.MaxPoint, ReturnLine.MinPoint) Then
                Dim IntersectPoint As Autodesk.AutoCAD.Geometry.Point3d = gfGetIntersectBoxLine(objBox.MinPoint, objBox.MaxPoint, ReturnLine.MinPoint, ReturnLine.MaxPoint)
                If Not IntersectPoint = Nothing Then
                    ReturnLine.MinPoint = IntersectPoint
                End If
            End If
            ' The MaxPoint test intersects with the already moved MinPoint, so the order of the
            ' two checks inside each box iteration matters.
            If gfIsContainBoxPoint_Round(objBox.MinPoint, objBox.MaxPoint, ReturnLine.MaxPoint) Then
                Dim IntersectPoint As Autodesk.AutoCAD.Geometry.Point3d = gfGetIntersectBoxLine(objBox.MinPoint, objBox.MaxPoint, ReturnLine.MinPoint, ReturnLine.MaxPoint)
                If Not IntersectPoint = Nothing Then
                    ReturnLine.MaxPoint = IntersectPoint
                End If
            End If
        Next

        Return ReturnLine

    End Function
    ''' <summary>
    ''' Treats each -0008 box as the line from its MinPoint corner to its MaxPoint corner and
    ''' intersects it with the span. Exactly two crossings are needed, and they are ordered with the
    ''' Round4 helpers. Any other count gives the default segment.
    ''' </summary>
    Private Function pfGetAxisTwoPoints_ByLine(ByRef sPolyLine As List(Of _BOXSTRU),
                                               ByRef sCenterAddLine As _LINESTRU) As _LINESTRU
        Dim ReturnLine As _LINESTRU
        Dim LinePoint3dList As New List(Of Autodesk.AutoCAD.Geometry.Point3d)
        For Each objBox As _BOXSTRU In sPolyLine
            Dim IntersectPoint As Autodesk.AutoCAD.Geometry.Point3d = gfGetIntersectLineLine(objBox.MinPoint, objBox.MaxPoint, sCenterAddLine.MinPoint, sCenterAddLine.MaxPoint)
            If Not IntersectPoint = Nothing Then
                LinePoint3dList.Add(IntersectPoint)
            End If
        Next

        If LinePoint3dList.Count = 2 Then
            ReturnLine = New _LINESTRU() With {.MinPoint = gfPoint3dMinRound4(LinePoint3dList(0), LinePoint3dList(1)),
                                               .MaxPoint = gfPoint3dMaxRound4(LinePoint3dList(0), LinePoint3dList(1))}
        Else
            ReturnLine = Nothing
        End If

        Return ReturnLine
    End Function
    ''' <summary>
    ''' Builds an order-independent key from a sorted copy of the points, so the caller's list keeps
    ''' its order. For example, the ring (0,0),(5,0),(5,5),(0,5) sorts to (0,0),(0,5),(5,0),(5,5)
    ''' and gives "0,0,0,5,5,0,5,5" whatever its start or direction.
    ''' </summary>
    Private Function pfGetPointsKey(ByRef sPointList As List(Of Autodesk.AutoCAD.Geometry.Point3d),
                                    ByRef sCompare As cArrayPoint3d) As String
        Dim ListToArray As New List(Of Autodesk.AutoCAD.Geometry.Point3d)
        ListToArray.AddRange(sPointList)
        ListToArray.Sort(sCompare)
        Dim ReturnString(ListToArray.Count - 1) As String
        For i As Integer = 0 To ListToArray.Count - 1
            Dim aPoint3d As Autodesk.AutoCAD.Geometry.Point3d = ListToArray(i)
            ReturnString(i) = aPoint3d.X & "," & aPoint3d.Y
        Next
        ListToArray.Clear()
        ListToArray = Nothing
        Return Join(ReturnString, ",")
    End Function
    ''' <summary>
    ''' Takes one step of the walk from sPoint1 to sPoint2. It gathers unused segments touching
    ''' sPoint2 through both its MIN and MAX keys and picks the one with the smallest angle. It
    ''' returns True when that choice reaches sFindPointList(0), and False when no candidate passes
    ''' the clockwise test.
    ''' </summary>
    Private Function pfGetPolygonByLines(ByRef sLineListHash As Dictionary(Of String, List(Of _INDEX_POINT3D_LIST_STRU)),
                                         ByRef sLineUsedList() As Boolean,
                                         ByRef sFindPointList As List(Of Autodesk.AutoCAD.Geometry.Point3d),
                                         sPoint1 As Autodesk.AutoCAD.Geometry.Point3d,
                                         sPoint2 As Autodesk.AutoCAD.Geometry.Point3d) As Boolean
        Dim ClockwiseList As List(Of _CLOCKWISELISTSTRU) = New List(Of _CLOCKWISELISTSTRU)

        Dim KeyMin As String = "MIN" & sPoint2.X & "," & sPoint2.Y
        If sLineListHash.ContainsKey(KeyMin) Then
            Dim PointList As List(Of _INDEX_POINT3D_LIST_STRU) = sLineListHash(KeyMin)
            For Each ItemPoint As _INDEX_POINT3D_LIST_STRU In PointList
                If sLineUsedList(ItemPoint.Index) = False Then
                    _TotalTraceCount += 1
                    ' Only candidates that gfIsClockWise accepts, with its True flag, are given an
                    ' angle. Sides turning the other way are never followed.
                    If gfIsClockWise(sPoint1, sPoint2, ItemPoint.Point, True) Then
                        Dim Radian As Double = Common.AutoCad.Geometry.GetAngle(sPoint1, sPoint2, ItemPoint.Point)
                        Dim NewItem As _CLOCKWISELISTSTRU
                        NewItem.Index = ItemPoint.Index
                        NewItem.Point = ItemPoint.Point
                        NewItem.Angle = Radian
                        ClockwiseList.Add(NewItem)
                    End If
                End If
            Next
        End If

        Dim KeyMax As String = "MAX" & sPoint2.X & "," & sPoint2.Y
        If sLineListHash.ContainsKey(KeyMax) Then
            Dim PointList As List(Of _INDEX_POINT3D_LIST_STRU) = sLineListHash(KeyMax)
            For Each ItemPoint As _INDEX_POINT3D_LIST_STRU In PointList
                If sLineUsedList(ItemPoint.Index) = False Then
                    _TotalTraceCount += 1
                    If gfIsClockWise(sPoint1, sPoint2, ItemPoint.Point, True) Then
                        Dim Radian As Double = Common.AutoCad.Geometry.GetAngle(sPoint1, sPoint2, ItemPoint.Point)
                        Dim NewItem As _CLOCKWISELISTSTRU
                        NewItem.Index = ItemPoint.Index
                        NewItem.Point = ItemPoint.Point
                        NewItem.Angle = Radian
                        ClockwiseList.Add(NewItem)
                    End If
                End If
            Next
        End If

        If ClockwiseList.Count = 0 Then
            Return False
        End If

        Dim Index As Integer = 0
        Dim Angle As Double = ClockwiseList(0).Angle
        '최소각도 찾기
        For i As Integer = 1 To ClockwiseList.Count - 1
            If Angle > ClockwiseList(i).Angle Then
                Angle = ClockwiseList(i).Angle
                Index = i
            End If
        Next

        Dim IndexOfLine As Integer
        Dim PointOfPolygon As Autodesk.AutoCAD.Geometry.Point3d

        IndexOfLine = ClockwiseList(Index).Index
        PointOfPolygon = ClockwiseList(Index).Point

        ' On closing, the final point is not appended, because sFindPointList(0) already holds it.
        If Common.AutoCad.Geometry.EqualPoint2d(PointOfPolygon, sFindPointList(0)) Then
            ClockwiseList.Clear()
            ClockwiseList = Nothing
            Return True
        End If

        sFindPointList.Add(PointOfPolygon)
        ' Marking the chosen segment used before recursing stops the walk from going back along
        ' it. Each step uses up one segment, so the recursion depth is at most the number of grid
        ' segments.
        sLineUsedList(IndexOfLine) = True

        ClockwiseList.Clear()
        ClockwiseList = Nothing

        Return pfGetPolygonByLines(sLineListHash, sLineUsedList, sFindPointList, sPoint2, PointOfPolygon)

    End Function
    ''' <summary>
    ''' Prompts with the filter for _RunOption and returns the chosen entities. It returns Nothing
    ''' when the prompt is not OK or nothing was picked.
    ''' </summary>
    Private Function GetPolylineByUser(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
        '선택 오브젝스 유효성 검사
        Dim SelectionFilter As Autodesk.AutoCAD.EditorInput.SelectionFilter = Nothing
        Dim PromptSelectionOptions As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions
        Dim FilterList As Autodesk.AutoCAD.DatabaseServices.TypedValue()
        ' Each filter accepts either LWPolylines on the listed layers or plain Lines on -0001.
        ' Only the polyline layer list and the prompt text change between options.
        Select Case _RunOption
            Case RunOption.Standard
                FilterList = New Autodesk.AutoCAD.DatabaseServices.TypedValue() {
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "<or"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "<and"), 'XY 라인, 폴리곤 아닌 것들 [기둥정보, 보, 옹벽, 슬래브]
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "<or"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName,
                                "-0006"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName,
                                "-0002"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName,
                                "-0003"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName,
                                "-0004"),
                             New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName,
                                "-0008"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "or>"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start,
                                "LWPolyline"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "and>"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "<and"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName,
                                "-0001"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start,
                                "Line"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "and>"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "or>")
                        }
                SelectionFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(FilterList)

                PromptSelectionOptions.MessageForAdding =
        vbLf & "-0001 라인, -0006,-0002,-0003,-0004,-0008 폴리라인 선택: "
            Case RunOption.Wall
                FilterList = New Autodesk.AutoCAD.DatabaseServices.TypedValue() {
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "<or"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "<and"), 'XY 라인, 폴리곤 아닌 것들 [기둥정보, 보, 옹벽, 슬래브]
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "<or"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName,
                                "-0002"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName,
                                "-0005"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "or>"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start,
                                "LWPolyline"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "and>"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "<and"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName,
                                "-0001"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start,
                                "Line"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "and>"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "or>")
                        }
                SelectionFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(FilterList)

                PromptSelectionOptions.MessageForAdding =
        vbLf & "-0001 라인, -0002,-0005, 폴리라인 선택: "

            Case RunOption.Girder
                FilterList = New Autodesk.AutoCAD.DatabaseServices.TypedValue() {
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "<or"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "<and"), 'XY 라인, 폴리곤 아닌 것들 [기둥정보, 보, 옹벽, 슬래브]
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "<or"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName,
                                "-0002"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName,
                                "-0003"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName,
                                "-0008"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "or>"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start,
                                "LWPolyline"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "and>"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "<and"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName,
                                "-0001"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start,
                                "Line"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "and>"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "or>")
                        }
                SelectionFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(FilterList)

                PromptSelectionOptions.MessageForAdding =
    vbLf & "-0001 라인, -0002,-0003,-0008 폴리라인 선택: "

            Case RunOption.Slab
                FilterList = New Autodesk.AutoCAD.DatabaseServices.TypedValue() {
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "<or"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "<and"), 'XY 라인, 폴리곤 아닌 것들 [기둥정보, 보, 옹벽, 슬래브]
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "<or"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName,
                                "-0002"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName,
                                "-0004"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "or>"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start,
                                "LWPolyline"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "and>"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "<and"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName,
                                "-0001"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start,
                                "Line"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "and>"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator,
                                "or>")
                        }
                SelectionFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(FilterList)

                PromptSelectionOptions.MessageForAdding =
    vbLf & "-0001 라인, -0002,-0004, 폴리라인 선택: "
        End Select

        Dim PromptSelectionResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult =
            Editor.GetSelection(PromptSelectionOptions, SelectionFilter)

        ' Cancelling or escaping the prompt gives a status other than OK, and Run then stops
        ' without touching the drawing.
        If Not PromptSelectionResult.Status = Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
            Return Nothing
        End If

        If Not PromptSelectionResult.Value.Count > 0 Then
            Return Nothing
        End If

        Return PromptSelectionResult.Value

    End Function

End Class

End Namespace
