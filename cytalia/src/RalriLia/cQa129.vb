Namespace RalriLia
    Public Class cQa129 '-- 선(폴리라인, 라인)에 블록 삽입
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            ' Each run makes a new cCmd_InsertBlock, so no state is carried between runs. cQa129
            ' calls Run, and cQa130 calls Run_AddOne.
            Dim cmd As New cCmd_InsertBlock
            cmd.Run()
        End Sub
    End Class

    Public Class cQa130 '-- 선(폴리라인, 라인)에 블록 삽입(한개)
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim cmd As New cCmd_InsertBlock
            cmd.Run_AddOne()
        End Sub
    End Class
End Namespace
