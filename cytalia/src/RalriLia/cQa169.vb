' Delegates to cCmd_SplitLine.Split4m; cQa170 calls Split6m on the same class.
Namespace RalriLia
Public Class cQa169
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_SplitLine
        myCmd.Split4m()
    End Sub
End Class
End Namespace
