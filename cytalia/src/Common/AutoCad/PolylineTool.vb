Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports AcPolyline = Autodesk.AutoCAD.DatabaseServices.Polyline

Namespace Common.AutoCad
    ''' <summary>
    ''' 폴리선 도구
    ''' </summary>
    Friend Class PolylineTool

        ' 세그먼트 수 (닫힌 폴리선은 마지막 점에서 첫 점까지 포함)
        Private Shared Function SegmentCount(ByVal Poly As AcPolyline) As Integer
            ' Inspects, rotates and converts lightweight polylines. SegmentCount bounds the loops
            ' in NullLineAndArc, GetSegementLineCount and RotateLanding, so a closed polyline's
            ' closing segment is included: 4 vertices give 3 segments when open and 4 when closed.
            ' RotateLanding pivots on GetCentroid. Polyline2dToPolyline stands alone and takes its
            ' own document lock and transaction.
            Return If(Poly.Closed, Poly.NumberOfVertices, Poly.NumberOfVertices - 1)
        End Function

        '''<summary>선, 호 세그먼트가 하나도 없으면 True</summary>
        Public Shared Function NullLineAndArc(ByVal Poly As AcPolyline) As Boolean
            ' Only Line and Arc count here; other segment types, such as Coincident or Point, are
            ' passed over.
            For i As Integer = 0 To SegmentCount(Poly) - 1
                Select Case Poly.GetSegmentType(i)
                    Case SegmentType.Line, SegmentType.Arc : Return False
                End Select
            Next
            Return True
        End Function

        '''<summary>선 세그먼트 수</summary>
        Public Shared Function GetSegementLineCount(ByVal Poly As AcPolyline) As Integer
            Dim Count As Integer = 0
            For i As Integer = 0 To SegmentCount(Poly) - 1
                If Poly.GetSegmentType(i) = SegmentType.Line Then Count += 1
            Next
            Return Count
        End Function

        '''<summary>호(Bulge)가 있으면 True</summary>
        Public Shared Function HasArc(ByVal Poly As AcPolyline) As Boolean
            Return Poly.HasBulges
        End Function

        '''<summary>꼭짓점들의 중심 (평균점)</summary>
        Public Shared Function GetCentroid(ByVal Poly As AcPolyline) As Point3d
            Dim X As Double = 0, Y As Double = 0
            For i As Integer = 0 To Poly.NumberOfVertices - 1
                Dim P As Point3d = Poly.GetPoint3dAt(i)
                X += P.X : Y += P.Y
            Next
            ' This is a plain vertex average, not an area centroid, and Z is the elevation. For
            ' example, (0,0), (4,0) and (4,2) give (8/3, 2/3).
            Return New Point3d(X / Poly.NumberOfVertices, Y / Poly.NumberOfVertices, Poly.Elevation)
        End Function

        '''<summary>
        '''기울어진 닫힌 폴리선을 가장 긴(IsShortSide 이면 가장 짧은) 직선 변이 수평/수직이 되도록 중심점 기준으로 회전한다.
        '''회전했으면 True
        '''</summary>
        Public Shared Function RotateLanding(ByVal Poly As AcPolyline, ByVal IsShortSide As Boolean) As Boolean
            Dim Angle As Double = Double.NaN
            Dim EdgeLength As Double = 0
            For i As Integer = 0 To SegmentCount(Poly) - 1
                If Poly.GetSegmentType(i) <> SegmentType.Line Then Continue For
                Dim Seg As LineSegment2d = Poly.GetLineSegment2dAt(i)
                ' NaN means no edge has been chosen yet, so the first line segment is always
                ' taken. A later segment replaces it only if strictly shorter or longer, so ties
                ' keep the earliest.
                If Double.IsNaN(Angle) OrElse If(IsShortSide, Seg.Length < EdgeLength, Seg.Length > EdgeLength) Then
                    EdgeLength = Seg.Length
                    Angle = (Seg.EndPoint - Seg.StartPoint).Angle
                End If
            Next
            If Double.IsNaN(Angle) Then Return False
            ' 가장 가까운 수평/수직으로 돌릴 각도
            Dim Rotation As Double = -(Angle Mod (Math.PI / 2))
            ' Vector2d.Angle lies in [0, 2π), so Rotation starts in (-π/2, 0] and ends within
            ' ±π/4. For example, an edge at 100° gives -10°, and an edge at 60° gives -60° plus
            ' 90°, which is 30°.
            If Rotation < -Math.PI / 4 Then Rotation += Math.PI / 2
            If Math.Abs(Rotation) < 0.000000001 Then Return False
            If Not Poly.IsWriteEnabled Then Poly.UpgradeOpen()
            Poly.TransformBy(Matrix3d.Rotation(Rotation, Vector3d.ZAxis, GetCentroid(Poly)))
            Return True
        End Function

        '''<summary>2D 폴리선(Polyline2d)을 폴리선(LWPolyline)으로 바꾼다. 바꾼 개수</summary>
        Public Shared Function Polyline2dToPolyline(ByVal ObjectIds As List(Of ObjectId)) As Integer
            Dim Count As Integer = 0
            Dim Doc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
            Using DocLock As Autodesk.AutoCAD.ApplicationServices.DocumentLock = Doc.LockDocument
                Using Trans As Transaction = Doc.Database.TransactionManager.StartTransaction
                    For Each Id As ObjectId In ObjectIds
                        Dim Poly2d As Polyline2d = TryCast(Trans.GetObject(Id, OpenMode.ForWrite), Polyline2d)
                        If Poly2d Is Nothing Then Continue For
                        Dim Poly As New AcPolyline
                        ' Passing True gives the Polyline2d's ObjectId to the new polyline, which
                        ' is why the source is opened for write.
                        Poly.ConvertFrom(Poly2d, True)
                        Count += 1
                    Next
                    ' Conversions are kept only through this Commit. If any step throws, the Using
                    ' block ends without it and no conversion is kept.
                    Trans.Commit()
                End Using
            End Using
            Return Count
        End Function

    End Class
End Namespace
