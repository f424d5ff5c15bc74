' Delegates to MakeReducer on a new cCmd_PipeAttachWriteBlock, adding no logic of its own.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Namespace RalriLia
Public Class cQa171
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_PipeAttachWriteBlock
        myCmd.MakeReducer()
    End Sub
End Class
End Namespace
