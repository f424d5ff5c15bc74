' Calls cCmd_Hatch.CreateReBar with HatchObjectKind.ByInnerPoint and Nothing, on a new cCmd_Hatch
' instance.
Namespace RalriLia
Public Class cQa228 : Inherits MelteLorCommand

   Public Sub New()
      MyBase.New
   End Sub
   Public Overrides Sub Run()
      Dim Cmd As New cCmd_Hatch
      Cmd.CreateReBar(cCmd_Hatch.HatchObjectKind.ByInnerPoint, Nothing)
   End Sub
End Class
End Namespace
