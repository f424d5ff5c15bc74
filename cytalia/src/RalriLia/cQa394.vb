' Opens each closed LWPolyline on a "-####" layer in the selection while keeping its outline, then
' reports the count. Each closed polyline is upgraded to write and unclosed. If its ends differ,
' it gets a final copy of its first vertex. All of this happens in one transaction committed after
' the loop.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin
Imports cytalia.Common
Namespace RalriLia
Public Class cQa394
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim oEditor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
        AutoCad.Editor.WriteMessage(oEditor, CommandText)

        Dim oSelectionSet As Autodesk.AutoCAD.EditorInput.SelectionSet = GetSelectionSolTypePolyline(oEditor)

        If IsNothing(oSelectionSet) = False Then
            ' Disposed in Finally, so an exception anywhere in the loop skips Commit and no
            ' polyline stays changed.
            Dim oTrans As Transaction = oEditor.Document.Database.TransactionManager.StartTransaction
            Dim cnt As Integer
            Try
                For Each id As Autodesk.AutoCAD.EditorInput.SelectedObject In oSelectionSet
                    Dim oPolyLine As Polyline = oTrans.GetObject(id.ObjectId, OpenMode.ForRead)

                    If oPolyLine.Closed = True Then
                        ' endN is taken before any edit. The bulge stored at endN, which drew the
                        ' closing segment, now applies to the segment leading to the new vertex,
                        ' so an arc closing segment stays an arc. Example: a closed square
                        ' (0,0),(10,0),(10,10),(0,10) becomes an open polyline of five vertices
                        ' ending at (0,0). If the last vertex already equals the first, only the
                        ' flag changes.
                        Dim endN As Integer = oPolyLine.NumberOfVertices - 1
                        oPolyLine.UpgradeOpen()
                        oPolyLine.Closed = False
                        If oPolyLine.GetPoint3dAt(0).Equals(oPolyLine.GetPoint3dAt(endN)) = False Then
                            oPolyLine.AddVertexAt(endN + 1, oPolyLine.GetPoint2dAt(0), 0, 0, 0)
                        End If
                        cnt += 1
                    End If
                Next

                oTrans.Commit()
                oEditor.WriteMessage(vbLf & CommandText & " 완료! (" & cnt & " 개)")
            Catch ex As Exception
                AutoCad.Editor.WriteMessageError(oEditor, CommandText, ex)
            Finally
                oTrans.Dispose()
            End Try
        End If
    End Sub


    ''' <summary>
    ''' Returns Nothing when the prompt does not end with OK or the result is empty.
    ''' </summary>
    Private Function GetSelectionSolTypePolyline(Editor As Editor) As SelectionSet
        Dim lstType() As Autodesk.AutoCAD.DatabaseServices.TypedValue = {
           New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"),
           New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "-####"),
           New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "LWPolyline"),
           New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>")}
        Dim oFilter As SelectionFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(lstType)
        Dim oPromptSelectionResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.GetSelection(oFilter)
        If oPromptSelectionResult.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
            Return Nothing
        ElseIf oPromptSelectionResult.Value.Count = 0 Then
            Return Nothing
        End If
        Return oPromptSelectionResult.Value
    End Function
End Class
End Namespace
