Namespace Common.AutoCad
    ''' <summary>
    ''' 도면 공용 값
    ''' </summary>
    Friend Class Var
        '''<summary>솔타입(숫자) 레이어 이름 형식 (-#### : # 은 숫자 한 자리)</summary>
        Public Const LayerNameSol As String = "####"
    End Class
End Namespace
