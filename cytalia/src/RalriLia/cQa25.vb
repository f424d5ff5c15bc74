Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Namespace RalriLia
Public Class cQa25
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType.Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)
        ' Every edit below happens inside this one transaction. An early exit or an exception
        ' reaches Finally uncommitted, so no polyline is changed.
        Dim Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction()
        Try
            '선택
            Dim SelectionSet As SelectionSet = GetPillarPolylineByUser(Editor)
            If SelectionSet Is Nothing Then Exit Sub
            Dim nCount As Integer
            For Each SO As SelectedObject In SelectionSet
                ' Opened for write before the vertex check because the same object is edited in
                ' place. The LWPolyline filter means each pick maps to Polyline.
                Dim Poly = CType(Trans.GetObject(SO.ObjectId, OpenMode.ForWrite), Polyline)
                ' Only four-vertex outlines are rebuilt; others are skipped and not counted.
                If Poly.NumberOfVertices <> 4 Then Continue For
                Dim GeometricExtents As Extents3d
                Dim MinPosition, MaxPosition As Point3d
                ' The extents follow the world axes, so a rotated outline is replaced by an
                ' axis-aligned one built from its bounding box.
                GeometricExtents = Poly.GeometricExtents
                MinPosition = GeometricExtents.MinPoint
                GeometricExtents = Poly.GeometricExtents
                MaxPosition = GeometricExtents.MaxPoint
                Dim RightTop, LeftBottom As Point3d
                ' The rebuilt rectangle always keeps the max-X, min-Y corner of the extents.
                ' Extents 0..400 on both axes give (0,400), (400,400), (400,0), (0,0).
                RightTop = New Point3d(MaxPosition.X - (MaxPosition.Y - MinPosition.Y), MinPosition.Y, MinPosition.Z)
                ' Width and height are swapped: RightTop.X is maxX minus the height, and
                ' LeftBottom.Y is minY plus the width. Extents of 0..400 by 0..200 give a
                ' 200-wide, 400-tall outline at (200,400), (400,400), (400,0), (200,0).
                LeftBottom = New Point3d(MaxPosition.X, MinPosition.Y + (MaxPosition.X - MinPosition.X), MaxPosition.Z)
                '꼭지점 재 입력
                Poly.AddVertexAt(0, New Point2d(RightTop.X, LeftBottom.Y), 0, 0, 0)
                ' The new vertices go in at indices 0 to 3 with zero bulge and width, which pushes
                ' the four old vertices to indices 4 to 7.
                Poly.AddVertexAt(1, New Point2d(LeftBottom.X, LeftBottom.Y), 0, 0, 0)
                Poly.AddVertexAt(2, New Point2d(LeftBottom.X, RightTop.Y), 0, 0, 0)
                Poly.AddVertexAt(3, New Point2d(RightTop.X, RightTop.Y), 0, 0, 0)
                '기존 꼭지점 삭제
                For inx = 0 To 3
                    ' Index 4 is removed four times because each removal shifts the next original
                    ' vertex down into slot 4.
                    Poly.RemoveVertexAt(4)
                Next

                ' Only rebuilt polylines are counted, so the final message leaves out skipped
                ' outlines.
                nCount += 1
            Next
            Trans.Commit()
            Editor.WriteMessage(vbLf & CommandText & " 완료! (" & nCount.ToString & " 개)")
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, CommandText, ex)
        Finally
            Trans.Dispose()
        End Try

    End Sub
    '-0002
    Public Function GetPillarPolylineByUser(ByRef Editor As Editor) As SelectionSet
        ' Only LWPolyline entities on layer -0002 pass this filter.
        Dim SPV() As TypedValue = {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.LayerName, "-0002"),
            New TypedValue(DxfCode.Start, "LWPolyline"),
            New TypedValue(DxfCode.Operator, "and>")
        }

        Dim SPOPT As New PromptSelectionOptions
        SPOPT.MessageForAdding = vbLf & "-0002 폴리선 선택: "
        Dim SOSF As New SelectionFilter(SPV)
        Dim PSR As PromptSelectionResult = Editor.GetSelection(SPOPT, SOSF)
        ' A cancelled prompt or an empty pick returns Nothing, and Run then exits without changes.
        If PSR.Status <> PromptStatus.OK Then
            Return Nothing
        ElseIf PSR.Value.Count = 0 Then
            Return Nothing
        Else
            Return PSR.Value
        End If
    End Function
End Class
End Namespace
