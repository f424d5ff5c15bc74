' Tags selected single-line texts with an entry value taken from one of them. The first text in
' the selection set is the source: its string, upper-cased and with spaces removed, is stored as
' the entry value on every other selected text. Each text is recoloured with a rising colour index
' so the group can be seen. All changes happen in one transaction, committed only after the loop
' finishes.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Namespace RalriLia
Public Class cQa85 : Inherits MelteLorCommand

  Public Sub New()
  End Sub

  Public Overrides Sub Run()

    Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
    Dim Database As Database = Editor.Document.Database
    Dim ProcessName As String = vbLf & "구조일람표 엔트리값 쓰기"
    Call cytalia.Admin.AutoCad.Editor.WriteMessage(Editor, ProcessName)

    Dim Trans As Transaction = Database.TransactionManager.StartTransaction
    Try

      Dim SSet As SelectionSet = GetListTextAndVarText(Editor)
      ' Exit Sub here still runs Finally, which disposes the uncommitted transaction, so the
      ' drawing is left unchanged.
      If (SSet Is Nothing) Then
        Exit Sub
      End If

      Dim BaseColor As Integer = 1
      Dim DBText As DBText

      ' SSet(0) is the source and gets colour index 1. For example, with four texts selected they
      ' get colours 1, 2, 3 and 4, and the last three get the source's entry value.
      DBText = Trans.GetObject(SSet(0).ObjectId, OpenMode.ForWrite)
      DBText.ColorIndex = BaseColor

      Dim MotherText = DBText.TextString.ToUpper.Replace(" ", "")

      For n = 1 To SSet.Count - 1
        DBText = Trans.GetObject(SSet(n).ObjectId, OpenMode.ForWrite)
        BaseColor = BaseColor + 1
        DBText.ColorIndex = BaseColor
        Call cytalia.Admin.AutoCad.ExtDict.SetEntityEntryValue(Trans, DBText, MotherText)
      Next

      Call Trans.Commit()
      Call cytalia.Admin.AutoCad.Editor.WriteMessageComplete(Editor, ProcessName)

    Catch ex As Exception
      Call cytalia.Admin.AutoCad.Editor.WriteMessageError(Editor, ProcessName, ex)
    Finally
      Call Trans.Dispose()
    End Try

  End Sub


  ''' <summary>
  ''' Returns Nothing when the prompt is cancelled or nothing matches. The filter accepts only Text
  ''' entities, which is what lets Run cast every selected object to DBText.
  ''' </summary>
  Private Function GetListTextAndVarText(ByRef Editor As Editor) As SelectionSet
    Dim ValueList() As TypedValue = New TypedValue() {
      New TypedValue(DxfCode.Operator, "<and"),
      New TypedValue(DxfCode.Start, "Text"),
      New TypedValue(DxfCode.Operator, "and>")
    }

    Dim ssOptKey As New PromptSelectionOptions
    ssOptKey.MessageForAdding = vbLf & "목록과 변수값 문자 선택: "

    Dim ssFilter As New SelectionFilter(ValueList)
    Dim Result As PromptSelectionResult = Editor.GetSelection(ssOptKey, ssFilter)
    If Result.Status <> PromptStatus.OK Then
      Return Nothing
    End If

    If Result.Value.Count = 0 Then
      Return Nothing
    End If

    Return Result.Value
  End Function

End Class
End Namespace
