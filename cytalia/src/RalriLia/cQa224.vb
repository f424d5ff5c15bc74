' Calls SplitLineByBlockAtIntersect on a new cCmd_SplitLine instance, which does all of the
' splitting work.
Namespace RalriLia
    Public Class cQa224 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim CommandClass As New cCmd_SplitLine
            CommandClass.SplitLineByBlockAtIntersect()
        End Sub
    End Class
End Namespace
