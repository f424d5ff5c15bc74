' Asks for a selection limited to single-line text and block references, then opens frmTextEditor
' modelessly with that selection set. A failed or cancelled prompt prints the command name with a
' cancel notice and stops; a Nothing selection ends silently.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Sol

Namespace RalriLia
''' <summary>
''' QATextDlg - q23
''' </summary>
Public Class cQa310
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim ed = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandDescription = gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(ed, CommandDescription)

        ' DXF group -4 brackets the two type tests in an OR, so an object passes if its type is
        ' TEXT or INSERT.
        Dim TextTypes As New List(Of TypedValue) From {
            New TypedValue(-4, "<or"),
            New TypedValue(DxfCode.Start, "Text"), 'DBText
            New TypedValue(DxfCode.Start, "Insert"), 'Block
            New TypedValue(-4, "or>")
        }

        Dim filter = New SelectionFilter(TextTypes.ToArray())

        Dim res = ed.GetSelection(filter)
        If res.Status <> PromptStatus.OK Then
            ed.WriteMessage(vbLf & CommandDescription & " 취소")
            Exit Sub
        End If

        Dim selection = res.Value

        If selection Is Nothing Then
            Exit Sub
        End If

        Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(New frmTextEditor() With {
         .TextSels = selection})
    End Sub
End Class
End Namespace
