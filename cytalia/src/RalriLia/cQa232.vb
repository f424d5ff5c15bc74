' Delegates to Move on a new cCmd_CadCommand instance; otherwise identical to cQa231.
Namespace RalriLia
Public Class cQa232 : Inherits MelteLorCommand

   Public Sub New()
      MyBase.New
   End Sub
   Public Overrides Sub Run()
      Dim CmdCadCommand As New cCmd_CadCommand
      CmdCadCommand.Move
   End Sub
End Class
End Namespace
