' Starts cCmd_SumSan with the Cad work kind and False, keyed by this class's name.
Namespace RalriLia
Public Class cQa445
    Inherits MelteLorCommand
    Public Overrides Sub Run()

        Dim mCommand As cCmd_SumSan = New cCmd_SumSan()
        mCommand.Run(False, cCmd_SumSan.WorkKind.Cad, MyBase.GetType.Name)
    End Sub
End Class
End Namespace
