' Delegates entirely to a new cCmd_SanDic_Add, calling its Run with argument 3.
Namespace RalriLia
Public Class cQa42 : Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim ccS = New cCmd_SanDic_Add

        ccS.Run(3)
    End Sub
End Class
End Namespace
