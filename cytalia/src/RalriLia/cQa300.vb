' Delegates entirely to cCmd_WriteSanSpecInfo.Run, passing this class's type name.
Namespace RalriLia
Public Class cQa300 : Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim oWriteSanSpecInfo As New cCmd_WriteSanSpecInfo()
        oWriteSanSpecInfo.Run(Me.GetType().Name)
    End Sub
End Class
End Namespace
