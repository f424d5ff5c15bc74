' Runs the trace-line command's RunEraseOther on a new cCmd_TraceLine instance.
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQah
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim CmdTraceLine As cCmd_TraceLine = New cCmd_TraceLine()
        CmdTraceLine.RunEraseOther()
    End Sub
End Class
End Namespace
