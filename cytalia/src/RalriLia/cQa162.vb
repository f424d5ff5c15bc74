' Writes the command text as a header, then runs cCmd_BlockLinkPolyline.ConvertInverse with that
' text and True.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices

Imports cytalia.Common
Imports cytalia.Admin.AutoCad
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQa162
    Inherits MelteLorCommand

    Public Overrides Sub Run()

        Dim E As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor
        Dim CmdName As String = gQACommands.GetCommandText(Me.GetType.Name)
        ' E holds the active document's editor and is passed to the two-argument WriteMessage
        ' helper together with the command text.
        Editor.WriteMessage(E, CmdName)
        Dim cmd As New cCmd_BlockLinkPolyline()
        cmd.ConvertInverse(CmdName, True)

        Exit Sub
    End Sub

End Class
End Namespace
