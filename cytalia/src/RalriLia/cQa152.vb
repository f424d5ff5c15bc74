' Opens frmAutoCadNordaToCode as a modeless dialog, so Run returns at once while the form stays
' open beside the drawing.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Namespace RalriLia
Public Class cQa152
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim myFrm As New Prinevik.frmAutoCadNordaToCode
        Application.ShowModelessDialog(myFrm)
    End Sub
End Class
End Namespace
