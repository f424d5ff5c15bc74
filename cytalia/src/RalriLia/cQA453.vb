' Passes this command's display text to cCmd_Select.SelectionTexts_CopyTo with True as the first
' argument; the selection and copying happen there.
Namespace RalriLia
    Public Class cQa453
        Inherits MelteLorCommand

        Public Sub New()
        End Sub

        Public Overrides Sub Run()
            ' コマンド名取得
            Dim CommandName As String = RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)

            Dim SelectCmd As New cCmd_Select
            SelectCmd.SelectionTexts_CopyTo(True, CommandName)
        End Sub

    End Class
End Namespace
