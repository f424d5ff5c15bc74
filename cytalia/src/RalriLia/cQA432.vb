' Creates a CadMonitor Solid3 object, runs it, then disposes it.
Namespace RalriLia
Public Class cQa432
    Inherits MelteLorCommand

    Public Overloads Overrides Sub Run()

        Dim Solid3 As New Admin.AutoCad.CadMonitor.Solid3
        Solid3.Run()
        Solid3.Dispose()

    End Sub

End Class
End Namespace
