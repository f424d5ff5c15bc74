' Has the user select objects in the active drawing and passes the selection and an open
' transaction to an Excel output routine. It then reports either completion or the caught
' exception in the editor.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput

Imports System
Imports System.Windows.Forms
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Core.Application  ' 별칭으로 선언 
Imports cytalia.Sol
Imports cytalia.Common
Imports cytalia.Admin
Namespace RalriLia
Public Class cQa416
    Inherits MelteLorCommand


    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub Run()
        Dim _Editor As Editor = acadApp.DocumentManager.MdiActiveDocument.Editor
        Dim _CmdText As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
        Admin.AutoCad.Editor.WriteMessage(_Editor, _CmdText)
        Dim oSel As SelectionSet = Common.AutoCad.Selection.GetSelection(_Editor)
        ' When the selection helper returns Nothing, the command ends before any transaction is
        ' started.
        If oSel Is Nothing Then Exit Sub
        Dim oTn As Transaction = _Editor.Document.Database.TransactionManager.StartTransaction
        Try
            Admin.Excel.Output_Excel_Wmf(_Editor, oTn, oSel, _CmdText)
            ' The commit and the completion message run only if the output routine returns without
            ' throwing. On an exception, Finally disposes the uncommitted transaction, which
            ' discards changes made through it.
            oTn.Commit()
            Admin.AutoCad.Editor.WriteMessageComplete(_Editor, _CmdText)
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(_Editor, _CmdText, ex)
        Finally
            oTn.Dispose()
        End Try
    End Sub

End Class
End Namespace
