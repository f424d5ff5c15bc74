' Runs a new cCmd_WriteQtySum instance with its PerSymbolColor_Horizental run option.
Namespace RalriLia
Public Class cQa84 : Inherits MelteLorCommand

  Public Sub New()

  End Sub
  Public Overrides Sub Run()
    Dim Ins As New cCmd_WriteQtySum
    Call Ins.Run(cCmd_WriteQtySum.RunOption.PerSymbolColor_Horizental)
  End Sub

End Class
End Namespace
