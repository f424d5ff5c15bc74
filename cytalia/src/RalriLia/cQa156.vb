' Delegates to OffSelect on a new cCmd_LayerOnOff, adding no logic of its own.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Namespace RalriLia
Public Class cQa156
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New RalriLia.cCmd_LayerOnOff
        myCmd.OffSelect()
    End Sub
End Class
End Namespace
