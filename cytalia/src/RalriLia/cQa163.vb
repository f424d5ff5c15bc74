' Delegates to ConvertCornerArc on a new cCmd_BlockLinkPolyline, adding no logic of its own.
Imports Autodesk.AutoCAD.ApplicationServices

Imports cytalia.Common

Namespace RalriLia
Public Class cQa163
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_BlockLinkPolyline
        myCmd.ConvertCornerArc()
        Exit Sub
    End Sub
End Class
End Namespace
