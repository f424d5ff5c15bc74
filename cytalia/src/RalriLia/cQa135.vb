Namespace RalriLia
    ''' <summary>
    ''' Each class in this file creates a new cCmd_WriteSymbolEndAddText for every run and differs
    ''' from the others only in the EndAddTextEnum member it passes.
    ''' </summary>
    Public Class cQa135 '-- 부호문자 뒤에 붙이기(전체)
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim cmd As New cCmd_WriteSymbolEndAddText
            ' All prompting and drawing happens inside RunEndAddText. The enum member is the only
            ' input these classes give it.
            cmd.RunEndAddText(cCmd_WriteSymbolEndAddText.EndAddTextEnum.All)
        End Sub
    End Class

    ''' <summary>
    ''' cQa136 and cQa137 both use BlockLayer_ members and differ only in the SolType or SolE1
    ''' suffix passed.
    ''' </summary>
    Public Class cQa136 '-- 부호문자 뒤에 붙이기(장비주위)
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim cmd As New cCmd_WriteSymbolEndAddText
            cmd.RunEndAddText(cCmd_WriteSymbolEndAddText.EndAddTextEnum.BlockLayer_SolType)
        End Sub
    End Class

    Public Class cQa137 '-- 부호문자 뒤에 붙이기(관부속)
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim cmd As New cCmd_WriteSymbolEndAddText
            cmd.RunEndAddText(cCmd_WriteSymbolEndAddText.EndAddTextEnum.BlockLayer_SolE1)
        End Sub
    End Class

    ''' <summary>
    ''' cQa138 through cQa141 pass the SolType_ members in turn: Line, Polyline, Block and Text.
    ''' </summary>
    Public Class cQa138 '-- 부호문자 뒤에 붙이기(선)
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim cmd As New cCmd_WriteSymbolEndAddText
            cmd.RunEndAddText(cCmd_WriteSymbolEndAddText.EndAddTextEnum.SolType_Line)
        End Sub
    End Class

    Public Class cQa139 '-- 부호문자 뒤에 붙이기(폴리선)
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim cmd As New cCmd_WriteSymbolEndAddText
            cmd.RunEndAddText(cCmd_WriteSymbolEndAddText.EndAddTextEnum.SolType_Polyline)
        End Sub
    End Class

    Public Class cQa140 '-- 부호문자 뒤에 붙이기(블록)
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim cmd As New cCmd_WriteSymbolEndAddText
            cmd.RunEndAddText(cCmd_WriteSymbolEndAddText.EndAddTextEnum.SolType_Block)
        End Sub
    End Class

    Public Class cQa141 '-- 부호문자 뒤에 붙이기(문자)
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim cmd As New cCmd_WriteSymbolEndAddText
            cmd.RunEndAddText(cCmd_WriteSymbolEndAddText.EndAddTextEnum.SolType_Text)
        End Sub
    End Class

    ''' <summary>
    ''' This run passes FirstTextUserInput, a member name that points to a value typed at run time
    ''' rather than a fixed scope.
    ''' </summary>
    Public Class cQa142 '-- 부호문자 뒤에 붙이기(시작문자 입력)
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim cmd As New cCmd_WriteSymbolEndAddText
            cmd.RunEndAddText(cCmd_WriteSymbolEndAddText.EndAddTextEnum.FirstTextUserInput)
        End Sub
    End Class

    Public Class cQa143 '-- 부호문자 뒤에 붙이기(추적선)
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim cmd As New cCmd_WriteSymbolEndAddText
            cmd.RunEndAddText(cCmd_WriteSymbolEndAddText.EndAddTextEnum.TraceLine)
        End Sub
    End Class
End Namespace
