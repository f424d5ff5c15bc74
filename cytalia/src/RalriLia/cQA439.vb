' Delegates entirely to WriteAtBlockPoint on a new cCmd_PipeAttachWriteBlock.
Namespace RalriLia
Public Class cQa439
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim Cmd As New cCmd_PipeAttachWriteBlock
        Cmd.WriteAtBlockPoint()
    End Sub

End Class
End Namespace
