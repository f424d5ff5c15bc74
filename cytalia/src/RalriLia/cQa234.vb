Namespace RalriLia
Public Class cQa234 : Inherits MelteLorCommand
   Public Sub New()
      MyBase.New
   End Sub
   ''' <summary>
   ''' Starts area labels per pyung through cCmd_AreaNordatoTextItem.
   ''' </summary>
   Public Overrides Sub Run()
      Dim Cmd As New cCmd_AreaNordatoTextItem
      Cmd.RunPerPyung
   End Sub
End Class
End Namespace
