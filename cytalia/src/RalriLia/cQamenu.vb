' Shows the frmQAMenu form as a modal AutoCAD dialog and disposes it after it closes.
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQamenu
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Frm As frmQAMenu = New frmQAMenu
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(CType(Frm, Form))
        Frm.Dispose()
    End Sub
End Class
End Namespace
