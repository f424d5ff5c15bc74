' Orders strings by splitting both on hyphens and comparing the pieces in pairs. When both pieces
' parse as Long they compare by number, and otherwise they compare as text, ordinal and ignoring
' case. The first pair that differs decides the result, and Nothing sorts before any string.
Namespace Common.Text
Public Class ComparerHypenNumber
    Implements IComparer(Of String)

    Public Function Compare(x As String, y As String) As Integer _
        Implements IComparer(Of String).Compare

        If x Is Nothing AndAlso y Is Nothing Then
            Return 0
        End If

        If x Is Nothing Then
            Return -1
        End If

        If y Is Nothing Then
            Return 1
        End If

        Dim arrayX As String() = x.Split("-"c)
        Dim arrayY As String() = y.Split("-"c)

        For i As Integer = 0 To Math.Min(arrayX.Length, arrayY.Length) - 1

            Dim longX As Long
            Dim longY As Long

            ' A numeric compare needs both pieces to parse, so "10" against "a" falls to text. For
            ' "2-10" against "2-9", 10 is greater than 9, so the result is positive, where a plain
            ' text compare would put "2-10" first.
            If Long.TryParse(arrayX(i), longX) AndAlso
               Long.TryParse(arrayY(i), longY) Then

                Dim longResult As Integer = longX.CompareTo(longY)
                If longResult <> 0 Then
                    Return longResult
                End If

            Else

                Dim stringResult As Integer =
                    String.Compare(arrayX(i), arrayY(i), StringComparison.OrdinalIgnoreCase)

                If stringResult <> 0 Then
                    Return stringResult
                End If

            End If

        Next

        ' When every shared piece is equal, the string with fewer pieces sorts first, so "1-2"
        ' comes before "1-2-3".
        Return arrayX.Length.CompareTo(arrayY.Length)

    End Function

End Class
End Namespace
