' Runs cCmd_AreaBoxNordatoText.RunExcel with a False flag and the Complex Excel option.
Namespace RalriLia
Public Class cQa60
    Inherits cytalia.MelteLorCommand

    Public Sub New()

    End Sub

    Public Overrides Sub Run()

        Dim cmd As New cCmd_AreaBoxNordatoText
        cmd.RunExcel(False, cCmd_AreaBoxNordatoText.ExcelOption.Complex)

    End Sub
End Class
End Namespace
