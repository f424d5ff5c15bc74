' Delegates to Copy on a new cCmd_CadCommand instance each time Run is called.
Namespace RalriLia
Public Class cQa231 : Inherits MelteLorCommand

   Public Sub New()
      MyBase.New
   End Sub
   Public Overrides Sub Run()
      Dim CmdCadCommand As New cCmd_CadCommand
      CmdCadCommand.Copy
   End Sub
End Class
End Namespace
