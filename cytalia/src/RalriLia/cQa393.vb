' Closes each selected LWPolyline on a "-####" layer whose first and last vertices coincide, then
' reports how many it set. Run takes the selection from GetSelectionSolTypePolyline and upgrades
' each qualifying polyline to write. Everything happens in one transaction that is committed once,
' after the loop.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin
Imports cytalia.Common

Namespace RalriLia
Public Class cQa393
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim oEditor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
        AutoCad.Editor.WriteMessage(oEditor, CommandText)

        Dim oSelectionSet As Autodesk.AutoCAD.EditorInput.SelectionSet = GetSelectionSolTypePolyline(oEditor)

        If IsNothing(oSelectionSet) = False Then
            ' The transaction is disposed in Finally; if any polyline throws, Commit is skipped
            ' and disposal discards every change made in the loop.
            Dim oTrans As Transaction = oEditor.Document.Database.TransactionManager.StartTransaction
            Dim cnt As Integer
            Try
                For Each id As Autodesk.AutoCAD.EditorInput.SelectedObject In oSelectionSet
                    Dim oPolyLine As Polyline = oTrans.GetObject(id.ObjectId, OpenMode.ForRead)

                    ' Vertices are compared with Point3d.Equals, and the duplicate end vertex is
                    ' kept after closing. A single-vertex polyline compares vertex 0 with itself
                    ' and gets closed. Polylines that are already closed are set again and still
                    ' counted.
                    If oPolyLine.GetPoint3dAt(0).Equals(oPolyLine.GetPoint3dAt(oPolyLine.NumberOfVertices - 1)) = True Then
                        oPolyLine.UpgradeOpen()
                        oPolyLine.Closed = True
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
    ''' Returns Nothing when the prompt does not end with OK or selects no objects, so Run does
    ''' nothing in those cases.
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
