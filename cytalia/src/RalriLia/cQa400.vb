' Selects lines and blocks through cCmd_WriteTextLineOnRectCenter, has the same object format them
' into lines, and writes those with Excel.Output_Excel_Comma. One transaction spans selection and
' formatting. It is committed only after output, and early exits leave it to be disposed
' uncommitted in Finally.
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin
Imports cytalia.Common
Imports Excel = cytalia.Admin.Excel

Namespace RalriLia
Public Class cQa400
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim oEditor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
        AutoCad.Editor.WriteMessage(oEditor, CommandText)

        Dim decCurrent As Integer = AutoCad.Formula.GetDecCurrent
        Dim oTrans As Autodesk.AutoCAD.DatabaseServices.Transaction = oEditor.Document.Database.TransactionManager.StartTransaction
        Try
            Dim oWriter As New cCmd_WriteTextLineOnRectCenter
            Dim oSelectionSet As Autodesk.AutoCAD.EditorInput.SelectionSet = oWriter.GetAllLineAndBlockUserSelection(oEditor, CommandText)
            If IsNothing(oSelectionSet) Then
                Exit Sub
            End If

            ' The final True is passed through to LineLengthMakeExcelUseSolProp; an empty result
            ' ends the command with no output and no completion message.
            Dim lstString As List(Of String) = oWriter.LineLengthMakeExcelUseSolProp(oEditor, oTrans, oSelectionSet, CommandText, decCurrent, True)
            If lstString.Count = 0 Then
                Exit Sub
            End If

            Excel.Output_Excel_Comma(lstString)

            oTrans.Commit()

            AutoCad.Editor.WriteMessageComplete(oEditor, CommandText)
        Catch ex As Exception
            AutoCad.Editor.WriteMessageError(oEditor, CommandText, ex)
        Finally
            oTrans.Dispose()
        End Try
    End Sub

End Class
End Namespace
