' Runs a new cCmd_WriteQtySum instance with its Basic run option.
Namespace RalriLia
Public Class cQa82 : Inherits MelteLorCommand

  Public Sub New()

  End Sub
  Public Overrides Sub Run()
    Dim Ins As New cCmd_WriteQtySum
    Call Ins.Run(cCmd_WriteQtySum.RunOption.Basic)
  End Sub

End Class
End Namespace
