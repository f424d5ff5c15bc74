Imports Autodesk.AutoCAD.ApplicationServices
Imports cytalia.Sol

Namespace RalriLia
''' <summary>
''' 문자 엑셀 범위 설정 - QAText 선그리기
''' </summary>
Public Class cQa307
    Inherits MelteLorCommand

    ''' <summary>
    ''' Options dialog; the form is disposed after it closes.
    ''' </summary>
    Public Overrides Sub Run()
        Dim frm As New frmOptionExcelColumn()
        Application.ShowModalDialog(frm)
        frm.Dispose()
    End Sub
End Class
End Namespace
