' For each "-Sol-E1" block on a dash-and-four-digit layer, traces the chain of Line entities
' joined end to end from its insertion point, and lets the user walk those lines and move each one
' to a numbered layer. SetFindLineDict gathers lines and blocks through selection filters and
' keeps those on layers allowed by FilterLayerList and inside the chosen work area. It then sorts
' the blocks and builds one line list per block with GetFindLines, and LoadGrid turns that
' dictionary into one grid row per block. Picking a row selects its first line in the drawing; F5
' to F8 or the toolbar buttons step through the list, and clicking a number in the painted button
' grid moves the current line to that layer and advances. Layer colours are cached in
' _LayerColorDict and reread when an unknown name appears, while the tolerance and window layout
' are kept in the registry.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.RalriLia
Imports System.Math
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line
Imports Geometry = cytalia.Common.AutoCad.Geometry
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace Sol
''' <summary>
''' Form state falls into three groups: the trace results (_ObjectListDict and the block images),
''' the cursor over the current row's line list, and the layout of the painted layer-number buttons;
''' every AutoCAD access goes through the document that is active at the time of the call.
''' </summary>
Public Class frmQAToolTraceMap
    ''' <summary>
    ''' Largest X or Y difference, exclusive, at which two points count as the same joint in
    ''' IsPointEqals; loaded in LoadOption, changed by tsbTolerance_Click and saved on close.
    ''' </summary>
    Private _FindPoint_Tolerance As Decimal
    Private Const _CONST_PROP As String = "시작 라인"
    ''' <summary>
    ''' Header text of grid column 1.
    ''' </summary>
    Private Const _CONST_LAYER As String = "레이어"
    ''' <summary>
    ''' Item 0 of the work area combo, meaning no area filter; real areas start at combo index 1.
    ''' </summary>
    Private Const _CONST_AREA_ALL As String = "(전체)"
    ''' <summary>
    ''' Shown in the combo for an area whose text is blank after trimming.
    ''' </summary>
    Private Const _CONST_AREA_NONAME As String = "(이름 없음)"
    ''' <summary>
    ''' Pixel size of the ring image that GetBlockColorImage draws for column 0 of the grid.
    ''' </summary>
    Private Const _CONST_IMAGESIZE_WIDTH As Integer = 32
    Private Const _CONST_IMAGESIZE_HEIGHT As Integer = 32
    ''' <summary>
    ''' The key and its command text come from gQACommands in the constructor and together form the
    ''' window title.
    ''' </summary>
    Private _CommandKey As String
    Private _CommandName As String
    ''' <summary>
    ''' Areas in combo order: combo index i maps to _SolAreaList(i - 1).
    ''' </summary>
    Private _SolAreaList As List(Of SolAreaBox)
    Private _ImageList As ImageList
    ''' <summary>
    ''' Stays False until SetWorkAreaCombo finishes, so the SelectedIndexChanged raised while the
    ''' combo is filled does not reload the grid.
    ''' </summary>
    Private _IsAreaComboReady As Boolean
    ''' <summary>
    ''' False while LoadGrid rebuilds the rows; SetSelectItem, MoveLineRecord and the move and click
    ''' handlers do nothing until it is True again.
    ''' </summary>
    Private _IsGridLoaded As Boolean
    ''' <summary>
    ''' Layer name to colour index and RGB value; filled by ReadLayerColor and extended when
    ''' ChanLayerNameSeletion creates a layer.
    ''' </summary>
    Private _LayerColorDict As Dictionary(Of String, _Color)

    ''' <summary>
    ''' Ring image per block layer name, looked up by LoadGrid from the layer part of each row key.
    ''' </summary>
    Private _BlockLayerColorImage As Dictionary(Of String, Drawing.Image)
    ''' <summary>
    ''' Key "blockLayer|blockObjectId" to the traced lines of that block in trace order;
    ''' SetFindLineDict adds one entry for every block it keeps, even when no line touches it.
    ''' </summary>
    Private _ObjectListDict As Dictionary(Of String, List(Of _Line))
    ''' <summary>
    ''' _CurrentLineList is the selected row's list and _CurrentLIneIndex the position in it, with
    ''' -1 meaning no current line; _CurrentLineIndexMax is the last valid index.
    ''' </summary>
    Private _CurrentLineList As List(Of _Line)
    Private _CurrentLIneIndex As Integer
    Private _CurrentLineIndexMax As Integer

    ''' <summary>
    ''' Layer-state exclusions used by FilterLayerList, read from the registry in LoadOption and not
    ''' written back by this form.
    ''' </summary>
    Private _IsExcludeOffLayer As Boolean
    Private _IsExcludeFrozenLayer As Boolean
    Private _IsExcludeLockedLayer As Boolean

    ''' <summary>
    ''' Orders the E1 blocks before tracing; see ComparerBlockReference.
    ''' </summary>
    Private _BlockReferenceComparer As ComparerBlockReference

    Public Sub New(ByVal CommandClassName As String)
        ' 디자이너에 필요한 호출입니다.
        InitializeComponent()
        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        Call gsResourceLoad()
        Call SetImageSizeScale(Me.Controls)
        Call gsImageListSet(Me)

        ' The key that gQACommands derives from the class name also looks up the command text, and
        ' both make up the caption as "key:name".
        _CommandKey = gQACommands.ConvertCommandNameStartWithC(CommandClassName)
        _CommandName = gQACommands.GetCommandText(_CommandKey)
        MinimizeBox = False
        Me.Text = _CommandKey & ":" & _CommandName

        _BlockReferenceComparer = New ComparerBlockReference
        Common.Windows.Form.EnsureVisible(Me)
    End Sub
    ''' <summary>
    ''' Runs after LoadOption so the tolerance box shows the stored value, and reads layer colours
    ''' before the grid or the buttons need them; the drop-down list style allows only the listed
    ''' areas to be chosen.
    ''' </summary>
    Private Sub Init()
        tscWorkArea.DropDownStyle = ComboBoxStyle.DropDownList
        tsbTolerance.Text = _FindPoint_Tolerance
        Call ReadLayerColor()
    End Sub
    ''' <summary>
    ''' Layout and tolerance are saved on every close, whatever the close reason.
    ''' </summary>
    Private Sub frmBlockCommandTool_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Call SaveFormSize()
        Call SaveOption()
    End Sub
    ''' <summary>
    ''' F5 to F8 reuse the toolbar handler and pass the matching button as sender, because
    ''' tsbList_Move_Click picks the direction by the sender's Name.
    ''' </summary>
    Private Sub frmQAToolTraceMap_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F5
                Call tsbList_Move_Click(tsbList_MoveFirst, New EventArgs)
            Case Keys.F6
                Call tsbList_Move_Click(tsbList_MovePrevious, New EventArgs)
            Case Keys.F7
                Call tsbList_Move_Click(tsbList_MoveNext, New EventArgs)
            Case Keys.F8
                Call tsbList_Move_Click(tsbList_MoveLast, New EventArgs)
        End Select
    End Sub

    ''' <summary>
    ''' Order matters: LoadOption sets the tolerance that Init shows, Init fills _LayerColorDict,
    ''' and SetWorkAreaCombo picks the area before InitGrid sets the columns; the drawing itself is
    ''' scanned only later, in Shown.
    ''' </summary>
    Private Sub frmBlockIconTest_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Call LoadFormSize()
        Call LoadOption()
        Call Init()
        Call SetWorkAreaCombo()
        Call InitGrid()
    End Sub
    ''' <summary>
    ''' The first trace runs once the form is visible. Paint mode stays pmNONE until here, so the
    ''' button grid is first drawn at its real client size.
    ''' </summary>
    Private Sub frmBlockIconTest_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Call LoadGrid()
        Call SetSelectItem()
        _PaintMode = ENUMPAINTMODE.pmNORMAL
        picButton.Refresh()
    End Sub

    ''' <summary>
    ''' Each area change rescans the drawing for the new area, but only after the combo has been
    ''' filled.
    ''' </summary>
    Private Sub tscWorkArea_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tscWorkArea.SelectedIndexChanged
        If _IsAreaComboReady Then Call LoadGrid()
    End Sub
    ''' <summary>
    ''' Settings come from the VB registry store: the exclusion flags from the "Config" section with
    ''' "1" (exclude) as default, the tolerance from a section named after the form with 0.0001 as
    ''' default, converted to Decimal on assignment.
    ''' </summary>
    Private Sub LoadOption()
        _IsExcludeOffLayer = GetSetting("SOLNETAPI", "Config", "QATool_Exclude_OffLayer", "1") = "1"
        _IsExcludeFrozenLayer = GetSetting("SOLNETAPI", "Config", "QATool_Exclude_FrozenLayer", "1") = "1"
        _IsExcludeLockedLayer = GetSetting("SOLNETAPI", "Config", "QATool_Exclude_LockedLayer", "1") = "1"
        _FindPoint_Tolerance = GetSetting("SOLNETAPI", Name, "QATool_FindPoint_Tolerance", 0.0001.ToString)
    End Sub
    ''' <summary>
    ''' Only the tolerance is written back; the exclusion flags keep whatever the registry already
    ''' holds.
    ''' </summary>
    Private Sub SaveOption()
        SaveSetting("SOLNETAPI", Name, "QATool_FindPoint_Tolerance", _FindPoint_Tolerance)
    End Sub
    ''' <summary>
    ''' Two columns: column 0 holds the layer ring image and column 1 the label. Redraw is off while
    ''' the layout changes, and resetting Rows to FixedRows leaves only the header row.
    ''' </summary>
    Private Sub InitGrid()
        With grdList
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
            .ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExNone
            .ExtendLastCol = True
            .Cols = 2
            .Rows = 1
            .FixedCols = 1
            .FixedRows = 1
            .Rows = .FixedRows

            .ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter

            .TextMatrix(0, 1) = _CONST_LAYER
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the grid from a fresh scan. _IsGridLoaded is cleared first so that
    ''' AfterRowColChange events raised while rows are added do not call SetSelectItem on a
    ''' half-filled grid; SetSelectItem runs once at the end instead.
    ''' </summary>
    Private Sub LoadGrid()
        Dim CurrentRowIndex As Integer
        Dim ObjectCount As Integer

        _IsGridLoaded = False

        Call gsStatus(Me, "준비...")
        Call SetFindLineDict()

        Call gsStatus(Me, "로딩...")

        tslblCurrLineNumber.Text = ""
        tslblCurrLineLayerName.Text = ""

        With grdList
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
            ' Drops the old data rows; CurrentRowIndex then follows the index of each row that
            ' AddItem appends.
            .Rows = .FixedRows
            CurrentRowIndex = .FixedRows - 1

            For Each pair In _ObjectListDict
                Dim key As String = pair.Key
                ' The block layer is the part of the key before "|", the same string
                ' SetFindLineDict used as the image key, so the image lookup below finds an entry.
                Dim pbLayer As String = key.Split("|")(0)

                Dim objectList As List(Of _Line) = pair.Value
                Dim objectCnt As Integer = objectList.Count
                ' AddItem splits its text on tabs, so the leading vbTab leaves column 0 empty for
                ' the image and puts "layer(count)" in column 1, e.g. "-2032(5)" for a block on
                ' -2032 with five traced lines.
                Dim pbSTR As String = vbTab & pbLayer & "(" & objectCnt & ")"

                .AddItem(pbSTR)
                CurrentRowIndex += 1

                ' 블록 이미지
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpPicture, CurrentRowIndex, 0) = _BlockLayerColorImage(pbLayer)
                ' RowData keeps the full key so SetSelectItem can find this row's line list.
                .RowData(CurrentRowIndex) = key

                ' 개수
                ObjectCount += objectCnt
            Next
            Call ResizeGridAuto()
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
        End With

        ' The status line shows how many blocks were listed and the total of their traced lines.
        Call gsStatus(Me, _ObjectListDict.Count.ToString & "개 목록, " & ObjectCount.ToString & "개 객체")
        _IsGridLoaded = True
        Call SetSelectItem()
    End Sub
    ''' <summary>
    ''' Moves the entity of SelectedLine to the layer that Layer.GetSolTypeLayerNameByNumber names
    ''' for LayerNumber, creating that layer through Layer.CreateLayer with a colour index from
    ''' Layer.GetLayerColorIndexByMod6. Returns True on success, including when the entity already
    ''' was on that layer, and False after showing the error in the status bar.
    ''' </summary>
    Private Function ChanLayerNameSeletion(SelectedLine As _Line, LayerNumber As Integer) As Boolean
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database

        ' The document lock is held for the whole transaction, covering both the layer creation
        ' and the entity change.
        Using Lock As DocumentLock = Editor.Document.LockDocument()
            Dim Trans As Transaction = Database.TransactionManager.StartTransaction()
            Try
                Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)
                Dim NewSolTypeLayername As String = Layer.GetSolTypeLayerNameByNumber(LayerNumber)
                Dim ColorIndex As Integer = Layer.GetLayerColorIndexByMod6(LayerNumber)
                Dim IsCreateLayer As Boolean

                If Layer.CreateLayer(Trans, Database, LayerTable, NewSolTypeLayername, ColorIndex) Then IsCreateLayer = True

                Dim Entity As Entity = Trans.GetObject(SelectedLine.ObjectId, OpenMode.ForRead)

                ' Only a real change is committed; when the entity already sits on the target
                ' layer the transaction is disposed without Commit, so nothing done in it is kept.
                If Entity.Layer <> NewSolTypeLayername Then
                    Entity.UpgradeOpen()
                    Entity.Layer = NewSolTypeLayername
                    Trans.Commit()
                    Editor.UpdateScreen()

                    ' A newly created layer goes into the colour cache so SetCurrentLayerLabel and
                    ' the hover highlight find it without rereading the layer table.
                    If IsCreateLayer AndAlso _LayerColorDict.ContainsKey(NewSolTypeLayername) = False Then
                        Dim Color As Autodesk.AutoCAD.Colors.Color = Util.FromColorIndex(ColorIndex)
                        _LayerColorDict.Add(NewSolTypeLayername, New _Color(ColorIndex, Color.ColorValue))
                    End If

                    ' Keeps the in-memory entry, which is the one held in _CurrentLineList, in
                    ' step with the database.
                    SelectedLine.LayerName = NewSolTypeLayername
                End If

                Return True
            Catch ex As Exception
                Call gsStatus(Me, "오류! " & ex.Message)
                Return False
            Finally
                Trans.Dispose()
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Replaces _LayerColorDict with the name, colour index and RGB value of every layer record.
    ''' Errors are swallowed, so after a failure the dictionary may hold only the layers read so far
    ''' or keep its earlier content; readers then fall back to WhiteSmoke or a computed colour.
    ''' </summary>
    Private Sub ReadLayerColor()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database

        Using Lock As DocumentLock = Editor.Document.LockDocument()
            Dim Trans As Transaction = Database.TransactionManager.StartTransaction()
            Try
                Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)

                _LayerColorDict = New Dictionary(Of String, _Color)
                For Each ObjID As ObjectId In LayerTable
                    Using LayerTableRecord As LayerTableRecord = Trans.GetObject(ObjID, OpenMode.ForRead)
                        _LayerColorDict.Add(LayerTableRecord.Name,
                                            New _Color(LayerTableRecord.Color.ColorIndex, LayerTableRecord.Color.ColorValue))
                    End Using
                Next

            Catch ex As Exception

            Finally
                Trans.Dispose()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' 시작점, 엔드점, 시작라인에 대한 Dictionary를 생성합니다.
    ''' </summary>
    Private Sub SetFindLineDict()
        '전체 인지를 체크
        Dim IsAllWorkAreas As Boolean
        ' Both result dictionaries are emptied before the scan, so each early exit below (no E1
        ' block, no line, or no line left after filtering) ends in an empty grid rather than in
        ' the previous results.
        Dim SelectedArea As SolAreaBox
        Dim SelectedMark As SolAreaBox

        ' Combo index 0 means every area; any other index takes _SolAreaList(index - 1), copied
        ' with empty text as the test box.
        If tscWorkArea.SelectedIndex = 0 Then '전체 일 경우
            IsAllWorkAreas = True
            SelectedArea = Nothing
        Else
            SelectedMark = _SolAreaList(tscWorkArea.SelectedIndex - 1)
            SelectedArea = New SolAreaBox(SelectedMark.MinPoint, SelectedMark.MaxPoint, String.Empty)
        End If

        If _BlockLayerColorImage Is Nothing Then
            _BlockLayerColorImage = New Dictionary(Of String, Drawing.Image)
        Else
            _BlockLayerColorImage.Clear()
        End If

        If _ObjectListDict Is Nothing Then
            _ObjectListDict = New Dictionary(Of String, List(Of _Line))
        Else
            _ObjectListDict.Clear()
        End If

        Try
            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            ' Each query gives Nothing when nothing matches, and either one missing ends the scan.
            Dim SelectionSetE1Block As SelectionSet = GetSelectAllSolTypeE1Block(Editor)
            If SelectionSetE1Block Is Nothing Then Exit Sub
            Dim SelectionSetLine As SelectionSet = GetSelectAllSolTypeLine(Editor)
            If SelectionSetLine Is Nothing Then Exit Sub
            Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database

            ' One read-only transaction covers all reads, and Finally disposes it on every path,
            ' including the Exit Sub when no line passes the filters.
            Dim Trans As Transaction = Database.TransactionManager.StartTransaction()
            Try
                Dim LineList As New List(Of _Line)

                Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForRead)

                ' Only entities on layers returned by FilterLayerList are considered, both lines
                ' and blocks.
                Dim LayerList As Dictionary(Of String, Boolean) = FilterLayerList(Trans, LayerTable)

                For Each SelectedObject As SelectedObject In SelectionSetLine
                    Dim Line As Line = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)
                    If LayerList.ContainsKey(Line.Layer) Then
                        Dim LineMin As Point3d
                        Dim LineMax As Point3d
                        ' A line whose extents cannot be computed is skipped instead of ending the
                        ' scan.
                        Try
                            LineMin = Line.GeometricExtents.MinPoint
                            LineMax = Line.GeometricExtents.MaxPoint
                        Catch ex As Exception
                            Continue For
                        End Try

                        ' SelectedArea is Nothing only when IsAllWorkAreas is True, and OrElse skips
                        ' the area test in that case.
                        If IsAllWorkAreas OrElse gfIsContainBoxBox(SelectedArea.MinPoint, SelectedArea.MaxPoint, LineMin, LineMax) Then
                            LineList.Add(New _Line(Line))
                        End If
                    End If
                Next

                If LineList.Count = 0 Then Exit Sub

                ' The same array is handed to GetFindLines for every block; its _Line objects are
                ' shared, and each trace overwrites their FindPoint and NextPoint.
                Dim LineArray(LineList.Count - 1) As _Line
                LineList.CopyTo(LineArray)

                Dim E1BlockList As New List(Of BlockReference)

                For Each SelectedObject As SelectedObject In SelectionSetE1Block
                    Dim E1Block As BlockReference = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)
                    If LayerList.ContainsKey(E1Block.Layer) Then
                        Dim BlockMin As Point3d
                        Dim BlockMax As Point3d

                        Try
                            ' Block extents come from Geometry.GeometryExtentsBestFit and are
                            ' tested against the area the same way as the line extents.
                            Dim extents As Extents3d = Geometry.GeometryExtentsBestFit(E1Block)
                            BlockMin = extents.MinPoint
                            BlockMax = extents.MaxPoint
                        Catch ex As Exception
                            Continue For
                        End Try

                        If IsAllWorkAreas OrElse gfIsContainBoxBox(SelectedArea.MinPoint, SelectedArea.MaxPoint, BlockMin, BlockMax) Then
                            E1BlockList.Add(E1Block)
                        End If
                    End If
                Next

                ' Sorting sets the order in which the blocks are traced and their keys added.
                Call E1BlockList.Sort(_BlockReferenceComparer)

                For Each E1Block As BlockReference In E1BlockList
                    ' Each block is traced on its own with a fresh visited set, so a line
                    ' reachable from two blocks appears in both lists.
                    Dim findLineDict As Dictionary(Of String, List(Of _Line)) = GetFindLines(E1Block, LineArray)

                    If findLineDict.Count > 0 Then
                        For Each key As String In findLineDict.Keys
                            Dim findLineList As List(Of _Line) = findLineDict(key)
                            _ObjectListDict.Add(key, findLineList)
                        Next
                    End If

                    ' The first block met on a layer sets that layer's ring colour from its own
                    ' entity colour; later blocks on the same layer reuse the image.
                    If _BlockLayerColorImage.ContainsKey(E1Block.Layer) = False Then
                        _BlockLayerColorImage.Add(E1Block.Layer, GetBlockColorImage(E1Block.Color.ColorValue))
                    End If
                Next

            Catch ex As Exception
                ' Errors inside the transaction appear in a message box, while errors before it go
                ' to the status bar.
                MessageBox.Show(ex.Message)
            Finally
                Trans.Dispose()
            End Try

        Catch ex As Exception
            Call gsStatus(Me, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Fits column widths and row heights to their content after the rows change.
    ''' </summary>
    Private Sub ResizeGridAuto()
        With grdList
            .AutoSizeCols(0, .Cols - 1, 0)
            .AutoSizeRows(0, 0, .Rows - 1, 0, 0, C1.Win.C1FlexGrid.AutoSizeFlags.None)
        End With
    End Sub
    ''' <summary>
    ''' 작업영역 Combo에 에이리어 목록을 설정합니다.
    ''' </summary>
    Private Sub SetWorkAreaCombo()
        ' Fills the combo with "(전체)" plus one entry per area and preselects the area that
        ' FindMinAreaBox returns for the centre of the current view, matched by equal min and max
        ' points. With no area found, or on an error, index 0 stays selected. When two areas share
        ' both corners, the later one wins because SelectedIndex is overwritten.
        Dim Index As Integer
        Dim SelectedIndex As Integer
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database

        Dim Trans As Transaction = Database.TransactionManager.StartTransaction()
        Try
            tscWorkArea.Items.Add(_CONST_AREA_ALL)
            tscWorkArea.SelectedIndex = 0
            _SolAreaList = SolAreaBox.GetDependentBoxList(Trans)
            If _SolAreaList IsNot Nothing Then
                Dim ScreenSize As SolAreaBox = Util.GetCADScreenSize(Editor)
                Dim CenterPoint As Point3d = Geometry.GetCenter2d(ScreenSize.MinPoint, ScreenSize.MaxPoint)
                Dim MinIntersectBox As SolAreaBox = SolAreaBox.FindMinAreaBox(_SolAreaList, CenterPoint)
                Dim IsFindMin As Boolean = MinIntersectBox IsNot Nothing

                For Each AreaBox As SolAreaBox In _SolAreaList
                    Index += 1

                    Dim areaName As String
                    If AreaBox.Text.Trim.Length = 0 Then
                        areaName = _CONST_AREA_NONAME
                    Else
                        areaName = AreaBox.Text
                    End If

                    tscWorkArea.Items.Add(areaName)

                    If IsFindMin AndAlso
                        MinIntersectBox.MinPoint.Equals(AreaBox.MinPoint) AndAlso
                        MinIntersectBox.MaxPoint.Equals(AreaBox.MaxPoint) Then
                        SelectedIndex = Index
                    End If
                Next
            End If
            ' Setting SelectedIndex raises SelectedIndexChanged, but _IsAreaComboReady is still
            ' False here, so no scan runs yet.
            tscWorkArea.SelectedIndex = SelectedIndex
        Catch ex As Exception

        Finally
            Trans.Dispose()
        End Try
        ' From here on, an area change reloads the grid.
        _IsAreaComboReady = True
    End Sub
    ''' <summary>
    ''' Stored as "left|top|width|height|splitter". The current bounds serve as the default, a value
    ''' without exactly five parts falls back to it, and a part that fails to convert stops the
    ''' restore there, with the earlier parts already applied.
    ''' </summary>
    Private Sub LoadFormSize()
        Dim DefaultValue As String = Left & "|" & Top & "|" & Width & "|" & Height & "|" & spc.SplitterDistance
        Dim ValueList() As String = GetSetting("SOLNETAPI", Name, "FormSize", DefaultValue).Split("|")

        If ValueList.Length <> 5 Then ValueList = DefaultValue.Split("|")

        Try
            Location = New Point(ValueList(0), ValueList(1))
            Size = New Size(ValueList(2), ValueList(3))
            spc.SplitterDistance = ValueList(4)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SaveFormSize()
        Dim Value As String = Left & "|" & Top & "|" & Width & "|" & Height & "|" & spc.SplitterDistance
        SaveSetting("SOLNETAPI", Name, "FormSize", Value)
    End Sub

    ''' <summary>
    ''' Any row change makes the new row's first line current.
    ''' </summary>
    Private Sub grdList_AfterRowColChange(sender As Object, e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdList.AfterRowColChange
        Call SetSelectItem()
    End Sub

    ''' <summary>
    ''' 블록 칼라 이미지를 생성합니다.
    ''' </summary>
    Private Function GetBlockColorImage(ByVal Color As Drawing.Color) As Drawing.Image
        ' With 32 pixels and pad 3, the outer circle spans (3,3) at size 26 and the inner (6,6) at
        ' size 20, so filling the outer with the block colour and the inner with the grid's header
        ' background leaves a 3-pixel ring, outlined in black. A copy of the bitmap is returned so
        ' the original and the Graphics can be disposed here.
        Dim pad As Integer = 3
        Dim brect As Rectangle = New Rectangle(pad, pad, _CONST_IMAGESIZE_WIDTH - pad * 2, _CONST_IMAGESIZE_HEIGHT - pad * 2)
        Dim Inner As Rectangle = New Rectangle(pad * 2, pad * 2, _CONST_IMAGESIZE_WIDTH - pad * 4, _CONST_IMAGESIZE_HEIGHT - pad * 4)
        Dim resultImage As Drawing.Image
        Dim bitmap As Bitmap = New Bitmap(_CONST_IMAGESIZE_WIDTH, _CONST_IMAGESIZE_HEIGHT)
        ' A pen width of 0 draws one-pixel outlines.
        Dim blPen As Pen = New Pen(Color.White, 0)
        blPen.Color = Color.Black

        Dim g As Graphics = Graphics.FromImage(bitmap)
        g.Clear(grdList.BackColorFixed)
        g.FillEllipse(New SolidBrush(Color), brect)
        g.FillEllipse(New SolidBrush(grdList.BackColorFixed), Inner)
        g.DrawEllipse(blPen, brect)
        g.DrawEllipse(blPen, Inner)

        resultImage = New Bitmap(bitmap)
        g.Dispose()
        bitmap.Dispose()
        blPen.Dispose()

        Return resultImage
    End Function
    ''' <summary>
    ''' Acts only when the grid has data rows and has finished loading. The old selection is cleared
    ''' first; a valid row then makes its list current at index 0 and puts the first line into the
    ''' editor's implied selection, while a header row or an empty list leaves no current line
    ''' (index -1). The label is refreshed in every case.
    ''' </summary>
    Private Sub SetSelectItem()
        ' 블록 itemtag에서 블록키를 가져옴
        ' 블록에 해당하는 라인목록을 가져옴
        ' 1. 첫번째 라인으로 선택함

        If grdList.Rows <> grdList.FixedRows AndAlso _IsGridLoaded Then
            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

            Call Selection.ClearImpliedSelection(Editor)

            Dim CurrentRow As Integer = grdList.Row

            ' The grid row can be the header or lie beyond the data, e.g. when no row is selected.
            If CurrentRow < grdList.FixedRows OrElse CurrentRow > grdList.Rows - 1 Then
                _CurrentLineList = Nothing
                _CurrentLIneIndex = -1
            Else
                Dim BlcokKey As String = CType(grdList.RowData(CurrentRow), String)
                ' The key exists in _ObjectListDict because rows and dictionary are rebuilt
                ' together in the same LoadGrid pass.
                _CurrentLineList = _ObjectListDict(BlcokKey)

                If _CurrentLineList.Count = 0 Then
                    _CurrentLineList = Nothing
                    _CurrentLIneIndex = -1
                Else
                    _CurrentLIneIndex = 0
                    _CurrentLineIndexMax = _CurrentLineList.Count - 1
                    Dim CurrentLine As _Line = _CurrentLineList(_CurrentLIneIndex)
                    Editor.SetImpliedSelection({CurrentLine.ObjectId})
                End If
            End If

            Editor.UpdateScreen()
            Call SetCurrentLayerLabel()
        End If
    End Sub
    ''' <summary>
    ''' Selects the line at _CurrentLIneIndex after it was moved; it needs a valid index, which
    ''' tsbList_Move_Click ensures by leaving when the index is -1.
    ''' </summary>
    Private Sub MoveLineRecord()
        If grdList.Rows <> grdList.FixedRows AndAlso _IsGridLoaded Then
            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim CurrentLine As _Line = _CurrentLineList(_CurrentLIneIndex)

            Editor.SetImpliedSelection({CurrentLine.ObjectId})
            Editor.UpdateScreen()

            Call SetCurrentLayerLabel()
        End If
    End Sub
    ''' <summary>
    ''' Shows the 1-based position of the current line and its layer name in that layer's colour on
    ''' the button background colour; with no current line it shows 0 and "없음" in WhiteSmoke.
    ''' </summary>
    Private Sub SetCurrentLayerLabel()
        Dim LayerName As String
        Dim LayerColor As Drawing.Color

        If _CurrentLIneIndex < 0 Then
            LayerColor = Drawing.Color.WhiteSmoke
            tslblCurrLineNumber.Text = 0
            tslblCurrLineLayerName.ForeColor = LayerColor
            tslblCurrLineLayerName.BackColor = _ButtonBackColor
            tslblCurrLineLayerName.Text = "없음"
        Else
            Dim CurrentLine As _Line = _CurrentLineList(_CurrentLIneIndex)
            ' The name is read from the database rather than from the _Line. A layer made
            ' elsewhere after load is read into _LayerColorDict here; an erased line gives "",
            ' which has no colour.
            LayerName = GetLayernameAtEntity(CurrentLine.ObjectId)
            If Not _LayerColorDict.ContainsKey(LayerName) Then Call ReadLayerColor()
            LayerColor = If(_LayerColorDict.ContainsKey(LayerName), _LayerColorDict(LayerName).Color, Drawing.Color.WhiteSmoke)

            tslblCurrLineNumber.Text = _CurrentLIneIndex + 1
            tslblCurrLineLayerName.ForeColor = LayerColor
            tslblCurrLineLayerName.BackColor = _ButtonBackColor
            tslblCurrLineLayerName.Text = LayerName
        End If

    End Sub
    ''' <summary>
    ''' Reads the layer in its own transaction under a document lock; an id that cannot be opened as
    ''' a Line yields an empty string, and Finally still disposes the transaction when Return leaves
    ''' from inside Try.
    ''' </summary>
    Private Function GetLayernameAtEntity(LineObjectId As ObjectId) As String
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database
        Using Lock As DocumentLock = Editor.Document.LockDocument()
            Dim Trans As Transaction = Database.TransactionManager.StartTransaction()
            Try
                Dim Line As Line = Trans.GetObject(LineObjectId, OpenMode.ForRead)
                Return Line.Layer
            Catch ex As Exception

            Finally
                Trans.Dispose()
            End Try
        End Using

        Return ""
    End Function

    ''' <summary>
    ''' Drops the first character of the name and parses the rest, so "-2032" gives 2032, then turns
    ''' the index from Layer.GetLayerColorIndexByMod6 into RGB through a temporary Line; a remainder
    ''' that is not an integer throws.
    ''' </summary>
    Private Function GetColorAtLayerName(LayerName As String) As Drawing.Color
        Dim ColorIndex As Integer = Layer.GetLayerColorIndexByMod6(Convert.ToInt32(LayerName.Remove(0, 1)))
        Dim Line As Line = New Line()
        Line.ColorIndex = ColorIndex
        Return Line.Color.ColorValue
    End Function
    ''' <summary>
    ''' Clears the editor's implied selection and redraws the screen.
    ''' </summary>
    Private Sub SetUnSelectItem()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Call Selection.ClearImpliedSelection(Editor)
        Editor.UpdateScreen()
    End Sub

    ''' <summary>
    ''' Returns the usable layer names as dictionary keys, read only through ContainsKey; each
    ''' stored value is True.
    ''' </summary>
    Private Function FilterLayerList(Trans As Transaction, LayerTable As LayerTable) As Dictionary(Of String, Boolean)
        Dim LayerList As New Dictionary(Of String, Boolean)

        For Each LayerObjectId As ObjectId In LayerTable
            Using LayerTableRecord As LayerTableRecord = Trans.GetObject(LayerObjectId, OpenMode.ForRead)
                ' A layer is left out when its flag is set and the layer is in that state. With the
                ' stored defaults of "1", this drops off, frozen and locked layers, and objects on
                ' them are never traced or listed.
                If _IsExcludeOffLayer AndAlso LayerTableRecord.IsOff Then Continue For
                If _IsExcludeFrozenLayer AndAlso LayerTableRecord.IsFrozen Then Continue For
                If _IsExcludeLockedLayer AndAlso LayerTableRecord.IsLocked Then Continue For
                LayerList.Add(LayerTableRecord.Name, True)
            End Using
        Next
        Return LayerList
    End Function

    ''' <summary>
    ''' Selects every Line on a layer whose name matches "-####"; in AutoCAD wildcards # stands for
    ''' one digit, so the name is a dash and four digits. A failed or empty selection returns
    ''' Nothing.
    ''' </summary>
    Private Function GetSelectAllSolTypeLine(ByRef Editor As Editor) As SelectionSet
        Dim TypeValueList() As TypedValue = {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.LayerName, "-####"),
            New TypedValue(DxfCode.Start, "Line"),
            New TypedValue(DxfCode.Operator, "and>")
        }
        Dim Filter As New SelectionFilter(TypeValueList)
        Dim PromptSelectionResult As PromptSelectionResult = Editor.SelectAll(Filter)

        If PromptSelectionResult.Status <> PromptStatus.OK Then
            Return Nothing
        ElseIf PromptSelectionResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return PromptSelectionResult.Value
        End If
    End Function
    ''' <summary>
    ''' Same query as for lines, but for block references named "-Sol-E1" on such layers; these
    ''' blocks are the starting points of the traces.
    ''' </summary>
    Private Function GetSelectAllSolTypeE1Block(ByRef Editor As Editor) As SelectionSet
        Dim TypeValueList() As TypedValue = {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.BlockName, "-Sol-E1"),
            New TypedValue(DxfCode.LayerName, "-####"),
            New TypedValue(DxfCode.Start, "Insert"),
            New TypedValue(DxfCode.Operator, "and>")
        }
        Dim Filter As New SelectionFilter(TypeValueList)
        Dim PromptSelectionResult As PromptSelectionResult = Editor.SelectAll(Filter)

        If PromptSelectionResult.Status <> PromptStatus.OK Then
            Return Nothing
        ElseIf PromptSelectionResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return PromptSelectionResult.Value
        End If
    End Function

    ''' <summary>
    ''' Snapshot of a Line plus trace data: FindPoint is the end touching the previous joint,
    ''' NextPoint the end the trace continues from, and FindingAngle orders branches in
    ''' FindLinesLoop.
    ''' </summary>
    Private Class _Line
        Public ObjectId As ObjectId
        Public LayerName As String
        Public StartPoint As Point3d
        Public EndPoint As Point3d
        Public FindPoint As Point3d
        Public NextPoint As Point3d
        Public FindingAngle As Double
        ''' <summary>
        ''' Copies the geometry at scan time; FindPoint and NextPoint are set for each trace by
        ''' GetFindLines and FindLinesLoop.
        ''' </summary>
        Public Sub New(Line As Line)
            ObjectId = Line.ObjectId
            LayerName = Line.Layer
            StartPoint = Line.StartPoint
            EndPoint = Line.EndPoint
        End Sub
        ''' <summary>
        ''' Builds an oriented entry whose StartPoint equals FindPoint; trace results hold these
        ''' copies, so later overwrites of the shared scan objects leave them unchanged.
        ''' </summary>
        Public Sub New(ObjectId As ObjectId, LayerName As String, FindPoint As Point3d, NextPoint As Point3d)
            Me.LayerName = LayerName
            Me.ObjectId = ObjectId
            Me.StartPoint = FindPoint
            Me.EndPoint = NextPoint
            Me.FindPoint = FindPoint
            Me.NextPoint = NextPoint
        End Sub

    End Class

    ''' <summary>
    ''' Starts a trace from each line with an end within tolerance of the block's insertion point,
    ''' in array order. Each such line is oriented so FindPoint is the touching end, recorded as a
    ''' copy, marked visited and followed depth-first by FindLinesLoop before the next start line is
    ''' tried. The result holds exactly one key, "layer|id" of the block, whose list may be empty.
    ''' </summary>
    Private Function GetFindLines(Block As BlockReference, ByRef Lines() As _Line) As Dictionary(Of String, List(Of _Line))
        Dim FindDictRT As New Dictionary(Of String, List(Of _Line))
        Dim FindListRT As New List(Of _Line)
        Dim FindedDict As New Dictionary(Of ObjectId, Boolean)
        Dim BlockPosition As Point3d = Block.Position

        For Each Line As _Line In Lines
            ' The start point is tested first, so a line whose both ends touch the block is
            ' oriented from its start.
            If IsPointEqals(BlockPosition, Line.StartPoint) Then
                '시작점이 일치하는 경우
                Line.FindPoint = Line.StartPoint
                Line.NextPoint = Line.EndPoint
            ElseIf IsPointEqals(BlockPosition, Line.EndPoint) Then
                '끝점이 일치하는 경우
                Line.FindPoint = Line.EndPoint
                Line.NextPoint = Line.StartPoint
            Else
                Continue For
            End If
            ' A start line already reached through an earlier start line's trace is not recorded
            ' again.
            If FindedDict.ContainsKey(Line.ObjectId) = False Then
                Dim StartLine As New _Line(Line.ObjectId, Line.LayerName, Line.FindPoint, Line.NextPoint)
                FindListRT.Add(StartLine)
                FindedDict.Add(StartLine.ObjectId, True)

                Call FindLinesLoop(StartLine, Lines, FindListRT, FindedDict)
            End If
        Next

        Dim key As String = Block.Layer & "|" & Block.ObjectId.ToString
        FindDictRT.Add(key, FindListRT)

        Return FindDictRT
    End Function
    ''' <summary>
    ''' Depth-first step from FindLine's far end. Each unvisited line with an end at that joint
    ''' becomes an oriented candidate whose FindingAngle comes from Geometry.GetAngle over
    ''' FindLine's touching end, the joint and the candidate's far end. Candidates are followed in
    ''' ascending angle order, each to the end of its branch before the next one.
    ''' </summary>
    Private Sub FindLinesLoop(FindLine As _Line, ByRef Lines() As _Line, ByRef FindedLineList As List(Of _Line), ByRef FindedDict As Dictionary(Of ObjectId, Boolean))
        Dim SubList As New List(Of _Line)
        For Each Line As _Line In Lines
            If FindLine.ObjectId.Equals(Line.ObjectId) Then Continue For
            If FindedDict.ContainsKey(Line.ObjectId) Then Continue For
            If IsPointEqals(FindLine.NextPoint, Line.StartPoint) Then
                '시작점이 일치하는 경우
                Line.FindPoint = Line.StartPoint
                Line.NextPoint = Line.EndPoint
            ElseIf IsPointEqals(FindLine.NextPoint, Line.EndPoint) Then
                '끝점이 일치하는 경우
                Line.FindPoint = Line.EndPoint
                Line.NextPoint = Line.StartPoint
            Else
                Continue For
            End If
            Dim obj As New _Line(Line.ObjectId, Line.LayerName, Line.FindPoint, Line.NextPoint)
            obj.FindingAngle = Geometry.GetAngle(FindLine.FindPoint, obj.FindPoint, obj.NextPoint)
            SubList.Add(obj)
        Next
        ' Sorting by angle makes the branch order at a junction depend on the geometry rather than
        ' on the order of lines in the array.
        SubList.Sort(Function(a, b) a.FindingAngle.CompareTo(b.FindingAngle))

        For Each subline As _Line In SubList
            ' A candidate already reached through an earlier branch is skipped at its turn, so
            ' each line is added at most once per block.
            If FindedDict.ContainsKey(subline.ObjectId) = False Then
                FindedDict.Add(subline.ObjectId, True)
                FindedLineList.Add(subline)
                Call FindLinesLoop(subline, Lines, FindedLineList, FindedDict)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Compares X and Y only, ignoring Z, and both differences must be strictly below the
    ''' tolerance: with 0.0001, points 0.00005 apart match and points 0.0002 apart do not, and a
    ''' tolerance of 0 matches nothing.
    ''' </summary>
    Private Function IsPointEqals(Point1 As Point3d, Point2 As Point3d) As Boolean
        Dim differenceX As Double = Abs(Point1.X - Point2.X)
        Dim differenceY As Double = Abs(Point1.Y - Point2.Y)

        Return differenceX < _FindPoint_Tolerance AndAlso differenceY < _FindPoint_Tolerance
    End Function

    ''' <summary>
    ''' Rounds X and Y to four decimals with midpoints away from zero and sets Z to 0, e.g.
    ''' (12.34567, 1.2, 5) gives (12.3457, 1.2, 0).
    ''' </summary>
    Private Function Round4Point(Point As Point3d) As Point3d
        Return New Point3d(Round4(Point.X), Round4(Point.Y), 0)
    End Function
    Private Function Round4(d As Double) As Double
        Return Math.Round(d, 4, MidpointRounding.AwayFromZero)
    End Function
#Region "Tolerance"
    ''' <summary>
    ''' Prompts with the current tolerance, and an empty or cancelled answer leaves it unchanged.
    ''' The prompt repeats only when Val throws; Val reads the leading number of the text, so
    ''' "0.001mm" gives 0.001 and text without a leading number gives 0. The new value is shown and
    ''' the grid is retraced with it.
    ''' </summary>
    Private Sub tsbTolerance_Click(sender As Object, e As EventArgs) Handles tsbTolerance.Click
        Dim InputValue As String = _FindPoint_Tolerance
        Dim d As Decimal

        Do
            InputValue = InputBox("정밀도를 입력하세요", "연결점 적중 정밀도", InputValue)
            If InputValue.Trim.Length = 0 Then Exit Sub
            Try
                d = Val(InputValue)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
                Continue Do
            End Try
            Exit Do
        Loop

        _FindPoint_Tolerance = Val(InputValue)
        tsbTolerance.Text = _FindPoint_Tolerance
        Call LoadGrid()
    End Sub
#End Region

    ''' <summary>
    ''' Moves the cursor within the current row's line list, picking the direction by the sender's
    ''' Name so the F-keys and picButton_Click can call it with a button as sender. A move that
    ''' would leave the range or not change the index returns without reselecting; with five lines
    ''' (max 4), Next at index 4 does nothing and Last at 2 jumps to 4.
    ''' </summary>
    Private Sub tsbList_Move_Click(sender As Object, e As EventArgs) Handles tsbList_MoveFirst.Click, tsbList_MoveNext.Click,
                                                                             tsbList_MovePrevious.Click, tsbList_MoveLast.Click
        If _CurrentLIneIndex = -1 Then Exit Sub

        If grdList.Rows <> grdList.FixedRows AndAlso _IsGridLoaded Then
            Select Case CType(sender, ToolStripButton).Name
                Case tsbList_MoveFirst.Name
                    If _CurrentLIneIndex = 0 Then Exit Sub '첫번째
                    _CurrentLIneIndex = 0
                Case tsbList_MovePrevious.Name
                    If _CurrentLIneIndex - 1 < 0 Then Exit Sub '최소 인덱스
                    _CurrentLIneIndex -= 1
                Case tsbList_MoveNext.Name
                    If _CurrentLIneIndex + 1 > _CurrentLineIndexMax Then Exit Sub '최대 인덱스
                    _CurrentLIneIndex += 1
                Case tsbList_MoveLast.Name
                    If _CurrentLIneIndex = _CurrentLineIndexMax Then Exit Sub '마지막 인덱스
                    _CurrentLIneIndex = _CurrentLineIndexMax
            End Select

            Call MoveLineRecord()
        End If
    End Sub

#Region "PictureBox"
    ''' <summary>
    ''' Last mouse position over picButton, used both for the hover highlight and for choosing the
    ''' clicked number.
    ''' </summary>
    Private _MouseX As Integer
    Private _MouseY As Integer
    ''' <summary>
    ''' Highest column and row index of the button grid, set in picButtonNormalDraw.
    ''' </summary>
    Private _ButtonBoundX As Integer
    Private _ButtonBoundY As Integer
    Private _ButtonTextSize As Single
    ''' <summary>
    ''' pmNONE draws nothing, pmNORMAL rebuilds layout and bitmap, pmBUFFER repaints the cached
    ''' bitmap, and pmSELECTDRAW adds the hover highlight over it.
    ''' </summary>
    Private Enum ENUMPAINTMODE
        pmNONE
        pmNORMAL
        pmBUFFER
        pmSELECTDRAW
    End Enum
    Private _PaintMode As ENUMPAINTMODE
    Private Const _ButtonFontName As String = "굴림체"
    ''' <summary>
    ''' Column offsets; a button's number is its column offset plus its row offset, giving a grid of
    ''' 10 columns by 21 rows.
    ''' </summary>
    Private _ButtonTitleX() As String = {"0", "1000", "2000", "3000", "4000",
                                         "5000", "6000", "7000", "8000", "9000"}
    ''' <summary>
    ''' Row offsets added to the column offset, e.g. column "2000" with row "32" gives 2032, shown
    ''' as "2032".
    ''' </summary>
    Private _ButtonTitleY() As String = {"0", "15", "20", "25", "32", "40",
                                         "50", "65", "80", "100", "125",
                                         "150", "200", "250", "300", "350", "400",
                                         "450", "500", "550", "600"}
    ''' <summary>
    ''' Button face colour, also used as the background of the current-layer label.
    ''' </summary>
    Private _ButtonBackColor As Color = Color.FromArgb(33, 40, 48)
    Private _ButtonBrush As SolidBrush = New SolidBrush(_ButtonBackColor)
    Private _ButtonSelectBrush As SolidBrush = New SolidBrush(Drawing.Color.Red)
    Private _ButtonBlackBrush As SolidBrush = New SolidBrush(Drawing.Color.Black)
    Private _ButtonStringBrush As SolidBrush = New SolidBrush(Drawing.Color.WhiteSmoke)
    Private _ButtonPen As Pen = New Pen(Drawing.Color.Black)
    ''' <summary>
    ''' Off-screen image of the whole button grid, rebuilt on each pmNORMAL paint and reused by the
    ''' other modes.
    ''' </summary>
    Private _ButtonBitmap As Bitmap
    Private _ButtonFont As Font
    Private _IsEnableButtonText As Boolean
    Private _ButtonWidth As Integer
    Private _ButtonHeight As Integer
    Private _ButtonMargin As Integer
    ''' <summary>
    ''' _ButtonUnitX and _ButtonUnitY are the cell size; the Real sizes are the cell minus the
    ''' margin on both sides, which is the drawn face.
    ''' </summary>
    Private _ButtonUnitX As Integer
    Private _ButtonUnitY As Integer
    Private _ButtonUnitRealX As Integer
    Private _ButtonUnitRealY As Integer
    Private _ButtonTextSizeF As SizeF
    ''' <summary>
    ''' Orders blocks by layer name ignoring case, then top to bottom by Y, then left to right by X,
    ''' with both coordinates rounded to four decimals first. For example, on the same layer (10,
    ''' 50.00004) and (3, 50) both round to Y 50, so the block at X 3 comes first.
    ''' </summary>
    Private Class ComparerBlockReference
        Implements IComparer(Of BlockReference)

        Private ObjectCompare As New CaseInsensitiveComparer()

        Function IComparer_Compare(x As BlockReference, y As BlockReference) As Integer Implements IComparer(Of BlockReference).Compare
            Dim CompareValue As Integer

            CompareValue = ObjectCompare.Compare(x.Layer, y.Layer)

            If CompareValue = 0 Then
                Dim Point1 As Point3d = GetPoint3dRound4(x.Position)
                Dim Point2 As Point3d = GetPoint3dRound4(y.Position)

                If Point1.Y > Point2.Y Then
                    CompareValue = -1
                ElseIf Point1.Y < Point2.Y Then
                    CompareValue = 1
                Else
                    If Point1.X < Point2.X Then
                        CompareValue = -1
                    ElseIf Point1.X > Point2.X Then
                        CompareValue = 1
                    Else
                        CompareValue = 0
                    End If
                End If
            End If

            Return CompareValue
        End Function

        Private Function GetPoint3dRound4(Point As Point3d) As Point3d
            Return New Point3d(Math.Round(Point.X, 4, MidpointRounding.AwayFromZero), Math.Round(Point.Y, 4, MidpointRounding.AwayFromZero), 0)
        End Function
    End Class

    ''' <summary>
    ''' AutoCAD colour index stored with its RGB equivalent.
    ''' </summary>
    Private Class _Color
        Public Color As Drawing.Color
        Public ColorIndex As Integer
        Public Sub New(ColorIndex As Integer, Color As Drawing.Color)
            Me.ColorIndex = ColorIndex
            Me.Color = Color
        End Sub
    End Class
    ''' <summary>
    ''' Acts only with a current line: the number under the last mouse position becomes the target
    ''' layer, and after a successful change the cursor steps to the next line as with F7, so
    ''' numbers can be assigned line by line. On the last line the step does nothing and that line
    ''' stays current.
    ''' </summary>
    Private Sub picButton_Click(sender As Object, e As EventArgs) Handles picButton.Click
        If grdList.Rows <> grdList.FixedRows AndAlso _IsGridLoaded AndAlso _CurrentLIneIndex <> -1 Then
            Dim CurrentLine As _Line = _CurrentLineList(_CurrentLIneIndex)
            ' -1 means the mouse was not inside any cell.
            Dim LayerNumber As Integer = GetButtonLayerNumber()
            If LayerNumber <> -1 Then   '선정된 레이어가 있으면
                If ChanLayerNameSeletion(CurrentLine, LayerNumber) Then
                    Call tsbList_Move_Click(tsbList_MoveNext, New EventArgs)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Hit-tests each whole cell, margin included, against the stored mouse position, and the first
    ''' cell containing it gives its number as an Integer, e.g. 2032, or 0 for the top-left cell.
    ''' Before the first normal paint the cell size is 0, no rectangle contains the point, and -1 is
    ''' returned.
    ''' </summary>
    Private Function GetButtonLayerNumber() As Integer
        For BufferX As Integer = 0 To _ButtonBoundX
            For BufferY As Integer = 0 To _ButtonBoundY
                Dim LayerNumber As String = Format(CInt(_ButtonTitleX(BufferX)) + CInt(_ButtonTitleY(BufferY)), "0000")
                Dim ButtonRect As Rectangle = New Rectangle(BufferX * _ButtonUnitX, BufferY * _ButtonUnitY, _ButtonUnitX, _ButtonUnitY)
                Dim RealButtonRect As Rectangle = New Rectangle((BufferX * _ButtonUnitX) + _ButtonMargin, (BufferY * _ButtonUnitY) + _ButtonMargin,
                                                                 _ButtonUnitRealX, _ButtonUnitRealY)

                If ButtonRect.Contains(_MouseX, _MouseY) Then
                    Return Convert.ToInt32(LayerNumber)
                End If
            Next
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Every move repaints the hover highlight over the cached bitmap.
    ''' </summary>
    Private Sub picButton_MouseMove(sender As Object, e As MouseEventArgs) Handles picButton.MouseMove
        _MouseX = e.X
        _MouseY = e.Y
        _PaintMode = ENUMPAINTMODE.pmSELECTDRAW
        picButton.Invalidate()
    End Sub

    ''' <summary>
    ''' Nothing is drawn while the mode is pmNONE. A change of client size since the last paint
    ''' forces a full rebuild, and after any paint the mode falls back to pmBUFFER, so a repaint
    ''' without a new request only copies the cached bitmap.
    ''' </summary>
    Private Sub picButton_Paint(sender As Object, e As PaintEventArgs) Handles picButton.Paint
        If _PaintMode <> ENUMPAINTMODE.pmNONE Then
            If _ButtonWidth <> picButton.ClientSize.Width OrElse
               _ButtonHeight <> picButton.ClientSize.Height Then
                _PaintMode = ENUMPAINTMODE.pmNORMAL
            End If
            _ButtonWidth = picButton.ClientSize.Width
            _ButtonHeight = picButton.ClientSize.Height

            Select Case _PaintMode
                Case ENUMPAINTMODE.pmBUFFER
                    e.Graphics.DrawImage(_ButtonBitmap, 0, 0)
                Case ENUMPAINTMODE.pmSELECTDRAW
                    e.Graphics.DrawImage(_ButtonBitmap, 0, 0)
                    Call picButtonSelectDraw(e.Graphics)
                Case ENUMPAINTMODE.pmNORMAL
                    Call picButtonNormalDraw(e.Graphics)
            End Select
            _PaintMode = ENUMPAINTMODE.pmBUFFER
        End If
    End Sub

    Private Sub picButton_Resize(sender As Object, e As EventArgs) Handles picButton.Resize
    End Sub

    ''' <summary>
    ''' A size change requests a full rebuild at the new size.
    ''' </summary>
    Private Sub picButton_SizeChanged(sender As Object, e As EventArgs) Handles picButton.SizeChanged
        _PaintMode = ENUMPAINTMODE.pmNORMAL
        picButton.Invalidate()
    End Sub

    ''' <summary>
    ''' Recomputes the cell layout from the client size, draws every cell into a new _ButtonBitmap
    ''' and copies it to the screen. For example, 600 by 420 pixels gives cells of 60 by 20, faces
    ''' of 58 by 18 and a starting font size of 10.8.
    ''' </summary>
    Private Sub picButtonNormalDraw(g As Graphics)
        Dim offg As Graphics

        _ButtonBitmap = New Bitmap(_ButtonWidth, _ButtonHeight)
        offg = Graphics.FromImage(_ButtonBitmap)

        Try
            _ButtonBoundX = _ButtonTitleX.Length - 1
            _ButtonBoundY = _ButtonTitleY.Length - 1
            _ButtonMargin = 1
            ' Assigning the quotient to an Integer rounds it, so the cells may not fill the client
            ' area exactly.
            _ButtonUnitX = _ButtonWidth / (_ButtonBoundX + 1)
            _ButtonUnitY = _ButtonHeight / (_ButtonBoundY + 1)
            _ButtonUnitRealX = (_ButtonUnitX - (_ButtonMargin * 2))
            _ButtonUnitRealY = (_ButtonUnitY - (_ButtonMargin * 2))
            ' The font starts at 60% of the face height and shrinks one point at a time until
            ' "0000" fits the face width; a size that reaches zero or below makes Font throw,
            ' which turns text off, and text is also off when the start size is 1 or less.
            _ButtonTextSize = _ButtonUnitRealY * 0.6
            _IsEnableButtonText = _ButtonTextSize > 1.0F

            If _IsEnableButtonText Then
                Try
                    Do
                        _ButtonFont = New Font(_ButtonFontName, _ButtonTextSize, FontStyle.Bold)
                        _ButtonTextSizeF = offg.MeasureString("0000", _ButtonFont)
                        If _ButtonTextSizeF.Width <= _ButtonUnitRealX Then
                            Exit Do
                        Else
                            _ButtonTextSize -= 1
                        End If
                    Loop Until _ButtonTextSizeF.Width <= _ButtonUnitRealX

                Catch ex As ArgumentException
                    _IsEnableButtonText = False
                Catch ex As Exception
                    _IsEnableButtonText = False
                End Try
            End If

            ' Green stays visible between the faces and in any strip the rounded cells leave at
            ' the right or bottom.
            offg.Clear(Color.Green)

            For BufferX As Integer = 0 To _ButtonBoundX
                For BufferY As Integer = 0 To _ButtonBoundY
                    Dim LayerNumber As String = Format(CInt(_ButtonTitleX(BufferX)) + CInt(_ButtonTitleY(BufferY)), "0000")
                    Dim RealButtonRect As Rectangle = New Rectangle((BufferX * _ButtonUnitX) + _ButtonMargin, (BufferY * _ButtonUnitY) + _ButtonMargin,
                                                                 _ButtonUnitRealX, _ButtonUnitRealY)

                    offg.FillRectangle(_ButtonBrush, RealButtonRect)
                    offg.DrawRectangle(_ButtonPen, RealButtonRect)

                    If _IsEnableButtonText Then
                        ' The size measured for "0000" centres the text; every number has four
                        ' digits, so one offset suits all cells.
                        Dim DrawTextPoint As PointF = New PointF(RealButtonRect.X + ((RealButtonRect.Width - _ButtonTextSizeF.Width) / 2),
                                                                 RealButtonRect.Y + ((RealButtonRect.Height - _ButtonTextSizeF.Height) / 2))

                        offg.DrawString(LayerNumber, _ButtonFont, _ButtonStringBrush, DrawTextPoint)
                    End If
                Next
            Next
            g.DrawImage(_ButtonBitmap, 0, 0)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            offg.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Draws only the cell under the mouse over the cached image, with its number in the colour of
    ''' layer "-" plus the number when that layer is cached, otherwise in the colour from
    ''' Layer.GetLayerColorIndexByMod6. With text disabled nothing is highlighted, and only the
    ''' first cell hit is drawn.
    ''' </summary>
    Private Sub picButtonSelectDraw(g As Graphics)
        Try
            For BufferX As Integer = 0 To _ButtonBoundX
                For BufferY As Integer = 0 To _ButtonBoundY
                    Dim ButtonRect As Rectangle = New Rectangle(BufferX * _ButtonUnitX, BufferY * _ButtonUnitY, _ButtonUnitX, _ButtonUnitY)

                    If ButtonRect.Contains(_MouseX, _MouseY) Then
                        Dim RealButtonRect As Rectangle = New Rectangle((BufferX * _ButtonUnitX) + _ButtonMargin, (BufferY * _ButtonUnitY) + _ButtonMargin,
                                                                         _ButtonUnitRealX, _ButtonUnitRealY)
                        Dim LayerNumber As String = Format(CInt(_ButtonTitleX(BufferX)) + CInt(_ButtonTitleY(BufferY)), "0000")
                        Dim LayerName As String = "-" & LayerNumber
                        Dim FontColor As Color
                        Dim BrushColor As SolidBrush

                        If _LayerColorDict.ContainsKey(LayerName) Then
                            FontColor = _LayerColorDict(LayerName).Color
                        Else
                            FontColor = Util.FromColorIndex(Layer.GetLayerColorIndexByMod6(Convert.ToInt32(LayerNumber))).ColorValue
                        End If

                        BrushColor = New SolidBrush(FontColor)

                        If _IsEnableButtonText Then
                            Dim DrawTextPoint As PointF = New PointF(RealButtonRect.X + ((RealButtonRect.Width - _ButtonTextSizeF.Width) / 2),
                                                                 RealButtonRect.Y + ((RealButtonRect.Height - _ButtonTextSizeF.Height) / 2))
                            g.FillRectangle(_ButtonBrush, RealButtonRect)
                            g.DrawRectangle(_ButtonPen, RealButtonRect)
                            g.DrawString(LayerNumber, _ButtonFont, BrushColor, DrawTextPoint)

                            Exit Sub
                        End If
                    End If
                Next
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
#End Region
End Class
End Namespace
