' Delegates entirely to the Run of a new cCmd_BlockRef_AttachNumerMake.
Namespace RalriLia
Public Class cQa50
    Inherits cytalia.MelteLorCommand

    Public Sub New()

    End Sub

    Public Overrides Sub Run()
        Dim cmd As New cCmd_BlockRef_AttachNumerMake
        cmd.Run()
    End Sub

End Class
End Namespace
