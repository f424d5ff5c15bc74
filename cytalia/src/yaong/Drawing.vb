Namespace Global.yaong.Drawing

    ''' <summary>2D 좌표 (Double)</summary>
    Public Structure Point2D
        ''' <summary>
        ''' Double-precision coordinates held in public fields; Point2D is a Structure, so assigning
        ''' it copies both values.
        ''' </summary>
        Public X As Double
        Public Y As Double

        Public Sub New(X As Double, Y As Double)
            Me.X = X
            Me.Y = Y
        End Sub

        ''' <summary>
        ''' Euclidean distance is the square root of the summed squared differences, so (0,0) to
        ''' (3,4) gives 5, and swapping the two points gives the same result.
        ''' </summary>
        Public Function Distance(Point As Point2D) As Double
            Return Math.Sqrt((Point.X - X) ^ 2 + (Point.Y - Y) ^ 2)
        End Function
    End Structure

    ''' <summary>크기 (Double)</summary>
    Public Structure SizeD
        Public Width As Double
        Public Height As Double

        Public Sub New(Width As Double, Height As Double)
            Me.Width = Width
            Me.Height = Height
        End Sub
    End Structure

    ''' <summary>사각형 (좌하단 X, Y 와 폭, 높이)</summary>
    Public Structure RectangleD
        ''' <summary>
        ''' X and Y mark the lower-left corner; Width and Height extend from it, and the constructor
        ''' stores all four values as given.
        ''' </summary>
        Public X As Double
        Public Y As Double
        Public Width As Double
        Public Height As Double

        Public Sub New(X As Double, Y As Double, Width As Double, Height As Double)
            Me.X = X
            Me.Y = Y
            Me.Width = Width
            Me.Height = Height
        End Sub
    End Structure

End Namespace
