' Calls Delete on a new cCmd_PipeAttachWriteBlock instance; this command adds no logic of its own
' around that call.
Namespace RalriLia
    Public Class cQa190 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim CPipeAttachWriteBlock As New cCmd_PipeAttachWriteBlock
            CPipeAttachWriteBlock.Delete()
        End Sub
    End Class
End Namespace
