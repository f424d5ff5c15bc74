Namespace Common.AutoCad
    ''' <summary>
    ''' AutoCAD 의 진행표시(ProgressMeter)를 감싼다. 멤버는 AutoCAD 것과 같다.
    ''' </summary>
    Friend Class ProgressMeter
        Implements IDisposable

        ''' <summary>
        ''' Wraps one AutoCAD ProgressMeter and passes each call straight to it. Dispose disposes
        ''' the wrapped meter, so the wrapper can be used in a Using block.
        ''' </summary>
        Private _Meter As New Autodesk.AutoCAD.Runtime.ProgressMeter

        Public Sub Start()
            _Meter.Start()
        End Sub

        Public Sub Start(ByVal DisplayString As String)
            _Meter.Start(DisplayString)
        End Sub

        Public Sub SetLimit(ByVal Max As Integer)
            _Meter.SetLimit(Max)
        End Sub

        Public Sub MeterProgress()
            _Meter.MeterProgress()
        End Sub

        Public Sub [Stop]()
            _Meter.Stop()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _Meter.Dispose()
        End Sub
    End Class
End Namespace
