' Delegates to cCmd_ClipBoard.TextWrite on a fresh instance.
Namespace RalriLia
Public Class cQa53
    Inherits cytalia.MelteLorCommand

    Public Sub New()

    End Sub

    Public Overrides Sub Run()

        Dim cmd As New cCmd_ClipBoard
        cmd.TextWrite()

    End Sub

End Class
End Namespace
