' Stand-in for the AutoCAD .NET API (not AutoCAD itself): Colors namespace (Color, ColorMethod, EntityColor, the 256-entry index colour <-> RGB table).
Namespace Autodesk.AutoCAD.Colors

    ''' <summary>
    ''' Only four of AutoCAD's colour methods are defined here; members such as Foreground, ByPen,
    ''' None, LayerOff and LayerFrozen are absent, so code that names them does not compile against
    ''' this stub.
    ''' </summary>
    Public Enum ColorMethod As Short
        ByBlock = 193
        ByLayer = 192
        ByColor = 194
        ByAci = 195
    End Enum

    Public Structure EntityColor
        Private Shared _table As Integer()
        ''' <summary>RGB (alpha 255) of an index colour: 1-9 basic, 10-249 in 24 hues x 10 shades, 250-255 greys.</summary>
        Public Shared Function LookUpRgb(index As Byte) As Integer
            If _table Is Nothing Then
                Dim t(255) As Integer
                Dim basic = {&H0, &HFF0000, &HFFFF00, &HFF00, &HFFFF, &HFF, &HFF00FF, &HFFFFFF, &H808080, &HC0C0C0}
                For i = 0 To 9 : t(i) = basic(i) : Next
                Dim vals = {255, 165, 127, 76, 38}
                For i = 10 To 249
                    Dim hue = ((i - 10) \ 10) * 15.0, shade = (i - 10) Mod 10, v = vals(shade \ 2), s = If(shade Mod 2 = 0, 1.0, 0.5)
                    Dim rgb(2) As Integer
                    For k = 0 To 2
                        ' distance of the hue from the channel's own hue (R 0, G 120, B 240), as a fraction of full strength
                        Dim d = Math.Abs(((hue - k * 120 + 540) Mod 360) - 180)
                        Dim f = If(d <= 60, 1.0, If(d >= 120, 0.0, (120 - d) / 60))
                        rgb(k) = CInt(Math.Floor(v * (1 - s * (1 - f))))
                    Next
                    t(i) = (rgb(0) << 16) Or (rgb(1) << 8) Or rgb(2)
                Next
                Dim greys = {51, 91, 132, 173, 214, 255}
                For i = 250 To 255 : t(i) = greys(i - 250) * &H10101 : Next
                _table = t
            End If
            Return &HFF000000 Or _table(index)
        End Function
        ''' <summary>Nearest index colour (1-255) to an RGB value.</summary>
        Public Shared Function LookUpAci(r As Byte, g As Byte, b As Byte) As Byte
            Dim best = 7, bd = Integer.MaxValue
            For i = 1 To 255
                Dim c = LookUpRgb(CByte(i)), dr = ((c >> 16) And 255) - r, dg = ((c >> 8) And 255) - g, db = (c And 255) - b
                Dim d = dr * dr + dg * dg + db * db
                If d < bd Then bd = d : best = i
            Next
            Return CByte(best)
        End Function
    End Structure

    Public NotInheritable Class Color
        Public ReadOnly Property ColorMethod As ColorMethod
        Private ReadOnly _index As Short, _rgb As Integer
        Private Sub New(method As ColorMethod, index As Short, rgb As Integer)
            ColorMethod = method : _index = index : _rgb = rgb And &HFFFFFF
        End Sub
        Public Shared Function FromColorIndex(method As ColorMethod, index As Short) As Color
            Select Case method
                Case ColorMethod.ByLayer : index = 256
                Case ColorMethod.ByBlock : index = 0
            End Select
            If method = ColorMethod.ByAci AndAlso index = 256 Then method = ColorMethod.ByLayer
            If method = ColorMethod.ByAci AndAlso index = 0 Then method = ColorMethod.ByBlock
            Return New Color(method, index, If(index > 0 AndAlso index < 256, EntityColor.LookUpRgb(CByte(index)), 0))
        End Function
        Public Shared Function FromRgb(red As Byte, green As Byte, blue As Byte) As Color
            Return New Color(ColorMethod.ByColor, EntityColor.LookUpAci(red, green, blue), (CInt(red) << 16) Or (CInt(green) << 8) Or blue)
        End Function
        Public Shared Function FromColor(c As System.Drawing.Color) As Color
            Return FromRgb(c.R, c.G, c.B)
        End Function
        Public ReadOnly Property ColorIndex As Short
            Get
                Return _index
            End Get
        End Property
        Public ReadOnly Property Red As Byte
            Get
                Return CByte((_rgb >> 16) And 255)
            End Get
        End Property
        Public ReadOnly Property Green As Byte
            Get
                Return CByte((_rgb >> 8) And 255)
            End Get
        End Property
        Public ReadOnly Property Blue As Byte
            Get
                Return CByte(_rgb And 255)
            End Get
        End Property
        Public ReadOnly Property ColorValue As System.Drawing.Color
            Get
                Return System.Drawing.Color.FromArgb(255, Red, Green, Blue)
            End Get
        End Property
        Public ReadOnly Property IsByLayer As Boolean
            Get
                Return ColorMethod = ColorMethod.ByLayer
            End Get
        End Property
        Public ReadOnly Property ColorNameForDisplay As String
            Get
                Select Case ColorMethod
                    Case ColorMethod.ByLayer : Return "ByLayer"
                    Case ColorMethod.ByBlock : Return "ByBlock"
                    Case ColorMethod.ByColor : Return Red & "," & Green & "," & Blue
                End Select
                Dim names = {"", "red", "yellow", "green", "cyan", "blue", "magenta", "white"}
                Return If(_index >= 1 AndAlso _index <= 7, names(_index), _index.ToString())
            End Get
        End Property
        Public Overrides Function Equals(o As Object) As Boolean
            Dim c = TryCast(o, Color)
            Return c IsNot Nothing AndAlso c.ColorMethod = ColorMethod AndAlso c._index = _index AndAlso c._rgb = _rgb
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return _rgb Xor (_index << 24) Xor ColorMethod
        End Function
        Public Shared Operator =(a As Color, b As Color) As Boolean
            Return If(a Is Nothing, b Is Nothing, a.Equals(b))
        End Operator
        Public Shared Operator <>(a As Color, b As Color) As Boolean
            Return Not a = b
        End Operator
        Public Overrides Function ToString() As String
            Return If(ColorMethod = ColorMethod.ByColor, Red & "," & Green & "," & Blue, ColorNameForDisplay)
        End Function
    End Class

End Namespace
