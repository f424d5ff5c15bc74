' Runs two existing steps on one user-chosen work area and prints both counts at the end: first
' SetLayerNumber.Run, then cCmd_BlockContact.OutlineToCenter. A return value of -1 from either
' step ends the command at once with no completion message.
Namespace RalriLia
    ''' <summary>
    ''' 블록 중심 당기기
    ''' </summary>
    Public Class cQa454
        Inherits MelteLorCommand

        Public Sub New()
        End Sub

        Public Overrides Sub Run()
            ' アクティブエディタ取得
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor =
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

            ' コマンド名取得
            Dim CommandName As String = RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)

            ' コマンド開始
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

            ' 영역 선택
            Dim SelectArea As Admin.AutoCad.SolAreaBox =
                Admin.AutoCad.SolAreaBox.SelectWorkArea(Editor,
                                                        CommandName)
            ' A Nothing area means no work area was chosen.
            If SelectArea Is Nothing Then
                Return
            End If

            ' 번호 변경
            Dim LayerNumber As New Admin.AutoCad.CommandWork.SetLayerNumber
            Dim CountNumber As Integer = LayerNumber.Run(CommandName,
                                                         SelectArea,
                                                         False)
            ' With -1 the block step never runs.
            If CountNumber = -1 Then
                Return
            End If

            ' 블록 중심 당기기
            Dim BlockCenter As New cCmd_BlockContact
            ' The same area object is passed on, so both steps work on one region.
            Dim CountBlock As Integer = BlockCenter.OutlineToCenter(CommandName,
                                                                    SelectArea,
                                                                    True)
            If CountBlock = -1 Then
                Return
            End If

            ' 완료
            Editor.WriteMessage(vbLf & CommandName & " 완료! (번호 레이어 " & CountNumber.ToString() & " 개, 블록 중심 당기기 " & CountBlock.ToString() & " 개)")
        End Sub
    End Class
End Namespace
