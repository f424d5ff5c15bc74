' Delegates to CreateBlock on a new cCmd_Block instance each time Run is called.
Namespace RalriLia
Public Class cQa230 : Inherits MelteLorCommand

   Public Sub New()
      MyBase.New
   End Sub
   Public Overrides Sub Run()
      Dim Cmd As New cCmd_Block
      Cmd.CreateBlock
   End Sub
End Class
End Namespace
