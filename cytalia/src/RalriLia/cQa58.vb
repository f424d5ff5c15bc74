' Same call as cQa57 but with the Wall kind: looks up the command name and runs
' cCmd_DrawingGirderAndWall.
Namespace RalriLia
Public Class cQa58
    Inherits cytalia.MelteLorCommand

    Public Sub New()

    End Sub

    Public Overrides Sub Run()

        Dim cmd As New cCmd_DrawingGirderAndWall
        Dim CmdName As String = gQACommands.GetCommandText(Me.GetType.Name)

        cmd.Run(cCmd_DrawingGirderAndWall.DrawKind.Wall, False, CmdName)

    End Sub

End Class
End Namespace
