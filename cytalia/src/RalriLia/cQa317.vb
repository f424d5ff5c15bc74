' Gathers per-layer formula data from objects the user selects and pastes it into the drawing with
' the Value write kind. EntityFormula.GetLayerKindFormula reads the selection inside the
' transaction, and MainSan.GetClipTypeTexts turns its result into the texts that PasteAutoCAD
' writes. Finally disposes the transaction whether or not an error occurs.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin
Imports cytalia.Admin.AutoCad
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQa317
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)

        Editor.WriteMessage(CommandText)

        Dim SolSel As New SolSelect
        Dim SelSet = SolSel.GetSolKnownTypeUserSelection(Editor, String.Empty)
        ' When the selection comes back as Nothing, the command ends without starting a
        ' transaction.
        If SelSet IsNot Nothing Then
            Dim Trans = Editor.Document.Database.TransactionManager.StartTransaction
            Try
                Dim EntityF As New EntityFormula

                Dim K = MainSan.GetClipTypeTexts(EntityF.GetLayerKindFormula(Editor, Trans, SelSet, CommandText))
                Dim CF As New ClipboardFormula()
                CF.PasteAutoCAD(Editor, Trans, ClipboardFormula.WriteKind.Value, CommandText, K)


                Editor.WriteMessageComplete(CommandText)
            Catch ex As Exception
                Editor.WriteMessageError(CommandText, ex)
            Finally
                Trans.Dispose()
            End Try
        End If
    End Sub
End Class
End Namespace
