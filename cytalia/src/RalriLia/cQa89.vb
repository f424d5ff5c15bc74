' Looks up this command's text in gQACommands by its own class name, then passes it to
' DuctTextWriteAtUserSelection.
Namespace RalriLia
Public Class cQa89 : Inherits MelteLorCommand

  Public Sub New()
  End Sub

  Public Overrides Sub Run()
    Dim CmdText As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
    Dim DuctCmd As New cytalia.RalriLia.Cmd.Duct
    Call DuctCmd.DuctTextWriteAtUserSelection(CmdText)
  End Sub

End Class
End Namespace
