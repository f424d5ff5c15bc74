Imports System.Text.RegularExpressions

Namespace Common.Windows
Partial Public Class Text
    ' 대괄호 안의 숫자 ("문자[3]" 의 3, "[2.5]" 의 2.5)
    Private Shared ReadOnly _SquareBracketNumber As New Regex("\[\s*(-?\d+(?:\.\d+)?)\s*\]")

    ''' <summary>문자열 안 대괄호 숫자들을 앞에서부터. 없으면 Nothing</summary>
    Public Shared Function GetNumbersAtSquareBrackets(ByVal Text As String) As String()
        Dim Matches As MatchCollection = _SquareBracketNumber.Matches(Text)
        If Matches.Count = 0 Then Return Nothing
        Return (From m As Match In Matches Select m.Groups(1).Value).ToArray
    End Function

    ''' <summary>문자열 안 대괄호 숫자들을 앞에서부터 Numbers 로 바꾼다 (Numbers 가 모자라면 나머지는 그대로)</summary>
    Public Shared Function ReplaceNumberAtSquareBrackets(ByVal Text As String, ByVal Numbers As IEnumerable(Of String)) As String
        Dim NumberList As List(Of String) = Numbers.ToList
        Dim Index As Integer = -1
        Return _SquareBracketNumber.Replace(Text, Function(m As Match)
                                                      Index += 1
                                                      If Index >= NumberList.Count Then Return m.Value
                                                      Return "[" & NumberList(Index) & "]"
                                                  End Function)
    End Function
End Class
End Namespace
