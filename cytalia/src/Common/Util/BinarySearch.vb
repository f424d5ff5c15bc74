' Searches a list sorted in ascending order under a case-insensitive comparer. One method finds
' the first element equal to a value, one the first element not less than it, and one the last
' element not greater than it. The three methods share the same loop: the midpoint of the left and
' right bounds is probed, and the bounds narrow toward the boundary. A match is confirmed by
' checking its neighbour. Each method returns -1 on an empty list, when the probe runs past the
' end, or when the midpoint repeats.
Namespace Common.Util
Friend Class BinarySearch(Of T)

    ''' <summary>
    ''' Strings compare ignoring case under the current culture, and other values compare through
    ''' IComparable; the list must be sorted in this same order.
    ''' </summary>
    Private _ObjectCompare As New System.Collections.CaseInsensitiveComparer

    ''' <summary>
    ''' 指定値と等しい最初の要素のインデックス
    ''' </summary>
    ''' <param name="List">ソート済みリスト</param>
    ''' <param name="Value">数値</param>
    Public Function SeekThanEqual(List As List(Of T), Value As T) As Integer

        ' Starting at -1 means the first probe can never match the previous one.
        Const Spare As Integer = -1

        Dim TotalCount As Integer = List.Count
        Dim LeftIndex As Integer = 0
        Dim RightIndex As Integer = TotalCount
        Dim Index As Integer
        Dim LastIndex As Integer = Spare

        Do
            '検索範囲の中位を求める
            Index = CInt((LeftIndex + RightIndex) / 2)
            If LastIndex = Index Then
                '再検索してもインデックスが変わらないならループを終える
                Return -1
            End If
            LastIndex = Index
            If Index >= TotalCount Then Return -1

            '中位の数値がキー数値より小さければ中位から右側が検索範囲
            Dim CompareValue As T = List.Item(Index)
            ' For [1,3,3,5] and 3, index 2 matches but index 1 also holds 3, so the right bound
            ' moves to 2. Then index 1 matches with 1 before it, and the method returns 1.
            Select Case _ObjectCompare.Compare(CompareValue, Value)
                Case Is < 0
                    LeftIndex = Index

                Case Is > 0
                    RightIndex = Index

                Case Else
                    '指定値が見つかった場合、インデックスが0ならそのインデックスを
                    '返す
                    If Index = 0 Then Return Index

                    '前のインデックスの指定値未満なら今回のインデックスを返す
                    Dim PrevCompareValue As T = List.Item(Index - 1)
                    If _ObjectCompare.Compare(PrevCompareValue, Value) < 0 Then
                        Return Index
                    End If

                    '前のインデックスも指定値なら探索範囲を広げて
                    '最初のインデックスを検索する
                    RightIndex = Index

            End Select
        Loop
    End Function

    ''' <summary>
    ''' 指定値以上かつ最小の数値のインデックスを返す
    ''' </summary>
    ''' <param name="List">ソート済みリスト</param>
    ''' <param name="Value">指定値</param>
    Public Function SeekThanBigAndEqual(List As List(Of T), Value As T) As Integer

        Const Spare As Integer = -1

        Dim TotalCount As Integer = List.Count
        Dim LeftIndex As Integer = 0
        Dim RightIndex As Integer = TotalCount
        Dim Index As Integer
        Dim LastIndex As Integer = Spare

        Do
            '検索範囲の中位を求める
            Index = CInt((LeftIndex + RightIndex) / 2)
            If LastIndex = Index Then
                '再検索してもインデックスが変わらないならループを終える
                Return -1
            End If
            LastIndex = Index
            If Index >= TotalCount Then Return -1

            '中位の数値がキー数値より小さければ中位から右側が検索範囲
            Dim CompareValue As T = List.Item(Index)

            ' For [1,3,3,5] and 4, index 2 holds 3 and moves the left bound. Index 3 holds 5 with
            ' 3 before it, so the method returns 3. For 6 the probe reaches index 4 and the method
            ' returns -1.
            If (_ObjectCompare.Compare(CompareValue, Value) < 0) Then
                LeftIndex = Index
            Else
                '指定値以上の値が見つかった場合、
                'そのインデックスが0ならそのインデックスを返す
                If Index = 0 Then
                    Return Index
                End If
                '前のインデックスの値が指定値未満なら今回のインデックスを返す
                Dim PrevCompareValue As T = List.Item(Index - 1)
                If (_ObjectCompare.Compare(PrevCompareValue, Value) < 0) Then
                    Return Index
                End If
                RightIndex = Index
            End If
        Loop
    End Function

    ''' <summary>
    ''' 指定値以下かつ最大の値のインデックス
    ''' </summary>
    ''' <param name="List">ソート済みリスト</param>
    ''' <param name="Value">指定値</param>
    Public Function SeekThanSmallAndEqual(List As List(Of T), Value As T) As Integer

        Const Spare As Integer = -1

        Dim TotalCount As Integer = List.Count
        Dim LeftIndex As Integer = 0
        Dim RightIndex As Integer = TotalCount
        Dim Index As Integer
        Dim LastIndex As Integer = Spare

        Do
            '検索範囲の中位を求める
            Index = CInt((LeftIndex + RightIndex) / 2)
            If LastIndex = Index Then
                '再検索してもインデックスが変わらないならループを終える
                Return -1
            End If
            LastIndex = Index
            If Index >= TotalCount Then Return -1

            '中位の数値がキー数値より小さければ中位から右側が検索範囲
            Dim CompareValue As T = List.Item(Index)

            ' For [1,3,3,5] and 4, index 2 holds 3 and the next value 5 is greater, so the method
            ' returns 2. For 0 the right bound shrinks to 0 and the repeated midpoint returns -1.
            If (_ObjectCompare.Compare(CompareValue, Value) > 0) Then
                '中位の数値が指定値より大きければ左範囲から中位までが検索範囲
                RightIndex = Index
            Else
                '指定値以下の値が見つかった場合、リストの最後のインデックスであれば
                'そのインデックスを返す
                If Index = TotalCount - 1 Then
                    Return Index
                End If
                '次のインデックスの値が指定値より大きければ今回のインデックスを返す
                Dim NextCompareValue As T = List.Item(Index + 1)
                If (_ObjectCompare.Compare(NextCompareValue, Value) > 0) Then
                    Return Index
                End If
                LeftIndex = Index
            End If
        Loop
    End Function

End Class
End Namespace
