' Echoes the command name and prompts for a work area. When one is returned, it runs
' cCmd_MakeSanBlock_SimpleOld1 on that area with a fixed set of flags and the command name.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.RalriLia.SanInfo

Namespace RalriLia
Public Class cQa52
    Inherits cytalia.MelteLorCommand

    Public Sub New()

    End Sub

    Public Overrides Sub Run()

        Dim editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType.Name)

        Dim db As Database = editor.Document.Database

        cytalia.Admin.AutoCad.Editor.WriteMessage(editor, CommandText)
        Dim SolAreaBox As cytalia.Admin.AutoCad.SolAreaBox = _
            cytalia.Admin.AutoCad.SolAreaBox.SelectWorkArea(editor, CommandText)

        If SolAreaBox IsNot Nothing Then
            Dim SanMake As New cCmd_MakeSanBlock_SimpleOld1(False)
            ' The boolean arguments are fixed here, so this command always runs that builder in
            ' one configuration over the chosen area.
            SanMake.Run(True, False, True, False, False, SolAreaBox, False, CommandText)
        End If

    End Sub

End Class
End Namespace
