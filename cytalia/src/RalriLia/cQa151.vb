' Delegates to cCmd_SanDic_Add.Run with the argument 6; the command has no logic or state of its
' own.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Namespace RalriLia
Public Class cQa151
    Inherits MelteLorCommand
    Public Overrides Sub Run()


        Dim cmd As New RalriLia.cCmd_SanDic_Add()
        cmd.Run(6)

    End Sub
End Class
End Namespace
