Namespace Sol
Partial Class frmConfig
    Inherits System.Windows.Forms.Form

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfig))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.tpPerPyungCodeRange = New System.Windows.Forms.TabPage()
        Me.lblPerPyung = New System.Windows.Forms.Label()
        Me.grdPerPyung = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.tpSprinkler = New System.Windows.Forms.TabPage()
        Me.lblSprinkler = New System.Windows.Forms.Label()
        Me.btnSprinkler_Delete = New System.Windows.Forms.Button()
        Me.btnSprinkler_AddNewLine = New System.Windows.Forms.Button()
        Me.grdSprinkler = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.tpConstructSum = New System.Windows.Forms.TabPage()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.txtProjectName = New System.Windows.Forms.TextBox()
        Me.txtSanPrintTitle = New System.Windows.Forms.TextBox()
        Me.txtFloorPrintTitle = New System.Windows.Forms.TextBox()
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.lblProjectName = New System.Windows.Forms.Label()
        Me.lblSanPrintTitle = New System.Windows.Forms.Label()
        Me.lblFloorPrintTitle = New System.Windows.Forms.Label()
        Me.tpQtySum = New System.Windows.Forms.TabPage()
        Me.btnGridDelete = New System.Windows.Forms.Button()
        Me.btnGridAdd = New System.Windows.Forms.Button()
        Me.grdQtySum = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.tpNormal1 = New System.Windows.Forms.TabPage()
        Me.gbChamferRadius = New System.Windows.Forms.GroupBox()
        Me.txtChamferRadius = New System.Windows.Forms.TextBox()
        Me.gbDuplicate = New System.Windows.Forms.GroupBox()
        Me.lblDuplicateDec = New System.Windows.Forms.Label()
        Me.txtDuplicateDec = New System.Windows.Forms.TextBox()
        Me.gbBlockStartNumber = New System.Windows.Forms.GroupBox()
        Me.txtBlockStartNumber = New System.Windows.Forms.TextBox()
        Me.chkQAYPreview = New System.Windows.Forms.CheckBox()
        Me.gbCmdToolExcelExport2 = New System.Windows.Forms.GroupBox()
        Me.txtExcelExportImageSize = New System.Windows.Forms.TextBox()
        Me.optExcelExportImageVert = New System.Windows.Forms.RadioButton()
        Me.optExcelExportImageHori = New System.Windows.Forms.RadioButton()
        Me.gbCmdToolExcelExport1 = New System.Windows.Forms.GroupBox()
        Me.lblExcelExportBackColorImage = New System.Windows.Forms.Label()
        Me.btnExcelExportBackColorImage = New System.Windows.Forms.Button()
        Me.optExcelExportNewSheet = New System.Windows.Forms.RadioButton()
        Me.optExcelExportSelectCell = New System.Windows.Forms.RadioButton()
        Me.gbRoomInfo = New System.Windows.Forms.GroupBox()
        Me.chkRoomInfoWindow = New System.Windows.Forms.CheckBox()
        Me.chkRoomInfoHeight = New System.Windows.Forms.CheckBox()
        Me.chkRoomInfoLongSide = New System.Windows.Forms.CheckBox()
        Me.chkRoomInfoShortSide = New System.Windows.Forms.CheckBox()
        Me.chkRoomInfoLength = New System.Windows.Forms.CheckBox()
        Me.chkRoomInfoFenceLength = New System.Windows.Forms.CheckBox()
        Me.chkRoomInfoArea = New System.Windows.Forms.CheckBox()
        Me.lblRoomInfoTextHeight = New System.Windows.Forms.Label()
        Me.txtRoomInfoTextHeight = New System.Windows.Forms.TextBox()
        Me.chkLineWeightOnAtNumberLayerCommand = New System.Windows.Forms.CheckBox()
        Me.gbCmdToolExclude = New System.Windows.Forms.GroupBox()
        Me.chkQAToolIsLockedLayer = New System.Windows.Forms.CheckBox()
        Me.chkQAToolIsFrozenLayer = New System.Windows.Forms.CheckBox()
        Me.chkQAToolIsOffLayer = New System.Windows.Forms.CheckBox()
        Me.chkDrawSanAreaAfterEntryInputWindow = New System.Windows.Forms.CheckBox()
        Me.gbSanBlock = New System.Windows.Forms.GroupBox()
        Me.txtSanBlock_ItemDecPoint = New System.Windows.Forms.TextBox()
        Me.lblSanBlock_ItemDecPoint = New System.Windows.Forms.Label()
        Me.txtSanBlock_DecPoint = New System.Windows.Forms.TextBox()
        Me.lblSanBlock_DecPoint = New System.Windows.Forms.Label()
        Me.chkSanBlock_ExclusionZero = New System.Windows.Forms.CheckBox()
        Me.gbSanDicEditOption = New System.Windows.Forms.GroupBox()
        Me.chkProjectSubDicBindName = New System.Windows.Forms.CheckBox()
        Me.chkProjectVarDicBindName = New System.Windows.Forms.CheckBox()
        Me.chkProjectWorkFileBindName = New System.Windows.Forms.CheckBox()
        Me.gbPillarDrawVars = New System.Windows.Forms.GroupBox()
        Me.txtPillarDrawVars_Vert = New System.Windows.Forms.TextBox()
        Me.lblPillarDrawVars_Vert = New System.Windows.Forms.Label()
        Me.txtPillarDrawVars_Hori = New System.Windows.Forms.TextBox()
        Me.lblPillarDrawVars_Hori = New System.Windows.Forms.Label()
        Me.gbOffSetDistance = New System.Windows.Forms.GroupBox()
        Me.txtAutoLineMinDistance = New System.Windows.Forms.TextBox()
        Me.lblAutoLineMinDistance = New System.Windows.Forms.Label()
        Me.txtAutoLineMaxDistance = New System.Windows.Forms.TextBox()
        Me.lblAutoLineMaxDistance = New System.Windows.Forms.Label()
        Me.txtBeamConnectDistance = New System.Windows.Forms.TextBox()
        Me.lblBeamConnectDistance = New System.Windows.Forms.Label()
        Me.txtHeadCapConcatDistance = New System.Windows.Forms.TextBox()
        Me.lblHeadCapConcatDistance = New System.Windows.Forms.Label()
        Me.txtLineConcatDistance = New System.Windows.Forms.TextBox()
        Me.lblLineConcatDistance = New System.Windows.Forms.Label()
        Me.txtFindOffsetGirderWidth = New System.Windows.Forms.TextBox()
        Me.lblFindOffsetGirderWidth = New System.Windows.Forms.Label()
        Me.txtFindOffsetGirder = New System.Windows.Forms.TextBox()
        Me.lblFindOffsetGirder = New System.Windows.Forms.Label()
        Me.txtSymbolChangeDistance = New System.Windows.Forms.TextBox()
        Me.lblSymbolChangeDistance = New System.Windows.Forms.Label()
        Me.txtReformOffsetGirder = New System.Windows.Forms.TextBox()
        Me.lblReformOffsetGirder = New System.Windows.Forms.Label()
        Me.gbRod = New System.Windows.Forms.GroupBox()
        Me.txtRodStartDistance = New System.Windows.Forms.TextBox()
        Me.lblRodStartDistance = New System.Windows.Forms.Label()
        Me.txtRodRestDistance = New System.Windows.Forms.TextBox()
        Me.lblRodRestDistance = New System.Windows.Forms.Label()
        Me.gbQA30Var = New System.Windows.Forms.GroupBox()
        Me.txtFloorHeight = New System.Windows.Forms.TextBox()
        Me.lblFloorHeight = New System.Windows.Forms.Label()
        Me.txtElevation = New System.Windows.Forms.TextBox()
        Me.lblElevation = New System.Windows.Forms.Label()
        Me.txtConstantWidth = New System.Windows.Forms.TextBox()
        Me.lblConstantWidth = New System.Windows.Forms.Label()
        Me.txtThickness = New System.Windows.Forms.TextBox()
        Me.lblThickness = New System.Windows.Forms.Label()
        Me.tpFile = New System.Windows.Forms.TabPage()
        Me.btnMoveFileSubDicToDefaultPath = New System.Windows.Forms.Button()
        Me.btnDefaultFileSet = New System.Windows.Forms.Button()
        Me.btnDefaultFileSelect = New System.Windows.Forms.Button()
        Me.grbLXDeflect = New System.Windows.Forms.GroupBox()
        Me.txtLXDeflect = New System.Windows.Forms.TextBox()
        Me.txtBlockAndLineFontHeight = New System.Windows.Forms.TextBox()
        Me.txtVarDicFile = New System.Windows.Forms.TextBox()
        Me.txtSanDicFile = New System.Windows.Forms.TextBox()
        Me.txtMainSubFile = New System.Windows.Forms.TextBox()
        Me.txtMainFile = New System.Windows.Forms.TextBox()
        Me.txtWorkFile = New System.Windows.Forms.TextBox()
        Me.txtEntryFontHeight = New System.Windows.Forms.TextBox()
        Me.txtSolE1WrteNordaToTextHeight = New System.Windows.Forms.TextBox()
        Me.txtElementFontHeight = New System.Windows.Forms.TextBox()
        Me.txtFontHeight = New System.Windows.Forms.TextBox()
        Me.lblBlockAndLineFontHeight = New System.Windows.Forms.Label()
        Me.btnAutoFileSet = New System.Windows.Forms.Button()
        Me.gbWriteCopy = New System.Windows.Forms.GroupBox()
        Me.txtWriteCopy_TextHeight = New System.Windows.Forms.TextBox()
        Me.lblWriteCopy_TextHeight = New System.Windows.Forms.Label()
        Me.gbWindowSombol = New System.Windows.Forms.GroupBox()
        Me.txtWindowSymbol_H = New System.Windows.Forms.TextBox()
        Me.txtWindowSymbol_Y = New System.Windows.Forms.TextBox()
        Me.txtWindowSymbol_X = New System.Windows.Forms.TextBox()
        Me.lblWindowSymbol_H = New System.Windows.Forms.Label()
        Me.lblWindowSymbol_Y = New System.Windows.Forms.Label()
        Me.lblWindowSymbol_X = New System.Windows.Forms.Label()
        Me.gbSanBlock_Composition = New System.Windows.Forms.GroupBox()
        Me.chkSanBlock_Composition_FormulaFormula = New System.Windows.Forms.CheckBox()
        Me.chkSanBlock_Composition_FormulaValue = New System.Windows.Forms.CheckBox()
        Me.chkSanBlock_Composition_FormulaName = New System.Windows.Forms.CheckBox()
        Me.chkSanBlock_Composition_FormulaPart = New System.Windows.Forms.CheckBox()
        Me.chkSanBlock_Composition_VarValue = New System.Windows.Forms.CheckBox()
        Me.chkSanBlock_Composition_VarName = New System.Windows.Forms.CheckBox()
        Me.chkSanBlock_Composition_AddVar = New System.Windows.Forms.CheckBox()
        Me.chkSanBlock_Composition_EntryText = New System.Windows.Forms.CheckBox()
        Me.chkSanBlock_Composition_EntryBox = New System.Windows.Forms.CheckBox()
        Me.btnVarDicFile = New System.Windows.Forms.Button()
        Me.btnSanDicFile = New System.Windows.Forms.Button()
        Me.btnMainSubFile = New System.Windows.Forms.Button()
        Me.btnMainFile = New System.Windows.Forms.Button()
        Me.btnWorkFile = New System.Windows.Forms.Button()
        Me.lblEntryFontHeight = New System.Windows.Forms.Label()
        Me.lblSolE1WrteNordaToTextHeight = New System.Windows.Forms.Label()
        Me.lblElementFontHeight = New System.Windows.Forms.Label()
        Me.lblFontHeight = New System.Windows.Forms.Label()
        Me.tc = New System.Windows.Forms.TabControl()
        Me.tbNormal2 = New System.Windows.Forms.TabPage()
        Me.gbLineLengthMakeSort = New System.Windows.Forms.GroupBox()
        Me.chkLineLengthMakeUseStartPointBox = New System.Windows.Forms.CheckBox()
        Me.optLineLengthMakeSortSmall = New System.Windows.Forms.RadioButton()
        Me.optLineLengthMakeSortBig = New System.Windows.Forms.RadioButton()
        Me.tpRebar = New System.Windows.Forms.TabPage()
        Me.lblRebarLengthsDescription = New System.Windows.Forms.Label()
        Me.txtRebarLengths = New System.Windows.Forms.TextBox()
        Me.lblRebarLengths = New System.Windows.Forms.Label()
        Me.btnRebar_Delete = New System.Windows.Forms.Button()
        Me.btnRebar_AddNewLine = New System.Windows.Forms.Button()
        Me.grdRebar = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.chkRoomInfoFenceLengthHeight = New System.Windows.Forms.CheckBox()
        Me.chkRoomInfoAreaHeight = New System.Windows.Forms.CheckBox()
        Me.tpPerPyungCodeRange.SuspendLayout()
        CType(Me.grdPerPyung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpSprinkler.SuspendLayout()
        CType(Me.grdSprinkler, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpConstructSum.SuspendLayout()
        Me.tpQtySum.SuspendLayout()
        CType(Me.grdQtySum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpNormal1.SuspendLayout()
        Me.gbChamferRadius.SuspendLayout()
        Me.gbDuplicate.SuspendLayout()
        Me.gbBlockStartNumber.SuspendLayout()
        Me.gbCmdToolExcelExport2.SuspendLayout()
        Me.gbCmdToolExcelExport1.SuspendLayout()
        Me.gbRoomInfo.SuspendLayout()
        Me.gbCmdToolExclude.SuspendLayout()
        Me.gbSanBlock.SuspendLayout()
        Me.gbSanDicEditOption.SuspendLayout()
        Me.gbPillarDrawVars.SuspendLayout()
        Me.gbOffSetDistance.SuspendLayout()
        Me.gbRod.SuspendLayout()
        Me.gbQA30Var.SuspendLayout()
        Me.tpFile.SuspendLayout()
        Me.grbLXDeflect.SuspendLayout()
        Me.gbWriteCopy.SuspendLayout()
        Me.gbWindowSombol.SuspendLayout()
        Me.gbSanBlock_Composition.SuspendLayout()
        Me.tc.SuspendLayout()
        Me.tbNormal2.SuspendLayout()
        Me.gbLineLengthMakeSort.SuspendLayout()
        Me.tpRebar.SuspendLayout()
        CType(Me.grdRebar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(604, 526)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 101
        Me.btnCancel.Text = "닫기(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(523, 526)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 100
        Me.btnOk.Text = "확인(&O)"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
        Me.lblStatus.ForeColor = System.Drawing.Color.Blue
        Me.lblStatus.Location = New System.Drawing.Point(12, 526)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(506, 23)
        Me.lblStatus.TabIndex = 11
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tpPerPyungCodeRange
        '
        Me.tpPerPyungCodeRange.Controls.Add(Me.lblPerPyung)
        Me.tpPerPyungCodeRange.Controls.Add(Me.grdPerPyung)
        Me.tpPerPyungCodeRange.Location = New System.Drawing.Point(4, 22)
        Me.tpPerPyungCodeRange.Name = "tpPerPyungCodeRange"
        Me.tpPerPyungCodeRange.Size = New System.Drawing.Size(659, 482)
        Me.tpPerPyungCodeRange.TabIndex = 6
        Me.tpPerPyungCodeRange.Text = "평당분석표 코드범위"
        Me.tpPerPyungCodeRange.UseVisualStyleBackColor = True
        '
        'lblPerPyung
        '
        Me.lblPerPyung.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPerPyung.Location = New System.Drawing.Point(10, 449)
        Me.lblPerPyung.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblPerPyung.Name = "lblPerPyung"
        Me.lblPerPyung.Size = New System.Drawing.Size(607, 33)
        Me.lblPerPyung.TabIndex = 10
        Me.lblPerPyung.Text = "* 코드범위사이는 ~ 로 구분하고, 추가환경은 컴마(,)로 구분한다" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(예: 12345678901~22345678901, 823456789" &
    "01~92345678901)"
        '
        'grdPerPyung
        '
        Me.grdPerPyung.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdPerPyung.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdPerPyung.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdPerPyung.BackColorFixed = System.Drawing.Color.LightGreen
        Me.grdPerPyung.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Fixed3D
        Me.grdPerPyung.Cols = 0
        Me.grdPerPyung.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdPerPyung.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdPerPyung.EditOptions = CType((((((C1.Win.C1FlexGrid.EditFlags.AutoSearch Or C1.Win.C1FlexGrid.EditFlags.CycleOnDoubleClick) _
            Or C1.Win.C1FlexGrid.EditFlags.MultiCheck) _
            Or C1.Win.C1FlexGrid.EditFlags.UseMouseWheel) _
            Or C1.Win.C1FlexGrid.EditFlags.ExitOnLeftRightKeys) _
            Or C1.Win.C1FlexGrid.EditFlags.UseNumericEditor), C1.Win.C1FlexGrid.EditFlags)
        Me.grdPerPyung.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdPerPyung.ExtendLastCol = True
        Me.grdPerPyung.FixedCols = 0
        Me.grdPerPyung.FixedRows = 0
        Me.grdPerPyung.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdPerPyung.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdPerPyung.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdPerPyung.Location = New System.Drawing.Point(6, 6)
        Me.grdPerPyung.Name = "grdPerPyung"
        Me.grdPerPyung.NodeClosedPicture = Nothing
        Me.grdPerPyung.NodeOpenPicture = Nothing
        Me.grdPerPyung.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdPerPyung.OutlineCol = -1
        Me.grdPerPyung.Rows = 0
        Me.grdPerPyung.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdPerPyung.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdPerPyung.Size = New System.Drawing.Size(647, 434)
        Me.grdPerPyung.StyleInfo = resources.GetString("grdPerPyung.StyleInfo")
        Me.grdPerPyung.TabIndex = 6
        Me.grdPerPyung.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdPerPyung.TreeColor = System.Drawing.Color.DarkGray
        '
        'tpSprinkler
        '
        Me.tpSprinkler.Controls.Add(Me.lblSprinkler)
        Me.tpSprinkler.Controls.Add(Me.btnSprinkler_Delete)
        Me.tpSprinkler.Controls.Add(Me.btnSprinkler_AddNewLine)
        Me.tpSprinkler.Controls.Add(Me.grdSprinkler)
        Me.tpSprinkler.Location = New System.Drawing.Point(4, 22)
        Me.tpSprinkler.Margin = New System.Windows.Forms.Padding(2)
        Me.tpSprinkler.Name = "tpSprinkler"
        Me.tpSprinkler.Size = New System.Drawing.Size(659, 482)
        Me.tpSprinkler.TabIndex = 5
        Me.tpSprinkler.Text = "스프링클러 관규격"
        Me.tpSprinkler.UseVisualStyleBackColor = True
        '
        'lblSprinkler
        '
        Me.lblSprinkler.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSprinkler.AutoSize = True
        Me.lblSprinkler.Location = New System.Drawing.Point(10, 449)
        Me.lblSprinkler.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblSprinkler.Name = "lblSprinkler"
        Me.lblSprinkler.Size = New System.Drawing.Size(311, 12)
        Me.lblSprinkler.TabIndex = 9
        Me.lblSprinkler.Text = "* 마지막 행은 최대 규격 이므로, 헤드수와 관계 없습니다"
        '
        'btnSprinkler_Delete
        '
        Me.btnSprinkler_Delete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSprinkler_Delete.Location = New System.Drawing.Point(555, 446)
        Me.btnSprinkler_Delete.Name = "btnSprinkler_Delete"
        Me.btnSprinkler_Delete.Size = New System.Drawing.Size(98, 23)
        Me.btnSprinkler_Delete.TabIndex = 8
        Me.btnSprinkler_Delete.Text = "블록 삭제(&D)"
        Me.btnSprinkler_Delete.UseVisualStyleBackColor = True
        '
        'btnSprinkler_AddNewLine
        '
        Me.btnSprinkler_AddNewLine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSprinkler_AddNewLine.Location = New System.Drawing.Point(451, 446)
        Me.btnSprinkler_AddNewLine.Name = "btnSprinkler_AddNewLine"
        Me.btnSprinkler_AddNewLine.Size = New System.Drawing.Size(98, 23)
        Me.btnSprinkler_AddNewLine.TabIndex = 7
        Me.btnSprinkler_AddNewLine.Text = "한줄 추가(&A)"
        Me.btnSprinkler_AddNewLine.UseVisualStyleBackColor = True
        '
        'grdSprinkler
        '
        Me.grdSprinkler.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdSprinkler.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdSprinkler.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdSprinkler.BackColorFixed = System.Drawing.Color.LightGreen
        Me.grdSprinkler.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Fixed3D
        Me.grdSprinkler.Cols = 0
        Me.grdSprinkler.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdSprinkler.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdSprinkler.EditOptions = CType((((((C1.Win.C1FlexGrid.EditFlags.AutoSearch Or C1.Win.C1FlexGrid.EditFlags.CycleOnDoubleClick) _
            Or C1.Win.C1FlexGrid.EditFlags.MultiCheck) _
            Or C1.Win.C1FlexGrid.EditFlags.UseMouseWheel) _
            Or C1.Win.C1FlexGrid.EditFlags.ExitOnLeftRightKeys) _
            Or C1.Win.C1FlexGrid.EditFlags.UseNumericEditor), C1.Win.C1FlexGrid.EditFlags)
        Me.grdSprinkler.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdSprinkler.ExtendLastCol = True
        Me.grdSprinkler.FixedCols = 0
        Me.grdSprinkler.FixedRows = 0
        Me.grdSprinkler.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdSprinkler.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdSprinkler.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdSprinkler.Location = New System.Drawing.Point(6, 6)
        Me.grdSprinkler.Name = "grdSprinkler"
        Me.grdSprinkler.NodeClosedPicture = Nothing
        Me.grdSprinkler.NodeOpenPicture = Nothing
        Me.grdSprinkler.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdSprinkler.OutlineCol = -1
        Me.grdSprinkler.Rows = 0
        Me.grdSprinkler.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdSprinkler.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdSprinkler.Size = New System.Drawing.Size(647, 434)
        Me.grdSprinkler.StyleInfo = resources.GetString("grdSprinkler.StyleInfo")
        Me.grdSprinkler.TabIndex = 5
        Me.grdSprinkler.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdSprinkler.TreeColor = System.Drawing.Color.DarkGray
        '
        'tpConstructSum
        '
        Me.tpConstructSum.Controls.Add(Me.txtCompany)
        Me.tpConstructSum.Controls.Add(Me.txtProjectName)
        Me.tpConstructSum.Controls.Add(Me.txtSanPrintTitle)
        Me.tpConstructSum.Controls.Add(Me.txtFloorPrintTitle)
        Me.tpConstructSum.Controls.Add(Me.lblCompany)
        Me.tpConstructSum.Controls.Add(Me.lblProjectName)
        Me.tpConstructSum.Controls.Add(Me.lblSanPrintTitle)
        Me.tpConstructSum.Controls.Add(Me.lblFloorPrintTitle)
        Me.tpConstructSum.Location = New System.Drawing.Point(4, 22)
        Me.tpConstructSum.Name = "tpConstructSum"
        Me.tpConstructSum.Size = New System.Drawing.Size(659, 482)
        Me.tpConstructSum.TabIndex = 4
        Me.tpConstructSum.Text = "파일-건축부재별집계표"
        Me.tpConstructSum.UseVisualStyleBackColor = True
        '
        'txtCompany
        '
        Me.txtCompany.Location = New System.Drawing.Point(147, 51)
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(498, 21)
        Me.txtCompany.TabIndex = 2
        '
        'txtProjectName
        '
        Me.txtProjectName.Location = New System.Drawing.Point(147, 24)
        Me.txtProjectName.Name = "txtProjectName"
        Me.txtProjectName.Size = New System.Drawing.Size(498, 21)
        Me.txtProjectName.TabIndex = 1
        '
        'txtSanPrintTitle
        '
        Me.txtSanPrintTitle.Location = New System.Drawing.Point(147, 124)
        Me.txtSanPrintTitle.Name = "txtSanPrintTitle"
        Me.txtSanPrintTitle.Size = New System.Drawing.Size(498, 21)
        Me.txtSanPrintTitle.TabIndex = 4
        '
        'txtFloorPrintTitle
        '
        Me.txtFloorPrintTitle.Location = New System.Drawing.Point(147, 97)
        Me.txtFloorPrintTitle.Name = "txtFloorPrintTitle"
        Me.txtFloorPrintTitle.Size = New System.Drawing.Size(498, 21)
        Me.txtFloorPrintTitle.TabIndex = 3
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.Location = New System.Drawing.Point(14, 54)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(127, 12)
        Me.lblCompany.TabIndex = 6
        Me.lblCompany.Text = "회사명(오른쪽 꼬리말)"
        '
        'lblProjectName
        '
        Me.lblProjectName.AutoSize = True
        Me.lblProjectName.Location = New System.Drawing.Point(14, 27)
        Me.lblProjectName.Name = "lblProjectName"
        Me.lblProjectName.Size = New System.Drawing.Size(115, 12)
        Me.lblProjectName.TabIndex = 4
        Me.lblProjectName.Text = "공사명(왼쪽 머리말)"
        '
        'lblSanPrintTitle
        '
        Me.lblSanPrintTitle.AutoSize = True
        Me.lblSanPrintTitle.Location = New System.Drawing.Point(14, 127)
        Me.lblSanPrintTitle.Name = "lblSanPrintTitle"
        Me.lblSanPrintTitle.Size = New System.Drawing.Size(81, 12)
        Me.lblSanPrintTitle.TabIndex = 2
        Me.lblSanPrintTitle.Text = "산출서 머리말"
        '
        'lblFloorPrintTitle
        '
        Me.lblFloorPrintTitle.AutoSize = True
        Me.lblFloorPrintTitle.Location = New System.Drawing.Point(14, 100)
        Me.lblFloorPrintTitle.Name = "lblFloorPrintTitle"
        Me.lblFloorPrintTitle.Size = New System.Drawing.Size(105, 12)
        Me.lblFloorPrintTitle.TabIndex = 0
        Me.lblFloorPrintTitle.Text = "층별집계표 머리말"
        '
        'tpQtySum
        '
        Me.tpQtySum.Controls.Add(Me.btnGridDelete)
        Me.tpQtySum.Controls.Add(Me.btnGridAdd)
        Me.tpQtySum.Controls.Add(Me.grdQtySum)
        Me.tpQtySum.Location = New System.Drawing.Point(4, 22)
        Me.tpQtySum.Name = "tpQtySum"
        Me.tpQtySum.Padding = New System.Windows.Forms.Padding(3)
        Me.tpQtySum.Size = New System.Drawing.Size(659, 482)
        Me.tpQtySum.TabIndex = 3
        Me.tpQtySum.Text = "일반-수량집계표"
        Me.tpQtySum.UseVisualStyleBackColor = True
        '
        'btnGridDelete
        '
        Me.btnGridDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGridDelete.Location = New System.Drawing.Point(549, 446)
        Me.btnGridDelete.Name = "btnGridDelete"
        Me.btnGridDelete.Size = New System.Drawing.Size(98, 23)
        Me.btnGridDelete.TabIndex = 6
        Me.btnGridDelete.Text = "블록 삭제(&D)"
        Me.btnGridDelete.UseVisualStyleBackColor = True
        '
        'btnGridAdd
        '
        Me.btnGridAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGridAdd.Location = New System.Drawing.Point(445, 446)
        Me.btnGridAdd.Name = "btnGridAdd"
        Me.btnGridAdd.Size = New System.Drawing.Size(98, 23)
        Me.btnGridAdd.TabIndex = 5
        Me.btnGridAdd.Text = "한줄 추가(&A)"
        Me.btnGridAdd.UseVisualStyleBackColor = True
        '
        'grdQtySum
        '
        Me.grdQtySum.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdQtySum.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdQtySum.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdQtySum.BackColorFixed = System.Drawing.Color.LightGreen
        Me.grdQtySum.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Fixed3D
        Me.grdQtySum.Cols = 0
        Me.grdQtySum.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdQtySum.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdQtySum.EditOptions = CType((((((C1.Win.C1FlexGrid.EditFlags.AutoSearch Or C1.Win.C1FlexGrid.EditFlags.CycleOnDoubleClick) _
            Or C1.Win.C1FlexGrid.EditFlags.MultiCheck) _
            Or C1.Win.C1FlexGrid.EditFlags.UseMouseWheel) _
            Or C1.Win.C1FlexGrid.EditFlags.ExitOnLeftRightKeys) _
            Or C1.Win.C1FlexGrid.EditFlags.UseNumericEditor), C1.Win.C1FlexGrid.EditFlags)
        Me.grdQtySum.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdQtySum.ExtendLastCol = True
        Me.grdQtySum.FixedCols = 0
        Me.grdQtySum.FixedRows = 0
        Me.grdQtySum.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdQtySum.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdQtySum.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdQtySum.Location = New System.Drawing.Point(6, 6)
        Me.grdQtySum.Name = "grdQtySum"
        Me.grdQtySum.NodeClosedPicture = Nothing
        Me.grdQtySum.NodeOpenPicture = Nothing
        Me.grdQtySum.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdQtySum.OutlineCol = -1
        Me.grdQtySum.Rows = 0
        Me.grdQtySum.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdQtySum.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdQtySum.Size = New System.Drawing.Size(647, 434)
        Me.grdQtySum.StyleInfo = resources.GetString("grdQtySum.StyleInfo")
        Me.grdQtySum.TabIndex = 4
        Me.grdQtySum.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdQtySum.TreeColor = System.Drawing.Color.DarkGray
        '
        'tpNormal1
        '
        Me.tpNormal1.Controls.Add(Me.gbChamferRadius)
        Me.tpNormal1.Controls.Add(Me.gbDuplicate)
        Me.tpNormal1.Controls.Add(Me.gbBlockStartNumber)
        Me.tpNormal1.Controls.Add(Me.chkQAYPreview)
        Me.tpNormal1.Controls.Add(Me.gbCmdToolExcelExport2)
        Me.tpNormal1.Controls.Add(Me.gbCmdToolExcelExport1)
        Me.tpNormal1.Controls.Add(Me.gbRoomInfo)
        Me.tpNormal1.Controls.Add(Me.chkLineWeightOnAtNumberLayerCommand)
        Me.tpNormal1.Controls.Add(Me.gbCmdToolExclude)
        Me.tpNormal1.Controls.Add(Me.chkDrawSanAreaAfterEntryInputWindow)
        Me.tpNormal1.Controls.Add(Me.gbSanBlock)
        Me.tpNormal1.Controls.Add(Me.gbSanDicEditOption)
        Me.tpNormal1.Controls.Add(Me.gbPillarDrawVars)
        Me.tpNormal1.Controls.Add(Me.gbOffSetDistance)
        Me.tpNormal1.Controls.Add(Me.gbRod)
        Me.tpNormal1.Controls.Add(Me.gbQA30Var)
        Me.tpNormal1.Location = New System.Drawing.Point(4, 22)
        Me.tpNormal1.Name = "tpNormal1"
        Me.tpNormal1.Size = New System.Drawing.Size(659, 482)
        Me.tpNormal1.TabIndex = 2
        Me.tpNormal1.Text = "일반1"
        Me.tpNormal1.UseVisualStyleBackColor = True
        '
        'gbChamferRadius
        '
        Me.gbChamferRadius.Controls.Add(Me.txtChamferRadius)
        Me.gbChamferRadius.Location = New System.Drawing.Point(299, 367)
        Me.gbChamferRadius.Name = "gbChamferRadius"
        Me.gbChamferRadius.Size = New System.Drawing.Size(113, 48)
        Me.gbChamferRadius.TabIndex = 44
        Me.gbChamferRadius.TabStop = False
        Me.gbChamferRadius.Text = "모따기 반지름"
        '
        'txtChamferRadius
        '
        Me.txtChamferRadius.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtChamferRadius.Location = New System.Drawing.Point(18, 21)
        Me.txtChamferRadius.Name = "txtChamferRadius"
        Me.txtChamferRadius.Size = New System.Drawing.Size(89, 21)
        Me.txtChamferRadius.TabIndex = 13
        Me.txtChamferRadius.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'gbDuplicate
        '
        Me.gbDuplicate.Controls.Add(Me.lblDuplicateDec)
        Me.gbDuplicate.Controls.Add(Me.txtDuplicateDec)
        Me.gbDuplicate.Location = New System.Drawing.Point(221, 104)
        Me.gbDuplicate.Name = "gbDuplicate"
        Me.gbDuplicate.Size = New System.Drawing.Size(191, 51)
        Me.gbDuplicate.TabIndex = 24
        Me.gbDuplicate.TabStop = False
        Me.gbDuplicate.Text = "중첩 객체 선택"
        '
        'lblDuplicateDec
        '
        Me.lblDuplicateDec.AutoSize = True
        Me.lblDuplicateDec.Location = New System.Drawing.Point(5, 23)
        Me.lblDuplicateDec.Name = "lblDuplicateDec"
        Me.lblDuplicateDec.Size = New System.Drawing.Size(88, 12)
        Me.lblDuplicateDec.TabIndex = 22
        Me.lblDuplicateDec.Text = "소수 자리(0~8)"
        '
        'txtDuplicateDec
        '
        Me.txtDuplicateDec.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDuplicateDec.Location = New System.Drawing.Point(115, 20)
        Me.txtDuplicateDec.Name = "txtDuplicateDec"
        Me.txtDuplicateDec.Size = New System.Drawing.Size(70, 21)
        Me.txtDuplicateDec.TabIndex = 21
        Me.txtDuplicateDec.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'gbBlockStartNumber
        '
        Me.gbBlockStartNumber.Controls.Add(Me.txtBlockStartNumber)
        Me.gbBlockStartNumber.Location = New System.Drawing.Point(299, 235)
        Me.gbBlockStartNumber.Name = "gbBlockStartNumber"
        Me.gbBlockStartNumber.Size = New System.Drawing.Size(113, 48)
        Me.gbBlockStartNumber.TabIndex = 43
        Me.gbBlockStartNumber.TabStop = False
        Me.gbBlockStartNumber.Text = "블록 시작 번호"
        '
        'txtBlockStartNumber
        '
        Me.txtBlockStartNumber.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBlockStartNumber.Location = New System.Drawing.Point(18, 21)
        Me.txtBlockStartNumber.Name = "txtBlockStartNumber"
        Me.txtBlockStartNumber.Size = New System.Drawing.Size(89, 21)
        Me.txtBlockStartNumber.TabIndex = 13
        Me.txtBlockStartNumber.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkQAYPreview
        '
        Me.chkQAYPreview.AutoSize = True
        Me.chkQAYPreview.Location = New System.Drawing.Point(16, 387)
        Me.chkQAYPreview.Name = "chkQAYPreview"
        Me.chkQAYPreview.Size = New System.Drawing.Size(140, 16)
        Me.chkQAYPreview.TabIndex = 42
        Me.chkQAYPreview.Text = "QAY/QAYY 미리보기"
        Me.chkQAYPreview.UseVisualStyleBackColor = True
        '
        'gbCmdToolExcelExport2
        '
        Me.gbCmdToolExcelExport2.Controls.Add(Me.txtExcelExportImageSize)
        Me.gbCmdToolExcelExport2.Controls.Add(Me.optExcelExportImageVert)
        Me.gbCmdToolExcelExport2.Controls.Add(Me.optExcelExportImageHori)
        Me.gbCmdToolExcelExport2.Location = New System.Drawing.Point(418, 421)
        Me.gbCmdToolExcelExport2.Name = "gbCmdToolExcelExport2"
        Me.gbCmdToolExcelExport2.Size = New System.Drawing.Size(227, 46)
        Me.gbCmdToolExcelExport2.TabIndex = 4
        Me.gbCmdToolExcelExport2.TabStop = False
        '
        'txtExcelExportImageSize
        '
        Me.txtExcelExportImageSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtExcelExportImageSize.Location = New System.Drawing.Point(112, 17)
        Me.txtExcelExportImageSize.Name = "txtExcelExportImageSize"
        Me.txtExcelExportImageSize.Size = New System.Drawing.Size(109, 21)
        Me.txtExcelExportImageSize.TabIndex = 38
        Me.txtExcelExportImageSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'optExcelExportImageVert
        '
        Me.optExcelExportImageVert.AutoSize = True
        Me.optExcelExportImageVert.Location = New System.Drawing.Point(59, 20)
        Me.optExcelExportImageVert.Name = "optExcelExportImageVert"
        Me.optExcelExportImageVert.Size = New System.Drawing.Size(47, 16)
        Me.optExcelExportImageVert.TabIndex = 3
        Me.optExcelExportImageVert.Text = "세로"
        Me.optExcelExportImageVert.UseVisualStyleBackColor = True
        '
        'optExcelExportImageHori
        '
        Me.optExcelExportImageHori.AutoSize = True
        Me.optExcelExportImageHori.Checked = True
        Me.optExcelExportImageHori.Location = New System.Drawing.Point(6, 20)
        Me.optExcelExportImageHori.Name = "optExcelExportImageHori"
        Me.optExcelExportImageHori.Size = New System.Drawing.Size(47, 16)
        Me.optExcelExportImageHori.TabIndex = 2
        Me.optExcelExportImageHori.TabStop = True
        Me.optExcelExportImageHori.Text = "가로"
        Me.optExcelExportImageHori.UseVisualStyleBackColor = True
        '
        'gbCmdToolExcelExport1
        '
        Me.gbCmdToolExcelExport1.Controls.Add(Me.lblExcelExportBackColorImage)
        Me.gbCmdToolExcelExport1.Controls.Add(Me.btnExcelExportBackColorImage)
        Me.gbCmdToolExcelExport1.Controls.Add(Me.optExcelExportNewSheet)
        Me.gbCmdToolExcelExport1.Controls.Add(Me.optExcelExportSelectCell)
        Me.gbCmdToolExcelExport1.Location = New System.Drawing.Point(15, 421)
        Me.gbCmdToolExcelExport1.Name = "gbCmdToolExcelExport1"
        Me.gbCmdToolExcelExport1.Size = New System.Drawing.Size(602, 46)
        Me.gbCmdToolExcelExport1.TabIndex = 41
        Me.gbCmdToolExcelExport1.TabStop = False
        Me.gbCmdToolExcelExport1.Text = "엑셀 연속 내보내기"
        '
        'lblExcelExportBackColorImage
        '
        Me.lblExcelExportBackColorImage.BackColor = System.Drawing.Color.FromArgb(CType(CType(89, Byte), Integer), CType(CType(89, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.lblExcelExportBackColorImage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblExcelExportBackColorImage.Location = New System.Drawing.Point(284, 15)
        Me.lblExcelExportBackColorImage.Name = "lblExcelExportBackColorImage"
        Me.lblExcelExportBackColorImage.Size = New System.Drawing.Size(60, 23)
        Me.lblExcelExportBackColorImage.TabIndex = 3
        '
        'btnExcelExportBackColorImage
        '
        Me.btnExcelExportBackColorImage.Location = New System.Drawing.Point(155, 15)
        Me.btnExcelExportBackColorImage.Name = "btnExcelExportBackColorImage"
        Me.btnExcelExportBackColorImage.Size = New System.Drawing.Size(123, 23)
        Me.btnExcelExportBackColorImage.TabIndex = 2
        Me.btnExcelExportBackColorImage.Text = "이미지 배경색"
        Me.btnExcelExportBackColorImage.UseVisualStyleBackColor = True
        '
        'optExcelExportNewSheet
        '
        Me.optExcelExportNewSheet.AutoSize = True
        Me.optExcelExportNewSheet.Location = New System.Drawing.Point(75, 20)
        Me.optExcelExportNewSheet.Name = "optExcelExportNewSheet"
        Me.optExcelExportNewSheet.Size = New System.Drawing.Size(63, 16)
        Me.optExcelExportNewSheet.TabIndex = 1
        Me.optExcelExportNewSheet.Text = "새 시트"
        Me.optExcelExportNewSheet.UseVisualStyleBackColor = True
        '
        'optExcelExportSelectCell
        '
        Me.optExcelExportSelectCell.AutoSize = True
        Me.optExcelExportSelectCell.Checked = True
        Me.optExcelExportSelectCell.Location = New System.Drawing.Point(6, 20)
        Me.optExcelExportSelectCell.Name = "optExcelExportSelectCell"
        Me.optExcelExportSelectCell.Size = New System.Drawing.Size(63, 16)
        Me.optExcelExportSelectCell.TabIndex = 0
        Me.optExcelExportSelectCell.TabStop = True
        Me.optExcelExportSelectCell.Text = "선택 셀"
        Me.optExcelExportSelectCell.UseVisualStyleBackColor = True
        '
        'gbRoomInfo
        '
        Me.gbRoomInfo.Controls.Add(Me.chkRoomInfoFenceLengthHeight)
        Me.gbRoomInfo.Controls.Add(Me.chkRoomInfoAreaHeight)
        Me.gbRoomInfo.Controls.Add(Me.chkRoomInfoWindow)
        Me.gbRoomInfo.Controls.Add(Me.chkRoomInfoHeight)
        Me.gbRoomInfo.Controls.Add(Me.chkRoomInfoLongSide)
        Me.gbRoomInfo.Controls.Add(Me.chkRoomInfoShortSide)
        Me.gbRoomInfo.Controls.Add(Me.chkRoomInfoLength)
        Me.gbRoomInfo.Controls.Add(Me.chkRoomInfoFenceLength)
        Me.gbRoomInfo.Controls.Add(Me.chkRoomInfoArea)
        Me.gbRoomInfo.Controls.Add(Me.lblRoomInfoTextHeight)
        Me.gbRoomInfo.Controls.Add(Me.txtRoomInfoTextHeight)
        Me.gbRoomInfo.Location = New System.Drawing.Point(418, 294)
        Me.gbRoomInfo.Name = "gbRoomInfo"
        Me.gbRoomInfo.Size = New System.Drawing.Size(227, 121)
        Me.gbRoomInfo.TabIndex = 40
        Me.gbRoomInfo.TabStop = False
        Me.gbRoomInfo.Text = "실 정보 문자"
        '
        'chkRoomInfoWindow
        '
        Me.chkRoomInfoWindow.AutoSize = True
        Me.chkRoomInfoWindow.Location = New System.Drawing.Point(70, 49)
        Me.chkRoomInfoWindow.Name = "chkRoomInfoWindow"
        Me.chkRoomInfoWindow.Size = New System.Drawing.Size(58, 16)
        Me.chkRoomInfoWindow.TabIndex = 44
        Me.chkRoomInfoWindow.Text = "4.창호"
        Me.chkRoomInfoWindow.UseVisualStyleBackColor = True
        '
        'chkRoomInfoHeight
        '
        Me.chkRoomInfoHeight.AutoSize = True
        Me.chkRoomInfoHeight.Location = New System.Drawing.Point(6, 93)
        Me.chkRoomInfoHeight.Name = "chkRoomInfoHeight"
        Me.chkRoomInfoHeight.Size = New System.Drawing.Size(58, 16)
        Me.chkRoomInfoHeight.TabIndex = 43
        Me.chkRoomInfoHeight.Text = "3.높이"
        Me.chkRoomInfoHeight.UseVisualStyleBackColor = True
        '
        'chkRoomInfoLongSide
        '
        Me.chkRoomInfoLongSide.AutoSize = True
        Me.chkRoomInfoLongSide.Location = New System.Drawing.Point(70, 93)
        Me.chkRoomInfoLongSide.Name = "chkRoomInfoLongSide"
        Me.chkRoomInfoLongSide.Size = New System.Drawing.Size(58, 16)
        Me.chkRoomInfoLongSide.TabIndex = 46
        Me.chkRoomInfoLongSide.Text = "6.장변"
        Me.chkRoomInfoLongSide.UseVisualStyleBackColor = True
        '
        'chkRoomInfoShortSide
        '
        Me.chkRoomInfoShortSide.AutoSize = True
        Me.chkRoomInfoShortSide.Location = New System.Drawing.Point(70, 71)
        Me.chkRoomInfoShortSide.Name = "chkRoomInfoShortSide"
        Me.chkRoomInfoShortSide.Size = New System.Drawing.Size(58, 16)
        Me.chkRoomInfoShortSide.TabIndex = 45
        Me.chkRoomInfoShortSide.Text = "5.단변"
        Me.chkRoomInfoShortSide.UseVisualStyleBackColor = True
        '
        'chkRoomInfoLength
        '
        Me.chkRoomInfoLength.AutoSize = True
        Me.chkRoomInfoLength.Location = New System.Drawing.Point(134, 49)
        Me.chkRoomInfoLength.Name = "chkRoomInfoLength"
        Me.chkRoomInfoLength.Size = New System.Drawing.Size(58, 16)
        Me.chkRoomInfoLength.TabIndex = 47
        Me.chkRoomInfoLength.Text = "7.길이"
        Me.chkRoomInfoLength.UseVisualStyleBackColor = True
        '
        'chkRoomInfoFenceLength
        '
        Me.chkRoomInfoFenceLength.AutoSize = True
        Me.chkRoomInfoFenceLength.Location = New System.Drawing.Point(6, 71)
        Me.chkRoomInfoFenceLength.Name = "chkRoomInfoFenceLength"
        Me.chkRoomInfoFenceLength.Size = New System.Drawing.Size(58, 16)
        Me.chkRoomInfoFenceLength.TabIndex = 42
        Me.chkRoomInfoFenceLength.Text = "2.둘레"
        Me.chkRoomInfoFenceLength.UseVisualStyleBackColor = True
        '
        'chkRoomInfoArea
        '
        Me.chkRoomInfoArea.AutoSize = True
        Me.chkRoomInfoArea.Location = New System.Drawing.Point(6, 49)
        Me.chkRoomInfoArea.Name = "chkRoomInfoArea"
        Me.chkRoomInfoArea.Size = New System.Drawing.Size(58, 16)
        Me.chkRoomInfoArea.TabIndex = 41
        Me.chkRoomInfoArea.Text = "1.면적"
        Me.chkRoomInfoArea.UseVisualStyleBackColor = True
        '
        'lblRoomInfoTextHeight
        '
        Me.lblRoomInfoTextHeight.AutoSize = True
        Me.lblRoomInfoTextHeight.Location = New System.Drawing.Point(16, 22)
        Me.lblRoomInfoTextHeight.Name = "lblRoomInfoTextHeight"
        Me.lblRoomInfoTextHeight.Size = New System.Drawing.Size(29, 12)
        Me.lblRoomInfoTextHeight.TabIndex = 38
        Me.lblRoomInfoTextHeight.Text = "크기"
        '
        'txtRoomInfoTextHeight
        '
        Me.txtRoomInfoTextHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRoomInfoTextHeight.Location = New System.Drawing.Point(85, 20)
        Me.txtRoomInfoTextHeight.Name = "txtRoomInfoTextHeight"
        Me.txtRoomInfoTextHeight.Size = New System.Drawing.Size(136, 21)
        Me.txtRoomInfoTextHeight.TabIndex = 39
        Me.txtRoomInfoTextHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkLineWeightOnAtNumberLayerCommand
        '
        Me.chkLineWeightOnAtNumberLayerCommand.AutoSize = True
        Me.chkLineWeightOnAtNumberLayerCommand.Location = New System.Drawing.Point(16, 365)
        Me.chkLineWeightOnAtNumberLayerCommand.Name = "chkLineWeightOnAtNumberLayerCommand"
        Me.chkLineWeightOnAtNumberLayerCommand.Size = New System.Drawing.Size(256, 16)
        Me.chkLineWeightOnAtNumberLayerCommand.TabIndex = 37
        Me.chkLineWeightOnAtNumberLayerCommand.Text = "번호 레이어 명령 실행할 때 선 가중치 켜기"
        Me.chkLineWeightOnAtNumberLayerCommand.UseVisualStyleBackColor = True
        '
        'gbCmdToolExclude
        '
        Me.gbCmdToolExclude.Controls.Add(Me.chkQAToolIsLockedLayer)
        Me.gbCmdToolExclude.Controls.Add(Me.chkQAToolIsFrozenLayer)
        Me.gbCmdToolExclude.Controls.Add(Me.chkQAToolIsOffLayer)
        Me.gbCmdToolExclude.Location = New System.Drawing.Point(16, 289)
        Me.gbCmdToolExclude.Name = "gbCmdToolExclude"
        Me.gbCmdToolExclude.Size = New System.Drawing.Size(396, 46)
        Me.gbCmdToolExclude.TabIndex = 36
        Me.gbCmdToolExclude.TabStop = False
        Me.gbCmdToolExclude.Text = "QA 도구창 제외"
        '
        'chkQAToolIsLockedLayer
        '
        Me.chkQAToolIsLockedLayer.AutoSize = True
        Me.chkQAToolIsLockedLayer.Location = New System.Drawing.Point(209, 20)
        Me.chkQAToolIsLockedLayer.Name = "chkQAToolIsLockedLayer"
        Me.chkQAToolIsLockedLayer.Size = New System.Drawing.Size(88, 16)
        Me.chkQAToolIsLockedLayer.TabIndex = 35
        Me.chkQAToolIsLockedLayer.Text = "잠긴 레이어"
        Me.chkQAToolIsLockedLayer.UseVisualStyleBackColor = True
        '
        'chkQAToolIsFrozenLayer
        '
        Me.chkQAToolIsFrozenLayer.AutoSize = True
        Me.chkQAToolIsFrozenLayer.Location = New System.Drawing.Point(115, 20)
        Me.chkQAToolIsFrozenLayer.Name = "chkQAToolIsFrozenLayer"
        Me.chkQAToolIsFrozenLayer.Size = New System.Drawing.Size(88, 16)
        Me.chkQAToolIsFrozenLayer.TabIndex = 34
        Me.chkQAToolIsFrozenLayer.Text = "동결 레이어"
        Me.chkQAToolIsFrozenLayer.UseVisualStyleBackColor = True
        '
        'chkQAToolIsOffLayer
        '
        Me.chkQAToolIsOffLayer.AutoSize = True
        Me.chkQAToolIsOffLayer.Location = New System.Drawing.Point(17, 20)
        Me.chkQAToolIsOffLayer.Name = "chkQAToolIsOffLayer"
        Me.chkQAToolIsOffLayer.Size = New System.Drawing.Size(88, 16)
        Me.chkQAToolIsOffLayer.TabIndex = 33
        Me.chkQAToolIsOffLayer.Text = "꺼진 레이어"
        Me.chkQAToolIsOffLayer.UseVisualStyleBackColor = True
        '
        'chkDrawSanAreaAfterEntryInputWindow
        '
        Me.chkDrawSanAreaAfterEntryInputWindow.AutoSize = True
        Me.chkDrawSanAreaAfterEntryInputWindow.Location = New System.Drawing.Point(16, 343)
        Me.chkDrawSanAreaAfterEntryInputWindow.Name = "chkDrawSanAreaAfterEntryInputWindow"
        Me.chkDrawSanAreaAfterEntryInputWindow.Size = New System.Drawing.Size(308, 16)
        Me.chkDrawSanAreaAfterEntryInputWindow.TabIndex = 35
        Me.chkDrawSanAreaAfterEntryInputWindow.Text = "산출공종 영역 작성 후 객체 엔트리 값 입력창 띄우기"
        Me.chkDrawSanAreaAfterEntryInputWindow.UseVisualStyleBackColor = True
        '
        'gbSanBlock
        '
        Me.gbSanBlock.Controls.Add(Me.txtSanBlock_ItemDecPoint)
        Me.gbSanBlock.Controls.Add(Me.lblSanBlock_ItemDecPoint)
        Me.gbSanBlock.Controls.Add(Me.txtSanBlock_DecPoint)
        Me.gbSanBlock.Controls.Add(Me.lblSanBlock_DecPoint)
        Me.gbSanBlock.Controls.Add(Me.chkSanBlock_ExclusionZero)
        Me.gbSanBlock.Location = New System.Drawing.Point(16, 161)
        Me.gbSanBlock.Name = "gbSanBlock"
        Me.gbSanBlock.Size = New System.Drawing.Size(396, 68)
        Me.gbSanBlock.TabIndex = 34
        Me.gbSanBlock.TabStop = False
        Me.gbSanBlock.Text = "산출 박스"
        '
        'txtSanBlock_ItemDecPoint
        '
        Me.txtSanBlock_ItemDecPoint.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSanBlock_ItemDecPoint.Location = New System.Drawing.Point(301, 41)
        Me.txtSanBlock_ItemDecPoint.Name = "txtSanBlock_ItemDecPoint"
        Me.txtSanBlock_ItemDecPoint.Size = New System.Drawing.Size(89, 21)
        Me.txtSanBlock_ItemDecPoint.TabIndex = 37
        Me.txtSanBlock_ItemDecPoint.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblSanBlock_ItemDecPoint
        '
        Me.lblSanBlock_ItemDecPoint.AutoSize = True
        Me.lblSanBlock_ItemDecPoint.Location = New System.Drawing.Point(124, 43)
        Me.lblSanBlock_ItemDecPoint.Name = "lblSanBlock_ItemDecPoint"
        Me.lblSanBlock_ItemDecPoint.Size = New System.Drawing.Size(159, 12)
        Me.lblSanBlock_ItemDecPoint.TabIndex = 36
        Me.lblSanBlock_ItemDecPoint.Text = "선/폴리선 길이 값 소수 자리"
        '
        'txtSanBlock_DecPoint
        '
        Me.txtSanBlock_DecPoint.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSanBlock_DecPoint.Location = New System.Drawing.Point(301, 14)
        Me.txtSanBlock_DecPoint.Name = "txtSanBlock_DecPoint"
        Me.txtSanBlock_DecPoint.Size = New System.Drawing.Size(89, 21)
        Me.txtSanBlock_DecPoint.TabIndex = 35
        Me.txtSanBlock_DecPoint.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblSanBlock_DecPoint
        '
        Me.lblSanBlock_DecPoint.AutoSize = True
        Me.lblSanBlock_DecPoint.Location = New System.Drawing.Point(200, 19)
        Me.lblSanBlock_DecPoint.Name = "lblSanBlock_DecPoint"
        Me.lblSanBlock_DecPoint.Size = New System.Drawing.Size(85, 12)
        Me.lblSanBlock_DecPoint.TabIndex = 34
        Me.lblSanBlock_DecPoint.Text = "수량 소수 자리"
        '
        'chkSanBlock_ExclusionZero
        '
        Me.chkSanBlock_ExclusionZero.AutoSize = True
        Me.chkSanBlock_ExclusionZero.Location = New System.Drawing.Point(19, 20)
        Me.chkSanBlock_ExclusionZero.Name = "chkSanBlock_ExclusionZero"
        Me.chkSanBlock_ExclusionZero.Size = New System.Drawing.Size(142, 16)
        Me.chkSanBlock_ExclusionZero.TabIndex = 33
        Me.chkSanBlock_ExclusionZero.Text = "수식값이 '0'이면 제외"
        Me.chkSanBlock_ExclusionZero.UseVisualStyleBackColor = True
        '
        'gbSanDicEditOption
        '
        Me.gbSanDicEditOption.Controls.Add(Me.chkProjectSubDicBindName)
        Me.gbSanDicEditOption.Controls.Add(Me.chkProjectVarDicBindName)
        Me.gbSanDicEditOption.Controls.Add(Me.chkProjectWorkFileBindName)
        Me.gbSanDicEditOption.Location = New System.Drawing.Point(15, 235)
        Me.gbSanDicEditOption.Name = "gbSanDicEditOption"
        Me.gbSanDicEditOption.Size = New System.Drawing.Size(278, 45)
        Me.gbSanDicEditOption.TabIndex = 29
        Me.gbSanDicEditOption.TabStop = False
        Me.gbSanDicEditOption.Text = "산출사전 수정옵션(명칭/규격/단위 연동)"
        '
        'chkProjectSubDicBindName
        '
        Me.chkProjectSubDicBindName.AutoSize = True
        Me.chkProjectSubDicBindName.Location = New System.Drawing.Point(17, 20)
        Me.chkProjectSubDicBindName.Name = "chkProjectSubDicBindName"
        Me.chkProjectSubDicBindName.Size = New System.Drawing.Size(72, 16)
        Me.chkProjectSubDicBindName.TabIndex = 30
        Me.chkProjectSubDicBindName.Text = "메인사전"
        Me.chkProjectSubDicBindName.UseVisualStyleBackColor = True
        '
        'chkProjectVarDicBindName
        '
        Me.chkProjectVarDicBindName.AutoSize = True
        Me.chkProjectVarDicBindName.Location = New System.Drawing.Point(189, 20)
        Me.chkProjectVarDicBindName.Name = "chkProjectVarDicBindName"
        Me.chkProjectVarDicBindName.Size = New System.Drawing.Size(72, 16)
        Me.chkProjectVarDicBindName.TabIndex = 32
        Me.chkProjectVarDicBindName.Text = "변수사전"
        Me.chkProjectVarDicBindName.UseVisualStyleBackColor = True
        '
        'chkProjectWorkFileBindName
        '
        Me.chkProjectWorkFileBindName.AutoSize = True
        Me.chkProjectWorkFileBindName.Location = New System.Drawing.Point(99, 20)
        Me.chkProjectWorkFileBindName.Name = "chkProjectWorkFileBindName"
        Me.chkProjectWorkFileBindName.Size = New System.Drawing.Size(72, 16)
        Me.chkProjectWorkFileBindName.TabIndex = 31
        Me.chkProjectWorkFileBindName.Text = "작업파일"
        Me.chkProjectWorkFileBindName.UseVisualStyleBackColor = True
        '
        'gbPillarDrawVars
        '
        Me.gbPillarDrawVars.Controls.Add(Me.txtPillarDrawVars_Vert)
        Me.gbPillarDrawVars.Controls.Add(Me.lblPillarDrawVars_Vert)
        Me.gbPillarDrawVars.Controls.Add(Me.txtPillarDrawVars_Hori)
        Me.gbPillarDrawVars.Controls.Add(Me.lblPillarDrawVars_Hori)
        Me.gbPillarDrawVars.Location = New System.Drawing.Point(15, 104)
        Me.gbPillarDrawVars.Name = "gbPillarDrawVars"
        Me.gbPillarDrawVars.Size = New System.Drawing.Size(200, 51)
        Me.gbPillarDrawVars.TabIndex = 19
        Me.gbPillarDrawVars.TabStop = False
        Me.gbPillarDrawVars.Text = "기둥 그리기 변수"
        '
        'txtPillarDrawVars_Vert
        '
        Me.txtPillarDrawVars_Vert.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPillarDrawVars_Vert.Location = New System.Drawing.Point(144, 19)
        Me.txtPillarDrawVars_Vert.Name = "txtPillarDrawVars_Vert"
        Me.txtPillarDrawVars_Vert.Size = New System.Drawing.Size(50, 21)
        Me.txtPillarDrawVars_Vert.TabIndex = 23
        Me.txtPillarDrawVars_Vert.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblPillarDrawVars_Vert
        '
        Me.lblPillarDrawVars_Vert.AutoSize = True
        Me.lblPillarDrawVars_Vert.Location = New System.Drawing.Point(109, 23)
        Me.lblPillarDrawVars_Vert.Name = "lblPillarDrawVars_Vert"
        Me.lblPillarDrawVars_Vert.Size = New System.Drawing.Size(29, 12)
        Me.lblPillarDrawVars_Vert.TabIndex = 22
        Me.lblPillarDrawVars_Vert.Text = "세로"
        '
        'txtPillarDrawVars_Hori
        '
        Me.txtPillarDrawVars_Hori.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPillarDrawVars_Hori.Location = New System.Drawing.Point(41, 20)
        Me.txtPillarDrawVars_Hori.Name = "txtPillarDrawVars_Hori"
        Me.txtPillarDrawVars_Hori.Size = New System.Drawing.Size(50, 21)
        Me.txtPillarDrawVars_Hori.TabIndex = 21
        Me.txtPillarDrawVars_Hori.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblPillarDrawVars_Hori
        '
        Me.lblPillarDrawVars_Hori.AutoSize = True
        Me.lblPillarDrawVars_Hori.Location = New System.Drawing.Point(6, 24)
        Me.lblPillarDrawVars_Hori.Name = "lblPillarDrawVars_Hori"
        Me.lblPillarDrawVars_Hori.Size = New System.Drawing.Size(29, 12)
        Me.lblPillarDrawVars_Hori.TabIndex = 20
        Me.lblPillarDrawVars_Hori.Text = "가로"
        '
        'gbOffSetDistance
        '
        Me.gbOffSetDistance.Controls.Add(Me.txtAutoLineMinDistance)
        Me.gbOffSetDistance.Controls.Add(Me.lblAutoLineMinDistance)
        Me.gbOffSetDistance.Controls.Add(Me.txtAutoLineMaxDistance)
        Me.gbOffSetDistance.Controls.Add(Me.lblAutoLineMaxDistance)
        Me.gbOffSetDistance.Controls.Add(Me.txtBeamConnectDistance)
        Me.gbOffSetDistance.Controls.Add(Me.lblBeamConnectDistance)
        Me.gbOffSetDistance.Controls.Add(Me.txtHeadCapConcatDistance)
        Me.gbOffSetDistance.Controls.Add(Me.lblHeadCapConcatDistance)
        Me.gbOffSetDistance.Controls.Add(Me.txtLineConcatDistance)
        Me.gbOffSetDistance.Controls.Add(Me.lblLineConcatDistance)
        Me.gbOffSetDistance.Controls.Add(Me.txtFindOffsetGirderWidth)
        Me.gbOffSetDistance.Controls.Add(Me.lblFindOffsetGirderWidth)
        Me.gbOffSetDistance.Controls.Add(Me.txtFindOffsetGirder)
        Me.gbOffSetDistance.Controls.Add(Me.lblFindOffsetGirder)
        Me.gbOffSetDistance.Controls.Add(Me.txtSymbolChangeDistance)
        Me.gbOffSetDistance.Controls.Add(Me.lblSymbolChangeDistance)
        Me.gbOffSetDistance.Controls.Add(Me.txtReformOffsetGirder)
        Me.gbOffSetDistance.Controls.Add(Me.lblReformOffsetGirder)
        Me.gbOffSetDistance.Location = New System.Drawing.Point(418, 20)
        Me.gbOffSetDistance.Name = "gbOffSetDistance"
        Me.gbOffSetDistance.Size = New System.Drawing.Size(227, 268)
        Me.gbOffSetDistance.TabIndex = 10
        Me.gbOffSetDistance.TabStop = False
        Me.gbOffSetDistance.Text = "거리 제한"
        '
        'txtAutoLineMinDistance
        '
        Me.txtAutoLineMinDistance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAutoLineMinDistance.Location = New System.Drawing.Point(114, 238)
        Me.txtAutoLineMinDistance.Name = "txtAutoLineMinDistance"
        Me.txtAutoLineMinDistance.Size = New System.Drawing.Size(107, 21)
        Me.txtAutoLineMinDistance.TabIndex = 28
        Me.txtAutoLineMinDistance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblAutoLineMinDistance
        '
        Me.lblAutoLineMinDistance.AutoSize = True
        Me.lblAutoLineMinDistance.Location = New System.Drawing.Point(6, 241)
        Me.lblAutoLineMinDistance.Name = "lblAutoLineMinDistance"
        Me.lblAutoLineMinDistance.Size = New System.Drawing.Size(101, 12)
        Me.lblAutoLineMinDistance.TabIndex = 27
        Me.lblAutoLineMinDistance.Text = "자동 선 최소 간격"
        '
        'txtAutoLineMaxDistance
        '
        Me.txtAutoLineMaxDistance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtAutoLineMaxDistance.Location = New System.Drawing.Point(114, 211)
        Me.txtAutoLineMaxDistance.Name = "txtAutoLineMaxDistance"
        Me.txtAutoLineMaxDistance.Size = New System.Drawing.Size(107, 21)
        Me.txtAutoLineMaxDistance.TabIndex = 26
        Me.txtAutoLineMaxDistance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblAutoLineMaxDistance
        '
        Me.lblAutoLineMaxDistance.AutoSize = True
        Me.lblAutoLineMaxDistance.Location = New System.Drawing.Point(6, 214)
        Me.lblAutoLineMaxDistance.Name = "lblAutoLineMaxDistance"
        Me.lblAutoLineMaxDistance.Size = New System.Drawing.Size(101, 12)
        Me.lblAutoLineMaxDistance.TabIndex = 25
        Me.lblAutoLineMaxDistance.Text = "자동 선 최대 간격"
        '
        'txtBeamConnectDistance
        '
        Me.txtBeamConnectDistance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBeamConnectDistance.Location = New System.Drawing.Point(114, 184)
        Me.txtBeamConnectDistance.Name = "txtBeamConnectDistance"
        Me.txtBeamConnectDistance.Size = New System.Drawing.Size(107, 21)
        Me.txtBeamConnectDistance.TabIndex = 24
        Me.txtBeamConnectDistance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblBeamConnectDistance
        '
        Me.lblBeamConnectDistance.AutoSize = True
        Me.lblBeamConnectDistance.Location = New System.Drawing.Point(6, 190)
        Me.lblBeamConnectDistance.Name = "lblBeamConnectDistance"
        Me.lblBeamConnectDistance.Size = New System.Drawing.Size(85, 12)
        Me.lblBeamConnectDistance.TabIndex = 23
        Me.lblBeamConnectDistance.Text = "철근 이음 거리"
        '
        'txtHeadCapConcatDistance
        '
        Me.txtHeadCapConcatDistance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtHeadCapConcatDistance.Location = New System.Drawing.Point(114, 157)
        Me.txtHeadCapConcatDistance.Name = "txtHeadCapConcatDistance"
        Me.txtHeadCapConcatDistance.Size = New System.Drawing.Size(107, 21)
        Me.txtHeadCapConcatDistance.TabIndex = 22
        Me.txtHeadCapConcatDistance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblHeadCapConcatDistance
        '
        Me.lblHeadCapConcatDistance.AutoSize = True
        Me.lblHeadCapConcatDistance.Location = New System.Drawing.Point(6, 158)
        Me.lblHeadCapConcatDistance.Name = "lblHeadCapConcatDistance"
        Me.lblHeadCapConcatDistance.Size = New System.Drawing.Size(61, 24)
        Me.lblHeadCapConcatDistance.TabIndex = 21
        Me.lblHeadCapConcatDistance.Text = "헤드 캡 선" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "연결 거리"
        '
        'txtLineConcatDistance
        '
        Me.txtLineConcatDistance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLineConcatDistance.Location = New System.Drawing.Point(114, 130)
        Me.txtLineConcatDistance.Name = "txtLineConcatDistance"
        Me.txtLineConcatDistance.Size = New System.Drawing.Size(107, 21)
        Me.txtLineConcatDistance.TabIndex = 20
        Me.txtLineConcatDistance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblLineConcatDistance
        '
        Me.lblLineConcatDistance.AutoSize = True
        Me.lblLineConcatDistance.Location = New System.Drawing.Point(6, 136)
        Me.lblLineConcatDistance.Name = "lblLineConcatDistance"
        Me.lblLineConcatDistance.Size = New System.Drawing.Size(73, 12)
        Me.lblLineConcatDistance.TabIndex = 19
        Me.lblLineConcatDistance.Text = "선 연결 거리"
        '
        'txtFindOffsetGirderWidth
        '
        Me.txtFindOffsetGirderWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFindOffsetGirderWidth.Location = New System.Drawing.Point(114, 76)
        Me.txtFindOffsetGirderWidth.Name = "txtFindOffsetGirderWidth"
        Me.txtFindOffsetGirderWidth.Size = New System.Drawing.Size(107, 21)
        Me.txtFindOffsetGirderWidth.TabIndex = 16
        Me.txtFindOffsetGirderWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblFindOffsetGirderWidth
        '
        Me.lblFindOffsetGirderWidth.AutoSize = True
        Me.lblFindOffsetGirderWidth.Location = New System.Drawing.Point(6, 78)
        Me.lblFindOffsetGirderWidth.Name = "lblFindOffsetGirderWidth"
        Me.lblFindOffsetGirderWidth.Size = New System.Drawing.Size(61, 12)
        Me.lblFindOffsetGirderWidth.TabIndex = 15
        Me.lblFindOffsetGirderWidth.Text = "보 검색 폭"
        '
        'txtFindOffsetGirder
        '
        Me.txtFindOffsetGirder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFindOffsetGirder.Location = New System.Drawing.Point(114, 49)
        Me.txtFindOffsetGirder.Name = "txtFindOffsetGirder"
        Me.txtFindOffsetGirder.Size = New System.Drawing.Size(107, 21)
        Me.txtFindOffsetGirder.TabIndex = 14
        Me.txtFindOffsetGirder.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblFindOffsetGirder
        '
        Me.lblFindOffsetGirder.AutoSize = True
        Me.lblFindOffsetGirder.Location = New System.Drawing.Point(6, 51)
        Me.lblFindOffsetGirder.Name = "lblFindOffsetGirder"
        Me.lblFindOffsetGirder.Size = New System.Drawing.Size(73, 12)
        Me.lblFindOffsetGirder.TabIndex = 13
        Me.lblFindOffsetGirder.Text = "보 검색 거리"
        '
        'txtSymbolChangeDistance
        '
        Me.txtSymbolChangeDistance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSymbolChangeDistance.Location = New System.Drawing.Point(114, 103)
        Me.txtSymbolChangeDistance.Name = "txtSymbolChangeDistance"
        Me.txtSymbolChangeDistance.Size = New System.Drawing.Size(107, 21)
        Me.txtSymbolChangeDistance.TabIndex = 18
        Me.txtSymbolChangeDistance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblSymbolChangeDistance
        '
        Me.lblSymbolChangeDistance.AutoSize = True
        Me.lblSymbolChangeDistance.Location = New System.Drawing.Point(6, 108)
        Me.lblSymbolChangeDistance.Name = "lblSymbolChangeDistance"
        Me.lblSymbolChangeDistance.Size = New System.Drawing.Size(97, 12)
        Me.lblSymbolChangeDistance.TabIndex = 17
        Me.lblSymbolChangeDistance.Text = "부호 바꾸기 거리"
        '
        'txtReformOffsetGirder
        '
        Me.txtReformOffsetGirder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtReformOffsetGirder.Location = New System.Drawing.Point(114, 22)
        Me.txtReformOffsetGirder.Name = "txtReformOffsetGirder"
        Me.txtReformOffsetGirder.Size = New System.Drawing.Size(107, 21)
        Me.txtReformOffsetGirder.TabIndex = 12
        Me.txtReformOffsetGirder.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblReformOffsetGirder
        '
        Me.lblReformOffsetGirder.AutoSize = True
        Me.lblReformOffsetGirder.Location = New System.Drawing.Point(6, 24)
        Me.lblReformOffsetGirder.Name = "lblReformOffsetGirder"
        Me.lblReformOffsetGirder.Size = New System.Drawing.Size(73, 12)
        Me.lblReformOffsetGirder.TabIndex = 11
        Me.lblReformOffsetGirder.Text = "보 교정 거리"
        '
        'gbRod
        '
        Me.gbRod.Controls.Add(Me.txtRodStartDistance)
        Me.gbRod.Controls.Add(Me.lblRodStartDistance)
        Me.gbRod.Controls.Add(Me.txtRodRestDistance)
        Me.gbRod.Controls.Add(Me.lblRodRestDistance)
        Me.gbRod.Location = New System.Drawing.Point(221, 20)
        Me.gbRod.Name = "gbRod"
        Me.gbRod.Size = New System.Drawing.Size(191, 78)
        Me.gbRod.TabIndex = 24
        Me.gbRod.TabStop = False
        Me.gbRod.Text = "철근"
        '
        'txtRodStartDistance
        '
        Me.txtRodStartDistance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRodStartDistance.Location = New System.Drawing.Point(96, 22)
        Me.txtRodStartDistance.Name = "txtRodStartDistance"
        Me.txtRodStartDistance.Size = New System.Drawing.Size(89, 21)
        Me.txtRodStartDistance.TabIndex = 26
        Me.txtRodStartDistance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblRodStartDistance
        '
        Me.lblRodStartDistance.AutoSize = True
        Me.lblRodStartDistance.Location = New System.Drawing.Point(15, 24)
        Me.lblRodStartDistance.Name = "lblRodStartDistance"
        Me.lblRodStartDistance.Size = New System.Drawing.Size(57, 12)
        Me.lblRodStartDistance.TabIndex = 25
        Me.lblRodStartDistance.Text = "시작 간격"
        '
        'txtRodRestDistance
        '
        Me.txtRodRestDistance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRodRestDistance.Location = New System.Drawing.Point(96, 49)
        Me.txtRodRestDistance.Name = "txtRodRestDistance"
        Me.txtRodRestDistance.Size = New System.Drawing.Size(89, 21)
        Me.txtRodRestDistance.TabIndex = 28
        Me.txtRodRestDistance.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblRodRestDistance
        '
        Me.lblRodRestDistance.AutoSize = True
        Me.lblRodRestDistance.Location = New System.Drawing.Point(15, 51)
        Me.lblRodRestDistance.Name = "lblRodRestDistance"
        Me.lblRodRestDistance.Size = New System.Drawing.Size(69, 12)
        Me.lblRodRestDistance.TabIndex = 27
        Me.lblRodRestDistance.Text = "나머지 간격"
        '
        'gbQA30Var
        '
        Me.gbQA30Var.Controls.Add(Me.txtFloorHeight)
        Me.gbQA30Var.Controls.Add(Me.lblFloorHeight)
        Me.gbQA30Var.Controls.Add(Me.txtElevation)
        Me.gbQA30Var.Controls.Add(Me.lblElevation)
        Me.gbQA30Var.Controls.Add(Me.txtConstantWidth)
        Me.gbQA30Var.Controls.Add(Me.lblConstantWidth)
        Me.gbQA30Var.Controls.Add(Me.txtThickness)
        Me.gbQA30Var.Controls.Add(Me.lblThickness)
        Me.gbQA30Var.Location = New System.Drawing.Point(15, 20)
        Me.gbQA30Var.Name = "gbQA30Var"
        Me.gbQA30Var.Size = New System.Drawing.Size(200, 78)
        Me.gbQA30Var.TabIndex = 1
        Me.gbQA30Var.TabStop = False
        Me.gbQA30Var.Text = "기둥, 보, 슬래브, 옹벽 조정 변수"
        '
        'txtFloorHeight
        '
        Me.txtFloorHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFloorHeight.Location = New System.Drawing.Point(144, 47)
        Me.txtFloorHeight.Name = "txtFloorHeight"
        Me.txtFloorHeight.Size = New System.Drawing.Size(50, 21)
        Me.txtFloorHeight.TabIndex = 9
        Me.txtFloorHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblFloorHeight
        '
        Me.lblFloorHeight.AutoSize = True
        Me.lblFloorHeight.Location = New System.Drawing.Point(109, 51)
        Me.lblFloorHeight.Name = "lblFloorHeight"
        Me.lblFloorHeight.Size = New System.Drawing.Size(29, 12)
        Me.lblFloorHeight.TabIndex = 8
        Me.lblFloorHeight.Text = "층고"
        '
        'txtElevation
        '
        Me.txtElevation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtElevation.Location = New System.Drawing.Point(41, 47)
        Me.txtElevation.Name = "txtElevation"
        Me.txtElevation.Size = New System.Drawing.Size(50, 21)
        Me.txtElevation.TabIndex = 7
        Me.txtElevation.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblElevation
        '
        Me.lblElevation.AutoSize = True
        Me.lblElevation.Location = New System.Drawing.Point(6, 51)
        Me.lblElevation.Name = "lblElevation"
        Me.lblElevation.Size = New System.Drawing.Size(29, 12)
        Me.lblElevation.TabIndex = 6
        Me.lblElevation.Text = "고도"
        '
        'txtConstantWidth
        '
        Me.txtConstantWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtConstantWidth.Location = New System.Drawing.Point(144, 20)
        Me.txtConstantWidth.Name = "txtConstantWidth"
        Me.txtConstantWidth.Size = New System.Drawing.Size(50, 21)
        Me.txtConstantWidth.TabIndex = 5
        Me.txtConstantWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblConstantWidth
        '
        Me.lblConstantWidth.AutoSize = True
        Me.lblConstantWidth.Location = New System.Drawing.Point(97, 24)
        Me.lblConstantWidth.Name = "lblConstantWidth"
        Me.lblConstantWidth.Size = New System.Drawing.Size(41, 12)
        Me.lblConstantWidth.TabIndex = 4
        Me.lblConstantWidth.Text = "전역폭"
        '
        'txtThickness
        '
        Me.txtThickness.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtThickness.Location = New System.Drawing.Point(41, 20)
        Me.txtThickness.Name = "txtThickness"
        Me.txtThickness.Size = New System.Drawing.Size(50, 21)
        Me.txtThickness.TabIndex = 3
        Me.txtThickness.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblThickness
        '
        Me.lblThickness.AutoSize = True
        Me.lblThickness.Location = New System.Drawing.Point(6, 24)
        Me.lblThickness.Name = "lblThickness"
        Me.lblThickness.Size = New System.Drawing.Size(29, 12)
        Me.lblThickness.TabIndex = 2
        Me.lblThickness.Text = "두께"
        '
        'tpFile
        '
        Me.tpFile.Controls.Add(Me.btnMoveFileSubDicToDefaultPath)
        Me.tpFile.Controls.Add(Me.btnDefaultFileSet)
        Me.tpFile.Controls.Add(Me.btnDefaultFileSelect)
        Me.tpFile.Controls.Add(Me.grbLXDeflect)
        Me.tpFile.Controls.Add(Me.txtBlockAndLineFontHeight)
        Me.tpFile.Controls.Add(Me.txtVarDicFile)
        Me.tpFile.Controls.Add(Me.txtSanDicFile)
        Me.tpFile.Controls.Add(Me.txtMainSubFile)
        Me.tpFile.Controls.Add(Me.txtMainFile)
        Me.tpFile.Controls.Add(Me.txtWorkFile)
        Me.tpFile.Controls.Add(Me.txtEntryFontHeight)
        Me.tpFile.Controls.Add(Me.txtSolE1WrteNordaToTextHeight)
        Me.tpFile.Controls.Add(Me.txtElementFontHeight)
        Me.tpFile.Controls.Add(Me.txtFontHeight)
        Me.tpFile.Controls.Add(Me.lblBlockAndLineFontHeight)
        Me.tpFile.Controls.Add(Me.btnAutoFileSet)
        Me.tpFile.Controls.Add(Me.gbWriteCopy)
        Me.tpFile.Controls.Add(Me.gbWindowSombol)
        Me.tpFile.Controls.Add(Me.gbSanBlock_Composition)
        Me.tpFile.Controls.Add(Me.btnVarDicFile)
        Me.tpFile.Controls.Add(Me.btnSanDicFile)
        Me.tpFile.Controls.Add(Me.btnMainSubFile)
        Me.tpFile.Controls.Add(Me.btnMainFile)
        Me.tpFile.Controls.Add(Me.btnWorkFile)
        Me.tpFile.Controls.Add(Me.lblEntryFontHeight)
        Me.tpFile.Controls.Add(Me.lblSolE1WrteNordaToTextHeight)
        Me.tpFile.Controls.Add(Me.lblElementFontHeight)
        Me.tpFile.Controls.Add(Me.lblFontHeight)
        Me.tpFile.Location = New System.Drawing.Point(4, 22)
        Me.tpFile.Name = "tpFile"
        Me.tpFile.Padding = New System.Windows.Forms.Padding(3)
        Me.tpFile.Size = New System.Drawing.Size(659, 482)
        Me.tpFile.TabIndex = 1
        Me.tpFile.Text = "파일"
        Me.tpFile.UseVisualStyleBackColor = True
        '
        'btnMoveFileSubDicToDefaultPath
        '
        Me.btnMoveFileSubDicToDefaultPath.Location = New System.Drawing.Point(413, 406)
        Me.btnMoveFileSubDicToDefaultPath.Name = "btnMoveFileSubDicToDefaultPath"
        Me.btnMoveFileSubDicToDefaultPath.Size = New System.Drawing.Size(206, 23)
        Me.btnMoveFileSubDicToDefaultPath.TabIndex = 46
        Me.btnMoveFileSubDicToDefaultPath.Text = "사전파일 솔 사전폴더로 이동(&M)"
        Me.btnMoveFileSubDicToDefaultPath.UseVisualStyleBackColor = True
        '
        'btnDefaultFileSet
        '
        Me.btnDefaultFileSet.Location = New System.Drawing.Point(283, 406)
        Me.btnDefaultFileSet.Name = "btnDefaultFileSet"
        Me.btnDefaultFileSet.Size = New System.Drawing.Size(124, 23)
        Me.btnDefaultFileSet.TabIndex = 45
        Me.btnDefaultFileSet.Text = "기본파일 설정(&E)..."
        Me.btnDefaultFileSet.UseVisualStyleBackColor = True
        '
        'btnDefaultFileSelect
        '
        Me.btnDefaultFileSelect.Location = New System.Drawing.Point(159, 406)
        Me.btnDefaultFileSelect.Name = "btnDefaultFileSelect"
        Me.btnDefaultFileSelect.Size = New System.Drawing.Size(118, 23)
        Me.btnDefaultFileSelect.TabIndex = 44
        Me.btnDefaultFileSelect.Text = "기본파일 지정(&D)"
        Me.btnDefaultFileSelect.UseVisualStyleBackColor = True
        '
        'grbLXDeflect
        '
        Me.grbLXDeflect.Controls.Add(Me.txtLXDeflect)
        Me.grbLXDeflect.Location = New System.Drawing.Point(453, 200)
        Me.grbLXDeflect.Name = "grbLXDeflect"
        Me.grbLXDeflect.Size = New System.Drawing.Size(146, 50)
        Me.grbLXDeflect.TabIndex = 31
        Me.grbLXDeflect.TabStop = False
        Me.grbLXDeflect.Text = "LX 증감"
        '
        'txtLXDeflect
        '
        Me.txtLXDeflect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtLXDeflect.Location = New System.Drawing.Point(19, 20)
        Me.txtLXDeflect.Name = "txtLXDeflect"
        Me.txtLXDeflect.Size = New System.Drawing.Size(109, 21)
        Me.txtLXDeflect.TabIndex = 32
        Me.txtLXDeflect.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBlockAndLineFontHeight
        '
        Me.txtBlockAndLineFontHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBlockAndLineFontHeight.Location = New System.Drawing.Point(319, 126)
        Me.txtBlockAndLineFontHeight.Name = "txtBlockAndLineFontHeight"
        Me.txtBlockAndLineFontHeight.Size = New System.Drawing.Size(109, 21)
        Me.txtBlockAndLineFontHeight.TabIndex = 10
        Me.txtBlockAndLineFontHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtVarDicFile
        '
        Me.txtVarDicFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVarDicFile.Location = New System.Drawing.Point(159, 267)
        Me.txtVarDicFile.Name = "txtVarDicFile"
        Me.txtVarDicFile.Size = New System.Drawing.Size(460, 21)
        Me.txtVarDicFile.TabIndex = 34
        '
        'txtSanDicFile
        '
        Me.txtSanDicFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSanDicFile.Location = New System.Drawing.Point(159, 293)
        Me.txtSanDicFile.Name = "txtSanDicFile"
        Me.txtSanDicFile.Size = New System.Drawing.Size(460, 21)
        Me.txtSanDicFile.TabIndex = 36
        '
        'txtMainSubFile
        '
        Me.txtMainSubFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMainSubFile.Location = New System.Drawing.Point(159, 374)
        Me.txtMainSubFile.Name = "txtMainSubFile"
        Me.txtMainSubFile.Size = New System.Drawing.Size(460, 21)
        Me.txtMainSubFile.TabIndex = 42
        '
        'txtMainFile
        '
        Me.txtMainFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMainFile.Location = New System.Drawing.Point(159, 347)
        Me.txtMainFile.Name = "txtMainFile"
        Me.txtMainFile.Size = New System.Drawing.Size(460, 21)
        Me.txtMainFile.TabIndex = 40
        '
        'txtWorkFile
        '
        Me.txtWorkFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWorkFile.Location = New System.Drawing.Point(159, 320)
        Me.txtWorkFile.Name = "txtWorkFile"
        Me.txtWorkFile.Size = New System.Drawing.Size(460, 21)
        Me.txtWorkFile.TabIndex = 38
        '
        'txtEntryFontHeight
        '
        Me.txtEntryFontHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEntryFontHeight.Location = New System.Drawing.Point(319, 20)
        Me.txtEntryFontHeight.Name = "txtEntryFontHeight"
        Me.txtEntryFontHeight.Size = New System.Drawing.Size(109, 21)
        Me.txtEntryFontHeight.TabIndex = 2
        Me.txtEntryFontHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSolE1WrteNordaToTextHeight
        '
        Me.txtSolE1WrteNordaToTextHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSolE1WrteNordaToTextHeight.Location = New System.Drawing.Point(319, 99)
        Me.txtSolE1WrteNordaToTextHeight.Name = "txtSolE1WrteNordaToTextHeight"
        Me.txtSolE1WrteNordaToTextHeight.Size = New System.Drawing.Size(109, 21)
        Me.txtSolE1WrteNordaToTextHeight.TabIndex = 8
        Me.txtSolE1WrteNordaToTextHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtElementFontHeight
        '
        Me.txtElementFontHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtElementFontHeight.Location = New System.Drawing.Point(319, 72)
        Me.txtElementFontHeight.Name = "txtElementFontHeight"
        Me.txtElementFontHeight.Size = New System.Drawing.Size(109, 21)
        Me.txtElementFontHeight.TabIndex = 6
        Me.txtElementFontHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtFontHeight
        '
        Me.txtFontHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFontHeight.Location = New System.Drawing.Point(319, 45)
        Me.txtFontHeight.Name = "txtFontHeight"
        Me.txtFontHeight.Size = New System.Drawing.Size(109, 21)
        Me.txtFontHeight.TabIndex = 4
        Me.txtFontHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblBlockAndLineFontHeight
        '
        Me.lblBlockAndLineFontHeight.AutoSize = True
        Me.lblBlockAndLineFontHeight.Location = New System.Drawing.Point(16, 128)
        Me.lblBlockAndLineFontHeight.Name = "lblBlockAndLineFontHeight"
        Me.lblBlockAndLineFontHeight.Size = New System.Drawing.Size(115, 12)
        Me.lblBlockAndLineFontHeight.TabIndex = 9
        Me.lblBlockAndLineFontHeight.Text = "블록/라인 문자 크기"
        '
        'btnAutoFileSet
        '
        Me.btnAutoFileSet.Location = New System.Drawing.Point(18, 406)
        Me.btnAutoFileSet.Name = "btnAutoFileSet"
        Me.btnAutoFileSet.Size = New System.Drawing.Size(135, 23)
        Me.btnAutoFileSet.TabIndex = 43
        Me.btnAutoFileSet.Text = "자동파일 지정(&A)"
        Me.btnAutoFileSet.UseVisualStyleBackColor = True
        '
        'gbWriteCopy
        '
        Me.gbWriteCopy.Controls.Add(Me.txtWriteCopy_TextHeight)
        Me.gbWriteCopy.Controls.Add(Me.lblWriteCopy_TextHeight)
        Me.gbWriteCopy.Location = New System.Drawing.Point(453, 128)
        Me.gbWriteCopy.Name = "gbWriteCopy"
        Me.gbWriteCopy.Size = New System.Drawing.Size(146, 66)
        Me.gbWriteCopy.TabIndex = 28
        Me.gbWriteCopy.TabStop = False
        Me.gbWriteCopy.Text = "복사내용 쓰기"
        '
        'txtWriteCopy_TextHeight
        '
        Me.txtWriteCopy_TextHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWriteCopy_TextHeight.Location = New System.Drawing.Point(19, 38)
        Me.txtWriteCopy_TextHeight.Name = "txtWriteCopy_TextHeight"
        Me.txtWriteCopy_TextHeight.Size = New System.Drawing.Size(109, 21)
        Me.txtWriteCopy_TextHeight.TabIndex = 30
        Me.txtWriteCopy_TextHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblWriteCopy_TextHeight
        '
        Me.lblWriteCopy_TextHeight.AutoSize = True
        Me.lblWriteCopy_TextHeight.Location = New System.Drawing.Point(17, 22)
        Me.lblWriteCopy_TextHeight.Name = "lblWriteCopy_TextHeight"
        Me.lblWriteCopy_TextHeight.Size = New System.Drawing.Size(57, 12)
        Me.lblWriteCopy_TextHeight.TabIndex = 29
        Me.lblWriteCopy_TextHeight.Text = "문자 크기"
        '
        'gbWindowSombol
        '
        Me.gbWindowSombol.Controls.Add(Me.txtWindowSymbol_H)
        Me.gbWindowSombol.Controls.Add(Me.txtWindowSymbol_Y)
        Me.gbWindowSombol.Controls.Add(Me.txtWindowSymbol_X)
        Me.gbWindowSombol.Controls.Add(Me.lblWindowSymbol_H)
        Me.gbWindowSombol.Controls.Add(Me.lblWindowSymbol_Y)
        Me.gbWindowSombol.Controls.Add(Me.lblWindowSymbol_X)
        Me.gbWindowSombol.Location = New System.Drawing.Point(453, 20)
        Me.gbWindowSombol.Name = "gbWindowSombol"
        Me.gbWindowSombol.Size = New System.Drawing.Size(146, 100)
        Me.gbWindowSombol.TabIndex = 21
        Me.gbWindowSombol.TabStop = False
        Me.gbWindowSombol.Text = "창호 부호"
        '
        'txtWindowSymbol_H
        '
        Me.txtWindowSymbol_H.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWindowSymbol_H.Location = New System.Drawing.Point(52, 72)
        Me.txtWindowSymbol_H.Name = "txtWindowSymbol_H"
        Me.txtWindowSymbol_H.Size = New System.Drawing.Size(76, 21)
        Me.txtWindowSymbol_H.TabIndex = 27
        Me.txtWindowSymbol_H.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtWindowSymbol_Y
        '
        Me.txtWindowSymbol_Y.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWindowSymbol_Y.Location = New System.Drawing.Point(52, 47)
        Me.txtWindowSymbol_Y.Name = "txtWindowSymbol_Y"
        Me.txtWindowSymbol_Y.Size = New System.Drawing.Size(76, 21)
        Me.txtWindowSymbol_Y.TabIndex = 25
        Me.txtWindowSymbol_Y.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtWindowSymbol_X
        '
        Me.txtWindowSymbol_X.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWindowSymbol_X.Location = New System.Drawing.Point(52, 20)
        Me.txtWindowSymbol_X.Name = "txtWindowSymbol_X"
        Me.txtWindowSymbol_X.Size = New System.Drawing.Size(76, 21)
        Me.txtWindowSymbol_X.TabIndex = 23
        Me.txtWindowSymbol_X.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblWindowSymbol_H
        '
        Me.lblWindowSymbol_H.AutoSize = True
        Me.lblWindowSymbol_H.Location = New System.Drawing.Point(17, 79)
        Me.lblWindowSymbol_H.Name = "lblWindowSymbol_H"
        Me.lblWindowSymbol_H.Size = New System.Drawing.Size(29, 12)
        Me.lblWindowSymbol_H.TabIndex = 26
        Me.lblWindowSymbol_H.Text = "고도"
        '
        'lblWindowSymbol_Y
        '
        Me.lblWindowSymbol_Y.AutoSize = True
        Me.lblWindowSymbol_Y.Location = New System.Drawing.Point(17, 54)
        Me.lblWindowSymbol_Y.Name = "lblWindowSymbol_Y"
        Me.lblWindowSymbol_Y.Size = New System.Drawing.Size(29, 12)
        Me.lblWindowSymbol_Y.TabIndex = 24
        Me.lblWindowSymbol_Y.Text = "세로"
        '
        'lblWindowSymbol_X
        '
        Me.lblWindowSymbol_X.AutoSize = True
        Me.lblWindowSymbol_X.Location = New System.Drawing.Point(17, 27)
        Me.lblWindowSymbol_X.Name = "lblWindowSymbol_X"
        Me.lblWindowSymbol_X.Size = New System.Drawing.Size(29, 12)
        Me.lblWindowSymbol_X.TabIndex = 22
        Me.lblWindowSymbol_X.Text = "가로"
        '
        'gbSanBlock_Composition
        '
        Me.gbSanBlock_Composition.Controls.Add(Me.chkSanBlock_Composition_FormulaFormula)
        Me.gbSanBlock_Composition.Controls.Add(Me.chkSanBlock_Composition_FormulaValue)
        Me.gbSanBlock_Composition.Controls.Add(Me.chkSanBlock_Composition_FormulaName)
        Me.gbSanBlock_Composition.Controls.Add(Me.chkSanBlock_Composition_FormulaPart)
        Me.gbSanBlock_Composition.Controls.Add(Me.chkSanBlock_Composition_VarValue)
        Me.gbSanBlock_Composition.Controls.Add(Me.chkSanBlock_Composition_VarName)
        Me.gbSanBlock_Composition.Controls.Add(Me.chkSanBlock_Composition_AddVar)
        Me.gbSanBlock_Composition.Controls.Add(Me.chkSanBlock_Composition_EntryText)
        Me.gbSanBlock_Composition.Controls.Add(Me.chkSanBlock_Composition_EntryBox)
        Me.gbSanBlock_Composition.Location = New System.Drawing.Point(18, 160)
        Me.gbSanBlock_Composition.Name = "gbSanBlock_Composition"
        Me.gbSanBlock_Composition.Size = New System.Drawing.Size(410, 90)
        Me.gbSanBlock_Composition.TabIndex = 11
        Me.gbSanBlock_Composition.TabStop = False
        Me.gbSanBlock_Composition.Text = "산출박스 구성"
        '
        'chkSanBlock_Composition_FormulaFormula
        '
        Me.chkSanBlock_Composition_FormulaFormula.AutoSize = True
        Me.chkSanBlock_Composition_FormulaFormula.Checked = True
        Me.chkSanBlock_Composition_FormulaFormula.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSanBlock_Composition_FormulaFormula.Enabled = False
        Me.chkSanBlock_Composition_FormulaFormula.Location = New System.Drawing.Point(265, 65)
        Me.chkSanBlock_Composition_FormulaFormula.Name = "chkSanBlock_Composition_FormulaFormula"
        Me.chkSanBlock_Composition_FormulaFormula.Size = New System.Drawing.Size(76, 16)
        Me.chkSanBlock_Composition_FormulaFormula.TabIndex = 20
        Me.chkSanBlock_Composition_FormulaFormula.Text = "수식 수식"
        Me.chkSanBlock_Composition_FormulaFormula.UseVisualStyleBackColor = True
        '
        'chkSanBlock_Composition_FormulaValue
        '
        Me.chkSanBlock_Composition_FormulaValue.AutoSize = True
        Me.chkSanBlock_Composition_FormulaValue.Location = New System.Drawing.Point(183, 64)
        Me.chkSanBlock_Composition_FormulaValue.Name = "chkSanBlock_Composition_FormulaValue"
        Me.chkSanBlock_Composition_FormulaValue.Size = New System.Drawing.Size(64, 16)
        Me.chkSanBlock_Composition_FormulaValue.TabIndex = 19
        Me.chkSanBlock_Composition_FormulaValue.Text = "수식 값"
        Me.chkSanBlock_Composition_FormulaValue.UseVisualStyleBackColor = True
        '
        'chkSanBlock_Composition_FormulaName
        '
        Me.chkSanBlock_Composition_FormulaName.AutoSize = True
        Me.chkSanBlock_Composition_FormulaName.Location = New System.Drawing.Point(101, 64)
        Me.chkSanBlock_Composition_FormulaName.Name = "chkSanBlock_Composition_FormulaName"
        Me.chkSanBlock_Composition_FormulaName.Size = New System.Drawing.Size(76, 16)
        Me.chkSanBlock_Composition_FormulaName.TabIndex = 18
        Me.chkSanBlock_Composition_FormulaName.Text = "수식 명칭"
        Me.chkSanBlock_Composition_FormulaName.UseVisualStyleBackColor = True
        '
        'chkSanBlock_Composition_FormulaPart
        '
        Me.chkSanBlock_Composition_FormulaPart.AutoSize = True
        Me.chkSanBlock_Composition_FormulaPart.Location = New System.Drawing.Point(19, 64)
        Me.chkSanBlock_Composition_FormulaPart.Name = "chkSanBlock_Composition_FormulaPart"
        Me.chkSanBlock_Composition_FormulaPart.Size = New System.Drawing.Size(76, 16)
        Me.chkSanBlock_Composition_FormulaPart.TabIndex = 17
        Me.chkSanBlock_Composition_FormulaPart.Text = "수식 부위"
        Me.chkSanBlock_Composition_FormulaPart.UseVisualStyleBackColor = True
        '
        'chkSanBlock_Composition_VarValue
        '
        Me.chkSanBlock_Composition_VarValue.AutoSize = True
        Me.chkSanBlock_Composition_VarValue.Location = New System.Drawing.Point(101, 42)
        Me.chkSanBlock_Composition_VarValue.Name = "chkSanBlock_Composition_VarValue"
        Me.chkSanBlock_Composition_VarValue.Size = New System.Drawing.Size(64, 16)
        Me.chkSanBlock_Composition_VarValue.TabIndex = 16
        Me.chkSanBlock_Composition_VarValue.Text = "변수 값"
        Me.chkSanBlock_Composition_VarValue.UseVisualStyleBackColor = True
        '
        'chkSanBlock_Composition_VarName
        '
        Me.chkSanBlock_Composition_VarName.AutoSize = True
        Me.chkSanBlock_Composition_VarName.Location = New System.Drawing.Point(19, 42)
        Me.chkSanBlock_Composition_VarName.Name = "chkSanBlock_Composition_VarName"
        Me.chkSanBlock_Composition_VarName.Size = New System.Drawing.Size(76, 16)
        Me.chkSanBlock_Composition_VarName.TabIndex = 15
        Me.chkSanBlock_Composition_VarName.Text = "변수 명칭"
        Me.chkSanBlock_Composition_VarName.UseVisualStyleBackColor = True
        '
        'chkSanBlock_Composition_AddVar
        '
        Me.chkSanBlock_Composition_AddVar.AutoSize = True
        Me.chkSanBlock_Composition_AddVar.Location = New System.Drawing.Point(183, 20)
        Me.chkSanBlock_Composition_AddVar.Name = "chkSanBlock_Composition_AddVar"
        Me.chkSanBlock_Composition_AddVar.Size = New System.Drawing.Size(76, 16)
        Me.chkSanBlock_Composition_AddVar.TabIndex = 14
        Me.chkSanBlock_Composition_AddVar.Text = "추가 변수"
        Me.chkSanBlock_Composition_AddVar.UseVisualStyleBackColor = True
        '
        'chkSanBlock_Composition_EntryText
        '
        Me.chkSanBlock_Composition_EntryText.AutoSize = True
        Me.chkSanBlock_Composition_EntryText.Location = New System.Drawing.Point(101, 20)
        Me.chkSanBlock_Composition_EntryText.Name = "chkSanBlock_Composition_EntryText"
        Me.chkSanBlock_Composition_EntryText.Size = New System.Drawing.Size(76, 16)
        Me.chkSanBlock_Composition_EntryText.TabIndex = 13
        Me.chkSanBlock_Composition_EntryText.Text = "부호 문자"
        Me.chkSanBlock_Composition_EntryText.UseVisualStyleBackColor = True
        '
        'chkSanBlock_Composition_EntryBox
        '
        Me.chkSanBlock_Composition_EntryBox.AutoSize = True
        Me.chkSanBlock_Composition_EntryBox.Location = New System.Drawing.Point(19, 20)
        Me.chkSanBlock_Composition_EntryBox.Name = "chkSanBlock_Composition_EntryBox"
        Me.chkSanBlock_Composition_EntryBox.Size = New System.Drawing.Size(76, 16)
        Me.chkSanBlock_Composition_EntryBox.TabIndex = 12
        Me.chkSanBlock_Composition_EntryBox.Text = "부호 박스"
        Me.chkSanBlock_Composition_EntryBox.UseVisualStyleBackColor = True
        '
        'btnVarDicFile
        '
        Me.btnVarDicFile.Location = New System.Drawing.Point(18, 267)
        Me.btnVarDicFile.Margin = New System.Windows.Forms.Padding(0)
        Me.btnVarDicFile.Name = "btnVarDicFile"
        Me.btnVarDicFile.Size = New System.Drawing.Size(135, 23)
        Me.btnVarDicFile.TabIndex = 33
        Me.btnVarDicFile.Text = "변수사전 파일(&V)..."
        Me.btnVarDicFile.UseVisualStyleBackColor = True
        '
        'btnSanDicFile
        '
        Me.btnSanDicFile.Location = New System.Drawing.Point(18, 293)
        Me.btnSanDicFile.Name = "btnSanDicFile"
        Me.btnSanDicFile.Size = New System.Drawing.Size(135, 23)
        Me.btnSanDicFile.TabIndex = 35
        Me.btnSanDicFile.Text = "산출사전 파일(&S)..."
        Me.btnSanDicFile.UseVisualStyleBackColor = True
        '
        'btnMainSubFile
        '
        Me.btnMainSubFile.Location = New System.Drawing.Point(18, 374)
        Me.btnMainSubFile.Name = "btnMainSubFile"
        Me.btnMainSubFile.Size = New System.Drawing.Size(135, 23)
        Me.btnMainSubFile.TabIndex = 41
        Me.btnMainSubFile.Text = "메인사전 파일(&N)..."
        Me.btnMainSubFile.UseVisualStyleBackColor = True
        '
        'btnMainFile
        '
        Me.btnMainFile.Location = New System.Drawing.Point(18, 347)
        Me.btnMainFile.Name = "btnMainFile"
        Me.btnMainFile.Size = New System.Drawing.Size(135, 23)
        Me.btnMainFile.TabIndex = 39
        Me.btnMainFile.Text = "공사 파일(&P)..."
        Me.btnMainFile.UseVisualStyleBackColor = True
        '
        'btnWorkFile
        '
        Me.btnWorkFile.Location = New System.Drawing.Point(18, 320)
        Me.btnWorkFile.Name = "btnWorkFile"
        Me.btnWorkFile.Size = New System.Drawing.Size(135, 23)
        Me.btnWorkFile.TabIndex = 37
        Me.btnWorkFile.Text = "작업 파일(&W)..."
        Me.btnWorkFile.UseVisualStyleBackColor = True
        '
        'lblEntryFontHeight
        '
        Me.lblEntryFontHeight.AutoSize = True
        Me.lblEntryFontHeight.Location = New System.Drawing.Point(15, 20)
        Me.lblEntryFontHeight.Name = "lblEntryFontHeight"
        Me.lblEntryFontHeight.Size = New System.Drawing.Size(109, 12)
        Me.lblEntryFontHeight.TabIndex = 1
        Me.lblEntryFontHeight.Text = "산출부호 문자 크기"
        '
        'lblSolE1WrteNordaToTextHeight
        '
        Me.lblSolE1WrteNordaToTextHeight.AutoSize = True
        Me.lblSolE1WrteNordaToTextHeight.Location = New System.Drawing.Point(16, 101)
        Me.lblSolE1WrteNordaToTextHeight.Name = "lblSolE1WrteNordaToTextHeight"
        Me.lblSolE1WrteNordaToTextHeight.Size = New System.Drawing.Size(217, 12)
        Me.lblSolE1WrteNordaToTextHeight.TabIndex = 7
        Me.lblSolE1WrteNordaToTextHeight.Text = "-Sol-E1 문자 쓰기 -Sol-Bim 문자 크기"
        '
        'lblElementFontHeight
        '
        Me.lblElementFontHeight.AutoSize = True
        Me.lblElementFontHeight.Location = New System.Drawing.Point(16, 74)
        Me.lblElementFontHeight.Name = "lblElementFontHeight"
        Me.lblElementFontHeight.Size = New System.Drawing.Size(137, 12)
        Me.lblElementFontHeight.TabIndex = 5
        Me.lblElementFontHeight.Text = "산출박스 부호 문자 크기"
        '
        'lblFontHeight
        '
        Me.lblFontHeight.AutoSize = True
        Me.lblFontHeight.Location = New System.Drawing.Point(15, 47)
        Me.lblFontHeight.Name = "lblFontHeight"
        Me.lblFontHeight.Size = New System.Drawing.Size(109, 12)
        Me.lblFontHeight.TabIndex = 3
        Me.lblFontHeight.Text = "산출박스 문자 크기"
        '
        'tc
        '
        Me.tc.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tc.Controls.Add(Me.tpFile)
        Me.tc.Controls.Add(Me.tpNormal1)
        Me.tc.Controls.Add(Me.tbNormal2)
        Me.tc.Controls.Add(Me.tpQtySum)
        Me.tc.Controls.Add(Me.tpConstructSum)
        Me.tc.Controls.Add(Me.tpSprinkler)
        Me.tc.Controls.Add(Me.tpPerPyungCodeRange)
        Me.tc.Controls.Add(Me.tpRebar)
        Me.tc.Location = New System.Drawing.Point(12, 12)
        Me.tc.Name = "tc"
        Me.tc.SelectedIndex = 0
        Me.tc.Size = New System.Drawing.Size(667, 508)
        Me.tc.TabIndex = 10
        '
        'tbNormal2
        '
        Me.tbNormal2.Controls.Add(Me.gbLineLengthMakeSort)
        Me.tbNormal2.Location = New System.Drawing.Point(4, 22)
        Me.tbNormal2.Name = "tbNormal2"
        Me.tbNormal2.Size = New System.Drawing.Size(659, 482)
        Me.tbNormal2.TabIndex = 8
        Me.tbNormal2.Text = "일반2"
        Me.tbNormal2.UseVisualStyleBackColor = True
        '
        'gbLineLengthMakeSort
        '
        Me.gbLineLengthMakeSort.Controls.Add(Me.chkLineLengthMakeUseStartPointBox)
        Me.gbLineLengthMakeSort.Controls.Add(Me.optLineLengthMakeSortSmall)
        Me.gbLineLengthMakeSort.Controls.Add(Me.optLineLengthMakeSortBig)
        Me.gbLineLengthMakeSort.Location = New System.Drawing.Point(15, 20)
        Me.gbLineLengthMakeSort.Name = "gbLineLengthMakeSort"
        Me.gbLineLengthMakeSort.Size = New System.Drawing.Size(629, 46)
        Me.gbLineLengthMakeSort.TabIndex = 42
        Me.gbLineLengthMakeSort.TabStop = False
        Me.gbLineLengthMakeSort.Text = "전기 선 길이 산출 정렬"
        '
        'chkLineLengthMakeUseStartPointBox
        '
        Me.chkLineLengthMakeUseStartPointBox.AutoSize = True
        Me.chkLineLengthMakeUseStartPointBox.Location = New System.Drawing.Point(154, 20)
        Me.chkLineLengthMakeUseStartPointBox.Name = "chkLineLengthMakeUseStartPointBox"
        Me.chkLineLengthMakeUseStartPointBox.Size = New System.Drawing.Size(116, 16)
        Me.chkLineLengthMakeUseStartPointBox.TabIndex = 33
        Me.chkLineLengthMakeUseStartPointBox.Text = "시작점 박스 사용"
        Me.chkLineLengthMakeUseStartPointBox.UseVisualStyleBackColor = True
        '
        'optLineLengthMakeSortSmall
        '
        Me.optLineLengthMakeSortSmall.AutoSize = True
        Me.optLineLengthMakeSortSmall.Location = New System.Drawing.Point(75, 20)
        Me.optLineLengthMakeSortSmall.Name = "optLineLengthMakeSortSmall"
        Me.optLineLengthMakeSortSmall.Size = New System.Drawing.Size(63, 16)
        Me.optLineLengthMakeSortSmall.TabIndex = 1
        Me.optLineLengthMakeSortSmall.Text = "작은 값"
        Me.optLineLengthMakeSortSmall.UseVisualStyleBackColor = True
        '
        'optLineLengthMakeSortBig
        '
        Me.optLineLengthMakeSortBig.AutoSize = True
        Me.optLineLengthMakeSortBig.Checked = True
        Me.optLineLengthMakeSortBig.Location = New System.Drawing.Point(6, 20)
        Me.optLineLengthMakeSortBig.Name = "optLineLengthMakeSortBig"
        Me.optLineLengthMakeSortBig.Size = New System.Drawing.Size(51, 16)
        Me.optLineLengthMakeSortBig.TabIndex = 0
        Me.optLineLengthMakeSortBig.TabStop = True
        Me.optLineLengthMakeSortBig.Text = "큰 값"
        Me.optLineLengthMakeSortBig.UseVisualStyleBackColor = True
        '
        'tpRebar
        '
        Me.tpRebar.Controls.Add(Me.lblRebarLengthsDescription)
        Me.tpRebar.Controls.Add(Me.txtRebarLengths)
        Me.tpRebar.Controls.Add(Me.lblRebarLengths)
        Me.tpRebar.Controls.Add(Me.btnRebar_Delete)
        Me.tpRebar.Controls.Add(Me.btnRebar_AddNewLine)
        Me.tpRebar.Controls.Add(Me.grdRebar)
        Me.tpRebar.Location = New System.Drawing.Point(4, 22)
        Me.tpRebar.Name = "tpRebar"
        Me.tpRebar.Size = New System.Drawing.Size(659, 482)
        Me.tpRebar.TabIndex = 7
        Me.tpRebar.Text = "철근 이음"
        Me.tpRebar.UseVisualStyleBackColor = True
        '
        'lblRebarLengthsDescription
        '
        Me.lblRebarLengthsDescription.AutoSize = True
        Me.lblRebarLengthsDescription.Location = New System.Drawing.Point(292, 455)
        Me.lblRebarLengthsDescription.Name = "lblRebarLengthsDescription"
        Me.lblRebarLengthsDescription.Size = New System.Drawing.Size(101, 12)
        Me.lblRebarLengthsDescription.TabIndex = 33
        Me.lblRebarLengthsDescription.Text = "(컴마( , )로 구분)"
        '
        'txtRebarLengths
        '
        Me.txtRebarLengths.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtRebarLengths.Location = New System.Drawing.Point(88, 450)
        Me.txtRebarLengths.Name = "txtRebarLengths"
        Me.txtRebarLengths.Size = New System.Drawing.Size(198, 21)
        Me.txtRebarLengths.TabIndex = 32
        Me.txtRebarLengths.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblRebarLengths
        '
        Me.lblRebarLengths.AutoSize = True
        Me.lblRebarLengths.Location = New System.Drawing.Point(4, 455)
        Me.lblRebarLengths.Name = "lblRebarLengths"
        Me.lblRebarLengths.Size = New System.Drawing.Size(78, 12)
        Me.lblRebarLengths.TabIndex = 31
        Me.lblRebarLengths.Text = "철근 길이(m)"
        '
        'btnRebar_Delete
        '
        Me.btnRebar_Delete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRebar_Delete.Location = New System.Drawing.Point(555, 450)
        Me.btnRebar_Delete.Name = "btnRebar_Delete"
        Me.btnRebar_Delete.Size = New System.Drawing.Size(98, 23)
        Me.btnRebar_Delete.TabIndex = 11
        Me.btnRebar_Delete.Text = "블록 삭제(&D)"
        Me.btnRebar_Delete.UseVisualStyleBackColor = True
        '
        'btnRebar_AddNewLine
        '
        Me.btnRebar_AddNewLine.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRebar_AddNewLine.Location = New System.Drawing.Point(451, 450)
        Me.btnRebar_AddNewLine.Name = "btnRebar_AddNewLine"
        Me.btnRebar_AddNewLine.Size = New System.Drawing.Size(98, 23)
        Me.btnRebar_AddNewLine.TabIndex = 10
        Me.btnRebar_AddNewLine.Text = "한줄 추가(&A)"
        Me.btnRebar_AddNewLine.UseVisualStyleBackColor = True
        '
        'grdRebar
        '
        Me.grdRebar.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdRebar.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdRebar.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdRebar.BackColorFixed = System.Drawing.Color.LightGreen
        Me.grdRebar.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Fixed3D
        Me.grdRebar.Cols = 0
        Me.grdRebar.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdRebar.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdRebar.EditOptions = CType((((((C1.Win.C1FlexGrid.EditFlags.AutoSearch Or C1.Win.C1FlexGrid.EditFlags.CycleOnDoubleClick) _
            Or C1.Win.C1FlexGrid.EditFlags.MultiCheck) _
            Or C1.Win.C1FlexGrid.EditFlags.UseMouseWheel) _
            Or C1.Win.C1FlexGrid.EditFlags.ExitOnLeftRightKeys) _
            Or C1.Win.C1FlexGrid.EditFlags.UseNumericEditor), C1.Win.C1FlexGrid.EditFlags)
        Me.grdRebar.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdRebar.ExtendLastCol = True
        Me.grdRebar.FixedCols = 0
        Me.grdRebar.FixedRows = 0
        Me.grdRebar.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdRebar.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdRebar.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdRebar.Location = New System.Drawing.Point(6, 10)
        Me.grdRebar.Name = "grdRebar"
        Me.grdRebar.NodeClosedPicture = Nothing
        Me.grdRebar.NodeOpenPicture = Nothing
        Me.grdRebar.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdRebar.OutlineCol = -1
        Me.grdRebar.Rows = 0
        Me.grdRebar.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdRebar.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdRebar.Size = New System.Drawing.Size(647, 434)
        Me.grdRebar.StyleInfo = resources.GetString("grdRebar.StyleInfo")
        Me.grdRebar.TabIndex = 9
        Me.grdRebar.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdRebar.TreeColor = System.Drawing.Color.DarkGray
        '
        'chkRoomInfoFenceLengthHeight
        '
        Me.chkRoomInfoFenceLengthHeight.AutoSize = True
        Me.chkRoomInfoFenceLengthHeight.Location = New System.Drawing.Point(134, 93)
        Me.chkRoomInfoFenceLengthHeight.Name = "chkRoomInfoFenceLengthHeight"
        Me.chkRoomInfoFenceLengthHeight.Size = New System.Drawing.Size(88, 16)
        Me.chkRoomInfoFenceLengthHeight.TabIndex = 52
        Me.chkRoomInfoFenceLengthHeight.Text = "9.둘레*높이"
        Me.chkRoomInfoFenceLengthHeight.UseVisualStyleBackColor = True
        '
        'chkRoomInfoAreaHeight
        '
        Me.chkRoomInfoAreaHeight.AutoSize = True
        Me.chkRoomInfoAreaHeight.Location = New System.Drawing.Point(134, 71)
        Me.chkRoomInfoAreaHeight.Name = "chkRoomInfoAreaHeight"
        Me.chkRoomInfoAreaHeight.Size = New System.Drawing.Size(88, 16)
        Me.chkRoomInfoAreaHeight.TabIndex = 51
        Me.chkRoomInfoAreaHeight.Text = "8.면적*높이"
        Me.chkRoomInfoAreaHeight.UseVisualStyleBackColor = True
        '
        'frmConfig
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(692, 561)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.tc)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmConfig"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "QA 환경"
        Me.tpPerPyungCodeRange.ResumeLayout(False)
        CType(Me.grdPerPyung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpSprinkler.ResumeLayout(False)
        Me.tpSprinkler.PerformLayout()
        CType(Me.grdSprinkler, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpConstructSum.ResumeLayout(False)
        Me.tpConstructSum.PerformLayout()
        Me.tpQtySum.ResumeLayout(False)
        CType(Me.grdQtySum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpNormal1.ResumeLayout(False)
        Me.tpNormal1.PerformLayout()
        Me.gbChamferRadius.ResumeLayout(False)
        Me.gbChamferRadius.PerformLayout()
        Me.gbDuplicate.ResumeLayout(False)
        Me.gbDuplicate.PerformLayout()
        Me.gbBlockStartNumber.ResumeLayout(False)
        Me.gbBlockStartNumber.PerformLayout()
        Me.gbCmdToolExcelExport2.ResumeLayout(False)
        Me.gbCmdToolExcelExport2.PerformLayout()
        Me.gbCmdToolExcelExport1.ResumeLayout(False)
        Me.gbCmdToolExcelExport1.PerformLayout()
        Me.gbRoomInfo.ResumeLayout(False)
        Me.gbRoomInfo.PerformLayout()
        Me.gbCmdToolExclude.ResumeLayout(False)
        Me.gbCmdToolExclude.PerformLayout()
        Me.gbSanBlock.ResumeLayout(False)
        Me.gbSanBlock.PerformLayout()
        Me.gbSanDicEditOption.ResumeLayout(False)
        Me.gbSanDicEditOption.PerformLayout()
        Me.gbPillarDrawVars.ResumeLayout(False)
        Me.gbPillarDrawVars.PerformLayout()
        Me.gbOffSetDistance.ResumeLayout(False)
        Me.gbOffSetDistance.PerformLayout()
        Me.gbRod.ResumeLayout(False)
        Me.gbRod.PerformLayout()
        Me.gbQA30Var.ResumeLayout(False)
        Me.gbQA30Var.PerformLayout()
        Me.tpFile.ResumeLayout(False)
        Me.tpFile.PerformLayout()
        Me.grbLXDeflect.ResumeLayout(False)
        Me.grbLXDeflect.PerformLayout()
        Me.gbWriteCopy.ResumeLayout(False)
        Me.gbWriteCopy.PerformLayout()
        Me.gbWindowSombol.ResumeLayout(False)
        Me.gbWindowSombol.PerformLayout()
        Me.gbSanBlock_Composition.ResumeLayout(False)
        Me.gbSanBlock_Composition.PerformLayout()
        Me.tc.ResumeLayout(False)
        Me.tbNormal2.ResumeLayout(False)
        Me.gbLineLengthMakeSort.ResumeLayout(False)
        Me.gbLineLengthMakeSort.PerformLayout()
        Me.tpRebar.ResumeLayout(False)
        Me.tpRebar.PerformLayout()
        CType(Me.grdRebar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
