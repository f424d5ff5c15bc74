' Provides decimal helpers that round and then drop trailing zeros by converting through the "G29"
' format, plus a count of decimal places in a format string.
Namespace Common.Util
Friend Class MathUtil

    Public Shared Function Round(DecimalValue As Decimal, DecimalPoint As Integer, Mode As MidpointRounding) As Decimal
        ' For example, rounding 1.2000 to 2 places gives 1.20, and the G29 round trip turns it
        ' into 1.2.
        Return DecimalG29(Math.Round(DecimalValue, DecimalPoint, Mode))
    End Function

    Public Shared Function DecimalG29(DecimalValue As Decimal) As Decimal
        Return Convert.ToDecimal(DecimalToString(DecimalValue))
    End Function

    Public Shared Function DecimalToString(DecimalValue As Decimal) As String
        Return DecimalValue.ToString("G29")
    End Function

    Public Shared Function RoundPoint(FormatStatement As String) As Integer
        If FormatStatement = "0" OrElse FormatStatement.Trim.Length = 0 Then Return 0
        Dim FormatPoint As Integer = (FormatStatement.LastIndexOf(".")) + 1
        If FormatPoint = 0 Then Return 0
        ' Counts the characters after the last dot, so "#,##0.00" gives 8 - 6 = 2.
        Return FormatStatement.Length - FormatPoint
    End Function
End Class
End Namespace
