' Asks the user for a work area, runs cCmd_BlockContact.OutlineToCenter over it, and reports the
' count that call returns.
Namespace RalriLia
    Public Class cQa223 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim CommandText As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandText) : 'Log

            Dim AreaBox As Admin.AutoCad.SolAreaBox = Admin.AutoCad.SolAreaBox.SelectWorkArea(Editor, CommandText)
            ' A cancelled work area selection returns Nothing and ends the command.
            If AreaBox Is Nothing Then Return

            Dim cmdBlock As New cCmd_BlockContact
            Dim ic As Integer = cmdBlock.OutlineToCenter(CommandText, AreaBox, True)
            ' A result of -1 suppresses the completion message; any other value, including 0, is
            ' reported as the count.
            If ic <> -1 Then
                Editor.WriteMessage(vbLf & CommandText & " 완료! (" & ic.ToString & " 개)")
            End If

        End Sub
    End Class
End Namespace
