' Produces square colour swatch images for use as icons: each image is filled with the colour and
' outlined in black, at 16 pixels scaled through Dpi.ConvertDpi. Images are cached per colour in a
' shared dictionary, so later calls return the same Image instance, which callers must not
' dispose.
Namespace Common.Util
Friend Class ColorBoxIcon

    Private Const IconSize16 As Integer = 16

    Private Shared _IconDict16 As New Dictionary(Of Color, Image)

    Public Shared Function GetImage16(Color As Color) As Image
        ' Keys use Color equality, which also tells a named colour apart from the same ARGB value.
        If _IconDict16.ContainsKey(Color) Then
            Return _IconDict16(Color)
        Else
            Dim Img As Image = CreateImage(Color)
            _IconDict16.Add(Color, Img)
            Return Img
        End If

    End Function

    Private Shared Function CreateImage(CreateColor As Color) As Image
        Dim IconSize As Integer = cytalia.Common.Windows.Dpi.ConvertDpi(IconSize16)
        ' DrawRectangle covers width plus one pixel, so the size minus one keeps the right and
        ' bottom edges inside the bitmap; pen width 0 draws one pixel wide.
        Dim FillRect As New Rectangle(0, 0, IconSize - 1, IconSize - 1)
        Dim Img As Image
        Dim Bitmap As New Bitmap(IconSize, IconSize)
        Dim RectPen As New Pen(Color.Black, 0)

        Using G As Graphics = Graphics.FromImage(Bitmap)
            G.Clear(CreateColor)
            G.DrawRectangle(RectPen, FillRect)
            ' The copy outlives the drawing bitmap disposed below.
            Img = New Bitmap(Bitmap)
        End Using
        Bitmap.Dispose()
        RectPen.Dispose()
        Return Img

    End Function

End Class
End Namespace
