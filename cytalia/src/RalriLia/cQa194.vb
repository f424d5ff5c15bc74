' Calls Select_BlockAtLineAndPolyline on a new cCmd_Select instance, which does all of the
' selection work.
Namespace RalriLia
    Public Class cQa194 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim CCommand As New cCmd_Select
            CCommand.Select_BlockAtLineAndPolyline()
        End Sub
    End Class
End Namespace
