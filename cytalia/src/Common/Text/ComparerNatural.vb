' Natural-order string comparer that cuts each string with a regex into alternating runs of digits
' and non-digits. It compares the runs in pairs, by number when both parse as Long and otherwise
' as ordinal text ignoring case. The first differing run decides, and Nothing sorts before any
' string.
Imports System.Text.RegularExpressions

Namespace Common.Text
Public Class ComparerNatural
    Implements IComparer(Of String)

    ''' <summary>
    ''' Each character is either a digit or not, so the matches cover the whole string; the regex is
    ''' shared and compiled once.
    ''' </summary>
    Private Shared ReadOnly _tokenPattern As New Regex("(\d+|[^\d]+)", RegexOptions.Compiled)

    Public Function Compare(x As String, y As String) As Integer _
    Implements IComparer(Of String).Compare

        If x Is Nothing AndAlso y Is Nothing Then Return 0
        If x Is Nothing Then Return -1
        If y Is Nothing Then Return 1

        Dim xTokens = _tokenPattern.Matches(x)
        Dim yTokens = _tokenPattern.Matches(y)

        Dim count = Math.Min(xTokens.Count, yTokens.Count)

        For i As Integer = 0 To count - 1

            Dim xt = xTokens(i).Value
            Dim yt = yTokens(i).Value

            Dim xl As Long, yl As Long

            ' For "file9" against "file10", the "file" runs are equal, then 9 is less than 10, so
            ' the result is negative. Digit runs too long for a Long fall back to text.
            If Long.TryParse(xt, xl) AndAlso
               Long.TryParse(yt, yl) Then

                Dim n = xl.CompareTo(yl)
                If n <> 0 Then Return n

            Else

                Dim s = String.Compare(xt, yt, StringComparison.OrdinalIgnoreCase)
                If s <> 0 Then Return s

            End If
        Next

        ' If all shared runs are equal, the string with fewer runs sorts first.
        Return xTokens.Count.CompareTo(yTokens.Count)

    End Function

End Class
End Namespace
