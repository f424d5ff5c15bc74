' Calls MakeLineAtBlockArcCircle on a new cCmd_ConcatLine instance, which does all of the line
' work.
Namespace RalriLia
    Public Class cQa215 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim CCommand As New cCmd_ConcatLine
            CCommand.MakeLineAtBlockArcCircle()
        End Sub
    End Class
End Namespace
