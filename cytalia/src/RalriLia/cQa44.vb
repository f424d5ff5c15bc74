' Delegates entirely to a new cCmd_SanDic_Add, calling its Run with argument 5.
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQa44 : Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim ccS = New cCmd_SanDic_Add

        ccS.Run(5)
    End Sub
End Class
End Namespace
