' Builds a form that gathers entities from the active AutoCAD drawing and lists them in a grid,
' one row per layer, entity type and entity name, with a count and an icon. Load reads saved size
' and options, then fills the work-area combo, then the color drop-down, then prepares the grid.
' Shown refreshes the block icons and the image list before the first LoadGrid, because block rows
' take their picture from that list. Changing the work area reloads the grid and rebuilds the
' color drop-down. Closing closes the project database if it is open, clears the drawing's implied
' selection, and saves size and options.
#If Win64 Then
Imports Microsoft.VisualBasic.FileIO
Imports AcBr = Autodesk.AutoCAD.Internal
Imports Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.ApplicationServices.Core

Imports AcWnd = Autodesk.AutoCAD.Windows
Imports AcWndDock = Autodesk.AutoCAD.Windows.Data

Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Runtime
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Windows
Imports C1.Win.C1FlexGrid.Classic
Imports cytalia.Admin
Imports cytalia.RalriLia

Namespace Sol
Partial Public Class frmQAS
    Inherits System.Windows.Forms.Form

    Public WithEvents grdList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents tscWorkArea As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents mnuOption_AutoSelect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrSelectItem As System.Windows.Forms.Timer
    Friend WithEvents tvSanKind As System.Windows.Forms.TreeView
    Friend WithEvents tmrLateEnterCellPerList As System.Windows.Forms.Timer
    Friend WithEvents tsbCalcSize As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuCommand_CalcSize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCommand_SaveAsSolCAD As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsImageName As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsbSaveAsSolCAD As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuCommand_DelSanQty As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCommand_Sep3 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuFile_Exit As ToolStripMenuItem
    Friend WithEvents tsdbWorkColor As ToolStripDropDownButton
    Friend WithEvents mnuOption_AutoColorSaveSolCad As ToolStripMenuItem
    Friend WithEvents mnuCommand_DelSolCadData As ToolStripMenuItem
    Friend WithEvents tsbDelSolCadData As ToolStripButton

    ''' <summary>
    ''' Combo and drop-down labels; _CONST_AREA_ALL is always item 0 of tscWorkArea.
    ''' </summary>
    Private Const _CONST_AREA_ALL As String = "(전체)"
    Private Const _CONST_AREA_NONAME As String = "(이름 없음)"
    Private Const _CONST_COLOR_ALL As String = "(색상 전체)"
    ''' <summary>
    ''' These sizes are DPI-scaled once, when the form is created.
    ''' </summary>
    Private _ImageSizeWidth As Integer = Common.Windows.Dpi.ConvertDpi(32) '유저컨트롤 이미지 크기
    Private _ImageSizeHeight As Integer = Common.Windows.Dpi.ConvertDpi(32) '유저컨트롤 이미지 크기
    Private _ColorBoxHeight As Integer = Common.Windows.Dpi.ConvertDpi(6) '색상 이미지 크기 

    ''' <summary>
    ''' Init puts this limit into the auto-select option's tooltip.
    ''' </summary>
    Private Const _CONST_SELECT_LIMIT As Integer = 30000 '한계값
    Private _CommandKey As String '명령어
    Private _CommandName As String '명령어의 한글명
    Private _DocumentName As String '열린 도면명
    ''' <summary>
    ''' Filled by SetWorkAreaCombo. Combo item k (k ≥ 1) is area _SolAreaList(k-1), because item 0
    ''' is the "all" entry. For example, combo index 2 is the second area in the list.
    ''' </summary>
    Private _SolAreaList As List(Of AutoCad.SolAreaBox)
    ''' <summary>
    ''' Filled by SetWorkColorCombo in drop-down order. Entry i appears as drop-down item i+1, after
    ''' the "all" item.
    ''' </summary>
    Private _SolColorIndexList As List(Of Short)

    Private _ImageList As ImageList
    ''' <summary>
    ''' Stays False while SetWorkAreaCombo adds items and sets SelectedIndex, so those changes don't
    ''' trigger LoadGrid before the form is shown. It is set True even when filling the combo fails.
    ''' </summary>
    Private _IsAreaComboReady As Boolean
    Private _BeforeRow As Integer
    Private _IsGridLoaded As Boolean
    Private _IsCellDown As Boolean '그리드에서 셀 클릭한 상태
    Private _IsSelectionEdit As Boolean '셀에서 선택집합 적용

    Private _IsExcludeOffLayer As Boolean
    Private _IsExcludeFrozenLayer As Boolean
    Private _IsExcludeLockedLayer As Boolean

    ''' <summary>
    ''' Maps "layer|type number|entity name" to the entities in that group. LoadGrid rebuilds it,
    ''' and each grid row keeps its key in RowData.
    ''' </summary>
    Private _LayerPerEntityListDict As Dictionary(Of String, List(Of _LayerPerEntity))

    Private _SolProject As SolProject
    ''' <summary>
    ''' Loads resources, sets up the tree view and two 100 ms timers, and derives the command key
    ''' and display name from the class name passed in. The window title is "key:name".
    ''' </summary>
    Public Sub New(ByVal CommandClassName As String)
        MyBase.New()
        InitializeComponent()
        '리소스 로드
        Call Prinevik.PrinevikGeneral.gsResourceLoad()

        'Treeview 설정
        tvSanKind.ImageList = SolGlobal.gTreeviewImageList
        tvSanKind.ShowLines = False
        tvSanKind.FullRowSelect = True

        tmrSelectItem.Interval = 100
        tmrLateEnterCellPerList.Interval = 100

        '실행할 명령어 이름 
        _CommandKey = RalriLia.RalriLiaGlobal.gQACommands.ConvertCommandNameStartWithC(CommandClassName)
        _CommandName = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(_CommandKey)
        _IsCellDown = True
        _IsSelectionEdit = True

        'DPI에 따른 이미지 크기 조절
        Call SetImageSizeScale(Controls)
        MinimizeBox = False

        Text = _CommandKey & ":" & _CommandName
    End Sub

    ''' <summary>
    ''' Needs an active document. Load calls it after the saved options are read.
    ''' </summary>
    Private Sub Init()
        mnuOption_AutoSelect.ToolTipText = "선택 개수 한계 " & _CONST_SELECT_LIMIT & " 개"
        _DocumentName = DocumentManager.MdiActiveDocument.Editor.Document.Name
        tscWorkArea.DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

    Private Sub frmQAS_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        If IsProjectDBOpen() Then
            _SolProject.Close()
        End If

        Dim Editor As Editor = DocumentManager.MdiActiveDocument.Editor

        ' Clears the implied selection so entities picked through the form do not stay selected
        ' after it closes.
        Common.AutoCad.Selection.ClearImpliedSelection(Editor)
        Editor.UpdateScreen()

        '리스트 크기 저장
        Call SaveFormSize()
        Call SaveOption()
    End Sub

    Private Sub frmQAS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call LoadFormSize() '리스트 크기 불러오기
        Call LoadOption()


        Call Init()

        ' The work-area combo must be filled before the color drop-down, because GetColorIndexList
        ' reads the chosen area through GetComboWorkArea.
        Call SetWorkAreaCombo()
        Call SetWorkColorCombo()

        Call psInitGridList()
    End Sub

    Private Sub frmQAS_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Call Common.AutoCad.Block.RefreshBlockIconAll()
        Call SetImageListAll()
        ' Block icons and the image list must be ready before LoadGrid, since block rows look up
        ' their picture in _ImageList by block name.
        Call psOpenFile(False) 'Block File 상태 확인 
        Call LoadGrid() '리스트 불러오기
        _IsGridLoaded = True
        Call SetSelectItem()
    End Sub

    Private Sub tscWorkArea_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tscWorkArea.SelectedIndexChanged
        ' Ignores the index changes raised while SetWorkAreaCombo is still filling the combo.
        If _IsAreaComboReady Then
            Call LoadGrid()
            Call SetWorkColorCombo()
        End If
    End Sub

    ''' <summary>
    ''' Returns the layer names that pass the exclusion options; the dictionary is used as a set and
    ''' every value is True. A layer is dropped if any enabled option matches. With off-layer
    ''' exclusion on, an off layer is skipped even when it is neither frozen nor locked. With all
    ''' three options off, every layer is kept.
    ''' </summary>
    Private Function FilterLayerList(Trans As Transaction, LayerTable As LayerTable) As Dictionary(Of String, Boolean)
        Dim FilteredLayerDict As New Dictionary(Of String, Boolean)
        For Each idLayer As ObjectId In LayerTable
            Using LayerTableRecord As LayerTableRecord = Trans.GetObject(idLayer, OpenMode.ForRead)
                If _IsExcludeOffLayer AndAlso LayerTableRecord.IsOff Then
                    Continue For
                End If
                If _IsExcludeFrozenLayer AndAlso LayerTableRecord.IsFrozen Then
                    Continue For
                End If
                If _IsExcludeLockedLayer AndAlso LayerTableRecord.IsLocked Then
                    Continue For
                End If

                FilteredLayerDict.Add(LayerTableRecord.Name, True)
            End Using
        Next

        Return FilteredLayerDict
    End Function

    ''' <summary>
    ''' Rebuilds _LayerPerEntityListDict from GetSolKnown inside one transaction. Entities on
    ''' filtered-out layers are skipped, the rest are grouped by key, the keys are sorted and one
    ''' grid row is written per key. The grid is cleared and refilled on each call.
    ''' </summary>
    Private Sub LoadGrid()
        _BeforeRow = -1
        If _LayerPerEntityListDict Is Nothing Then
            _LayerPerEntityListDict = New Dictionary(Of String, List(Of _LayerPerEntity))
        Else
            _LayerPerEntityListDict.Clear()
        End If

        Dim LayerNameDict As New Dictionary(Of String, Boolean)
        Dim LayerPerEntityList As New List(Of String)
        Dim LayerImageDictionary As New Dictionary(Of String, System.Drawing.Image)

        Dim Editor As Editor
        Dim Database As Autodesk.AutoCAD.DatabaseServices.Database
        Dim Trans As Transaction
        Dim TotalObjectCount As Integer

        Try
            Editor = DocumentManager.MdiActiveDocument.Editor
            gsStatus(Me, "준비...")
            Database = Editor.Document.Database
            Trans = Database.TransactionManager.StartTransaction()
            Try
                Dim SelectedEntList As List(Of Entity) = GetSolKnown(Editor, Trans)
                ' Exit Sub inside the Try still runs both Finally blocks, so the transaction is
                ' disposed and the status text is cleared.
                If SelectedEntList.Count = 0 Then
                    grdList.Rows = grdList.FixedRows
                    Exit Sub
                End If

                Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForRead)
                Dim FilteredLayerDict As Dictionary(Of String, Boolean) = FilterLayerList(Trans, LayerTable) 'CP_056

                For Each Entity As Entity In SelectedEntList
                    If FilteredLayerDict.ContainsKey(Entity.Layer) = False Then
                        Continue For
                    End If
                    Dim LayerPerEntity As _LayerPerEntity
                    ' An entity whose _LayerPerEntity cannot be built is skipped without a
                    ' message.
                    Try
                        LayerPerEntity = New _LayerPerEntity(Entity)
                    Catch ex As System.Exception
                        Continue For
                    End Try

                    If LayerNameDict.ContainsKey(LayerPerEntity.LayerName) = False Then
                        LayerNameDict.Add(LayerPerEntity.LayerName, True)
                    End If

                    ' Layer "A", type value 3 and name "Door" give the key "A|3|Door". Sorting
                    ' these keys orders rows by layer name first, then by the type number as text,
                    ' then by name.
                    Dim Key As String = LayerPerEntity.LayerName & "|" & CInt(LayerPerEntity.EntityType) & "|" & LayerPerEntity.EntityName
                    If _LayerPerEntityListDict.ContainsKey(Key) Then
                        _LayerPerEntityListDict(Key).Add(LayerPerEntity)
                    Else
                        ' Holds each key once, in first-seen order until it is sorted later.
                        LayerPerEntityList.Add(Key)
                        Dim gsArrayItem As New List(Of _LayerPerEntity)
                        gsArrayItem.Add(LayerPerEntity)
                        _LayerPerEntityListDict.Add(Key, gsArrayItem)
                    End If
                Next

                ' Builds one color swatch for each layer that has a listed entity, using the
                ' layer's own color.
                For Each LayerName As String In LayerNameDict.Keys
                    Dim LayerId As ObjectId = LayerTable(LayerName)
                    Using idtlayer As LayerTableRecord = Trans.GetObject(LayerId, OpenMode.ForRead)
                        LayerImageDictionary.Add(idtlayer.Name, GetLineColorImage(idtlayer.Color.ColorValue))
                    End Using
                Next

            Catch ex As System.Exception
                ' Shows the error, but the rows are still filled from whatever was grouped before
                ' the failure.
                MessageBox.Show(ex.Message)
            Finally
                Trans.Dispose()
            End Try
        Catch ex As System.Exception
            ' Catches failures outside the inner block, such as getting the editor or starting the
            ' transaction, and leaves the grid unchanged.
            gsStatus(Me, ex.Message)
            Exit Sub
        Finally
            gsStatus(Me, String.Empty)
        End Try

        ' When nothing passed the filters, the earlier data rows are removed and this returns.
        If _LayerPerEntityListDict.Count = 0 Then
            grdList.Rows = grdList.FixedRows
            Exit Sub
        End If

        gsStatus(Me, "로딩...")

        LayerPerEntityList.Sort()

        ' Grid drawing is switched off while rows are added and switched back on after the columns
        ' are resized.
        grdList.Redraw = RedrawSettings.flexRDNone

        grdList.Rows = grdList.FixedRows
        ' Starts one row before the first data row, so the increment in the loop points at the row
        ' that AddItem has just appended.
        Dim RowIdxInGrid As Integer = grdList.FixedRows - 1
        Dim Index As Integer
        For Each Key As String In LayerPerEntityList
            Dim TotalEntityNum As Integer = _LayerPerEntityListDict(Key).Count
            Dim KeySplit As String() = Key.Split("|")

            Dim LayerName As String = KeySplit(0)
            ' The type number from the key is converted back to _EntityType.
            Dim EntityType As _EntityType = KeySplit(1)
            Dim EntityName As String = KeySplit(2)

            RowIdxInGrid += 1
            Index += 1
            grdList.AddItem($"{Index}" & vbTab &
                            $"{LayerName}" & vbTab &
                            $"{EntityName} ({TotalEntityNum})" & vbTab &
                             String.Empty) '우측의 개수
            ' Block references show their block icon, looked up by name. Other entities show the
            ' swatch of their layer's color.
            If EntityType = _EntityType.Blockreference Then
                grdList.Cell(CellPropertySettings.flexcpPicture, RowIdxInGrid, 0) = _ImageList.Images(KeySplit(2))
            Else
                grdList.Cell(CellPropertySettings.flexcpPicture, RowIdxInGrid, 0) = LayerImageDictionary(LayerName)
            End If

            ' The key stored here lets code map a row back to its entity group in
            ' _LayerPerEntityListDict.
            grdList.RowData(RowIdxInGrid) = Key

            TotalObjectCount += TotalEntityNum
        Next
        Call AutoResizeGrid()
        grdList.Redraw = RedrawSettings.flexRDDirect

        ' Keys with 2, 5 and 1 entities give a status of "3개 목록, 8개 객체".
        gsStatus(Me, $"{LayerPerEntityList.Count}개 목록, {TotalObjectCount}개 객체")
        Call SetSelectItem()
    End Sub

    Public Function ThumbnailCallback() As Boolean
        ' Always returns False.
        Return False
    End Function

    ''' <summary>
    ''' Adds the "all" entry, then one entry per area from GetDependentBoxList; an area with blank
    ''' text gets the no-name label. It preselects the area that FindMinAreaBox picks for the screen
    ''' center, matched by equal min and max points. If the third area matches, SelectedIndex
    ''' becomes 3. If no area matches, the "all" entry stays selected.
    ''' </summary>
    Private Sub SetWorkAreaCombo()
        Dim Editor As Editor = DocumentManager.MdiActiveDocument.Editor

        Dim Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction()
        Try
            tscWorkArea.Items.Add(_CONST_AREA_ALL)
            tscWorkArea.SelectedIndex = 0

            Dim SelectedIndex As Integer = 0
            _SolAreaList = AutoCad.SolAreaBox.GetDependentBoxList(Trans)
            If Not _SolAreaList Is Nothing Then
                Dim ScreenBox As AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
                Dim ScreenCenter As Point3d = Common.AutoCad.Geometry.GetCenter2d(ScreenBox.MinPoint, ScreenBox.MaxPoint)
                Dim MinAreaBox As AutoCad.SolAreaBox = AutoCad.SolAreaBox.FindMinAreaBox(_SolAreaList, ScreenCenter)
                Dim HasMinAreaBox As Boolean = Not MinAreaBox Is Nothing

                Dim Index = 0
                For Each SolArea In _SolAreaList
                    Index += 1
                    Dim AreaName As String
                    If SolArea.Text.Trim.Length = 0 Then
                        AreaName = _CONST_AREA_NONAME
                    Else
                        AreaName = SolArea.Text
                    End If
                    tscWorkArea.Items.Add(AreaName)
                    If HasMinAreaBox AndAlso MinAreaBox.MinPoint.Equals(SolArea.MinPoint) AndAlso MinAreaBox.MaxPoint.Equals(SolArea.MaxPoint) Then
                        SelectedIndex = Index
                    End If
                Next
            End If
            ' This raises SelectedIndexChanged, but _IsAreaComboReady is still False, so no grid
            ' load happens here.
            tscWorkArea.SelectedIndex = SelectedIndex
        Catch ex As System.Exception
            MessageBox.Show(ex.Message)

        Finally
            Trans.Dispose()
        End Try

        _IsAreaComboReady = True
    End Sub

    Private Function GetColorIndexList(Editor As Editor, Trans As Transaction) As List(Of Short)
        Dim SolSelect As New AutoCad.SolSelect()
        ' The color list is limited to the work area currently chosen in the combo.
        Return SolSelect.GetColorIndexList(Editor, Trans, GetComboWorkArea())
    End Function

    ''' <summary>
    ''' First resets the button to "all" with Tag -1, so a failure below still leaves a usable "all"
    ''' state. It then rebuilds the drop-down inside a document lock and a transaction.
    ''' </summary>
    Private Sub SetWorkColorCombo()
        tsdbWorkColor.DropDownItems.Clear()
        tsdbWorkColor.Text = _CONST_COLOR_ALL
        tsdbWorkColor.Image = Nothing
        tsdbWorkColor.Tag = -1
        tsdbWorkColor.ImageScaling = ToolStripItemImageScaling.None

        Dim Editor As Editor = DocumentManager.MdiActiveDocument.Editor
        Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database

        Using DocumentLock = Editor.Document.LockDocument()
            Dim Trans As Transaction = Database.TransactionManager.StartTransaction()

            Try
                Dim idt As New AutoCad.SolSelect()
                _SolColorIndexList = GetColorIndexList(Editor, Trans)

                Dim Index As Integer = 0

                ' Item 0 is "all" with Tag -1. For colors {1, 5} the items are "all" (Tag -1), "색상
                ' 1" (Tag 1) and "색상 5" (Tag 5), each with a 16-pixel color box.
                tsdbWorkColor.DropDownItems.Add(_CONST_COLOR_ALL)
                tsdbWorkColor.DropDownItems(Index).ImageScaling = ToolStripItemImageScaling.None
                tsdbWorkColor.DropDownItems(Index).Tag = -1

                tsdbWorkColor.Text = _CONST_COLOR_ALL
                tsdbWorkColor.Image = Nothing
                tsdbWorkColor.Tag = -1
                tsdbWorkColor.ImageScaling = ToolStripItemImageScaling.None

                For Each ColorIndex As Short In _SolColorIndexList
                    Index += 1
                    Dim Color As Autodesk.AutoCAD.Colors.Color = Common.AutoCad.Util.FromColorIndex(ColorIndex)
                    tsdbWorkColor.DropDownItems.Add(GetColorName(ColorIndex), Common.Util.ColorBoxIcon.GetImage16(Color.ColorValue))
                    tsdbWorkColor.DropDownItems(Index).ImageScaling = ToolStripItemImageScaling.None
                    tsdbWorkColor.DropDownItems(Index).Tag = ColorIndex
                Next
            Catch ex As System.Exception
                MessageBox.Show(ex.Message)
            Finally
                Trans.Dispose()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' -1 is the "all colors" marker, matching the Tag of the drop-down's first item.
    ''' </summary>
    Private Function GetColorName(ColorIndex As Integer) As String
        Dim ColorName As String
        If ColorIndex = -1 Then
            ColorName = _CONST_COLOR_ALL
        Else
            ColorName = "색상 " & ColorIndex.ToString()
        End If
        Return ColorName
    End Function

    ''' <summary>
    ''' Copies the clicked item's text, image and tag onto the button, so tsdbWorkColor.Tag holds
    ''' the chosen color index, or -1 for all. SetMenuText is called after that.
    ''' </summary>
    Private Sub tsdbWorkColor_DropDownItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles tsdbWorkColor.DropDownItemClicked
        tsdbWorkColor.Text = e.ClickedItem.Text
        tsdbWorkColor.Image = e.ClickedItem.Image
        tsdbWorkColor.Tag = e.ClickedItem.Tag

        SetMenuText()
    End Sub
End Class
End Namespace
#End If
