' Represents an AutoCAD circle as a draw item, computing its circumference and area once at
' construction in scaled units. The constructor stores the radius and calls SetDrawData, which
' fills the cached length and area that GetValue returns. GetSaveData writes the base record
' followed by the radius.
Namespace PelroVan
    Friend Class SolDrawCircle
        Inherits SolDrawItem

        Private _Radius As Double
        Public Property Radius() As Double
            Get
                Return _Radius
            End Get
            Set(value As Double)
                _Radius = value
            End Set
        End Property

        Public Sub New(Circle As Autodesk.AutoCAD.DatabaseServices.Circle, DataHeight As Double, dataPoints() As yaong.Drawing.Point2D)
            MyBase.New([Global].DrawDataFunc.Circle, Circle.Color.ColorValue, 0, dataPoints)
            ' _Radius must be set before SetDrawData runs, since the calculation reads it.
            _Radius = Circle.Radius
            SetDrawData()
        End Sub

        Public Overrides Sub SetDrawData()
            SetCalcValue()
        End Sub

        ''' <summary>
        ''' Writes, in order: the function code, the ARGB color, the data height, the number of
        ''' coordinate values (two per point), each point's X then Y, and finally the radius.
        ''' </summary>
        Public Overrides Function GetSaveData() As Collections.Generic.List(Of Byte)
            Dim save As New Collections.Generic.List(Of Byte)
            save.AddRange(BitConverter.GetBytes(CInt(_Func)))
            save.AddRange(BitConverter.GetBytes(_drawColor))
            save.AddRange(BitConverter.GetBytes(_dataHeight))
            save.AddRange(BitConverter.GetBytes(_dataPointCount * 2))
            For i = 0 To _dataPoints.Length - 1
                save.AddRange(BitConverter.GetBytes(_dataPoints(i).X))
                save.AddRange(BitConverter.GetBytes(_dataPoints(i).Y))
            Next
            save.AddRange(BitConverter.GetBytes(_Radius))
            Return save
        End Function

        Private Function GetLength() As Decimal
            Try
                ' Circumference is 2πr times the 0.001 scale, rounded away from zero to
                ' QtySanDecPoint places. For example, radius 1000 gives 6.2832, which becomes 6.28
                ' at two places. Any failure yields 0.
                Return Common.Util.MathUtil.Round(CDec((_Radius + _Radius) * Math.PI * _ScaleValue), [Global].QtySanDecPoint, MidpointRounding.AwayFromZero)
            Catch
                Return CDec(0)
            End Try
        End Function

        Private Function GetArea() As Decimal
            Try
                ' Area is πr² scaled twice by 0.001. For example, radius 1000 gives 3.14159, which
                ' becomes 3.14 at two places.
                Return Common.Util.MathUtil.Round(CDec(_Radius * _Radius * _ScaleValue * _ScaleValue * Math.PI), [Global].QtySanDecPoint, MidpointRounding.AwayFromZero)
            Catch
                Return CDec(0)
            End Try
        End Function

        ''' <summary>
        ''' Returns the cached values; changing Radius later does not recompute them.
        ''' </summary>
        Public Overrides Function GetValue(IsArea As Boolean) As Decimal
            If IsArea = True Then
                Return _Area
            Else
                Return _Length
            End If
        End Function

        Private _Area As Decimal
        Private _Length As Decimal

        Protected Overrides Sub SetCalcValue()
            _Area = GetArea()
            _Length = GetLength()
        End Sub
    End Class
End Namespace
