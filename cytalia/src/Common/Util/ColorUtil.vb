' Turns stored integer colour codes or component values into Color structures and picks black or
' white text for a given background.
Namespace Common.Util
Friend Class ColorUtil

    ''' <summary>
    ''' Opaque colours have alpha 255 in the top byte, so their ARGB integers are negative; black is
    ''' -16777216.
    ''' </summary>
    Public Shared BlackColor As Integer = System.Drawing.Color.Black.ToArgb
    Public Shared WhiteColor As Integer = System.Drawing.Color.White.ToArgb

    ''' <summary>
    ''' 色を返す
    ''' </summary>
    ''' <param name="ColorInteger">色番号 負の値ならARGB 正の値ならRGB</param>
    ''' <remarks>色番号は色コンストラクタを正の値のままキャストしたラインデータから取得し
    ''' ARGB変換メソッドに通した値</remarks>
    Public Shared Function GetColor(ColorInteger As Integer) As Color
        ' A negative code has the alpha bit set and is read as ARGB. Any other code is read as a
        ' Win32 COLORREF with red in the low byte, so 255 gives red.
        If ColorInteger < 0 Then
            Return Color.FromArgb(ColorInteger)
        Else
            Return Drawing.ColorTranslator.FromWin32(ColorInteger)
        End If
    End Function

    ''' <summary>
    ''' FromArgb throws ArgumentException for components outside 0 to 255.
    ''' </summary>
    Public Shared Function GetColor(R As Integer, G As Integer, B As Integer) As Color
        Return Color.FromArgb(R, G, B)
    End Function

    Public Shared Function GetColor(A As Integer, R As Integer, G As Integer, B As Integer) As Color
        Return Color.FromArgb(A, R, G, B)
    End Function

    ''' <summary>
    ''' 背景色に合わせて前景色（黒か白）を返す
    ''' </summary>
    ''' <param name="Color">背景色</param>
    ''' <returns>前景色</returns>
    Public Shared Function GetForeColorByBackColor(Color As Color) As Color
        ' GetBrightness is the HSL lightness from 0 to 1. Pure blue gives (1+0)/2 = 0.5 and gets
        ' black text.
        If (Color.GetBrightness > 0.3) Then
            Return System.Drawing.Color.Black
        Else
            Return System.Drawing.Color.White
        End If
    End Function

End Class
End Namespace
