' Erases only the texts the user picks that sit on the temporary text layer with the stored
' element font height and color index 6. Run gets that filtered selection from
' GetInformTextUserSelection, erases each match in one transaction, commits, passes the erased ids
' to ReclaimMemory and reports the count. Errors go to the shared error writer.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
Public Class cQa47
    Inherits cytalia.MelteLorCommand

    Private _Inform_TextHeight As Double
    Private _Inform_LayerName As String
    Private _Inform_ColorIndex As Integer

    Public Sub New()
        Dim strTextHeight As String = cytalia.Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT")
        ' An empty setting falls back to a height of 50.
        If strTextHeight.Length = 0 Then strTextHeight = 50
        ' Val yields 0 for a non-numeric setting, so only zero-height text would then match.
        _Inform_TextHeight = Val(strTextHeight)
        _Inform_LayerName = "!임시텍스트"
        _Inform_ColorIndex = 6
    End Sub

    Public Overrides Sub Run()

        Dim CmdName As String = gQACommands.GetCommandText(Me.GetType.Name)

        Dim editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim tr As Transaction = editor.Document.Database.TransactionManager.StartTransaction()
        Try
            Dim selectCount As Integer = 0

            Dim sset As SelectionSet = Me.GetInformTextUserSelection(editor)
            ' Cancelling skips Commit, and disposing the transaction in Finally then leaves the
            ' drawing untouched.
            If sset Is Nothing Then Exit Sub

            Dim gp As New ObjectIdCollection
            For Each SelObj As SelectedObject In sset
                Dim Id As ObjectId = SelObj.ObjectId
                ' The filter admits only Text, so every selected object casts to DBText.
                Dim obj As DBText = tr.GetObject(Id, OpenMode.ForWrite)
                obj.Erase()
                selectCount += 1
                gp.Add(Id)
            Next
            tr.Commit()

            cytalia.Common.AutoCad.Erase.ReclaimMemory(editor, gp)

            editor.WriteMessage(vbLf & CmdName & " 완료! (" & selectCount.ToString & " 개)")
        Catch ex As Exception
            cytalia.Admin.AutoCad.Editor.WriteMessageError(editor, CmdName, ex)
        Finally
            tr.Dispose()
        End Try

    End Sub

    Private Function GetInformTextUserSelection(ByRef Editor As Editor) As SelectionSet

        ' DXF codes 8 layer, 0 type, 40 height and 62 color, all ANDed together.
        Dim filter As TypedValue() = { _
             New TypedValue(-4, "<and"), _
             New TypedValue(8, _Inform_LayerName), _
             New TypedValue(0, "Text"), _
             New TypedValue(40, _Inform_TextHeight), _
             New TypedValue(62, _Inform_ColorIndex), _
             New TypedValue(-4, "and>") _
         }
        Dim Pso As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions()
        Pso.MessageForAdding = vbLf & "'" & _Inform_LayerName & "'레이어 문자(크기:" & _Inform_TextHeight.ToString & ", 색상:" & _Inform_ColorIndex.ToString & ") 선택: "
        Dim flt As New Autodesk.AutoCAD.EditorInput.SelectionFilter(filter)

        Dim psr As PromptSelectionResult = Editor.GetSelection(Pso, flt)

        ' Any non-OK status, including cancel, or an empty set returns Nothing.
        If psr.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then Return Nothing
        If psr.Value.Count = 0 Then Return Nothing

        Return psr.Value

    End Function

End Class
End Namespace
