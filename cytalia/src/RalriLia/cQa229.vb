' Same as cQa228 but passes HatchObjectKind.ByObjects to cCmd_Hatch.CreateReBar, with Nothing as
' second argument.
Namespace RalriLia
Public Class cQa229 : Inherits MelteLorCommand

   Public Sub New()
      MyBase.New
   End Sub
   Public Overrides Sub Run()
      Dim Cmd As New cCmd_Hatch
      Cmd.CreateReBar(cCmd_Hatch.HatchObjectKind.ByObjects, Nothing)
   End Sub
End Class
End Namespace
