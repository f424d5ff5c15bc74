' Holds named literal constants for separators, operators and zero values.
Namespace Common
Public Class [Const]
    Public Const DoubleZero As Double = 0
    Public Const StringSpaceOne As String = Chr(32)
    Public Const StringPipe As String = "|"
    Public Const StringEqual As String = "="
    Public Const StringPlus As String = "+"
    Public Const StringMultiply As String = "*"
    Public Const StringMinus As String = "-"
    Public Const StringColon As String = ":"
    Public Const StringRef As String = "REF"
    Public Const StringZero As String = "0"
    Public Const StringComma As String = ","
    ''' <summary>
    ''' CharComma and CharSpace take their characters from the string constants above.
    ''' </summary>
    Public Const CharComma As Char = StringComma
    Public Const StringPath As String = "\"
    Public Const CharSpace As Char = CChar(StringSpaceOne)
    Public Const CharSingleQuotationMark As Char = "'"
End Class
End Namespace
