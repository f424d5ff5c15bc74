' Shared helpers for AutoCAD geometry: reading polyline vertices, joining two polylines that share
' an endpoint, reversing a polyline's direction, converting lines, arcs, circles and ellipses to
' polylines, and tolerance-based tests on numbers, points, lines and arcs. Most comparisons work
' in XY only and use a fixed tolerance of 0.0001. Joining works by calling
' ReversePolylineDirection so that Poly1's end meets Poly2's start, then copying Poly2's vertices
' onto Poly1 in place. Several line tests hand the point-to-line distance to
' RalriLiaGeometry.gfGetDistanceLineToPoint. No state is kept between calls.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.RalriLia

Namespace Common.AutoCad
    ''' <summary>
    ''' Holds only shared members and a private vertex structure, so no instance is needed or
    ''' created.
    ''' </summary>
    Friend Class Geometry

        ''' <summary>
        ''' ポリラインから座標を取得する
        ''' </summary>
        ''' <param name="Polyline">取得するポリラインデータ</param>
        ''' <returns>座標リスト</returns>
        Friend Shared Function GetPoints(ByVal Polyline As Polyline) As Point3d()
            With Polyline
                ' The array upper bound is count minus one, so a polyline with no vertices gives
                ' an empty array, not an error.
                Dim points(.NumberOfVertices - 1) As Point3d
                For i As Integer = 0 To points.Length - 1
                    points(i) = .GetPoint3dAt(i)
                Next
                Return points
            End With
        End Function

        ''' <summary>
        ''' ポリラインから座標を取得する
        ''' </summary>
        ''' <param name="Polyline">取得するポリラインデータ</param>
        ''' <returns>座標リスト</returns>
        Friend Shared Function GetPointList(ByVal Polyline As Polyline) As List(Of Point3d)
            With Polyline
                ' Same result as GetPoints but as a growable list; an empty polyline gives an
                ' empty list.
                Dim points As New List(Of Point3d)
                For i As Integer = 0 To .NumberOfVertices - 1
                    points.Add(.GetPoint3dAt(i))
                Next
                Return points
            End With
        End Function
        ''' <summary>
        ''' 選択したポリラインのWCSの座標を取得する
        ''' </summary>
        ''' <param name="Polyline">ポリライン</param>
        ''' <returns>座標リスト</returns>
        Friend Shared Function GetPointCollectionWCS(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Polyline As Polyline) As Point3dCollection
            With Polyline
                ' CurrentUserCoordinateSystem maps UCS into WCS, so each vertex is transformed by
                ' its inverse.
                Dim inverse As Matrix3d = Editor.CurrentUserCoordinateSystem.Inverse()
                Dim points As New Point3dCollection
                For i As Integer = 0 To .NumberOfVertices - 1
                    points.Add(.GetPoint3dAt(i).TransformBy(inverse))
                Next
                ' An empty polyline returns Nothing rather than an empty collection, so callers
                ' must check for Nothing.
                If points.Count = 0 Then
                    Return Nothing
                Else
                    Return points
                End If
            End With
        End Function

        ''' <summary>
        ''' 始点・終点を指定して各4頂点の座標を求める
        ''' </summary>
        ''' <param name="MinPoint">始点座標</param>
        ''' <param name="MaxPoint">終点座標</param>
        ''' <returns>座標リスト</returns>
        Friend Shared Function GetPointCollection(ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d) As Point3dCollection
            ' Corners come out as min, (min X, max Y), max, (max X, min Y); for Min (0,0,0) and
            ' Max (10,5,2) that is (0,0,0), (0,5,0), (10,5,2), (10,0,2), so each corner takes Z
            ' from the point it shares X with.
            Dim FromPoint As New Point3dCollection
            FromPoint.Add(MinPoint)
            FromPoint.Add(New Point3d(MinPoint.X, MaxPoint.Y, MinPoint.Z))
            FromPoint.Add(MaxPoint)
            FromPoint.Add(New Point3d(MaxPoint.X, MinPoint.Y, MaxPoint.Z))
            Return FromPoint
        End Function

#Region "■Function JoineEntitySharePoint(共有頂点をも持つエンティティ)"
        '****************************************************************
        '* 機能　:　共有頂点をも持つエンティティ統合
        '* 戻り値：True..統合
        '*         False.統合失敗
        '****************************************************************
        Public Shared Function JoineEntitySharePoint(ByVal Poly1 As Autodesk.AutoCAD.DatabaseServices.Polyline, ByVal Poly2 As Autodesk.AutoCAD.DatabaseServices.Polyline, ByVal ExcludeCBlocks As cBlock()) As Boolean
            ' The four endpoint cases are tested in order and the first match wins. Each branch
            ' reverses one or both polylines so that Poly1 ends where Poly2 starts. The collision
            ' check runs before any reversal, so a rejected join leaves both polylines untouched.
            If EqualPoint2d(Poly1.StartPoint, Poly2.StartPoint) Then
                If IsCollision(ExcludeCBlocks, Poly1, Poly2) Then
                    Return False
                End If
                ' Start meets start: reversing Poly1 turns its start into its end.
                ReversePolylineDirection(Poly1)
            ElseIf EqualPoint2d(Poly1.StartPoint, Poly2.EndPoint) Then
                If IsCollision(ExcludeCBlocks, Poly1, Poly2) Then
                    Return False
                End If
                ' Poly1's start meets Poly2's end: reversing both makes Poly1 end and Poly2 start
                ' at the shared point.
                ReversePolylineDirection(Poly1)
                ReversePolylineDirection(Poly2)
            ElseIf EqualPoint2d(Poly1.EndPoint, Poly2.StartPoint) Then
                If IsCollision(ExcludeCBlocks, Poly1, Poly2) Then
                    Return False
                End If
            ElseIf EqualPoint2d(Poly1.EndPoint, Poly2.EndPoint) Then
                If IsCollision(ExcludeCBlocks, Poly1, Poly2) Then
                    Return False
                End If
                ' End meets end: only Poly2 needs reversing so that its shared end becomes its
                ' start.
                ReversePolylineDirection(Poly2)
            Else

                Return False
            End If

            ' Poly1's last vertex duplicates Poly2's first, so it is removed and Poly2's vertices
            ' are inserted from that index. For example, Poly1 A,B,C and Poly2 C,D give A,B,C,D.
            ' The B-to-C arc survives because its bulge is stored on B. Poly2 itself is only
            ' reversed, never erased.
            Dim polyIndex As Integer = Poly1.NumberOfVertices - 1
            Poly1.RemoveVertexAt(polyIndex)
            For i As Integer = 0 To Poly2.NumberOfVertices - 1
                Poly1.AddVertexAt(polyIndex, Poly2.GetPoint2dAt(i), Poly2.GetBulgeAt(i), Poly2.GetStartWidthAt(i), Poly2.GetEndWidthAt(i))
                polyIndex += 1
            Next
            Return True
        End Function

        ''' <summary>
        ''' Reports a collision only when a single excluded block intersects both polylines; Nothing
        ''' or an empty array never blocks the join.
        ''' </summary>
        Private Shared Function IsCollision(ExcludeCBlocks As cBlock(), Poly1 As Polyline, Poly2 As Polyline) As Boolean
            If ExcludeCBlocks Is Nothing Then
                Return False
            End If
            For Each blk As cBlock In ExcludeCBlocks
                If blk.IsIntersectWith(Poly1) AndAlso blk.IsIntersectWith(Poly2) Then
                    Return True
                End If
            Next
            Return False
        End Function
#End Region

        ''' <summary>
        ''' Same join as the overload above but without the block check, so any shared endpoint is
        ''' merged.
        ''' </summary>
        Public Shared Function JoineEntitySharePoint(ByVal Poly1 As Autodesk.AutoCAD.DatabaseServices.Polyline, ByVal Poly2 As Autodesk.AutoCAD.DatabaseServices.Polyline) As Boolean
            If EqualPoint2d(Poly1.StartPoint, Poly2.StartPoint) Then
                '始点同士
                ReversePolylineDirection(Poly1)
            ElseIf EqualPoint2d(Poly1.StartPoint, Poly2.EndPoint) Then
                '始点終点
                ReversePolylineDirection(Poly1)
                ReversePolylineDirection(Poly2)
            ElseIf EqualPoint2d(Poly1.EndPoint, Poly2.StartPoint) Then
                '終点始点
            ElseIf EqualPoint2d(Poly1.EndPoint, Poly2.EndPoint) Then
                '終点同士
                ReversePolylineDirection(Poly2)
            Else
                '接点なし
                Return False
            End If

            ' Same splice as above: Poly1 is modified in place and gets Poly2's bulges and widths,
            ' while Poly2 remains as it was after any reversal.
            Dim polyIndex As Integer = Poly1.NumberOfVertices - 1
            Poly1.RemoveVertexAt(polyIndex)
            For i As Integer = 0 To Poly2.NumberOfVertices - 1
                Poly1.AddVertexAt(polyIndex, Poly2.GetPoint2dAt(i), Poly2.GetBulgeAt(i), Poly2.GetStartWidthAt(i), Poly2.GetEndWidthAt(i))
                polyIndex += 1
            Next
            Return True
        End Function


        ''' <summary>
        ''' ポリラインの方向を反転する
        ''' </summary>
        ''' <param name="Polyline">方向を反転したいポリライン</param>
        Public Shared Sub ReversePolylineDirection(ByVal Polyline As Polyline)
            ' All vertex data is read before anything is written, because the writes overwrite the
            ' vertices still needed.
            Dim OldPointInfo As New List(Of PerVertexData)

            '頂点情報の取得
            For oldVertexIndex As Integer = 0 To Polyline.NumberOfVertices - 1
                Dim OnePointInfo As New PerVertexData()
                ' Each vertex stores the bulge and widths of the segment that ends at it (taken
                ' from the previous vertex), and vertex 0 gets zeros. After reversal that segment
                ' starts at this vertex.
                OnePointInfo.Bulge = If(oldVertexIndex > 0, Polyline.GetBulgeAt(oldVertexIndex - 1), 0)
                OnePointInfo.StartWidth = If(oldVertexIndex > 0, Polyline.GetStartWidthAt(oldVertexIndex - 1), 0)
                OnePointInfo.EndWidth = If(oldVertexIndex > 0, Polyline.GetEndWidthAt(oldVertexIndex - 1), 0)
                OnePointInfo.Point2d = Polyline.GetPoint2dAt(oldVertexIndex)
                OldPointInfo.Add(OnePointInfo)
            Next

            '頂点情報の反転・更新
            If Polyline.IsWriteEnabled = False Then Polyline.UpgradeOpen()
            For newVertexIndex As Integer = 0 To Polyline.NumberOfVertices - 1
                ' New vertex i takes old vertex n-1-i. For A,B,C with A-to-B bulge 0.5 and B-to-C
                ' bulge 0, the result is C (bulge 0), B (bulge -0.5), A (bulge 0). The sign flips
                ' because the arc is now walked the other way, and start and end widths swap for
                ' the same reason.
                Dim pointInfo As PerVertexData = OldPointInfo(Polyline.NumberOfVertices - (newVertexIndex + 1))
                Polyline.SetPointAt(newVertexIndex, pointInfo.Point2d)
                Polyline.SetBulgeAt(newVertexIndex, -pointInfo.Bulge)
                Polyline.SetStartWidthAt(newVertexIndex, pointInfo.EndWidth)
                Polyline.SetEndWidthAt(newVertexIndex, pointInfo.StartWidth)
            Next
        End Sub

#Region "■Function EqualValue(実数値比較)"
        '****************************************************************
        '* 機能　:　実数値を比較する
        '* 戻り値：True..一致
        '* 　　　：False.一致しない
        '****************************************************************
        Public Shared Function EqualValue(ByVal X1 As Double, ByVal X2 As Double) As Boolean
            ' Strictly less than 0.0001: 1.00005 equals 1.0, but values exactly 0.0001 apart do
            ' not.
            Return Math.Abs(X1 - X2) < 0.0001
        End Function
        Public Shared Function EqualValue(ByVal X1 As Double, ByVal X2 As Double, ByVal Tolerance As Double) As Boolean
            Return Math.Abs(X1 - X2) < Tolerance
        End Function
#End Region


#Region "■Function EqualPoint2d(整数２頂点比較)"
        '****************************************************************
        '* 機能　:　２頂点が一致しているかを比較する
        '* 戻り値：True.一致
        '* 　　　：False.一致していない
        '* 備考　:　Point3d比較
        '****************************************************************
        Public Shared Function EqualPoint2d(ByVal sPoint1 As Point3d, ByVal sPoint2 As Point3d, ByVal Tolerance As Double) As Boolean
            ' Only X and Y are compared; Z is ignored.
            Return EqualValue(sPoint1.X, sPoint2.X, Tolerance) AndAlso EqualValue(sPoint1.Y, sPoint2.Y, Tolerance)
        End Function
        ''' <summary>
        ''' Same XY-only test with the default 0.0001 tolerance; Y is checked only if X already
        ''' matches.
        ''' </summary>
        Public Shared Function EqualPoint2d(ByVal sPoint1 As Point3d, ByVal sPoint2 As Point3d) As Boolean
            Dim blEqual As Boolean = True
            If Not EqualValue(sPoint1.X, sPoint2.X) Then
                blEqual = False
            ElseIf Not EqualValue(sPoint1.Y, sPoint2.Y) Then
                blEqual = False
            End If

            EqualPoint2d = blEqual
        End Function

        ''' <summary>
        ''' Point2d form of the XY comparison with the default tolerance.
        ''' </summary>
        Public Shared Function EqualPoint2d(ByVal sPoint1 As Point2d, ByVal sPoint2 As Point2d) As Boolean
            Dim blEqual As Boolean = True
            If Not EqualValue(sPoint1.X, sPoint2.X) Then
                blEqual = False
            ElseIf Not EqualValue(sPoint1.Y, sPoint2.Y) Then
                blEqual = False
            End If

            EqualPoint2d = blEqual
        End Function


#End Region

        Public Shared Function ConvertToPolyline(ByVal Line As Line) As Polyline
            ' Only XY is kept from the line's endpoints, so the polyline sits at default
            ' elevation. Only layer and thickness are copied from the source. The result is not
            ' added to any database.
            Dim Polyline As New Polyline
            Polyline.SetDatabaseDefaults()
            With Polyline
                .AddVertexAt(0, New Point2d(Line.StartPoint.X, Line.StartPoint.Y), 0, 0, 0)
                .AddVertexAt(1, New Point2d(Line.EndPoint.X, Line.EndPoint.Y), 0, 0, 0)
                .Layer = Line.Layer
                .Thickness = Line.Thickness
            End With
            Return Polyline
        End Function

        Public Shared Function ConvertToPolyline(ByVal Arc As Arc) As Polyline
            Dim Polyline As New Polyline
            Polyline.SetDatabaseDefaults()
            With Polyline
                ' The bulge on the first vertex turns the single segment into the arc, using tan
                ' of a quarter of the sweep from GetArcBulge.
                .AddVertexAt(0, New Point2d(Arc.StartPoint.X, Arc.StartPoint.Y), GetArcBulge(Arc), 0, 0)
                .AddVertexAt(1, New Point2d(Arc.EndPoint.X, Arc.EndPoint.Y), 0, 0, 0)
                .Layer = Arc.Layer
                .Thickness = Arc.Thickness
            End With
            Return Polyline
        End Function

        Public Shared Function ConvertToPolyline(ByVal Circle As Circle) As Polyline
            Dim Polyline As New Polyline
            ' tan(45°) = 1 is the bulge of a half circle, so two such segments make a full circle.
            Dim TanArcRadian As Double = Math.Tan(45 * (Math.PI / 180))
            ' Holds the diameter despite its name: the second vertex is placed a diameter away in
            ' -X from StartPoint, giving two half-circle segments closed back to the start.
            Dim Radius As Double = Circle.Radius * 2

            Dim P2 As New Point3d(Circle.StartPoint.X - Radius, Circle.StartPoint.Y, Circle.StartPoint.Z)
            With Polyline
                .SetDatabaseDefaults()
                .AddVertexAt(0, New Point2d(Circle.StartPoint.X, Circle.StartPoint.Y), TanArcRadian, 0, 0)
                .AddVertexAt(1, New Point2d(P2.X, P2.Y), TanArcRadian, 0, 0)
                .Closed = True
                .Layer = Circle.Layer
                .Thickness = Circle.Thickness
            End With
            Return Polyline
        End Function

        Public Shared Function ConvertToPolyline(ByVal Ellipse As Ellipse) As Polyline
            ' The shape comes from cPolylineSegmentCollection.ToPolyline; layer, closed state and
            ' normal are then copied from the ellipse.
            Dim Polyline As Polyline = New cPolylineSegmentCollection(Ellipse).ToPolyline()
            Polyline.Layer = Ellipse.Layer
            Polyline.Closed = Ellipse.Closed
            Polyline.Normal = Ellipse.Normal
            Dim P3d As Point3d = Ellipse.Center
            ' Projecting the centre into the plane through the origin with the ellipse's normal
            ' gives its Z in that plane, which is the polyline's elevation along the same normal.
            P3d = P3d.TransformBy(Matrix3d.WorldToPlane(New Plane(Point3d.Origin, Ellipse.Normal)))
            Polyline.Elevation = P3d.Z
            Return Polyline
        End Function

        Public Shared Function GetArcBulge(ByVal Arc As Arc) As Double
            ' A negative sweep wraps by one full turn: start 350° and end 10° give -340° + 360° =
            ' 20°, and the bulge is tan(5°) ≈ 0.0875.
            Dim Radian As Double = Arc.EndAngle - Arc.StartAngle
            If Radian < 0 Then Radian += (Math.PI * 2)
            Return Math.Tan(Radian / 4)
        End Function
        Public Shared Function GetArcBulge(ByVal Radian As Double) As Double
            ' Takes a sweep angle directly; only one 2π is added, so the input is assumed to lie
            ' above -2π.
            If Radian < 0 Then Radian += (Math.PI * 2)
            Return Math.Tan(Radian / 4)
        End Function

        ''' <summary>
        ''' Rotates the list in place so the point with the smallest X, ties broken by smaller Y,
        ''' comes first while the cyclic order is kept. Comparisons are exact, with no tolerance.
        ''' </summary>
        Public Shared Sub MinStartPointReset(ByVal PointList As List(Of Point3d))

            'XYが最小の始点を見つける
            Dim MinIndex As Integer = PointList.Count - 1
            Dim EndPointIndex As Integer = 0
            For i As Integer = 1 To MinIndex
                If PointList(i).X < PointList(EndPointIndex).X Then
                    EndPointIndex = i
                ElseIf PointList(i).X = PointList(EndPointIndex).X Then
                    If PointList(i).Y < PointList(EndPointIndex).Y Then
                        EndPointIndex = i
                    End If
                End If
            Next

            ' An empty list, or one already starting at the minimum, is left unchanged.
            If EndPointIndex = 0 Then Exit Sub

            Dim ResetList As New List(Of Point3d)
            ' Leading points are appended in order and then removed from the front. With minimum
            ' at 2, [P0,P1,P2,P3] becomes [P0,P1,P2,P3,P0,P1] and then [P2,P3,P0,P1].
            Dim DestIndex As Integer = MinIndex
            For i As Integer = 0 To EndPointIndex - 1
                DestIndex += 1
                PointList.Insert(DestIndex, PointList.Item(i))
            Next

            For i As Integer = 0 To EndPointIndex - 1
                PointList.RemoveAt(0)
            Next

        End Sub

#Region "■Function MovePointEntity(点を指定してエンティティを移動)"
        '****************************************************************
        '* 機能　:　点２点を指定してエンティティを移動
        '* 戻り値：True => 移動成功
        '* 　　　：False=> 失敗
        '****************************************************************
        Public Shared Function MovePointEntity(ByVal SourcePosition As Point3d, ByVal TargetPosition As Point3d, ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity) As Boolean
            ' Any exception from the transform is swallowed and reported as False. For example, an
            ' entity not open for write fails this way.
            Try
                ' 指定された位置に移動させるための変換行列を生成する
                Dim Xform As Matrix3d = Matrix3d.Displacement(SourcePosition.GetVectorTo(TargetPosition))

                '変換行列を Entityに適用する
                Entity.TransformBy(Xform)
                Return True

            Catch ex As Exception
                Return False
            End Try

        End Function

#End Region

#Region "■Function Parallel(２直線の平行判断)"
        '****************************************************************
        '* 機能　:　２直線の平行判断
        '* 戻り値：True..平行している
        '*       : False.平行していない
        '****************************************************************
        Public Shared Function Parallel(ByVal PointA1 As Point3d, ByVal PointA2 As Point3d, ByVal PointB1 As Point3d, ByVal PointB2 As Point3d, ByVal Tolerance As Double) As Boolean
            ' The 2D cross product equals |A|·|B|·sin of the angle between the lines, so the
            ' tolerance depends on length. A=(10,0) and B=(10,0.00001) give |−0.0001|, which is
            ' not below 0.0001, so they are not parallel. A zero-length segment always counts as
            ' parallel.
            Dim XA As Double = PointA2.X - PointA1.X
            Dim YA As Double = PointA2.Y - PointA1.Y
            Dim XB As Double = PointB2.X - PointB1.X
            Dim YB As Double = PointB2.Y - PointB1.Y

            Return Math.Abs((XB * YA) - (YB * XA)) < Tolerance
        End Function
#End Region

#Region "■Function Overlap(同一線上に重なりがある)"
        '****************************************************************
        '* 機能　:　同一線上に重なりがある
        '* 戻り値:　True => 重なりあり
        '*      :　False=> 重なり無し
        '****************************************************************
        Public Shared Function Overlap(ByVal PointA1 As Point3d, ByVal PointA2 As Point3d, ByVal PointB1 As Point3d, ByVal PointB2 As Point3d) As Boolean
            '平行か
            If Parallel(PointA1, PointA2, PointB1, PointB2, 0.0001) = False Then Return False
            ' After the parallel check, one endpoint of either segment lying within 0.0001 of the
            ' other segment's line is enough, so segments touching only at an end count as
            ' overlapping.
            If RalriLia.RalriLiaGeometry.gfGetDistanceLineToPoint(PointA1, PointA2, PointB1) < 0.0001 OrElse
               RalriLia.RalriLiaGeometry.gfGetDistanceLineToPoint(PointA1, PointA2, PointB2) < 0.0001 OrElse
               RalriLia.RalriLiaGeometry.gfGetDistanceLineToPoint(PointB1, PointB2, PointA1) < 0.0001 OrElse
               RalriLia.RalriLiaGeometry.gfGetDistanceLineToPoint(PointB1, PointB2, PointA2) < 0.0001 Then Return True
            Return False
        End Function
#End Region
#Region "■Function OverlapContains(大線が小線両端をもつ場合True)"
        '****************************************************************
        '* 機能　:　大線が小線両端をもつ場合True
        '* 戻り値：True..大線が小線を完全にもつ場合
        '*       : False..包含関係にない
        '****************************************************************
        Public Shared Function OverlapContains(ByVal BigPoint1 As Point3d, ByVal BigPoint2 As Point3d, ByVal SmallPoint1 As Point3d, ByVal SmallPoint2 As Point3d) As Boolean
            If Parallel(BigPoint1, BigPoint2, SmallPoint1, SmallPoint2, 0.0001) = False Then Return False
            ' Both small endpoints must lie within 0.0001 of the big segment's line, as measured
            ' by gfGetDistanceLineToPoint.
            If RalriLia.RalriLiaGeometry.gfGetDistanceLineToPoint(BigPoint1, BigPoint2, SmallPoint1) < 0.0001 AndAlso
               RalriLia.RalriLiaGeometry.gfGetDistanceLineToPoint(BigPoint1, BigPoint2, SmallPoint2) < 0.0001 Then Return True
            Return False
        End Function
#End Region

#Region "■ポイント上線上判断"
        Public Shared Function IsOnLine(ByVal Point1 As Point3d, ByVal Point2 As Point3d, ByVal CheckPoint As Point3d) As Boolean
            ' Uses the library-wide default tolerance of 0.0001.
            Return IsOnLine(Point1, Point2, CheckPoint, 0.0001)
        End Function
        Public Shared Function IsOnLine(ByVal Point1 As Point3d, ByVal Point2 As Point3d, ByVal CheckPoint As Point3d, ByVal Tolerance As Double) As Boolean
            Return RalriLia.RalriLiaGeometry.gfGetDistanceLineToPoint(Point1, Point2, CheckPoint) < Tolerance
        End Function
#End Region
#Region "■ポイントが円弧上判断"
        Public Shared Function IsOnArc(ByVal ArcCenter As Point3d, ByVal Radius As Double, ByVal StartRadian As Double, ByVal EndRadian As Double, ByVal FindPoint As Point3d) As Boolean
            ' The radius test comes first, then the point's direction from the centre is checked
            ' against the start-to-end range, which may wrap through 0.
            If IsOnCircle(ArcCenter, Radius, FindPoint) = False Then Return False
            ' GetAngleCAD returns degrees, so the value is converted back to radians to match
            ' StartRadian and EndRadian.
            Dim FindRadian As Double = GetRadianFromDegree(GetAngleCAD(ArcCenter, FindPoint))
            Return RadianInRadian(StartRadian, EndRadian, FindRadian)
        End Function

        Public Shared Function IsOnArc(ByVal Arc As Arc, ByVal FindPoint As Point3d) As Boolean
            ' Same test using the arc's own centre, radius and StartAngle/EndAngle.
            If IsOnCircle(Arc.Center, Arc.Radius, FindPoint) = False Then Return False
            Dim FindRadian As Double = GetRadianFromDegree(GetAngleCAD(Arc.Center, FindPoint))
            Return RadianInRadian(Arc.StartAngle, Arc.EndAngle, FindRadian)
        End Function
#End Region
#Region "■ポイントが円周上判断"
        Public Shared Function IsOnCircle(ByVal CircleCenter As Point3d, ByVal Radius As Double, ByVal FindPoint As Point3d) As Boolean
            ' Distance is measured in XY only, and the point is on the circle when it differs from
            ' the radius by less than 0.0001.
            Dim Distance As Double = GetLineLength2d(CircleCenter, FindPoint)
            Return Math.Abs(Radius - Distance) < 0.0001
        End Function

        Public Shared Function GetLineLength2d(ByVal Point1 As Point3d, ByVal Point2 As Point3d) As Double
            Dim XA As Double = Point1.X - Point2.X
            Dim YA As Double = Point1.Y - Point2.Y

            ' Plain Pythagoras on X and Y; Z differences are ignored.
            Return Math.Sqrt((XA * XA) + (YA * YA))
        End Function

#End Region
#Region "■Radian,Degree,Length,Area算出"

        Public Shared Function GetRadianFromDegree(ByVal Degree As Double) As Double
            Return Degree * (Math.PI / 180)
        End Function
        Public Shared Function GetDegreeFromRadian(ByVal Radian As Double) As Double
            Return Radian * (180 / Math.PI)
        End Function
        Public Shared Function GetArcLengthByRadian(ByVal Radius As Double, ByVal Radian As Double) As Double
            Return Radius * Radian
        End Function
        Public Shared Function GetArcLengthByAngle(ByVal Radius As Double, ByVal Angle As Double) As Double
            ' Degree form of arc length: radius 10 and 90° give 2π·10·90/360 ≈ 15.708.
            Return ((2 * Math.PI * Radius) * Angle) / 360
        End Function
        Public Shared Function GetArcAreaByRadian(ByVal Radius As Double, ByVal Radian As Double) As Double
            ' Sector area r²θ/2; radius 10 and π/2 give about 78.54.
            Return (Radius * Radius * Radian) / 2
        End Function
        Public Shared Function GetArcAreaByAngle(ByVal Radius As Double, ByVal Angle As Double) As Double
            Return ((Radius * Radius * Math.PI) * (Angle / 360))
        End Function

#End Region

#Region "■Radian内に含まれるがTrue"
        Public Shared Function RadianInRadian(ByVal StartRadian As Double, ByVal EndRadian As Double, ByVal CheckRadian As Double) As Boolean
            ' When start is less than end, this is a plain inclusive range.
            If StartRadian < EndRadian Then
                Return (StartRadian <= CheckRadian AndAlso EndRadian >= CheckRadian)
            Else
                ' Otherwise the range wraps through 0: start 5.5 and end 0.5 accept 6.0 and 0.3
                ' but reject 3.0. Equal start and end accept every angle.
                Return (StartRadian <= CheckRadian OrElse EndRadian >= CheckRadian)
            End If
        End Function

#End Region

#Region "2頂点の距離と角度取得(Cadと同じ計算方法)"
        Public Shared Function GetAngleCAD(ByVal StartPoint As Point3d, ByVal EndPoint As Point3d) As Double
            Return GetDegreeFromRadian(GetRadianCAD(StartPoint, EndPoint))
        End Function
        Public Shared Function GetRadianCAD(ByVal StartPoint As Point3d, ByVal EndPoint As Point3d) As Double
            ' Angle of the XY vector from StartPoint to EndPoint, measured counterclockwise from
            ' +X as the CAD does; Z is dropped.
            Return (New Point2d(EndPoint.X, EndPoint.Y) - New Point2d(StartPoint.X, StartPoint.Y)).Angle
        End Function

#End Region

#Region "2頂点の角度取得(Degree)"
        Public Shared Function GetAngle(ByVal StartPoint As Point3d, ByVal EndPoint As Point3d) As Double
            ' ポイント1の原点からの距離を算出
            Dim dx As Double = Math.Round(EndPoint.X - StartPoint.X, 4, MidpointRounding.AwayFromZero)
            Dim dy As Double = Math.Round(EndPoint.Y - StartPoint.Y, 4, MidpointRounding.AwayFromZero)
            ' 360度を定義
            Dim full_angle As Double = Math.PI * 2
            ' Atan2 gets (dx, dy) swapped, so the angle is a clockwise bearing from +Y. Here +X
            ' gives 90, -Y gives 180 and -X gives -90°+360° = 270. Adding a full turn and taking
            ' Mod keeps the result in [0, 360).
            Return ((Math.Atan2(dx, dy) + full_angle) Mod full_angle) * 180 / Math.PI
        End Function

        ''' <summary>
        ''' Get angle between three vertices
        ''' </summary>
        ''' <param name="sPoint1">Start point line 1 </param>
        ''' <param name="sPoint2">End point (Start point line2) </param>
        ''' <param name="sPoint3">End point line2</param>
        ''' <returns>Angle between three vertices (Degree)</returns>
        Public Shared Function GetAngle(ByVal sPoint1 As Point3d, ByVal sPoint2 As Point3d, ByVal sPoint3 As Point3d) As Double
            Dim CosValue As Double
            ' Law of cosines for the angle at sPoint2: s is the side opposite it, and a and b are
            ' the sides next to it.
            Dim s As Double = Math.Sqrt((sPoint1.X - sPoint3.X) ^ 2 + (sPoint1.Y - sPoint3.Y) ^ 2)
            Dim a As Double = Math.Sqrt((sPoint1.X - sPoint2.X) ^ 2 + (sPoint1.Y - sPoint2.Y) ^ 2)
            Dim b As Double = Math.Sqrt((sPoint2.X - sPoint3.X) ^ 2 + (sPoint2.Y - sPoint3.Y) ^ 2)
            ' Rounding to 8 decimals keeps float noise from pushing the cosine just past ±1, where
            ' Acos gives NaN. For (1,0),(0,0),(0,1) the cosine is (1+1-2)/2 = 0, so the angle is
            ' 90°. If sPoint2 coincides with another point, the result is 0/0, which is NaN.
            CosValue = Math.Round((a ^ 2 + b ^ 2 - s ^ 2) / (2 * a * b), 8, MidpointRounding.AwayFromZero)
            Return Math.Acos(CosValue) * 180 / Math.PI
        End Function
#End Region

#Region "GetLength"
        Public Shared Function GetLength(ByVal Curve As Curve) As Double
            If Curve Is Nothing Then
                Throw New ArgumentNullException("Curve is null")
            End If
            ' Rays and Xlines have no finite length, so they are rejected with the same exception
            ' type used for a null curve.
            If TypeOf (Curve) Is Ray OrElse TypeOf (Curve) Is Xline Then
                Throw New ArgumentNullException("Ray Or Xline: PositiveInfinity")
            Else
                ' Length is the arc distance at the end parameter minus that at the start
                ' parameter, which works for any bounded curve type.
                Return Curve.GetDistanceAtParameter(Curve.EndParam) - Curve.GetDistanceAtParameter(Curve.StartParam)
            End If
        End Function
#End Region

        Public Shared Function GeometryExtentsBestFit(ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity) As Extents3d
            ' Block references use their GeometryExtentsBestFit method; all other entities return
            ' plain GeometricExtents.
            If TypeOf (Entity) Is BlockReference Then
                Return CType(Entity, BlockReference).GeometryExtentsBestFit()
            Else
                Return Entity.GeometricExtents
            End If
        End Function

        ''' <summary>
        ''' ExtentsからCenterポイントを求める
        ''' </summary>
        ''' <param name="Extents">Extents</param>
        ''' <returns>Center</returns>
        Public Shared Function GetCenter3d(ByVal Extents As Extents3d) As Point3d
            Dim vector As Vector3d = Extents.MaxPoint - Extents.MinPoint
            ' Midpoint of the box: min plus half the min-to-max vector, in all three axes.
            Return Extents.MinPoint + (vector / 2.0)
        End Function

        Public Shared Function GetCenter3d(ByVal Point1 As Point3d, ByVal Point2 As Point3d) As Point3d
            Dim vector As Vector3d = Point2 - Point1
            ' 3D midpoint of the two points.
            Return Point1 + (vector / 2.0)
        End Function

        ''' <summary>
        ''' Midpoint in XY only; Z comes from Point1 rather than being averaged.
        ''' </summary>
        Public Shared Function GetCenter2d(ByVal Point1 As Point3d, ByVal Point2 As Point3d) As Point3d
            Dim Point1_2d As New Point2d(Point1.X, Point1.Y)
            Dim Point2_2d As New Point2d(Point2.X, Point2.Y)
            Dim vector As Vector2d = Point2_2d - Point1_2d
            Dim center As Point2d = Point1_2d + (vector / 2.0)
            Return New Point3d(center.X, center.Y, Point1.Z)
        End Function

        Public Shared Function Displacement(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal SourcePoint As Point3d, ByVal TargetPoint As Point3d) As Matrix3d
            Dim mxUCSMatrix As Matrix3d = Editor.CurrentUserCoordinateSystem
            '該当エンティティを前と同じ UCS 位置に複写する
            Dim ptCopyPosition As Point3d = TargetPoint.TransformBy(mxUCSMatrix)
            Return Matrix3d.Displacement(SourcePoint.GetVectorTo(ptCopyPosition))
        End Function

        ''' <summary>
        ''' POINT1 のほうが RIGHT である場合 TRUE を返す
        ''' </summary>
        Public Shared Function RightLine(ByVal Point1 As Point3d, ByVal Point2 As Point3d) As Boolean

            'X軸の比較
            If Point1.X < Point2.X Then
                Return True
            ElseIf Point1.X > Point2.X Then
                Return False
            End If

            'Y軸の比較
            If Point1.Y > Point2.Y Then
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' POINT1 のほうが RIGHT である場合 TRUE を返す
        ''' </summary>
        Public Shared Function RightLine(ByVal Point1 As Point3d, ByVal Point2 As Point3d, ByVal DecPoint As Integer) As Boolean

            ' Both coordinates are rounded to DecPoint digits before comparing. With 4 digits,
            ' 1.00004 and 1.00001 both become 1.0, so X ties and Y decides.
            Dim XPoint1 As Double = Math.Round(Point1.X, DecPoint, MidpointRounding.AwayFromZero)
            Dim XPoint2 As Double = Math.Round(Point2.X, DecPoint, MidpointRounding.AwayFromZero)

            'X軸の比較
            If XPoint1 < XPoint2 Then
                Return True
            ElseIf XPoint1 > XPoint2 Then
                Return False
            End If

            'Y軸の比較
            If Math.Round(Point1.Y, DecPoint, MidpointRounding.AwayFromZero) > Math.Round(Point2.Y, DecPoint, MidpointRounding.AwayFromZero) Then
                Return True
            End If

            Return False

        End Function
        ''' <summary>
        ''' Point2d form of the rounded ordering above, with identical rules.
        ''' </summary>
        Public Shared Function RightLine(ByVal Point1 As Point2d, ByVal Point2 As Point2d, ByVal DecPoint As Integer) As Boolean

            Dim XPoint1 As Double = Math.Round(Point1.X, DecPoint, MidpointRounding.AwayFromZero)
            Dim XPoint2 As Double = Math.Round(Point2.X, DecPoint, MidpointRounding.AwayFromZero)

            'X軸の比較
            If XPoint1 < XPoint2 Then
                Return True
            ElseIf XPoint1 > XPoint2 Then
                Return False
            End If

            'Y軸の比較
            If Math.Round(Point1.Y, DecPoint, MidpointRounding.AwayFromZero) > Math.Round(Point2.Y, DecPoint, MidpointRounding.AwayFromZero) Then
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' One vertex's point plus the bulge and widths of the segment ending at it, as collected
        ''' by ReversePolylineDirection.
        ''' </summary>
        Private Structure PerVertexData
            Public Point2d As Point2d
            Public Bulge As Double
            Public StartWidth As Double
            Public EndWidth As Double
        End Structure
    End Class
End Namespace
