Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace Admin.AutoCad.Util
''' <summary>
''' 해치 선택, 해치 바깥 외곽을 폴리선으로 꺼내기
''' </summary>
Public Class Hatch

    ''' <summary>
    ''' Prompts the user to select objects, with a filter that admits only hatch entities. It
    ''' returns Nothing when the prompt is cancelled or fails, or when nothing is selected, so
    ''' callers must check for Nothing.
    ''' </summary>
    Public Function GetSelectionHatch(Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
        Dim TypedValueList As New List(Of TypedValue)
        TypedValueList.Add(New TypedValue(DxfCode.Start, "HATCH"))
        Dim SelectionFilter As New SelectionFilter(TypedValueList.ToArray)
        Dim Result As PromptSelectionResult = Editor.GetSelection(SelectionFilter)
        If Result.Status <> PromptStatus.OK Then Return Nothing
        If Result.Value.Count = 0 Then Return Nothing
        Return Result.Value
    End Function

    ''' <summary>
    ''' 해치의 바깥 외곽(External, Outermost) 중 직선으로만 된 것을 폴리선으로 만들어 현재 공간에 넣는다.
    ''' 폴리선은 열린 채로 끝점이 시작점과 같다(닫기는 Rectangle.ClosePolyline). 해치의 도면층을 따른다.
    ''' </summary>
    Public Function OutPolylinesOnlyLine(CadDB As Database, Trans As Transaction, ObjectIds As ObjectId()) As List(Of Polyline)
        Dim PolylineList As New List(Of Polyline)
        ' Opened for write because each new polyline is appended to the current space. The caller
        ' owns the transaction and must commit it.
        Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)

        For Each ObjId As ObjectId In ObjectIds
            Dim HatchEntity As Autodesk.AutoCAD.DatabaseServices.Hatch = Trans.GetObject(ObjId, OpenMode.ForRead)
            For LoopIndex As Integer = 0 To HatchEntity.NumberOfLoops - 1
                Dim HatchLoop As HatchLoop = HatchEntity.GetLoopAt(LoopIndex)
                ' Keeps a loop when its type has the External or the Outermost bit, so inner
                ' island loops are skipped.
                If (HatchLoop.LoopType And (HatchLoopTypes.External Or HatchLoopTypes.Outermost)) = 0 Then Continue For

                Dim Points As List(Of Point2d) = GetLoopPointsOnlyLine(HatchLoop)
                ' A loop containing any arc or other non-line curve yields Nothing and produces no
                ' polyline.
                If Points Is Nothing Then Continue For

                Dim PLine As New Polyline
                PLine.SetDatabaseDefaults()
                For Idx As Integer = 0 To Points.Count - 1
                    ' A bulge of 0 makes every segment straight, matching the line-only loop.
                    PLine.AddVertexAt(Idx, Points(Idx), 0, 0, 0)
                Next
                ' Copying the normal and elevation places the 2D vertices in the hatch's own
                ' plane.
                PLine.Normal = HatchEntity.Normal
                PLine.Elevation = HatchEntity.Elevation
                PLine.Layer = HatchEntity.Layer

                BlockTableRecord.AppendEntity(PLine)
                Trans.AddNewlyCreatedDBObject(PLine, True)
                PolylineList.Add(PLine)
            Next
        Next

        Return PolylineList
    End Function

    ''' <summary>
    ''' 외곽의 꼭지점(끝점은 시작점으로 닫음). 호가 있으면 Nothing
    ''' </summary>
    Private Function GetLoopPointsOnlyLine(HatchLoop As HatchLoop) As List(Of Point2d)
        Dim Points As New List(Of Point2d)
        If HatchLoop.IsPolyline Then
            For Each Vertex As BulgeVertex In HatchLoop.Polyline
                If Vertex.Bulge <> 0 Then Return Nothing
                Points.Add(Vertex.Vertex)
            Next
        Else
            For Each Curve As Curve2d In HatchLoop.Curves
                Dim Segment As LineSegment2d = TryCast(Curve, LineSegment2d)
                If Segment Is Nothing Then Return Nothing
                ' Consecutive segments share endpoints, so only the first segment adds its start
                ' point. Segments A-B, B-C, C-A give A, B, C, A.
                If Points.Count = 0 Then Points.Add(Segment.StartPoint)
                Points.Add(Segment.EndPoint)
            Next
        End If
        If Points.Count = 0 Then Return Nothing
        ' Repeats the first point at the end if it is missing. Polyline vertices A, B, C become A,
        ' B, C, A.
        If Not Points(0).IsEqualTo(Points(Points.Count - 1)) Then Points.Add(Points(0))
        Return Points
    End Function

End Class
End Namespace
