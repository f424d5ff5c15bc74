' Delegates the whole command to cCmd_WriteTextLineOnRectCenter.BlockMakeUseSolProp, passing this
' class's type name; no selection, transaction or messages are handled here.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.Sheet
Imports cytalia.AutoCAD
Imports cytalia.RalriLia.Common

Namespace RalriLia
Public Class cQa404 'class name is command name
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim cmd As New cCmd_WriteTextLineOnRectCenter
        cmd.BlockMakeUseSolProp(Me.GetType.Name)
    End Sub

End Class
End Namespace
