' Calls Select_LineAndPolylineAtBlock on a new cCmd_Select instance, which does all of the
' selection work.
Namespace RalriLia
    Public Class cQa193 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim CCommand As New cCmd_Select
            CCommand.Select_LineAndPolylineAtBlock()
        End Sub
    End Class
End Namespace
