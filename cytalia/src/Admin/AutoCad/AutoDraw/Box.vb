' Turns lists of slabs, girders, walls and pillars into arrays of CAD bounding boxes, and paints
' matching schematic pictures of the same five box layouts with GDI+. Each Get…BoxList reads an
' element's sizes and formula values and scales the sizes by Common.AutoCad.Unit.Length. It hands
' them to one of the numbered GetCadBoxs builders, wraps the result in a LayerBox and moves
' Point.X right past the boxes, so successive elements do not overlap. The picture side runs
' DrawIconN or DrawViewN, which set the shared Scale; GetRectanglesN then computes screen
' rectangles, drawing lettered dimensions in View mode, and Draw outlines them. The letters on
' those dimensions name the same parameters the matching builder takes.
Imports yaong.CAD
Imports yaong.Drawing
Imports System.Drawing.Drawing2D
Imports cytalia.Common
Imports cytalia.Common.AutoCad
Imports cytalia.Sol

Namespace Admin.AutoCad.AutoDraw
Class Box

    ''' <summary>
    ''' Selects how a picture is produced: the Icon wrappers use scale 1 and the View wrappers scale
    ''' 6. Only View makes GetRectanglesN draw dimension lines and labels, so Cad and Icon both
    ''' yield bare rectangles.
    ''' </summary>
    Public Enum DrawMode
        Icon
        View
        Cad
    End Enum

    ''' <summary>
    ''' Box outlines are solid white lines; dimension lines are gray dashes, and each dimension
    ''' label sits on a gray box in white text.
    ''' </summary>
    Private _BoxPen, _DimPen As Pen
    Private _DimBoxBrush, _DimFontBrush As Brush
    Private _Margin As Integer
    Private _Scale As Single

    ''' <summary>
    ''' Half the length of each dimension tick, and the usual gap between a dimension line and the
    ''' edge it measures; derived from Scale, so it grows sixfold in view mode.
    ''' </summary>
    Private _DimHeightHalf As Integer
    Private _Font As Font
    ''' <summary>
    ''' Setting Scale recomputes _Margin and _DimHeightHalf, so every size derived from them must be
    ''' read after the setter runs. The Icon and View wrappers set it before drawing, while Draw1 to
    ''' Draw5 called directly reuse whatever scale was set last.
    ''' </summary>
    Private Property Scale As Single
        Get
            Return _Scale
        End Get
        Set(value As Single)
            _Scale = value
            _Margin = Windows.Dpi.ConvertDpi(4) * _Scale
            _DimHeightHalf = CInt(Windows.Dpi.ConvertDpi(2) * Scale)
        End Set
    End Property

    ''' <summary>
    ''' Starts at scale 1; the pens, brushes and font are created once here and reused by every draw
    ''' call on this instance.
    ''' </summary>
    Public Sub New()
        Scale = 1

        _BoxPen = New Pen(Brushes.White)

        _DimPen = New Pen(Brushes.Gray)
        _DimPen.DashStyle = DashStyle.Dash

        _DimBoxBrush = New SolidBrush(Color.Gray)
        _DimFontBrush = New SolidBrush(Color.White)

        _Font = New Font("굴림", 10)
    End Sub

    Private Sub BeginDraw(Graphics As Graphics)

    End Sub

    Private Sub EndDraw(Graphics As Graphics)

    End Sub

    ''' <summary>
    ''' Scale 6 makes view pictures six times the icon size, enlarging both the rectangles and the
    ''' dimension offsets.
    ''' </summary>
    Private Sub SetViewScale()
        Scale = 6
    End Sub

    ''' <summary>
    ''' Outlines each rectangle in array order with the box pen; since GetRectanglesN runs first, in
    ''' View mode the outlines are painted over the dimensions already drawn.
    ''' </summary>
    Private Sub Draw(Graphics As Graphics, Rectangles As Rectangle())
        BeginDraw(Graphics)
        For Each r In Rectangles '사각형 먼저 그림
            Graphics.DrawRectangle(_BoxPen, r)
        Next
        EndDraw(Graphics)
    End Sub

    ''' <summary>
    ''' Builds one LayerBox per slab whose short and long sides are both non-zero, choosing a
    ''' three-part or four-part wing layout from the side ratio; the slab's area is stored with the
    ''' boxes.
    ''' </summary>
    Public Function GetSlabDirectionBoxList(Point As Point2D, SlabList As List(Of Slab)) As List(Of LayerBox)
        Dim LayerBoxList As New List(Of LayerBox)
        For Each p In SlabList
            ' Index 1 is chosen when the long side exceeds twice the short side: sides 3 and 7
            ' give 6 < 7, so 1; sides 3 and 6 give 6 < 6, false, so 2.
            Dim Index = If(p.ShortSide * 2 < p.LongSide, 1, 2)

            Dim A = p.ShortSide * Common.AutoCad.Unit.Length
            Dim B = p.LongSide * Common.AutoCad.Unit.Length

            ' A zero side would give zero-sized columns or rows, so such slabs are skipped and
            ' Point.X does not move for them.
            If Not A = 0 AndAlso Not B = 0 Then
                Dim Boxs As BoundingBox2D()
                If Index = 1 Then
                    ' GetCadBoxs3Wing turns these into columns A/4, A/2, A/4 and rows (B-(B-A))/2,
                    ' B-A, and that first value again. With A = 4 and B = 10 the columns are 1, 2,
                    ' 1 and the rows 2, 6, 2, summing back to 4 by 10. The last two entries are
                    ' the wing sizes G and H from the formulas named "A" and "B".
                    Dim Params = {A, B, Math.Round((A / 4), 3, MidpointRounding.AwayFromZero), Math.Round((A / 2), 3, MidpointRounding.AwayFromZero), B - A, CalcFormula(p.GetValue("A")), CalcFormula(p.GetValue("B"))}
                    Boxs = GetCadBoxs3Wing(Point, Params)
                Else
                    ' GetCadBoxs4Wing turns these into columns A/4, A-A/2, A/4 and rows A/4,
                    ' B-A/2, A/4: with A = 8 and B = 10 that is 2, 4, 2 by 2, 6, 2. Values(3) and
                    ' Values(4) are the wing sizes.
                    Dim Params = {A, B, Math.Round((A / 4), 3, MidpointRounding.AwayFromZero), CalcFormula(p.GetValue("A")), CalcFormula(p.GetValue("B"))}
                    Boxs = GetCadBoxs4Wing(Point, Params)
                End If

                ' Each element starts one unit to the right of the previous element's full extent,
                ' wings included.
                Point.X += GetWidthByBoxs(Boxs) + 1
                LayerBoxList.Add(New LayerBox(p.Layer, p.Entry, p.Area, Boxs, Nothing))
            Else
                Continue For
            End If
        Next
        Return LayerBoxList
    End Function

    ''' <summary>
    ''' Evaluates a stored formula string after passing it through gfRemoveForCalc, and rounds the
    ''' result to three decimals with halves away from zero, so 1.2345 becomes 1.235.
    ''' </summary>
    Private Function CalcFormula(Formula As String) As Decimal
        Return Math.Round(gCalc.Evaluate(gfRemoveForCalc(Formula)), 3, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' Builds one LayerBox per girder through the eleven-parameter layout GetCadBoxs2, storing the
    ''' girder length with the boxes; girders with a zero among the first nine parameters are
    ''' skipped.
    ''' </summary>
    Public Function GetGirderBoxList(Point As Point2D, GirderList As List(Of Girder)) As List(Of LayerBox)
        Dim LayerBoxList As New List(Of LayerBox)
        For Each p In GirderList
            Dim Length = p.Length * Common.AutoCad.Unit.Length
            Dim ConstW = p.ConstantWidth * Common.AutoCad.Unit.Length

            '칸단 계산시 문제점 때문에 임시로 만듦...
            Dim A = Length
            ' B and C are percentages of the length taken from formulas: a scaled length of 2000
            ' with "B" evaluating to 10 gives B = 200.
            Dim B = Math.Round((Length * CalcFormula(p.GetValue("B"))) / 100, 3, MidpointRounding.AwayFromZero)
            Dim C = Math.Round((Length * CalcFormula(p.GetValue("C"))) / 100, 3, MidpointRounding.AwayFromZero)
            ' D and F are fixed fractions of the length, one eighth and one quarter: 2000 gives D
            ' = 250 and F = 500.
            Dim D = Math.Round(Length * 0.125, 3, MidpointRounding.AwayFromZero)
            Dim E = ConstW
            Dim F = Math.Round(Length * 0.25, 3, MidpointRounding.AwayFromZero)
            Dim G = CalcFormula(p.GetValue("G"))
            Dim H = CalcFormula(p.GetValue("H"))
            Dim I = CalcFormula(p.GetValue("I"))
            Dim J = CalcFormula(p.GetValue("J"))
            Dim K = CalcFormula(p.GetValue("K"))
            ' Order matters: GetCadBoxs2 reads these positionally as A through K, so the length is
            ' A and the constant width is E.
            Dim Params = {Length, B, C, D, ConstW, F, G, H, I, J, K}
            Dim NotMeetCondition As Boolean = False
            ' Only indices 0 to 8, the length through I, are tested, so a zero J or K still yields
            ' boxes, with zero-width end pieces.
            For Index As Integer = 0 To 8
                If Params(Index) = 0 Then
                    NotMeetCondition = True
                    Exit For
                End If
            Next

            Dim Boxs As BoundingBox2D()
            If Not NotMeetCondition Then
                Boxs = GetCadBoxs2(Point, Params)

                Point.X += GetWidthByBoxs(Boxs) + 1
                LayerBoxList.Add(New LayerBox(p.Layer, p.Entry, p.Length, Boxs, Nothing))
            Else
                Continue For
            End If
        Next
        Return LayerBoxList
    End Function

    ''' <summary>
    ''' Builds one LayerBox per wall from the five-box layout, with the wall length as A, its
    ''' thickness as B, and the formulas "C" to "F" as the side and top/bottom strips. The wall's
    ''' own window list is passed through, and no zero check is made.
    ''' </summary>
    Public Function GetWallBoxList(Point As Point2D, WallList As List(Of Wall)) As List(Of LayerBox)
        Dim LayerBoxList As New List(Of LayerBox)
        For Each p In WallList
            Dim Length = p.Length * Common.AutoCad.Unit.Length
            Dim Thickness = p.Thickness * Common.AutoCad.Unit.Length
            Dim SC = CalcFormula(p.GetValue("C"))
            Dim SD = CalcFormula(p.GetValue("D"))
            Dim SE = CalcFormula(p.GetValue("E"))
            Dim SF = CalcFormula(p.GetValue("F"))

            Dim Boxs = GetCadBoxs5(Point, Length, Thickness, SC, SD, SE, SF)
            Point.X += GetWidthByBoxs(Boxs) + 1

            LayerBoxList.Add(New LayerBox(p.Layer, p.Entry, p.Length, Boxs, p.WindowList))
        Next
        Return LayerBoxList
    End Function

    ''' <summary>
    ''' Builds one LayerBox per slab with the same five-box layout as walls, treating the slab as a
    ''' rectangle of its short side by an equivalent length; the area is stored with the boxes.
    ''' </summary>
    Public Function GetSlabBoxList(Point As Point2D, PolygonList As List(Of Slab)) As List(Of LayerBox)
        Dim LayerBoxList As New List(Of LayerBox)
        For Each p In PolygonList
            ' The length is the area divided by the short side, so area 12 and short side 3 give 4
            ' before scaling; a zero short side makes Decimal.Divide throw DivideByZeroException.
            Dim Length = Decimal.Divide(p.Area, p.ShortSide) * Common.AutoCad.Unit.Length
            Dim Thickness = p.ShortSide * Common.AutoCad.Unit.Length

            Dim SC = CalcFormula(p.GetValue("C"))
            Dim SD = CalcFormula(p.GetValue("D"))
            Dim SE = CalcFormula(p.GetValue("E"))
            Dim SF = CalcFormula(p.GetValue("F"))

            Dim Boxs = GetCadBoxs5(Point, Length, Thickness, SC, SD, SE, SF)
            Point.X += GetWidthByBoxs(Boxs) + 1

            '창호리스트 = 바닥 CPOLYLINE의 부울연산 후 창호리스트 생성
            Dim WindowList As New List(Of Window)
            ' Each child slab becomes a window built from the parent's and the child's base
            ' polylines.
            For Each child As Slab In p.Children
                WindowList.Add(New Window(String.Empty, p.CPolyline.BasePolyline, child.CPolyline.BasePolyline))
            Next
            LayerBoxList.Add(New LayerBox(p.Layer, p.Entry, p.Area, Boxs, WindowList))
        Next
        Return LayerBoxList
    End Function

    ''' <summary>
    ''' Builds one LayerBox per pillar with the five-box layout, using the summed horizontal and
    ''' vertical rebar values as the left and right strips.
    ''' </summary>
    Public Function GetPillarBoxList(Point As Point2D, PolygonList As List(Of Pillar)) As List(Of LayerBox)
        Dim LayerBoxList As New List(Of LayerBox)
        For Each p In PolygonList
            Dim Length = p.Length * Common.AutoCad.Unit.Length
            Dim Thickness = p.Thickness * Common.AutoCad.Unit.Length

            Dim Hori = p.SumRebarHori * Common.AutoCad.Unit.Length
            Dim Vert = p.SumRebarVert * Common.AutoCad.Unit.Length

            ' The formulas named "E" and "F" supply the top and bottom strip heights, the last two
            ' positions of GetCadBoxs5.
            Dim SC = CalcFormula(p.GetValue("E"))
            Dim SD = CalcFormula(p.GetValue("F"))

            Dim Boxs = GetCadBoxs5(Point, Length, Thickness, Hori, Vert, SC, SD)
            Point.X += GetWidthByBoxs(Boxs) + 1

            LayerBoxList.Add(New LayerBox(p.Layer, p.Entry, p.Length, Boxs, Nothing))
        Next
        Return LayerBoxList
    End Function

    ''' <summary>
    ''' Returns the horizontal span from the smallest Left to the largest Right: five-box output
    ''' with C = 100, A = 1000 and D = 50 spans 1150. An empty array would give Double.MinValue
    ''' minus Double.MaxValue, which is negative infinity.
    ''' </summary>
    Private Function GetWidthByBoxs(Boxs As BoundingBox2D()) As Double
        Dim MinX As Double = Double.MaxValue
        Dim MaxX As Double = Double.MinValue
        For Each p In Boxs
            If MinX > p.Left Then MinX = p.Left
            If MaxX < p.Right Then MaxX = p.Right
        Next
        Return MaxX - MinX
    End Function

    ''' <summary>
    ''' Dispatches to a layout by number and returns Nothing for any other index. Each builder reads
    ''' its own positions from Values, so too few values raise IndexOutOfRangeException; indexes 3
    ''' and 4 give the layouts without wings.
    ''' </summary>
    Public Function GetCadBoxs(Index As Integer, Point As Point2D, ParamArray Values As Double()) As BoundingBox2D()
        Dim R As BoundingBox2D()
        Select Case Index
            Case 1
                R = GetCadBoxs1(Point, Values)
            Case 2
                R = GetCadBoxs2(Point, Values)
            Case 3
                R = GetCadBoxs3(Point, Values)
            Case 4
                R = GetCadBoxs4(Point, Values)
            Case 5
                R = GetCadBoxs5(Point, Values)
            Case Else
                R = Nothing
        End Select
        Return R
    End Function

    ''' <summary>
    ''' The Icon and View wrappers for each layout differ only in the scale they set and the mode
    ''' they pass.
    ''' </summary>
    Public Sub DrawIcon1(Graphics As Graphics, Point As Point)
        Scale = 1
        Draw1(DrawMode.Icon, Graphics, Point)
    End Sub

    Public Sub DrawView1(Graphics As Graphics, Point As Point)
        SetViewScale()
        Draw1(DrawMode.View, Graphics, Point)
    End Sub

    Public Sub Draw1(Mode As DrawMode, Graphics As Graphics, Point As Point)
        Dim Rectangles = GetRectangles1(Mode, Graphics, Point)

        Draw(Graphics, Rectangles)
    End Sub

    Public Function GetCadBoxs1(Point As Point2D, ParamArray Values As Double()) As BoundingBox2D()
        Return GetCadBoxs1(Point, Values(0), Values(1), Values(2))
    End Function

    ''' <summary>
    ''' Stacks an A by B box directly under Point and an A by C box under that, each row placed at
    ''' the previous Bottom minus its own height.
    ''' </summary>
    Private Function GetCadBoxs1(Point As Point2D, A As Double, B As Double, C As Double) As BoundingBox2D()
        Dim Box1 As New BoundingBox2D(New Point2D(Point.X, Point.Y - B), New SizeD(A, B))
        Dim Box2 As New BoundingBox2D(New Point2D(Box1.Left, Box1.Bottom - C), New SizeD(A, C))
        Return {Box1, Box2}
    End Function

    ''' <summary>
    ''' Screen version of layout 1: two stacked rectangles of equal width, the second below the
    ''' first since screen y grows downward.
    ''' </summary>
    Private Function GetRectangles1(Mode As DrawMode, Graphics As Graphics, Point As Point) As Rectangle()
        Dim wDim As Integer = Windows.Dpi.ConvertDpi(50) * Scale
        Dim hDim As Integer = Windows.Dpi.ConvertDpi(20) * Scale

        Dim W2 As Integer = Windows.Dpi.ConvertDpi(30) * Scale

        Dim rDim1 As New Rectangle(Point.X, Point.Y, wDim, hDim)
        Dim rDim2 As New Rectangle(rDim1.Left, rDim1.Bottom, wDim, W2)

        ' Dimensions sit one half-height outside the edge they measure: above for widths, to the
        ' left for heights.
        If Mode = DrawMode.View Then
            DrawDim(Graphics, New Point(rDim1.Left, rDim1.Top - _DimHeightHalf), New Point(rDim1.Right, rDim1.Top - _DimHeightHalf), "A")
            DrawDim(Graphics, New Point(rDim1.Left - _DimHeightHalf, rDim1.Top), New Point(rDim1.Left - _DimHeightHalf, rDim1.Bottom), "B")
            DrawDim(Graphics, New Point(rDim2.Left - _DimHeightHalf, rDim2.Top), New Point(rDim2.Left - _DimHeightHalf, rDim2.Bottom), "C")
        End If

        Return {rDim1, rDim2}
    End Function

    Public Sub DrawIcon2(Graphics As Graphics, Point As Point)
        Scale = 1
        Draw2(DrawMode.Icon, Graphics, Point)
    End Sub

    Public Sub DrawView2(Graphics As Graphics, Point As Point)
        SetViewScale()
        Draw2(DrawMode.View, Graphics, Point)
    End Sub

    Public Sub Draw2(Mode As DrawMode, Graphics As Graphics, Point As Point)
        Dim Rectangles = GetRectangles2(Mode, Graphics, Point)

        Draw(Graphics, Rectangles)
    End Sub

    Private Function GetCadBoxs2(Point As Point2D, ParamArray Values As Double()) As BoundingBox2D()
        Return GetCadBoxs2(Point, Values(0), Values(1), Values(2), Values(3), Values(4), Values(5), Values(6), Values(7), Values(8), Values(9), Values(10))
    End Function

    ''' <summary>
    ''' Three rows, each placed at the previous row's Bottom minus its height. Rows one and two are
    ''' E high and split A between end pieces J and K: B, A-B-C, C on top and D, A-2D, D below. With
    ''' A = 2000, B = C = 200 and D = 250 the middles are 1600 and 1500. Row three starts after J
    ''' and has pieces of heights G, H and I, the middle one A-2F wide.
    ''' </summary>
    Private Function GetCadBoxs2(Point As Point2D, A As Double, B As Double, C As Double, D As Double, E As Double, F As Double, G As Double, H As Double, I As Double, J As Double, K As Double) As BoundingBox2D()
        Dim Box1 As New BoundingBox2D(New Point2D(Point.X, Point.Y - E), New SizeD(J, E))
        Dim Box2 As New BoundingBox2D(New Point2D(Box1.Right, Box1.Bottom), New SizeD(B, E))
        Dim Box3 As New BoundingBox2D(New Point2D(Box2.Right, Box2.Bottom), New SizeD(A - B - C, E))
        Dim Box4 As New BoundingBox2D(New Point2D(Box3.Right, Box3.Bottom), New SizeD(C, E))
        Dim Box5 As New BoundingBox2D(New Point2D(Box4.Right, Box4.Bottom), New SizeD(K, E))

        Dim Box6 As New BoundingBox2D(New Point2D(Box1.Left, Box1.Bottom - E), New SizeD(J, E))
        Dim Box7 As New BoundingBox2D(New Point2D(Box6.Right, Box6.Bottom), New SizeD(D, E))
        Dim Box8 As New BoundingBox2D(New Point2D(Box7.Right, Box7.Bottom), New SizeD(A - (D * 2), E))
        Dim Box9 As New BoundingBox2D(New Point2D(Box8.Right, Box8.Bottom), New SizeD(D, E))
        Dim Box10 As New BoundingBox2D(New Point2D(Box9.Right, Box9.Bottom), New SizeD(K, E))

        Dim Box11 As New BoundingBox2D(New Point2D(Box7.Left, Box7.Bottom - G), New SizeD(F, G))
        Dim Box12 As New BoundingBox2D(New Point2D(Box11.Right, Box11.Top - H), New SizeD(A - (F * 2), H))
        Dim Box13 As New BoundingBox2D(New Point2D(Box12.Right, Box12.Top - I), New SizeD(F, I))

        Return {Box1, Box2, Box3, Box4, Box5, Box6, Box7, Box8, Box9, Box10, Box11, Box12, Box13}
    End Function

    ''' <summary>
    ''' Screen version of layout 2 with fixed proportions; the labels mark B, C, D and F as
    ''' percentages of A, as the girder code computes them.
    ''' </summary>
    Public Function GetRectangles2(Mode As DrawMode, Graphics As Graphics, Point As Point) As Rectangle()
        '폭합:38 높이합:10
        Dim wDim As Integer = Windows.Dpi.ConvertDpi(38) * Scale
        Dim hDim As Integer = Windows.Dpi.ConvertDpi(10) * Scale

        Dim W2 As Integer = Windows.Dpi.ConvertDpi(15) * Scale

        Dim W5_1 As Integer = Windows.Dpi.ConvertDpi(5) * Scale
        Dim H5_1 As Integer = Windows.Dpi.ConvertDpi(5) * Scale
        Dim W5_2 As Integer = Windows.Dpi.ConvertDpi(12) * Scale
        Dim H5_2 As Integer = Windows.Dpi.ConvertDpi(22) * Scale
        Dim W5_3 As Integer = Windows.Dpi.ConvertDpi(17) * Scale
        Dim H5_3 As Integer = Windows.Dpi.ConvertDpi(20) * Scale

        Dim W6 As Integer = Windows.Dpi.ConvertDpi(6) * Scale
        Dim H6 As Integer = Windows.Dpi.ConvertDpi(6) * Scale

        ' The whole picture starts ConvertDpi(10) below Point, leaving room for the two stacked
        ' width dimensions above the first row.
        Dim rDim1 As New Rectangle(Point.X, Point.Y + Windows.Dpi.ConvertDpi(10), W6, H5_1)
        Dim rDim2 As New Rectangle(rDim1.Right, rDim1.Top, hDim, H5_1)
        Dim rDim3 As New Rectangle(rDim2.Right, rDim2.Top, wDim - hDim - W2, H5_1)
        Dim rDim4 As New Rectangle(rDim3.Right, rDim3.Top, W2, H5_1)
        Dim rDim5 As New Rectangle(rDim4.Right, rDim4.Top, H6, H5_1)

        Dim rDim6 As New Rectangle(rDim1.Left, rDim1.Bottom, W6, H5_1)
        Dim rDim7 As New Rectangle(rDim2.Left, rDim3.Bottom, W5_1, H5_1)
        Dim rDim8 As New Rectangle(rDim7.Right, rDim7.Top, wDim - W5_1 * 2, H5_1)
        Dim rDim9 As New Rectangle(rDim8.Right, rDim8.Top, W5_1, H5_1)
        Dim rDim10 As New Rectangle(rDim5.Left, rDim5.Bottom, H6, H5_1)

        Dim rDim11 As New Rectangle(rDim7.Left, rDim7.Bottom, W5_2, H5_2)
        Dim rDim12 As New Rectangle(rDim11.Right, rDim11.Top, wDim - W5_2 * 2, W5_3)
        Dim rDim13 As New Rectangle(rDim12.Right, rDim12.Top, W5_2, H5_3)


        If Mode = DrawMode.View Then
            DrawDim(Graphics, New Point(rDim1.Left, rDim1.Top - _DimHeightHalf), New Point(rDim1.Right, rDim1.Top - _DimHeightHalf), "J")
            DrawDim(Graphics, New Point(rDim5.Left, rDim5.Top - _DimHeightHalf), New Point(rDim5.Right, rDim5.Top - _DimHeightHalf), "K")

            ' A spans from the left of B to the right of C and is drawn two half-heights up, so it
            ' clears the B and C labels one half-height up.
            DrawDim(Graphics, New Point(rDim2.Left, rDim2.Top - _DimHeightHalf * 2), New Point(rDim4.Right, rDim4.Top - _DimHeightHalf * 2), "A")
            DrawDim(Graphics, New Point(rDim2.Left, rDim2.Top - _DimHeightHalf), New Point(rDim2.Right, rDim2.Top - _DimHeightHalf), "B=A*%")
            DrawDim(Graphics, New Point(rDim4.Left, rDim4.Top - _DimHeightHalf), New Point(rDim4.Right, rDim4.Top - _DimHeightHalf), "C=A*%")
            ' The D lines sit half a half-height above their row, and BoxUp raises their labels by
            ' a further _DimHeightHalf above the line.
            DrawDim(Graphics, New Point(rDim7.Left, rDim7.Top - _DimHeightHalf / 2), New Point(rDim7.Right, rDim7.Top - _DimHeightHalf / 2), "D=A*%", _DimHeightHalf)
            DrawDim(Graphics, New Point(rDim9.Left, rDim9.Top - _DimHeightHalf / 2), New Point(rDim9.Right, rDim9.Top - _DimHeightHalf / 2), "D=A*%", _DimHeightHalf)
            DrawDim(Graphics, New Point(rDim1.Left + _DimHeightHalf, rDim1.Top), New Point(rDim1.Left + _DimHeightHalf, rDim1.Bottom), "E")
            DrawDim(Graphics, New Point(rDim6.Left + _DimHeightHalf, rDim6.Top), New Point(rDim6.Left + _DimHeightHalf, rDim6.Bottom), "E")

            DrawDim(Graphics, New Point(rDim11.Left, rDim11.Bottom + _DimHeightHalf), New Point(rDim11.Right, rDim11.Bottom + _DimHeightHalf), "F=A*%")
            DrawDim(Graphics, New Point(rDim13.Left, rDim13.Bottom + _DimHeightHalf), New Point(rDim13.Right, rDim13.Bottom + _DimHeightHalf), "F=A*%")
            DrawDim(Graphics, New Point(rDim11.Left - _DimHeightHalf, rDim11.Top), New Point(rDim11.Left - _DimHeightHalf, rDim11.Bottom), "G")
            DrawDim(Graphics, New Point(rDim12.Left - _DimHeightHalf, rDim12.Top), New Point(rDim12.Left - _DimHeightHalf, rDim12.Bottom), "H")
            DrawDim(Graphics, New Point(rDim13.Right + _DimHeightHalf, rDim13.Top), New Point(rDim13.Right + _DimHeightHalf, rDim13.Bottom), "I")
        End If

        Return {rDim1, rDim2, rDim3, rDim4, rDim5, rDim6, rDim7, rDim8, rDim9, rDim10, rDim11, rDim12, rDim13}
    End Function

    Public Sub DrawIcon3(Graphics As Graphics, Point As Point)
        Scale = 1
        Draw3(DrawMode.Icon, Graphics, Point)
    End Sub

    Public Sub DrawView3(Graphics As Graphics, Point As Point)
        SetViewScale()
        Draw3(DrawMode.View, Graphics, Point)
    End Sub

    Public Sub Draw3(Mode As DrawMode, Graphics As Graphics, Point As Point)
        Dim Rectangles = GetRectangles3(Mode, Graphics, Point)

        Draw(Graphics, Rectangles)
    End Sub

    ''' <summary>
    ''' Non-wing layout 3 reads Values(2) as both side columns and Values(3) as the middle column. A
    ''' middle row of height E = Values(4) sits between two rows of (Values(1)-Values(4))/2, the
    ''' same arrangement GetCadBoxs3Wing uses.
    ''' </summary>
    Private Function GetCadBoxs3(Point As Point2D, ParamArray Values As Double()) As BoundingBox2D()
        Dim A As Double = Values(2)
        Dim B As Double = Values(3)
        Dim C As Double = Values(2) '퀸스에서 당겨오는거...
        Dim D As Double = (Values(1) - Values(4)) * 0.5
        Dim E As Double = Values(4)
        Dim F As Double = D
        Return GetCadBoxs3or4(Point, A, B, C, D, E, F)
    End Function

    ''' <summary>
    ''' Same as GetCadBoxs3 but also reads wing width G from Values(5) and wing height H from
    ''' Values(6).
    ''' </summary>
    Private Function GetCadBoxs3Wing(Point As Point2D, ParamArray Values As Double()) As BoundingBox2D()
        Dim A As Double = Values(2)
        Dim B As Double = Values(3)
        Dim C As Double = Values(2) '퀸스에서 당겨오는거...
        Dim D As Double = (Values(1) - Values(4)) * 0.5
        Dim E As Double = Values(4)
        Dim F As Double = D
        Dim G As Double = Values(5) '윙입력 있을때만... 여기에 값 삽입
        Dim H As Double = Values(6)
        Return GetCadBoxs3or4Wing(Point, A, B, C, D, E, F, G, H)
    End Function

    ''' <summary>
    ''' Builds a three-by-three grid of column widths A, B, C and row heights D, E, F, the grid's
    ''' top-left at Point.
    ''' </summary>
    Private Function GetCadBoxs3or4(Point As Point2D, A As Double, B As Double, C As Double, D As Double, E As Double, F As Double) As BoundingBox2D()
        Dim Box1 As New BoundingBox2D(New Point2D(Point.X, Point.Y - D), New SizeD(A, D))
        Dim Box2 As New BoundingBox2D(New Point2D(Box1.Right, Box1.Bottom), New SizeD(B, D))
        Dim Box3 As New BoundingBox2D(New Point2D(Box2.Right, Box2.Bottom), New SizeD(C, D))

        Dim Box4 As New BoundingBox2D(New Point2D(Box1.Left, Box1.Bottom - E), New SizeD(A, E))
        Dim Box5 As New BoundingBox2D(New Point2D(Box4.Right, Box4.Bottom), New SizeD(B, E))
        Dim Box6 As New BoundingBox2D(New Point2D(Box5.Right, Box5.Bottom), New SizeD(C, E))

        ' Box7 is offset by F but sized with height D; every caller passes equal D and F, so the
        ' bottom row sits flush with row two.
        Dim Box7 As New BoundingBox2D(New Point2D(Box4.Left, Box4.Bottom - F), New SizeD(A, D))
        Dim Box8 As New BoundingBox2D(New Point2D(Box7.Right, Box7.Bottom), New SizeD(B, D))
        Dim Box9 As New BoundingBox2D(New Point2D(Box8.Right, Box8.Bottom), New SizeD(C, D))

        Return {Box1, Box2, Box3, Box4, Box5, Box6, Box7, Box8, Box9}
    End Function

    ''' <summary>
    ''' Surrounds the nine-box grid with twelve wing boxes and returns all twenty-one, grid first.
    ''' </summary>
    Private Function GetCadBoxs3or4Wing(Point As Point2D, A As Double, B As Double, C As Double, D As Double, E As Double, F As Double, G As Double, H As Double) As BoundingBox2D()
        Dim Boxs = GetCadBoxs3or4(Point, A, B, C, D, E, F)
        Dim Box1 As BoundingBox2D = Boxs(0)
        Dim Box2 As BoundingBox2D = Boxs(1)
        Dim Box3 As BoundingBox2D = Boxs(2)
        Dim Box4 As BoundingBox2D = Boxs(3)
        Dim Box5 As BoundingBox2D = Boxs(4)
        Dim Box6 As BoundingBox2D = Boxs(5)
        Dim Box7 As BoundingBox2D = Boxs(6)
        Dim Box8 As BoundingBox2D = Boxs(7)
        Dim Box9 As BoundingBox2D = Boxs(8)

        ' Side wings: a G-wide box left of each row's first column and right of each row's last,
        ' matching that row's height.
        Dim Box10 As New BoundingBox2D(New Point2D(Box1.Left - G, Box1.Bottom), New SizeD(G, Box1.Height))
        Dim Box11 As New BoundingBox2D(New Point2D(Box4.Left - G, Box4.Bottom), New SizeD(G, Box4.Height))
        Dim Box12 As New BoundingBox2D(New Point2D(Box7.Left - G, Box7.Bottom), New SizeD(G, Box7.Height))
        Dim Box13 As New BoundingBox2D(New Point2D(Box3.Right, Box3.Bottom), New SizeD(G, Box3.Height))
        Dim Box14 As New BoundingBox2D(New Point2D(Box6.Right, Box6.Bottom), New SizeD(G, Box6.Height))
        Dim Box15 As New BoundingBox2D(New Point2D(Box9.Right, Box9.Bottom), New SizeD(G, Box9.Height))

        ' Top and bottom wings: an H-high box above each top-row column and below each bottom-row
        ' column, matching its width.
        Dim Box16 As New BoundingBox2D(New Point2D(Box1.Left, Box1.Top), New SizeD(Box1.Width, H))
        Dim Box17 As New BoundingBox2D(New Point2D(Box2.Left, Box2.Top), New SizeD(Box2.Width, H))
        Dim Box18 As New BoundingBox2D(New Point2D(Box3.Left, Box3.Top), New SizeD(Box3.Width, H))
        Dim Box19 As New BoundingBox2D(New Point2D(Box7.Left, Box7.Bottom - H), New SizeD(Box7.Width, H))
        Dim Box20 As New BoundingBox2D(New Point2D(Box8.Left, Box8.Bottom - H), New SizeD(Box8.Width, H))
        Dim Box21 As New BoundingBox2D(New Point2D(Box9.Left, Box9.Bottom - H), New SizeD(Box9.Width, H))

        Boxs = {Box1, Box2, Box3, Box4, Box5, Box6, Box7, Box8, Box9,
            Box10, Box11, Box12, Box13, Box14, Box15, Box16, Box17, Box18, Box19, Box20, Box21}

        ' Left wings start G left of Point, so any non-zero G moves every box right by G, putting
        ' the left wings at Point.X. With A = 4 and G = 1 the boxes span 6, and the next element
        ' starts 7 to the right.
        If Not G = 0 Then
            For Each p In Boxs
                p.Move(G, 0)
            Next
        End If

        Return Boxs
    End Function

    ''' <summary>
    ''' Screen version of layout 3: a wSum by hSum outline with four corner blocks a quarter of the
    ''' width wide and half the width high. A middle block half the width wide and hSum-wSum high
    ''' echoes the C = A/4, D = A/2 and E = B-A labels.
    ''' </summary>
    Public Function GetRectangles3(Mode As DrawMode, Graphics As Graphics, Point As Point) As Rectangle()
        Dim wSum As Integer = Windows.Dpi.ConvertDpi(32) * Scale
        Dim hSum As Integer = Windows.Dpi.ConvertDpi(50) * Scale
        Dim w25 As Integer = wSum * 0.25
        Dim w50 As Integer = wSum * 0.5
        Dim h15 As Integer = hSum - wSum

        ' The picture is wSum wide but centred in a cell hSum wide, so it is offset by half the
        ' difference: in unconverted units (50-32)/2 = 9.
        Dim PX As Integer = Point.X + ((hSum - wSum) * 0.5)
        Dim PY As Integer = Point.Y
        Dim rDim10 As New Rectangle(PX, PY, wSum, hSum)
        ' (hSum-h15)/2 equals wSum/2, so with 32 and 50 the corners are 8 by 16 and the middle 16
        ' by 18, stacking back to 50.
        Dim rDim11 As New Rectangle(PX, PY, w25, (hSum - h15) * 0.5)
        Dim rDim12 As New Rectangle(rDim11.Right + w50, PY, w25, (hSum - h15) * 0.5)
        Dim rDim13 As New Rectangle(rDim11.Right, rDim11.Bottom, w50, h15)
        Dim rDim14 As New Rectangle(PX, rDim13.Bottom, w25, (hSum - h15) * 0.5)
        Dim rDim15 As New Rectangle(rDim13.Right, rDim13.Bottom, w25, (hSum - h15) * 0.5)

        If Mode = DrawMode.View Then
            DrawDim(Graphics, New Point(rDim10.Left, rDim10.Top - (_DimHeightHalf * 2)), New Point(rDim10.Right, rDim10.Top - (_DimHeightHalf * 2)), "A")
            DrawDim(Graphics, New Point(rDim10.Left - _DimHeightHalf, rDim10.Top), New Point(rDim10.Left - _DimHeightHalf, rDim10.Bottom), "B")

            DrawDim(Graphics, New Point(rDim11.Left, rDim11.Top - _DimHeightHalf), New Point(rDim11.Right, rDim11.Top - _DimHeightHalf), "C=A/4")
            DrawDim(Graphics, New Point(rDim12.Left, rDim12.Top - _DimHeightHalf), New Point(rDim12.Right, rDim12.Top - _DimHeightHalf), "C=A/4")

            DrawDim(Graphics, New Point(rDim13.Left, rDim13.Top - _DimHeightHalf), New Point(rDim13.Right, rDim13.Top - _DimHeightHalf), "D=A/2")
            DrawDim(Graphics, New Point(rDim13.Left - _DimHeightHalf, rDim13.Top), New Point(rDim13.Left - _DimHeightHalf, rDim13.Bottom), "E=B-A")
        End If

        Return {rDim10, rDim11, rDim12, rDim13, rDim14, rDim15}
    End Function

    Public Sub DrawIcon4(Graphics As Graphics, Point As Point)
        Scale = 1
        Draw4(DrawMode.Icon, Graphics, Point)
    End Sub

    Public Sub DrawView4(Graphics As Graphics, Point As Point)
        SetViewScale()
        Draw4(DrawMode.View, Graphics, Point)
    End Sub

    Public Sub Draw4(Mode As DrawMode, Graphics As Graphics, Point As Point)
        Dim Rectangles = GetRectangles4(Mode, Graphics, Point)

        Draw(Graphics, Rectangles)
    End Sub

    ''' <summary>
    ''' Non-wing layout 4: side columns and the top and bottom rows are all Values(2); the middle
    ''' column is Values(0) minus twice that, and the middle row Values(1) minus twice that.
    ''' </summary>
    Private Function GetCadBoxs4(Point As Point2D, ParamArray Values As Double()) As BoundingBox2D()
        Dim A As Double = Values(2)
        Dim B As Double = Values(0) - (Values(2) * 2)
        Dim C As Double = Values(2)
        Dim D As Double = Values(2)
        Dim E As Double = Values(1) - (Values(2) * 2)
        Dim F As Double = Values(2)
        Return GetCadBoxs3or4(Point, A, B, C, D, E, F)
    End Function

    Private Function GetCadBoxs4Wing(Point As Point2D, ParamArray Values As Double()) As BoundingBox2D()
        Dim A As Double = Values(2)
        Dim B As Double = Values(0) - (Values(2) * 2)
        Dim C As Double = Values(2)
        Dim D As Double = Values(2)
        Dim E As Double = Values(1) - (Values(2) * 2)
        Dim F As Double = Values(2)
        Return GetCadBoxs3or4Wing(Point, A, B, C, D, E, F, Values(3), Values(4))
    End Function

    ''' <summary>
    ''' Screen version of layout 4: square quarter-width corners around a middle block; with 40 by
    ''' 50 in unconverted units the corners are 10 by 10 and the middle 20 by 30.
    ''' </summary>
    Public Function GetRectangles4(Mode As DrawMode, Graphics As Graphics, Point As Point) As Rectangle()
        '40 50
        Dim wSum As Integer = Windows.Dpi.ConvertDpi(40) * Scale
        Dim hSum As Integer = Windows.Dpi.ConvertDpi(50) * Scale
        Dim w25 As Integer = wSum * 0.25

        Dim PX As Integer = Point.X + ((hSum - wSum) * 0.5)
        Dim PY As Integer = Point.Y
        Dim rDim10 As New Rectangle(PX, PY, wSum, hSum) '전체
        Dim rDim11 As New Rectangle(PX, PY, w25, w25)
        Dim rDim12 As New Rectangle(PX + wSum - w25, PY, w25, w25)
        Dim rDim13 As New Rectangle(rDim11.Right, rDim11.Bottom, wSum - (w25 * 2), hSum - (w25 * 2))
        Dim rDim14 As New Rectangle(PX, rDim13.Bottom, w25, w25)
        Dim rDim15 As New Rectangle(rDim13.Right, rDim13.Bottom, w25, w25)

        If Mode = DrawMode.View Then
            DrawDim(Graphics, New Point(rDim10.Left, rDim10.Top - (_DimHeightHalf * 2)), New Point(rDim10.Right, rDim10.Top - (_DimHeightHalf * 2)), "A")
            DrawDim(Graphics, New Point(rDim10.Left - (_DimHeightHalf * 2), rDim10.Top), New Point(rDim10.Left - (_DimHeightHalf * 2), rDim10.Bottom), "B")
            DrawDim(Graphics, New Point(rDim11.Left, rDim11.Top - _DimHeightHalf), New Point(rDim11.Right, rDim11.Top - _DimHeightHalf), "C=A/4")
            DrawDim(Graphics, New Point(rDim11.Left - _DimHeightHalf, rDim11.Top), New Point(rDim11.Left - _DimHeightHalf, rDim11.Bottom), "C=A/4")
        End If

        Return {rDim10, rDim11, rDim12, rDim13, rDim14, rDim15}
    End Function

    Public Sub DrawIcon5(Graphics As Graphics, Point As Point)
        Scale = 1
        Draw5(DrawMode.Icon, Graphics, Point)
    End Sub

    Public Sub DrawView5(Graphics As Graphics, Point As Point)
        SetViewScale()
        Draw5(DrawMode.View, Graphics, Point)
    End Sub

    Public Sub Draw5(Mode As DrawMode, Graphics As Graphics, Point As Point)
        Dim Rectangles = GetRectangles5(Mode, Graphics, Point)

        Draw(Graphics, Rectangles)
    End Sub

    Private Function GetCadBoxs5(Point As Point2D, ParamArray Values As Double()) As BoundingBox2D()
        Return GetCadBoxs5(Point, Values(0), Values(1), Values(2), Values(3), Values(4), Values(5))
    End Function

    ''' <summary>
    ''' Places an A by B core under Point, with a C-wide strip on its left, a D-wide strip on its
    ''' right, an E-high strip on top and an F-high strip below. The side strips share the core's
    ''' height and the top and bottom strips its width.
    ''' </summary>
    Private Function GetCadBoxs5(Point As Point2D, A As Double, B As Double, C As Double, D As Double, E As Double, F As Double) As BoundingBox2D()
        Dim Box1 As New BoundingBox2D(New Point2D(Point.X, Point.Y - B), New SizeD(A, B))
        Dim Box2 As New BoundingBox2D(New Point2D(Box1.Left - C, Box1.Bottom), New SizeD(C, B))
        Dim Box3 As New BoundingBox2D(New Point2D(Box1.Right, Box2.Bottom), New SizeD(D, B))
        Dim Box4 As New BoundingBox2D(New Point2D(Box1.Left, Box1.Top), New SizeD(A, E))
        Dim Box5 As New BoundingBox2D(New Point2D(Box1.Left, Box1.Bottom - F), New SizeD(A, F))

        ' The left strip begins C left of Point, so a positive C shifts all five boxes right by C.
        ' With Point.X = 0 and C = 100 the strip moves from -100..0 to 0..100 and the core starts
        ' at 100.
        If C > 0 Then
            Box1.Move(C, 0)
            Box2.Move(C, 0)
            Box3.Move(C, 0)
            Box4.Move(C, 0)
            Box5.Move(C, 0)
        End If

        Return {Box1, Box2, Box3, Box4, Box5}
    End Function

    ''' <summary>
    ''' Screen version of layout 5, labelled with the same letters as GetCadBoxs5's parameters.
    ''' </summary>
    Public Function GetRectangles5(Mode As DrawMode, Graphics As Graphics, Point As Point) As Rectangle()
        '30 30
        Dim w30 As Integer = Windows.Dpi.ConvertDpi(30) * Scale
        Dim h30 As Integer = Windows.Dpi.ConvertDpi(30) * Scale
        '10
        Dim w10 As Integer = Windows.Dpi.ConvertDpi(10) * Scale
        Dim w10_2 As Integer = Windows.Dpi.ConvertDpi(10) * Scale
        Dim h7 As Integer = Windows.Dpi.ConvertDpi(7) * Scale
        '7
        Dim h7_2 As Integer = Windows.Dpi.ConvertDpi(7) * Scale
        '가운데
        Dim sx As Integer = Point.X + ((Windows.Dpi.ConvertDpi(50) * Scale - w30) * 0.5)
        ' sx centres the 30-wide core in a 50-wide cell, and sy lowers it by 10 so the 7-high top
        ' strip still sits below Point, all in unconverted units before scaling.
        Dim sy As Integer = Point.Y + (Windows.Dpi.ConvertDpi(10) * Scale)

        Dim rDim20 As New Rectangle(sx, sy, w30, h30)
        Dim rDim21 As New Rectangle(sx - w10, rDim20.Top, w10, h30) '중단
        Dim rDim22 As New Rectangle(rDim20.Right, sy, w10_2, h30)
        Dim rDim23 As New Rectangle(sx, sy - h7, w30, h7)
        Dim rDim24 As New Rectangle(rDim20.Left, rDim20.Bottom, w30, h7_2)

        If Mode = DrawMode.View Then
            DrawDim(Graphics, New Point(rDim23.Left, rDim23.Top - _DimHeightHalf), New Point(rDim23.Right, rDim23.Top - _DimHeightHalf), "A")
            DrawDim(Graphics, New Point(rDim21.Left - _DimHeightHalf, rDim21.Top), New Point(rDim21.Left - _DimHeightHalf, rDim21.Bottom), "B")

            DrawDim(Graphics, New Point(rDim21.Left, rDim21.Top + _DimHeightHalf), New Point(rDim21.Right, rDim21.Top + _DimHeightHalf), "C")
            DrawDim(Graphics, New Point(rDim22.Left, rDim22.Top - _DimHeightHalf), New Point(rDim22.Right, rDim22.Top - _DimHeightHalf), "D")

            DrawDim(Graphics, New Point(rDim23.Left - _DimHeightHalf, rDim23.Top), New Point(rDim23.Left - _DimHeightHalf, rDim23.Bottom), "E")
            DrawDim(Graphics, New Point(rDim24.Left - _DimHeightHalf, rDim24.Top), New Point(rDim24.Left - _DimHeightHalf, rDim24.Bottom), "F")
        End If

        Return {rDim20, rDim21, rDim22, rDim23, rDim24}
    End Function

#Region "Method"
    ''' <summary>
    ''' Delegates to Windows.Dpi.ConvertDpi; GetEmSize reaches it through this.
    ''' </summary>
    Private Function ConvertDpi(Value As Integer) As Integer
        Return Windows.Dpi.ConvertDpi(Value)
    End Function

    ''' <summary>
    ''' Draws a dashed line between the points, a perpendicular tick at each end, and the text
    ''' centred on the line's midpoint over a filled gray box; BoxUp lifts the label by that many
    ''' pixels.
    ''' </summary>
    Private Sub DrawDim(Graphics As Graphics, StartPoint As Point, EndPoint As Point, Text As String, Optional BoxUp As Integer = 0)
        Graphics.DrawLine(_DimPen, StartPoint, EndPoint)

        Dim rPoints As Point() = GetRightAngle4Point(StartPoint, EndPoint)
        Graphics.DrawLine(_DimPen, rPoints(0), rPoints(1))
        Graphics.DrawLine(_DimPen, rPoints(2), rPoints(3))

        ' The label box is sized from the measured string, so its centre matches the line's
        ' midpoint until BoxUp is applied.
        Dim stSize As SizeF = Graphics.MeasureString(Text, _Font, New Point(0, 0), StringFormat.GenericDefault)
        Dim lPoint As PointF = GetLineOnCenter(StartPoint, EndPoint)
        Dim dPoint As PointF = New PointF(lPoint.X - (stSize.Width / 2), lPoint.Y - (stSize.Height / 2))
        dPoint.Y -= BoxUp
        Dim rText As New RectangleF(dPoint, New Size(stSize.Width, stSize.Height))
        Graphics.FillRectangle(_DimBoxBrush, rText)
        Graphics.DrawString(Text, _Font, _DimFontBrush, dPoint)
    End Sub

    ''' <summary>
    ''' Scales a font size by 96/72, points to pixels at 96 per inch: a converted value of 12 gives
    ''' 16. The Single argument becomes an Integer on its way into ConvertDpi.
    ''' </summary>
    Private Function GetEmSize(FontSize As Single) As Integer
        Return 96 * ConvertDpi(FontSize) / 72
    End Function

    ''' <summary>
    ''' Returns two ticks as point pairs {drwS, dstS} and {drwE, dstE}, each 2*_DimHeightHalf long
    ''' and centred on its end point. For a left-to-right line GetAngle gives 90. The first move
    ''' then uses 180 and goes up half a height, and the second uses 0 and goes down a full height.
    ''' </summary>
    Private Function GetRightAngle4Point(StartPoint As Point, EndPoint As Point) As Point()
        Dim Angle As Double = (GetAngle(StartPoint, EndPoint) + 90) Mod 360
        Dim dstS As Point = GetMovePoint(StartPoint, Angle, _DimHeightHalf)
        Dim dstE As Point = GetMovePoint(EndPoint, Angle, _DimHeightHalf)
        Angle = (Angle + 180) Mod 360
        Dim drwS As Point = GetMovePoint(dstS, Angle, _DimHeightHalf * 2)
        Dim drwE As Point = GetMovePoint(dstE, Angle, _DimHeightHalf * 2)

        Return {drwS, dstS, drwE, dstE}
    End Function

    ''' <summary>
    ''' 대상 시작점에서 종료점까지의 각도.
    ''' </summary>
    ''' <param name="StartPoint">시작점</param>
    ''' <param name="EndPoint">종료점</param>
    ''' <returns>30, 90.5, 120 와 같은 형태의 각도값</returns>
    Public Function GetAngle(StartPoint As Point, EndPoint As Point) As Double
        ' The angle is measured from the +Y direction toward +X, the convention GetMovePoint uses:
        ' (0,0) to (10,0) gives 90, to (0,10) gives 0, to (-10,0) gives 270.
        Dim dx As Integer = EndPoint.X - StartPoint.X
        Dim dy As Integer = EndPoint.Y - StartPoint.Y
        Dim pi2 As Double = Math.PI * 2
        ' Atan2 takes dx first, which sets that convention; adding 2π and taking Mod 2π brings
        ' negative angles into the range 0 to 360.
        Return ((Math.Atan2(dx, dy) + pi2) Mod pi2) * 180 / Math.PI
    End Function

    ''' <summary>
    ''' 시작점으로부터의 이동한 좌표
    ''' </summary>
    ''' <param name="StartPoint">시작점</param>
    ''' <param name="Degree">회전각</param>
    ''' <param name="Distance">거리</param>
    Public Function GetMovePoint(StartPoint As Point, Degree As Double, Distance As Double) As Point
        ' Moves Distance along Degree in GetAngle's convention, sine on X and cosine on Y,
        ' rounding each coordinate to four decimals.
        Dim radian As Double = GetRadianFromDegree(Degree)
        Dim mx As Double = Math.Round((StartPoint.X + (Math.Sin(radian) * Distance)), 4, MidpointRounding.AwayFromZero)
        Dim my As Double = Math.Round((StartPoint.Y + (Math.Cos(radian) * Distance)), 4, MidpointRounding.AwayFromZero)
        ' The Integer Point constructor receives the Doubles through Visual Basic's implicit
        ' conversion, which rounds to the nearest integer, with ties going to the even one.
        Return New Point(mx, my)
    End Function

    Public Function GetRadianFromDegree(Degree As Double) As Double
        Return Degree * (Math.PI / 180)
    End Function

    ''' <summary>
    ''' Midpoint of the segment; DrawDim's Point arguments widen to PointF implicitly.
    ''' </summary>
    Public Function GetLineOnCenter(sMinPoint As PointF, sMaxPoint As PointF) As PointF
        Return New PointF(sMinPoint.X + ((sMaxPoint.X - sMinPoint.X) / 2), sMinPoint.Y + ((sMaxPoint.Y - sMinPoint.Y) / 2))
    End Function
#End Region
End Class
End Namespace
