' Opens frmQAS as a modeless AutoCAD dialog and passes it this class's type name. Run returns
' while the form stays open, so it is not disposed here.
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQas
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Frm As cytalia.Sol.frmQAS = New cytalia.Sol.frmQAS(Me.GetType.Name)
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(CType(Frm, Form))
    End Sub
End Class
End Namespace
