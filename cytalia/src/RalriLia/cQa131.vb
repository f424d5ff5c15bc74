Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput

Namespace RalriLia
Public Class cQa131 '-- 변수사전 목록 빠른검색
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Admin.AutoCad.Editor.WriteMessage(Editor, gQACommands.GetCommandText(Me.GetType.Name))

        ' 입력한 목록 명칭으로 변수사전을 열어 그 목록에 위치한다 (없으면 전체 목록)
        Dim Result As PromptResult = Editor.GetString(New PromptStringOptions(vbLf & " 목록 명칭: ") With {.AllowSpaces = True})
        If Result.Status <> PromptStatus.OK Then Exit Sub

        Application.ShowModelessDialog(New Sol.frmVarDic With {.FindListName = Result.StringResult.Trim})
    End Sub

End Class
End Namespace
