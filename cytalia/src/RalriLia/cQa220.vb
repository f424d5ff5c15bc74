' Runs cCmd_ToolInput with False as its argument; cQa219 runs the same class with True.
Namespace RalriLia
    Public Class cQa220 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim c1 As New cCmd_ToolInput
            c1.Run(False)
        End Sub
    End Class
End Namespace
