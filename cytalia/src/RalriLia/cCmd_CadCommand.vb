' Queues the Copy or Move command on the active document as if typed, with the trailing line feed
' acting as Enter, and echoes it on the command line.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime

Namespace RalriLia
Friend Class cCmd_CadCommand
    Public Sub Copy()
        Application.DocumentManager.MdiActiveDocument.Editor.Document.SendStringToExecute("Copy" & ControlChars.Lf, True, False, True)
    End Sub

    Public Sub Move()
        Application.DocumentManager.MdiActiveDocument.Editor.Document.SendStringToExecute("Move" & ControlChars.Lf, True, False, True)
    End Sub
End Class
End Namespace
