' Calls OffSolOnly on a new cCmd_LayerOnOff instance, so all of the layer handling happens inside
' that class.
Namespace RalriLia
    Public Class cQa192 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim CCommand As New cCmd_LayerOnOff
            CCommand.OffSolOnly()
        End Sub
    End Class
End Namespace
