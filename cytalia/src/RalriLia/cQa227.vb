' Runs cCmd_WriteTextCircuit through its SelectOne entry point, on a fresh instance each time.
Imports cytalia.Common

Namespace RalriLia
Public Class cQa227 : Inherits MelteLorCommand

   Public Sub New()
      MyBase.New
   End Sub
   Public Overrides Sub Run()
      Dim Cmd As New cCmd_WriteTextCircuit
      Cmd.SelectOne
   End Sub
End Class
End Namespace
