' Starts cCmd_SumSan with the Excel work kind and False, keyed by this class's name.
Namespace RalriLia
Public Class cQa446
    Inherits MelteLorCommand
    Public Overrides Sub Run()

        Dim mCommand As cCmd_SumSan = New cCmd_SumSan()
        mCommand.Run(False, cCmd_SumSan.WorkKind.Excel, MyBase.GetType.Name)
    End Sub
End Class
End Namespace
