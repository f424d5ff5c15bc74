' Keeps one process-wide scale, the screen's vertical DPI divided by 96, and scales pixel values
' by it. Scale starts at 1, so conversions change nothing until SetDpiAware or CheckDpiScale runs.
' SetDpiAware marks the process DPI-aware before measuring, so the real DPI is read instead of the
' 96 reported to unaware processes.
Namespace Common.Windows
Public Class Dpi
    Private Declare Function SetProcessDPIAware Lib "user32" () As Boolean

    Private Shared _Scale As Decimal = 1
    Public Shared ReadOnly Property Scale As Decimal
        Get
            Return _Scale
        End Get
    End Property

    Public Shared Function SetDpiAware() As Boolean
        Try
            SetProcessDPIAware()
            _Scale = GetDpiScale()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Sub CheckDpiScale()
        _Scale = GetDpiScale()
    End Sub

    Private Shared Function GetDpiScale() As Decimal
        Using Gdc As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            Return Gdc.DpiY / 96.0F
        End Using
    End Function

    ''' <summary>
    ''' CType rounds to the nearest integer, with halves going to even. At 144 DPI the scale is 1.5,
    ''' so 10 becomes 15 and 3 becomes 4, since 4.5 rounds down to even.
    ''' </summary>
    Public Shared Function ConvertDpi(Value As Integer) As Integer
        Return CType((Value * _Scale), Integer)
    End Function

    Public Shared Function ConvertDpi(Point As Point) As Point
        Dim X As Integer = CType((Point.X * _Scale), Integer)
        Dim Y As Integer = CType((Point.Y * _Scale), Integer)

        Return New Point(X, Y)
    End Function

    Public Shared Function ConvertDpi(Size As Size) As Size
        Dim Width As Integer = CType((Size.Width * _Scale), Integer)
        Dim Height As Integer = CType((Size.Height * _Scale), Integer)

        Return New Point(Width, Height)
    End Function

    Public Shared Function ConvertDpiF(Value As Double) As Double
        Return Value * _Scale
    End Function

    Public Shared Function ConvertDpiF(Value As Decimal) As Decimal
        Return Value * _Scale
    End Function

    ''' <summary>
    ''' Undoes ConvertDpi by dividing. At scale 1.5, 15 gives back 10.
    ''' </summary>
    Public Shared Function InvertDpi(Value As Integer) As Integer
        Return CType((Value / _Scale), Integer)
    End Function

End Class
End Namespace
