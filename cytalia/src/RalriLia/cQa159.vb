' Calls cCmd_BlockLinkPolyline.LinkPolyline with DrawMethod.Direct; cQa176 to cQa179 pass the
' other methods.
Imports Autodesk.AutoCAD.ApplicationServices

Imports cytalia.Common

Namespace RalriLia
Public Class cQa159
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_BlockLinkPolyline
        myCmd.LinkPolyline(cCmd_BlockLinkPolyline.DrawMethod.Direct)
        Exit Sub
    End Sub
End Class
End Namespace
