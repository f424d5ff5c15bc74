' Runs SolWDCopy's selection-based copy under this command's registered text and passes False as
' the second argument; cQa443 makes the same call with True.
Imports Autodesk.AutoCAD.ApplicationServices
Imports cytalia.Admin
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQa442
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim mDocumentManager As DocumentCollection = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager
        Dim mEditor As Autodesk.AutoCAD.EditorInput.Editor = mDocumentManager.MdiActiveDocument.Editor
        Dim mCommand As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)

        Dim mSolWDCopy As Admin.AutoCad.Util.SolWDCopy = New Admin.AutoCad.Util.SolWDCopy
        mSolWDCopy.CopyAtSelection(mCommand, False)

    End Sub
End Class
End Namespace
