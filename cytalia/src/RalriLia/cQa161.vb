Imports Autodesk.AutoCAD.ApplicationServices

Imports cytalia.Common

Namespace RalriLia
Public Class cQa161
    Inherits MelteLorCommand
    ''' <summary>
    ''' Same flow as cQa160, differing only in the DrawMethod value passed, with a fresh instance
    ''' created per run.
    ''' </summary>
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_BlockLinkPolyline
        ' LinkPolyline with RightAngleY; cQa160 uses RightAngleX.
        myCmd.LinkPolyline(cCmd_BlockLinkPolyline.DrawMethod.RightAngleY)
        Exit Sub
    End Sub
End Class
End Namespace
