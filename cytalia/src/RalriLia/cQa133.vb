Namespace RalriLia
Public Class cQa133 '-- 레이어 방식 산출하기(QA51 + QA52)
    Inherits cytalia.MelteLorCommand

    Public Overrides Sub Run()
        Dim editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim CmdName As String = gQACommands.GetCommandText(Me.GetType.Name)
        cytalia.Admin.AutoCad.Editor.WriteMessage(editor, CmdName)

        Dim SolAreaBox As cytalia.Admin.AutoCad.SolAreaBox = cytalia.Admin.AutoCad.SolAreaBox.SelectWorkArea(editor, CmdName)
        If SolAreaBox Is Nothing Then Exit Sub

        Dim cmd As New cCmd_WriteText
        ' SanSymbol runs with an empty string. If it returns False, the command stops before any
        ' San block is made.
        If cmd.SanSymbol(SolAreaBox, "") = False Then Exit Sub

        Dim SanMake As New cCmd_MakeSanBlock_SimpleOld1(False)
        ' These are the same positional flags as cQa13 except that WriteSubtotal is False. The
        ' same work area is used for both steps.
        SanMake.Run(True, False, True, False, False, SolAreaBox, False, CmdName)
    End Sub

End Class
End Namespace
