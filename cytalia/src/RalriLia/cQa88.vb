' Runs the RunDelete routine of a new cCmd_TraceLine instance.
Namespace RalriLia
Public Class cQa88 : Inherits MelteLorCommand

  Public Sub New()

  End Sub
  Public Overrides Sub Run()

    Dim Ins As New cCmd_TraceLine
    Call Ins.RunDelete()

  End Sub

End Class
End Namespace
