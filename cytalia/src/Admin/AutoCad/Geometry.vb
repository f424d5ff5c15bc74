' Geometry helpers for AutoCAD drawings: they recognise axis-aligned rectangles, split polylines
' into line segments, build rotated text boxes, find the smallest closed shape around a point,
' trace boundaries, compute extents and representative points, build rectangle outlines for area
' selection, compare polyline shapes and recentre model space. TraceBoundary relies on
' GetContainsEntity, which draws its candidates from GetSelectionByScreen; SelectByArea relies on
' MakePolyline. GetContainsEntity and GetExtents read entities through a transaction the caller
' supplies. GetTextBoxPoints needs its text to be open in a transaction because it may write to it
' temporarily.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.RalriLia
Imports cytalia.RalriLia.RalriLiaGeometry

Namespace Admin.AutoCad
    Friend Class Geometry
        ''' <summary>
        ''' Returns the min/max box when the polyline is an axis-aligned rectangle, otherwise
        ''' Nothing. It takes 4 points, or 5 where the last repeats the first, and compares
        ''' coordinates exactly with no tolerance. Example: (0,0),(0,5),(3,5),(3,0) takes the first
        ''' branch and gives min (0,0) and max (3,5). A rotated rectangle fails both branches. Z
        ''' comes from the first point.
        ''' </summary>
        Friend Shared Function RightRectangle(Polyline As Polyline) As RectangleBox
            Dim Points As Point3d() = Common.AutoCad.Geometry.GetPoints(Polyline)
            If Points Is Nothing Then Return Nothing
            ' Fewer than 4 points cannot form a rectangle, and more than 5 means extra vertices.
            If Points.Length < 4 OrElse Points.Length > 5 Then Return Nothing
            ' A fifth point is only accepted as an exact repeat of the first, which closes the
            ' outline.
            If Points.Length = 5 AndAlso (Not Points(0).Equals(Points(4))) Then Return Nothing
            ' First edge is vertical, so the second edge must be horizontal. The Y checks on the
            ' next line enforce that.
            If Points(0).X = Points(1).X AndAlso Points(2).X = Points(3).X Then
                If Points(1).Y <> Points(2).Y OrElse Points(3).Y <> Points(0).Y Then Return Nothing
                Dim MinX As Double = If(Points(0).X < Points(2).X, Points(0).X, Points(2).X)
                Dim MinY As Double = If(Points(1).Y < Points(3).Y, Points(1).Y, Points(3).Y)
                Dim MaxX As Double = If(Points(0).X < Points(2).X, Points(2).X, Points(0).X)
                Dim MaxY As Double = If(Points(1).Y < Points(3).Y, Points(3).Y, Points(1).Y)
                Dim MinPoint As New Point3d(MinX, MinY, Points(0).Z)
                Dim MaxPoint As New Point3d(MaxX, MaxY, Points(0).Z)
                Return New RectangleBox(MinPoint, MaxPoint)
            ElseIf Points(0).Y = Points(1).Y AndAlso Points(2).Y = Points(3).Y AndAlso Points(1).X = Points(2).X AndAlso Points(3).X = Points(0).X Then
                Dim _minX As Double = If(Points(1).X < Points(3).X, Points(1).X, Points(3).X)
                Dim _minY As Double = If(Points(0).Y < Points(2).Y, Points(0).Y, Points(2).Y)
                Dim _maxX As Double = If(Points(1).X < Points(3).X, Points(3).X, Points(1).X)
                Dim _maxY As Double = If(Points(0).Y < Points(2).Y, Points(2).Y, Points(0).Y)
                Dim _minPoint As New Point3d(_minX, _minY, Points(0).Z)
                Dim _maxPoint As New Point3d(_maxX, _maxY, Points(0).Z)
                Return New RectangleBox(_minPoint, _maxPoint)
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Pairs an entity with its area so that GetContainsEntity can sort containing shapes by
        ''' size.
        ''' </summary>
        Private Class _AreaEntity
            Public Area As Double
            Public Entity As Autodesk.AutoCAD.DatabaseServices.Entity

            Public Sub New(Entity As Autodesk.AutoCAD.DatabaseServices.Entity, Area As Double)
                Me.Entity = Entity
                Me.Area = Area
            End Sub
        End Class

        ''' <summary>
        ''' Converts only straight segments into Line objects on the polyline's layer and drops arc
        ''' segments. The loop asks for a segment at every vertex index, and only indices whose
        ''' segment type is Line produce output. Returns Nothing rather than an empty array when no
        ''' straight segment exists.
        ''' </summary>
        Public Shared Function GetLineSegements(Polyline As Polyline) As Line()
            Dim Lists As New List(Of Line)
            Dim Num As Integer = Polyline.NumberOfVertices - 1
            Dim Layer As String = Polyline.Layer
            For i As Integer = 0 To Num
                If Polyline.GetSegmentType(i) = SegmentType.Line Then
                    Dim LineSeg = Polyline.GetLineSegmentAt(i)
                    Lists.Add(New Line(Layer, LineSeg.StartPoint, LineSeg.EndPoint))
                End If
            Next
            If Lists.Count = 0 Then Return Nothing
            Return Lists.ToArray
        End Function

        ''' <summary>
        ''' GeometricExtents is axis-aligned, so for rotated text it would give an oversized box.
        ''' The method zeroes the rotation, measures the upright box and rotates its four corners
        ''' back about the text position. The corners come out in order around the box: min,
        ''' (minX,maxY), max, (maxX,minY). IsIntersectAngleRect walks its edges in that order.
        ''' </summary>
        Public Shared Function GetTextBoxPoints(Text As DBText) As Point3d()
            Dim TextRotation As Double = Text.Rotation
            Dim Update As Boolean
            If TextRotation <> 0 Then
                ' Changing Rotation needs write access, so a read-only text is upgraded, and
                ' Update records that it must be downgraded again afterwards.
                If Not Text.IsWriteEnabled Then
                    Text.UpgradeOpen()
                    Update = True
                End If
                Text.Rotation = 0
            End If
            Dim MinPoint As Point3d = Text.GeometricExtents.MinPoint()
            Dim MaxPoint As Point3d = Text.GeometricExtents.MaxPoint()
            Dim Points(3) As Point3d
            Points(0) = MinPoint
            Points(1) = New Point3d(MinPoint.X, MaxPoint.Y, MinPoint.Z)
            Points(2) = MaxPoint
            Points(3) = New Point3d(MaxPoint.X, MinPoint.Y, MaxPoint.Z)
            ' Example: text rotated 90° about position P has each upright corner turned 90° about
            ' P around the Z axis, which gives the true rotated outline.
            If TextRotation <> 0 Then
                For i As Integer = 0 To 3
                    Points(i) = Points(i).RotateBy(TextRotation, Vector3d.ZAxis, Text.Position)
                Next

                ' Restoring the rotation leaves the entity as it was, so the measurement has no
                ' visible effect in the caller's transaction.
                Text.Rotation = TextRotation

                If Update Then
                    Text.DowngradeOpen()
                End If
            End If
            Return Points
        End Function

        ''' <summary>
        ''' Finds the innermost closed shape around InnerPoint. Candidates are polylines, circles
        ''' and ellipses that cross the current screen. Each one is wrapped in a cPolyline, tested
        ''' for containment, and the one with the smallest area wins. Example: a point inside a
        ''' circle of area 10 drawn within a rectangle of area 100 returns the circle. Returns
        ''' Nothing if the selection fails or nothing contains the point.
        ''' </summary>
        Public Shared Function GetContainsEntity(Trans As Transaction, InnerPoint As Point3d) As Autodesk.AutoCAD.DatabaseServices.Entity
            Dim SelectionSet As SelectionSet = GetSelectionByScreen(Core.Application.DocumentManager.MdiActiveDocument.Editor)
            If SelectionSet Is Nothing Then Return Nothing
            Dim Areas As New List(Of _AreaEntity)
            For Each Sobject As SelectedObject In SelectionSet
                ' Entities are opened for read through the caller's transaction, so they are only
                ' valid while that transaction lives.
                Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = CType(Trans.GetObject(Sobject.ObjectId, OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)
                Dim ContainPolyline As cPolyline
                Dim Area As Double
                Select Case True
                    Case TypeOf Entity Is Polyline
                        Dim Polyline1 As Polyline = CType(Entity, Polyline)
                        ' An open polyline still counts as closed when its start and end coincide
                        ' in 2D. Any other open polyline is skipped.
                        If Not Polyline1.Closed AndAlso Not Common.AutoCad.Geometry.EqualPoint2d(Polyline1.StartPoint, Polyline1.EndPoint) Then Continue For
                        ContainPolyline = New cPolyline(CType(Entity, Polyline))
                        Area = Polyline1.Area
                    Case TypeOf Entity Is Circle
                        Dim CircleTmp As Circle = CType(Entity, Circle)
                        ContainPolyline = New cPolyline(CircleTmp)
                        Area = CircleTmp.Area
                    Case TypeOf Entity Is Ellipse
                        Dim EllipseTmp As Ellipse = CType(Entity, Ellipse)
                        ContainPolyline = New cPolyline(EllipseTmp)
                        Area = EllipseTmp.Area
                    Case Else
                        Continue For
                End Select
                ' ContainPolyline is assigned in each case that reaches this line, because every
                ' other entity type leaves through Continue For.
                If ContainPolyline.IsContain(InnerPoint) Then
                    Areas.Add(New _AreaEntity(Entity, Area))
                End If
            Next
            If Areas.Count = 0 Then Return Nothing
            ' Ascending area order puts the tightest enclosing shape at index 0.
            Areas.Sort(Function(a As _AreaEntity, b As _AreaEntity) a.Area.CompareTo(b.Area))
            Return Areas(0).Entity
        End Function

        ''' <summary>
        ''' Crossing-window selection over the screen-sized area from GetCADScreenSize. The filter
        ''' ORs the DXF names of lightweight polylines, circles and ellipses. Returns Nothing on a
        ''' non-OK prompt status or an empty result.
        ''' </summary>
        Private Shared Function GetSelectionByScreen(Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
            Dim TypedValue As New List(Of TypedValue) From {
            New TypedValue(DxfCode.Operator, "<or"),
            New TypedValue(DxfCode.Start, "LWPolyline"),
            New TypedValue(DxfCode.Start, "Circle"),
            New TypedValue(DxfCode.Start, "Ellipse"),
            New TypedValue(DxfCode.Operator, "or>")
        }
            Dim SelectionFilter As New SelectionFilter(TypedValue.ToArray)
            Dim SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
            Dim SelectionSet As PromptSelectionResult = Editor.SelectCrossingWindow(SolAreaBox.MinPoint, SolAreaBox.MaxPoint, SelectionFilter)
            If SelectionSet.Status <> PromptStatus.OK Then Return Nothing
            If SelectionSet.Value.Count = 0 Then Return Nothing
            Return SelectionSet.Value
        End Function

        ''' <summary>
        ''' Runs Editor.TraceBoundary from InnerPoint. If a closed shape surrounds the point, the
        ''' view is first zoomed to that shape's extents, then restored after tracing on both
        ''' success and failure. Any error gives an empty collection instead of an exception. When
        ''' no shape is found, tracing runs in the current view unchanged.
        ''' </summary>
        Public Shared Function TraceBoundary(InnerPoint As Point3d, DetectIslands As Boolean) As DBObjectCollection
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim MinMaxExist As Boolean
            Dim MinMax As Extents3d
            ' This transaction only reads entities to find the zoom extents. It is disposed
            ' without Commit, and the extents are copied out before it closes.
            Using Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
                Try
                    Dim ContainsEntity As Autodesk.AutoCAD.DatabaseServices.Entity = GetContainsEntity(Trans, InnerPoint)
                    If ContainsEntity IsNot Nothing Then
                        MinMax = Common.AutoCad.Geometry.GeometryExtentsBestFit(ContainsEntity)
                        MinMaxExist = True
                    End If
                Catch ex As Exception
                    Return New DBObjectCollection
                End Try
            End Using
            ' The view is saved only when a zoom will happen, so the restores below are guarded by
            ' the same flag.
            Dim CurrentView As ViewTableRecord = Nothing
            If MinMaxExist Then
                CurrentView = Editor.GetCurrentView
                Common.AutoCad.View.ZoomWindow(Editor, MinMax.MinPoint, MinMax.MaxPoint)
            End If
            Dim dbObjColl As DBObjectCollection
            Try
                dbObjColl = Editor.TraceBoundary(InnerPoint, DetectIslands)
            Catch ex As Exception
                ' The view is restored before returning so a failed trace does not leave the
                ' display zoomed in.
                If MinMaxExist Then
                    Editor.SetCurrentView(CurrentView)
                End If
                Return New DBObjectCollection
            End Try
            If MinMaxExist Then
                Editor.SetCurrentView(CurrentView)
            End If
            Return dbObjColl
        End Function

        ''' <summary>
        ''' True when any polyline vertex lies inside the four-point text box, or any box edge 0-1,
        ''' 1-2, 2-3 or 3-0 crosses the polyline. The points must be ordered around the box, as
        ''' GetTextBoxPoints returns them, so that these pairs are edges rather than diagonals.
        ''' </summary>
        Public Shared Function IsIntersectAngleRect(TextBoxPoints() As Point3d, CPolyline As cPolyline) As Boolean
            Dim Points() As Point3d = CPolyline.GetPointArray
            For Each Point As Point3d In Points
                If gfIsContain(TextBoxPoints, Point) Then Return True
            Next
            If CPolyline.IsIntersectLine(TextBoxPoints(0), TextBoxPoints(1)) Then Return True
            If CPolyline.IsIntersectLine(TextBoxPoints(1), TextBoxPoints(2)) Then Return True
            If CPolyline.IsIntersectLine(TextBoxPoints(2), TextBoxPoints(3)) Then Return True
            If CPolyline.IsIntersectLine(TextBoxPoints(3), TextBoxPoints(0)) Then Return True
            Return False
        End Function

        ''' <summary>
        ''' Unions the best-fit extents of every entity in the block record. The first entity seeds
        ''' GeomExt, and the others are added with AddExtents. An empty record returns a default
        ''' Extents3d.
        ''' </summary>
        Public Shared Function GetExtents(Trans As Transaction, BlockTableRecord As BlockTableRecord) As Extents3d
            Dim GeomExt As New Extents3d
            Dim HasExt As Boolean
            Using BlockEntititys As BlockTableRecordEnumerator = BlockTableRecord.GetEnumerator
                While BlockEntititys.MoveNext
                    Dim ObjId As ObjectId = BlockEntititys.Current
                    Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = CType(Trans.GetObject(ObjId, OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)
                    If Entity IsNot Nothing Then
                        If HasExt Then
                            GeomExt.AddExtents(Common.AutoCad.Geometry.GeometryExtentsBestFit(Entity))
                        Else
                            GeomExt = Common.AutoCad.Geometry.GeometryExtentsBestFit(Entity)
                            HasExt = True
                        End If
                    End If
                End While
            End Using
            Return GeomExt
        End Function

        ''' <summary>
        ''' Picks a representative point for each entity type. A closed polyline gives its centroid
        ''' and an open one gives the point cPolyline.GetCenterOnPoint returns. Lines and hatches
        ''' give a 2D centre of their endpoints or extents. Circles, arcs and ellipses give their
        ''' centre, blocks and texts their insertion point. Any other type gives the centre of its
        ''' extents, or the origin if reading the extents throws.
        ''' </summary>
        Public Shared Function InsertPoint(Entity As Autodesk.AutoCAD.DatabaseServices.Entity) As Point3d
            Select Case True
                Case TypeOf Entity Is Polyline
                    Dim Polyline As Polyline = CType(Entity, Polyline)
                    Dim CPolyline As New cPolyline(Polyline)
                    If Polyline.Closed Then
                        Return CPolyline.GetCentroid
                    Else
                        Return CPolyline.GetCenterOnPoint
                    End If
                Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Line
                    Dim Line As Autodesk.AutoCAD.DatabaseServices.Line = CType(Entity, Autodesk.AutoCAD.DatabaseServices.Line)
                    Return Common.AutoCad.Geometry.GetCenter2d(Line.StartPoint, Line.EndPoint)
                Case TypeOf Entity Is Arc
                    Dim ArcTmp As Arc = CType(Entity, Arc)
                    Return ArcTmp.Center
                Case TypeOf Entity Is Circle
                    Dim Circle As Circle = CType(Entity, Circle)
                    Return Circle.Center
                Case TypeOf Entity Is Ellipse
                    Dim Ellipse As Ellipse = CType(Entity, Ellipse)
                    Return Ellipse.Center
                Case TypeOf Entity Is BlockReference
                    Dim BlockReference As BlockReference = CType(Entity, BlockReference)
                    Return BlockReference.Position
                Case TypeOf Entity Is Hatch
                    Dim Hatch As Hatch = CType(Entity, Hatch)
                    Return Common.AutoCad.Geometry.GetCenter2d(Hatch.GeometricExtents.MinPoint, Hatch.GeometricExtents.MaxPoint)
                Case TypeOf Entity Is DBText
                    Dim Text As DBText = CType(Entity, DBText)
                    Return Text.Position
                Case TypeOf Entity Is MText
                    Dim MText As MText = CType(Entity, MText)
                    Return MText.Location
                Case Else
                    Try
                        Dim MinMax As Extents3d = Entity.GeometricExtents
                        Return Common.AutoCad.Geometry.GetCenter2d(MinMax.MinPoint, MinMax.MaxPoint)
                    Catch ex As Exception
                    End Try
                    Return New Point3d(0, 0, 0)
            End Select
        End Function

        ''' <summary>
        ''' Builds a four-vertex rectangle outline from the area's min and max corners with zero
        ''' bulge and width. The polyline is not flagged Closed and not added to the database, so
        ''' the caller owns it and must dispose it, as SelectByArea does. Returns Nothing for a
        ''' missing area.
        ''' </summary>
        Public Shared Function MakePolyline(AreaBox As SolAreaBox) As Polyline
            If AreaBox Is Nothing Then Return Nothing
            Dim NewPolyline As New Polyline
            NewPolyline.SetDatabaseDefaults()

            NewPolyline.AddVertexAt(0, New Point2d(AreaBox.MinPoint.X, AreaBox.MinPoint.Y), 0, 0, 0)
            NewPolyline.AddVertexAt(1, New Point2d(AreaBox.MinPoint.X, AreaBox.MaxPoint.Y), 0, 0, 0)
            NewPolyline.AddVertexAt(2, New Point2d(AreaBox.MaxPoint.X, AreaBox.MaxPoint.Y), 0, 0, 0)
            NewPolyline.AddVertexAt(3, New Point2d(AreaBox.MaxPoint.X, AreaBox.MinPoint.Y), 0, 0, 0)
            Return NewPolyline
        End Function

        ''' <summary>
        ''' Selects by the area's outline, as SelectByPolygon does with MakePolyline's polyline. The
        ''' outline is only a temporary boundary, so it is disposed after the selection.
        ''' </summary>
        Friend Shared Function SelectByArea(Editor As Autodesk.AutoCAD.EditorInput.Editor, ViewReset As Boolean, Area As SolAreaBox, Mode As Common.AutoCad.Selection.PolygonSelectionMode, ParamArray Filter() As TypedValue) As PromptSelectionResult
            Using AreaPoly As Polyline = MakePolyline(Area)
                Return Common.AutoCad.Selection.SelectByPolygon(Editor, ViewReset, AreaPoly, Mode, Filter)
            End Using
        End Function

        ''' <summary>
        ''' Tests whether two polylines have the same shape regardless of position. It compares
        ''' vertex count, the closed flag, total length, area, and then each segment's type plus the
        ''' line length or arc radius. Comparisons are exact, so a translated copy matches but a
        ''' tiny rounding difference does not. Any exception during the checks yields False.
        ''' </summary>
        Public Shared Function SamePatternPolyline(Polyline1 As Polyline, Polyline2 As Polyline) As Boolean
            ' Num comes from Polyline1 before the counts are compared. The loop only runs after
            ' the counts are known to be equal, so both polylines have the same indices.
            Dim Num As Integer = Polyline1.NumberOfVertices - 1
            Try
                If Polyline1.NumberOfVertices <> Polyline2.NumberOfVertices Then Return False
                If Polyline1.Closed <> Polyline2.Closed Then Return False
                If Polyline1.Length <> Polyline2.Length Then Return False
                If Polyline1.Area <> Polyline2.Area Then Return False
                For i As Integer = 0 To Num
                    Dim SegmentType As Autodesk.AutoCAD.DatabaseServices.SegmentType = Polyline1.GetSegmentType(i)
                    If SegmentType <> Polyline2.GetSegmentType(i) Then Return False
                    Select Case SegmentType
                        Case Autodesk.AutoCAD.DatabaseServices.SegmentType.Line
                            If Polyline1.GetLineSegmentAt(i).Length <> Polyline2.GetLineSegmentAt(i).Length Then Return False
                        Case Autodesk.AutoCAD.DatabaseServices.SegmentType.Arc
                            Dim CitArc1 = Polyline1.GetArcSegmentAt(i)
                            Dim CitArc2 = Polyline2.GetArcSegmentAt(i)
                            If CitArc1.Radius <> CitArc2.Radius Then Return False
                    End Select
                Next
                Return True
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Moves every model-space entity so that the 2D centre of their combined extents lands at
        ''' the origin; Z is untouched. Example: combined extents (10,20)-(30,60) have centre
        ''' (20,40), so every entity moves by (-20,-40). The document is locked before the
        ''' transaction opens. The transaction commits only when some extents were found, and errors
        ''' are written to the editor under cmdName.
        ''' </summary>
        Public Shared Sub MoveAllCenterZero()
            Dim cmdName As String = "Test: Get Geometric Extents of all entities in ModelSpace"
            Dim editor As Autodesk.AutoCAD.EditorInput.Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim db As Database = editor.Document.Database
            Using docLock As DocumentLock = editor.Document.LockDocument
                Using trans As Transaction = db.TransactionManager.StartTransaction()
                    Try
                        Dim blkTbl As BlockTable = DirectCast(trans.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)
                        Dim blkTblMdlSpc As BlockTableRecord = DirectCast(
                        trans.GetObject(blkTbl(BlockTableRecord.ModelSpace),
                        OpenMode.ForRead), BlockTableRecord)
                        Dim entLst As New List(Of Autodesk.AutoCAD.DatabaseServices.Entity)
                        Dim allEntsExtents As Extents3d = Nothing
                        For Each objId As ObjectId In blkTblMdlSpc
                            Dim ent As Autodesk.AutoCAD.DatabaseServices.Entity = DirectCast(trans.GetObject(objId, OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)
                            entLst.Add(ent)
                            Try
                                ' A default Extents3d serves as the not-yet-set marker. An entity
                                ' whose extents throw is left out of the union, but it stays in
                                ' entLst and is still moved.
                                If allEntsExtents = Nothing Then
                                    'initial the extents
                                    allEntsExtents = ent.GeometricExtents
                                Else
                                    'add current entity's extents to the envelope extents
                                    allEntsExtents.AddExtents(ent.GeometricExtents)
                                End If
                            Catch
                            End Try
                        Next

                        If allEntsExtents <> Nothing Then
                            Dim Center2d As Point3d = Common.AutoCad.Geometry.GetCenter2d(allEntsExtents.MinPoint, allEntsExtents.MaxPoint)
                            Dim MoveVector As New Vector3d(-Center2d.X, -Center2d.Y, 0)

                            For Each ent As Autodesk.AutoCAD.DatabaseServices.Entity In entLst
                                ' Entities were opened ForRead while being collected, so each is
                                ' upgraded for the transform and downgraded again afterwards.
                                ent.UpgradeOpen()
                                ent.TransformBy(Matrix3d.Displacement(MoveVector))
                                ent.DowngradeOpen()
                            Next
                            trans.Commit()
                        End If
                    Catch ex As Exception
                        editor.WriteMessageError(cmdName, ex)
                    End Try
                End Using
            End Using
        End Sub
    End Class
End Namespace
