' Hosts a Direct3D 9 device inside a PictureBox and shows a 2D drawing on it with pan and zoom.
' _Scale (pixels per drawing unit) and _OriginWorld (the clip-space position of the drawing's
' point 0,0) are the shared view state. FitToScreen, mouse-wheel zoom, middle-button drag and
' resizing each rewrite that state, recompute _Origin and _ScreenBoundingBox, and then call
' psDrawPaint. A paint raises PaintDraw under the zoom transform into an off-screen surface,
' copies that surface to the back buffer, and draws overlays on top with an identity transform.
' Callers must run CreateDevice and SetDrawBoundingBox and set IsDrawReady to True before painting
' or mouse handling takes effect.
Imports System.Windows.Forms
Imports SlimDX
Imports SlimDX.Direct3D9

Namespace SolDirectX

    Friend Class ScalePannel
        Inherits PictureBox

        ''' <summary>
        ''' Tells psDrawPaint how much work the next paint needs. None skips painting, Draw
        ''' re-renders the drawing through PaintDraw, and Redraw reuses the cached surface and
        ''' redraws only the cursor. After every paint psDrawPaint sets the mode back to Redraw, so
        ''' a full re-render happens only when something sets Draw.
        ''' </summary>
        Public Enum PaintModeEnum
            None
            Draw
            Append
            Redraw
        End Enum


        ''' <summary>
        ''' The SizeChanged handler reads WindowState from this late-bound, so it must hold the
        ''' owning form before the panel is resized while ready.
        ''' </summary>
        Public OwnerForm As Object
        Private _D3D9 As New Direct3D
        Private _Device As Device
        Private _Font As SlimDX.Direct3D9.Font
        Private _PresentParameters As PresentParameters
        ''' <summary>
        ''' The device's back buffer (render target 0), fetched again by psSetBackBuffer after each
        ''' creation or reset.
        ''' </summary>
        Private _Surface As Surface
        ''' <summary>
        ''' An off-screen render target of the same size and format that holds the last full
        ''' PaintDraw result; Redraw copies it back instead of re-rendering the drawing.
        ''' </summary>
        Private _SurfaceBackup As Surface
        ''' <summary>
        ''' The extent of the drawing in drawing units; FitToScreen fits it to the panel, and
        ''' psScaleChange uses its size for the zoom-out limit.
        ''' </summary>
        Private _DrawBoundingBox As BoundingBox

        ''' <summary>
        ''' The clip-space (-1..1) position of drawing point (0,0); the world matrix translates by
        ''' it.
        ''' </summary>
        Private _OriginWorld As Vector3
        ''' <summary>
        ''' Clip-space units per drawing unit on each axis, which is _Scale divided by half the
        ''' screen size; Z is 0, so the scaling flattens every vertex onto z = 0.
        ''' </summary>
        Private _ScaleWorld As New Vector3(1, 1, Nothing)
        Private _EngineLevel As _DirectXEngineLevelEnum
        Private _PaintMode As PaintModeEnum

        ''' <summary>
        ''' Pixels per drawing unit, the same on both axes.
        ''' </summary>
        Private _Scale As Single
        ''' <summary>
        ''' The distance in drawing units from the panel's bottom-left corner to the drawing origin;
        ''' the visible rectangle starts at -_Origin.
        ''' </summary>
        Private _Origin As PointF
        Private _IsDrawReady As Boolean = False

        Private _PictureBoxMouse_e As MouseEventArgs

        ''' <summary>
        ''' The last cursor position in client pixels (y downward), used by the crosshair and to
        ''' skip repeated move events.
        ''' </summary>
        Private _MouseX As Single
        Private _MouseY As Single

        Private _MouseButton As MouseButtons
        Private _MouseDownPoint As PointF
        Private _MouseDownBackupPoint As PointF
        Private _MouseMovePoint As PointF
        ''' <summary>
        ''' The cursor position in drawing units with y upward: pixel / _Scale - _Origin.
        ''' </summary>
        Private _MouseMovePointReal As PointF
        ''' <summary>
        ''' The cursor position in clip space with y flipped to point upward.
        ''' </summary>
        Private _MouseMovePointWorld As PointF

        ''' <summary>
        ''' The previous move position; middle-button panning uses the difference from it.
        ''' </summary>
        Private _MouseMoveBackupPoint As PointF

        Private _ScreenSizeF As SizeF
        ''' <summary>
        ''' The rectangle of drawing space currently visible, in drawing units, recomputed after
        ''' every scale or origin change.
        ''' </summary>
        Private _ScreenBoundingBox As BoundingBox

        ''' <summary>
        ''' The elapsed time of the last psDrawPaint, formatted as hh:mm:ss:fff.
        ''' </summary>
        Private _DrawTick As String
        Private _ClipCount As Integer
        Private _DrawState As cDraw.DrawStateEnum

        ''' <summary>
        ''' The smallest size in pixels the whole drawing may shrink to on either axis when zooming
        ''' out; psDrawOriginWorld also divides by it to size its square.
        ''' </summary>
        Private Const _SCALE_MIN As Single = 10.0F
        Private Const _SCALE_BIG As Int16 = 60
        Private Const _SCALE_SMALL As Int16 = 70

        Private Const _FontSize_Inform As Single = 11


        ''' <summary>
        ''' Records which of the three device creation attempts in psCreateDevice succeeded.
        ''' </summary>
        Private Enum _DirectXEngineLevelEnum
            None
            Fast     'Hardware Vertex Processing
            Normal  'Software Vertex Processing
            Slow    'Reference Device
        End Enum

        ''' <summary>
        ''' Selects which parts of a computed view psScaleChange stores: all of it, only _Scale, or
        ''' only the origin pair. _ScaleWorld and _ScreenBoundingBox are stored in every mode.
        ''' </summary>
        Private Enum _ScaleChangeModeEnum
            Both
            SizeOnly
            OriginOnly
        End Enum


        '디바이스 생성
        Public Function CreateDevice() As Boolean
            ' Returns False after showing a message box when no device could be created.
            Return pfCreateDevice()
        End Function

        '폰트 생성
        Public Function CreateFont() As Boolean
            Return pfCreateFont()
        End Function


        '전체 영역으로 비례 설정
        Public Sub FitToScreen()
            ' Needs CreateDevice (for _ScreenSizeF) and SetDrawBoundingBox first, and paints
            ' immediately.
            Call psFitToScreen()
        End Sub

        '폼의 사이즈가 변경될 때 설정
        Public Sub Resized()
            ' Does nothing unless IsDrawReady is True.
            Call psResized()
        End Sub


        '도면 영역 설정 - BoundingBox
        Public Sub SetDrawBoundingBox(BoundingBox As BoundingBox)

            ' Takes effect on the next FitToScreen; the current view is not recalculated here.
            _DrawBoundingBox = BoundingBox

        End Sub

        '삭제 메소드
        Public Sub Clear()
            ' Disposes the font, both surfaces, the device and the Direct3D object created with
            ' the control; nothing in this class recreates that Direct3D object.
            Call psDispose()
        End Sub


        '비율 값
        Public Function GetScale() As Single

            Return _Scale

        End Function

        '비율 값
        Public Function GetScaleWorld() As Vector3

            Return _ScaleWorld

        End Function


        '화면 표시
        Public Sub DrawPaint()

            Call psDrawPaint()

        End Sub

        Public Sub New()

            ' psDrawPaint clears the cached surface with BackColor, so black is also the
            ' empty-drawing colour.
            Me.BackColor = Color.Black

        End Sub

        ''' <summary>
        ''' Does the same conversion the view methods do inline. For example, _Scale 3.8 on an
        ''' 800x600 panel gives 3.8/400 = 0.0095 and 3.8/300 ≈ 0.0127.
        ''' </summary>
        Private Sub psScaleToWorld()

            Me._ScaleWorld.X = Me._Scale / (Me._ScreenSizeF.Width / 2.0F)
            Me._ScaleWorld.Y = Me._Scale / (Me._ScreenSizeF.Height / 2.0F)

        End Sub

        ''' <summary>
        ''' Chooses _Scale from whichever axis is tighter and centres the drawing. Example: box
        ''' (0,0)-(200,100) on an 800x600 panel has box ratio 2, which beats 800/600, so _Scale =
        ''' 800/200 = 4, which becomes 3.8 after the 95% margin.
        ''' </summary>
        Private Sub psFitToScreen()

            Dim BoundingBox_SizeX As Single
            Dim BoundingBox_SizeY As Single
            Dim EmptyOriginWorldX As Single
            Dim EmptyOriginWorldY As Single
            Dim ScreenBoundingBoxMinimum As Vector3
            Dim ScreenBoundingBoxMaximum As Vector3

            '결과값 : this.OriginWorld Vector값
            'BoundingBox_SizeX / BoundingBox_SizeY 변수에 넣는다.
            BoundingBox_SizeX = _DrawBoundingBox.Maximum.X - _DrawBoundingBox.Minimum.X
            BoundingBox_SizeY = _DrawBoundingBox.Maximum.Y - _DrawBoundingBox.Minimum.Y

            ' BoundingBox 비율과 화면 비율을 비교하여
            ' 스케일 비율 Scale을 BoundingBox 크기가 화면 크기에 맞도록 정합니다.

            If BoundingBox_SizeX / BoundingBox_SizeY > (Me._ScreenSizeF.Width / Me._ScreenSizeF.Height) Then
                Me._Scale = Me._ScreenSizeF.Width / BoundingBox_SizeX
            Else
                Me._Scale = Me._ScreenSizeF.Height / BoundingBox_SizeY
            End If

            '루즈하게 전체범위에서 95%만 나타내어 준다.
            Me._Scale *= 0.95

            ' The scale was shrunk to 95% to leave a margin, and the clip-space scale follows from
            ' it.
            Me._ScaleWorld.X = Me._Scale / (Me._ScreenSizeF.Width / 2.0F)
            Me._ScaleWorld.Y = Me._Scale / (Me._ScreenSizeF.Height / 2.0F)


            ' X / Y축 비율과 BoundingBox크기를 보정합니다.

            EmptyOriginWorldX = (Me._ScreenSizeF.Width - Me._Scale * (BoundingBox_SizeX)) / 2.0F / (Me._ScreenSizeF.Width / 2.0F)
            ' The Empty values are the spare pixels on each side, expressed in clip units. In the
            ' example they are (800 - 3.8*200)/2/400 = 0.05 and (600 - 3.8*100)/2/300 ≈ 0.367.
            EmptyOriginWorldY = (Me._ScreenSizeF.Height - Me._Scale * (BoundingBox_SizeY)) / 2.0F / (Me._ScreenSizeF.Height / 2.0F)

            '원점의 비율과 BoundingBox 크기를 보정합니다.
            Me._OriginWorld.X = -_DrawBoundingBox.Minimum.X * Me._Scale / (Me._ScreenSizeF.Width / 2.0F) - 1.0F + EmptyOriginWorldX
            ' Places the box Minimum at the left/bottom edge (-1) plus that margin. With Minimum
            ' at 0, the example gets _OriginWorld = (-0.95, -0.633).
            Me._OriginWorld.Y = -_DrawBoundingBox.Minimum.Y * Me._Scale / (Me._ScreenSizeF.Height / 2.0F) - 1.0F + EmptyOriginWorldY

            ' Converts back to drawing units measured from the bottom-left corner: 0.05*400/3.8 ≈
            ' 5.26 and 0.367*300/3.8 ≈ 28.9.
            Me._Origin.X = (Me._OriginWorld.X + 1.0F) * (Me._ScreenSizeF.Width / 2.0F) / Me._Scale
            Me._Origin.Y = (Me._OriginWorld.Y + 1.0F) * (Me._ScreenSizeF.Height / 2.0F) / Me._Scale

            'ScreenBoundingBox의 크기를 정한다. (화면 영역) 

            ScreenBoundingBoxMinimum = New SlimDX.Vector3(-(Me._ScreenSizeF.Width / 2.0F / Me._Scale * Me._OriginWorld.X) - Me._ScreenSizeF.Width / Me._Scale / 2.0F, -(Me._ScreenSizeF.Height / 2.0F / Me._Scale * Me._OriginWorld.Y) - Me._ScreenSizeF.Height / Me._Scale / 2.0F, 0.0F)
            ' The minimum simplifies to -_Origin, and the maximum adds the screen size in drawing
            ' units. The example therefore sees (-5.26, -28.9) to (205.3, 128.9), with the box
            ' centred.
            ScreenBoundingBoxMaximum = New SlimDX.Vector3(ScreenBoundingBoxMinimum.X + Me._ScreenSizeF.Width / Me._Scale, ScreenBoundingBoxMinimum.Y + Me._ScreenSizeF.Height / Me._Scale, 0.0F)
            Me._ScreenBoundingBox = New BoundingBox(ScreenBoundingBoxMinimum, ScreenBoundingBoxMaximum)

            ' Forces a full re-render, because the cached surface still shows the old view.
            Me._PaintMode = PaintModeEnum.Draw

            Call psDrawPaint()


        End Sub


        ''' <summary>
        ''' Runs after psResetDevice has stored the new size. It keeps _Scale, so the zoom is
        ''' preserved, and rescales _OriginWorld so the origin keeps its pixel distance from the
        ''' panel centre. For example, -0.95 at width 800 is -380 px; at width 1000 it becomes
        ''' -0.95*800/1000 = -0.76, which is again -380 px.
        ''' </summary>
        Private Sub psSetResize(OldScreenSizeF As SizeF)

            Dim NewOriginWorld As Vector3
            Dim ScreenBoundingBoxMinimum As SlimDX.Vector3
            Dim ScreenBoundingBoxMaximum As SlimDX.Vector3


            ' The clip-space scale must follow the new size even though _Scale is unchanged.
            Me._ScaleWorld.X = Me._Scale / (Me._ScreenSizeF.Width / 2.0F)
            Me._ScaleWorld.Y = Me._Scale / (Me._ScreenSizeF.Height / 2.0F)


            NewOriginWorld = New Vector3(Me._OriginWorld.X * OldScreenSizeF.Width / Me._ScreenSizeF.Width, Me._OriginWorld.Y * OldScreenSizeF.Height / Me._ScreenSizeF.Height, 0)

            Me._OriginWorld = NewOriginWorld
            Me._Origin.X = (Me._OriginWorld.X + 1.0F) * (Me._ScreenSizeF.Width / 2.0F) / Me._Scale
            Me._Origin.Y = (Me._OriginWorld.Y + 1.0F) * (Me._ScreenSizeF.Height / 2.0F) / Me._Scale


            ScreenBoundingBoxMinimum = New SlimDX.Vector3(-(Me._ScreenSizeF.Width / 2.0F / Me._Scale * Me._OriginWorld.X) - Me._ScreenSizeF.Width / Me._Scale / 2.0F, -(Me._ScreenSizeF.Height / 2.0F / Me._Scale * Me._OriginWorld.Y) - Me._ScreenSizeF.Height / Me._Scale / 2.0F, 0.0F)
            ScreenBoundingBoxMaximum = New SlimDX.Vector3(ScreenBoundingBoxMinimum.X + Me._ScreenSizeF.Width / Me._Scale, ScreenBoundingBoxMinimum.Y + Me._ScreenSizeF.Height / Me._Scale, 0.0F)

            Me._ScreenBoundingBox = New BoundingBox(ScreenBoundingBoxMinimum, ScreenBoundingBoxMaximum)

            Me._PaintMode = PaintModeEnum.Draw

            Call psDrawPaint()

        End Sub


        ''' <summary>
        ''' Computes a zoomed view about point (X, Y) in pixels, with y counted up from the bottom.
        ''' Only the sign of Delta matters: positive zooms in by 1.6, negative zooms out by 0.7, and
        ''' zero keeps the scale and origin and only recomputes the derived values. Returns False
        ''' and leaves every view field untouched when a limit is hit or the arithmetic throws;
        ''' otherwise stores the result according to sChangeMode.
        ''' </summary>
        Private Function psScaleChange(X As Single, Y As Single, Delta As Integer, sChangeMode As _ScaleChangeModeEnum) As Boolean

            Dim Scale As Single
            Dim ScaleWorld As Vector3
            Dim OriginWorld As Vector3
            Dim Origin As New PointF
            Dim DeltaBuffer As Single
            Dim X_World As Single
            Dim Y_World As Single
            Dim ScreenBoundMinimum As Vector3
            Dim ScreenBoundMaximum As Vector3
            Dim SizeX As Single
            Dim SizeY As Single
            Dim ScaleMinX As Single
            Dim ScaleMinY As Single


            Scale = Me._Scale
            ScaleWorld = Me._ScaleWorld
            OriginWorld = Me._OriginWorld

            If Not (Delta = 0) Then
                If Delta > 0 Then
                    Scale = Convert.ToSingle(Scale * 1.6)
                    ' DeltaBuffer is the zoom factor minus one (or one minus the factor). The
                    ' origin is moved by it so that the drawing point under the cursor stays where
                    ' it is.
                    DeltaBuffer = 0.6
                Else
                    Scale = Convert.ToSingle(Scale * 0.7)
                    DeltaBuffer = 0.3
                End If
            End If


            Try

                ScaleWorld.X = Scale / (Me._ScreenSizeF.Width / 2.0F)
                ScaleWorld.Y = Scale / (Me._ScreenSizeF.Height / 2.0F)

                ' The cursor in clip space; Y already points upward because callers pass height
                ' minus y.
                X_World = (X - Me._ScreenSizeF.Width / 2.0F) / (Me._ScreenSizeF.Width / 2.0F)
                Y_World = (Y - Me._ScreenSizeF.Height / 2.0F) / (Me._ScreenSizeF.Height / 2.0F)


                If Delta = 0 Then

                    OriginWorld = Me._OriginWorld

                Else
                    ' Scales about the cursor: new origin = cursor + (origin - cursor) * factor,
                    ' written here as origin ± (origin - cursor) * DeltaBuffer. Zooming in with
                    ' origin -0.5 and cursor 0.5 gives -0.5 + (-1)*0.6 = -1.1, which equals 0.5 +
                    ' (-1)*1.6.
                    If Delta > 0 Then

                        'XY 확대
                        OriginWorld.X = Me._OriginWorld.X + (Me._OriginWorld.X - X_World) * DeltaBuffer
                        OriginWorld.Y = Me._OriginWorld.Y + (Me._OriginWorld.Y - Y_World) * DeltaBuffer

                    Else

                        'XY 축소
                        OriginWorld.X = Me._OriginWorld.X - (Me._OriginWorld.X - X_World) * DeltaBuffer
                        OriginWorld.Y = Me._OriginWorld.Y - (Me._OriginWorld.Y - Y_World) * DeltaBuffer

                    End If
                End If

                Origin.X = (OriginWorld.X + 1.0F) * (Me._ScreenSizeF.Width / 2.0F) / Scale
                Origin.Y = (OriginWorld.Y + 1.0F) * (Me._ScreenSizeF.Height / 2.0F) / Scale

                'ScreenBoundingBox의 크기를 정한다. (화면 영역)
                ScreenBoundMinimum = New Vector3(-(Me._ScreenSizeF.Width / 2.0F / Scale * OriginWorld.X) - Me._ScreenSizeF.Width / Scale / 2.0F, -(Me._ScreenSizeF.Height / 2.0F / Scale * OriginWorld.Y) - Me._ScreenSizeF.Height / Scale / 2.0F, 0.0F)
                ScreenBoundMaximum = New Vector3(ScreenBoundMinimum.X + Me._ScreenSizeF.Width / Scale, ScreenBoundMinimum.Y + Me._ScreenSizeF.Height / Scale, 0.0F)


                SizeX = ScreenBoundMaximum.X - ScreenBoundMinimum.X
                SizeY = ScreenBoundMaximum.Y - ScreenBoundMinimum.Y

                ' Zoom-out limit: the drawing's width and height in pixels at the new scale must
                ' both stay at least _SCALE_MIN (10).
                ScaleMinX = (Me._DrawBoundingBox.Maximum.X - Me._DrawBoundingBox.Minimum.X) * Scale
                ScaleMinY = (Me._DrawBoundingBox.Maximum.Y - Me._DrawBoundingBox.Minimum.Y) * Scale

                If ScaleMinX < _SCALE_MIN OrElse ScaleMinY < _SCALE_MIN Then
                    Return False
                End If

                ' Zoom-in limit: at least one drawing unit must remain visible on each axis.
                If SizeX < 1.0F OrElse SizeY < 1.0F Then
                    Return False
                End If

            Catch ex As Exception
                Return False

            End Try

            ' Stored in every mode; with Delta 0 it equals the previous value.
            Me._ScaleWorld = ScaleWorld

            If sChangeMode = _ScaleChangeModeEnum.Both Then
                Me._Scale = Scale
                Me._Origin = Origin
                Me._OriginWorld = OriginWorld

            ElseIf sChangeMode = _ScaleChangeModeEnum.SizeOnly Then
                Me._Scale = Scale
            ElseIf sChangeMode = _ScaleChangeModeEnum.OriginOnly Then
                Me._Origin = Origin
                Me._OriginWorld = OriginWorld
            End If

            Me._PaintMode = PaintModeEnum.Draw

            Me._ScreenBoundingBox = New BoundingBox(ScreenBoundMinimum, ScreenBoundMaximum)

            Return True

        End Function

        ''' <summary>
        ''' Records the press position in client pixels and keeps the previous press position.
        ''' </summary>
        Private Sub psMouseDown(e As MouseEventArgs)

            If Not _IsDrawReady Then Exit Sub

            Me._MouseDownBackupPoint = Me._MouseDownPoint
            Me._MouseDownPoint = New PointF(e.X, e.Y)

        End Sub

        ''' <summary>
        ''' Updates the cursor fields on every move. With the middle button held it pans: the pixel
        ''' movement, with y flipped to point up, is added to _OriginWorld in clip units and to
        ''' _Origin in drawing units, and a full Draw follows. Any other move only needs the cached
        ''' drawing plus a moved cursor, so Redraw is used.
        ''' </summary>
        Private Sub psMouseMove(e As MouseEventArgs)

            Dim MoveValue As PointF

            If Not _IsDrawReady Then Exit Sub

            Me._MouseX = e.X
            Me._MouseY = e.Y


            _MouseMoveBackupPoint = _MouseMovePoint
            _MouseMovePoint = New PointF(Me._MouseX, Me._MouseY)
            ' Example: x = 420 px at _Scale 4 with _Origin.X 5 gives 420/4 - 5 = 100 drawing
            ' units.
            Me._MouseMovePointReal = New PointF(Me._MouseX / _Scale - Me._Origin.X, (Me._ScreenSizeF.Height - Me._MouseY) / _Scale - Me._Origin.Y)
            Me._MouseMovePointWorld = New PointF(Me._MouseX / (Me._ScreenSizeF.Width / 2.0F) - 1.0F, (Me._ScreenSizeF.Height - Me._MouseY) / (Me._ScreenSizeF.Height / 2.0F) - 1.0F)


            If Me._MouseButton = MouseButtons.Middle Then

                ' A previous point of (0,0) is treated as no previous move, so no jump from the
                ' corner is applied.
                If _MouseMoveBackupPoint.X = 0 And _MouseMoveBackupPoint.Y = 0 Then
                    Exit Sub
                End If

                MoveValue.X = _MouseMovePoint.X - _MouseMoveBackupPoint.X
                MoveValue.Y = Me._ScreenSizeF.Height - _MouseMovePoint.Y - (Me._ScreenSizeF.Height - _MouseMoveBackupPoint.Y)

                If MoveValue.X = 0 AndAlso MoveValue.Y = 0 Then Exit Sub

                ' Example on an 800-wide panel at _Scale 4: dragging 40 px to the right adds
                ' 40/400 = 0.1 to _OriginWorld.X and 40/4 = 10 to _Origin.X.
                Me._OriginWorld.X += MoveValue.X / (Me._ScreenSizeF.Width / 2.0F)
                Me._OriginWorld.Y += MoveValue.Y / (Me._ScreenSizeF.Height / 2.0F)

                Me._Origin.X += MoveValue.X / _Scale
                Me._Origin.Y += MoveValue.Y / _Scale


                ' With Delta 0 the cursor point has no effect; the call only recomputes _Origin
                ' and _ScreenBoundingBox from the new _OriginWorld.
                Call psScaleChange(_MouseMovePoint.X, Me._ScreenSizeF.Height - _MouseMovePoint.Y, 0, _ScaleChangeModeEnum.OriginOnly)


                Me._PaintMode = PaintModeEnum.Draw

            Else

                Me._PaintMode = PaintModeEnum.Redraw

            End If


            Call psDrawPaint()


        End Sub


        ''' <summary>
        ''' Renders one frame. Draw renders PaintDraw into _SurfaceBackup under the pan/zoom
        ''' transform, copies that surface to the back buffer, then draws PaintUserDraw and the
        ''' cursor with an identity transform. Redraw skips both events and only copies the cache
        ''' and draws the cursor.
        ''' </summary>
        Private Sub psDrawPaint()

            If Not _IsDrawReady Then Exit Sub
            If _PaintMode = PaintModeEnum.None Then Exit Sub

            Dim _Stopwatch As New Stopwatch
            _Stopwatch.Start()

            Select Case Me._PaintMode

                Case PaintModeEnum.Draw
Dodraw:
                    Call psSetScale(False)

                    ' PaintDraw handlers draw into the off-screen copy rather than the back
                    ' buffer, so later Redraws can reuse their work.
                    _Device.SetRenderTarget(0, _SurfaceBackup)
                    _Device.Clear(ClearFlags.Target, Me.BackColor, 0, 0)
                    _Device.BeginScene()

                    RaiseEvent PaintDraw()

                    _Device.EndScene()

                    _Device.SetRenderTarget(0, _Surface)
                    _Device.BeginScene()

                    ' Copies the cached drawing into the back buffer (destination first, source
                    ' second); everything drawn after this lies on top of it.
                    Surface.FromSurface(_Surface, _SurfaceBackup, Filter.None, 0)


                    ' Sets an identity world transform, so PaintUserDraw handlers and the cursor
                    ' work directly in clip-space coordinates (-1..1).
                    Call psSetScale(True)

                    RaiseEvent PaintUserDraw()

                    Call psDrawInformText(0)
                    Call psDrawCursor()

                    _Device.EndScene()

                Case PaintModeEnum.Redraw

                    ' Falls back to a full Draw when no cache exists yet.
                    If _SurfaceBackup Is Nothing Then GoTo Dodraw

                    _Device.BeginScene()
                    Surface.FromSurface(_Surface, _SurfaceBackup, Filter.None, 0)

                    Call psSetScale(True)

                    Call psDrawInformText(0)
                    Call psDrawCursor()

                    _Device.EndScene()

            End Select


            ' With SwapEffect.Discard the back buffer is undefined after Present, so each frame
            ' starts by copying the cache into it.
            _Device.Present()

            _Stopwatch.Stop()

            Dim ts As TimeSpan = _Stopwatch.Elapsed
            _DrawTick = Strings.Format(ts.Hours, "00") & ":" & Strings.Format(ts.Minutes, "00") & ":" &
                        Strings.Format(ts.Seconds, "00") & ":" & Strings.Format(ts.Milliseconds, "000")

            Me._PaintMode = PaintModeEnum.Redraw

        End Sub


        ''' <summary>
        ''' Must follow every device creation or reset. Takes the device's back buffer as _Surface
        ''' and makes _SurfaceBackup a same-size, same-format render target with no multisampling
        ''' that is not lockable. The previous surfaces are disposed first.
        ''' </summary>
        Private Sub psSetBackBuffer()

            If Not _Surface Is Nothing Then _Surface.Dispose()
            _Surface = _Device.GetRenderTarget(0)

            If Not _SurfaceBackup Is Nothing Then _SurfaceBackup.Dispose()
            _SurfaceBackup = Surface.CreateRenderTarget(
                                                _Device,
                                                _Surface.Description.Width,
                                                _Surface.Description.Height,
                                                _Surface.Description.Format,
                                                MultisampleType.None,
                                                0,
                                                False)


        End Sub

        ''' <summary>
        ''' Draws a cyan cross with a small square at _OriginWorld, in clip-space coordinates. Each
        ''' arm is 80/width*_Scale clip units, which is 40*_Scale pixels, and the square's half-size
        ''' is a tenth of that (_SCALE_MIN). LineStrip takes a primitive count one less than the
        ''' vertex count, so 2 vertices give one line and 5 vertices give the square's 4 closed
        ''' sides.
        ''' </summary>
        Private Sub psDrawOriginWorld()

            Dim WorldOriginCenter As Vector3
            Dim CrossSizeXWorld As Single
            Dim CrossSizeYWorld As Single
            Dim SizeXWorld As Single
            Dim SizeYWorld As Single
            Dim VertexsColor As Integer
            Dim Vertexs As New cDraw.cVertex
            Dim Index As Integer

            CrossSizeXWorld = 80.0F / Me._ScreenSizeF.Width * Me._Scale
            CrossSizeYWorld = 80.0F / Me._ScreenSizeF.Height * Me._Scale

            SizeXWorld = CrossSizeXWorld / _SCALE_MIN
            SizeYWorld = CrossSizeYWorld / _SCALE_MIN

            WorldOriginCenter.X = Me._OriginWorld.X
            WorldOriginCenter.Y = Me._OriginWorld.Y


            VertexsColor = Color.Cyan.ToArgb

            'CrossLine
            _Device.SetRenderState(RenderState.Lighting, False)

            _Device.VertexFormat = cDraw.CustomVertex.Format

            Vertexs.Data = New cDraw.CustomVertex(1) {}
            Vertexs.Count = 1 'Like Nothing

            Index = 0 : Vertexs.Data(Index).Position = New Vector3((WorldOriginCenter.X - CrossSizeXWorld), WorldOriginCenter.Y, 0.0F)
            Vertexs.Data(Index).Color = VertexsColor
            Index = Index + 1 : Vertexs.Data(Index).Position = New Vector3((WorldOriginCenter.X + CrossSizeXWorld), WorldOriginCenter.Y, 0.0F)
            Vertexs.Data(Index).Color = VertexsColor
            _Device.DrawUserPrimitives(Of cDraw.CustomVertex)(PrimitiveType.LineStrip, Vertexs.Count, Vertexs.Data)

            Vertexs.Data = New cDraw.CustomVertex(1) {}
            Vertexs.Count = 1 'Like Nothing
            Index = 0 : Vertexs.Data(Index).Position = New Vector3(WorldOriginCenter.X, (WorldOriginCenter.Y - CrossSizeYWorld), 0.0F)
            Vertexs.Data(Index).Color = VertexsColor
            Index = Index + 1 : Vertexs.Data(Index).Position = New Vector3(WorldOriginCenter.X, (WorldOriginCenter.Y + CrossSizeYWorld), 0.0F)
            Vertexs.Data(Index).Color = VertexsColor
            _Device.DrawUserPrimitives(Of cDraw.CustomVertex)(PrimitiveType.LineStrip, Vertexs.Count, Vertexs.Data)

            'BoundingBox 
            Vertexs.Data = New cDraw.CustomVertex(4) {}

            Vertexs.Count = 4

            Index = 0 : Vertexs.Data(Index).Position = New Vector3((WorldOriginCenter.X - SizeXWorld), (WorldOriginCenter.Y - SizeYWorld), 0.0F)
            Vertexs.Data(Index).Color = VertexsColor
            Index = Index + 1 : Vertexs.Data(Index).Position = New Vector3((WorldOriginCenter.X - SizeXWorld), (WorldOriginCenter.Y + SizeYWorld), 0.0F)
            Vertexs.Data(Index).Color = VertexsColor
            Index = Index + 1 : Vertexs.Data(Index).Position = New Vector3((WorldOriginCenter.X + SizeXWorld), (WorldOriginCenter.Y + SizeYWorld), 0.0F)
            Vertexs.Data(Index).Color = VertexsColor
            Index = Index + 1 : Vertexs.Data(Index).Position = New Vector3((WorldOriginCenter.X + SizeXWorld), (WorldOriginCenter.Y - SizeYWorld), 0.0F)
            Vertexs.Data(Index).Color = VertexsColor
            Index = Index + 1 : Vertexs.Data(Index).Position = New Vector3((WorldOriginCenter.X - SizeXWorld), (WorldOriginCenter.Y - SizeYWorld), 0.0F)
            Vertexs.Data(Index).Color = VertexsColor

            _Device.DrawUserPrimitives(Of cDraw.CustomVertex)(PrimitiveType.LineStrip, Vertexs.Count, Vertexs.Data)

        End Sub

        ''' <summary>
        ''' IsZero True sets an identity world matrix (a translation by zero). False sets scale then
        ''' translate, so a drawing point p lands at p*_ScaleWorld + _OriginWorld in clip space. In
        ''' the FitToScreen example, x = 200 maps to 200*0.0095 - 0.95 = 0.95.
        ''' </summary>
        Private Sub psSetScale(IsZero As Boolean)

            Dim WorldViewMatrix As SlimDX.Matrix

            WorldViewMatrix = Matrix.Identity

            If IsZero = True Then

                WorldViewMatrix *= Matrix.Translation(New Vector3(Nothing, Nothing, Nothing))

            Else
                WorldViewMatrix = Matrix.Scaling(_ScaleWorld)
                WorldViewMatrix *= Matrix.Translation(_OriginWorld)
            End If

            _Device.SetTransform(TransformState.World, WorldViewMatrix)

        End Sub

        ''' <summary>
        ''' Acts only when ready; a missing or disposed device clears IsDrawReady instead, which
        ''' stops painting and mouse handling until it is set again. The old size is copied before
        ''' psResetDevice overwrites _ScreenSizeF, because psSetResize needs both sizes.
        ''' </summary>
        Private Sub psResized()

            If _IsDrawReady Then

                If _Device Is Nothing Then
                    _IsDrawReady = False
                    Exit Sub
                Else
                    If _Device.Disposed Then
                        _IsDrawReady = False
                        Exit Sub
                    End If
                End If

                Dim OldScreenSizeF As New SizeF(Me._ScreenSizeF)

                Call psResetDevice()
                Call psSetResize(OldScreenSizeF)

            End If

        End Sub


        ''' <summary>
        ''' Direct3D 9 requires the render-target surfaces and the font to be released before Reset,
        ''' so they are freed first and rebuilt afterwards at the new size taken from the control.
        ''' </summary>
        Private Sub psResetDevice()

            _ScreenSizeF = New SizeF(Me.Width, Me.Height)

            Call DirectXResourceFree()

            _PresentParameters.BackBufferHeight = _ScreenSizeF.Height
            _PresentParameters.BackBufferWidth = _ScreenSizeF.Width

            _Device.Reset(_PresentParameters)

            Call pfCreateFont()

            '백버퍼 설정

            Call psSetBackBuffer()

        End Sub


        Private Sub psDispose()

            DirectXResourceFree()

            If Not (_Device Is Nothing) Then
                _Device.Dispose()
            End If


            If Not (_D3D9 Is Nothing) Then
                _D3D9.Dispose()
            End If


        End Sub

        ''' <summary>
        ''' Frees only what a device reset invalidates; the device itself stays.
        ''' </summary>
        Private Sub DirectXResourceFree()

            If Not _Font Is Nothing Then _Font.Dispose()

            If Not _Surface Is Nothing Then _Surface.Dispose()
            If Not _SurfaceBackup Is Nothing Then _SurfaceBackup.Dispose()

        End Sub


        ''' <summary>
        ''' Builds windowed present parameters sized to the control, with Discard swapping and
        ''' Immediate presentation (no wait for vertical retrace). Any SlimDXException, including
        ''' the one psCreateDevice rethrows when every attempt fails, is shown in a message box and
        ''' returned as False. _ScreenSizeF is set only on success.
        ''' </summary>
        Private Function pfCreateDevice() As Boolean

            Dim PresentParameters As New PresentParameters
            With PresentParameters
                .Windowed = True
                .SwapEffect = SwapEffect.Discard
                .PresentationInterval = PresentInterval.Immediate
                .BackBufferCount = CreateFlags.None
                .BackBufferWidth = Me.Width
                .BackBufferHeight = Me.Height
            End With


            Try

                Call psCreateDevice(PresentParameters)

                If _Device Is Nothing Then
                    MsgBox("객체 초기화 실패")
                    Return False

                End If

                _ScreenSizeF = New SizeF(Me.Width, Me.Height)

                Return True

            Catch ex As SlimDXException
                Call MsgBox(ex.StackTrace & ":", MsgBoxStyle.Critical, ex.Source & ":" & ex.Message)
                Return False

            End Try

        End Function

        ''' <summary>
        ''' Tries hardware vertex processing, then software vertex processing on the hardware
        ''' device, then the reference rasteriser, each on adapter 0 with this control's handle.
        ''' _EngineLevel and _PresentParameters record the first attempt that works. If all three
        ''' fail, the last exception propagates; otherwise the surfaces and the font are set up on
        ''' the new device.
        ''' </summary>
        Private Sub psCreateDevice(presentationParameters As PresentParameters)

            _EngineLevel = _DirectXEngineLevelEnum.None  ' clear the engine level

            Try
                ' try to get a Direct3D device with hardware vertex processing
                _Device = New Device(_D3D9, 0, DeviceType.Hardware, Me.Handle, CreateFlags.HardwareVertexProcessing, presentationParameters)
                _PresentParameters = presentationParameters
                _EngineLevel = _DirectXEngineLevelEnum.Fast

            Catch dx1 As SlimDXException

                Try
                    ' if hardware vertex processing fails, it could be because the current GPU does not support it.
                    '  try again using software vertex processing
                    _Device = New Device(_D3D9, 0, DeviceType.Hardware, Me.Handle, CreateFlags.SoftwareVertexProcessing, presentationParameters)
                    _PresentParameters = presentationParameters
                    _EngineLevel = _DirectXEngineLevelEnum.Normal

                Catch dx2 As SlimDXException

                    Try
                        '마지막으로 레퍼런스 디바이스 사용
                        _Device = New Device(_D3D9, 0, DeviceType.Reference, Me.Handle, CreateFlags.SoftwareVertexProcessing, presentationParameters)
                        _PresentParameters = presentationParameters
                        _EngineLevel = _DirectXEngineLevelEnum.Slow

                    Catch dx3 As SlimDXException
                        '셋 중의 하나가 사용 가능하면 디바이스가 생성이 된다.
                        Throw

                    End Try

                End Try

            End Try

            psSetBackBuffer()

            ' create font
            Call pfCreateFont()

        End Sub

        ''' <summary>
        ''' Builds the Direct3D text font from a GDI font at _FontSize_Inform points, on the current
        ''' _Device. Font errors propagate to the caller.
        ''' </summary>
        Private Function pfCreateFont() As Boolean

            Try

                Using TahomaFont As New Drawing.Font("굴림체", _FontSize_Inform)
                    _Font = New SlimDX.Direct3D9.Font(_Device, TahomaFont)
                End Using

                Return True

            Catch ex As SlimDXException
                Throw

            End Try

        End Function

        Private Sub psDrawInformText(Optional Wheel As Int32 = Nothing)

        End Sub


        ''' <summary>
        ''' Draws a WhiteSmoke crosshair with a small square at the cursor, only while the panel has
        ''' focus. It works in clip space, so it expects the identity world transform set by
        ''' psSetScale(True). Each arm is 80/width clip units, which is 40 pixels, and the square is
        ''' 8 pixels across.
        ''' </summary>
        Private Sub psDrawCursor()

            Dim CrossSizeXWorld As Single
            Dim CrossSizeYWorld As Single
            Dim SizeXWorld As Single
            Dim SizeYWorld As Single
            Dim MouseWorldX As Single
            Dim MouseWorldY As Single
            Dim Vertexs As New cDraw.cVertex
            Dim VertexsColor As Integer
            Dim Index As Integer

            If Me.Focused Then

                CrossSizeXWorld = 80.0F / Me._ScreenSizeF.Width
                CrossSizeYWorld = 80.0F / Me._ScreenSizeF.Height

                SizeXWorld = 8.0F / Me._ScreenSizeF.Width
                SizeYWorld = 8.0F / Me._ScreenSizeF.Height

                MouseWorldX = Me._MouseX / (Me._ScreenSizeF.Width / 2.0F) - 1.0F
                ' Flips y so that clip space points upward.
                MouseWorldY = (Me._ScreenSizeF.Height - Me._MouseY) / (Me._ScreenSizeF.Height / 2.0F) - 1.0F

                VertexsColor = Color.WhiteSmoke.ToArgb

                'CrossLine
                _Device.SetRenderState(RenderState.Lighting, False)
                _Device.VertexFormat = cDraw.CustomVertex.Format

                '가로 Cross line
                Vertexs.Data = New cDraw.CustomVertex(1) {}
                Vertexs.Count = 1 'Like Nothing
                Index = 0 : Vertexs.Data(Index).Position = New Vector3((MouseWorldX - CrossSizeXWorld), MouseWorldY, 0.0F)
                Vertexs.Data(Index).Color = VertexsColor
                Index = Index + 1 : Vertexs.Data(Index).Position = New Vector3((MouseWorldX + CrossSizeXWorld), MouseWorldY, 0.0F)
                Vertexs.Data(Index).Color = VertexsColor
                _Device.DrawUserPrimitives(Of cDraw.CustomVertex)(PrimitiveType.LineStrip, Vertexs.Count, Vertexs.Data)

                '세로 Cross line
                Vertexs.Data = New cDraw.CustomVertex(1) {}
                Vertexs.Count = 1 'Like Nothing
                Index = 0 : Vertexs.Data(Index).Position = New Vector3(MouseWorldX, (MouseWorldY - CrossSizeYWorld), 0.0F)
                Vertexs.Data(Index).Color = VertexsColor
                Index = Index + 1 : Vertexs.Data(Index).Position = New Vector3(MouseWorldX, (MouseWorldY + CrossSizeYWorld), 0.0F)
                Vertexs.Data(Index).Color = VertexsColor
                _Device.DrawUserPrimitives(Of cDraw.CustomVertex)(PrimitiveType.LineStrip, Vertexs.Count, Vertexs.Data)

                'BoundingBox 
                Vertexs.Data = New cDraw.CustomVertex(4) {}

                Vertexs.Count = 4

                Index = 0 : Vertexs.Data(Index).Position = New Vector3((MouseWorldX - SizeXWorld), (MouseWorldY - SizeYWorld), 0.0F)
                Vertexs.Data(Index).Color = VertexsColor
                Index = Index + 1 : Vertexs.Data(Index).Position = New Vector3((MouseWorldX - SizeXWorld), (MouseWorldY + SizeYWorld), 0.0F)
                Vertexs.Data(Index).Color = VertexsColor
                Index = Index + 1 : Vertexs.Data(Index).Position = New Vector3((MouseWorldX + SizeXWorld), (MouseWorldY + SizeYWorld), 0.0F)
                Vertexs.Data(Index).Color = VertexsColor
                Index = Index + 1 : Vertexs.Data(Index).Position = New Vector3((MouseWorldX + SizeXWorld), (MouseWorldY - SizeYWorld), 0.0F)
                Vertexs.Data(Index).Color = VertexsColor
                Index = Index + 1 : Vertexs.Data(Index).Position = New Vector3((MouseWorldX - SizeXWorld), (MouseWorldY - SizeYWorld), 0.0F)
                Vertexs.Data(Index).Color = VertexsColor

                _Device.DrawUserPrimitives(Of cDraw.CustomVertex)(PrimitiveType.LineStrip, Vertexs.Count, Vertexs.Data)

            End If

        End Sub

        ''' <summary>
        ''' Set this to Draw before calling DrawPaint to make PaintDraw run again, for example after
        ''' the drawing data changed.
        ''' </summary>
        Public Property PaintMode() As PaintModeEnum
            Get
                Return Me._PaintMode
            End Get
            Set(value As PaintModeEnum)
                Me._PaintMode = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as a cDraw.DrawStateEnum but exposed as Integer, so values are converted in both
        ''' directions.
        ''' </summary>
        Public Property DrawState() As Integer

            Get
                Return _DrawState
            End Get

            Set(value As Integer)
                _DrawState = value
            End Set

        End Property

        Public ReadOnly Property Device() As Device
            Get
                Return Me._Device
            End Get
        End Property

        Public ReadOnly Property Origin() As PointF
            Get
                Return Me._Origin
            End Get
        End Property

        ''' <summary>
        ''' Setting this does not resize the device or recompute the view; psResetDevice overwrites
        ''' it from the control's size.
        ''' </summary>
        Public Property ScreenSizeF() As SizeF

            Get
                Return Me._ScreenSizeF
            End Get

            Set(value As SizeF)
                Me._ScreenSizeF = value
            End Set

        End Property

        ''' <summary>
        ''' The only way to enable painting and mouse handling; psResized clears it when the device
        ''' is gone.
        ''' </summary>
        Public Property IsDrawReady() As Boolean

            Get
                Return Me._IsDrawReady
            End Get

            Set(value As Boolean)
                Me._IsDrawReady = value
            End Set

        End Property

        Public ReadOnly Property ScreenBoundingBox() As SlimDX.BoundingBox

            Get
                Return _ScreenBoundingBox
            End Get

        End Property

        ''' <summary>
        ''' psResetDevice disposes and replaces _Font, so a font taken from here does not stay valid
        ''' across a resize.
        ''' </summary>
        Public Property DirectXFont() As SlimDX.Direct3D9.Font

            Get
                Return Me._Font
            End Get

            Set(value As SlimDX.Direct3D9.Font)
                Me._Font = value
            End Set

        End Property

        Public Property ClipCount() As Integer

            Get
                Return _ClipCount
            End Get

            Set(value As Integer)
                _ClipCount = value
            End Set

        End Property

        ''' <summary>
        ''' Raised while the pan/zoom transform is set and the cached surface is the render target,
        ''' so handlers draw in drawing units.
        ''' </summary>
        Public Event PaintDraw()
        ''' <summary>
        ''' Raised only on full Draw paints, under the identity transform and onto the back buffer,
        ''' so handlers draw in clip space.
        ''' </summary>
        Public Event PaintUserDraw()

        ''' <summary>
        ''' Presses are ignored unless the panel already has focus; the button is kept so
        ''' psMouseMove can detect middle-button panning.
        ''' </summary>
        Private Sub ScalePannel_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown

            If _IsDrawReady = False Then Exit Sub
            If Me.Focused = False Then Exit Sub

            Me._MouseButton = e.Button
            Call psMouseDown(e)

        End Sub

        ''' <summary>
        ''' Moving over the panel takes focus, which MouseDown and the cursor drawing both require.
        ''' Events with an unchanged position are skipped.
        ''' </summary>
        Private Sub ScalePannel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove

            If Me.Focused = False Then
                Me.Focus()
            End If

            If _IsDrawReady = False Then Exit Sub

            If Not (e.X = Me._MouseX) OrElse
               Not (e.Y = Me._MouseY) Then
                Me._MouseButton = e.Button
                Call psMouseMove(e)
            End If

        End Sub

        Private Sub ScalePannel_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp

            If _IsDrawReady = False Then Exit Sub

            ' Clearing the button ends any pan.
            Me._MouseButton = 0

        End Sub

        ''' <summary>
        ''' Zooms about the cursor, flipping y with the control height, and repaints even when the
        ''' zoom was refused. In that case PaintMode is left from the last paint, normally Redraw,
        ''' so only the cache is shown.
        ''' </summary>
        Private Sub ScalePannel_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel

            Dim X As Single
            Dim Y As Single

            If _IsDrawReady = False Then Exit Sub

            X = e.X
            Y = e.Y

            Call psScaleChange(X, Me.Height - Y, e.Delta, _ScaleChangeModeEnum.Both)
            Call psDrawPaint()

        End Sub

        ''' <summary>
        ''' Nothing is resized while the owner is minimised. A maximised owner also gets a Refresh
        ''' and one more paint after the resize's own paint.
        ''' </summary>
        Private Sub ScalePannel_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged

            If _IsDrawReady = False Then Exit Sub

            If Not OwnerForm.WindowState = FormWindowState.Minimized Then

                Call psResized()

                If OwnerForm.WindowState = FormWindowState.Maximized Then
                    Me.Refresh()
                    Call psDrawPaint()
                End If

            End If

        End Sub


    End Class
End Namespace
