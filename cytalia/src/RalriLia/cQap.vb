Imports cytalia.Admin.AutoCad.CadMonitor
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQap
    Inherits MelteLorCommand
    ''' <summary>
    ''' NordaToProperty.Run does the work, and the form is disposed right after it returns.
    ''' </summary>
    Public Overrides Sub Run()
        Dim Frm As NordaToProperty = New NordaToProperty
        Frm.Run()
        Frm.Dispose()
    End Sub
End Class
End Namespace
