' Runs cCmd_DrawingCGWS with the Girder option; cQa56 differs only by Slab.
Namespace RalriLia
Public Class cQa55
    Inherits cytalia.MelteLorCommand

    Public Sub New()

    End Sub

    Public Overrides Sub Run()

        Dim cmd As New cCmd_DrawingCGWS
        cmd.Run(cCmd_DrawingCGWS.RunOption.Girder)

    End Sub

End Class
End Namespace
