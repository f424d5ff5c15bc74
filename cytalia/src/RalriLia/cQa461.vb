' Runs the NordaToSelect monitor action in its SameSymbol mode, then disposes it once Run returns.
Namespace RalriLia
Public Class cQa461
    Inherits MelteLorCommand
    '
    Public Overrides Sub Run()
        Dim act As New cytalia.Admin.AutoCad.CadMonitor.NordaToSelect(cytalia.Admin.AutoCad.CadMonitor.NordaToSelect.SelectType.SameSymbol)
        act.Run()
        act.Dispose()
    End Sub
End Class
End Namespace
