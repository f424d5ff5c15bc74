' Asks for a work area, runs cCmd_BlockContact.OutlineToCenter over it with False, and reports the
' count that it returns.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry

Imports cytalia.Common
Imports cytalia.RalriLia
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.AutoCad.Xclip
Namespace RalriLia
Public Class cQa181
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CmdName As String = gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)
        Dim SelArea As SolAreaBox = SolAreaBox.SelectWorkArea(Editor, CmdName)
        ' If SelectWorkArea returns Nothing, the command ends before any cCmd_BlockContact is
        ' created.
        If SelArea Is Nothing Then
            Exit Sub
        End If

        Dim cmd As New RalriLia.cCmd_BlockContact()
        Dim ContactNumber As Integer = cmd.OutlineToCenter(CmdName, SelArea, False)
        ' A return of -1 suppresses the completion message; any other value, including 0, is
        ' printed as the count.
        If ContactNumber <> -1 Then
            Editor.WriteMessage(vbLf & CmdName & " 완료! (" & ContactNumber.ToString & " 개)")
        End If

        Exit Sub
    End Sub
End Class
End Namespace
