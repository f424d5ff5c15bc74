' Runs cCmd_WriteTextLineOnRectCenter.LineLengthMake with False; unlike its neighbours, this
' command does not pass its own class name.
Option Explicit On

Namespace RalriLia
    Public Class cQa364
        Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            '선분길이 만들기
            Dim aClass As New cCmd_WriteTextLineOnRectCenter
            aClass.LineLengthMake(False)
        End Sub
    End Class
End Namespace
