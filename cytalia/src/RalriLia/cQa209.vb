' Turns layer 0 on, runs Run_DefPoints of cCmd_DrawingGirderAndWall, and turns layer 0 off again
' only when the first OnOffLayer call returned True.
Namespace RalriLia
    Public Class cQa209 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim CLayer As New cytalia.RalriLia.cCmd_LayerOnOff
            Dim blOnOk As Boolean = CLayer.OnOffLayer("0", True)

            Dim CommandClass As New cytalia.RalriLia.cCmd_DrawingGirderAndWall
            CommandClass.Run_DefPoints()

            If blOnOk = True Then '실행전에 없는 경우.
                CLayer.OnOffLayer("0", False)
            End If
        End Sub
    End Class
End Namespace
