' Runs the same-layer text routine of cCmd_TraceLine and keeps no state of its own.
Namespace RalriLia
Public Class cQa19
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim Command As New cCmd_TraceLine
        Command.RunSameLayerText()
    End Sub

End Class
End Namespace
