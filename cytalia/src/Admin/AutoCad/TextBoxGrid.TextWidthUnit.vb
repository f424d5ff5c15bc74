Namespace Admin.AutoCad
Partial Class TextBoxGrid
    ''' <summary>
    ''' 그리드 화면 글꼴의 글자 한 자 크기(픽셀). 글꼴 크기(포인트)를 96 DPI 픽셀로 바꾸어(GetEmSize) "0" 열 자를 재고 한 자로 나눈다.
    ''' </summary>
    Private Function GetTextWidthUnit(ByVal FontName As String, ByVal FontSize As Single) As System.Drawing.SizeF
        Using Font As New System.Drawing.Font(FontName, GetEmSize(FontSize), System.Drawing.GraphicsUnit.Pixel)
            Dim Size As System.Drawing.Size = System.Windows.Forms.TextRenderer.MeasureText("0000000000", Font, New System.Drawing.Size(Integer.MaxValue, Integer.MaxValue), System.Windows.Forms.TextFormatFlags.NoPadding)
            Return New System.Drawing.SizeF(Size.Width / 10.0F, Size.Height)
        End Using
    End Function
End Class
End Namespace
