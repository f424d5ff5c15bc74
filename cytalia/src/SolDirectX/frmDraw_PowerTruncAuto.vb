' Reads the polylines and block references named by ObjectIds from the active drawing and
' previews, in a Direct3D panel (SP), one PowerTrunc path and one switch line for each block whose
' direction ray meets a polyline. Data flows from Shown through psDrawStart: psReadData fills
' _BasePolylines and _Blocks, then psCreateModel builds the bounding box and block vertices and
' runs psCreateNodeLine and psCreatePowerTrunc. SP paints through psDraw. The three toolbar combos
' feed the gap and layer fields, and each change rebuilds the PowerTrunc geometry once
' SP.IsDrawReady is set. Saving writes both write lists to the drawing as polylines in one
' transaction and then closes the form.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.Common.Windows
Imports cytalia.Sol
Imports cytalia.SolDirectX
Imports SlimDX
Imports SlimDX.Direct3D9

Namespace SolDirectX
Class frmDraw_PowerTruncAuto

    ''' <summary>
    ''' Set by the caller before the form is shown, since psReadData reads its Length as soon as the
    ''' form appears.
    ''' </summary>
    Public ObjectIds() As ObjectId
    Private _D3D9 As New Direct3D
    Private _DrawBoundingBox As BoundingBox
    ''' <summary>
    ''' One vertex item per block, built in psCreateModel and drawn by psDrawModel.
    ''' </summary>
    Private _DrawVertex() As cDraw.cVertex
    ''' <summary>
    ''' Two vertex items per NodeLine, the PowerTrunc path first and then the switch line; rebuilt
    ''' on every psCreatePowerTrunc call.
    ''' </summary>
    Private _DrawVertexPowerTrunc() As cDraw.cVertex
    ''' <summary>
    ''' Distance between neighbouring offset paths along one polyline; a NextDoorValue of 2 with a
    ''' gap of 10 shifts a path 20 units sideways.
    ''' </summary>
    Private _DrawNodeLineGap As Single
    Private _LayerName_PowerTrunc As String
    Private _LayerName_SwitchTrunc As String
    Private _Color_PowerTrunc As Color
    Private _Color_SwitchTrunc As Color
    ''' <summary>
    ''' Polylines read from the drawing; each collects the NodeLines of the blocks whose ray meets
    ''' it first.
    ''' </summary>
    Private _BasePolylines As List(Of cDraw_PowerTruncAuto.BasePolyline)
    Private _Blocks As List(Of cDraw_PowerTruncAuto.Block)
    ''' <summary>
    ''' ARGB of the panel background, passed to every vertex builder.
    ''' </summary>
    Private _BackColor As Integer
    ''' <summary>
    ''' Kept parallel to _WriteSwitchTruncList: psCreatePowerTrunc adds one entry to each list per
    ''' NodeLine, and pfSaveRecord writes both.
    ''' </summary>
    Private _WritePowerTruncList As New List(Of WritePolyline)
    Private _WriteSwitchTruncList As New List(Of WritePolyline)

    ''' <summary>
    ''' The order matters: images are loaded before the controls use them, and psSetControlInit sets
    ''' the combo texts before the saved form bounds are restored.
    ''' </summary>
    Public Sub New()

        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

        psSetImage()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.

        Dim cc As New CursorConverter
        ' Both cursors are shared globals, so they are converted only the first time any such form
        ' is built.
        If gCursorNull Is Nothing Then gCursorNull = cc.ConvertFrom(My.Resources.nullcursor)
        If gCursorMove Is Nothing Then gCursorMove = cc.ConvertFrom(My.Resources.handmove)

        psSetControlInit()

        psLoadFormSize()
        Common.Windows.Form.EnsureVisible(Me)

    End Sub

    Private Sub psSetImage()

        gsResourceLoad()

        Me.Icon = My.Resources.solcad

        tsbSave.Image = gImageList.Images.Item("filesave")

    End Sub

    ''' <summary>
    ''' Setting a combo's Text to one of its items selects it and raises SelectedIndexChanged, which
    ''' fills the matching gap, layer name and colour fields; the handlers return before any rebuild
    ''' because SP.IsDrawReady is not yet set.
    ''' </summary>
    Private Sub psSetControlInit()
        tsProgress.Width = 100

        tsbSave.ToolTipText = "저장   (Ctrl+S)"

        tscboDrawNodeLineGap.ToolTipText = "선의 간격"
        tscboDrawNodeLineGap.DropDownStyle = ComboBoxStyle.DropDownList
        Dim i As Integer
        ' Offers gaps from 1 to 1000 drawing units; the stored default is "10".
        For i = 1 To 1000
            tscboDrawNodeLineGap.Items.Add(i)
        Next
        Dim SDrawNodeLineGap = GetSetting("SOLNETAPI", "Config", "PowerTrunc_DrawNodeLineGap", "10")
        tscboDrawNodeLineGap.Text = SDrawNodeLineGap

        tscboPowerTruncLayer.ToolTipText = "간선 레이어"
        tscboPowerTruncLayer.DropDownStyle = ComboBoxStyle.DropDownList
        tscboPowerTruncLayer.Items.Add("-0001")
        tscboPowerTruncLayer.Items.Add("-0002")
        tscboPowerTruncLayer.Items.Add("-0003")
        tscboPowerTruncLayer.Items.Add("-0004")
        tscboPowerTruncLayer.Items.Add("-0005")
        tscboPowerTruncLayer.Items.Add("-0006")
        ' Both layer combos offer the same six names; the defaults select "-0002" for PowerTrunc
        ' and "-0003" for the switch lines.
        Dim SPowerTruncLayer = GetSetting("SOLNETAPI", "Config", "PowerTrunc_LayerName_PowerTrunc", "-0002")
        tscboPowerTruncLayer.Text = SPowerTruncLayer

        tscboSwitchTruncLayer.ToolTipText = "스위치선 레이어"
        tscboSwitchTruncLayer.DropDownStyle = ComboBoxStyle.DropDownList
        tscboSwitchTruncLayer.Items.Add("-0001")
        tscboSwitchTruncLayer.Items.Add("-0002")
        tscboSwitchTruncLayer.Items.Add("-0003")
        tscboSwitchTruncLayer.Items.Add("-0004")
        tscboSwitchTruncLayer.Items.Add("-0005")
        tscboSwitchTruncLayer.Items.Add("-0006")
        Dim SSwitchTruncLayer = GetSetting("SOLNETAPI", "Config", "PowerTrunc_LayerName_SwitchTrunc", "-0003")
        tscboSwitchTruncLayer.Text = SSwitchTruncLayer
    End Sub

    ''' <summary>
    ''' Saves the field values, which the combo handlers keep in step with the selections.
    ''' </summary>
    Private Sub psSaveCombos()
        SaveSetting("SOLNETAPI", "Config", "PowerTrunc_DrawNodeLineGap", _DrawNodeLineGap.ToString)
        SaveSetting("SOLNETAPI", "Config", "PowerTrunc_LayerName_PowerTrunc", _LayerName_PowerTrunc)
        SaveSetting("SOLNETAPI", "Config", "PowerTrunc_LayerName_SwitchTrunc", _LayerName_SwitchTrunc)
    End Sub

    ''' <summary>
    ''' Settings are saved before psDispose releases the panel and lists; the forced collection
    ''' afterwards returns memory held by the model.
    ''' </summary>
    Private Sub Form_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        psSaveCombos()
        psSaveFormSize()
        psDispose()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        gsSetProcessWorkingSetSize()

    End Sub

    Private Sub Form_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim cc As New CursorConverter
        SP.MinimumSize = New Size(100, 70)
        SP.OwnerForm = Me

    End Sub

    ''' <summary>
    ''' Refresh paints the empty form first, because psDrawStart can run for a long time on large
    ''' selections.
    ''' </summary>
    Private Sub frmDraw_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Me.Refresh()
        psDrawStart()

    End Sub

    ''' <summary>
    ''' The stored value has the form "state|left|top|width|height" in DPI-independent units, for
    ''' example "0|100|50|800|600". The current bounds serve as the default, so a first run keeps
    ''' the designer layout. Index 0, the window state, is not DPI-converted. Any bad or short value
    ''' leaves the form as it is.
    ''' </summary>
    Private Sub psLoadFormSize()

        Dim l = Dpi.InvertDpi(Me.Left)
        Dim t = Dpi.InvertDpi(Me.Top)
        Dim w = Dpi.InvertDpi(Me.Width)
        Dim h = Dpi.InvertDpi(Me.Height)

        Dim sOldSize = CStr(Me.WindowState) & "|" & CStr(l) & "|" & CStr(t) & "|" & CStr(w) & "|" & CStr(h)
        Dim aOldSize() As String = GetSetting("SOLNETAPI", Me.Name, "FormSize", sOldSize).Split("|")

        Try
            For i = 1 To aOldSize.Length - 1
                aOldSize(i) = Common.Windows.Dpi.ConvertDpi(aOldSize(i))
            Next

            Me.Location = New Point(CInt(aOldSize(1)), CInt(aOldSize(2)))
            Me.Size = New Size(CInt(aOldSize(3)), CInt(aOldSize(4)))
            Me.WindowState = CInt(aOldSize(0))
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' A normal window stores its own bounds. A maximized window keeps the last stored normal
    ''' bounds and only changes the state field, so restoring it later returns to the earlier size.
    ''' A minimized window stores nothing. Errors, such as maximizing before any value was stored,
    ''' are ignored.
    ''' </summary>
    Private Sub psSaveFormSize()
        Try
            Dim sNewSize As String = ""
            Select Case Me.WindowState
                Case FormWindowState.Normal
                    Dim l = Dpi.InvertDpi(Me.Left)
                    Dim t = Dpi.InvertDpi(Me.Top)
                    Dim w = Dpi.InvertDpi(Me.Width)
                    Dim h = Dpi.InvertDpi(Me.Height)

                    sNewSize = CStr(Me.WindowState) & "|" & CStr(l) & "|" & CStr(t) & "|" & CStr(w) & "|" & CStr(h)
                Case FormWindowState.Maximized
                    Dim Old() As String = GetSetting("SOLNETAPI", Me.Name, "FormSize", sNewSize).Split("|")
                    sNewSize = CStr(Me.WindowState) & "|" & Old(1) & "|" & Old(2) & "|" & Old(3) & "|" & Old(4)
                Case Else
                    Exit Sub
            End Select

            SaveSetting("SOLNETAPI", Me.Name, "FormSize", sNewSize)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' SP stays disabled while the device, font and model are built, so it cannot paint half-built
    ''' data. IsDrawReady is set only after psCreateModel, which lets the combo handlers rebuild
    ''' from then on. Any error is shown both in the status bar and in a message box.
    ''' </summary>
    Private Sub psDrawStart()
        Try
            SP.Enabled = False
            SP.CreateDevice()
            SP.CreateFont()
            psReadData()
            psCreateModel()
            SP.IsDrawReady = True
            SP.FitToScreen()
            SP.Enabled = True
            SP.DrawPaint()
        Catch ex As Exception
            gsStatus(Me, ex.Message)
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub SP_PaintDraw() Handles SP.PaintDraw

        psDraw()

    End Sub

    Private Sub SP_PaintUserDraw() Handles SP.PaintUserDraw

    End Sub

    ''' <summary>
    ''' The model is drawn first, so the PowerTrunc paths and switch lines appear on top of the
    ''' blocks.
    ''' </summary>
    Private Sub psDraw()
        psDrawModel()
        psDrawPowerTrunc()
    End Sub

    ''' <summary>
    ''' Clears the panel and drops the lists and vertex arrays, so nothing is drawn or written after
    ''' the form closes.
    ''' </summary>
    Private Sub psDispose()
        SP.Clear()
        If _BasePolylines IsNot Nothing Then
            _BasePolylines.Clear()
            _BasePolylines = Nothing
        End If
        If _Blocks IsNot Nothing Then
            _Blocks.Clear()
            _Blocks = Nothing
        End If
        If _DrawVertex IsNot Nothing Then
            _DrawVertex = Nothing
            _DrawVertex = Nothing
        End If
        If _DrawVertexPowerTrunc IsNot Nothing Then
            _DrawVertexPowerTrunc = Nothing
            _DrawVertexPowerTrunc = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Opens each selected id and keeps polylines and block references, skipping every other entity
    ''' type. Each layer record is opened once and cached in LayerDictionary. A progress bar appears
    ''' only above 10000 ids; at 5000 of 20000 it shows 25.
    ''' </summary>
    Private Sub psReadData()

        Dim i As Integer

        _BasePolylines = New List(Of cDraw_PowerTruncAuto.BasePolyline)
        _Blocks = New List(Of cDraw_PowerTruncAuto.Block)

        Dim ProcessProgress As Boolean
        Dim TotalCount As Integer
        Dim PrevPercent As Integer
        Dim NowCount As Integer
        Dim NowPercent As Integer

        Dim Trans As Transaction = Application.DocumentManager.MdiActiveDocument.Editor.Document.Database.TransactionManager.StartTransaction()

        Try
            Dim LayerDictionary As New Dictionary(Of ObjectId, LayerTableRecord)

            TotalCount = ObjectIds.Length
            ProcessProgress = (TotalCount > 10000)
            NowCount = 0
            If ProcessProgress = True Then gsProgressOn(Me, True)

            ' Walks the ids from last to first, so both lists hold their items in reverse
            ' selection order.
            For i = TotalCount - 1 To 0 Step -1
                NowCount += 1
                If ProcessProgress Then
                    NowPercent = Convert.ToInt32(NowCount / TotalCount * 100)
                    If NowPercent <> PrevPercent Then
                        PrevPercent = NowPercent
                        gsProgress(Me, PrevPercent)
                    End If
                End If

                ' Opened for write, as a block's rotation is set to zero for a moment while it is measured;
                ' forced, so that an entity on a locked layer opens too.
                Dim Ent = CType(Trans.GetObject(ObjectIds(i), OpenMode.ForWrite, False, True), Entity)
                Select Case True
                    Case TypeOf Ent Is Polyline
                        Dim PL = CType(Ent, Polyline)
                        Dim Layer As LayerTableRecord = Nothing
                        SetLayerTableRecord(Trans, LayerDictionary, Layer, PL.LayerId)
                        _BasePolylines.Add(New cDraw_PowerTruncAuto.BasePolyline(PL, Layer))
                    Case TypeOf Ent Is BlockReference
                        Dim BR = CType(Ent, BlockReference)
                        Dim Layer As LayerTableRecord = Nothing
                        SetLayerTableRecord(Trans, LayerDictionary, Layer, BR.LayerId)
                        _Blocks.Add(New cDraw_PowerTruncAuto.Block(BR, Layer))
                End Select
            Next i

            ' The cached layer records are disposed here, once every entity has been read.
            For Each _LayerDictionary_ In LayerDictionary.Values
                _LayerDictionary_.Dispose()
            Next

        Catch ex As Exception
            Throw
        Finally
            ' Disposing without Commit aborts the transaction, so nothing opened here is changed
            ' in the drawing. An error stops the read and is passed on to the caller.
            Trans.Dispose()
            If ProcessProgress = True Then gsProgressOn(Me, False)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the record through ByRef Layer, opening it for read and caching it the first time a
    ''' layer id is seen.
    ''' </summary>
    Private Sub SetLayerTableRecord(ByRef Trans As Transaction, ByRef LayerDictionary As Dictionary(Of ObjectId, LayerTableRecord), ByRef Layer As LayerTableRecord, ByRef LayerId As ObjectId)
        If LayerDictionary.ContainsKey(LayerId) Then
            Layer = LayerDictionary.Item(LayerId)
        Else
            Layer = CType(Trans.GetObject(LayerId, OpenMode.ForRead), LayerTableRecord)
            LayerDictionary.Add(LayerId, Layer)
        End If
    End Sub

    ''' <summary>
    ''' Needs _DrawBoundingBox, so it runs after psCreateModel has merged all boxes. Each block
    ''' casts a ray from its position along its rotation. The ray is as long as the diagonal of the
    ''' box grown by one unit on each side, so it can reach any polyline inside the box. It appends
    ''' to NodeLineList, so it runs once per model build.
    ''' </summary>
    Private Sub psCreateNodeLine()

        Dim NewBB As New BoundingBox(New Vector3(_DrawBoundingBox.Minimum.X - 1, _DrawBoundingBox.Minimum.Y - 1, 0), New Vector3(_DrawBoundingBox.Maximum.X + 1, _DrawBoundingBox.Maximum.Y + 1, 0))

        Dim BBLength As Single = gfGetLineLength(NewBB.Minimum, NewBB.Maximum)

        For Each Block In _Blocks
            Dim Rotation As Single = gfGetDegreeFromRadian(Block.Rotation)
            Dim Point2 As Vector3 = gfGetCADPointFromAnglePoint(Block.Position, Rotation, BBLength)
            psGetMinDistancePointAtBlockArrowLine(Block, Block.Position, Point2, BBLength)
        Next

    End Sub

    ''' <summary>
    ''' For each polyline, its NodeLines are numbered so that their offsets centre on zero. Each
    ''' NodeLine then gets an offset copy of the polyline, running from its start to the segment its
    ''' ray crosses and ending on the ray. Both write lists and the vertex array are rebuilt from
    ''' scratch, so calling this again after a gap or colour change is safe.
    ''' </summary>
    Private Sub psCreatePowerTrunc()

        _DrawVertexPowerTrunc = Nothing
        _WritePowerTruncList.Clear()
        _WriteSwitchTruncList.Clear()

        Dim DrawVertexPowerTrunc As New List(Of cDraw.cVertex)
        Dim VertexIndex As Integer
        For Each BasePolyline In _BasePolylines

            BasePolyline.NodeLineSort()

            Dim NodeLineBound As Integer = BasePolyline.NodeLineList.Count - 1

            For i = 0 To NodeLineBound

                BasePolyline.NodeLineList.Item(i).SetPowerTruncClearPoints()

            Next

            ' Start value is round-half-up of count/2, minus 1; with 5 NodeLines, Round(2.5) = 3,
            ' so the first value is -2.
            Dim iIsLeftStartValue As Integer = Math.Round(BasePolyline.NodeLineList.Count / 2, 0, MidpointRounding.AwayFromZero) - 1
            Dim NextDoorValue As Integer
            ' Left-side lines take values in list order and right-side lines continue from the
            ' last line backwards. For 3 left and 2 right lines this gives -2, -1, 0 and then 2, 1
            ' read from the first right line to the last, so the paths do not cross.
            NextDoorValue = -iIsLeftStartValue
            For i = 0 To NodeLineBound
                If BasePolyline.NodeLineList.Item(i).IsLeft Then
                    BasePolyline.NodeLineList.Item(i).NextDoorValue = NextDoorValue
                    NextDoorValue += 1
                End If
            Next
            For i = NodeLineBound To 0 Step -1
                If BasePolyline.NodeLineList.Item(i).IsLeft = False Then
                    BasePolyline.NodeLineList.Item(i).NextDoorValue = NextDoorValue
                    NextDoorValue += 1
                End If
            Next

            For i = 0 To NodeLineBound
                Dim NodeLine As cDraw_PowerTruncAuto.NodeLine = BasePolyline.NodeLineList.Item(i)

                ' Signed sideways offset in drawing units; its sign picks the side in
                ' psResetNextDoorRealValue.
                Dim NodeLineNextDoorRealValue = NodeLine.NextDoorValue * _DrawNodeLineGap

                ' Works on a copy, so the polyline's own points stay unchanged for the other
                ' NodeLines; the copy is later cut to DistanceIndex + 1 points.
                Dim PointDatum() As Vector3 = BasePolyline.Points.Clone
                Dim PointDatumStartPoint = PointDatum(0)
                Dim Lines(NodeLine.DistanceIndex - 1) As cDraw_PowerTruncAuto.Line
                Dim Point2 As Vector3
                For IndexBound = 1 To BasePolyline.PointBound
                    Point2 = PointDatum(IndexBound)

                    '다음집으로 움직이고
                    Dim Point1 = New Vector3(PointDatumStartPoint.X, PointDatumStartPoint.Y, PointDatumStartPoint.Z)
                    Dim Point3 = New Vector3(Point2.X, Point2.Y, Point2.Z)
                    ' Shifts the copy of the segment sideways by the offset, keeping its
                    ' direction.
                    psResetNextDoorRealValue(Point1, Point3, NodeLineNextDoorRealValue)
                    If IndexBound = NodeLine.DistanceIndex Then
                        ' On the segment the ray crosses, the offset segment is cut where it meets
                        ' the ray, and that point becomes the end of the switch line.
                        Dim IntersectPoint = gfGetIntersectBeamBeam(Point1, Point3, NodeLine.StartPoint, NodeLine.EndPoint)
                        Lines(IndexBound - 1) = New cDraw_PowerTruncAuto.Line(Point1, IntersectPoint)
                        ReDim Preserve PointDatum(IndexBound)
                        NodeLine.NodeLineStartPoint = NodeLine.StartPoint
                        NodeLine.NodeLineEndPoint = IntersectPoint
                        Exit For
                    Else
                        Lines(IndexBound - 1) = New cDraw_PowerTruncAuto.Line(Point1, Point3)
                    End If

                    PointDatumStartPoint = Point2
                Next

                Dim LineBound As Integer = Lines.Length - 1

                ' Rebuilds the corners: the first point is the start of the first offset segment,
                ' and each inner point is where two consecutive offset segments meet, so the path
                ' keeps a constant distance at bends.
                PointDatum(0) = Lines(0).StartPoint
                For i2 = 1 To LineBound
                    Dim IntersectPoint As Vector3 = gfGetIntersectBeamBeam(Lines(i2 - 1).StartPoint, Lines(i2 - 1).EndPoint, Lines(i2).StartPoint, Lines(i2).EndPoint)
                    PointDatum(i2) = IntersectPoint
                Next

                ' The last point lies where the final offset segment meets the switch line.
                Dim IntersectPoint_ As Vector3 = gfGetIntersectBeamBeam(Lines(LineBound).StartPoint, Lines(LineBound).EndPoint, NodeLine.NodeLineStartPoint, NodeLine.NodeLineEndPoint)
                PointDatum(PointDatum.Length - 1) = IntersectPoint_

                NodeLine.SetPowerTruncPoints(PointDatum)
                _WritePowerTruncList.Add(New WritePolyline(PointDatum))
                _WriteSwitchTruncList.Add(New WritePolyline(New Vector3() {NodeLine.NodeLineStartPoint, NodeLine.NodeLineEndPoint}))

                DrawVertexPowerTrunc.Add(NodeLine.GetPowerTruncVertex(_BackColor, _Color_PowerTrunc))
                VertexIndex += 1

                DrawVertexPowerTrunc.Add(NodeLine.GetNodeLineVertex(_BackColor, _Color_SwitchTrunc))
                VertexIndex += 1

            Next
        Next

        ' VertexIndex counts two items per NodeLine, so the array fits exactly; with no NodeLines
        ' it is left empty.
        ReDim _DrawVertexPowerTrunc(VertexIndex - 1)

        DrawVertexPowerTrunc.CopyTo(0, _DrawVertexPowerTrunc, 0, VertexIndex)

    End Sub

    ''' <summary>
    ''' Moves both points by the same perpendicular step, to one side for positive values and to the
    ''' other for negative ones; zero leaves the segment in place.
    ''' </summary>
    Private Sub psResetNextDoorRealValue(ByRef Point1 As Vector3, ByRef Point2 As Vector3, NextDoorRealValue As Single)
        Dim Rotation As Single = gfGetAngleCAD(Point1, Point2)
        If NextDoorRealValue <> 0 Then
            If NextDoorRealValue > 0 Then
                Rotation -= 90
            Else
                Rotation += 90
            End If
            Point1 = gfGetCADPointFromAnglePoint(Point1, Rotation, Math.Abs(NextDoorRealValue))
            Point2 = gfGetCADPointFromAnglePoint(Point2, Rotation, Math.Abs(NextDoorRealValue))
        End If
    End Sub

    ''' <summary>
    ''' Tests the block ray against every segment of every polyline and keeps the crossing nearest
    ''' the block; on a tie the first one found wins. Boundarys adds up the segment lengths walked
    ''' so far, so with segments of 10 and 5 and a crossing 3 units into the second, MinBoundarys is
    ''' 13. PointIndex marks the end vertex of the crossed segment. IsLeft depends on the turn from
    ''' the segment start through the crossing to the block. A block whose ray meets nothing gets no
    ''' NodeLine.
    ''' </summary>
    Private Sub psGetMinDistancePointAtBlockArrowLine(ByRef Block As cDraw_PowerTruncAuto.Block, Point1 As Vector3, Point2 As Vector3, MaxLength As Single)
        Dim MinPoint As Vector3
        Dim MinDistance As Single = Single.MaxValue
        Dim MinIndex As Integer
        Dim MinBoundarys As Single
        Dim MinIndexPolyline As Integer
        Dim IsLeft As Boolean
        Dim IndexPolyline = -1
        For Each Polylines In _BasePolylines
            IndexPolyline += 1
            Dim Boundarys As Single = 0.0!
            Dim PointX As Vector3 = Polylines.Points(0)
            For PointIndex = 1 To Polylines.PointBound
                Dim PointY As Vector3 = Polylines.Points(PointIndex)
                If gfIsIntersectLineLine(Point1, Point2, PointX, PointY) Then
                    Dim IntersectPoint As Vector3 = gfGetIntersectLineLine(Point1, Point2, PointX, PointY)
                    Dim Distance As Single = gfGetLineLength(Point1, IntersectPoint)
                    If Distance < MinDistance Then
                        MinIndexPolyline = IndexPolyline
                        MinDistance = Distance
                        MinIndex = PointIndex
                        MinPoint = IntersectPoint
                        MinBoundarys = Boundarys + gfGetLineLength(PointX, IntersectPoint)
                        IsLeft = gfClockWiseCheck(PointX, IntersectPoint, Point1)
                    End If
                End If
                Boundarys += gfGetLineLength(PointX, PointY)
                PointX = PointY
            Next
        Next

        If MinDistance < Single.MaxValue Then
            Dim NodeLine As New cDraw_PowerTruncAuto.NodeLine(Point1, MinPoint, MinBoundarys, MinIndex, IsLeft)
            Block.NodeLine = NodeLine
            _BasePolylines.Item(MinIndexPolyline).NodeLineList.Add(NodeLine)
        End If
    End Sub

    ''' <summary>
    ''' The drawing box merges all polyline boxes, then all block boxes, but only blocks add model
    ''' vertices. If nothing was read, the box keeps its default and _DrawVertex stays empty. The
    ''' NodeLines and PowerTrunc paths are built last, because the ray length depends on the
    ''' finished box.
    ''' </summary>
    Private Sub psCreateModel()

        _BackColor = SP.BackColor.ToArgb
        Dim IsFirst As Boolean = True
        Dim ModelIndex As Integer = -1
        Dim DrawVertex As New List(Of cDraw.cVertex)

        For Each BasePolyline In _BasePolylines
            If IsFirst Then
                IsFirst = False
                _DrawBoundingBox = BasePolyline.BoundingBox
            Else
                _DrawBoundingBox = BoundingBox.Merge(_DrawBoundingBox, BasePolyline.BoundingBox)
            End If
        Next

        For Each Block In _Blocks
            DrawVertex.Add(Block.GetVertexData(_BackColor))
            ModelIndex += 1

            If IsFirst Then
                IsFirst = False
                _DrawBoundingBox = Block.BoundingBox
            Else
                _DrawBoundingBox = BoundingBox.Merge(_DrawBoundingBox, Block.BoundingBox)
            End If
        Next

        If ModelIndex > -1 Then
            ReDim _DrawVertex(ModelIndex)
            DrawVertex.CopyTo(_DrawVertex)
            DrawVertex.Clear()
            DrawVertex = Nothing
        End If

        psCreateNodeLine()
        psCreatePowerTrunc()

        SP.SetDrawBoundingBox(_DrawBoundingBox)

    End Sub

    ''' <summary>
    ''' Draws only the items whose box meets the visible screen box. ClipCount is reset here and
    ''' keeps growing in psDrawPowerTrunc, so it counts the items drawn in both passes.
    ''' </summary>
    Private Sub psDrawModel()
        If _DrawVertex Is Nothing Then Exit Sub
        SP.Device.SetRenderState(RenderState.Lighting, False)
        SP.Device.SetRenderState(RenderState.Clipping, True)
        SP.Device.VertexFormat = cDraw.CustomVertex.Format
        SP.ClipCount = 0
        Dim ClipBoundingBox As BoundingBox = SP.ScreenBoundingBox
        For i = 0 To _DrawVertex.Length - 1
            If BoundingBox.Intersects(ClipBoundingBox, _DrawVertex(i).BoundingBox) Then
                SP.Device.DrawUserPrimitives(Of cDraw.CustomVertex)(_DrawVertex(i).PrimitiveType, _DrawVertex(i).Count, _DrawVertex(i).Data)
                SP.ClipCount += 1
            End If
        Next
    End Sub

    Private Sub psDrawPowerTrunc()
        If _DrawVertexPowerTrunc Is Nothing Then Exit Sub
        SP.Device.SetRenderState(RenderState.Lighting, False)
        SP.Device.SetRenderState(RenderState.Clipping, True)
        SP.Device.VertexFormat = cDraw.CustomVertex.Format
        Dim ClipBoundingBox As BoundingBox = SP.ScreenBoundingBox
        For i = 0 To _DrawVertexPowerTrunc.Length - 1
            If BoundingBox.Intersects(ClipBoundingBox, _DrawVertexPowerTrunc(i).BoundingBox) Then
                SP.Device.DrawUserPrimitives(Of cDraw.CustomVertex)(_DrawVertexPowerTrunc(i).PrimitiveType, _DrawVertexPowerTrunc(i).Count, _DrawVertexPowerTrunc(i).Data)
                SP.ClipCount += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a LineList: the four edges use 8 vertices, and IsXLine adds both diagonals for 12.
    ''' Count is the number of lines, not vertices. StartIndex steps by 2 to fill each vertex pair.
    ''' </summary>
    Private Sub psDrawBoundingBox(ByRef BoundingBox As BoundingBox, Optional IsXLine As Boolean = False)
        Dim StartIndex As Integer = -1
        Dim ColorArgb As Integer = Color.Yellow.ToArgb
        Dim Vertex As New cDraw.cVertex
        If IsXLine Then
            ReDim Vertex.Data(11)
            Vertex.Count = 6
        Else
            ReDim Vertex.Data(7)
            Vertex.Count = 4
        End If
        StartIndex += 2
        Vertex.Data(StartIndex - 1).Position = New Vector3(BoundingBox.Minimum.X, BoundingBox.Maximum.Y, 0.0!)
        Vertex.Data(StartIndex - 1).Color = ColorArgb
        Vertex.Data(StartIndex).Position = New Vector3(BoundingBox.Maximum.X, BoundingBox.Maximum.Y, 0.0!)
        Vertex.Data(StartIndex).Color = ColorArgb
        StartIndex += 2
        Vertex.Data(StartIndex - 1).Position = New Vector3(BoundingBox.Maximum.X, BoundingBox.Maximum.Y, 0.0!)
        Vertex.Data(StartIndex - 1).Color = ColorArgb
        Vertex.Data(StartIndex).Position = New Vector3(BoundingBox.Maximum.X, BoundingBox.Minimum.Y, 0.0!)
        Vertex.Data(StartIndex).Color = ColorArgb
        StartIndex += 2
        Vertex.Data(StartIndex - 1).Position = New Vector3(BoundingBox.Maximum.X, BoundingBox.Minimum.Y, 0.0!)
        Vertex.Data(StartIndex - 1).Color = ColorArgb
        Vertex.Data(StartIndex).Position = New Vector3(BoundingBox.Minimum.X, BoundingBox.Minimum.Y, 0.0!)
        Vertex.Data(StartIndex).Color = ColorArgb
        StartIndex += 2
        Vertex.Data(StartIndex - 1).Position = New Vector3(BoundingBox.Minimum.X, BoundingBox.Minimum.Y, 0.0!)
        Vertex.Data(StartIndex - 1).Color = ColorArgb
        Vertex.Data(StartIndex).Position = New Vector3(BoundingBox.Minimum.X, BoundingBox.Maximum.Y, 0.0!)
        Vertex.Data(StartIndex).Color = ColorArgb
        If IsXLine Then
            StartIndex += 2
            Vertex.Data(StartIndex - 1).Position = New Vector3(BoundingBox.Minimum.X, BoundingBox.Minimum.Y, 0.0!)
            Vertex.Data(StartIndex - 1).Color = ColorArgb
            Vertex.Data(StartIndex).Position = New Vector3(BoundingBox.Maximum.X, BoundingBox.Maximum.Y, 0.0!)
            Vertex.Data(StartIndex).Color = ColorArgb
            StartIndex += 2
            Vertex.Data(StartIndex - 1).Position = New Vector3(BoundingBox.Maximum.X, BoundingBox.Minimum.Y, 0.0!)
            Vertex.Data(StartIndex - 1).Color = ColorArgb
            Vertex.Data(StartIndex).Position = New Vector3(BoundingBox.Minimum.X, BoundingBox.Maximum.Y, 0.0!)
            Vertex.Data(StartIndex).Color = ColorArgb
        End If
        SP.Device.SetRenderState(RenderState.Lighting, False)
        SP.Device.VertexFormat = cDraw.CustomVertex.Format
        SP.Device.DrawUserPrimitives(Of cDraw.CustomVertex)(PrimitiveType.LineList, Vertex.Count, Vertex.Data)
    End Sub

    Private Sub psDrawUser()

        Select Case SP.DrawState
            Case GetDrawState.None

            Case GetDrawState.Point

            Case GetDrawState.MultiPoint

            Case GetDrawState.Line

            Case GetDrawState.Rectangle

            Case GetDrawState.Circle

            Case GetDrawState.Polyline

            Case GetDrawState.Polygon

            Case GetDrawState.ConstructionLine

            Case GetDrawState.Measure

            Case GetDrawState.MeasureWidth

            Case GetDrawState.MeasureTable

            Case GetDrawState.Text

            Case GetDrawState.Lump

            Case GetDrawState.Arrow

            Case GetDrawState.Image

            Case GetDrawState.CopyParallel

            Case GetDrawState.OffsetParallel

            Case GetDrawState.ParallelScale

            Case GetDrawState.MovingParallel

            Case GetDrawState.TrimParallel

            Case GetDrawState.TakeOffParallel

            Case GetDrawState.SerialScale

            Case GetDrawState.Marching


        End Select

    End Sub

    ''' <summary>
    ''' Only the offset gap changes, so the NodeLines stay as they are and only the paths are
    ''' rebuilt and repainted.
    ''' </summary>
    Private Sub tscboDistance_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tscboDrawNodeLineGap.SelectedIndexChanged
        _DrawNodeLineGap = CSng(tscboDrawNodeLineGap.Text)
        If SP.IsDrawReady = False Then Exit Sub
        SP.Focus()
        psCreatePowerTrunc()
        SP.PaintMode = ScalePannel.PaintModeEnum.Draw
        SP.DrawPaint()
    End Sub

    ''' <summary>
    ''' Colours are written into the vertices, so a layer change needs a full path rebuild, not just
    ''' a repaint.
    ''' </summary>
    Private Sub tscboPowerTruncLayer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tscboPowerTruncLayer.SelectedIndexChanged
        _LayerName_PowerTrunc = tscboPowerTruncLayer.Text
        _Color_PowerTrunc = GetLayerColor(_LayerName_PowerTrunc)
        If SP.IsDrawReady = False Then Exit Sub
        SP.Focus()
        psCreatePowerTrunc()
        SP.PaintMode = ScalePannel.PaintModeEnum.Draw
        SP.DrawPaint()
    End Sub

    Private Sub tscboSwitchTruncLayer_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tscboSwitchTruncLayer.SelectedIndexChanged
        _LayerName_SwitchTrunc = tscboSwitchTruncLayer.Text
        _Color_SwitchTrunc = GetLayerColor(_LayerName_SwitchTrunc)
        If SP.IsDrawReady = False Then Exit Sub
        SP.Focus()
        psCreatePowerTrunc()
        SP.PaintMode = ScalePannel.PaintModeEnum.Draw
        SP.DrawPaint()
    End Sub

    ''' <summary>
    ''' Maps the six layer names to preview colours; any other name is drawn white.
    ''' </summary>
    Private Function GetLayerColor(LayerName As String) As Color
        Select Case LayerName
            Case "-0001"
                Return Color.Red
            Case "-0002"
                Return Color.Yellow
            Case "-0003"
                Return Color.Green
            Case "-0004"
                Return Color.Cyan
            Case "-0005"
                Return Color.Blue
            Case "-0006"
                Return Color.FromArgb(RGB(255, 0, 255))
            Case Else
                Return Color.White
        End Select
    End Function

    ''' <summary>
    ''' Colour index used when the layer is created on save; an unknown name gives 0.
    ''' </summary>
    Private Function GetLayerColorIndex(LayerName As String) As Integer

        Select Case LayerName
            Case "-0001"
                Return 1
            Case "-0002"
                Return 2
            Case "-0003"
                Return 3
            Case "-0004"
                Return 4
            Case "-0005"
                Return 5
            Case "-0006"
                Return 6
            Case Else
                Return 0
        End Select

    End Function

    Private Class WritePolyline
        Public ObjectId As ObjectId
        Public Points() As Autodesk.AutoCAD.Geometry.Point3d
        ''' <summary>
        ''' Copies the points into Point3d form, keeping Z, so pfSaveRecord needs no SlimDX types.
        ''' </summary>
        Public Sub New(Points() As SlimDX.Vector3)
            Dim Bound As Integer = Points.Length - 1
            ReDim Me.Points(Bound)
            For i = 0 To Bound
                Me.Points(i) = New Autodesk.AutoCAD.Geometry.Point3d(Points(i).X, Points(i).Y, Points(i).Z)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' The form closes only when something was saved and committed.
    ''' </summary>
    Private Sub mnuFile_Save_Click(sender As Object, e As EventArgs) Handles mnuFile_Save.Click, tsbSave.Click

        If pfSaveRecord() Then
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Creates both layers through CreateLayer with the colour index of their names, then adds one
    ''' lightweight polyline per list entry to the current space, keeping X and Y only. The
    ''' transaction is committed only when at least one polyline was added. An error is reported to
    ''' the command line and the transaction is disposed without commit, so the drawing is left
    ''' unchanged.
    ''' </summary>
    Private Function pfSaveRecord() As Boolean

        ' Both lists are empty when no block ray met a polyline.
        If _WritePowerTruncList.Count < 1 AndAlso _WriteSwitchTruncList.Count < 1 Then
            MessageBox.Show("저장할 데이타가 없습니다.")
            Return False

        End If

        Dim ed As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandHeader As String = "전력간선 저장"
        Admin.AutoCad.Editor.WriteMessage(ed, CommandHeader)

        Dim db As Autodesk.AutoCAD.DatabaseServices.Database = ed.Document.Database
        Dim Trans As Autodesk.AutoCAD.DatabaseServices.Transaction = db.TransactionManager.StartTransaction
        Try
            Dim Lt As Autodesk.AutoCAD.DatabaseServices.LayerTable = CType(Trans.GetObject(db.LayerTableId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.LayerTable)
            Admin.AutoCad.Layer.CreateLayer(Trans, db, Lt, _LayerName_PowerTrunc, GetLayerColorIndex(_LayerName_PowerTrunc))
            Admin.AutoCad.Layer.CreateLayer(Trans, db, Lt, _LayerName_SwitchTrunc, GetLayerColorIndex(_LayerName_SwitchTrunc))
            Dim CurBtr As Autodesk.AutoCAD.DatabaseServices.BlockTableRecord = CType(Trans.GetObject(db.CurrentSpaceId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.BlockTableRecord)

            Dim Count As Integer = 0
            For Each WritePolyline In _WritePowerTruncList
                Dim pline As New Autodesk.AutoCAD.DatabaseServices.Polyline()
                With pline
                    .SetDatabaseDefaults()
                    For i As Integer = 0 To WritePolyline.Points.Length - 1
                        .AddVertexAt(i, New Autodesk.AutoCAD.Geometry.Point2d(WritePolyline.Points(i).X, WritePolyline.Points(i).Y), 0, 0, 0)
                    Next
                    .Layer = _LayerName_PowerTrunc
                End With
                CurBtr.AppendEntity(pline)
                Trans.AddNewlyCreatedDBObject(pline, True)
                Count += 1
            Next

            For Each WritePolyline In _WriteSwitchTruncList
                Dim pline As New Autodesk.AutoCAD.DatabaseServices.Polyline()
                With pline
                    .SetDatabaseDefaults()
                    For i As Integer = 0 To WritePolyline.Points.Length - 1
                        .AddVertexAt(i, New Autodesk.AutoCAD.Geometry.Point2d(WritePolyline.Points(i).X, WritePolyline.Points(i).Y), 0, 0, 0)
                    Next
                    .Layer = _LayerName_SwitchTrunc
                End With
                CurBtr.AppendEntity(pline)
                Trans.AddNewlyCreatedDBObject(pline, True)
                Count += 1
            Next

            ' Returning here skips Commit, so the Finally block's Dispose aborts the transaction.
            If Count = 0 Then Return False

            Trans.Commit()
            Return True

        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(ed, CommandHeader, ex)
            Return False
        Finally
            Trans.Dispose()
        End Try

    End Function

End Class
End Namespace
