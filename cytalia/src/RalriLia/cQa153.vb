' Calls cCmd_DrawingArea.DrawArea with True; cQa154 makes the same call with False.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Namespace RalriLia
Public Class cQa153
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New RalriLia.cCmd_DrawingArea
        myCmd.DrawArea(True)

    End Sub
End Class
End Namespace
