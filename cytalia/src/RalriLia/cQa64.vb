' Calls cCmd_DrawingEntity.DrawEntity for walls, using the Normal draw method, on a new instance.
Namespace RalriLia
Public Class cQa64
    Inherits cytalia.MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()

        Dim cmd As New cCmd_DrawingEntity
        cmd.DrawEntity(cCmd_DrawingEntity.DrawOption.Wall, cCmd_DrawingEntity.DrawMethodOption.Normal)

    End Sub
End Class
End Namespace
