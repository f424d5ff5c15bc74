' Builds a list of line-length rows from a general selection and sends it, with the selection
' itself, to an Excel/WMF output step. The current decimal setting is read before the transaction
' starts and passed to the row builder. The transaction is committed only after the output step
' returns, so an exception in either step leaves it uncommitted.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin

Namespace RalriLia
Public Class cQa464
    Inherits MelteLorCommand
    '
    Public Overrides Sub Run()
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim cmdName As String = RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)
		Admin.AutoCad.Editor.WriteMessage(ed, cmdName)

        Dim n As Integer = Admin.AutoCad.Formula.GetDecCurrent
        Dim db = ed.Document.Database
        Dim tr As Transaction = db.TransactionManager.StartTransaction()
        Try
            Dim ss As SelectionSet = cytalia.Common.AutoCad.Selection.GetSelection(ed)
            ' An empty selection returns silently; Finally disposes the transaction without a
            ' commit.
            If ss Is Nothing Then Return

            Dim doIt As New cCmd_WriteTextLineOnRectCenter
            Dim aList As List(Of String) = doIt.LineLengthMakeExcelUseSolProp(ed, tr, ss, cmdName, n, False)
            ' With no rows produced, the command ends before any output, and no completion message
            ' is written.
            If aList.Count = 0 Then Return

            Admin.Excel.Output_Excel_Wmf(ed, tr, ss, aList, cmdName)
            tr.Commit()

            Admin.AutoCad.Editor.WriteMessageComplete(ed, cmdName)

        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(ed, cmdName, ex)
        Finally
            tr.Dispose()
        End Try
    End Sub
End Class
End Namespace
