' Runs cCmd_AreaNordatoTextItem with ExcelOption.Part; this command adds nothing else.
Namespace RalriLia
Public Class cQa146
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_AreaNordatoTextItem
        myCmd.Run(cCmd_AreaNordatoTextItem.ExcelOption.Part)
    End Sub
End Class
End Namespace
