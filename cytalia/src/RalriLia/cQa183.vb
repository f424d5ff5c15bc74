' Takes a selection from JoinEntity.GetUserSelection_ArcLinePolyline and passes its IDs to
' JoineEntitySharePoint inside one transaction, then reports how many polylines that call returns.
' The selection is taken before the transaction starts, so a cancelled pick leaves nothing to
' dispose. After commit, whatever IDs are in Points go to ReclaimMemory.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Imports cytalia.Common
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.AutoCad.Util

Namespace RalriLia
Public Class cQa183
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CmdName As String = gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)
        Dim cmd1 As New JoinEntity
        Dim selSet As SelectionSet = cmd1.GetUserSelection_ArcLinePolyline(Editor)
        If selSet Is Nothing Then Exit Sub
        Dim Tr As Transaction = Editor.Document.Database.TransactionManager.StartTransaction()
        Try
            Dim Points As New ObjectIdCollection
            Dim result As List(Of Polyline) = cmd1.JoineEntitySharePoint(Editor, Tr, selSet.GetObjectIds(), Points, False)
            Tr.Commit()
            Common.AutoCad.Erase.ReclaimMemory(Editor, Points)
            Editor.WriteMessage(vbLf & CmdName & " 완료! (" & result.Count.ToString & " 개)")
        Catch ex As Exception
            ' On failure, the transaction is disposed without a commit, so nothing the join did is
            ' kept and ReclaimMemory is not called.
            Admin.AutoCad.Editor.WriteMessageError(Editor, CmdName, ex)
        Finally
            Tr.Dispose()
        End Try
    End Sub
End Class
End Namespace
