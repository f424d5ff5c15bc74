' Zooms the active view to the combined plan-view bounding box of the selected or pre-selected
' entities, then selects the same entities again. Each entity's best-fit extents are read in one
' read-only transaction and merged into a running minimum and maximum corner. The zoom runs only
' when the merged box has real width and height. The transaction is committed only on success and
' is always disposed.
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.RalriLia
Imports Geometry = cytalia.Common.AutoCad.Geometry

Namespace RalriLia
Public Class cQag
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        Dim CmdName As String = gQACommands.GetCommandText(Me.GetType.Name)

        Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)
        ' The minimum corner starts at Double.MaxValue and the maximum corner at Double.MinValue,
        ' so the first extents read replace both. If no extents are read at all, the spans stay
        ' negative and the zoom below is skipped.
        Dim MinPoint As _Point2d = New _Point2d(Double.MaxValue, Double.MaxValue)
        Dim MaxPoint As _Point2d = New _Point2d(Double.MinValue, Double.MinValue)

        Dim PriorObjids As Autodesk.AutoCAD.DatabaseServices.ObjectId()
        Dim Extent3D As Autodesk.AutoCAD.DatabaseServices.Extents3d
        Dim ObjsCnt As Integer

        Dim acTrans As Autodesk.AutoCAD.DatabaseServices.Transaction = Editor.Document.Database.TransactionManager.StartTransaction()

        Try
            Dim curSet As Autodesk.AutoCAD.EditorInput.SelectionSet = Selection.GetSelectionOrImplied(Editor, False)

            ' Exit Sub inside the Try still runs the Finally, so the transaction is disposed on
            ' this path too.
            If curSet Is Nothing Then
                Editor.WriteMessage(vbLf & CmdName & " : 선택한 객체가 없습니다")
                Exit Sub
            End If

            ' Every selected id is kept, including entities whose extents fail, so the whole
            ' selection can be restored after the zoom.
            ReDim PriorObjids(curSet.Count - 1)
            For ObjsCnt = 0 To curSet.Count - 1
                Dim selObj As Autodesk.AutoCAD.EditorInput.SelectedObject = curSet(ObjsCnt)

                PriorObjids(ObjsCnt) = selObj.ObjectId

                Dim acEnt As Autodesk.AutoCAD.DatabaseServices.Entity = acTrans.GetObject(selObj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                ' An entity whose extents cannot be computed throws here, and the empty Catch
                ' skips it so the other entities still count.
                Try
                    Extent3D = Geometry.GeometryExtentsBestFit(acEnt)

                    Dim CurMinPoint As Autodesk.AutoCAD.Geometry.Point3d = Extent3D.MinPoint
                    Dim CurMaxPoint As Autodesk.AutoCAD.Geometry.Point3d = Extent3D.MaxPoint

                    If CurMinPoint.X < MinPoint.X Then MinPoint.X = CurMinPoint.X
                    If CurMinPoint.Y < MinPoint.Y Then MinPoint.Y = CurMinPoint.Y
                    If CurMaxPoint.X > MaxPoint.X Then MaxPoint.X = CurMaxPoint.X
                    If CurMaxPoint.Y > MaxPoint.Y Then MaxPoint.Y = CurMaxPoint.Y
                Catch
                End Try
            Next

            ' Both spans must exceed 0.0001. For example, one horizontal line from (0,0) to (10,0)
            ' has a Y span of 0, so no zoom happens.
            If MaxPoint.X - MinPoint.X > 0.0001 AndAlso MaxPoint.Y - MinPoint.Y > 0.0001 Then
                View.ZoomWindow(Editor, New Autodesk.AutoCAD.Geometry.Point3d(MinPoint.X, MinPoint.Y, 0), New Autodesk.AutoCAD.Geometry.Point3d(MaxPoint.X, MaxPoint.Y, 0))
            End If
            acTrans.Commit()
            ' Makes the original objects the implied selection again, so a following command can
            ' act on them.
            Editor.SetImpliedSelection(PriorObjids)
        Catch ex As System.Exception
            Editor.WriteMessageError(CmdName, ex)
        Finally
            acTrans.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' A mutable class is used so the corner coordinates can be updated in place inside the loop.
    ''' </summary>
    Private Class _Point2d
        Public Property X As Double
        Public Property Y As Double
        Public Sub New(ByVal X As Double, ByVal Y As Double)
            Me.X = X
            Me.Y = Y
        End Sub
    End Class
End Class
End Namespace
