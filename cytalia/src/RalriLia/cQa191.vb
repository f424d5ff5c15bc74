' Calls OnSolOnly on a new cCmd_LayerOnOff instance, so all of the layer handling happens inside
' that class.
Namespace RalriLia
    Public Class cQa191 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim CCommand As New cCmd_LayerOnOff
            CCommand.OnSolOnly()
        End Sub
    End Class
End Namespace
