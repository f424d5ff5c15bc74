' Runs frmQA202 in no-contact mode, listing only blocks that touch no numbered line end.
Option Explicit On
Option Strict On
Namespace Sol
Public Class frmQA203
    Inherits frmQA202

    Public Sub New(ByVal CommandClassName As String)
        MyBase.New(CommandClassName)
        SetImageSizeScale(Me.Controls)
        Me._ContactType = ContactTypeEnum.None
    End Sub
End Class
End Namespace
