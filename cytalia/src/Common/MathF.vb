' Rounds a Decimal to a given number of decimal places, either down, up or to nearest. It acts on
' the magnitude and then restores the sign, so negative numbers round the same way as positive
' ones.
Namespace Common
Friend Class MathF
    Public Enum RoundMode
        RoundDown
        Normal
        RoundUp
    End Enum
    Public Shared Function Round(number As Decimal, numDigits As Integer, Optional mode As RoundMode = RoundMode.RoundDown) As Decimal
        Dim result As Decimal
        ' The scale factor is computed as a Double. A negative numDigits rounds to tens, hundreds
        ' and so on, and a very large one makes CDec throw OverflowException.
        Dim temp As Decimal = CDec(10 ^ numDigits)
        Select Case mode
            Case RoundMode.RoundDown
                ' Example: -1.237 at 2 digits gives floor(123.7) = 123, so -1.23. Normal adds 0.5
                ' first, giving 124 and -1.24. Zero stays zero because its sign is 0.
                Dim sign As Integer = Math.Sign(number)
                Dim abs As Decimal = Math.Abs(number)
                result = sign * Math.Floor(abs * temp) / temp
            Case RoundMode.RoundUp
                Dim sign As Integer = Math.Sign(number)
                Dim abs As Decimal = Math.Abs(number)
                result = sign * Math.Ceiling(abs * temp) / temp
            Case Else
                Dim sign As Integer = Math.Sign(number)
                Dim abs As Decimal = Math.Abs(number)
                result = sign * Math.Floor(abs * temp + 0.5D) / temp
        End Select
        Return result
    End Function
End Class
End Namespace
