' Runs the cQa173 command and then the cQa158 command, in that order, each as a new instance on
' the active drawing.
Namespace RalriLia
    Public Class cQa189 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim qa173 As New cQa173
            qa173.Run()

            Dim qa158 As New cQa158
            qa158.Run()

        End Sub
    End Class
End Namespace
