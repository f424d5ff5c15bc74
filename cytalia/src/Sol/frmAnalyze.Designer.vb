Namespace Sol
Partial Class frmAnalyze
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAnalyze))
        Me.grdList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.ss = New System.Windows.Forms.StatusStrip()
        Me.tsSep = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsCell = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.tsBlock = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ms = New System.Windows.Forms.MenuStrip()
        Me.mnuTool = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_SelectOption = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTool_InputHeadTextOfNumberField = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_SetEntryNumberFieldAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_SetEntryNumberFieldSelection = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTool_SetValueByTextAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_SetValueByTextSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_AddKindFieldAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTool_AddKindFieldSelection = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExcel_ExportAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExcel_ExportSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExcel_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExcel_ExportPartFieldAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExcel_ExportPartFieldSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExtensionField = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExtensionField_Add = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExtensionField_AddAtoK = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExtensionField_AddUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExtensionField_AddNameSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExtensionField_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExtensionField_EditAllApply = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExtensionField_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExtensionField_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExtensionField_Sep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExtensionField_PasteCostSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTable = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTableKCNSUVTAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTableKCNSUVTSelect = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrSelectItem = New System.Windows.Forms.Timer(Me.components)
        Me.plGrid = New System.Windows.Forms.Panel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnChange = New System.Windows.Forms.Button()
        Me.grdFrame = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_ReCode = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.grdList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ss.SuspendLayout()
        Me.ms.SuspendLayout()
        Me.plGrid.SuspendLayout()
        CType(Me.grdFrame, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdList
        '
        Me.grdList.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdList.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdList.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdList.Cols = 0
        Me.grdList.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdList.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdList.EditOptions = CType(95, C1.Win.C1FlexGrid.EditFlags)
        Me.grdList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdList.FixedCols = 0
        Me.grdList.FixedRows = 0
        Me.grdList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdList.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdList.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdList.Location = New System.Drawing.Point(0, 24)
        Me.grdList.Name = "grdList"
        Me.grdList.NodeClosedPicture = Nothing
        Me.grdList.NodeOpenPicture = Nothing
        Me.grdList.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdList.OutlineCol = -1
        Me.grdList.Rows = 0
        Me.grdList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdList.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdList.Size = New System.Drawing.Size(488, 295)
        Me.grdList.StyleInfo = resources.GetString("grdList.StyleInfo")
        Me.grdList.TabIndex = 4
        Me.grdList.Tree.Indent = 22
        Me.grdList.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdList.TreeColor = System.Drawing.Color.DarkGray
        '
        'ss
        '
        Me.ss.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSep, Me.tsStatus, Me.tsCell, Me.tsProgress, Me.tsBlock})
        Me.ss.Location = New System.Drawing.Point(0, 319)
        Me.ss.Name = "ss"
        Me.ss.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.ss.Size = New System.Drawing.Size(488, 22)
        Me.ss.TabIndex = 43
        Me.ss.Text = "StatusStrip1"
        '
        'tsSep
        '
        Me.tsSep.AutoSize = False
        Me.tsSep.Name = "tsSep"
        Me.tsSep.Size = New System.Drawing.Size(5, 17)
        '
        'tsStatus
        '
        Me.tsStatus.AutoSize = False
        Me.tsStatus.Name = "tsStatus"
        Me.tsStatus.Size = New System.Drawing.Size(300, 17)
        Me.tsStatus.Text = "완료!"
        Me.tsStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsCell
        '
        Me.tsCell.AutoSize = False
        Me.tsCell.Name = "tsCell"
        Me.tsCell.Size = New System.Drawing.Size(120, 17)
        Me.tsCell.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tsProgress
        '
        Me.tsProgress.AutoSize = False
        Me.tsProgress.Name = "tsProgress"
        Me.tsProgress.Size = New System.Drawing.Size(100, 16)
        Me.tsProgress.Visible = False
        '
        'tsBlock
        '
        Me.tsBlock.AutoSize = False
        Me.tsBlock.Name = "tsBlock"
        Me.tsBlock.Size = New System.Drawing.Size(130, 17)
        Me.tsBlock.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ms
        '
        Me.ms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEdit, Me.mnuTool, Me.mnuExcel, Me.mnuExtensionField, Me.mnuTable})
        Me.ms.Location = New System.Drawing.Point(0, 0)
        Me.ms.Name = "ms"
        Me.ms.Size = New System.Drawing.Size(488, 24)
        Me.ms.TabIndex = 47
        Me.ms.Text = "MenuStrip1"
        '
        'mnuTool
        '
        Me.mnuTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTool_SelectOption, Me.mnuTool_Sep1, Me.mnuTool_InputHeadTextOfNumberField, Me.mnuTool_SetEntryNumberFieldAll, Me.mnuTool_SetEntryNumberFieldSelection, Me.mnuTool_Sep2, Me.mnuTool_SetValueByTextAll, Me.mnuTool_SetValueByTextSelect, Me.mnuTool_AddKindFieldAll, Me.mnuTool_AddKindFieldSelection})
        Me.mnuTool.Name = "mnuTool"
        Me.mnuTool.Size = New System.Drawing.Size(57, 20)
        Me.mnuTool.Text = "도구(&T)"
        '
        'mnuTool_SelectOption
        '
        Me.mnuTool_SelectOption.Name = "mnuTool_SelectOption"
        Me.mnuTool_SelectOption.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.mnuTool_SelectOption.Size = New System.Drawing.Size(250, 22)
        Me.mnuTool_SelectOption.Text = "선택 옵션(&O)"
        '
        'mnuTool_Sep1
        '
        Me.mnuTool_Sep1.Name = "mnuTool_Sep1"
        Me.mnuTool_Sep1.Size = New System.Drawing.Size(247, 6)
        '
        'mnuTool_InputHeadTextOfNumberField
        '
        Me.mnuTool_InputHeadTextOfNumberField.Name = "mnuTool_InputHeadTextOfNumberField"
        Me.mnuTool_InputHeadTextOfNumberField.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuTool_InputHeadTextOfNumberField.Size = New System.Drawing.Size(250, 22)
        Me.mnuTool_InputHeadTextOfNumberField.Text = "번호 필드 앞 문자 입력(선택)"
        '
        'mnuTool_SetEntryNumberFieldAll
        '
        Me.mnuTool_SetEntryNumberFieldAll.Name = "mnuTool_SetEntryNumberFieldAll"
        Me.mnuTool_SetEntryNumberFieldAll.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.mnuTool_SetEntryNumberFieldAll.Size = New System.Drawing.Size(250, 22)
        Me.mnuTool_SetEntryNumberFieldAll.Text = "번호 필드 엔트리 넣기(전체)"
        '
        'mnuTool_SetEntryNumberFieldSelection
        '
        Me.mnuTool_SetEntryNumberFieldSelection.Name = "mnuTool_SetEntryNumberFieldSelection"
        Me.mnuTool_SetEntryNumberFieldSelection.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.mnuTool_SetEntryNumberFieldSelection.Size = New System.Drawing.Size(250, 22)
        Me.mnuTool_SetEntryNumberFieldSelection.Text = "번호 필드 엔트리 넣기(선택)"
        '
        'mnuTool_Sep2
        '
        Me.mnuTool_Sep2.Name = "mnuTool_Sep2"
        Me.mnuTool_Sep2.Size = New System.Drawing.Size(247, 6)
        '
        'mnuTool_SetValueByTextAll
        '
        Me.mnuTool_SetValueByTextAll.Name = "mnuTool_SetValueByTextAll"
        Me.mnuTool_SetValueByTextAll.Size = New System.Drawing.Size(250, 22)
        Me.mnuTool_SetValueByTextAll.Text = "문자를 VALUE에 넣기(전체)"
        '
        'mnuTool_SetValueByTextSelect
        '
        Me.mnuTool_SetValueByTextSelect.Name = "mnuTool_SetValueByTextSelect"
        Me.mnuTool_SetValueByTextSelect.Size = New System.Drawing.Size(250, 22)
        Me.mnuTool_SetValueByTextSelect.Text = "문자를 VALUE에 넣기(선택)"
        '
        'mnuTool_AddKindFieldAll
        '
        Me.mnuTool_AddKindFieldAll.Name = "mnuTool_AddKindFieldAll"
        Me.mnuTool_AddKindFieldAll.Size = New System.Drawing.Size(250, 22)
        Me.mnuTool_AddKindFieldAll.Text = "공종 필드 넣기(전체)"
        '
        'mnuTool_AddKindFieldSelection
        '
        Me.mnuTool_AddKindFieldSelection.Name = "mnuTool_AddKindFieldSelection"
        Me.mnuTool_AddKindFieldSelection.Size = New System.Drawing.Size(250, 22)
        Me.mnuTool_AddKindFieldSelection.Text = "공종 필드 넣기(선택)"
        '
        'mnuExcel
        '
        Me.mnuExcel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExcel_ExportAll, Me.mnuExcel_ExportSelected, Me.mnuExcel_Sep1, Me.mnuExcel_ExportPartFieldAll, Me.mnuExcel_ExportPartFieldSelect})
        Me.mnuExcel.Name = "mnuExcel"
        Me.mnuExcel.Size = New System.Drawing.Size(57, 20)
        Me.mnuExcel.Text = "엑셀(&E)"
        '
        'mnuExcel_ExportAll
        '
        Me.mnuExcel_ExportAll.Name = "mnuExcel_ExportAll"
        Me.mnuExcel_ExportAll.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.mnuExcel_ExportAll.Size = New System.Drawing.Size(378, 22)
        Me.mnuExcel_ExportAll.Text = "내보내기 - 전체"
        '
        'mnuExcel_ExportSelected
        '
        Me.mnuExcel_ExportSelected.Name = "mnuExcel_ExportSelected"
        Me.mnuExcel_ExportSelected.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.mnuExcel_ExportSelected.Size = New System.Drawing.Size(378, 22)
        Me.mnuExcel_ExportSelected.Text = "내보내기 - 선택"
        '
        'mnuExcel_Sep1
        '
        Me.mnuExcel_Sep1.Name = "mnuExcel_Sep1"
        Me.mnuExcel_Sep1.Size = New System.Drawing.Size(375, 6)
        '
        'mnuExcel_ExportPartFieldAll
        '
        Me.mnuExcel_ExportPartFieldAll.Name = "mnuExcel_ExportPartFieldAll"
        Me.mnuExcel_ExportPartFieldAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F3), System.Windows.Forms.Keys)
        Me.mnuExcel_ExportPartFieldAll.Size = New System.Drawing.Size(378, 22)
        Me.mnuExcel_ExportPartFieldAll.Text = "내보내기(레이어/길이/면적/두께/엔트리) - 전체"
        '
        'mnuExcel_ExportPartFieldSelect
        '
        Me.mnuExcel_ExportPartFieldSelect.Name = "mnuExcel_ExportPartFieldSelect"
        Me.mnuExcel_ExportPartFieldSelect.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.mnuExcel_ExportPartFieldSelect.Size = New System.Drawing.Size(378, 22)
        Me.mnuExcel_ExportPartFieldSelect.Text = "내보내기(레이어/길이/면적/두께/엔트리) - 선택"
        '
        'mnuExtensionField
        '
        Me.mnuExtensionField.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExtensionField_Add, Me.mnuExtensionField_AddAtoK, Me.mnuExtensionField_AddUp, Me.mnuExtensionField_AddNameSet, Me.mnuExtensionField_Sep1, Me.mnuExtensionField_EditAllApply, Me.mnuExtensionField_Sep2, Me.mnuExtensionField_Delete, Me.mnuExtensionField_Sep3, Me.mnuExtensionField_PasteCostSet})
        Me.mnuExtensionField.Name = "mnuExtensionField"
        Me.mnuExtensionField.Size = New System.Drawing.Size(87, 20)
        Me.mnuExtensionField.Text = "변수 필드(&V)"
        '
        'mnuExtensionField_Add
        '
        Me.mnuExtensionField_Add.Name = "mnuExtensionField_Add"
        Me.mnuExtensionField_Add.Size = New System.Drawing.Size(319, 22)
        Me.mnuExtensionField_Add.Text = "추가(&A)"
        '
        'mnuExtensionField_AddAtoK
        '
        Me.mnuExtensionField_AddAtoK.Name = "mnuExtensionField_AddAtoK"
        Me.mnuExtensionField_AddAtoK.Size = New System.Drawing.Size(319, 22)
        Me.mnuExtensionField_AddAtoK.Text = "추가 A~K(&K)"
        '
        'mnuExtensionField_AddUp
        '
        Me.mnuExtensionField_AddUp.Name = "mnuExtensionField_AddUp"
        Me.mnuExtensionField_AddUp.Size = New System.Drawing.Size(319, 22)
        Me.mnuExtensionField_AddUp.Text = "추가 입상(&U)"
        '
        'mnuExtensionField_AddNameSet
        '
        Me.mnuExtensionField_AddNameSet.Name = "mnuExtensionField_AddNameSet"
        Me.mnuExtensionField_AddNameSet.Size = New System.Drawing.Size(319, 22)
        Me.mnuExtensionField_AddNameSet.Text = "추가 공종/CODE/NAME/SIZE/UNIT/VALUE(&N)"
        '
        'mnuExtensionField_Sep1
        '
        Me.mnuExtensionField_Sep1.Name = "mnuExtensionField_Sep1"
        Me.mnuExtensionField_Sep1.Size = New System.Drawing.Size(316, 6)
        '
        'mnuExtensionField_EditAllApply
        '
        Me.mnuExtensionField_EditAllApply.Name = "mnuExtensionField_EditAllApply"
        Me.mnuExtensionField_EditAllApply.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuExtensionField_EditAllApply.Size = New System.Drawing.Size(319, 22)
        Me.mnuExtensionField_EditAllApply.Text = "선택행 추가 변수값을 전체 적용"
        '
        'mnuExtensionField_Sep2
        '
        Me.mnuExtensionField_Sep2.Name = "mnuExtensionField_Sep2"
        Me.mnuExtensionField_Sep2.Size = New System.Drawing.Size(316, 6)
        '
        'mnuExtensionField_Delete
        '
        Me.mnuExtensionField_Delete.Name = "mnuExtensionField_Delete"
        Me.mnuExtensionField_Delete.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuExtensionField_Delete.Size = New System.Drawing.Size(319, 22)
        Me.mnuExtensionField_Delete.Text = "삭제(&D)"
        '
        'mnuExtensionField_Sep3
        '
        Me.mnuExtensionField_Sep3.Name = "mnuExtensionField_Sep3"
        Me.mnuExtensionField_Sep3.Size = New System.Drawing.Size(316, 6)
        '
        'mnuExtensionField_PasteCostSet
        '
        Me.mnuExtensionField_PasteCostSet.Name = "mnuExtensionField_PasteCostSet"
        Me.mnuExtensionField_PasteCostSet.Size = New System.Drawing.Size(319, 22)
        Me.mnuExtensionField_PasteCostSet.Text = "붙이기 공종/CODE/NAME/SIZE/UNIT(&N)"
        '
        'mnuTable
        '
        Me.mnuTable.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTableKCNSUVTAll, Me.mnuTableKCNSUVTSelect})
        Me.mnuTable.Name = "mnuTable"
        Me.mnuTable.Size = New System.Drawing.Size(45, 20)
        Me.mnuTable.Text = "표(&T)"
        '
        'mnuTableKCNSUVTAll
        '
        Me.mnuTableKCNSUVTAll.Name = "mnuTableKCNSUVTAll"
        Me.mnuTableKCNSUVTAll.Size = New System.Drawing.Size(392, 22)
        Me.mnuTableKCNSUVTAll.Text = "공종/CODE/NAME/SIZE/UNIT/VALUE/문자 내보내기 - 전체"
        '
        'mnuTableKCNSUVTSelect
        '
        Me.mnuTableKCNSUVTSelect.Name = "mnuTableKCNSUVTSelect"
        Me.mnuTableKCNSUVTSelect.Size = New System.Drawing.Size(392, 22)
        Me.mnuTableKCNSUVTSelect.Text = "공종/CODE/NAME/SIZE/UNIT/VALUE/문자 내보내기 - 선택"
        '
        'plGrid
        '
        Me.plGrid.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.plGrid.Controls.Add(Me.btnClose)
        Me.plGrid.Controls.Add(Me.btnChange)
        Me.plGrid.Controls.Add(Me.grdFrame)
        Me.plGrid.Location = New System.Drawing.Point(49, 102)
        Me.plGrid.Name = "plGrid"
        Me.plGrid.Size = New System.Drawing.Size(391, 136)
        Me.plGrid.TabIndex = 48
        Me.plGrid.Visible = False
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(99, 100)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(90, 23)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "닫기(Esc)"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnChange
        '
        Me.btnChange.Location = New System.Drawing.Point(3, 100)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(90, 23)
        Me.btnChange.TabIndex = 1
        Me.btnChange.Text = "교체(Enter)"
        Me.btnChange.UseVisualStyleBackColor = True
        '
        'grdFrame
        '
        Me.grdFrame.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdFrame.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.Light3D
        Me.grdFrame.ColumnInfo = "10,1,0,0,0,0,Columns:"
        Me.grdFrame.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExNone
        Me.grdFrame.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdFrame.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdFrame.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdFrame.Location = New System.Drawing.Point(16, 14)
        Me.grdFrame.Name = "SolGrid2"
        Me.grdFrame.NodeClosedPicture = Nothing
        Me.grdFrame.NodeOpenPicture = Nothing
        Me.grdFrame.OutlineCol = -1
        Me.grdFrame.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.grdFrame.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdFrame.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdFrame.Size = New System.Drawing.Size(208, 70)
        Me.grdFrame.StyleInfo = resources.GetString("SolGrid2.StyleInfo")
        Me.grdFrame.TabIndex = 0
        Me.grdFrame.TreeColor = System.Drawing.Color.DarkGray
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEdit_ReCode})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(57, 20)
        Me.mnuEdit.Text = "편집(&E)"
        '
        'mnuEdit_ReCode
        '
        Me.mnuEdit_ReCode.Name = "mnuEdit_ReCode"
        Me.mnuEdit_ReCode.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.mnuEdit_ReCode.Size = New System.Drawing.Size(204, 22)
        Me.mnuEdit_ReCode.Text = "다시 가져오기..."
        '
        'frmAnalyze
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(488, 341)
        Me.Controls.Add(Me.plGrid)
        Me.Controls.Add(Me.grdList)
        Me.Controls.Add(Me.ms)
        Me.Controls.Add(Me.ss)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "frmAnalyze"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "분석표"
        CType(Me.grdList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ss.ResumeLayout(False)
        Me.ss.PerformLayout()
        Me.ms.ResumeLayout(False)
        Me.ms.PerformLayout()
        Me.plGrid.ResumeLayout(False)
        CType(Me.grdFrame, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
