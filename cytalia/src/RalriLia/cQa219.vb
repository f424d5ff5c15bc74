' Runs cCmd_ToolInput with True as its argument; cQa220 runs the same class with False.
Namespace RalriLia
    Public Class cQa219 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim c1 As New cCmd_ToolInput
            c1.Run(True)
        End Sub
    End Class
End Namespace
