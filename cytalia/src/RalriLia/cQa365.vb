' Hands the work to cCmd_WriteTextLineOnRectCenter.GirderMoldConcrete, passing only this class's
' name.
Option Explicit On

Namespace RalriLia
    Public Class cQa365
        Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim aClass As New cCmd_WriteTextLineOnRectCenter
            aClass.GirderMoldConcrete(Me.GetType.Name)
        End Sub
    End Class
End Namespace
