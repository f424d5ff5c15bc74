' Delegates entirely to cCmd_WriteTextLineOnRectCenter.WallFormula, passing no arguments from this
' command.
Namespace RalriLia
Public Class cQa302 : Inherits MelteLorCommand

    ''' <summary>
    ''' 벽체 수식
    ''' </summary>
    Public Overrides Sub Run()
        Dim gTxt As New cCmd_WriteTextLineOnRectCenter
        gTxt.WallFormula()
    End Sub
End Class
End Namespace
