Namespace RalriLia
Public Class cQa90 : Inherits MelteLorCommand

  Public Sub New()
  End Sub
  Public Overrides Sub Run()
    ' A new cNordatoSumCopy each run, using its PerSymbolColor option.
    Dim Cmd As New cNordatoSumCopy
    Call Cmd.Run(cNordatoSumCopy.RunOption.PerSymbolColor)
  End Sub

End Class
End Namespace
