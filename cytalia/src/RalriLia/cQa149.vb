' Replaces each selected arc, circle or ellipse on a layer matching "-####" with the polyline that
' Common.AutoCad.Geometry.ConvertToPolyline builds from it, carries the source's entry value over,
' and erases the source. Run writes the command text, gets the selection from GetUserSelection,
' then converts, appends and erases inside one transaction. The erased IDs go to ReclaimMemory
' only after that transaction commits, and then the converted count is reported. On any exception
' the error is reported and the uncommitted transaction is disposed, so none of that run's changes
' remain.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace RalriLia
Public Class cQa149
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CmdName As String = gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)
        Dim Db As Database = Editor.Document.Database

        Dim Tr As Transaction = Db.TransactionManager.StartTransaction()
        Try
            Dim selSet As SelectionSet = GetUserSelection(Editor)
            ' Leaving here still runs Finally, which disposes the unused transaction.
            If selSet Is Nothing Then Exit Sub

            Dim btr As BlockTableRecord = Tr.GetObject(Db.CurrentSpaceId, OpenMode.ForWrite)
            Dim DelIds As New ObjectIdCollection
            Dim cnt As Integer = 0
            For Each oID As SelectedObject In selSet
                Dim ent As Entity = Tr.GetObject(oID.ObjectId, OpenMode.ForRead)
                Dim pl As Polyline
                Dim EntryValue As String
                ' Select Case True takes the first TypeOf test that holds; any other type is
                ' skipped without being counted or erased.
                Select Case True
                    Case TypeOf ent Is Arc
                        pl = Common.AutoCad.Geometry.ConvertToPolyline(CType(ent, Arc))
                    Case TypeOf ent Is Circle
                        pl = Common.AutoCad.Geometry.ConvertToPolyline(CType(ent, Circle))
                    Case TypeOf ent Is Ellipse
                        pl = Common.AutoCad.Geometry.ConvertToPolyline(CType(ent, Ellipse))
                    Case Else
                        Continue For
                End Select

                ' The polyline is made database-resident in the current space before the entry
                ' value is written to it.
                btr.AppendEntity(pl)
                Tr.AddNewlyCreatedDBObject(pl, True)
                ' A non-empty entry value is written upper-cased onto the new polyline; an empty one
                ' is not written.
                EntryValue = Admin.AutoCad.ExtDict.GetEntityValue_Entry(Tr, ent).ToUpper()
                If EntryValue.Length > 0 Then
                    Admin.AutoCad.ExtDict.SetEntityEntryValue(Tr, pl, EntryValue)
                End If
                cnt = cnt + 1
                ' The source was opened for read, so it must be upgraded to write before Erase;
                ' its ID is kept for ReclaimMemory after commit.
                ent.UpgradeOpen()
                ent.Erase()
                DelIds.Add(ent.ObjectId)
            Next

            Tr.Commit()
            Common.AutoCad.Erase.ReclaimMemory(Editor, DelIds)

            Editor.WriteMessage(vbLf & CmdName & " 완료! (" & cnt.ToString & " 개)")
        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, CmdName, ex)
        Finally
            Tr.Dispose()
        End Try

    End Sub
    Private Function GetUserSelection(ByRef Editor As Editor) As SelectionSet
        ' The layer name must match "-####", a hyphen and four digits ("-0042" matches, "-42" does
        ' not), and the type must be Arc, Circle or Ellipse; a cancelled or empty selection
        ' returns Nothing.
        Dim filterlist As TypedValue() = New TypedValue(7) _
         {
         New TypedValue(DxfCode.Operator, "<and"),
         New TypedValue(DxfCode.LayerName, "-####"),
         New TypedValue(DxfCode.Operator, "<or"),
         New TypedValue(DxfCode.Start, "Arc"),
         New TypedValue(DxfCode.Start, "Circle"),
         New TypedValue(DxfCode.Start, "Ellipse"),
         New TypedValue(DxfCode.Operator, "or>"),
         New TypedValue(DxfCode.Operator, "and>")
         }
        Dim prOptions As New PromptSelectionOptions()
        prOptions.MessageForAdding = vbLf & "폴리선,원,타원,호 선택: "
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
