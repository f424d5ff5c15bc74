Namespace Sol.Draw
''' <summary>
''' 변수사전 오류 색깔 범례 (괄호/변수/산식/함수 오류). 그릴 영역의 오른쪽 끝에 붙여 그리고 그 폭을 돌려준다.
''' </summary>
Friend Class VarDicErrorTable

    ''' <summary>
    ''' The order of this list is the left-to-right drawing order of the legend.
    ''' </summary>
    Private ReadOnly _Items As New List(Of KeyValuePair(Of String, System.Drawing.Color)) From {
        New KeyValuePair(Of String, System.Drawing.Color)("괄호 오류", SolGlobal.gERR_COLOR_PARENTHESES),
        New KeyValuePair(Of String, System.Drawing.Color)("변수 오류", SolGlobal.gERR_COLOR_VAR),
        New KeyValuePair(Of String, System.Drawing.Color)("산식 오류", SolGlobal.gERR_COLOR_CALC),
        New KeyValuePair(Of String, System.Drawing.Color)("함수 오류", SolGlobal.gERR_COLOR_FUNC)}

    ''' <summary>범례를 그리고 전체 폭(픽셀)을 돌려준다</summary>
    Public Function DrawErrorGraph(ByVal e As System.Windows.Forms.PaintEventArgs, ByVal FontSize As Single) As Integer
        ' The 4-pixel spacing is scaled for the screen DPI.
        Dim Gap As Integer = Common.Windows.Dpi.ConvertDpi(4)
        Using Font As New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, FontSize)
            ' Each colour swatch is a square whose side equals the font line height.
            Dim Box As Integer = Font.Height
            Dim Widths As New List(Of Integer)
            For Each Item In _Items
                ' Each item's width is the swatch, a gap, the measured text and a trailing gap.
                Widths.Add(Box + Gap + System.Windows.Forms.TextRenderer.MeasureText(Item.Key, Font).Width + Gap)
            Next
            Dim Width As Integer = Widths.Sum + Gap
            ' X works out to Right minus the sum of the item widths, so the items end flush with
            ' the right edge and the extra Gap becomes a left margin; with four items 60 wide and
            ' a gap of 4, Width is 244 and X is Right minus 240.
            Dim X As Integer = e.ClipRectangle.Right - Width + Gap
            ' The swatches are centred vertically, and the offset is clamped to the top edge when
            ' the clip rectangle is shorter than a swatch.
            Dim Y As Integer = e.ClipRectangle.Top + Math.Max(0, (e.ClipRectangle.Height - Box) \ 2)
            For i As Integer = 0 To _Items.Count - 1
                Using Brush As New System.Drawing.SolidBrush(_Items(i).Value)
                    e.Graphics.FillRectangle(Brush, X, Y, Box, Box)
                End Using
                e.Graphics.DrawRectangle(System.Drawing.Pens.Gray, X, Y, Box, Box)
                System.Windows.Forms.TextRenderer.DrawText(e.Graphics, _Items(i).Key, Font, New System.Drawing.Point(X + Box + Gap, Y), System.Drawing.SystemColors.ControlText)
                ' X advances by the precomputed width so the text and swatch positions match the
                ' measurement.
                X += Widths(i)
            Next
            Return Width
        End Using
    End Function

End Class
End Namespace
