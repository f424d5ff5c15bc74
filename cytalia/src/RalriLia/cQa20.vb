Namespace RalriLia
Public Class cQa20
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        ' Runs the cCmd_AreaNordatoText Excel output with the Part option.
        Dim Command As New cCmd_AreaNordatoText
        Command.RunExcel(cCmd_AreaNordatoText.ExcelOption.Part)
    End Sub

End Class
End Namespace
