' Provides a base dialog for AutoCAD QA command tools: drawing data is listed in a FlexGrid, the
' user picks a work area, edits certain columns and runs the command, while derived forms supply
' the real behavior by handling the protected Case events. On Load it restores size and options,
' records the active drawing, fills the work-area combo and raises CaseInitGrid. On Shown it
' refreshes block icons, builds thumbnails and loads the grid, and only then allows automatic
' selection. A row change restarts a short timer whose tick asks handlers for that row's ObjectIds
' and makes them the editor's implied selection. Run and selection stop working once the active
' drawing differs from the one captured at Init.
Imports C1.Win.C1FlexGrid
Imports Autodesk.AutoCAD.DatabaseServices
Imports System.Windows.Forms
Imports cytalia.Common
Imports cytalia.Common.Windows
Imports cytalia.Admin.AutoCad
Imports cytalia.RalriLia.RalriLiaGlobal
Imports Form = System.Windows.Forms.Form
Namespace Sol
''' <summary>
''' Holds no drawing data itself; what each grid row means comes entirely from the handlers of
''' CaseLoadGrid and CaseGetSelectObjectIds.
''' </summary>
Public Class frmQAToolBase
    ''' <summary>
    ''' Mutable argument for CaseRun that starts as False. A handler must set Bool to True to report
    ''' success, and only then do the Run-and-Close buttons close the form.
    ''' </summary>
    Protected Class BoolEventArgs
        Inherits EventArgs
        Public Bool As Boolean
        Public Sub New(ByVal Bool As Boolean)
            Me.Bool = Bool
        End Sub
    End Class
    ''' <summary>
    ''' Header texts of grid row 0. StartEdit compares column headers against three of these to
    ''' decide which columns are editable, and CheckResultColumn searches for _CONST_RESULT.
    ''' </summary>
    Protected Const _CONST_PROP As String = "속성"
    Protected Const _CONST_BLOCKNAME As String = "블록 이름"
    Protected Const _CONST_INPUTNUMBER As String = "번호 입력"
    Protected Const _CONST_INPUTENTRY As String = "설치 높이"
    Protected Const _CONST_LAYER As String = "레이어"
    Protected Const _CONST_LAYERDIVIDE As String = "레이어/구분"
    Protected Const _CONST_RESULT As String = "결과"
    Protected Const _CONST_WORK As String = "작업"
    Protected Const _CONST_COMMAND As String = "명령"
    ''' <summary>
    ''' Status text shown when the active drawing is no longer the one captured in Init.
    ''' </summary>
    Private Const _MSG_DIFFERENT_FILE As String = "파일이 다릅니다"
    Private Const _CONST_BLOCKICON_COMMAND As String = "_.BLOCKICON"
    ''' <summary>
    ''' Always inserted at combo index 0, so area boxes occupy indices 1 to n, and combo index k
    ''' corresponds to _SolAreaList(k - 1).
    ''' </summary>
    Private Const _CONST_AREA_ALL As String = "(전체)"
    Private Const _CONST_AREA_NONAME As String = "(이름 없음)"
    ''' <summary>
    ''' Scaled once at construction; the same size is used for ImageList.ImageSize and for
    ''' GetThumbnailImage, so thumbnails are not stretched again.
    ''' </summary>
    Private _ImageSizeWidth As Integer = Dpi.ConvertDpi(32) '이미지 크기
    Private _ImageSizeHeight As Integer = Dpi.ConvertDpi(32) '이미지 크기
    Private _ColorBoxHeight As Integer = Dpi.ConvertDpi(6) '색상 박스 높이
    Protected Const _CONST_SELECT_LIMIT As Integer = 30000
    Private _CommandKey As String '명령 키(CLayerMake...)
    Private _CommandName As String '명령 표시 문자열
    ''' <summary>
    ''' Compared with the active document's name by IsGoodDocument before running or selecting.
    ''' </summary>
    Private _DocumentName As String '실행 도면명
    Protected _SolAreaList As List(Of SolAreaBox)
    Protected _ImageList As ImageList
    Protected _IsAreaComboReady As Boolean
    Protected _IsClose As Boolean
    Protected _IsSelectAuto As Boolean
    Protected _IsSelectMoveCenter As Boolean
    Protected _SelectItemPercentAtScreen As Double
    Protected _IsSelectZoomPercent As Boolean
    ''' <summary>
    ''' Row whose objects were last selected. LoadGrid sets it to -1 so that the first selection
    ''' after a reload happens even if the cursor row index has not changed.
    ''' </summary>
    Protected _BeforeRow As Integer
    Protected _IsGridLoaded As Boolean
    ''' <summary>
    ''' Last key code pressed while editing, passed to gsGridCellDown after the edit to decide where
    ''' the cursor moves.
    ''' </summary>
    Protected _EditVKey As Integer
    Protected _IsCellDown As Boolean '셀 밀어넣기 타입
    Protected _IsMutiEdit As Boolean '변경 시 다중 편집
    Protected _IsMakeImageList As Boolean '이미지 셋 만들기
    Protected _NoBlockIcon As Boolean '블럭 아이콘 새로 만들기 막기
    ''' <summary>
    ''' Stays 0 if no header equals _CONST_RESULT, in which case ClearResult blanks column 0.
    ''' </summary>
    Private _ResultCol As Integer
    ''' <summary>
    ''' Read from shared config in LoadOption, with "1" (excluded) as the default, and consulted
    ''' only by FilterLayerList.
    ''' </summary>
    Private _IsExcludeOffLayer As Boolean '끈 레이어 제외
    Private _IsExcludeFrozenLayer As Boolean '숨김 레이어 제외
    Private _IsExcludeLockedLayer As Boolean '잠금 레이어 제외
    ''' <summary>
    ''' The class name is converted to a command key starting with C, whose display text forms the
    ''' caption "key:name". Cell push-down, multi-edit and image-list building default to on, and
    ''' derived constructors can change them before Load runs.
    ''' </summary>
    Public Sub New(ByVal CommandClassName As String)
        Call InitializeComponent()
        ' A 100 ms debounce: moving quickly through rows triggers only one selection, after the
        ' cursor settles.
        tmrSelectItem.Interval = 100
        _CommandKey = gQACommands.ConvertCommandNameStartWithC(CommandClassName)
        _CommandName = gQACommands.GetCommandText(_CommandKey)
        _IsCellDown = True
        _IsMutiEdit = True
        _IsMakeImageList = True
        Me.MinimizeBox = False
        Me.Text = _CommandKey & ":" & _CommandName
    End Sub
    ''' <summary>
    ''' CaseInit handlers run before the drawing name is captured and before the combo style is
    ''' fixed.
    ''' </summary>
    Private Sub Init()
        RaiseEvent CaseInit(Me, New EventArgs)
        _DocumentName = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.Document.Name
        tscWorkArea.DropDownStyle = ComboBoxStyle.DropDownList
    End Sub

    Private Sub frmQAToolBase_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        SaveFormSize()
        SaveOption()
    End Sub
    ''' <summary>
    ''' Options load before Init, so _IsSelectAuto and the layer flags are already set when CaseInit
    ''' and CaseInitGrid handlers run.
    ''' </summary>
    Private Sub frmQAToolBase_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Call LoadFormSize()
        Call LoadOption()
        Call Init()
        Call SetWorkAreaCombo()
        RaiseEvent CaseInitGrid(Me, New EventArgs)
        ' Runs after CaseInitGrid, because the header row is only filled once handlers have set up
        ' the columns.
        CheckResultColumn()
    End Sub
    ''' <summary>
    ''' Takes the first matching column; for example, headers [블록 이름, 레이어, 결과] give _ResultCol = 2.
    ''' </summary>
    Private Sub CheckResultColumn()
        For i As Integer = 0 To grdList.Cols - 1
            If grdList.TextMatrix(0, i) = _CONST_RESULT Then _ResultCol = i : Exit For
        Next
    End Sub

    ''' <summary>
    ''' The grid is loaded here rather than in Load, after icons and thumbnails exist, so row
    ''' handlers can look up _ImageList by block name. _IsGridLoaded is set only after this first
    ''' load, so earlier timer ticks select nothing.
    ''' </summary>
    Private Sub frmQAToolBase_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        If _NoBlockIcon = False Then Call Common.AutoCad.Block.RefreshBlockIconAll()
        If _IsMakeImageList Then SetImageListAll()
        RaiseEvent CaseShown(Me, e)
        Call LoadGrid()
        _IsGridLoaded = True
        SetSelectItem()
    End Sub
    Private Sub tscWorkArea_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles tscWorkArea.SelectedIndexChanged
        ' SetWorkAreaCombo changes SelectedIndex twice before it sets _IsAreaComboReady, so those
        ' changes never reload the grid.
        If _IsAreaComboReady Then '<- 폼 로드 후 처음 셋팅할 때 방지
            Call LoadGrid()
        End If
    End Sub
    ''' <summary>
    ''' Returns the names of layers that survive the off, frozen and locked exclusions, with every
    ''' value True. With all three flags at their default, a layer that is on but locked is left
    ''' out. The caller owns the transaction and the layer table.
    ''' </summary>
    Protected Function FilterLayerList(ByVal Trans As Transaction, ByVal LayerTable As LayerTable) As Dictionary(Of String, Boolean)
        Dim LayerList As New Dictionary(Of String, Boolean)
        For Each ID As Autodesk.AutoCAD.DatabaseServices.ObjectId In LayerTable
            Using LayerTableRec As LayerTableRecord = Trans.GetObject(ID, OpenMode.ForRead)
                If _IsExcludeOffLayer AndAlso LayerTableRec.IsOff Then Continue For
                If _IsExcludeFrozenLayer AndAlso LayerTableRec.IsFrozen Then Continue For
                If _IsExcludeLockedLayer AndAlso LayerTableRec.IsLocked Then Continue For
                LayerList.Add(LayerTableRec.Name, True)
            End Using
        Next
        Return LayerList
    End Function
    '그리드화 된 데이터를 로드한다
    Protected Sub LoadGrid()
        _BeforeRow = -1
        RaiseEvent CaseLoadGrid(Me, New EventArgs())
    End Sub
    ''' <summary>
    ''' Abort delegate required by GetThumbnailImage; returning False means thumbnail creation is
    ''' never cancelled.
    ''' </summary>
    Function ThumbnailCallback() As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Fills the combo with the all-areas entry followed by one entry per area box. It preselects
    ''' the box that FindMinAreaBox returns for the centre of the current view, or the all-areas
    ''' entry when there is none.
    ''' </summary>
    Private Sub SetWorkAreaCombo()
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim Trans As Autodesk.AutoCAD.DatabaseServices.Transaction = Editor.Document.Database.TransactionManager.StartTransaction
        Try
            tscWorkArea.Items.Add(_CONST_AREA_ALL)
            tscWorkArea.SelectedIndex = 0
            _SolAreaList = SolAreaBox.GetDependentBoxList(Trans)
            If _SolAreaList IsNot Nothing Then
                Dim SolArea As SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
                Dim ScreenCenter As Autodesk.AutoCAD.Geometry.Point3d = Common.AutoCad.Geometry.GetCenter2d(SolArea.MinPoint, SolArea.MaxPoint)
                Dim ScreenContainBox As SolAreaBox = SolAreaBox.FindMinAreaBox(_SolAreaList, ScreenCenter)
                Dim CanSelectScreenContainBox As Boolean = (ScreenContainBox IsNot Nothing)
                ' i is incremented before each Add, so the n-th box lands at combo index n. For
                ' example, with three boxes and the second matching the screen box, NewIndex is 2;
                ' with no match it stays 0, which selects all areas.
                Dim i As Integer
                Dim NewIndex As Integer
                For Each SolArea In _SolAreaList
                    i += 1
                    Dim SolAreaName As String
                    If SolArea.Text.Trim.Length = 0 Then
                        SolAreaName = _CONST_AREA_NONAME
                    Else
                        SolAreaName = SolArea.Text
                    End If
                    tscWorkArea.Items.Add(SolAreaName)
                    If CanSelectScreenContainBox Then
                        ' Boxes are matched by comparing corner points, not by reference, so equal
                        ' geometry counts as the same box.
                        If ScreenContainBox.MinPoint.Equals(SolArea.MinPoint) AndAlso ScreenContainBox.MaxPoint.Equals(SolArea.MaxPoint) Then
                            NewIndex = i
                        End If
                    End If
                Next
                tscWorkArea.SelectedIndex = NewIndex
            Else
                tscWorkArea.SelectedIndex = 0
            End If
        Catch ex As Exception
        Finally
            Trans.Dispose()
        End Try
        ' Set even when the Try block failed, so later combo changes still reload the grid.
        _IsAreaComboReady = True
    End Sub
    ''' <summary>
    ''' Replaces _ImageList with one thumbnail, keyed by block name, for each non-layout,
    ''' non-anonymous block that has a preview icon.
    ''' </summary>
    Private Sub SetImageListAll()
        _ImageList = New ImageList With {.ImageSize = New Size(_ImageSizeWidth, _ImageSizeHeight)}
        Dim MyCallback As System.Drawing.Image.GetThumbnailImageAbort = New System.Drawing.Image.GetThumbnailImageAbort(AddressOf ThumbnailCallback)
        Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.Document.Database
        Dim Trans As Transaction = Database.TransactionManager.StartTransaction
        Try
            Dim BlockTable As BlockTable = Trans.GetObject(Database.BlockTableId, OpenMode.ForRead)
            '이미지 리스트에 이미지 추가
            For Each blockId As ObjectId In BlockTable
                Dim btr As BlockTableRecord = Trans.GetObject(blockId, OpenMode.ForRead)
                If Not btr.IsLayout AndAlso Not btr.IsAnonymous Then
                    If btr.HasPreviewIcon Then
                        _ImageList.Images.Add(btr.Name, btr.PreviewIcon.GetThumbnailImage(_ImageSizeWidth, _ImageSizeHeight, MyCallback, IntPtr.Zero))
                    End If
                End If
            Next
        Catch ex As Exception
        Finally
            Trans.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole list with at most one image for the named block. BlockTable.Item throws
    ''' for an unknown name, and the Catch block then leaves the list empty.
    ''' </summary>
    Protected Sub SetImageList(ByVal BlockName As String)
        _ImageList = New ImageList
        _ImageList.ImageSize = New Size(_ImageSizeWidth, _ImageSizeHeight)
        Dim MyCallback As System.Drawing.Image.GetThumbnailImageAbort = New System.Drawing.Image.GetThumbnailImageAbort(AddressOf ThumbnailCallback)
        Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.Document.Database
        Dim Trans As Transaction = Database.TransactionManager.StartTransaction
        Try
            Dim BlockTable As BlockTable = Trans.GetObject(Database.BlockTableId, OpenMode.ForRead)
            Dim Block As BlockTableRecord = Trans.GetObject(BlockTable.Item(BlockName), OpenMode.ForRead)
            If Block.HasPreviewIcon Then _ImageList.Images.Add(Block.Name, Block.PreviewIcon.GetThumbnailImage(_ImageSizeWidth, _ImageSizeHeight, MyCallback, IntPtr.Zero))
        Catch ex As Exception
        Finally
            Trans.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Form size handling is left to handlers, which can call psLoadFormSize and psSaveFormSize.
    ''' </summary>
    Private Sub LoadFormSize()
        RaiseEvent CaseLoadFormSize(Me, New EventArgs)
    End Sub
    Private Sub SaveFormSize()
        RaiseEvent CaseSaveFormSize(Me, New EventArgs)
    End Sub
    ''' <summary>
    ''' Auto-select is stored per form name and defaults to True. The layer exclusions are shared
    ''' keys where only the value "1" means exclude, so any other stored value means include.
    ''' </summary>
    Protected Sub LoadOption()
        _IsSelectAuto = CBool(GetSetting("RALVIVAN", Me.Name, "SelectAuto", CStr(True)))
        mnuOption_AutoSelect.Checked = _IsSelectAuto

        _IsExcludeOffLayer = GetSetting("SOLNETAPI", "Config", "QATool_Exclude_OffLayer", "1") = "1"
        _IsExcludeFrozenLayer = GetSetting("SOLNETAPI", "Config", "QATool_Exclude_FrozenLayer", "1") = "1"
        _IsExcludeLockedLayer = GetSetting("SOLNETAPI", "Config", "QATool_Exclude_LockedLayer", "1") = "1"

        RaiseEvent CaseLoadOption(Me, New EventArgs)
    End Sub
    ''' <summary>
    ''' Only the auto-select flag is written here; the layer exclusion keys are not written by this
    ''' form.
    ''' </summary>
    Private Sub SaveOption()
        SaveSetting("RALVIVAN", Me.Name, "SelectAuto", CStr(mnuOption_AutoSelect.Checked))
        RaiseEvent CaseSaveOption(Me, New EventArgs)
    End Sub
    Protected Sub AutoResizeGrid()
        grdList.AutoSizeCols(0, grdList.Cols - 1, 0)
        grdList.AutoSizeRows(0, 0, grdList.Rows - 1, 0, 0, AutoSizeFlags.None)
    End Sub
    ''' <summary>
    ''' Shared by four buttons. _IsClose is set before Run so that CaseRun handlers can tell whether
    ''' the form will close afterwards.
    ''' </summary>
    Private Sub mnuRun_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuRunAndClose.Click, mnuRun.Click, tsbRunAndClose.Click, tsbRun.Click
        _IsClose = (sender Is mnuRunAndClose OrElse sender Is tsbRunAndClose)
        If Run() Then
            If sender Is mnuRunAndClose OrElse sender Is tsbRunAndClose Then
                Me.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' The Run buttons are disabled while CaseRun executes and re-enabled in Finally even if a
    ''' handler throws; an exception's message goes to the status bar and the method returns False.
    ''' </summary>
    Private Function Run() As Boolean
        If IsGoodDocument() = False Then Prinevik.PrinevikGeneral.gsStatus(Me, _MSG_DIFFERENT_FILE) : Return False
        Try
            mnuRun.Enabled = False : tsbRun.Enabled = False
            Dim BoolArgs As New BoolEventArgs(False)
            RaiseEvent CaseRun(Me, BoolArgs)
            Return BoolArgs.Bool
        Catch ex As Exception
            Prinevik.PrinevikGeneral.gsStatus(Me, ex.Message)
            Return False
        Finally
            mnuRun.Enabled = True : tsbRun.Enabled = True
        End Try
    End Function
    Private Function IsGoodDocument() As Boolean
        Return _DocumentName = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.Document.Name
    End Function

    ''' <summary>
    ''' With multi-edit on, the edited text is copied into the same column of every selected row;
    ''' for example, editing row 3 while rows 3, 5 and 7 are selected also writes it to rows 5 and
    ''' 7. Redraw stays suspended until CaseGridAfterEdit has run.
    ''' </summary>
    Private Sub grdList_AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs) Handles grdList.AfterEdit
        Dim InputCellText As String = grdList.TextMatrix(e.Row, e.Col)
        grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        If _IsMutiEdit Then
            For i As Integer = 0 To grdList.SelectedRows - 1
                Dim Row As Integer = grdList.SelectedRow(i)
                grdList.TextMatrix(Row, e.Col) = InputCellText
            Next
        End If
        RaiseEvent CaseGridAfterEdit(sender, e)
        grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
        If _IsCellDown Then SolGrid.gsGridCellDown(grdList, _EditVKey)
    End Sub
    ''' <summary>
    ''' Row changes go through the timer instead of selecting immediately, so scrolling does not
    ''' reselect on every step.
    ''' </summary>
    Private Sub grdList_AfterRowColChange(ByVal sender As Object, ByVal e As RangeEventArgs) Handles grdList.AfterRowColChange
        Call SetSelectItemLateGo()
    End Sub
    Private Sub grdList_KeyDownEdit(ByVal sender As Object, ByVal e As KeyEditEventArgs) Handles grdList.KeyDownEdit
        _EditVKey = e.KeyCode
    End Sub
    ''' <summary>
    ''' Only columns headed 번호 입력, 설치 높이 or 작업 can be edited; edits in any other column are
    ''' cancelled.
    ''' </summary>
    Private Sub grdList_StartEdit(ByVal sender As Object, ByVal e As RowColEventArgs) Handles grdList.StartEdit
        Dim Kind As String = grdList(0, e.Col)
        If Kind <> _CONST_INPUTNUMBER AndAlso Kind <> _CONST_INPUTENTRY AndAlso Kind <> _CONST_WORK Then e.Cancel = True
    End Sub
    ''' <summary>
    ''' Draws a color swatch: the background uses the grid's fixed-cell color, with a horizontal
    ''' band _ColorBoxHeight tall, filled with the color and outlined in black. With a 32-pixel
    ''' image and a 6-pixel box, the band starts at y = 13 and is 31 pixels wide.
    ''' </summary>
    Protected Function GetLineColorImage(ByVal Color As Color) As System.Drawing.Image
        Dim outrc As Rectangle = New Rectangle(0, (_ImageSizeWidth - _ColorBoxHeight) / 2, _ImageSizeWidth - 1, _ColorBoxHeight)
        Dim res As Bitmap = New Bitmap(_ImageSizeWidth, _ImageSizeHeight)
        Dim pen As Pen = New Pen(Drawing.Color.White, 0)
        pen.Color = Drawing.Color.Black
        Dim g As Graphics = Graphics.FromImage(res)
        g.Clear(grdList.BackColorFixed)
        g.FillRectangle(New SolidBrush(Color), outrc)
        g.DrawRectangle(pen, outrc)
        ' The copy holds its own pixels, so res can be disposed afterwards.
        GetLineColorImage = New Bitmap(res)
        g.Dispose() : res.Dispose() : pen.Dispose()
    End Function
    ''' <summary>
    ''' Turning the option on reselects at once, and turning it off clears the implied selection in
    ''' the editor.
    ''' </summary>
    Private Sub mnuOption_SelectAuto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOption_AutoSelect.Click
        _IsSelectAuto = mnuOption_AutoSelect.Checked
        If _IsSelectAuto Then
            SetSelectItem()
        Else
            SetUnSelectItem()
        End If
    End Sub
    ''' <summary>
    ''' Single-shot: the timer disables itself after one selection.
    ''' </summary>
    Private Sub tmrSelectItem_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrSelectItem.Tick
        Call SetSelectItem()
        tmrSelectItem.Enabled = False
    End Sub
    ''' <summary>
    ''' Stopping and re-enabling restarts the countdown, so only the last of several rapid row
    ''' changes fires.
    ''' </summary>
    Public Sub SetSelectItemLateGo()
        Call tmrSelectItem.Stop()
        tmrSelectItem.Enabled = False
        tmrSelectItem.Enabled = True
    End Sub
    ''' <summary>
    ''' Guards run in this order: option on, same drawing, grid loaded, at least one data row, row
    ''' changed. Only then is the current selection cleared and handlers asked for the row's
    ''' ObjectIds; if they return Nothing, nothing stays selected.
    ''' </summary>
    Protected Sub SetSelectItem()
        If _IsSelectAuto = False Then Exit Sub
        If IsGoodDocument() = False Then Prinevik.PrinevikGeneral.gsStatus(Me, _MSG_DIFFERENT_FILE) : Exit Sub
        If _IsGridLoaded = False Then Exit Sub
        If grdList.Rows = grdList.FixedRows Then Exit Sub
        If grdList.Row = _BeforeRow Then Exit Sub
        _BeforeRow = grdList.Row
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Common.AutoCad.Selection.ClearImpliedSelection(Editor)
        Dim Row As Integer = grdList.Row
        If Row < grdList.FixedRows OrElse Row > grdList.Rows - 1 Then Exit Sub
        Dim IdArray As Autodesk.AutoCAD.DatabaseServices.ObjectId() = Nothing
        Dim EndArg As New ObjectIdsEventArgs(IdArray, Row)
        RaiseEvent CaseGetSelectObjectIds(Me, EndArg)
        If EndArg.ObjectIds IsNot Nothing Then
            Editor.SetImpliedSelection(EndArg.ObjectIds)
            Editor.UpdateScreen()
        End If
    End Sub
    Private Sub SetUnSelectItem()
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Common.AutoCad.Selection.ClearImpliedSelection(Editor)
        Editor.UpdateScreen()
    End Sub
    ''' <summary>
    ''' Blanks the result column in data rows only, with redraw suspended so the grid repaints once.
    ''' </summary>
    Protected Sub ClearResult()
        grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        For Row As Integer = grdList.FixedRows To grdList.Rows - 1
            grdList.TextMatrix(Row, _ResultCol) = ""
        Next
        grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
    End Sub

    ''' <summary>
    ''' Bounds are stored as DPI-independent "x|y|w|h", and the current bounds serve as the default.
    ''' For example, a stored "10|20|640" has three parts, so the current bounds are used. A
    ''' non-numeric part is swallowed by the Catch block and leaves the form unchanged; otherwise
    ''' the result is applied to this form.
    ''' </summary>
    Protected Sub psLoadFormSize(ByVal FM As Form)
        Dim x As Integer = Dpi.InvertDpi(FM.Left)
        Dim y As Integer = Dpi.InvertDpi(FM.Top)
        Dim w As Integer = Dpi.InvertDpi(FM.Width)
        Dim h As Integer = Dpi.InvertDpi(FM.Height)
        Dim Default_Value As String = x & "|" & y & "|" & w & "|" & h
        Dim Pos() As String = GetSetting("RALVIVAN", FM.Name, "FormSize", Default_Value).Split("|")
        If Pos.Length <> 4 Then Pos = Default_Value.Split("|")
        Try
            For i As Integer = 0 To Pos.Length - 1
                Pos(i) = Dpi.ConvertDpi(CInt(Pos(i)))
            Next
            Me.Location = New System.Drawing.Point(Pos(0), Pos(1))
            Me.Size = New System.Drawing.Size(Pos(2), Pos(3))
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes the DPI-inverted bounds under FM.Name, in the same format that psLoadFormSize parses.
    ''' </summary>
    Protected Sub psSaveFormSize(ByVal FM As Form)
        Dim x As Integer = Dpi.InvertDpi(FM.Left)
        Dim y As Integer = Dpi.InvertDpi(FM.Top)
        Dim w As Integer = Dpi.InvertDpi(FM.Width)
        Dim H As Integer = Dpi.InvertDpi(FM.Height)
        Dim Default_Value As String = x & "|" & y & "|" & w & "|" & H
        SaveSetting("RALVIVAN", FM.Name, "FormSize", Default_Value)
    End Sub

    ''' <summary>
    ''' Passed to CaseGetSelectObjectIds with ObjectIds set to Nothing; handlers fill in the IDs for
    ''' Row.
    ''' </summary>
    Protected Class ObjectIdsEventArgs
        Inherits EventArgs
        Public ObjectIds As ObjectId()
        Public Row As Integer
        Public Sub New(ByVal ObjectIds As ObjectId(), ByVal Row As Integer)
            Me.ObjectIds = ObjectIds
            Me.Row = Row
        End Sub
    End Class

    '폼 설정
    Protected Event CaseInit As EventHandler
    Protected Event CaseShown As EventHandler
    Protected Event CaseLoadFormSize As EventHandler
    Protected Event CaseSaveFormSize As EventHandler
    Protected Event CaseLoadOption As EventHandler
    Protected Event CaseSaveOption As EventHandler

    '그리드 설정
    Protected Event CaseInitGrid As EventHandler
    Protected Event CaseLoadGrid As EventHandler

    '명령
    Protected Event CaseRun As EventHandler(Of BoolEventArgs)
    ''' <summary>
    ''' Raised by SetSelectItem for the current data row.
    ''' </summary>
    Protected Event CaseGetSelectObjectIds As EventHandler(Of ObjectIdsEventArgs)
    Protected Event CaseGridAfterEdit As EventHandler(Of RowColEventArgs)


End Class
End Namespace
