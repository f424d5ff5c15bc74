
' Hands the command to ReplaceTextVar.RunExcel, passing this command's class name.
Namespace RalriLia
Public Class cQa435
    Inherits MelteLorCommand

    Public Overrides Sub Run()

        Dim CreateReplaceTextVar = New ReplaceTextVar
        CreateReplaceTextVar.RunExcel(Me.GetType.Name)

    End Sub

End Class
End Namespace
