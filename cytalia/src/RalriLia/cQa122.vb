Namespace RalriLia
    ''' <summary>
    ''' Each Run creates a new cCmd_DrawingGirderAndWall and calls it with False and an empty
    ''' string.
    ''' </summary>
    Public Class cQa122 '-- 변수사전으로 폴리선에 창 그리기
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iInstance As New cCmd_DrawingGirderAndWall
            iInstance.Run_ByVarDic_AtPolyline_Draw(False, "")
        End Sub
    End Class

    Public Class cQa125 '-- 변수사전으로 가로 옹벽 그리기
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iInstance As New cCmd_DrawingGirderAndWall
            ' The two wall commands differ only in the flag passed to Run_ByVarDic_DrawWall: True
            ' here, False in cQa126.
            iInstance.Run_ByVarDic_DrawWall(True)
        End Sub
    End Class

    Public Class cQa126 '-- 변수사전으로 세로 옹벽 그리기
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim iInstance As New cCmd_DrawingGirderAndWall
            iInstance.Run_ByVarDic_DrawWall(False)
        End Sub
    End Class
End Namespace
