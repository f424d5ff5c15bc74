' Measures elapsed time from Start. EndStamp returns the raw Stopwatch timestamp difference as
' text, and EndTime stops the stopwatch and formats its elapsed time. Start must be called first,
' because _Stopwatch exists only after it.
Namespace Common.Util
Public Class LapTime

    Private _Stamp As Long
    Private _Stopwatch As Stopwatch

    Sub New()

    End Sub

    Public Sub Start()
        If _Stopwatch Is Nothing Then
            _Stopwatch = New Stopwatch
            _Stopwatch.Start()
        Else
            _Stopwatch.Reset()
            _Stopwatch.Start()
        End If
        _Stamp = Stopwatch.GetTimestamp
    End Sub


    Public Function EndStamp() As String
        ' 반드시 Start후 한번 호출
        Return CStr(Stopwatch.GetTimestamp - _Stamp)
    End Function

    Public Function EndTime() As String
        '현재까지 경과된 시간 (시 분 초 Millisecond)
        Dim ts As TimeSpan = _Stopwatch.Elapsed
        _Stopwatch.Stop()
        ' Leading zero units are dropped: 1.5 s gives "01:500" and 2 min 3.004 s gives
        ' "02:03:004".
        Return If(ts.Hours = 0, "", String.Format("{0:00}", ts.Hours) & ":") & _
               If(ts.Hours = 0 AndAlso ts.Minutes = 0, "", String.Format("{0:00}", ts.Minutes) & ":") & _
               If(ts.Hours = 0 AndAlso ts.Minutes = 0 AndAlso ts.Seconds = 0, "", String.Format("{0:00}", ts.Seconds) & ":") & _
               String.Format("{0:000}", ts.Milliseconds)
    End Function


End Class
End Namespace
