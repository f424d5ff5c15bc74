' Erases user-selected single-line texts whose layer matches the "!솔규격" filter and whose height
' equals a configured value. The constructor reads that height from the registry once, and
' GetSelection_Text_ByUser builds the selection filter from it. Run erases each picked text in one
' transaction, commits, passes the erased ids to a memory-reclaim helper, and reports how many
' texts were removed.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Namespace RalriLia
Public Class cQa22
    Inherits MelteLorCommand

    Dim _Element_FontHeight As Double

    Public Sub New()
        ' GetSetting reads this application's registry area, and the returned string ("100" when
        ' unset) is converted to Double implicitly. A non-numeric stored value therefore makes
        ' construction throw.
        _Element_FontHeight = GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100")
    End Sub

    Public Overrides Sub Run()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType.Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)
        Dim Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction()
        Try
            '선택
            Dim SelectionSet As SelectionSet = GetSelection_Text_ByUser(Editor)
            ' Nothing means the selection was cancelled or empty; Finally then disposes the
            ' uncommitted transaction.
            If SelectionSet Is Nothing Then Exit Sub
            Dim nCount As Integer
            Dim TempTextIDs As ObjectIdCollection
            TempTextIDs = New ObjectIdCollection()
            For Each SO As SelectedObject In SelectionSet
                Dim TempText = CType(Trans.GetObject(SO.ObjectId, OpenMode.ForWrite), DBText)
                TempText.Erase()
                TempTextIDs.Add(SO.ObjectId)
                nCount += 1
            Next
            Trans.Commit()
            ' Runs after Commit, on the ids of the texts just erased.
            Common.AutoCad.Erase.ReclaimMemory(Editor, TempTextIDs)
            Editor.WriteMessage(vbLf & CommandText & " 완료! (" & nCount.ToString & " 개)")
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, CommandText, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
    '문자선택
    Private Function GetSelection_Text_ByUser(ByRef Editor As Editor) As SelectionSet
        ' The filter accepts TEXT entities only and requires a height exactly equal to
        ' _Element_FontHeight, so picked texts of any other height are left out.
        Dim SPV() As TypedValue = {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.LayerName, "!솔규격"),
            New TypedValue(DxfCode.Start, "Text"),
            New TypedValue(DxfCode.TextHeight, _Element_FontHeight),
            New TypedValue(DxfCode.Operator, "and>")
        }

        Dim SPOPT As New PromptSelectionOptions
        SPOPT.MessageForAdding = vbLf & "문자 선택(레이어:!솔규격,문자높이:" & _Element_FontHeight & "): "
        Dim SOSF As New SelectionFilter(SPV)
        Dim PSR As PromptSelectionResult = Editor.GetSelection(SPOPT, SOSF)
        If PSR.Status <> PromptStatus.OK Then
            Return Nothing
        ElseIf PSR.Value.Count = 0 Then
            Return Nothing
        Else
            Return PSR.Value
        End If
    End Function
End Class
End Namespace
