' Runs cCmd_MakeSanBlock_PipeAttach with its SanSumItem write option and False as the second
' argument.
Namespace RalriLia
Public Class cQa100 : Inherits MelteLorCommand

  Public Sub New()

  End Sub

  Public Overrides Sub Run()
    Dim Obj As New cCmd_MakeSanBlock_PipeAttach
    Obj.Run(cCmd_MakeSanBlock_PipeAttach.WriteOption.SanSumItem, False)
  End Sub

End Class
End Namespace
