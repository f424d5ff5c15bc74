' Runs MinusWindowText on a new cCmd_WriteTextLineOnRectCenter; all of the command's work happens
' in that call.
Imports cytalia.Admin.AutoCad.PrinevikSetLayer

Namespace PrinevikCAD
Public Class cQa327
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Text As New cCmd_WriteTextLineOnRectCenter
        Text.MinusWindowText()
    End Sub

End Class
End Namespace
