Namespace Sol
Partial Class frmQAS
    Inherits System.Windows.Forms.Form

    '참고: 아래의 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오. 
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQAS))
        Me.grdList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.ss = New System.Windows.Forms.StatusStrip()
        Me.ssSep1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.tsCell = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsBlock = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsImageName = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ts = New System.Windows.Forms.ToolStrip()
        Me.tscWorkArea = New System.Windows.Forms.ToolStripComboBox()
        Me.tsdbWorkColor = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSelectFile = New System.Windows.Forms.ToolStripButton()
        Me.tsbSaveAsSolCAD = New System.Windows.Forms.ToolStripButton()
        Me.tsSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbCalcAutoExt = New System.Windows.Forms.ToolStripButton()
        Me.tsbCalcSize = New System.Windows.Forms.ToolStripButton()
        Me.tsSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSaveSanListAtLevelOne = New System.Windows.Forms.ToolStripButton()
        Me.tsbDelSolCadData = New System.Windows.Forms.ToolStripButton()
        Me.ms = New System.Windows.Forms.MenuStrip()
        Me.mnuCommand = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCommand_SelectFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCommand_SaveAsSolCAD = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCommand_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCommand_CalcRemarkExt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCommand_CalcRemark = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCommand_CalcSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCommand_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCommand_SaveSanListAtLevelOne = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCommand_DelSanQty = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCommand_DelSolCadData = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCommand_Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuFile_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOption = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOption_AutoSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOption_AutoColorSaveSolCad = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrSelectItem = New System.Windows.Forms.Timer(Me.components)
        Me.spc3 = New System.Windows.Forms.SplitContainer()
        Me.txtGridPerList = New System.Windows.Forms.TextBox()
        Me.grdPerList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.txtGridPerDetailList = New System.Windows.Forms.TextBox()
        Me.grdPerDetailList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.spc1 = New System.Windows.Forms.SplitContainer()
        Me.spc2 = New System.Windows.Forms.SplitContainer()
        Me.grdSanKindList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.tvSanKind = New System.Windows.Forms.TreeView()
        Me.tmrLateEnterCellPerList = New System.Windows.Forms.Timer(Me.components)
        CType(Me.grdList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ss.SuspendLayout()
        Me.ts.SuspendLayout()
        Me.ms.SuspendLayout()
        Me.spc3.Panel1.SuspendLayout()
        Me.spc3.Panel2.SuspendLayout()
        Me.spc3.SuspendLayout()
        CType(Me.grdPerList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdPerDetailList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spc1.Panel1.SuspendLayout()
        Me.spc1.Panel2.SuspendLayout()
        Me.spc1.SuspendLayout()
        Me.spc2.Panel1.SuspendLayout()
        Me.spc2.Panel2.SuspendLayout()
        Me.spc2.SuspendLayout()
        CType(Me.grdSanKindList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdList
        '
        Me.grdList.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdList.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdList.BackColorFixed = System.Drawing.Color.Gold
        Me.grdList.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdList.Cols = 0
        Me.grdList.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdList.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdList.EditOptions = C1.Win.C1FlexGrid.EditFlags.[Default]
        Me.grdList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdList.FixedCols = 0
        Me.grdList.FixedRows = 0
        Me.grdList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdList.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdList.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdList.Location = New System.Drawing.Point(0, 0)
        Me.grdList.Name = "grdList"
        Me.grdList.NodeClosedPicture = Nothing
        Me.grdList.NodeOpenPicture = Nothing
        Me.grdList.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdList.OutlineCol = -1
        Me.grdList.Rows = 0
        Me.grdList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdList.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdList.Size = New System.Drawing.Size(127, 292)
        Me.grdList.StyleInfo = resources.GetString("grdList.StyleInfo")
        Me.grdList.TabIndex = 2
        Me.grdList.Tree.Indent = 22
        Me.grdList.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdList.TreeColor = System.Drawing.Color.DarkGray
        '
        'ss
        '
        Me.ss.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ssSep1, Me.tsStatus, Me.tsProgress, Me.tsCell, Me.tsBlock, Me.tsImageName})
        Me.ss.Location = New System.Drawing.Point(0, 341)
        Me.ss.Name = "ss"
        Me.ss.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.ss.Size = New System.Drawing.Size(745, 22)
        Me.ss.TabIndex = 44
        Me.ss.Text = "StatusStrip1"
        '
        'ssSep1
        '
        Me.ssSep1.AutoSize = False
        Me.ssSep1.Name = "ssSep1"
        Me.ssSep1.Size = New System.Drawing.Size(5, 17)
        '
        'tsStatus
        '
        Me.tsStatus.AutoSize = False
        Me.tsStatus.Name = "tsStatus"
        Me.tsStatus.Size = New System.Drawing.Size(300, 17)
        Me.tsStatus.Text = "완료!"
        Me.tsStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsProgress
        '
        Me.tsProgress.AutoSize = False
        Me.tsProgress.Name = "tsProgress"
        Me.tsProgress.Size = New System.Drawing.Size(100, 16)
        Me.tsProgress.Visible = False
        '
        'tsCell
        '
        Me.tsCell.Name = "tsCell"
        Me.tsCell.Size = New System.Drawing.Size(0, 17)
        Me.tsCell.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tsBlock
        '
        Me.tsBlock.Name = "tsBlock"
        Me.tsBlock.Size = New System.Drawing.Size(0, 17)
        Me.tsBlock.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsImageName
        '
        Me.tsImageName.Name = "tsImageName"
        Me.tsImageName.Size = New System.Drawing.Size(0, 17)
        Me.tsImageName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ts
        '
        Me.ts.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscWorkArea, Me.tsdbWorkColor, Me.tsSep1, Me.tsbSelectFile, Me.tsbSaveAsSolCAD, Me.tsSep2, Me.tsbCalcAutoExt, Me.tsbCalcSize, Me.tsSep3, Me.tsbSaveSanListAtLevelOne, Me.tsbDelSolCadData})
        Me.ts.Location = New System.Drawing.Point(0, 24)
        Me.ts.Name = "ts"
        Me.ts.Size = New System.Drawing.Size(745, 25)
        Me.ts.TabIndex = 45
        Me.ts.Text = "ts"
        '
        'tscWorkArea
        '
        Me.tscWorkArea.Name = "tscWorkArea"
        Me.tscWorkArea.Size = New System.Drawing.Size(150, 25)
        Me.tscWorkArea.ToolTipText = "작업 영역"
        '
        'tsdbWorkColor
        '
        Me.tsdbWorkColor.Name = "tsdbWorkColor"
        Me.tsdbWorkColor.Size = New System.Drawing.Size(13, 22)
        Me.tsdbWorkColor.ToolTipText = "작업 색상"
        '
        'tsSep1
        '
        Me.tsSep1.Name = "tsSep1"
        Me.tsSep1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSelectFile
        '
        Me.tsbSelectFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSelectFile.Image = CType(resources.GetObject("tsbSelectFile.Image"), System.Drawing.Image)
        Me.tsbSelectFile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSelectFile.Name = "tsbSelectFile"
        Me.tsbSelectFile.Size = New System.Drawing.Size(112, 22)
        Me.tsbSelectFile.Text = "공사 파일 선택(F3)"
        '
        'tsbSaveAsSolCAD
        '
        Me.tsbSaveAsSolCAD.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSaveAsSolCAD.Image = CType(resources.GetObject("tsbSaveAsSolCAD.Image"), System.Drawing.Image)
        Me.tsbSaveAsSolCAD.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSaveAsSolCAD.Name = "tsbSaveAsSolCAD"
        Me.tsbSaveAsSolCAD.Size = New System.Drawing.Size(96, 22)
        Me.tsbSaveAsSolCAD.Text = "솔캐드 저장(F9)"
        '
        'tsSep2
        '
        Me.tsSep2.Name = "tsSep2"
        Me.tsSep2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbCalcAutoExt
        '
        Me.tsbCalcAutoExt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbCalcAutoExt.Image = CType(resources.GetObject("tsbCalcAutoExt.Image"), System.Drawing.Image)
        Me.tsbCalcAutoExt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCalcAutoExt.Name = "tsbCalcAutoExt"
        Me.tsbCalcAutoExt.Size = New System.Drawing.Size(112, 22)
        Me.tsbCalcAutoExt.Text = "비고 산출 확장(F8)"
        '
        'tsbCalcSize
        '
        Me.tsbCalcSize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbCalcSize.Image = CType(resources.GetObject("tsbCalcSize.Image"), System.Drawing.Image)
        Me.tsbCalcSize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCalcSize.Name = "tsbCalcSize"
        Me.tsbCalcSize.Size = New System.Drawing.Size(84, 22)
        Me.tsbCalcSize.Text = "규격 계산(F7)"
        '
        'tsSep3
        '
        Me.tsSep3.Name = "tsSep3"
        Me.tsSep3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSaveSanListAtLevelOne
        '
        Me.tsbSaveSanListAtLevelOne.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSaveSanListAtLevelOne.Image = CType(resources.GetObject("tsbSaveSanListAtLevelOne.Image"), System.Drawing.Image)
        Me.tsbSaveSanListAtLevelOne.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSaveSanListAtLevelOne.Name = "tsbSaveSanListAtLevelOne"
        Me.tsbSaveSanListAtLevelOne.Size = New System.Drawing.Size(159, 19)
        Me.tsbSaveSanListAtLevelOne.Text = "현재 산목 1단계로 저장(F6)"
        '
        'tsbDelSolCadData
        '
        Me.tsbDelSolCadData.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbDelSolCadData.Image = CType(resources.GetObject("tsbDelSolCadData.Image"), System.Drawing.Image)
        Me.tsbDelSolCadData.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDelSolCadData.Name = "tsbDelSolCadData"
        Me.tsbDelSolCadData.Size = New System.Drawing.Size(159, 19)
        Me.tsbDelSolCadData.Text = "솔캐드 산출 정보 삭제(F11)"
        '
        'ms
        '
        Me.ms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCommand, Me.mnuOption})
        Me.ms.Location = New System.Drawing.Point(0, 0)
        Me.ms.Name = "ms"
        Me.ms.Size = New System.Drawing.Size(745, 24)
        Me.ms.TabIndex = 46
        Me.ms.Text = "MenuStrip1"
        '
        'mnuCommand
        '
        Me.mnuCommand.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCommand_SelectFile, Me.mnuCommand_SaveAsSolCAD, Me.mnuCommand_Sep1, Me.mnuCommand_CalcRemarkExt, Me.mnuCommand_CalcRemark, Me.mnuCommand_CalcSize, Me.mnuCommand_Sep2, Me.mnuCommand_SaveSanListAtLevelOne, Me.mnuCommand_DelSanQty, Me.mnuCommand_DelSolCadData, Me.mnuCommand_Sep3, Me.mnuFile_Exit})
        Me.mnuCommand.Name = "mnuCommand"
        Me.mnuCommand.Size = New System.Drawing.Size(62, 20)
        Me.mnuCommand.Text = "명령(&M)"
        '
        'mnuCommand_SelectFile
        '
        Me.mnuCommand_SelectFile.Name = "mnuCommand_SelectFile"
        Me.mnuCommand_SelectFile.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.mnuCommand_SelectFile.Size = New System.Drawing.Size(221, 22)
        Me.mnuCommand_SelectFile.Text = "공사 파일 선택"
        '
        'mnuCommand_SaveAsSolCAD
        '
        Me.mnuCommand_SaveAsSolCAD.Name = "mnuCommand_SaveAsSolCAD"
        Me.mnuCommand_SaveAsSolCAD.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.mnuCommand_SaveAsSolCAD.Size = New System.Drawing.Size(221, 22)
        Me.mnuCommand_SaveAsSolCAD.Text = "솔캐드 저장"
        '
        'mnuCommand_Sep1
        '
        Me.mnuCommand_Sep1.Name = "mnuCommand_Sep1"
        Me.mnuCommand_Sep1.Size = New System.Drawing.Size(218, 6)
        '
        'mnuCommand_CalcRemarkExt
        '
        Me.mnuCommand_CalcRemarkExt.Name = "mnuCommand_CalcRemarkExt"
        Me.mnuCommand_CalcRemarkExt.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.mnuCommand_CalcRemarkExt.Size = New System.Drawing.Size(221, 22)
        Me.mnuCommand_CalcRemarkExt.Text = "비고 산출 확장"
        '
        'mnuCommand_CalcRemark
        '
        Me.mnuCommand_CalcRemark.Name = "mnuCommand_CalcRemark"
        Me.mnuCommand_CalcRemark.Size = New System.Drawing.Size(221, 22)
        Me.mnuCommand_CalcRemark.Text = "비고 산출"
        '
        'mnuCommand_CalcSize
        '
        Me.mnuCommand_CalcSize.Name = "mnuCommand_CalcSize"
        Me.mnuCommand_CalcSize.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.mnuCommand_CalcSize.Size = New System.Drawing.Size(221, 22)
        Me.mnuCommand_CalcSize.Text = "규격 계산"
        '
        'mnuCommand_Sep2
        '
        Me.mnuCommand_Sep2.Name = "mnuCommand_Sep2"
        Me.mnuCommand_Sep2.Size = New System.Drawing.Size(218, 6)
        '
        'mnuCommand_SaveSanListAtLevelOne
        '
        Me.mnuCommand_SaveSanListAtLevelOne.Name = "mnuCommand_SaveSanListAtLevelOne"
        Me.mnuCommand_SaveSanListAtLevelOne.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.mnuCommand_SaveSanListAtLevelOne.Size = New System.Drawing.Size(221, 22)
        Me.mnuCommand_SaveSanListAtLevelOne.Text = "현재 산목 1단계로 저장"
        '
        'mnuCommand_DelSanQty
        '
        Me.mnuCommand_DelSanQty.Name = "mnuCommand_DelSanQty"
        Me.mnuCommand_DelSanQty.Size = New System.Drawing.Size(221, 22)
        Me.mnuCommand_DelSanQty.Text = "산식과 수량 삭제"
        '
        'mnuCommand_DelSolCadData
        '
        Me.mnuCommand_DelSolCadData.Name = "mnuCommand_DelSolCadData"
        Me.mnuCommand_DelSolCadData.ShortcutKeys = System.Windows.Forms.Keys.F11
        Me.mnuCommand_DelSolCadData.Size = New System.Drawing.Size(221, 22)
        Me.mnuCommand_DelSolCadData.Text = "솔캐드 산출 정보 삭제"
        '
        'mnuCommand_Sep3
        '
        Me.mnuCommand_Sep3.Name = "mnuCommand_Sep3"
        Me.mnuCommand_Sep3.Size = New System.Drawing.Size(218, 6)
        '
        'mnuFile_Exit
        '
        Me.mnuFile_Exit.Name = "mnuFile_Exit"
        Me.mnuFile_Exit.Size = New System.Drawing.Size(221, 22)
        Me.mnuFile_Exit.Text = "종료(&X)"
        '
        'mnuOption
        '
        Me.mnuOption.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOption_AutoSelect, Me.mnuOption_AutoColorSaveSolCad})
        Me.mnuOption.Name = "mnuOption"
        Me.mnuOption.Size = New System.Drawing.Size(60, 20)
        Me.mnuOption.Text = "옵션(&O)"
        '
        'mnuOption_AutoSelect
        '
        Me.mnuOption_AutoSelect.CheckOnClick = True
        Me.mnuOption_AutoSelect.Name = "mnuOption_AutoSelect"
        Me.mnuOption_AutoSelect.Size = New System.Drawing.Size(203, 22)
        Me.mnuOption_AutoSelect.Text = "자동 선택"
        '
        'mnuOption_AutoColorSaveSolCad
        '
        Me.mnuOption_AutoColorSaveSolCad.CheckOnClick = True
        Me.mnuOption_AutoColorSaveSolCad.Name = "mnuOption_AutoColorSaveSolCad"
        Me.mnuOption_AutoColorSaveSolCad.Size = New System.Drawing.Size(203, 22)
        Me.mnuOption_AutoColorSaveSolCad.Text = "솔캐드 저장 - 자동 색상"
        '
        'spc3
        '
        Me.spc3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spc3.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.spc3.Location = New System.Drawing.Point(0, 0)
        Me.spc3.Name = "spc3"
        Me.spc3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spc3.Panel1
        '
        Me.spc3.Panel1.Controls.Add(Me.txtGridPerList)
        Me.spc3.Panel1.Controls.Add(Me.grdPerList)
        '
        'spc3.Panel2
        '
        Me.spc3.Panel2.Controls.Add(Me.txtGridPerDetailList)
        Me.spc3.Panel2.Controls.Add(Me.grdPerDetailList)
        Me.spc3.Size = New System.Drawing.Size(431, 292)
        Me.spc3.SplitterDistance = 149
        Me.spc3.SplitterWidth = 3
        Me.spc3.TabIndex = 47
        Me.spc3.TabStop = False
        '
        'txtGridPerList
        '
        Me.txtGridPerList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGridPerList.Location = New System.Drawing.Point(38, 32)
        Me.txtGridPerList.Multiline = True
        Me.txtGridPerList.Name = "txtGridPerList"
        Me.txtGridPerList.Size = New System.Drawing.Size(100, 21)
        Me.txtGridPerList.TabIndex = 4
        Me.txtGridPerList.Visible = False
        '
        'grdPerList
        '
        Me.grdPerList.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdPerList.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdPerList.BackColorFixed = System.Drawing.Color.Khaki
        Me.grdPerList.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdPerList.Cols = 0
        Me.grdPerList.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdPerList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdPerList.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdPerList.EditOptions = C1.Win.C1FlexGrid.EditFlags.[Default]
        Me.grdPerList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdPerList.FixedCols = 0
        Me.grdPerList.FixedRows = 0
        Me.grdPerList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdPerList.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdPerList.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdPerList.Location = New System.Drawing.Point(0, 0)
        Me.grdPerList.Name = "grdPerList"
        Me.grdPerList.NodeClosedPicture = Nothing
        Me.grdPerList.NodeOpenPicture = Nothing
        Me.grdPerList.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdPerList.OutlineCol = -1
        Me.grdPerList.Rows = 0
        Me.grdPerList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdPerList.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdPerList.Size = New System.Drawing.Size(431, 149)
        Me.grdPerList.StyleInfo = resources.GetString("grdPerList.StyleInfo")
        Me.grdPerList.TabIndex = 2
        Me.grdPerList.Tree.Indent = 22
        Me.grdPerList.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdPerList.TreeColor = System.Drawing.Color.DarkGray
        '
        'txtGridPerDetailList
        '
        Me.txtGridPerDetailList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGridPerDetailList.Location = New System.Drawing.Point(38, 35)
        Me.txtGridPerDetailList.Multiline = True
        Me.txtGridPerDetailList.Name = "txtGridPerDetailList"
        Me.txtGridPerDetailList.Size = New System.Drawing.Size(100, 21)
        Me.txtGridPerDetailList.TabIndex = 4
        Me.txtGridPerDetailList.Visible = False
        '
        'grdPerDetailList
        '
        Me.grdPerDetailList.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdPerDetailList.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdPerDetailList.BackColorFixed = System.Drawing.Color.LightGreen
        Me.grdPerDetailList.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdPerDetailList.Cols = 0
        Me.grdPerDetailList.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdPerDetailList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdPerDetailList.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdPerDetailList.EditOptions = C1.Win.C1FlexGrid.EditFlags.[Default]
        Me.grdPerDetailList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdPerDetailList.FixedCols = 0
        Me.grdPerDetailList.FixedRows = 0
        Me.grdPerDetailList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdPerDetailList.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdPerDetailList.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdPerDetailList.Location = New System.Drawing.Point(0, 0)
        Me.grdPerDetailList.Name = "grdPerDetailList"
        Me.grdPerDetailList.NodeClosedPicture = Nothing
        Me.grdPerDetailList.NodeOpenPicture = Nothing
        Me.grdPerDetailList.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdPerDetailList.OutlineCol = -1
        Me.grdPerDetailList.Rows = 0
        Me.grdPerDetailList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdPerDetailList.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdPerDetailList.Size = New System.Drawing.Size(431, 140)
        Me.grdPerDetailList.StyleInfo = resources.GetString("grdPerDetailList.StyleInfo")
        Me.grdPerDetailList.TabIndex = 3
        Me.grdPerDetailList.Tree.Indent = 22
        Me.grdPerDetailList.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdPerDetailList.TreeColor = System.Drawing.Color.DarkGray
        '
        'spc1
        '
        Me.spc1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spc1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spc1.Location = New System.Drawing.Point(0, 49)
        Me.spc1.Name = "spc1"
        '
        'spc1.Panel1
        '
        Me.spc1.Panel1.Controls.Add(Me.grdList)
        '
        'spc1.Panel2
        '
        Me.spc1.Panel2.Controls.Add(Me.spc2)
        Me.spc1.Size = New System.Drawing.Size(745, 292)
        Me.spc1.SplitterDistance = 127
        Me.spc1.SplitterWidth = 3
        Me.spc1.TabIndex = 48
        Me.spc1.TabStop = False
        '
        'spc2
        '
        Me.spc2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spc2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spc2.Location = New System.Drawing.Point(0, 0)
        Me.spc2.Margin = New System.Windows.Forms.Padding(1, 1, 1, 1)
        Me.spc2.Name = "spc2"
        '
        'spc2.Panel1
        '
        Me.spc2.Panel1.Controls.Add(Me.grdSanKindList)
        Me.spc2.Panel1.Controls.Add(Me.tvSanKind)
        '
        'spc2.Panel2
        '
        Me.spc2.Panel2.Controls.Add(Me.spc3)
        Me.spc2.Size = New System.Drawing.Size(615, 292)
        Me.spc2.SplitterDistance = 181
        Me.spc2.SplitterWidth = 3
        Me.spc2.TabIndex = 48
        '
        'grdSanKindList
        '
        Me.grdSanKindList.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdSanKindList.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdSanKindList.BackColorFixed = System.Drawing.Color.Gold
        Me.grdSanKindList.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdSanKindList.Cols = 0
        Me.grdSanKindList.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdSanKindList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdSanKindList.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdSanKindList.EditOptions = C1.Win.C1FlexGrid.EditFlags.[Default]
        Me.grdSanKindList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExNone
        Me.grdSanKindList.FixedCols = 0
        Me.grdSanKindList.FixedRows = 0
        Me.grdSanKindList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdSanKindList.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdSanKindList.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdSanKindList.Location = New System.Drawing.Point(0, 0)
        Me.grdSanKindList.Name = "grdSanKindList"
        Me.grdSanKindList.NodeClosedPicture = Nothing
        Me.grdSanKindList.NodeOpenPicture = Nothing
        Me.grdSanKindList.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdSanKindList.OutlineCol = -1
        Me.grdSanKindList.Rows = 0
        Me.grdSanKindList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdSanKindList.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdSanKindList.Size = New System.Drawing.Size(181, 292)
        Me.grdSanKindList.StyleInfo = resources.GetString("grdSanKindList.StyleInfo")
        Me.grdSanKindList.TabIndex = 1
        Me.grdSanKindList.Tree.Indent = 22
        Me.grdSanKindList.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdSanKindList.TreeColor = System.Drawing.Color.DarkGray
        Me.grdSanKindList.Visible = False
        '
        'tvSanKind
        '
        Me.tvSanKind.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvSanKind.FullRowSelect = True
        Me.tvSanKind.HideSelection = False
        Me.tvSanKind.HotTracking = True
        Me.tvSanKind.Location = New System.Drawing.Point(0, 0)
        Me.tvSanKind.Margin = New System.Windows.Forms.Padding(1, 1, 1, 1)
        Me.tvSanKind.Name = "tvSanKind"
        Me.tvSanKind.Size = New System.Drawing.Size(181, 292)
        Me.tvSanKind.TabIndex = 0
        '
        'frmQAS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(745, 363)
        Me.Controls.Add(Me.spc1)
        Me.Controls.Add(Me.ts)
        Me.Controls.Add(Me.ss)
        Me.Controls.Add(Me.ms)
        Me.MainMenuStrip = Me.ms
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Name = "frmQAS"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "QA 도구"
        CType(Me.grdList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ss.ResumeLayout(False)
        Me.ss.PerformLayout()
        Me.ts.ResumeLayout(False)
        Me.ts.PerformLayout()
        Me.ms.ResumeLayout(False)
        Me.ms.PerformLayout()
        Me.spc3.Panel1.ResumeLayout(False)
        Me.spc3.Panel1.PerformLayout()
        Me.spc3.Panel2.ResumeLayout(False)
        Me.spc3.Panel2.PerformLayout()
        Me.spc3.ResumeLayout(False)
        CType(Me.grdPerList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdPerDetailList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spc1.Panel1.ResumeLayout(False)
        Me.spc1.Panel2.ResumeLayout(False)
        Me.spc1.ResumeLayout(False)
        Me.spc2.Panel1.ResumeLayout(False)
        Me.spc2.Panel2.ResumeLayout(False)
        Me.spc2.ResumeLayout(False)
        CType(Me.grdSanKindList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
