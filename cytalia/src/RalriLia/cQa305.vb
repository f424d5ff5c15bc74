Imports cytalia.Admin

Namespace RalriLia
''' <summary>
''' 문자 클립보드 - QAText 선그리기
''' </summary>
Public Class cQa305
    Inherits MelteLorCommand

    ''' <summary>
    ''' Sends the text data to the clipboard target, not Excel.
    ''' </summary>
    Public Overrides Sub Run()
        Dim clip As New ClipboardFormula
        clip.SaveLayerList(ClipboardFormula.WriteLocate.Clipboard)
    End Sub
End Class
End Namespace
