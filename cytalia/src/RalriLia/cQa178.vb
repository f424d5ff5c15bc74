' Calls cCmd_BlockLinkPolyline.LinkPolyline with DrawMethod.RoundLeft; cQa159, cQa176, cQa177 and
' cQa179 pass the other methods.
Imports Autodesk.AutoCAD.ApplicationServices

Imports cytalia.Common

Namespace RalriLia
Public Class cQa178
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_BlockLinkPolyline
        myCmd.LinkPolyline(cCmd_BlockLinkPolyline.DrawMethod.RoundLeft)
        Exit Sub
    End Sub
End Class
End Namespace
