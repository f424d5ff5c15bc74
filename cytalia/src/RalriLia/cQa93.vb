' Calls BlockAndLine with True on a new cCmd_WriteText instance.
Namespace RalriLia
Public Class cQa93 : Inherits MelteLorCommand

  Public Sub New()

  End Sub

  Public Overrides Sub Run()
    Dim Ins As New cCmd_WriteText
    Call Ins.BlockAndLine(True)
  End Sub

End Class
End Namespace
