' Calls cCmd_DrawingEntity.DrawEntity for slabs, using the Normal draw method, on a new instance.
Namespace RalriLia
Public Class cQa63
    Inherits cytalia.MelteLorCommand

    Public Sub New()

    End Sub

    Public Overrides Sub Run()
        Dim cmd As New cCmd_DrawingEntity
        cmd.DrawEntity(cCmd_DrawingEntity.DrawOption.Slab, cCmd_DrawingEntity.DrawMethodOption.Normal)
    End Sub
End Class
End Namespace
