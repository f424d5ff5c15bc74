' Delegates to cCmd_Select.Select_SameBlockArcCircle, adding no logic of its own.
Namespace RalriLia
Public Class cQa164
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_Select
        myCmd.Select_SameBlockArcCircle()
    End Sub
End Class
End Namespace
