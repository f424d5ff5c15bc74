' Delegates to cCmd_SplitLineByPipeAttach.SplitLine, adding no logic of its own.
Namespace RalriLia
Public Class cQa168
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_SplitLineByPipeAttach
        myCmd.SplitLine()

    End Sub

End Class
End Namespace
