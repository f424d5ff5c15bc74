' Starts cCmd_SumSan with the Cad work kind, passing True and the class name. The CAD and Excel
' variants of this command differ only in that enum value.
Option Explicit On
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace RalriLia
Public Class cQa462
    Inherits MelteLorCommand
    '
    Public Overrides Sub Run()
        Dim o As New cytalia.RalriLia.cCmd_SumSan
        o.Run(True, cytalia.RalriLia.cCmd_SumSan.WorkKind.Cad, Me.GetType().Name)
    End Sub
End Class
End Namespace
