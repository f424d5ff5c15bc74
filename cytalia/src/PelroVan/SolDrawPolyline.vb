' Wraps a CAD polyline as a drawing item that keeps its points, per-vertex bulges and closed flag,
' computes its scaled length and area once at construction, and serializes itself into a byte
' list. The constructor stores the bulges and closed flag before SetDrawData runs, because
' SetCalcValue reads both to fill the cached values that GetValue returns.
Namespace PelroVan
''' <summary>
''' 도면 - Polyline
''' </summary>
Friend Class SolDrawPolyline
    Inherits SolDrawItem

#Region "멤버 변수 선언"
    Private _Closed As Boolean
    Private _Bulges As Double()
    ''' <summary>
    ''' Cached by SetCalcValue; changing Closed through its setter does not recompute them.
    ''' </summary>
    Private _Area As Decimal
    Private _Length As Decimal
#End Region

#Region "속성 설정"
    Public Property Closed As Boolean
        Set(value As Boolean)
            _Closed = value
        End Set
        Get
            Return _Closed
        End Get
    End Property
    Public ReadOnly Property Bulges As Double()
        Get
            Return _Bulges
        End Get
    End Property


#End Region

#Region "생성자"
    Public Sub New(ByVal Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline, ByVal DataHeight As Double, ByVal dataPoints As yaong.Drawing.Point2D(), ByVal dataBulges As Double())
        MyBase.New([Global].DrawDataFunc.Polyline, Polyline.Color.ColorValue, 0, dataPoints)

        ' Must be set before SetDrawData below, since GetLength and GetArea pass _Bulges to the
        ' geometry routines.
        _Bulges = dataBulges
        _Closed = Polyline.Closed

        Call SetDrawData()
    End Sub
#End Region

#Region "메소드"
    ''' <summary>
    ''' 데이터 설정
    ''' </summary>
    Public Overrides Sub SetDrawData()

        Call SetCalcValue()
    End Sub

    ''' <summary>
    ''' 데이터 생성
    ''' </summary>
    Public Overrides Function GetSaveData() As List(Of Byte)
        Dim ret_data = New List(Of Byte)

        ' Function
        ret_data.AddRange(BitConverter.GetBytes(CInt(_Func)))

        ' Polyline는 닫힌 다각형인지 판단
        ret_data.AddRange(BitConverter.GetBytes(_Closed))

        ' Draw Color
        ret_data.AddRange(BitConverter.GetBytes(_drawColor))

        ' DataHeight
        ret_data.AddRange(BitConverter.GetBytes(_dataHeight))

        ' DataPointCount X 2
        ret_data.AddRange(BitConverter.GetBytes(_dataPointCount * 2))

        ' DataPoints
        For Cnt1 As Integer = 0 To _dataPoints.Length - 1
            ' Each point is written as X then Y, so the count written just before is the number of
            ' coordinates: three points give 6.
            ret_data.AddRange(BitConverter.GetBytes(_dataPoints(Cnt1).X))
            ret_data.AddRange(BitConverter.GetBytes(_dataPoints(Cnt1).Y))
        Next

        ' Bulges
        For Cnt1 As Integer = 0 To _dataPoints.Length - 1
            ' Bulges are read by point index, so _Bulges must hold at least as many entries as
            ' _dataPoints or this loop throws.
            ret_data.AddRange(BitConverter.GetBytes(_Bulges(Cnt1)))
        Next

        Return ret_data
    End Function

    ''' <summary>
    ''' 길이 혹은 면적 
    ''' </summary>
    Public Overrides Function GetValue(ByVal IsArea As Boolean) As Decimal
        If IsArea Then
            Return _Area
        Else
            Return _Length
        End If
    End Function

    ''' <summary>
    ''' Polyline의 길이
    ''' </summary>
    Private Function GetLength() As Decimal
        Try
            ' Length scales linearly with _ScaleValue and is rounded to [Global].QtySanDecPoint
            ' places, midpoints away from zero; any failure in the geometry call or Decimal
            ' conversion yields 0.
            Return Common.Util.MathUtil.Round(CDec(RalriLia.RalriLiaGeometry.gfGetPolylineLength(_dataPoints, _Bulges) * _ScaleValue), [Global].QtySanDecPoint, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Polyline의 면적
    ''' </summary>
    Private Function GetArea() As Decimal
        ' Open polylines report zero area.
        If Not _Closed Then Return 0

        Try
            ' Area scales with the square of _ScaleValue: a raw area of 4 with a scale of 0.5
            ' becomes 1 before rounding.
            Return Common.Util.MathUtil.Round(CDec(RalriLia.RalriLiaGeometry.gfGetAreaPolygon(_dataPoints, _Bulges) * _ScaleValue * _ScaleValue), [Global].QtySanDecPoint, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' 길이 및 면적 구하기
    ''' </summary>
    Protected Overrides Sub SetCalcValue()
        _Length = GetLength()
        _Area = GetArea()
    End Sub

#End Region

End Class
End Namespace
