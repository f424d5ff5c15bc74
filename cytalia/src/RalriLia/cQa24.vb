Namespace RalriLia
Public Class cQa24
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        ' Hands the whole command over to cCmd_DrawWidthLine, passing True to its Run.
        Dim cmd As New cCmd_DrawWidthLine
        cmd.Run(True)
    End Sub

End Class
End Namespace
