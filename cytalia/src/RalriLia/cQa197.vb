' Calls AutoSizeChange on a new cCmd_PipeSize instance; the pipe sizing logic lives entirely in
' that class.
Namespace RalriLia
    Public Class cQa197 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim CCommand As New cCmd_PipeSize
            CCommand.AutoSizeChange() '수정
        End Sub
    End Class
End Namespace
