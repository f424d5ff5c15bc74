' Calls the shared ShowQAOldButton method of CadMenu.SolNetApiUserButton and does nothing else.
Namespace RalriLia
    Public Class cQa221 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            CadMenu.SolNetApiUserButton.ShowQAOldButton()
        End Sub
    End Class
End Namespace
