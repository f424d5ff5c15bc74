' Turns AutoCAD polylines, block references and line segments derived from them into colored
' vertex arrays that SlimDX can draw as Direct3D9 line strips. Each entity class keeps its points
' and a flat axis-aligned bounding box, and its vertex builder fills a cDraw.cVertex with
' CustomVertex entries. When the entity color equals the background color, the builder swaps it
' through gfInvertColor. A BasePolyline owns a list of NodeLine objects that can be ordered by
' Distance, and a Block can carry one NodeLine. A NodeLine's power-trunc path must be set with
' SetPowerTruncPoints before its vertices are built.
Imports SlimDX
Imports SlimDX.Direct3D9
Imports AcDb = Autodesk.AutoCAD.DatabaseServices
Imports Geom = Autodesk.AutoCAD.Geometry


Namespace SolDirectX
    Friend Class cDraw

        ''' <summary>
        ''' Members have implicit values starting at 0, so Count is 19. MagnifyRect and the
        ''' background states after it take 20 to 23, above Count.
        ''' </summary>
        Public Enum DrawStateEnum
            SelectPointer 'Default MouseClick
            SelectPointerStart
            HotSpotStart
            Move
            Scale
            ScaleStart
            Line
            LineStart
            Polyline
            PolylineStart
            PolylineEnd
            Polygon
            PolygonStart
            Rectangle
            RectangleStart
            Circle
            CircleStart
            Ellipse
            EllipseStart
            Count
            MagnifyRect
            MagnifyRectStart
            BackgroundSenser
            BackgroundSenserStart
        End Enum

        ''' <summary>
        ''' Field order matches the Position-then-Diffuse layout of Format: a Vector3 followed by a
        ''' 32-bit ARGB integer. SizeBytes measures the marshaled size of the structure for use as a
        ''' vertex stride.
        ''' </summary>
        Public Structure CustomVertex
            Public Position As Vector3
            Public Color As Integer
            Public Shared ReadOnly Property SizeBytes() As Integer
                Get
                    Return System.Runtime.InteropServices.Marshal.SizeOf(GetType(CustomVertex))
                End Get
            End Property
            Public Shared ReadOnly Property Format() As VertexFormat
                Get
                    Return VertexFormat.Position Or VertexFormat.Diffuse
                End Get
            End Property
            Public Sub New(Vector As Vector3, Color As Integer)
                Me.Position = Vector : Me.Color = Color
            End Sub
        End Structure


        ''' <summary>
        ''' Every builder in this document sets Count to the last index of Data, which is the number
        ''' of segments in a line strip. Two points give Count 1 and five points give Count 4.
        ''' </summary>
        Friend Class cVertex
            Public Data() As CustomVertex
            Public Count As Integer
            Public PrimitiveType As PrimitiveType
            Public BoundingBox As BoundingBox
        End Class

    End Class


    Friend Class cDraw_PowerTruncAuto

        Friend Class Line
            Public StartPoint As Vector3
            Public EndPoint As Vector3
            Public Sub New(StartPoint As Vector3, EndPoint As Vector3)
                Me.StartPoint = StartPoint : Me.EndPoint = EndPoint
            End Sub
        End Class


        Friend Class NodeLine

            Public StartPoint As Vector3
            Public EndPoint As Vector3
            Public BoundingBox As BoundingBox

            Public NodeLineStartPoint As Vector3
            Public NodeLineEndPoint As Vector3

            Public PowerTruncPoints() As Vector3
            Public PowerTruncPointCount As Integer
            Public PowerTruncPointBound As Integer

            Public Distance As Single
            Public DistanceIndex As Integer
            Public NextDoorValue As Integer
            Public IsLeft As Boolean


            ''' <summary>
            ''' The bounding box takes the smaller and larger X and Y of the two ends and places
            ''' both corners at z 0. For example, (5,1) to (2,4) gives a min of (2,1,0) and a max of
            ''' (5,4,0).
            ''' </summary>
            Public Sub New(StartPoint As Vector3, EndPoint As Vector3, Distance As Single, DistanceIndex As Integer,
                        IsLeft As Boolean)
                Me.StartPoint = StartPoint : Me.EndPoint = EndPoint
                Me.Distance = Distance : Me.DistanceIndex = DistanceIndex
                Me.IsLeft = IsLeft

                Dim xMin As Single = StartPoint.X : Dim yMin As Single = StartPoint.Y
                Dim xMax As Single = StartPoint.X : Dim yMax As Single = StartPoint.Y
                If xMin > EndPoint.X Then xMin = EndPoint.X
                If yMin > EndPoint.Y Then yMin = EndPoint.Y
                If xMax < EndPoint.X Then xMax = EndPoint.X
                If yMax < EndPoint.Y Then yMax = EndPoint.Y
                Me.BoundingBox = New BoundingBox(New Vector3(xMin, yMin, 0), New Vector3(xMax, yMax, 0))
            End Sub


            ''' <summary>
            ''' Draws the node line's own segment in yellow as a two-vertex strip and reuses the box
            ''' built in the constructor. If the background is also yellow, the color is replaced by
            ''' gfInvertColor so the line stays visible.
            ''' </summary>
            Public Overloads Function GetVertex(BackColor As Integer) As cDraw.cVertex
                Dim Color As Integer = Drawing.Color.Yellow.ToArgb
                If Color = BackColor Then Color = gfInvertColor(Color)
                Dim Obj As New cDraw.cVertex
                With Obj
                    .PrimitiveType = PrimitiveType.LineStrip : .Count = 1 : ReDim .Data(1)
                    .Data(0).Position = Me.StartPoint : .Data(0).Color = Color
                    .Data(1).Position = Me.EndPoint : .Data(1).Color = Color
                    .BoundingBox = Me.BoundingBox
                End With
                Return Obj
            End Function


            ''' <summary>
            ''' Draws the second segment held in NodeLineStartPoint and NodeLineEndPoint, which the
            ''' constructor never sets. As Vector3 structures they stay at zero until assigned. No
            ''' box is stored for this segment, so it is recomputed here from its two ends on every
            ''' call.
            ''' </summary>
            Public Overloads Function GetNodeLineVertex(BackColor As Integer,
                        ApplyColor As Drawing.Color) As cDraw.cVertex
                Dim Color As Integer = ApplyColor.ToArgb
                If Color = BackColor Then Color = gfInvertColor(Color)
                Dim Obj As New cDraw.cVertex
                With Obj
                    .PrimitiveType = PrimitiveType.LineStrip : .Count = 1 : ReDim .Data(1)
                    .Data(0).Position = Me.NodeLineStartPoint : .Data(0).Color = Color
                    .Data(1).Position = Me.NodeLineEndPoint : .Data(1).Color = Color
                End With

                Dim xMin As Single = Me.NodeLineStartPoint.X : Dim yMin As Single = Me.NodeLineStartPoint.Y
                Dim xMax As Single = Me.NodeLineStartPoint.X : Dim yMax As Single = Me.NodeLineStartPoint.Y
                If xMin > Me.NodeLineEndPoint.X Then xMin = Me.NodeLineEndPoint.X
                If yMin > Me.NodeLineEndPoint.Y Then yMin = Me.NodeLineEndPoint.Y
                If xMax < Me.NodeLineEndPoint.X Then xMax = Me.NodeLineEndPoint.X
                If yMax < Me.NodeLineEndPoint.Y Then yMax = Me.NodeLineEndPoint.Y
                Obj.BoundingBox = New BoundingBox(New Vector3(xMin, yMin, 0), New Vector3(xMax, yMax, 0))

                Return Obj
            End Function


            ''' <summary>
            ''' Requires SetPowerTruncPoints to have been called with at least one point, because
            ''' PowerTruncPoints(0) is read unconditionally to seed the min and max. Data is sized
            ''' to PowerTruncPointBound, so the cached bound must match the array.
            ''' </summary>
            Public Overloads Function GetPowerTruncVertex(BackColor As Integer,
                        ApplyColor As Drawing.Color) As cDraw.cVertex
                Dim Color As Integer = ApplyColor.ToArgb
                If Color = BackColor Then Color = gfInvertColor(Color)
                Dim Obj As New cDraw.cVertex
                With Obj
                    .PrimitiveType = PrimitiveType.LineStrip : ReDim .Data(Me.PowerTruncPointBound)
                End With
                Dim xMin As Single = Me.PowerTruncPoints(0).X : Dim yMin As Single = Me.PowerTruncPoints(0).Y
                Dim xMax As Single = Me.PowerTruncPoints(0).X : Dim yMax As Single = Me.PowerTruncPoints(0).Y
                With Obj : .Data(0).Position = Me.PowerTruncPoints(0) : .Data(0).Color = Color
                    ' Starts at 1 because point 0 is already copied and already seeds the box.
                    For n As Integer = 1 To Me.PowerTruncPointBound
                        .Data(n).Position = Me.PowerTruncPoints(n) : .Data(n).Color = Color
                        If xMin > Me.PowerTruncPoints(n).X Then xMin = Me.PowerTruncPoints(n).X
                        If yMin > Me.PowerTruncPoints(n).Y Then yMin = Me.PowerTruncPoints(n).Y
                        If xMax < Me.PowerTruncPoints(n).X Then xMax = Me.PowerTruncPoints(n).X
                        If yMax < Me.PowerTruncPoints(n).Y Then yMax = Me.PowerTruncPoints(n).Y
                    Next
                    ' With four power-trunc points, Data holds indexes 0 to 3 and Count is 3, one
                    ' for each segment of the strip.
                    .Count = Me.PowerTruncPointBound
                End With
                Obj.BoundingBox = New BoundingBox(New Vector3(xMin, yMin, 0), New Vector3(xMax, yMax, 0))
                Return Obj
            End Function


            ''' <summary>
            ''' Stores the caller's array reference rather than a copy, so later writes to that
            ''' array show up in the next GetPowerTruncVertex call. An empty array gives a count of
            ''' 0 and a bound of -1.
            ''' </summary>
            Public Sub SetPowerTruncPoints(ByRef Points() As Vector3)
                Me.PowerTruncPoints = Points
                Me.PowerTruncPointCount = PowerTruncPoints.Length : Me.PowerTruncPointBound = Me.PowerTruncPointCount - 1
            End Sub


            Public Sub SetPowerTruncClearPoints()
                ' Setting the bound to -1 keeps it equal to count minus one, so loops bounded by
                ' it run zero times.
                Me.PowerTruncPoints = Nothing : Me.PowerTruncPointCount = 0 : Me.PowerTruncPointBound = -1
            End Sub


        End Class


        ''' <summary>
        ''' Each polyline's color comes from its layer when set ByLayer, otherwise from the entity.
        ''' Its box comes from the AutoCAD geometric extents.
        ''' </summary>
        Friend Class BasePolyline
            Public ObjectId As AcDb.ObjectId
            Public LayerName As String
            Public Color As Integer

            Public MinPoint As Vector3
            Public MaxPoint As Vector3
            Public BoundingBox As BoundingBox

            Public Points() As Vector3
            Public PointCount As Integer
            Public PointBound As Integer

            Public NodeLineList As New List(Of NodeLine)


            Public Sub New(ByRef Polyline As AcDb.Polyline, ByRef sLayer As AcDb.LayerTableRecord)
                With Polyline
                    ' Any color method other than ByLayer, ByBlock included, falls through to the
                    ' entity's own color value.
                    If .Color.ColorMethod = Autodesk.AutoCAD.Colors.ColorMethod.ByLayer Then
                        Me.Color = sLayer.Color.ColorValue.ToArgb
                    Else 'ByEntity
                        Me.Color = .Color.ColorValue.ToArgb
                    End If

                    Me.Points = GetPolylinePoints(Polyline)
                    Me.PointCount = Me.Points.Length
                    Me.PointBound = Me.PointCount - 1

                    ' The extents are flattened to z 0 for the box, while Points keep each
                    ' vertex's Z.
                    Me.MinPoint = New Vector3(.GeometricExtents.MinPoint.X, .GeometricExtents.MinPoint.Y, 0)
                    Me.MaxPoint = New Vector3(.GeometricExtents.MaxPoint.X, .GeometricExtents.MaxPoint.Y, 0)
                    Me.BoundingBox = New BoundingBox(Me.MinPoint, Me.MaxPoint)
                End With
            End Sub


            ''' <summary>
            ''' Each position is copied into a new Vector3, so the returned data shares no storage
            ''' with Points. For a polyline with n vertices, Count is n - 1.
            ''' </summary>
            Public Overloads Function GetVertexData(BackColor As Integer) As cDraw.cVertex
                Dim Color As Integer = Me.Color
                If Color = BackColor Then Color = gfInvertColor(Color)
                Dim Obj As New cDraw.cVertex
                With Obj
                    .PrimitiveType = PrimitiveType.LineStrip
                    ReDim .Data(Me.PointBound)
                    For n As Integer = 0 To Me.PointBound
                        .Data(n).Position = New Vector3(Me.Points(n).X, Me.Points(n).Y, Me.Points(n).Z) : .Data(n).Color = Color
                    Next
                    .Count = Me.PointBound : .BoundingBox = Me.BoundingBox
                End With
                Return Obj
            End Function


            Public Overloads Sub NodeLineSort()
                ' Orders node lines by ascending Distance. List.Sort does not keep the relative
                ' order of entries with equal distances.
                Me.NodeLineList.Sort(Function(a, b) a.Distance.CompareTo(b.Distance))
            End Sub


            Private Function GetPolylinePoints(ByRef Polyline As AcDb.Polyline) As Vector3()
                Dim Obj() As Vector3
                With Polyline
                    ' A polyline with no vertices gives ReDim Obj(-1), an empty array, so
                    ' PointCount becomes 0 and PointBound becomes -1.
                    ReDim Obj(.NumberOfVertices - 1)
                    For n As Integer = 0 To .NumberOfVertices - 1
                        Dim Point As Geom.Point3d = .GetPoint3dAt(n)
                        Obj(n) = New Vector3(Point.X, Point.Y, Point.Z)
                    Next
                End With
                Return Obj
            End Function


        End Class


        ''' <summary>
        ''' A block is drawn as the closed outline of its extents, turned by its rotation around its
        ''' insertion point.
        ''' </summary>
        Friend Class Block
            Public ObjectId As AcDb.ObjectId
            Public LayerName As String
            Public Color As Integer
            Public Position As Vector3
            Public Rotation As Single
            Public MinPoint As Vector3
            Public MaxPoint As Vector3
            Public Points() As Vector3
            Public PointCount As Integer
            Public PointBound As Integer
            Public BoundingBox As BoundingBox

            Public NodeLine As NodeLine


            Public Sub New(ByRef Block As AcDb.BlockReference, ByRef sLayer As AcDb.LayerTableRecord)
                With Block
                    ' UpgradeOpen lets the constructor write Rotation below, since it zeroes and
                    ' then restores it.
                    .UpgradeOpen()
                    If .Color.ColorMethod = Autodesk.AutoCAD.Colors.ColorMethod.ByLayer Then
                        Me.Color = sLayer.Color.ColorValue.ToArgb
                    Else 'ByEntity
                        Me.Color = .Color.ColorValue.ToArgb
                    End If

                    Me.Position = New Vector3(.Position.X, .Position.Y, .Position.Z)
                    Me.Rotation = .Rotation

                    ' Zeroing the rotation first means the extents are measured in the block's
                    ' unrotated frame. The rectangle then fits the block itself, not the larger
                    ' box around the rotated shape.
                    If Me.Rotation <> 0 Then .Rotation = 0
                    Dim Extents3D As AcDb.Extents3d = Common.Autocad.Geometry.GeometryExtentsBestFit(Block)
                    Me.MinPoint = New Vector3(Extents3D.MinPoint.X, Extents3D.MinPoint.Y, 0)
                    Me.MaxPoint = New Vector3(Extents3D.MaxPoint.X, Extents3D.MaxPoint.Y, 0)
                    Me.BoundingBox = New BoundingBox(Me.MinPoint, Me.MaxPoint)

                    ' Five points: four corners plus a repeat of the first, so the line strip
                    ' closes the rectangle.
                    Me.PointCount = 5 : Me.PointBound = Me.PointCount - 1

                    ReDim Points(Me.PointBound)
                    ' Corners go clockwise from the minimum corner. Every Z is MinPoint.Z, which
                    ' the lines above set to 0.
                    Me.Points(0) = New Vector3(Me.MinPoint.X, Me.MinPoint.Y, Me.MinPoint.Z)
                    Me.Points(1) = New Vector3(Me.MinPoint.X, Me.MaxPoint.Y, Me.MinPoint.Z)
                    Me.Points(2) = New Vector3(Me.MaxPoint.X, Me.MaxPoint.Y, Me.MinPoint.Z)
                    Me.Points(3) = New Vector3(Me.MaxPoint.X, Me.MinPoint.Y, Me.MinPoint.Z)
                    Me.Points(4) = New Vector3(Me.MinPoint.X, Me.MinPoint.Y, Me.MinPoint.Z)

                    If Me.Rotation <> 0 Then
                        Dim Angle As Single = gfGetDegreeFromRadian(Me.Rotation)
                        ' The block's rotation is written back before the corners are turned, so
                        ' the entity is left as it was found.
                        .Rotation = Me.Rotation
                        For n As Integer = 0 To Me.PointBound
                            ' Each corner is re-expressed as a length and an angle from Position.
                            ' The block's rotation, converted by gfGetDegreeFromRadian, is added
                            ' to that angle, and the corner is rebuilt from the new angle and the
                            ' same length.
                            Dim RPTemp As Single = gfGetLineLength(Me.Position, Me.Points(n))
                            Dim APTemp As Single = gfGetAngleCAD(Me.Position, Me.Points(n))
                            APTemp += Angle
                            Me.Points(n) = gfGetCADPointFromAnglePoint(Me.Position, APTemp, RPTemp)
                        Next
                        ' The box is rebuilt from the turned corners so it encloses the rotated
                        ' rectangle. For example, corners (0,0), (0,2), (-4,2) and (-4,0) give a
                        ' min of (-4,0,0) and a max of (0,2,0).
                        Me.MinPoint = New Vector3(Me.Points(0).X, Me.Points(0).Y, 0) : Me.MaxPoint = Me.MinPoint
                        For Each P As Vector3 In Me.Points
                            Me.MinPoint = New Vector3(Math.Min(Me.MinPoint.X, P.X), Math.Min(Me.MinPoint.Y, P.Y), 0)
                            Me.MaxPoint = New Vector3(Math.Max(Me.MaxPoint.X, P.X), Math.Max(Me.MaxPoint.Y, P.Y), 0)
                        Next
                        Me.BoundingBox = New BoundingBox(Me.MinPoint, Me.MaxPoint)
                    End If

                End With
            End Sub


            ''' <summary>
            ''' Emits the five outline points as they are, giving a closed strip with Count 4. The
            ''' block's color goes through the same background check as the other builders.
            ''' </summary>
            Public Overloads Function GetVertexData(BackColor As Integer) As cDraw.cVertex
                Dim Color As Integer = Me.Color
                If Color = BackColor Then Color = gfInvertColor(Color)
                Dim Obj As New cDraw.cVertex
                With Obj
                    .PrimitiveType = PrimitiveType.LineStrip
                    ReDim .Data(Me.PointBound)
                    For n As Integer = 0 To Me.PointBound
                        .Data(n).Position = Me.Points(n) : .Data(n).Color = Color
                    Next
                    .Count = Me.PointBound : .BoundingBox = Me.BoundingBox
                End With
                Return Obj
            End Function


        End Class


        Public Enum DirectionEnum
            Top
            Bottom
            Left
            Right
        End Enum


        Public Enum ArrowKindEnum
            Horizontal
            Vertical
        End Enum


    End Class


End Namespace
