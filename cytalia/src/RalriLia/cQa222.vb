' Calls DrawHeadCapLine on a new cCmd_ConcatLine instance, which does all of the drawing work.
Namespace RalriLia
    Public Class cQa222 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim CConcatLine As New cCmd_ConcatLine
            CConcatLine.DrawHeadCapLine()
        End Sub
    End Class
End Namespace
