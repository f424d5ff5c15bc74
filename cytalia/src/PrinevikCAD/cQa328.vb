' Runs the Wall routine of a new cCmd_WriteTextLineOnRectCenter and does nothing else.
Namespace PrinevikCAD
Public Class cQa328
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Text As New cCmd_WriteTextLineOnRectCenter
        Text.Wall()

    End Sub

End Class
End Namespace
