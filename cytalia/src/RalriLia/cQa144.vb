Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports cytalia.Admin.AutoCad

Namespace RalriLia
    Public Class cQa144 '-- 폴리선 객체별 산출근거 작성하기 (QA180 의 기계설비 아닌 것)
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim CmdName As String = gQACommands.GetCommandText(Me.GetType().Name)
            Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)
            ' A cancelled work-area selection ends the command before any San block writer is
            ' built.
            Dim SelArea As SolAreaBox = SolAreaBox.SelectWorkArea(Editor, CmdName)
            If SelArea Is Nothing Then Exit Sub
            Dim SanMake As New cCmd_MakeSanBlock_SimpleOld1(False)
            ' These are the same positional flags as cQa133 except the seventh, writeToFile, which
            ' is True here.
            SanMake.Run(True, False, True, False, False, SelArea, True, CmdName)
        End Sub
    End Class

    Public Class cQa145 '-- 자재 산출서 (기본 = 부위별: 요소^부위, 부위 없으면 "(없음)")
        Inherits MelteLorCommand
        Public Overrides Sub Run()
            Dim myCmd As New cCmd_AreaNordatoTextItem
            ' A new cCmd_AreaNordatoTextItem is created for each run and given the Part option.
            myCmd.Run(cCmd_AreaNordatoTextItem.ExcelOption.Part)
        End Sub
    End Class
End Namespace
