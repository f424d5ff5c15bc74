' Makes legacy code pages available and returns the Korean encodings by code-page number.
Imports System.Text

Namespace Common.Windows
Public Class Text
    Public Shared Sub SetCodePagesEncodingProvider()
        ' On .NET Core and later, code pages 949 and 51949 are only available after this provider
        ' is registered, so this must run before the Korean helpers are used.
        System.Text.Encoding.RegisterProvider(System.Text.CodePagesEncodingProvider.Instance)
    End Sub

    Public Shared Function EncodingKorean() As Encoding
        Return System.Text.Encoding.GetEncoding(949)
    End Function

    Public Shared Function EncodingKoreanEUC() As Encoding
        Return System.Text.Encoding.GetEncoding(51949)
    End Function

    Public Shared Function EncodingUnicode() As Encoding
        Return System.Text.Encoding.Unicode
    End Function

End Class
End Namespace
