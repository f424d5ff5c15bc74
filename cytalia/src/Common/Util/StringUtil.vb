' Null, empty and whitespace tests, plus parsing of delimited number lists into arrays.
' IsNullOrWhiteSpace builds on IsNullOrEmpty.
Namespace Common.Util
Public Class StringUtil
    Public Shared Function IsNullOrEmpty(Value As String) As Boolean
        Return (Value Is Nothing OrElse Value.Length = 0)
    End Function

    Public Shared Function IsNullOrWhiteSpace(Value As String) As Boolean
        If IsNullOrEmpty(Value) Then Return True
        If Value.Trim.Length = 0 Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Every comma-separated piece must be non-blank and numeric. "1,2,3" gives True. "1,,3" and
    ''' "1," give False because they contain an empty piece.
    ''' </summary>
    Public Shared Function IsCommaDigit(TextValue As String) As Boolean
        Dim ValueArray As String() = TextValue.Split({","}, StringSplitOptions.None)
        If ValueArray Is Nothing Then Return False

        For Each Value As String In ValueArray
            If String.IsNullOrWhiteSpace(Value) Then
                Return False

            ElseIf Not IsNumeric(Value) Then
                Return False
            End If
        Next

        Return True
    End Function

    Public Shared Function GetSplitDouble(TextValue As String, Delimiter As String, Sort As Boolean) As Double()
        ' Spaces are removed before splitting, and pieces that are not numeric are dropped
        ' silently. With a comma delimiter, "3, x,1" becomes 3 and 1, or 1 and 3 when sorted.
        Dim Values As String() = TextValue.Replace(" ", String.Empty).Split({Delimiter}, StringSplitOptions.None)
        Dim ListValue As New List(Of Double)
        For Each SValue As String In Values
            If IsNumeric(SValue) Then ListValue.Add(Double.Parse(SValue))
        Next

        If Sort Then ListValue.Sort()
        Return ListValue.ToArray
    End Function

    Public Shared Function GetSplitDecimal(TextValue As String, Delimiter As String, Sort As Boolean) As Decimal()
        ' Same as GetSplitDouble but parses to Decimal, which avoids binary rounding of values
        ' such as 0.1.
        Dim Values As String() = TextValue.Replace(" ", String.Empty).Split({Delimiter}, StringSplitOptions.None)
        Dim ListValue As New List(Of Decimal)
        For Each SValue As String In Values
            If IsNumeric(SValue) Then ListValue.Add(Decimal.Parse(SValue))
        Next

        If Sort Then ListValue.Sort()
        Return ListValue.ToArray
    End Function

End Class
End Namespace
