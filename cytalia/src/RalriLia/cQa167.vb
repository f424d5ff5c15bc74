' Calls cCmd_PipeAttachWriteBlock.WriteAtLineEndPoint with True and does nothing else.
Namespace RalriLia
Public Class cQa167
    Inherits MelteLorCommand
    Public Overrides Sub Run()

        Dim myCmd As New cCmd_PipeAttachWriteBlock
        myCmd.WriteAtLineEndPoint(True)

    End Sub

End Class
End Namespace
