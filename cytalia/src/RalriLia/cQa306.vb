Imports Autodesk.AutoCAD.ApplicationServices
Imports cytalia.Sol

Namespace RalriLia
''' <summary>
''' 문자 반올림 설정 - QAText 선그리기
''' </summary>
Public Class cQa306
    Inherits MelteLorCommand

    ''' <summary>
    ''' Options dialog; the form is disposed after it closes.
    ''' </summary>
    Public Overrides Sub Run()
        Dim frm As New frmOptionDec()
        Application.ShowModalDialog(frm)
        frm.Dispose()
    End Sub
End Class
End Namespace
