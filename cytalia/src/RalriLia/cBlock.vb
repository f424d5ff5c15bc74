' Wraps an AutoCAD block reference for geometric tests against lines and polylines. The
' constructor clones the reference and can enlarge the clone 1.5 times on every axis. It then
' records the clone's extents and the original's insertion point, and the box tests use those
' stored values. Exact intersection tests explode the clone on first use and cache the pieces
' until Clear or Dispose. The Contact methods build on both: they either trim a curve back to the
' outermost point where it meets the block, or stretch the curve's nearer end onto the insertion
' point.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports cytalia.Common.AutoCad
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
    ''' <summary>
    ''' Instances own the clone and its exploded pieces, so Dispose should be called when done,
    ''' while the base reference stays with the caller.
    ''' </summary>
    Friend Class cBlock
        ''' <summary>원본블럭.</summary>
        Public BaseBlock As BlockReference

        ''' <summary>복사블럭.</summary>
        Public CloneBlock As BlockReference

        ''' <summary>삽입점.</summary>
        Private _Position As Point3d

        ''' <summary>좌하단.</summary>
        Private _MinPoint As Point3d

        ''' <summary>우상단.</summary>
        Private _MaxPoint As Point3d

        ''' <summary>분해객체.</summary>
        Private _DBObjectCollectionByIntersect As DBObjectCollection

        ''' <summary>삽입점.</summary>
        Public ReadOnly Property Position As Point3d
            Get
                Return _Position
            End Get
        End Property

        ''' <summary>좌하단점.</summary>
        Public ReadOnly Property MinPoint As Point3d
            Get
                Return _MinPoint
            End Get
        End Property

        ''' <summary>우상단점.</summary>
        Public ReadOnly Property MaxPoint As Point3d
            Get
                Return _MaxPoint
            End Get
        End Property

        ''' <summary>
        ''' Reading this property triggers the one-time explosion, and it returns the shared cache
        ''' whose members Clear and Dispose will dispose.
        ''' </summary>
        Public ReadOnly Property DBObjectCollection As DBObjectCollection
            Get
                Explod()
                Return _DBObjectCollectionByIntersect
            End Get
        End Property

        Public Sub New(ByVal Block As BlockReference)
            BaseBlock = Block
            ' Cloning lets the scale and the Z shift act on a copy, leaving the drawing's
            ' reference unchanged.
            CloneBlock = CType(Block.Clone(), BlockReference)

            ' Extents come from the unscaled clone here, so box tests match the block as drawn.
            GetGeomatrix()
        End Sub

        Public Sub New(ByVal Block As BlockReference, ByVal IsBlockScaleExt As Boolean)
            BaseBlock = Block
            CloneBlock = CType(Block.Clone(), BlockReference)

            ' Each axis factor is multiplied, so a clone with scale (2, 2, 1) becomes (3, 3, 1.5);
            ' the enlarged clone's extents and pieces grow, while Position stays the base block's
            ' insertion point.
            If IsBlockScaleExt Then
                '블럭기본배율.
                Dim scaleBase As Double = 1.5
                Dim scaleX As Double = CloneBlock.ScaleFactors.X * scaleBase
                Dim scaleY As Double = CloneBlock.ScaleFactors.Y * scaleBase
                Dim scaleZ As Double = CloneBlock.ScaleFactors.Z * scaleBase
                CloneBlock.ScaleFactors = New Scale3d(scaleX, scaleY, scaleZ)
            End If

            ' Extents are taken after scaling, so every box test on this instance uses the
            ' enlarged outline.
            GetGeomatrix()
        End Sub

        Private Sub RefreshClear()
            If Not _DBObjectCollectionByIntersect Is Nothing Then
                ' The exploded pieces are disposed and the cached reference is dropped. The next
                ' Explod rebuilds the pieces from the clone's current state.
                For Each dbo As DBObject In _DBObjectCollectionByIntersect
                    dbo.Dispose()
                Next
                _DBObjectCollectionByIntersect = Nothing
            End If
        End Sub

        Public Sub Clear()
            RefreshClear()
        End Sub

        Public Sub Dispose()
            RefreshClear()
            ' The pieces are disposed before the clone they came from; the base block is not
            ' disposed.
            CloneBlock.Dispose()
        End Sub

        ''' <summary>
        ''' 임의로 자른 선도형 경계.
        ''' </summary>
        ''' <param name="Entity">교차객체.</param>
        ''' <param name="Points">교차점.</param>
        Public Sub IntersectWith(ByVal Entity As Entity, ByVal Points As Point3dCollection)
            ' Points from every piece are appended to the caller's collection without clearing it
            ' first, so repeated calls accumulate.
            Explod()

            ' The incoming entity's plane is used as the projection plane for each intersection.
            Dim InoutPlane As Plane = Entity.GetPlane()

            '블럭 객체 교차점 구하기.
            For Each BObject As DBObject In _DBObjectCollectionByIntersect
                ' A piece that is not an Entity, or whose intersection throws, is skipped and the
                ' loop continues with the next piece.
                Try
                    Dim BEntity As Entity = CType(BObject, Entity)
                    Entity.IntersectWith(BEntity, Intersect.OnBothOperands, InoutPlane, Points, IntPtr.Zero, IntPtr.Zero)
                Catch ex As Exception
                End Try
            Next
        End Sub

        Public Function IsIntersectWith(ByVal Entity As Entity) As Boolean
            ' Stops at the first piece that yields any point, so it answers only whether contact
            ' exists, not where.
            Explod()
            Dim RetValue As Boolean

            Dim ptCollection As New Point3dCollection
            Dim InoutPlane As Plane = Entity.GetPlane()

            '블럭 객체 교차점 구하기.
            For Each BObject As DBObject In _DBObjectCollectionByIntersect
                Try
                    Entity.IntersectWith(CType(BObject, Entity), Intersect.OnBothOperands, InoutPlane, ptCollection, IntPtr.Zero, IntPtr.Zero)
                    ' ptCollection is shared across pieces, so once any piece adds a point the
                    ' count stays above zero.
                    If ptCollection.Count > 0 Then RetValue = True : GoTo eFn
                Catch ex As Exception
                End Try
            Next

            RetValue = False
eFn:
            Return RetValue
        End Function
        Public Function IsIntersectBoxLine(ByVal Line As Line) As Boolean
            ' Only the stored extents are compared with the segment; the block's actual shape is
            ' not consulted.
            Return gfIsIntersectBoxLine(_MinPoint, _MaxPoint, Line.StartPoint, Line.EndPoint)
        End Function
        Public Function IsIntersectBoxLine(ByVal Point1 As Point3d, ByVal Point2 As Point3d) As Boolean
            Return gfIsIntersectBoxLine(_MinPoint, _MaxPoint, Point1, Point2)
        End Function

        Public Function IsIntersectBoxBox(ByVal Point1 As Point3d, ByVal Point2 As Point3d) As Boolean
            Return gfIsIntersectBoxBox(_MinPoint, _MaxPoint, Point1, Point2)
        End Function
        Public Function IsIntersectBoxBox(ByVal Polyline As Polyline) As Boolean
            ' The polyline's geometric extents stand in for its shape, making this a
            ' box-against-box test.
            Return gfIsIntersectBoxBox(_MinPoint, _MaxPoint, Polyline.GeometricExtents.MinPoint, Polyline.GeometricExtents.MaxPoint)
        End Function

        Public Function IsContainBox(ByVal Point As Point3d) As Boolean
            Return gfIsContainBoxPoint_Round(_MinPoint, _MaxPoint, Point)
        End Function
        Public Function IsContainBox(ByVal Polyline As Polyline) As Boolean
            Return gfIsContainBoxBox_Round(_MinPoint, _MaxPoint, Polyline.GeometricExtents.MinPoint, Polyline.GeometricExtents.MaxPoint)
        End Function

        ''' <summary>
        ''' 외곽선 경계.
        ''' </summary>
        Private Sub GetGeomatrix()
            ' Extents come from the clone, so they include any 1.5 scale, while Position comes
            ' from the base block; the later Z shift in Explod does not change these stored
            ' corners.
            Dim ext As Extents3d = GeometryExtentsBestFit(CloneBlock)
            _MinPoint = ext.MinPoint
            _MaxPoint = ext.MaxPoint
            _Position = BaseBlock.Position
        End Sub

        ''' <summary>
        ''' DBObjectCollection에 의한 세부 객체 생산.
        ''' </summary>
        Private Sub Explod()
            ' Once built, the pieces are reused by every intersection call until Clear or Dispose
            ' drops them.
            If Not _DBObjectCollectionByIntersect Is Nothing Then Exit Sub

            '교차점검색을 위한 기본블럭 Z축 원점 이동.(분해는 Z축에 영향을 미친다.)
            If CloneBlock.Position.Z <> 0.0 Then CloneBlock.TransformBy(Matrix3d.Displacement(New Vector3d(0.0, 0.0, -CloneBlock.Position.Z)))
            ' The Z shift is applied to the clone itself and persists, so any later explosion
            ' after Clear also starts at Z = 0.
            _DBObjectCollectionByIntersect = Block.Explode(CloneBlock)
        End Sub

        ''' <summary>
        ''' Z죽을 0으로 설정 후 재귀호출 할 때 사용.
        ''' </summary>
        Private Sub SetElevationZero()
            ' Needs the cache filled by Explod; before that the collection is Nothing.
            For Each dbo As DBObject In _DBObjectCollectionByIntersect
                If TypeOf dbo Is Polyline Then
                    ' A piece opened read-only is upgraded first, because its elevation cannot be
                    ' set otherwise.
                    If Not dbo.IsWriteEnabled Then dbo.UpgradeOpen()
                    CType(dbo, Polyline).Elevation = 0
                End If
            Next
        End Sub

        ''' <summary>
        ''' 외곽선과 접하여 중심선.
        ''' </summary>
        ''' <param name="Polyline">연결 폴리선.</param>
        ''' <remarks>중심선의 시작점이 블럭과 겹쳐야 함.</remarks>
        Public Function ContactEntityCenterToOutline(ByVal Polyline As Polyline) As Boolean
            ' Trims the polyline so it ends on the block outline. Example: with insertion point
            ' (0,0), a polyline from (10,0) to (1,0) crosses the outline at x = 2. The start
            ' distance 10 exceeds the end distance 1, so the first piece, (10,0) to (2,0), is
            ' copied back and True is returned.
            Dim IntersectPoints As New Point3dCollection

            '경계점 찾기.
            IntersectWith(Polyline, IntersectPoints)
            ' No contact leaves the polyline unchanged and returns False.
            If IntersectPoints.Count = 0 Then Return False

            '가장 외곽점을 찾아서.
            If Not OutestIntersectPoint(IntersectPoints) Then Return False

            '블럭 기준점과 중심선 시작점이 교점이면...정확하지 않을 확율 높다. 폴리선 분리 않는다.
            If IntersectPoints(0).IsEqualTo(Polyline.StartPoint) OrElse IntersectPoints(0).IsEqualTo(Polyline.EndPoint) Then
                ' When the outermost point is already an end of the curve, the curve is left as it
                ' is.
                Return False
            End If


            '폴리선 분리. 교차점을 기준으로 두개로 나눈다.
            Dim cutPolyline As DBObjectCollection = Polyline.GetSplitCurves(IntersectPoints)
            ' If the split does not yield at least two pieces, the curve stays unchanged.
            If cutPolyline.Count < 2 Then Return False

            ' Pieces follow curve order: the first runs from the start to the split point, the
            ' second from the split point to the end.
            Dim pline1 As Polyline = CType(cutPolyline(0), Polyline)
            Dim pline2 As Polyline = CType(cutPolyline(1), Polyline)

            '블럭원점에서 가까운 중심선 채택.
            If GetLineLength2d(_Position, Polyline.StartPoint) > GetLineLength2d(_Position, Polyline.EndPoint) Then
                'Polyline을 복사하면 Polyline 최적화가 필요합니다.
                Polyline.CopyFrom(pline1)
            Else
                'Polyline을 복사하면 Polyline 최적화가 필요합니다.
                Polyline.CopyFrom(pline2)
            End If
            ' The caller's polyline is overwritten in place through CopyFrom, so it must be
            ' writable; the split pieces are not added to any database.
            Return True
        End Function
        Public Function ContactEntityCenterToOutline(ByVal Line As Line) As Boolean
            Dim IntersectPoints As New Point3dCollection

            ' Contact is checked first, and the points are then gathered in a second pass over the
            ' pieces.
            If Not IsIntersectWith(Line) Then Return False

            '경계점 찾기.
            IntersectWith(Line, IntersectPoints)

            '가장 외곽점을 찾아서.
            If Not OutestIntersectPoint(IntersectPoints) Then Return False

            '블럭 기준점과 중심선 시작점이 교점이면...정확하지 않을 확율 높다. 폴리선 분리 않는다.
            If IntersectPoints(0).IsEqualTo(Line.StartPoint) OrElse IntersectPoints(0).IsEqualTo(Line.EndPoint) Then
                Return False
            End If


            '폴리선 분리. 교차점을 기준으로 두개로 나눈다.
            Dim cutPolyline As DBObjectCollection = Line.GetSplitCurves(IntersectPoints)
            If cutPolyline.Count < 2 Then Return False

            Dim pline1 As Line = CType(cutPolyline(0), Line)
            Dim pline2 As Line = CType(cutPolyline(1), Line)

            '블럭원점에서 가까운 중심선 채택.
            If GetLineLength2d(_Position, Line.StartPoint) > GetLineLength2d(_Position, Line.EndPoint) Then
                'Polyline을 복사하면 Polyline 최적화가 필요합니다.
                Line.CopyFrom(pline1)
            Else
                'Polyline을 복사하면 Polyline 최적화가 필요합니다.
                Line.CopyFrom(pline2)
            End If
            ' Same choice as the polyline version: a start farther from Position keeps the
            ' start-side piece, otherwise the end-side piece.
            Return True
        End Function

        ''' <summary>
        ''' 중심선과 접하여 경계선.
        ''' </summary>
        ''' <param name="Polyline">연결 폴리선.</param>
        ''' <remarks>0:폴리선의 시작점에, 1:폴리선의 끝점에. 실패시 -1</remarks>
        Public Function ContactEntityOutlineToCenter(ByVal Polyline As Polyline) As Integer
            ' Moves whichever polyline end is nearer to Position onto Position and returns which
            ' end changed; equal distances fall to the end branch.
            Dim IntersectPoints As New Point3dCollection

            If Not IsIntersectWith(Polyline) Then Return -1

            '블럭원점과 중심선 시작점 설마 같으면..ㅎㅎ
            If _Position.IsEqualTo(Polyline.StartPoint) OrElse _Position.IsEqualTo(Polyline.EndPoint) Then
                ' An end already lying on Position returns -1 with nothing changed.
                Return -1
            End If


            Dim len1 As Double = GetLineLength2d(_Position, Polyline.StartPoint)
            Dim len2 As Double = GetLineLength2d(_Position, Polyline.EndPoint)

            If len1 < len2 Then
                '중간에 점이있으면 기존 점으로 교체아니면 새로이 추가.
                If Polyline.GetBulgeAt(0) = 0 Then
                    ' A straight first segment lets the start vertex move to Position; an arc
                    ' there instead gets a new straight segment in front, which keeps the arc's
                    ' shape. Only X and Y of Position are used.
                    Polyline.SetPointAt(0, New Point2d(_Position.X, _Position.Y))
                Else
                    Polyline.AddVertexAt(0, New Point2d(_Position.X, _Position.Y), 0, 0, 0)
                End If
                Return 0
            Else
                ' n is the last vertex index and n - 1 the last segment, whose bulge decides
                ' between moving the end vertex and appending one after it.
                Dim n As Integer = Polyline.NumberOfVertices - 1
                '중간에 점이있으면 기존 점으로 교체아니면 새로이 추가.
                If Polyline.GetBulgeAt(n - 1) = 0 Then
                    Polyline.SetPointAt(n, New Point2d(_Position.X, _Position.Y))
                Else
                    Polyline.AddVertexAt(n + 1, New Point2d(_Position.X, _Position.Y), 0, 0, 0)
                End If
                Return 1
            End If
        End Function
        Public Function ContactEntityOutlineToCenter(ByVal Line As Line) As Integer
            Dim IntersectPoints As New Point3dCollection

            If Not IsIntersectWith(Line) Then Return -1

            '블럭원점과 중심선 시작점 설마 같으면..ㅎㅎ
            If _Position.IsEqualTo(Line.StartPoint) OrElse _Position.IsEqualTo(Line.EndPoint) Then
                Return -1
            End If

            ' Line ends take the full 3D Position, unlike the polyline version, which keeps only X
            ' and Y.
            If GetLineLength2d(_Position, Line.StartPoint) < GetLineLength2d(_Position, Line.EndPoint) Then
                Line.StartPoint = _Position
                Return 0
            Else
                Line.EndPoint = _Position
                Return 1
            End If
        End Function

        ''' <summary>
        ''' Reduces the collection in place to the one point farthest in 2D from the base block's
        ''' insertion point. A single point is kept as is, and an empty collection returns False.
        ''' Example: distances 3, 5, 5 keep the first point at 5, since only a strictly greater
        ''' length replaces the best.
        ''' </summary>
        Private Function OutestIntersectPoint(ByRef Points As Point3dCollection) As Boolean
            If Points.Count = 0 Then
                Return False
            ElseIf Points.Count = 1 Then
                Return True
            End If

            Dim MaxPoint As Point3d = Points(0)
            Dim MaxLen As Double = GetLineLength2d(BaseBlock.Position, MaxPoint)
            For Each pt As Point3d In Points
                Dim Len As Double = GetLineLength2d(BaseBlock.Position, pt)
                If MaxLen < Len Then MaxLen = Len : MaxPoint = pt
            Next

            ' Clearing the caller's collection discards the other intersection points gathered by
            ' IntersectWith.
            Points.Clear()
            Points.Add(MaxPoint)
            Return True
        End Function
    End Class
End Namespace
