' Replaces each selected line or arc on a layer matching "-####" with the polyline that
' Common.AutoCad.Geometry.ConvertToPolyline builds from it. Within one transaction, Run first
' converts every selected entity and records its ID, then appends all the new polylines to the
' current space, then erases the originals through Erase.ObjectIds. The erased IDs go to
' ReclaimMemory only after commit, and then the appended count is reported. Unlike cQa149, no
' entry value is carried over to the new polylines.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Imports cytalia.Common.AutoCad
Imports cytalia.Common
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.AutoCad.Util
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity


Namespace RalriLia
Public Class cQa185
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CmdName As String = gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)
        Dim Db As Database = Editor.Document.Database

        Dim Tr As Transaction = Db.TransactionManager.StartTransaction()
        Try
            Dim selSet As SelectionSet = GetUserSelection_ArcLine(Editor)
            ' Returning here still runs Finally, which disposes the unused transaction.
            If selSet Is Nothing Then Exit Sub

            Dim DelIds As New ObjectIdCollection
            Dim Plines As New List(Of Polyline)
            For Each oID As SelectedObject In selSet
                Dim ent As Entity = Tr.GetObject(oID.ObjectId, OpenMode.ForWrite)
                Dim pl As Polyline = Nothing
                Select Case True
                    Case TypeOf ent Is Autodesk.AutoCAD.DatabaseServices.Line
                        pl = Common.AutoCad.Geometry.ConvertToPolyline(CType(ent, Autodesk.AutoCAD.DatabaseServices.Line))
                    Case TypeOf ent Is Arc
                        pl = Common.AutoCad.Geometry.ConvertToPolyline(CType(ent, Arc))
                End Select

                Plines.Add(pl)
                DelIds.Add(oID.ObjectId)
            Next

            ' The current space is opened for write only after every selected entity has been
            ' converted.
            Dim btr As BlockTableRecord = Tr.GetObject(Db.CurrentSpaceId, OpenMode.ForWrite)

            Dim cnt As Integer = 0
            For Each pl As Polyline In Plines
                btr.AppendEntity(pl)
                Tr.AddNewlyCreatedDBObject(pl, True)
                cnt = cnt + 1
            Next

            ' Because the erase happens inside the same transaction, a later exception rolls it
            ' back together with the appends.
            Common.AutoCad.Erase.ObjectIds(Editor, Tr, DelIds)

            Tr.Commit()
            Common.AutoCad.Erase.ReclaimMemory(Editor, DelIds)

            Editor.WriteMessage(vbLf & CmdName & " 완료! (" & cnt.ToString & " 개)")
        Catch ex As Exception
            ' Any exception is reported and the transaction is disposed without a commit, so
            ' neither the new polylines nor the erasures remain.
            Admin.AutoCad.Editor.WriteMessageError(Editor, CmdName, ex)
        Finally
            Tr.Dispose()
        End Try


    End Sub
    Private Function GetUserSelection_ArcLine(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
        ' The layer name must match "-####", a hyphen and four digits ("-0042" matches, "-42" does
        ' not), and the type must be Line or Arc; a cancelled or empty selection returns Nothing.
        Dim filterlist As TypedValue() = New TypedValue(6) _
         {
         New TypedValue(DxfCode.Operator, "<and"),
         New TypedValue(DxfCode.LayerName, "-####"),
         New TypedValue(DxfCode.Operator, "<or"),
         New TypedValue(DxfCode.Start, "Line"),
         New TypedValue(DxfCode.Start, "Arc"),
         New TypedValue(DxfCode.Operator, "or>"), 'LISP "or>"
         New TypedValue(DxfCode.Operator, "and>") 'LISP "and>"
         }
        Dim prOptions As New PromptSelectionOptions()
        prOptions.MessageForAdding = vbLf & " 호,선 선택: "
        Dim selTypedValue As New SelectionFilter(filterlist)
        Dim resSelection As PromptSelectionResult = Editor.GetSelection(prOptions, selTypedValue)

        If resSelection.Status <> PromptStatus.OK Then
            Return Nothing
        End If
        If resSelection.Value.Count = 0 Then
            Return Nothing
        End If
        Return resSelection.Value
    End Function
End Class
End Namespace
