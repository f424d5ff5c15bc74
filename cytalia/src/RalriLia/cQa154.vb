' Calls cCmd_DrawingArea.DrawArea with False; cQa153 makes the same call with True.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Namespace RalriLia
Public Class cQa154
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New RalriLia.cCmd_DrawingArea
        myCmd.DrawArea(False)

    End Sub
End Class
End Namespace
