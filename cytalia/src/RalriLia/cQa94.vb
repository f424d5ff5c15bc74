' Runs the TextPlus routine of a new cCmd_WriteText instance.
Namespace RalriLia
Public Class cQa94 : Inherits MelteLorCommand

  Public Sub New()
  End Sub

  Public Overrides Sub Run()

    Dim Ins As New cCmd_WriteText

    Call Ins.TextPlus()
  End Sub

End Class
End Namespace
