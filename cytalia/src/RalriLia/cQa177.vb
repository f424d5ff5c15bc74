' Calls cCmd_BlockLinkPolyline.LinkPolyline with DrawMethod.RoundDown; cQa159, cQa176, cQa178 and
' cQa179 pass the other methods.
Imports Autodesk.AutoCAD.ApplicationServices

Imports cytalia.Common

Namespace RalriLia
Public Class cQa177
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_BlockLinkPolyline
        myCmd.LinkPolyline(cCmd_BlockLinkPolyline.DrawMethod.RoundDown)
        Exit Sub
    End Sub
End Class
End Namespace
