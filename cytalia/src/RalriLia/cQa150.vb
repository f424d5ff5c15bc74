' Runs two steps on one user-chosen work area: first PipeAttachWriteSymbol in TextMulty mode, then
' cCmd_MakeSanBlock_SimpleOld1 on the same SolAreaBox. Cancelling the area pick ends the command
' before either step runs.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.RalriLia.Colors
Imports cytalia.RalriLia
Imports cytalia.RalriLia.Layers
Imports cytalia.RalriLia.Common_CAD
Imports cytalia.Common.AutoCad
Imports cytalia.Common
Imports cytalia.Admin.AutoCad

Namespace RalriLia
Public Class cQa150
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
        Dim cmd As New PipeAttachWriteSymbol()
        Dim Ret As Boolean = cmd.Run(PipeAttachWriteSymbol.RunOption.TextMulty, False, False, {SelArea}, "")
        ' The second step runs only when the first one returns True.
        If Ret = False Then Exit Sub


        ' The arguments match cQa180's call, except that the seventh is False here and the command
        ' name is empty.
        Dim cmd1 As New cCmd_MakeSanBlock_SimpleOld1(False)
        cmd1.Run(True, False, True, True, False, SelArea, False, "")

    End Sub
End Class
End Namespace
