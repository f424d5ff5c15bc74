' Echoes the command name, then prompts for a work area through SelectWorkArea. When an area comes
' back, it erases the symbols in that area through EraseSolSymbolSolBoxPack.EraseSolSymbol,
' passing an empty first argument together with the area box.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.RalriLia.SanInfo

Namespace RalriLia
Public Class cQa48
    Inherits cytalia.MelteLorCommand

    Public Sub New()

    End Sub

    Public Overrides Sub Run()

        Dim editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType.Name)

        'SOL BLOCK SYMBOL 지우기
        Dim db As Database = editor.Document.Database
        editor.WriteMessage(vbLf & CommandText)

        Dim SolAreaBox As cytalia.Admin.AutoCad.SolAreaBox = _
        cytalia.Admin.AutoCad.SolAreaBox.SelectWorkArea(editor, CommandText)

        ' A Nothing result from SelectWorkArea ends the command with nothing erased.
        If SolAreaBox IsNot Nothing Then
            Dim EraseTool As New cytalia.RalriLia.SanInfo.EraseSolSymbolSolBoxPack
            EraseTool.EraseSolSymbol("", SolAreaBox)
        End If

    End Sub

End Class
End Namespace
