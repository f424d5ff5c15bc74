' Copies a formula text built from the selected text entities to the clipboard. Run passes the
' selection and an open transaction to EntityFormula.GetConstKindCodeKindFormula and places the
' returned string on the clipboard. The clipboard is cleared first, and only a non-empty result is
' copied and reported as complete. The transaction is disposed without a commit, so the drawing is
' not changed.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin.AutoCad

Namespace RalriLia
''' <summary>
''' 140.Qa - 산출통계식 클립보드 복사
''' </summary>
Public Class cQa402
    Inherits MelteLorCommand

    Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim oEditor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Dim CpCmdName = RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(oEditor, CpCmdName)

        Dim sel As New SolSelect
        Dim ss As SelectionSet = sel.GetSolTypeTextUserSelection(oEditor, String.Empty)
        ' A Nothing selection ends the command before a transaction is started.
        If ss Is Nothing Then Return

        Dim db As Database = oEditor.Document.Database
        Dim Trans As Transaction = db.TransactionManager.StartTransaction
        Try
            Dim o As New EntityFormula
            Dim ret As String = o.GetConstKindCodeKindFormula(oEditor, Trans, ss, CpCmdName)

            ' Clearing happens before the check, so an empty result leaves the clipboard empty
            ' rather than holding older content.
            Clipboard.Clear()
            If Not String.IsNullOrEmpty(ret) Then
                Clipboard.SetText(ret, TextDataFormat.Text)
                Call Admin.AutoCad.Editor.WriteMessageComplete(oEditor, CpCmdName)
            End If
        Catch ex As Exception
            Call Admin.AutoCad.Editor.WriteMessageError(oEditor, CpCmdName, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
End Class
End Namespace
