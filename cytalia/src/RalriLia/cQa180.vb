' Asks for a work area and, unless the pick is cancelled, runs cCmd_MakeSanBlock_SimpleOld1 over
' it once.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Imports cytalia.Common
Imports cytalia.Admin.AutoCad
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQa180
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CmdName As String = gQACommands.GetCommandText(Me.GetType().Name)
        Dim Db As Database = Editor.Document.Database
        Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)
        Dim SelArea As SolAreaBox = SolAreaBox.SelectWorkArea(Editor, CmdName)
        If SelArea Is Nothing Then
            Exit Sub
        End If
        Dim cmd1 As New cCmd_MakeSanBlock_SimpleOld1(False)
        ' This matches the second step of cQa150, except that the seventh argument is True and the
        ' command name is passed instead of an empty string.
        cmd1.Run(True, False, True, True, False, SelArea, True, CmdName)

    End Sub

End Class
End Namespace
