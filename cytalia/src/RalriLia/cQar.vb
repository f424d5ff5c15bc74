' Copies the strings of the selected or pre-selected Text entities to the Windows clipboard, using
' the fixed-length layout produced by DBTextCopy.GetTextByFixedLength. Entities are limited to
' Text by a selection filter and read in a transaction that is disposed without a commit. Errors
' are reported on the command line.
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQar
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        Dim CmdName As String = gQACommands.GetCommandText(Me.GetType.Name)

        Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)

        Dim acTrans As Autodesk.AutoCAD.DatabaseServices.Transaction = Editor.Document.Database.TransactionManager.StartTransaction()

        Try
            ' The filter holds one condition, the Text entity type.
            Dim Typed As List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue) = New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue)
            Typed.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Text"))

            Dim curSet As Autodesk.AutoCAD.EditorInput.SelectionSet = Selection.GetSelectionOrImplied(Editor, New Autodesk.AutoCAD.EditorInput.SelectionFilter(Typed.ToArray))
            If curSet Is Nothing Then Exit Sub
            Dim DbText As Common.AutoCad.DBTextCopy = New Common.AutoCad.DBTextCopy
            Dim CopiedText As String = DbText.GetTextByFixedLength(acTrans, curSet)

            ' Clearing happens in both branches, so an empty result leaves the clipboard empty
            ' rather than keeping earlier data.
            If CopiedText.Length = 0 Then
                Clipboard.Clear()
            Else
                Clipboard.Clear()
                Clipboard.SetText(CopiedText, TextDataFormat.Text)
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
