' Delegates to cCmd_Select.Select_SameLayer, adding no logic of its own.
Namespace RalriLia
Public Class cQa173
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_Select
        myCmd.Select_SameLayer()
    End Sub
End Class
End Namespace
