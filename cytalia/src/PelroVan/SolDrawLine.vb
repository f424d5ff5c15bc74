' Represents an AutoCAD line as a draw item whose value is the scaled distance between its first
' two points, computed once in the constructor.
Namespace PelroVan
    Friend Class SolDrawLine
        Inherits SolDrawItem

        Public Sub New(Line As Autodesk.AutoCAD.DatabaseServices.Line, DataHeight As Double, dataPoints() As yaong.Drawing.Point2D)
            MyBase.New([Global].DrawDataFunc.Line, Line.Color.ColorValue, 0, dataPoints)
            SetDrawData()
        End Sub

        Public Overrides Sub SetDrawData()
            SetCalcValue()
        End Sub

        Private _Length As Decimal

        Private Function GetLength() As Decimal
            Try
                ' Distance from point 0 to point 1 times 0.001, rounded away from zero; 2500
                ' drawing units give 2.5. With fewer than two points the index fails and the
                ' length is 0.
                Return Common.Util.MathUtil.Round(CDec(_dataPoints(0).Distance(_dataPoints(1)) * _ScaleValue), [Global].QtySanDecPoint, MidpointRounding.AwayFromZero)
            Catch
                Return CDec(0)
            End Try
        End Function

        Public Overrides Function GetValue(IsArea As Boolean) As Decimal
            Return _Length
        End Function

        Protected Overrides Sub SetCalcValue()
            _Length = GetLength()
        End Sub

    End Class
End Namespace
