' Copies the strings of the selected or pre-selected Text entities to the Windows clipboard,
' joined with tab characters. Selection uses a filter that lets through only Text entities.
' DBTextCopy reads them through a transaction that only reads and is disposed without a commit.
' Errors are reported on the command line.
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQaq
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        Dim CmdName As String = gQACommands.GetCommandText(Me.GetType.Name)

        Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)

        Dim acTrans As Autodesk.AutoCAD.DatabaseServices.Transaction = Editor.Document.Database.TransactionManager.StartTransaction()

        Try
            Dim Typed(0) As Autodesk.AutoCAD.DatabaseServices.TypedValue

            ' A single DxfCode.Start condition limits both a new prompt and the pre-selection to
            ' Text entities.
            Typed(0) = New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Text")

            Dim curSet As Autodesk.AutoCAD.EditorInput.SelectionSet = Selection.GetSelectionOrImplied(Editor, New Autodesk.AutoCAD.EditorInput.SelectionFilter(Typed))
            ' A cancelled or empty selection ends the command, and the Finally still disposes the
            ' transaction.
            If curSet Is Nothing Then Exit Sub
            Dim DbText As Common.AutoCad.DBTextCopy = New Common.AutoCad.DBTextCopy
            Dim CopyText As String = DbText.GetTextByDelimiter(acTrans, curSet, vbTab)
            ' The clipboard is cleared even when nothing was gathered, so old content is not
            ' pasted as if it were the result.
            If CopyText.Length = 0 Then
                Clipboard.Clear()
            Else
                Clipboard.Clear()
                Clipboard.SetText(CopyText, TextDataFormat.Text)
            End If

            Editor.WriteMessageComplete(CmdName)
        Catch ex As System.Exception
            Editor.WriteMessageError(CmdName, ex)
        Finally
            acTrans.Dispose()
        End Try
    End Sub
End Class
End Namespace
