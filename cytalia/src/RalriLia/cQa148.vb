' Runs cCmd_AreaNordatoTextItem with ExcelOption.SymbolColor; this command adds nothing else.
Namespace RalriLia
Public Class cQa148
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myCmd As New cCmd_AreaNordatoTextItem
        myCmd.Run(cCmd_AreaNordatoTextItem.ExcelOption.SymbolColor)
    End Sub
End Class
End Namespace
