' Evaluates text expressions the same way as the plain text-evaluating command, but the user first
' picks a bounding polyline. The text selection is then driven by that polyline instead of a free
' pick. Each non-blank text has its variables zeroed, is evaluated, rounded to three decimals and
' written back. Everything happens in one transaction that is committed only when the whole loop
' succeeds.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace RalriLia
Public Class cQa460
    Inherits MelteLorCommand
    '
    Public Overrides Sub Run()
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim cmdName As String = RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(ed, cmdName)
        '
        Dim tr As Transaction = ed.Document.Database.TransactionManager.StartTransaction()
        Try
            Dim msg As String = "솔타입 문자 객체 테두리 폴리선 선택"

            Dim opt As New PromptEntityOptions("" & ControlChars.Lf & "" & msg)
            opt.SetRejectMessage(vbLf & msg)
            ' Passing True makes the filter match the Polyline class exactly, so other polyline
            ' types are rejected with the same message text.
            opt.AddAllowedClass(GetType(Polyline), True)
            Dim res As PromptEntityResult = ed.GetEntity(opt)
            ' A cancelled or failed pick returns before anything is opened; Finally still disposes
            ' the uncommitted transaction.
            If res.Status <> PromptStatus.OK Then Return

            Dim oPline As Polyline = DirectCast(tr.GetObject(res.ObjectId, OpenMode.ForWrite), Polyline)

            Dim sel As New cytalia.Admin.AutoCad.SolSelect
            ' This overload receives the picked polyline instead of the command name, so the
            ' polyline is what decides which texts are returned.
            Dim sset As SelectionSet = sel.GetTextUserSelection(ed, {"-####"}, oPline)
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
                If String.IsNullOrWhiteSpace(text) Then Continue For
                '
                Dim zeroedText As String = ReplaceTextVar.ReplaceTextVarZero(text, varNames)
                ' Rounding is to three places, midpoint away from zero, so an evaluated 0.12345 is
                ' written as 0.123. An expression that fails to evaluate throws and rolls back
                ' every text already changed.
                Dim d As Decimal = Math.Round(cytalia.Sol.SolGlobal.gCalc.Evaluate(zeroedText), 3, MidpointRounding.AwayFromZero)
                '
                oDbText.TextString = CStr(d)
                ' Every non-blank text counts, whether or not its string actually changed.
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
