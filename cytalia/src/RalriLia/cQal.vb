' Shows the Prinevik layer list form as a modal AutoCAD dialog and disposes it once the dialog
' closes.
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQal
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Frm As Prinevik.frmLayerList = New Prinevik.frmLayerList()
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(CType(Frm, Form))
        Frm.Dispose()
    End Sub
End Class
End Namespace
