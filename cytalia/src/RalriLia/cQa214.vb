' Creates a cCmd_Sprinkler with the UserConfig sprinkler type and calls Make, which does all of
' the work.
Namespace RalriLia
    Public Class cQa214 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim CCommand As New cCmd_Sprinkler(cCmd_Sprinkler.SprinklerType.UserConfig)
            CCommand.Make()
        End Sub
    End Class
End Namespace
