' Searches for one piece count per given size so that the joined pieces reach a target rebar
' length with the smallest non-negative loss. Combination stores its inputs in Shared fields. Init
' then sorts the working sizes in descending order and sets a count range for each size. Combine
' walks those ranges recursively, scoring each count vector with GetSum. The best result is mapped
' back to the caller's size order, and every call overwrites the Shared state.
Imports cytalia.RalriLia

Namespace Admin.AutoCad
Public Class CombineLength

    ''' <summary>
    ''' Every level of the Combine recursion stops once _SumCount reaches this value.
    ''' </summary>
    Private Const LimitSumCount As Long = 10000000 '계산 회수 제한 무한 루프 방지
    Private Const LimitOptimalStepCount As Long = 30 '최적화 단계 적용 제한 값


    '계산에 사용된 변수들
    Private Shared _SumCount As Long

    Public Shared ReadOnly Property SumCount As Long
        Get
            Return _SumCount
        End Get
    End Property

    Private Shared SizeBound As Long '사이즈의 개수. 배열 인덱스를 사용하므로 기본적으로 -1 반영됨
    Private Shared _OriginalSizes As Decimal()
    Public Shared ReadOnly Property OriginalSizes As Decimal()
        Get
            Return _OriginalSizes
        End Get
    End Property

    Private Shared _ConnectLength As Decimal
    Private Shared ReadOnly Property ConnectLength As Decimal
        Get
            Return _ConnectLength
        End Get
    End Property

    Private Shared _Sizes As Decimal()
    Public Shared ReadOnly Property Sizes As Decimal()
        Get
            Return _Sizes
        End Get
    End Property

    Private Shared _RebarLength As Decimal

    Public Shared ReadOnly Property RebarLength As Decimal
        Get
            Return _RebarLength
        End Get
    End Property

    Private Shared LossMin As Decimal

    Private Shared SizeValus As Decimal()
    Private Shared SizeMaxCount As Long()
    Private Shared SizeMinCount As Long()
    Private Shared SizeCounts As Long()

    Private Shared CombineList As List(Of CombineValue)

    ''' <summary>
    ''' Returns Nothing when no result qualified. Otherwise it returns the earliest-found result
    ''' with the minimum loss, which is the one with the most pieces of the longest size. Each size
    ''' must exceed ConnectLength, because a size equal to it makes Init divide by zero.
    ''' </summary>
    Public Shared Function Combination(RebarLength As Decimal, ConnectLength As Decimal, Sizes As Decimal()) As CombineValue
        _ConnectLength = ConnectLength
        SizeBound = Sizes.Length - 1
        ReDim _OriginalSizes(SizeBound)
        Sizes.CopyTo(_OriginalSizes, 0)
        ReDim _Sizes(SizeBound)
        Sizes.CopyTo(_Sizes, 0)
        _RebarLength = RebarLength

        DoCombine()

        If CombineList.Count = 0 Then
            Return Nothing
        Else
            Dim ListMin As New List(Of CombineValue)
            For Each eVal As CombineValue In CombineList
                If eVal.Loss = LossMin Then
                    ListMin.Add(eVal)
                End If
            Next
            Return GetValueAtSizeSeq(ListMin.Item(0))
        End If
    End Function

    Private Shared Function GetValueAtSizeSeq(Value As CombineValue) As CombineValue

        ' Sizes must be distinct, or Add throws. Counts found in sorted order are looked up again
        ' for each original size.
        Dim SizeCountDic As New Dictionary(Of Double, Long)
        For iSize As Long = 0 To SizeBound
            Dim tCount As Long = Value.Counts(iSize)
            SizeCountDic.Add(Sizes(iSize), tCount)
        Next

        Dim NewCountArray = New Long(SizeBound) {}
        For iSize As Long = 0 To SizeBound
            NewCountArray(iSize) = SizeCountDic(OriginalSizes(iSize))
        Next

        Return New CombineValue(Value.Sum, Value.Loss, NewCountArray)

    End Function

    Private Shared Function Init() As Boolean

        CombineList = New List(Of CombineValue)
        _SumCount = 0
        LossMin = Decimal.MaxValue

        ' Sorts _Sizes in place with the longest size first, while _OriginalSizes keeps the
        ' caller's order.
        Array.Sort(Sizes,
                   Function(a, b) 0 - a.CompareTo(b)
                   )

        ReDim SizeValus(SizeBound)
        ReDim SizeMaxCount(SizeBound)
        ReDim SizeMinCount(SizeBound)
        ReDim SizeCounts(SizeBound)

        For iSize As Long = 0 To SizeBound
            Dim tSize As Decimal = Sizes(iSize)
            SizeValus(iSize) = tSize

            ' The number of pieces of this size needed to cover the rebar alone, rounded up.
            ' Example: RebarLength 10, ConnectLength 0.5 and size 4 give 10 / 3.5 = 2.857, so 3.
            Dim maxCount As Long = Math.Ceiling((RebarLength / (tSize - ConnectLength)))
            SizeMaxCount(iSize) = maxCount
            SizeCounts(iSize) = maxCount
        Next

        ' Example: a maximum of 50 for the longest size makes it try 50 down to 20, and every
        ' other maximum over 30 is cut to 30.
        If SizeMaxCount(0) > LimitOptimalStepCount Then
            SizeMinCount(0) = SizeMaxCount(0) - LimitOptimalStepCount
            For iSize As Long = 1 To SizeBound
                If SizeMaxCount(iSize) > LimitOptimalStepCount Then SizeMaxCount(iSize) = LimitOptimalStepCount
            Next
        End If

        Return True
    End Function

    Private Shared Sub DoCombine()
        If Init() Then
            Call Combine(0)
        End If
    End Sub

    Private Shared Sub Combine(SizeIndex As Long)
        Dim maxCount As Long = SizeMaxCount(SizeIndex)
        Dim minCount As Long = SizeMinCount(SizeIndex)
        Dim tBaseSize As Decimal = Sizes(SizeIndex)
        ' Deeper entries of SizeCounts keep whatever values the last recursion left, and GetSum
        ' uses them as they stand.
        For iCount As Long = maxCount To minCount Step -1
            SizeCounts(SizeIndex) = iCount
            Dim tSum As Decimal = GetSum()
            Dim tLoss As Decimal = Math.Round(tSum - RebarLength, 3, MidpointRounding.AwayFromZero)
            ' A kept result overshoots the rebar by less than the size at this level, and every
            ' kept result stays in CombineList.
            If tLoss >= 0 AndAlso tLoss < tBaseSize Then
                If LossMin > tLoss Then LossMin = tLoss
                Dim tCounts = New Long(SizeBound) {}
                SizeCounts.CopyTo(tCounts, 0)
                Dim tCombine As New CombineValue(tSum, tLoss, tCounts)
                CombineList.Add(tCombine)
            End If

            If SizeIndex < SizeBound Then
                Combine(SizeIndex + 1)
            End If

            If _SumCount >= LimitSumCount Then
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Example: sizes 4 and 3 with counts 2 and 1 give 8 + 3 = 11. Three pieces make two joints, so
    ''' 2 × 0.5 is subtracted to give 10, which is a loss of 0 for RebarLength 10.
    ''' </summary>
    Private Shared Function GetSum() As Decimal
        _SumCount += 1

        Dim SumSizeXCount As Decimal
        Dim TotalCount As Long
        For iSize As Long = 0 To SizeBound
            Dim tSize As Decimal = Sizes(iSize)
            Dim tCount As Long = SizeCounts(iSize)
            TotalCount = TotalCount + tCount
            SumSizeXCount = SumSizeXCount + tSize * tCount
        Next
        Dim ConnectLengthSum As Decimal
        If TotalCount > 1 Then
            ConnectLengthSum = (TotalCount - 1) * ConnectLength
        End If

        Return Math.Round(SumSizeXCount - ConnectLengthSum, 3, MidpointRounding.AwayFromZero)
    End Function


    ''' <summary>
    ''' Sum and Loss are rounded to three decimals, and Counts keeps the given array reference.
    ''' </summary>
    Public Class CombineValue
        Public Loss As Decimal
        Public Sum As Decimal
        Public Counts As Long()

        Public Sub New(Sum As Decimal, Loss As Decimal, Counts As Long())
            Me.Sum = Math.Round(Sum, 3, MidpointRounding.AwayFromZero)
            Me.Loss = Math.Round(Loss, 3, MidpointRounding.AwayFromZero)
            Me.Counts = Counts
        End Sub
    End Class
End Class
End Namespace
