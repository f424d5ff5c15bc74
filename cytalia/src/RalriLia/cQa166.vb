' Delegates to cCmd_PipeAttachWriteBlock.WriteAtPoint, adding no logic of its own.
Namespace RalriLia
Public Class cQa166
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_PipeAttachWriteBlock
        Call myCmd.WriteAtPoint()

    End Sub

End Class
End Namespace
