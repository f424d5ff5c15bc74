' Creates a cCmd_TraceLine and runs its RunEntryPGSW routine; nothing else happens here.
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQa43 : Inherits MelteLorCommand
    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim ccS = New cCmd_TraceLine

        ccS.RunEntryPGSW()
    End Sub
End Class
End Namespace
