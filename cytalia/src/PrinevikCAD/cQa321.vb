' Starts the SolSelect polygon-based implied selection in window mode, passing the active editor
' and this command's title for its messages.
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad.Selection

Namespace PrinevikCAD
Public Class cQa321
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Ed As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim STitle As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)
        Dim Sel As New SolSelect
        ' Only the mode differs from the crossing variant.
        Sel.SetImpliedSelectionByPolygonSolWD(Ed, STitle, PolygonSelectionMode.Window)

    End Sub

End Class
End Namespace
