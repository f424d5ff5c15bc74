' Base class for the draw items. It holds the function kind, ARGB color, data height and point
' array, and serializes them to bytes. SetDrawData, SetCalcValue and GetValue are overridables
' that throw unless a subclass overrides them. Subclasses cache their measured value in
' SetCalcValue and return it from GetValue.
Namespace PelroVan
    Friend Class SolDrawItem

        ''' <summary>
        ''' Drawing units are multiplied by 0.001, so a length of 1000 becomes 1.
        ''' </summary>
        Protected Const _ScaleValue As Double = 0.001 '도면 축척 (MM)

        Protected _Func As [Global].DrawDataFunc
        Protected _ColorIndex As Short
        Protected _drawColor As Integer
        Protected _dataPointCount As Integer
        ''' <summary>
        ''' The array reference is kept as given, so changes the caller makes to the same array show
        ''' through.
        ''' </summary>
        Protected _dataPoints() As yaong.Drawing.Point2D
        Protected _dataHeight As Double
        Protected _BoundingBox As Admin.AutoCad.BoundingBox2D


        Public ReadOnly Property Func As [Global].DrawDataFunc
            Get
                Return _Func
            End Get
        End Property
        Public ReadOnly Property ColorIndex As Short
            Get
                Return _ColorIndex
            End Get
        End Property
        Public ReadOnly Property drawColor As Integer
            Get
                Return _drawColor
            End Get
        End Property
        Public ReadOnly Property dataPointCount As Integer
            Get
                Return _dataPointCount
            End Get
        End Property
        Public ReadOnly Property dataPoints() As yaong.Drawing.Point2D()
            Get
                Return _dataPoints
            End Get
        End Property
        Public Property dataHeight() As Double
            Get
                Return _dataHeight
            End Get
            Set(value As Double)
                _dataHeight = value
            End Set
        End Property

        Public ReadOnly Property BoundingBox As Admin.AutoCad.BoundingBox2D
            Get
                Return _BoundingBox
            End Get
        End Property


        ''' <summary>
        ''' dataPoints must not be Nothing, since its Length is read here; the point count is fixed
        ''' at construction.
        ''' </summary>
        Public Sub New(Func As [Global].DrawDataFunc, Color As System.Drawing.Color, DataHeight As Double, dataPoints() As yaong.Drawing.Point2D)
            _Func = Func
            _drawColor = Color.ToArgb
            _dataHeight = DataHeight
            _dataPointCount = dataPoints.Length
            _dataPoints = dataPoints
        End Sub


        Public Sub SetColorIndex(ColorIndex As Short)
            _ColorIndex = ColorIndex
        End Sub
        ''' <summary>
        ''' Items that compute values override this; the base version throws an exception naming the
        ''' class and method.
        ''' </summary>
        Public Overridable Sub SetDrawData()
            Throw New System.Exception(Common.Util.Message.GetOverridesErrorStatement(Common.Util.StackTraceUtil.GetClassDotMethodName))
        End Sub

        Public Overridable Function GetSaveData() As Collections.Generic.List(Of Byte)
            Dim save As New Collections.Generic.List(Of Byte)
            save.AddRange(BitConverter.GetBytes(CInt(_Func)))
            save.AddRange(BitConverter.GetBytes(_drawColor))
            save.AddRange(BitConverter.GetBytes(_dataHeight))
            ' The count written is the number of coordinate values that follow, two per point. For
            ' example, three points write 6 and then six coordinates.
            save.AddRange(BitConverter.GetBytes(_dataPointCount * 2))
            For i = 0 To _dataPoints.Length - 1
                save.AddRange(BitConverter.GetBytes(_dataPoints(i).X))
                save.AddRange(BitConverter.GetBytes(_dataPoints(i).Y))
            Next

            Return save
        End Function

        Protected Overridable Sub SetCalcValue()
            Throw New System.Exception(Common.Util.Message.GetOverridesErrorStatement(Common.Util.StackTraceUtil.GetClassDotMethodName))
        End Sub

        Public Overridable Function GetValue(IsArea As Boolean) As Decimal
            Throw New System.Exception(Common.Util.Message.GetOverridesErrorStatement(Common.Util.StackTraceUtil.GetClassDotMethodName))
        End Function

    End Class
End Namespace
