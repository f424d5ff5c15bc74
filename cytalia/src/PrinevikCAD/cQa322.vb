' Same as the window variant but passes PolygonSelectionMode.Crossing to
' SolSelect.SetImpliedSelectionByPolygonSolWD, along with the active editor and this command's
' title.
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.Common.AutoCad.Selection

Namespace PrinevikCAD
Public Class cQa322
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Ed As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim STitle As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)
        Dim Sel As New SolSelect
        Sel.SetImpliedSelectionByPolygonSolWD(Ed, STitle, PolygonSelectionMode.Crossing)

    End Sub

End Class
End Namespace
