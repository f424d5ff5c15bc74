' Runs cCmd_AreaNordatoTextItem with ExcelOption.ClassName; this command adds nothing else.
Namespace RalriLia
Public Class cQa147
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_AreaNordatoTextItem
        myCmd.Run(cCmd_AreaNordatoTextItem.ExcelOption.ClassName)
    End Sub
End Class
End Namespace
