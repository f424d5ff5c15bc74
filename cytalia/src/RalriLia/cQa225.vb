' Calls ChangePipeAttachLayerInBlock on a new cCmd_ConcatLine instance, which does all of the
' layer work.
Namespace RalriLia
    Public Class cQa225 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim CommandClass As New cCmd_ConcatLine
            CommandClass.ChangePipeAttachLayerInBlock()
        End Sub

    End Class
End Namespace
