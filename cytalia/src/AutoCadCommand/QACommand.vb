' Immutable pair of a command's text and its description, both fixed at construction.
Namespace AutoCadCommand
Class QACommand

    Sub New(ByVal CommandText As String, ByVal CommandDescription As String)
        Text = CommandText
        Description = CommandDescription
    End Sub

    Public ReadOnly Property Text As String

    Public ReadOnly Property Description As String

End Class
End Namespace
