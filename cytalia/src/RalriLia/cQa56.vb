' Runs cCmd_DrawingCGWS with the Slab option on a new instance each time.
Namespace RalriLia
Public Class cQa56
    Inherits cytalia.MelteLorCommand

    Public Sub New()

    End Sub

    Public Overrides Sub Run()

        Dim cmd As New cCmd_DrawingCGWS
        cmd.Run(cCmd_DrawingCGWS.RunOption.Slab)

    End Sub

End Class
End Namespace
