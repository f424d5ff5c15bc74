' Saves the user's selected entities to a .pelrovan file chosen through a save dialog. The dialog
' suggests a name next to the current drawing. The PelroVan Writer does the writing inside a
' transaction on the drawing database, and the transaction is disposed without a commit.
' Cancelling the selection or the dialog ends the command before anything is written.
Imports cytalia.Admin.AutoCad
Imports cytalia.PelroVan
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQass
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim CmdName As String = "도면 파일로 저장"
        Dim Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim Db As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database
        Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)

        Dim ret As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.GetSelection()

        If ret.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then Return
        If ret.Value.Count = 0 Then Return

        Dim FileName As String

        ' Proposes the first free name beside the drawing: plan.pelrovan, then plan (1).pelrovan,
        ' then plan (2).pelrovan, and so on.
        Dim index As Integer = 0
        Do
            Dim appended As String = If(index = 0, "", " (" & index.ToString & ")")
            ' The folder and base name come from the drawing database's file path.
            FileName = System.IO.Path.GetDirectoryName(Db.Filename) & "\" & System.IO.Path.GetFileNameWithoutExtension(Db.Filename) & appended & ".pelrovan"
            index += 1
        Loop While System.IO.File.Exists(FileName)


        ' OverwritePrompt lets the user confirm replacing an existing file before the old file is
        ' deleted below.
        Dim diag As Windows.Forms.SaveFileDialog = New Windows.Forms.SaveFileDialog With {.OverwritePrompt = True, .Title = CmdName, .Filter = "PelroVan 파일(*.pelrovan)|*.pelrovan", .FileName = FileName}
        If diag.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return

        FileName = diag.FileName
        ' The chosen file is removed first, so the Writer starts with no file at that path.
        If System.IO.File.Exists(FileName) Then System.IO.File.Delete(FileName)

        Dim Trans1 As Autodesk.AutoCAD.DatabaseServices.Transaction = Db.TransactionManager.StartTransaction()

        Try
            Dim Aw As Writer = New Writer

            Aw.SaveEntities(Trans1, FileName, ret.Value)

            Editor.WriteMessage(vbLf + CmdName + " 완료!" + vbLf + "(" & FileName & ")")
        Catch ex As System.Exception
            ' The error message adds the last stack-trace line of the exception and passes the
            ' exception's Source as a second argument.
            Editor.WriteMessage(vbLf + CmdName + " 오류: " + ex.Message + ": " + Common.Util.StackTraceUtil.GetStackTraceLastLine(ex), ex.Source)
        Finally
            Trans1.Dispose()
        End Try
    End Sub
End Class
End Namespace
