' Calls cCmd_BlockLinkPolyline.LinkPolyline with DrawMethod.RoundUp; cQa159 and cQa177 to cQa179
' pass the other methods.
Imports Autodesk.AutoCAD.ApplicationServices

Imports cytalia.Common

Namespace RalriLia
Public Class cQa176
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_BlockLinkPolyline
        myCmd.LinkPolyline(cCmd_BlockLinkPolyline.DrawMethod.RoundUp)
        Exit Sub
    End Sub
End Class
End Namespace
