' Zeroes out variable references inside user-picked text entities and writes back only the texts
' that actually change. A single transaction wraps the selection and every edit. On any exception,
' the catch reports the error and the transaction is disposed without a commit, so no partial
' edits remain. The pattern array passed to the selection helper decides which texts are offered.
Option Explicit On

Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput


Namespace RalriLia
Public Class cQa455
    Inherits MelteLorCommand
    '
    Public Overrides Sub Run()
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim cmdName As String = RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(ed, cmdName)
        '
        Dim tr As Transaction = ed.Document.Database.TransactionManager.StartTransaction()
        Try
            Dim sel As New cytalia.Admin.AutoCad.SolSelect
            ' The helper signals "nothing selected" by returning Nothing; in that case the empty
            ' transaction is committed and Return still runs the Finally block that disposes it.
            Dim sset As SelectionSet = sel.GetTextUserSelection(ed, {"-####"}, cmdName)
            If sset Is Nothing Then
                ed.WriteMessage(ControlChars.Lf & cmdName & " - 작업 할 내용이 없습니다.")
                tr.Commit()
                Return
            End If

            Dim replaceCount As Integer = 0

            ' The variable names are fetched once and reused for every text rather than looked up
            ' per entity.
            Dim varNames As String() = ReplaceTextVar.GetVarNames()

            For Each oSelected As SelectedObject In sset
                ' DirectCast assumes every selected object is a DBText; any other type throws
                ' InvalidCastException, which lands in the catch with nothing committed.
                Dim oDbText As DBText = DirectCast(tr.GetObject(oSelected.ObjectId, OpenMode.ForWrite), DBText)
                Dim text As String = oDbText.TextString
                If String.IsNullOrWhiteSpace(text) Then Continue For
                '
                Dim zeroedText As String = ReplaceTextVar.ReplaceTextVarZero(text, varNames)
                ' Comparing before assigning keeps unchanged entities untouched and makes the
                ' reported count mean "texts modified", not "texts visited".
                If text <> zeroedText Then
                    oDbText.TextString = zeroedText
                    replaceCount += 1
                End If
            Next
            '
            tr.Commit()
            ed.WriteMessage(ControlChars.Lf & cmdName & " 완료! (" & replaceCount.ToString & " 개)")
        Catch ex As System.Exception
            ed.WriteMessage(ControlChars.Lf & cmdName & ControlChars.Lf & "오류! " & ex.Message)
        Finally
            tr.Dispose()
        End Try

    End Sub
End Class
End Namespace
