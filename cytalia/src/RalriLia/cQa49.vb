' Runs cCmd_WriteText.SolE1 on a new instance with its flag set to True.
Namespace RalriLia
Public Class cQa49
    Inherits cytalia.MelteLorCommand

    Public Sub New()

    End Sub

    Public Overrides Sub Run()
        Dim cmd As New cCmd_WriteText
        cmd.SolE1(True)
    End Sub

End Class
End Namespace
