''' <summary>
''' Draws small schematic icons (cyan square, circle or open-arc terminals joined by yellow or red
''' lines) on one reused 32x32 canvas and copies each onto a designer-made button, then gives every
''' control named "btn" plus digits a tooltip and a click that sends "QA" plus those digits to the
''' active AutoCAD document. The constructor runs InitializeComponent, then Init, which sets the
''' three shared anchor points before psMakeImage reads them. psMakeImage keeps a single Graphics
''' whose rotation builds up from one icon to the next, so the order of the drawing blocks fixes
''' each icon's orientation.
''' </summary>
Friend Class uIconElectric
    ''' <summary>
    ''' Drawing uses these 32x32 logical units; the bitmap is sized through the DPI helper and the
    ''' Graphics scaled by the same factor, so the coordinates below stay in logical units.
    ''' </summary>
    Private Const _IMAGE_WIDTH As Integer = 32    ' 이미지 가로길이 
    Private Const _IMAGE_HEIGHT As Integer = 32   ' 이미지 세로길이 
    ''' <summary>
    ''' Inset of the end anchors from the left and right edges, and of the corner terminals from
    ''' every edge in the four-terminal icons.
    ''' </summary>
    Private Const _ITEM_LEN As Integer = 6        ' 블록길이
    ''' <summary>
    ''' Half-size of each terminal symbol, so each square, circle or arc fits a 6x6 box centred on
    ''' its anchor.
    ''' </summary>
    Private Const _ARC_LEN As Integer = 3         ' 호 반지름 길이

    ''' <summary>
    ''' Set by Init and read by psMakeImage, so Init must assign them before drawing starts.
    ''' </summary>
    Private _LeftPoint As Point
    Private _MiddlePoint As Point
    Private _RightPoint As Point

    Private _ButtonBackColor As Color = Color.FromArgb(33, 40, 48)

    Public Sub New()

        MyBase.New()
        ' InitializeComponent must run first because Init reaches the designer-made buttons and
        ' the tooltip component.
        Call Me.InitializeComponent()
        Call Me.Init()

    End Sub

    Private Sub Init()
        '' Left Point Setting
        _LeftPoint = New Point(_ITEM_LEN, (_IMAGE_HEIGHT / 2) - 1)
        '' Middle Point Setting
        _MiddlePoint = New Point(_IMAGE_WIDTH / 2, (_IMAGE_HEIGHT / 2) - 1)
        '' Right Point Setting
        _RightPoint = New Point(_IMAGE_WIDTH - _ITEM_LEN, (_IMAGE_HEIGHT / 2) - 1)

        '' Make Image and Add Button
        Call psMakeImage()

        '' Add Tooltip
        For Each c As Control In Me.Controls
            ' A bare "btn" is skipped; for "btn159" the suffix "159" passes IsNumeric and the
            ' tooltip text is looked up under "QA159".
            If c.Name.Length >= 4 Then
                If (c.Name.StartsWith("btn") = True) AndAlso IsNumeric(c.Name.Remove(0, 3)) = True Then
                    Dim qaint As Integer = CInt(c.Name.Remove(0, 3))
                    Me.tt.SetToolTip(c, RalriLia.RalriLiaGlobal.gQACommands.GetCommandText("QA" & qaint))
                    ' Every matching control shares this handler, which rebuilds the command from
                    ' the control's name at click time.
                    AddHandler c.Click, AddressOf btnClick
                End If
            End If
        Next
    End Sub

    Private Sub btnClick(sender As Object, e As EventArgs)
        Dim btnName As String = CType(sender, Button).Name
        ' Stripping "btn" and prefixing "QA" turns btn176 into "QA176".
        Dim strCommand As String = "QA" & btnName.Remove(0, 3)
        If Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument Is Nothing Then Return
        ' The trailing line feed submits the command as if typed; the flags activate the document,
        ' skip wrapping up an inactive one, and echo the command.
        Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.Document.SendStringToExecute(strCommand & vbLf, True, False, True)
    End Sub

    Private Sub psMakeImage()

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '' BitMap Setting
        Dim bm As New Bitmap(Common.Windows.Dpi.ConvertDpi(_IMAGE_WIDTH), Common.Windows.Dpi.ConvertDpi(_IMAGE_HEIGHT))
        ' Each icon clears the shared canvas, draws, then copies it into a new Bitmap, so clearing
        ' for the next icon leaves earlier button images intact.
        Dim g As Graphics = Graphics.FromImage(bm)
        g.ScaleTransform(Common.Windows.Dpi.Scale, Common.Windows.Dpi.Scale)
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        '' Draw Button1
        Dim block1 As Point
        Dim block2 As Point
        Dim block3 As Point ''신규 추가
        Dim block4 As Point ''신규 추가   
        ' A width of 0 makes GDI+ draw a one-pixel line whatever the scale transform.
        Dim Myline As New Pen(Color.Yellow, 0)
        g.Clear(_ButtonBackColor)
        Call DrawBothBlock(g)
        ' btn159: squares at (6,15) and (26,15) joined by a straight line.
        g.DrawLine(Myline, _LeftPoint, _RightPoint)
        Me.btn159.Image = New Bitmap(bm)
        Me.btn159.Text = ""

        '' Draw Button2
        block1 = New Point(_LeftPoint.X, _LeftPoint.Y + 4)
        block2 = New Point(_RightPoint.X, _RightPoint.Y + 4)

        g.Clear(_ButtonBackColor)
        DrawBlock(g, block1)
        DrawBlock(g, block2)
        g.DrawLine(Myline, block1, New Point(block1.X, block1.Y - 6))
        ' This 6x6 box at (6,11) has centre (9,14); sweeping 180 to 270 degrees bends from (6,14)
        ' to (9,11), the next line runs along y=11 to (23,11), and the right arc turns down to
        ' (26,14).
        g.DrawArc(Myline, New Rectangle(New Point(block1.X, block1.Y - 8), New Size(6, 6)), 180, 90)
        g.DrawLine(Myline, New Point(block1.X + 3, block1.Y - 8), New Point(block2.X - 3, block2.Y - 8))
        g.DrawArc(Myline, New Rectangle(New Point(block2.X - 6, block2.Y - 8), New Size(6, 6)), 270, 90)
        g.DrawLine(Myline, New Point(block2.X, block1.Y - 6), block2)
        Me.btn176.Image = New Bitmap(bm)
        Me.btn176.Text = ""

        '' Draw Button3
        g.TranslateTransform(_IMAGE_WIDTH, 0)
        g.RotateTransform(90)

        ' Same bridge geometry as btn176; only the accumulated rotation changes how it appears.
        block1 = New Point(_LeftPoint.X, _LeftPoint.Y + 4)
        block2 = New Point(_RightPoint.X, _RightPoint.Y + 4)
        g.Clear(_ButtonBackColor)
        DrawBlock(g, block1)
        DrawBlock(g, block2)

        g.DrawLine(Myline, block1, New Point(block1.X, block1.Y - 6))
        g.DrawArc(Myline, New Rectangle(New Point(block1.X, block1.Y - 8), New Size(6, 6)), 180, 90)
        g.DrawLine(Myline, New Point(block1.X + 3, block1.Y - 8), New Point(block2.X - 3, block2.Y - 8))
        g.DrawArc(Myline, New Rectangle(New Point(block2.X - 6, block2.Y - 8), New Size(6, 6)), 270, 90)
        g.DrawLine(Myline, New Point(block2.X, block1.Y - 6), block2)
        Me.btn179.Image = New Bitmap(bm)
        Me.btn179.Text = ""

        '' Draw Button4
        g.TranslateTransform(_IMAGE_WIDTH, 0)
        g.RotateTransform(90)
        block1 = New Point(_LeftPoint.X, _LeftPoint.Y + 4)
        block2 = New Point(_RightPoint.X, _RightPoint.Y + 4)
        g.Clear(_ButtonBackColor)
        DrawBlock(g, block1)
        DrawBlock(g, block2)

        g.DrawLine(Myline, block1, New Point(block1.X, block1.Y - 6))
        g.DrawArc(Myline, New Rectangle(New Point(block1.X, block1.Y - 8), New Size(6, 6)), 180, 90)
        g.DrawLine(Myline, New Point(block1.X + 3, block1.Y - 8), New Point(block2.X - 3, block2.Y - 8))
        g.DrawArc(Myline, New Rectangle(New Point(block2.X - 6, block2.Y - 8), New Size(6, 6)), 270, 90)
        g.DrawLine(Myline, New Point(block2.X, block1.Y - 6), block2)
        Me.btn177.Image = New Bitmap(bm)
        Me.btn177.Text = ""

        '' Draw Button4
        g.TranslateTransform(_IMAGE_WIDTH, 0)
        g.RotateTransform(90)
        block1 = New Point(_LeftPoint.X, _LeftPoint.Y + 4)
        block2 = New Point(_RightPoint.X, _RightPoint.Y + 4)
        g.Clear(_ButtonBackColor)
        DrawBlock(g, block1)
        DrawBlock(g, block2)

        g.DrawLine(Myline, block1, New Point(block1.X, block1.Y - 6))
        g.DrawArc(Myline, New Rectangle(New Point(block1.X, block1.Y - 8), New Size(6, 6)), 180, 90)
        g.DrawLine(Myline, New Point(block1.X + 3, block1.Y - 8), New Point(block2.X - 3, block2.Y - 8))
        g.DrawArc(Myline, New Rectangle(New Point(block2.X - 6, block2.Y - 8), New Size(6, 6)), 270, 90)
        g.DrawLine(Myline, New Point(block2.X, block1.Y - 6), block2)
        Me.btn178.Image = New Bitmap(bm)
        Me.btn178.Text = ""

        '' Draw Button5 
        block1 = New Point(_ITEM_LEN, _ITEM_LEN)
        block2 = New Point(_IMAGE_WIDTH - _ITEM_LEN, _ITEM_LEN)
        block3 = New Point(_ITEM_LEN, _IMAGE_HEIGHT - _ITEM_LEN)
        block4 = New Point(_IMAGE_WIDTH - _ITEM_LEN, _IMAGE_HEIGHT - _ITEM_LEN)
        Dim block5 As New Point(_IMAGE_WIDTH / 2, _IMAGE_HEIGHT / 2)

        g.Clear(_ButtonBackColor)
        DrawBlock(g, block1)
        DrawBlock(g, block2)
        DrawBlock(g, block3)
        DrawBlock(g, block4)
        DrawBlock(g, block5)
        ' Each vertical stops 3 short of the centre row, at y=13 or y=19, where an arc takes over.
        g.DrawLine(Myline, block1, New Point(block1.X, block5.Y - (_ITEM_LEN / 2)))
        g.DrawLine(Myline, block2, New Point(block2.X, block5.Y - (_ITEM_LEN / 2)))
        g.DrawLine(Myline, block3, New Point(block3.X, block5.Y + (_ITEM_LEN / 2)))
        g.DrawLine(Myline, block4, New Point(block4.X, block5.Y + (_ITEM_LEN / 2)))
        g.DrawLine(Myline, New Point(block1.X + 3, block5.Y), New Point(block2.X - 3, block5.Y))
        ' The four arcs, centred at (9,13), (9,19), (23,13) and (23,19), each bend one vertical
        ' into the horizontal at y=16 that runs from x=9 to x=23.
        g.DrawArc(Myline, New Rectangle(New Point(block1.X, block5.Y - 6), New Size(6, 6)), 90, 90)
        g.DrawArc(Myline, New Rectangle(New Point(block1.X, block5.Y), New Size(6, 6)), 180, 90)
        g.DrawArc(Myline, New Rectangle(New Point(block2.X - 6, block5.Y - 6), New Size(6, 6)), 0, 90)
        g.DrawArc(Myline, New Rectangle(New Point(block2.X - 6, block5.Y), New Size(6, 6)), 270, 90)
        Me.btn160.Image = New Bitmap(bm)
        Me.btn160.Text = ""

        '' Draw Button6
        g.TranslateTransform(_IMAGE_WIDTH, 0)
        g.RotateTransform(90)

        block1 = New Point(_ITEM_LEN, _ITEM_LEN)
        block2 = New Point(_IMAGE_WIDTH - _ITEM_LEN, _ITEM_LEN)
        block3 = New Point(_ITEM_LEN, _IMAGE_HEIGHT - _ITEM_LEN)
        block4 = New Point(_IMAGE_WIDTH - _ITEM_LEN, _IMAGE_HEIGHT - _ITEM_LEN)
        block5 = New Point(_IMAGE_WIDTH / 2, _IMAGE_HEIGHT / 2)
        g.Clear(_ButtonBackColor)
        DrawBlock(g, block1)
        DrawBlock(g, block2)
        DrawBlock(g, block3)
        DrawBlock(g, block4)
        DrawBlock(g, block5)

        g.DrawLine(Myline, block1, New Point(block1.X, block5.Y - (_ITEM_LEN / 2)))
        g.DrawLine(Myline, block2, New Point(block2.X, block5.Y - (_ITEM_LEN / 2)))
        g.DrawLine(Myline, block3, New Point(block3.X, block5.Y + (_ITEM_LEN / 2)))
        g.DrawLine(Myline, block4, New Point(block4.X, block5.Y + (_ITEM_LEN / 2)))
        g.DrawLine(Myline, New Point(block1.X + 3, block5.Y), New Point(block2.X - 3, block5.Y))
        g.DrawArc(Myline, New Rectangle(New Point(block1.X, block5.Y - 6), New Size(6, 6)), 90, 90)
        g.DrawArc(Myline, New Rectangle(New Point(block1.X, block5.Y), New Size(6, 6)), 180, 90)
        g.DrawArc(Myline, New Rectangle(New Point(block2.X - 6, block5.Y - 6), New Size(6, 6)), 0, 90)
        g.DrawArc(Myline, New Rectangle(New Point(block2.X - 6, block5.Y), New Size(6, 6)), 270, 90)

        Me.btn161.Image = New Bitmap(bm)
        Me.btn161.Text = ""

        '' Draw Button7, 8 
        Myline.Color = Color.Red
        block1 = _LeftPoint
        block2 = _MiddlePoint
        block3 = _RightPoint
        g.Clear(_ButtonBackColor)
        DrawBlock(g, block1)
        ' Square, open arc and circle sit on the left, middle and right anchors, and one red line
        ' crosses all three.
        DrawArc(g, block2)
        DrawCircle(g, block3)

        g.DrawLine(Myline, _LeftPoint, _RightPoint)
        Me.btn215.Image = New Bitmap(bm)
        Me.btn215.Text = ""

        ' The buttons hold their own copies, so the canvas, Graphics and pen are released here.
        g.Dispose()
        bm.Dispose()
        Myline.Dispose()

    End Sub
    ''' <summary>
    ''' Draws squares on both end anchors; btn159 uses it.
    ''' </summary>
    Private Sub DrawBothBlock(ByVal g As Graphics)
        Call DrawBlock(g, _LeftPoint)
        Call DrawBlock(g, _RightPoint)
    End Sub
    Private Sub DrawBlock(ByVal g As Graphics, ByVal Point As Point)
        ' Each terminal helper creates its own cyan pen and disposes it after one shape.
        Dim ArcLine As New Pen(Color.Cyan)
        ' For the anchor (6,15) this is the box from (3,12) to (9,18).
        Dim ArcRect As Rectangle = New Rectangle(Point.X - _ARC_LEN, Point.Y - _ARC_LEN, _ARC_LEN * 2, _ARC_LEN * 2)
        g.DrawRectangle(ArcLine, ArcRect)
        ArcLine.Dispose()
    End Sub
    Private Sub DrawCircle(ByVal g As Graphics, ByVal Point As Point)
        Dim ArcLine As New Pen(Color.Cyan)
        Dim ArcRect As Rectangle = New Rectangle(Point.X - _ARC_LEN, Point.Y - _ARC_LEN, _ARC_LEN * 2, _ARC_LEN * 2)

        g.DrawEllipse(ArcLine, ArcRect)
        ArcLine.Dispose()
    End Sub

    Private Sub DrawArc(ByVal g As Graphics, ByVal Point As Point)
        Dim ArcLine As New Pen(Color.Cyan)
        Dim ArcRect As Rectangle = New Rectangle(Point.X - _ARC_LEN, Point.Y - _ARC_LEN, _ARC_LEN * 2, _ARC_LEN * 2)

        ' GDI+ measures angles clockwise from the positive x axis, so starting at 60 and sweeping
        ' 240 leaves a 120-degree gap centred on the right side.
        g.DrawArc(ArcLine, ArcRect, 60, 240)
        ArcLine.Dispose()
    End Sub
End Class
