Namespace RalriLia
Public Class cQa61
    Inherits cytalia.MelteLorCommand

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Run only hands off to a new cCmd_DrawingEntity, and all drawing and prompts happen inside
    ''' DrawEntity with the Normal method option.
    ''' </summary>
    Public Overrides Sub Run()
        Dim cmd As New cCmd_DrawingEntity
        ' The column command maps to DrawOption.Pillar.
        cmd.DrawEntity(cCmd_DrawingEntity.DrawOption.Pillar, cCmd_DrawingEntity.DrawMethodOption.Normal)
    End Sub

End Class
End Namespace
