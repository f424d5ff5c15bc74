' Runs cQa305's clipboard save first, then cQa308's paste, each on a new instance.
Namespace RalriLia
''' <summary>
''' 자르기 - 붙여넣기
''' </summary>
Public Class cQa309
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        ' 잘라내기
        Dim cut As New cQa305
        cut.Run()

        Dim paste As New cQa308
        paste.Run()
    End Sub
End Class
End Namespace
