' Hands the whole command to cCmd_ConcatLine.MakeLineAtBlock, with no further input.
Namespace RalriLia
Public Class cQa436
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim ConcatLine = New cCmd_ConcatLine
        ConcatLine.MakeLineAtBlock()
    End Sub

End Class
End Namespace
