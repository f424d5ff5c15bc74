' Hands the work to cCmd_WriteTextLineOnRectCenter.GirderAutoDraw, passing this class's name and
' True.
Option Explicit On

Namespace RalriLia
    Public Class cQa361
        Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub
        Public Overrides Sub Run()
            Dim aClass As New cCmd_WriteTextLineOnRectCenter
            aClass.GirderAutoDraw(Me.GetType.Name, True)
        End Sub
    End Class
End Namespace
