' Wraps CAD text as a drawing item, built from single-line text, multi-line text, or a hatch whose
' scaled area becomes the text, and serializes it into a byte list. Each constructor fills the
' text and font fields before calling SetDrawData, which turns the text into the number GetValue
' returns, by parsing it or evaluating it as an expression. The saved layout shares the function,
' color, height and point header with the polyline item but follows it with length-prefixed
' strings and font metrics instead of bulges.
Namespace PelroVan
''' <summary>
''' 도면 - Text
''' </summary>
Friend Class SolDrawText
    Inherits SolDrawItem

#Region "멤버 변수 선언"
    ''' <summary>
    ''' Numeric value of _Text, filled by SetCalcValue and returned by GetValue whether a length or
    ''' an area is requested.
    ''' </summary>
    Private _TextValue As Decimal
    Private _Text As String
    Private _FontName As String
    Private _FontHeight As Double
    Private _Rotation As Double
    Private _WidthFactor As Double
#End Region

#Region "속성 설정"
    Public Property Text As String
        Set(value As String)
            _Text = value
        End Set
        Get
            Return _Text
        End Get
    End Property
    Public ReadOnly Property FontName As String
        Get
            Return _FontName
        End Get
    End Property
    Public ReadOnly Property FontHeight As Double
        Get
            Return _FontHeight
        End Get
    End Property
    Public ReadOnly Property Rotation As Double
        Get
            Return _Rotation
        End Get
    End Property

    Public ReadOnly Property WidthFactor As Double
        Get
            Return _WidthFactor
        End Get
    End Property

#End Region

#Region "생성자"
    Public Sub New(ByVal Text As Autodesk.AutoCAD.DatabaseServices.DBText, ByVal DataHeight As Double, ByVal dataPoints As yaong.Drawing.Point2D())

        MyBase.New([Global].DrawDataFunc.Text, Text.Color.ColorValue, 0, dataPoints)

        _Text = Text.TextString
        _FontName = Text.TextStyleName
        _FontHeight = Text.Height
        _Rotation = Text.Rotation
        _WidthFactor = Text.WidthFactor
        Call SetDrawData()
    End Sub

    Public Sub New(ByVal Text As Autodesk.AutoCAD.DatabaseServices.MText, ByVal DataHeight As Double, ByVal dataPoints As yaong.Drawing.Point2D())

        MyBase.New([Global].DrawDataFunc.Text, Text.Color.ColorValue, 0, dataPoints)

        _Text = Text.Text
        _FontName = Text.TextStyleName
        _FontHeight = Text.TextHeight
        _Rotation = Text.Rotation
        ' The MText path records a width factor of 1.
        _WidthFactor = 1
        Call SetDrawData()
    End Sub

    Public Sub New(ByVal Hatch As Autodesk.AutoCAD.DatabaseServices.Hatch, ByVal DataHeight As Double, ByVal dataPoints As yaong.Drawing.Point2D())

        MyBase.New([Global].DrawDataFunc.Text, Hatch.Color.ColorValue, 0, dataPoints)

        ' The hatch area is scaled by the square of _ScaleValue and rounded like the polyline
        ' area: an area of 2,000,000 with a scale of 0.001 gives 2 before rounding.
        _Text = CStr(Common.Util.MathUtil.Round(CDec(Hatch.Area * _ScaleValue * _ScaleValue), [Global].QtySanDecPoint, MidpointRounding.AwayFromZero))
        ' Hatch labels use a fixed font, height, rotation and width factor instead of reading them
        ' from the hatch.
        _FontName = "굴림"
        _FontHeight = 200
        _Rotation = 0
        _WidthFactor = 1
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

        ' Draw Color
        ret_data.AddRange(BitConverter.GetBytes(_drawColor))

        ' DataHeight
        ret_data.AddRange(BitConverter.GetBytes(_dataHeight))

        ' DataPointCount X 2
        ret_data.AddRange(BitConverter.GetBytes(_dataPointCount * 2))

        ' DataPoints
        For Cnt1 As Integer = 0 To _dataPoints.Length - 1
            ret_data.AddRange(BitConverter.GetBytes(_dataPoints(Cnt1).X))
            ret_data.AddRange(BitConverter.GetBytes(_dataPoints(Cnt1).Y))
        Next

        ' Each string is preceded by its character count, not its byte count, so a reader must
        ' derive the byte length from the encoding; a null _Text or _FontName throws here.
        ret_data.AddRange(BitConverter.GetBytes(_Text.Length))
        ret_data.AddRange(EncodingUnicode.GetBytes(_Text))

        ret_data.AddRange(BitConverter.GetBytes(_FontName.Length))
        ret_data.AddRange(EncodingUnicode.GetBytes(_FontName))

        ' The three font metrics follow the strings in this fixed order and end the record.
        ret_data.AddRange(BitConverter.GetBytes(_FontHeight))

        ret_data.AddRange(BitConverter.GetBytes(_Rotation))

        ret_data.AddRange(BitConverter.GetBytes(_WidthFactor))
        Return ret_data
    End Function

    ''' <summary>
    ''' 길이 혹은 면적 
    ''' </summary>
    Public Overrides Function GetValue(ByVal IsArea As Boolean) As Decimal
        Return _TextValue
    End Function


    ''' <summary>
    ''' 길이 및 면적 구하기
    ''' </summary>
    Protected Overrides Sub SetCalcValue()
        ' Plain numbers such as "12.5" are converted directly; other text is cleaned by
        ' gfRemoveForCalc and evaluated by the shared calculator. Neither branch catches errors,
        ' so text that cannot be converted makes SetDrawData, and thus the constructor, throw.
        If IsNumeric(_Text) Then
            _TextValue = CDec(_Text)
        Else
            _TextValue = CDec(Sol.SolGlobal.gCalc.Evaluate(Prinevik.PrinevikGeneral.gfRemoveForCalc(_Text)))
        End If
    End Sub

#End Region

End Class
End Namespace
