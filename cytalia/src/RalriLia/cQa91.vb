' Runs the RunSymbolAtSumBox routine of a new cCmd_TraceLine instance.
Namespace RalriLia
Public Class cQa91 : Inherits MelteLorCommand

  Public Sub New()

  End Sub
  Public Overrides Sub Run()

    Dim Ins As New cCmd_TraceLine
    Call Ins.RunSymbolAtSumBox()

  End Sub

End Class
End Namespace
