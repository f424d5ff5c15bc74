' Delegates to cCmd_SplitLine.Split6m; cQa169 calls Split4m on the same class.
Namespace RalriLia
Public Class cQa170
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_SplitLine
        myCmd.Split6m()
    End Sub
End Class
End Namespace
