' Looks up this command's text by class name and passes it, with False, to
' cCmd_Select.Selection_CopyTo.
Namespace RalriLia
Public Class cQa174
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim QaName As String = gQACommands.GetCommandText(Me.GetType.Name)
        Dim myCmd As New cCmd_Select
        myCmd.Selection_CopyTo(False, QaName)
    End Sub
End Class
End Namespace
