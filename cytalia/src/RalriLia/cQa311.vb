' Asks the user to select single-line text objects only and passes the selection set to a modeless
' frmTextReplace window. A cancelled prompt or an empty set prints a message and returns before
' the window opens. Because the window is modeless, Run returns at once while the window holds the
' selection.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Sol

Namespace RalriLia
''' <summary>
''' 문자 찾기 바꾸기 - QAText
''' </summary>
Public Class cQa311
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim ed = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandDescription = gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(ed, CommandDescription)

        Dim typeValueFilters(0) As TypedValue
        typeValueFilters.SetValue(New TypedValue(DxfCode.Start, "Text"), 0)
        Dim filter = New SelectionFilter(typeValueFilters)

        Dim selected = ed.GetSelection(filter)
        If selected.Status <> PromptStatus.OK Then
            ed.WriteMessage(vbLf & CommandDescription & " 취소")
            Exit Sub
        End If

        If selected.Value.Count = 0 Then
            ed.WriteMessage(vbLf & CommandDescription & " : 선택한 텍스트가 없습니다")
            Exit Sub
        End If

        Admin.AutoCad.Editor.WriteMessage(ed, CommandDescription)

        Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(New frmTextReplace() With {
         .TextSels = selected.Value})
    End Sub
End Class
End Namespace
