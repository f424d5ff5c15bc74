' Delegates to OnAll on a new cCmd_LayerOnOff, adding no logic of its own.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Namespace RalriLia
Public Class cQa157
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New RalriLia.cCmd_LayerOnOff
        myCmd.OnAll()
    End Sub
End Class
End Namespace
