' Finds every block reference in the drawing on a layer named by a hyphen and four digits, without
' prompting, and passes them to Block.SetByBlock inside one transaction. The count SetByBlock
' returns decides whether the display is regenerated and is shown in the completion message. When
' nothing matches, the command ends after its start message without opening a transaction.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Block = cytalia.Common.AutoCad.Block

Namespace RalriLia
Public Class cQa405 'class name is command name
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim oEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim cmdText As String = gQACommands.GetCommandText(Me.GetType.Name)

        Admin.AutoCad.Editor.WriteMessage(oEditor, cmdText)

        Dim sslist As SelectionSet = GetSolTypeBlockSelection(oEditor)


        If sslist Is Nothing = False Then
            Dim trans As Transaction = oEditor.Document.Database.TransactionManager.StartTransaction
            Try
                Dim cnt As Integer = Block.SetByBlock(trans, sslist)
                If cnt > 0 Then
                    Block.Regen(oEditor)
                End If

                trans.Commit()

                oEditor.WriteMessage(vbLf + cmdText + " 완료! (" & cnt & " 개)")

            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(oEditor, cmdText, ex)
            Finally
                trans.Dispose()
            End Try
        End If
    End Sub

    Private Shared Function GetSolTypeBlockSelection(Editor As Editor) As SelectionSet
        Dim lst As New List(Of TypedValue)
        lst.Add(New TypedValue(DxfCode.Operator, "<and"))
        ' In AutoCAD wildcard patterns # matches one digit, so "-####" matches names such as
        ' -0123. DXF start "Insert" limits the set to block references.
        lst.Add(New TypedValue(DxfCode.LayerName, "-####"))
        lst.Add(New TypedValue(DxfCode.Start, "Insert"))
        lst.Add(New TypedValue(DxfCode.Operator, "and>"))

        Dim filter As New SelectionFilter(lst.ToArray)

        ' SelectAll scans the whole drawing without user interaction. A non-OK status, which
        ' includes finding nothing, or an empty set yields Nothing.
        Dim result As PromptSelectionResult = Editor.SelectAll(filter)
        If result.Status <> PromptStatus.OK Then Return Nothing
        If result.Value.Count = 0 Then Return Nothing

        Return result.Value
    End Function

End Class
End Namespace
