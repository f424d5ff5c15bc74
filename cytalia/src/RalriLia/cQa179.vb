' Calls cCmd_BlockLinkPolyline.LinkPolyline with DrawMethod.RoundRight; cQa159 and cQa176 to
' cQa178 pass the other methods.
Imports Autodesk.AutoCAD.ApplicationServices

Imports cytalia.Common

Namespace RalriLia
Public Class cQa179
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_BlockLinkPolyline
        myCmd.LinkPolyline(cCmd_BlockLinkPolyline.DrawMethod.RoundRight)
        Exit Sub
    End Sub
End Class
End Namespace
