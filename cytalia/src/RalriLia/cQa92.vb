' Runs the RunSumBoxAtSymbol routine of a new cCmd_TraceLine instance.
Namespace RalriLia
Public Class cQa92 : Inherits MelteLorCommand

  Public Sub New()

  End Sub
  Public Overrides Sub Run()

    Dim Ins As New cCmd_TraceLine
    Call Ins.RunSumBoxAtSymbol()

  End Sub

End Class
End Namespace
