' Represents a counted block reference whose value is not measured from geometry but supplied
' through SetValue.
Namespace PelroVan
    Friend Class SolDrawCount
        Inherits SolDrawItem

        Public Sub New(Block As Autodesk.AutoCAD.DatabaseServices.BlockReference, DataHeight As Double, dataPoints() As yaong.Drawing.Point2D)
            MyBase.New([Global].DrawDataFunc.Count, Block.Color.ColorValue, 0, dataPoints)
        End Sub

        Private _CountSumValue As Decimal
        Public Sub SetValue(CountSumValue As Decimal)
            _CountSumValue = CountSumValue
        End Sub

        ''' <summary>
        ''' Returns the last amount passed to SetValue, or 0 if it was never set, whatever IsArea
        ''' is.
        ''' </summary>
        Public Overrides Function GetValue(IsArea As Boolean) As Decimal
            Return _CountSumValue
        End Function

        Protected Overrides Sub SetCalcValue()
        End Sub
    End Class
End Namespace
