' Delegates entirely to cCmd_WriteTextLineOnRectCenter.RectArea, passing no arguments from this
' command.
Namespace RalriLia
Public Class cQa303 : Inherits MelteLorCommand

    ''' <summary>
    ''' 사각 면적
    ''' </summary>
    Public Overrides Sub Run()
        Dim gTxt As New cCmd_WriteTextLineOnRectCenter
        gTxt.RectArea()
    End Sub
End Class
End Namespace
