' Replaces each selected text with the numeric result of its expression, after zeroing its
' variable references. The selection, the per-text evaluation and the write-back all share one
' transaction, committed only after every text succeeds. One expression that fails to evaluate
' throws, aborts the whole command and leaves all texts as they were.
Option Explicit On
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace RalriLia
Public Class cQa456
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
            Dim sset As SelectionSet = sel.GetTextUserSelection(ed, {"-####"}, cmdName)
            If sset Is Nothing Then
                ed.WriteMessage(ControlChars.Lf & cmdName & " - 작업 할 내용이 없습니다.")
                tr.Commit()
                Return
            End If

            Dim replaceCount As Integer = 0

            Dim varNames As String() = ReplaceTextVar.GetVarNames()

            For Each oSelected As SelectedObject In sset
                Dim oDbText As DBText = DirectCast(tr.GetObject(oSelected.ObjectId, OpenMode.ForWrite), DBText)
                Dim text As String = oDbText.TextString
                ' Blank or whitespace-only texts are skipped and not counted, so the evaluator
                ' never sees an empty expression.
                If String.IsNullOrWhiteSpace(text) Then Continue For
                '
                Dim zeroedText As String = ReplaceTextVar.ReplaceTextVarZero(text, varNames)
                ' The result is rounded to three decimals with midpoint values going away from
                ' zero, so an evaluated 1.23456 is written as 1.235.
                Dim d As Decimal = Math.Round(cytalia.Sol.SolGlobal.gCalc.Evaluate(zeroedText), 3, MidpointRounding.AwayFromZero)
                '
                oDbText.TextString = CStr(d)
                ' The count increases for every non-blank text, even when the new string equals
                ' the old one.
                replaceCount += 1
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
