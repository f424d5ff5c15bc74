Imports Autodesk.AutoCAD.ApplicationServices

Imports cytalia.Common

Namespace RalriLia
Public Class cQa160
    Inherits MelteLorCommand
    ''' <summary>
    ''' A new cCmd_BlockLinkPolyline is created on each run and dropped when Run returns, so all
    ''' drawing work happens inside LinkPolyline.
    ''' </summary>
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_BlockLinkPolyline
        ' LinkPolyline with RightAngleX; cQa161 uses RightAngleY.
        myCmd.LinkPolyline(cCmd_BlockLinkPolyline.DrawMethod.RightAngleX)
        Exit Sub
    End Sub
End Class
End Namespace
