' Two commands that each print their header, ask the user to pick a work area with
' SolAreaBox.SelectWorkArea, and do nothing if none is chosen. cQa32 hands the chosen box to
' EraseSolSymbolSolBoxPack.EraseSolBoxPack, while cQa32R hands it to DeleteSanBox of
' Old_EraseSolSymbolSolBoxPack.
Imports cytalia.Admin.AutoCad

Namespace RalriLia
Public Class cQa32 : Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim EDITOR As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim strHeader As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
        Dim DB As Autodesk.AutoCAD.DatabaseServices.Database = EDITOR.Document.Database

        EDITOR.WriteMessage(vbLf & strHeader)

        Dim SolBox As SolAreaBox = SolAreaBox.SelectWorkArea(EDITOR, strHeader)
        If SolBox IsNot Nothing Then
            Dim SanInfo As New cytalia.RalriLia.SanInfo.EraseSolSymbolSolBoxPack
            SanInfo.EraseSolBoxPack(SolBox, "")
        End If
    End Sub
End Class

Public Class cQa32R : Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim EDITOR As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim strHeader As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
        Dim DB As Autodesk.AutoCAD.DatabaseServices.Database = EDITOR.Document.Database

        ' The header goes through the Admin helper here, whereas cQa32 calls WriteMessage on the
        ' editor directly.
        cytalia.Admin.AutoCad.Editor.WriteMessage(EDITOR, strHeader)

        Dim SolBox As cytalia.Admin.AutoCad.SolAreaBox = cytalia.Admin.AutoCad.SolAreaBox.SelectWorkArea(EDITOR, strHeader)
        If SolBox IsNot Nothing Then
            Dim SanInfo As New cytalia.Old.Old_EraseSolSymbolSolBoxPack
            SanInfo.DeleteSanBox(SolBox)
        End If
    End Sub
End Class
End Namespace
