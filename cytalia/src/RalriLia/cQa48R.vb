' Prompts for a work area through the shared SelectWorkArea helper and, when one is returned,
' deletes symbols in it with Old_EraseSolSymbolSolBoxPack.DeleteSymbol. The command name is echoed
' first through the Admin editor helper.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.RalriLia.SanInfo

Namespace RalriLia
Public Class cQa48R
    Inherits cytalia.MelteLorCommand

    Public Sub New()

    End Sub

    Public Overrides Sub Run()

        Dim editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType.Name)

        'SOL BLOCK SYMBOL 지우기
        Dim db As Database = editor.Document.Database
        cytalia.Admin.AutoCad.Editor.WriteMessage(editor, CommandText)

        Dim SolAreaBox As cytalia.Admin.AutoCad.SolAreaBox = _
        cytalia.Admin.AutoCad.SolAreaBox.SelectWorkArea(editor, CommandText)

        ' A Nothing area ends the command without creating the erase tool.
        If SolAreaBox IsNot Nothing Then
            Dim EraseTool As New cytalia.Old.Old_EraseSolSymbolSolBoxPack
            EraseTool.DeleteSymbol(SolAreaBox)
        End If

    End Sub

End Class
End Namespace
