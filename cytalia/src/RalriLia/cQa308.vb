Imports cytalia.Admin

Namespace RalriLia
''' <summary>
''' 문자 클립보드 - QAText 선그리기
''' </summary>
Public Class cQa308
    Inherits MelteLorCommand

    ''' <summary>
    ''' Excel paste through the same ClipboardFormula helper as cQa305.
    ''' </summary>
    Public Overrides Sub Run()
        Dim clip As New ClipboardFormula
        clip.PasteExcel()
    End Sub
End Class
End Namespace
