Namespace RalriLia
Public Class cQa382 '-- 관부속 번호 만들기
    Inherits cytalia.MelteLorCommand

    Public Overrides Sub Run()
        ' The helper's own Run method does all of the work.
        Dim cmd As New cCmd_BlockRef_AttachNumerMake
        cmd.Run()
    End Sub

End Class
End Namespace
