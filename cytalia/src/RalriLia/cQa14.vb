Namespace RalriLia
    ''' <summary>
    ''' cQa14 and cQa15 pass the same arguments, True and Basic, so they run the same export and
    ''' differ only in class name.
    ''' </summary>
    Public Class cQa14 '-- 전기 캐드마스터 엑셀산출근거 만들기
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim cmd As New cCmd_AreaBoxNordatoText
            cmd.RunExcel(True, cCmd_AreaBoxNordatoText.ExcelOption.Basic)
        End Sub
    End Class

    Public Class cQa15 '-- 기계설비 캐드마스터 엑셀산출근거 만들기
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim cmd As New cCmd_AreaBoxNordatoText
            cmd.RunExcel(True, cCmd_AreaBoxNordatoText.ExcelOption.Basic)
        End Sub
    End Class

    ''' <summary>
    ''' This run passes ComplexPerColorIndex with True as the first argument.
    ''' </summary>
    Public Class cQa16 '-- 설비/전기 자재집계형 엑셀산출근거 만들기
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim cmd As New cCmd_AreaBoxNordatoText
            cmd.RunExcel(True, cCmd_AreaBoxNordatoText.ExcelOption.ComplexPerColorIndex)
        End Sub
    End Class

    ''' <summary>
    ''' cQa17 is the only one here that passes False as the first argument, and it uses Construct.
    ''' </summary>
    Public Class cQa17 '-- 건축 자재집계형 엑셀산출근거 만들기
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim cmd As New cCmd_AreaBoxNordatoText
            cmd.RunExcel(False, cCmd_AreaBoxNordatoText.ExcelOption.Construct)
        End Sub
    End Class
End Namespace
