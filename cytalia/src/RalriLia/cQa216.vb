' Calls WriteTempAtLineEndPoint on a new cCmd_PipeAttachWriteBlock instance; this command adds
' nothing of its own around that call.
Namespace RalriLia
    Public Class cQa216 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim CPipeAttachWriteBlock As New cCmd_PipeAttachWriteBlock
            CPipeAttachWriteBlock.WriteTempAtLineEndPoint()
        End Sub
    End Class
End Namespace
