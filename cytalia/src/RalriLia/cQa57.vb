' Looks up this command's display name and passes it, with the Girder kind and a False flag, to
' cCmd_DrawingGirderAndWall.Run.
Namespace RalriLia
Public Class cQa57

    Inherits cytalia.MelteLorCommand

    Public Sub New()

    End Sub

    Public Overrides Sub Run()

        Dim cmd As New cCmd_DrawingGirderAndWall

        'command name
        Dim CmdName As String = gQACommands.GetCommandText(Me.GetType.Name)
        cmd.Run(cCmd_DrawingGirderAndWall.DrawKind.Girder, False, CmdName)

    End Sub

End Class
End Namespace
