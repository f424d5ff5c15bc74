' Splits text into runs: consecutive digits form one element, consecutive letters form another,
' spaces only end the current run, and every other character becomes an element of its own.
' GetArray scans the characters once. It grows the private Word buffer while the character class
' stays the same, and it flushes the buffer to the result list when the class changes, when a
' space or symbol arrives, or at the end of the text.
Namespace Common.Text
Public Class SplitNumberAndString

    ''' <summary>
    ''' Null marks an empty buffer. Clear keeps the old WordType, which is reassigned whenever a new
    ''' run starts.
    ''' </summary>
    Private Class Word
        Public Null As Boolean
        Public WordType As WordType
        Private _Text As New System.Text.StringBuilder
        Public ReadOnly Property Text As String
            Get
                Return _Text.ToString
            End Get
        End Property
        Public Sub New()
            Me.Clear()
        End Sub
        Public Sub Append(Text As String)
            ' Appending empty text leaves Null set, so a run starts only with real characters.
            If Text.Length = 0 Then Return
            _Text.Append(Text)
            Me.Null = False
        End Sub
        Public Sub Clear()
            Me.Null = True
            _Text.Length = 0
        End Sub
    End Class
    Private Enum WordType As Integer
        Digit
        Letter
        Other
    End Enum

    ''' <summary>
    ''' 文字列を数字部と文字部に分割する
    ''' </summary>
    ''' <param name="Text">分割元テキスト</param>
    ''' <returns>分割結果の配列 元テキストが空ならNothingを返す</returns>
    Public Shared Function GetArray(Text As String) As String()

        Dim List As New List(Of String)
        Dim Buf As New Word

        ' Text must not be Nothing, since the loop enumerates it. For "ab12-3 c" the result is
        ' "ab", "12", "-", "3", "c".
        For Each c In Text
            If c = " "c Then
                'スペースなら終端要素を閉じる
                If Buf.Null = False Then
                    List.Add(Buf.Text)
                    Buf.Clear()
                End If
                Continue For
            End If

            ' Char.IsLetter also accepts non-ASCII letters such as kana, so they join letter runs.
            If Char.IsDigit(c) Then
                '数字なら
                If Buf.Null Then
                    '終端要素が空なら追加する
                    Buf.Append(c)
                    Buf.WordType = WordType.Digit
                ElseIf Buf.WordType = WordType.Digit Then
                    '前回が数字なら結合する
                    Buf.Append(c)
                Else
                    '終端要素が数字以外なら終端要素を閉じて新しい要素を作る
                    List.Add(Buf.Text)
                    Buf.Clear()
                    Buf.Append(c)
                    Buf.WordType = WordType.Digit
                End If

            ElseIf Char.IsLetter(c) Then
                '文字なら
                If Buf.Null Then
                    '終端要素が空なら追加する
                    Buf.Append(c)
                    Buf.WordType = WordType.Letter
                ElseIf Buf.WordType = WordType.Letter Then
                    '前回が文字なら結合する
                    Buf.Append(c)
                Else
                    '終端要素が文字以外なら終端要素を閉じて新しい要素を作る
                    List.Add(Buf.Text)
                    Buf.Clear()
                    Buf.Append(c)
                    Buf.WordType = WordType.Letter
                End If

            Else
                '１文字でリストに追加する
                If Buf.Null Then
                    ' The symbol is stored as a one-character string.
                    List.Add(c)
                    Buf.Clear()
                Else
                    List.Add(Buf.Text)
                    Buf.Clear()
                    List.Add(c)
                End If
            End If
        Next

        '終端要素が残っていたら追加する
        If Buf.Null = False Then
            List.Add(Buf.Text)
            Buf.Clear()
        End If

        '何もなければ終了
        If List.Count = 0 Then Return Nothing

        '要素を配列に変換して終了
        Dim ReturnArray(List.Count - 1) As String
        ' Empty or all-space text has already returned Nothing, so the array has at least one
        ' element.
        List.CopyTo(ReturnArray)
        List.Clear()

        Return ReturnArray

    End Function

End Class
End Namespace
