Namespace Sol
Partial Class frmVarDicShared
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVarDicShared))
        ms = New MenuStrip()
        mnuFile = New ToolStripMenuItem()
        mnuFile_Exit = New ToolStripMenuItem()
        mnuEdit = New ToolStripMenuItem()
        mnuEdit_NewClass = New ToolStripMenuItem()
        mnuEdit_NewList = New ToolStripMenuItem()
        mnuEdit_NewVar = New ToolStripMenuItem()
        mnuEdit_Sep1 = New ToolStripSeparator()
        mnuEdit_Find = New ToolStripMenuItem()
        mnuEdit_Sep2 = New ToolStripSeparator()
        mnuEdit_Replace = New ToolStripMenuItem()
        mnuEdit_Sep3 = New ToolStripSeparator()
        mnuEdit_Cut = New ToolStripMenuItem()
        mnuEdit_Copy = New ToolStripMenuItem()
        mnuEdit_Paste = New ToolStripMenuItem()
        mnuEdit_Sep4 = New ToolStripSeparator()
        mnuEdit_Del = New ToolStripMenuItem()
        mnuEdit_Sep5 = New ToolStripSeparator()
        mnuEdit_IsUseSort = New ToolStripMenuItem()
        spc = New SplitContainer()
        spc1 = New SplitContainer()
        grdClass = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        cmsClass = New ContextMenuStrip(components)
        cmsClass_NewClass = New ToolStripMenuItem()
        cmsClass_Sep1 = New ToolStripSeparator()
        cmsClass_Del = New ToolStripMenuItem()
        grdList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        cmsList = New ContextMenuStrip(components)
        cmsList_NewList = New ToolStripMenuItem()
        cmsList_Sep1 = New ToolStripSeparator()
        cmsList_Cut = New ToolStripMenuItem()
        cmsList_Copy = New ToolStripMenuItem()
        cmsList_Paste = New ToolStripMenuItem()
        cmsList_Sep2 = New ToolStripSeparator()
        cmsList_Del = New ToolStripMenuItem()
        grdVar = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        cmsVar = New ContextMenuStrip(components)
        cmsVar_NewItem = New ToolStripMenuItem()
        cmsVar_Sep1 = New ToolStripSeparator()
        cmsVar_Cut = New ToolStripMenuItem()
        cmsVar_Copy = New ToolStripMenuItem()
        cmsVar_Paste = New ToolStripMenuItem()
        cmsVar_Sep2 = New ToolStripSeparator()
        cmsVar_Del = New ToolStripMenuItem()
        ss = New StatusStrip()
        tsSep = New ToolStripStatusLabel()
        tsStatus = New ToolStripStatusLabel()
        tsProgress = New ToolStripProgressBar()
        tsCell = New ToolStripStatusLabel()
        tsBlock = New ToolStripStatusLabel()
        tsSu = New ToolStripStatusLabel()
        ms.SuspendLayout()
        spc.Panel1.SuspendLayout()
        spc.Panel2.SuspendLayout()
        spc.SuspendLayout()
        spc1.Panel1.SuspendLayout()
        spc1.Panel2.SuspendLayout()
        spc1.SuspendLayout()
        CType(grdClass, ComponentModel.ISupportInitialize).BeginInit()
        cmsClass.SuspendLayout()
        CType(grdList, ComponentModel.ISupportInitialize).BeginInit()
        cmsList.SuspendLayout()
        CType(grdVar, ComponentModel.ISupportInitialize).BeginInit()
        cmsVar.SuspendLayout()
        ss.SuspendLayout()
        SuspendLayout()
        ' 
        ' ms
        ' 
        ms.Items.AddRange(New ToolStripItem() {mnuFile, mnuEdit})
        ms.Location = New Point(0, 0)
        ms.Name = "ms"
        ms.Size = New Size(640, 24)
        ms.TabIndex = 38
        ms.Text = "MenuStrip1"
        ' 
        ' mnuFile
        ' 
        mnuFile.DropDownItems.AddRange(New ToolStripItem() {mnuFile_Exit})
        mnuFile.Name = "mnuFile"
        mnuFile.Size = New Size(57, 20)
        mnuFile.Text = "파일(&F)"
        ' 
        ' mnuFile_Exit
        ' 
        mnuFile_Exit.Name = "mnuFile_Exit"
        mnuFile_Exit.Size = New Size(113, 22)
        mnuFile_Exit.Text = "종료(&X)"
        ' 
        ' mnuEdit
        ' 
        mnuEdit.DropDownItems.AddRange(New ToolStripItem() {mnuEdit_NewClass, mnuEdit_NewList, mnuEdit_NewVar, mnuEdit_Sep1, mnuEdit_Find, mnuEdit_Sep2, mnuEdit_Replace, mnuEdit_Sep3, mnuEdit_Cut, mnuEdit_Copy, mnuEdit_Paste, mnuEdit_Sep4, mnuEdit_Del, mnuEdit_Sep5, mnuEdit_IsUseSort})
        mnuEdit.Name = "mnuEdit"
        mnuEdit.Size = New Size(57, 20)
        mnuEdit.Text = "편집(&E)"
        ' 
        ' mnuEdit_NewClass
        ' 
        mnuEdit_NewClass.Name = "mnuEdit_NewClass"
        mnuEdit_NewClass.ShortcutKeys = CType((Keys.Control Or Keys.Shift Or Keys.Insert), Keys)
        mnuEdit_NewClass.Size = New Size(221, 22)
        mnuEdit_NewClass.Text = "분류 생성"
        ' 
        ' mnuEdit_NewList
        ' 
        mnuEdit_NewList.Name = "mnuEdit_NewList"
        mnuEdit_NewList.ShortcutKeys = CType((Keys.Control Or Keys.Insert), Keys)
        mnuEdit_NewList.Size = New Size(221, 22)
        mnuEdit_NewList.Text = "목록 생성"
        ' 
        ' mnuEdit_NewVar
        ' 
        mnuEdit_NewVar.Name = "mnuEdit_NewVar"
        mnuEdit_NewVar.ShortcutKeys = Keys.Insert
        mnuEdit_NewVar.Size = New Size(221, 22)
        mnuEdit_NewVar.Text = "변수 생성"
        ' 
        ' mnuEdit_Sep1
        ' 
        mnuEdit_Sep1.Name = "mnuEdit_Sep1"
        mnuEdit_Sep1.Size = New Size(218, 6)
        ' 
        ' mnuEdit_Find
        ' 
        mnuEdit_Find.Name = "mnuEdit_Find"
        mnuEdit_Find.ShortcutKeys = CType((Keys.Control Or Keys.F), Keys)
        mnuEdit_Find.Size = New Size(221, 22)
        mnuEdit_Find.Text = "찾기(&F)..."
        ' 
        ' mnuEdit_Sep2
        ' 
        mnuEdit_Sep2.Name = "mnuEdit_Sep2"
        mnuEdit_Sep2.Size = New Size(218, 6)
        ' 
        ' mnuEdit_Replace
        ' 
        mnuEdit_Replace.Name = "mnuEdit_Replace"
        mnuEdit_Replace.ShortcutKeyDisplayString = ""
        mnuEdit_Replace.ShortcutKeys = CType((Keys.Control Or Keys.R), Keys)
        mnuEdit_Replace.Size = New Size(221, 22)
        mnuEdit_Replace.Text = "문자열 바꾸기(&R)..."
        ' 
        ' mnuEdit_Sep3
        ' 
        mnuEdit_Sep3.Name = "mnuEdit_Sep3"
        mnuEdit_Sep3.Size = New Size(218, 6)
        ' 
        ' mnuEdit_Cut
        ' 
        mnuEdit_Cut.Name = "mnuEdit_Cut"
        mnuEdit_Cut.ShortcutKeys = CType((Keys.Control Or Keys.X), Keys)
        mnuEdit_Cut.Size = New Size(221, 22)
        mnuEdit_Cut.Text = "잘라내기"
        ' 
        ' mnuEdit_Copy
        ' 
        mnuEdit_Copy.Name = "mnuEdit_Copy"
        mnuEdit_Copy.ShortcutKeys = CType((Keys.Control Or Keys.C), Keys)
        mnuEdit_Copy.Size = New Size(221, 22)
        mnuEdit_Copy.Text = "복사"
        ' 
        ' mnuEdit_Paste
        ' 
        mnuEdit_Paste.Name = "mnuEdit_Paste"
        mnuEdit_Paste.ShortcutKeys = CType((Keys.Control Or Keys.V), Keys)
        mnuEdit_Paste.Size = New Size(221, 22)
        mnuEdit_Paste.Text = "붙이기"
        ' 
        ' mnuEdit_Sep4
        ' 
        mnuEdit_Sep4.Name = "mnuEdit_Sep4"
        mnuEdit_Sep4.Size = New Size(218, 6)
        ' 
        ' mnuEdit_Del
        ' 
        mnuEdit_Del.Name = "mnuEdit_Del"
        mnuEdit_Del.ShortcutKeys = Keys.Delete
        mnuEdit_Del.Size = New Size(221, 22)
        mnuEdit_Del.Text = "삭제(&D)..."
        ' 
        ' mnuEdit_Sep5
        ' 
        mnuEdit_Sep5.Name = "mnuEdit_Sep5"
        mnuEdit_Sep5.Size = New Size(218, 6)
        ' 
        ' mnuEdit_IsUseSort
        ' 
        mnuEdit_IsUseSort.Name = "mnuEdit_IsUseSort"
        mnuEdit_IsUseSort.ShortcutKeys = CType((Keys.Control Or Keys.Q), Keys)
        mnuEdit_IsUseSort.Size = New Size(221, 22)
        mnuEdit_IsUseSort.Text = "헤더클릭 정렬 사용"
        ' 
        ' spc
        ' 
        spc.Dock = DockStyle.Fill
        spc.FixedPanel = FixedPanel.Panel1
        spc.Location = New Point(0, 24)
        spc.Name = "spc"
        ' 
        ' spc.Panel1
        ' 
        spc.Panel1.Controls.Add(spc1)
        ' 
        ' spc.Panel2
        ' 
        spc.Panel2.Controls.Add(grdVar)
        spc.Size = New Size(640, 338)
        spc.SplitterDistance = 289
        spc.SplitterWidth = 3
        spc.TabIndex = 41
        spc.TabStop = False
        ' 
        ' spc1
        ' 
        spc1.Dock = DockStyle.Fill
        spc1.FixedPanel = FixedPanel.Panel1
        spc1.Location = New Point(0, 0)
        spc1.Name = "spc1"
        ' 
        ' spc1.Panel1
        ' 
        spc1.Panel1.Controls.Add(grdClass)
        ' 
        ' spc1.Panel2
        ' 
        spc1.Panel2.Controls.Add(grdList)
        spc1.Size = New Size(289, 338)
        spc1.SplitterDistance = 125
        spc1.SplitterWidth = 3
        spc1.TabIndex = 4
        spc1.TabStop = False
        ' 
        ' grdClass
        ' 
        grdClass.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        grdClass.BackColorBkg = SystemColors.Window
        grdClass.BackColorFixed = Color.Goldenrod
        grdClass.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        grdClass.Cols = 0
        grdClass.ColumnInfo = "0,0,0,0,0,0,Columns:"
        grdClass.ContextMenuStrip = cmsClass
        grdClass.Dock = DockStyle.Fill
        grdClass.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        grdClass.EditOptions = C1.Win.C1FlexGrid.EditFlags.AutoSearch Or C1.Win.C1FlexGrid.EditFlags.CycleOnDoubleClick Or C1.Win.C1FlexGrid.EditFlags.MultiCheck Or C1.Win.C1FlexGrid.EditFlags.UseMnemonic Or C1.Win.C1FlexGrid.EditFlags.ExitOnLeftRightKeys Or CType(64, C1.Win.C1FlexGrid.EditFlags)
        grdClass.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        grdClass.FixedCols = 0
        grdClass.FixedRows = 0
        grdClass.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        grdClass.Font = New Font("굴림체", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(129))
        grdClass.GridColorFixed = SystemColors.ControlDark
        grdClass.Location = New Point(0, 0)
        grdClass.Name = "grdClass"
        grdClass.NodeClosedPicture = Nothing
        grdClass.NodeOpenPicture = Nothing
        grdClass.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        grdClass.OutlineCol = -1
        grdClass.Rows = 0
        grdClass.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        grdClass.SheetBorder = SystemColors.Window
        grdClass.Size = New Size(125, 338)
        grdClass.StyleInfo = resources.GetString("grdClass.StyleInfo")
        grdClass.TabIndex = 0
        grdClass.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        grdClass.TreeColor = Color.DarkGray
        ' 
        ' cmsClass
        ' 
        cmsClass.Items.AddRange(New ToolStripItem() {cmsClass_NewClass, cmsClass_Sep1, cmsClass_Del})
        cmsClass.Name = "cmsList"
        cmsClass.Size = New Size(218, 54)
        ' 
        ' cmsClass_NewClass
        ' 
        cmsClass_NewClass.Name = "cmsClass_NewClass"
        cmsClass_NewClass.ShortcutKeys = CType((Keys.Control Or Keys.Shift Or Keys.Insert), Keys)
        cmsClass_NewClass.Size = New Size(217, 22)
        cmsClass_NewClass.Text = "분류 생성"
        ' 
        ' cmsClass_Sep1
        ' 
        cmsClass_Sep1.Name = "cmsClass_Sep1"
        cmsClass_Sep1.Size = New Size(214, 6)
        ' 
        ' cmsClass_Del
        ' 
        cmsClass_Del.Name = "cmsClass_Del"
        cmsClass_Del.ShortcutKeys = Keys.Delete
        cmsClass_Del.Size = New Size(217, 22)
        cmsClass_Del.Text = "선택한 분류 삭제(&D)..."
        ' 
        ' grdList
        ' 
        grdList.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        grdList.BackColorBkg = SystemColors.Window
        grdList.BackColorFixed = Color.Gold
        grdList.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        grdList.Cols = 0
        grdList.ColumnInfo = "0,0,0,0,0,0,Columns:"
        grdList.ContextMenuStrip = cmsList
        grdList.Dock = DockStyle.Fill
        grdList.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        grdList.EditOptions = C1.Win.C1FlexGrid.EditFlags.AutoSearch Or C1.Win.C1FlexGrid.EditFlags.CycleOnDoubleClick Or C1.Win.C1FlexGrid.EditFlags.MultiCheck Or C1.Win.C1FlexGrid.EditFlags.UseMnemonic Or C1.Win.C1FlexGrid.EditFlags.ExitOnLeftRightKeys Or CType(64, C1.Win.C1FlexGrid.EditFlags)
        grdList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        grdList.FixedCols = 0
        grdList.FixedRows = 0
        grdList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        grdList.Font = New Font("굴림체", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(129))
        grdList.GridColorFixed = SystemColors.ControlDark
        grdList.Location = New Point(0, 0)
        grdList.Name = "grdList"
        grdList.NodeClosedPicture = Nothing
        grdList.NodeOpenPicture = Nothing
        grdList.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        grdList.OutlineCol = -1
        grdList.Rows = 0
        grdList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        grdList.SheetBorder = SystemColors.Window
        grdList.Size = New Size(161, 338)
        grdList.StyleInfo = resources.GetString("grdList.StyleInfo")
        grdList.TabIndex = 2
        grdList.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        grdList.TreeColor = Color.DarkGray
        ' 
        ' cmsList
        ' 
        cmsList.Items.AddRange(New ToolStripItem() {cmsList_NewList, cmsList_Sep1, cmsList_Cut, cmsList_Copy, cmsList_Paste, cmsList_Sep2, cmsList_Del})
        cmsList.Name = "cmsList"
        cmsList.Size = New Size(218, 126)
        ' 
        ' cmsList_NewList
        ' 
        cmsList_NewList.Name = "cmsList_NewList"
        cmsList_NewList.ShortcutKeys = CType((Keys.Control Or Keys.Insert), Keys)
        cmsList_NewList.Size = New Size(217, 22)
        cmsList_NewList.Text = "목록 생성"
        ' 
        ' cmsList_Sep1
        ' 
        cmsList_Sep1.Name = "cmsList_Sep1"
        cmsList_Sep1.Size = New Size(214, 6)
        ' 
        ' cmsList_Cut
        ' 
        cmsList_Cut.Name = "cmsList_Cut"
        cmsList_Cut.ShortcutKeys = CType((Keys.Control Or Keys.X), Keys)
        cmsList_Cut.Size = New Size(217, 22)
        cmsList_Cut.Text = "목록 잘라내기"
        ' 
        ' cmsList_Copy
        ' 
        cmsList_Copy.Name = "cmsList_Copy"
        cmsList_Copy.ShortcutKeys = CType((Keys.Control Or Keys.C), Keys)
        cmsList_Copy.Size = New Size(217, 22)
        cmsList_Copy.Text = "목록 복사"
        ' 
        ' cmsList_Paste
        ' 
        cmsList_Paste.Name = "cmsList_Paste"
        cmsList_Paste.ShortcutKeys = CType((Keys.Control Or Keys.V), Keys)
        cmsList_Paste.Size = New Size(217, 22)
        cmsList_Paste.Text = "목록 붙이기"
        ' 
        ' cmsList_Sep2
        ' 
        cmsList_Sep2.Name = "cmsList_Sep2"
        cmsList_Sep2.Size = New Size(214, 6)
        ' 
        ' cmsList_Del
        ' 
        cmsList_Del.Name = "cmsList_Del"
        cmsList_Del.ShortcutKeys = Keys.Delete
        cmsList_Del.Size = New Size(217, 22)
        cmsList_Del.Text = "선택한 목록 삭제(&D)..."
        ' 
        ' grdVar
        ' 
        grdVar.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        grdVar.BackColorBkg = SystemColors.Window
        grdVar.BackColorFixed = Color.Khaki
        grdVar.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        grdVar.Cols = 0
        grdVar.ColumnInfo = "0,0,0,0,0,0,Columns:"
        grdVar.ContextMenuStrip = cmsVar
        grdVar.Dock = DockStyle.Fill
        grdVar.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        grdVar.EditOptions = C1.Win.C1FlexGrid.EditFlags.AutoSearch Or C1.Win.C1FlexGrid.EditFlags.CycleOnDoubleClick Or C1.Win.C1FlexGrid.EditFlags.MultiCheck Or C1.Win.C1FlexGrid.EditFlags.UseMnemonic Or C1.Win.C1FlexGrid.EditFlags.ExitOnLeftRightKeys Or CType(64, C1.Win.C1FlexGrid.EditFlags)
        grdVar.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        grdVar.FixedCols = 0
        grdVar.FixedRows = 0
        grdVar.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        grdVar.Font = New Font("굴림체", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(129))
        grdVar.GridColorFixed = SystemColors.ControlDark
        grdVar.Location = New Point(0, 0)
        grdVar.Name = "grdVar"
        grdVar.NodeClosedPicture = Nothing
        grdVar.NodeOpenPicture = Nothing
        grdVar.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        grdVar.OutlineCol = -1
        grdVar.Rows = 0
        grdVar.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        grdVar.SheetBorder = SystemColors.Window
        grdVar.Size = New Size(348, 338)
        grdVar.StyleInfo = resources.GetString("grdVar.StyleInfo")
        grdVar.TabIndex = 1
        grdVar.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        grdVar.TreeColor = Color.DarkGray
        ' 
        ' cmsVar
        ' 
        cmsVar.Items.AddRange(New ToolStripItem() {cmsVar_NewItem, cmsVar_Sep1, cmsVar_Cut, cmsVar_Copy, cmsVar_Paste, cmsVar_Sep2, cmsVar_Del})
        cmsVar.Name = "cmsList"
        cmsVar.Size = New Size(192, 126)
        ' 
        ' cmsVar_NewItem
        ' 
        cmsVar_NewItem.Name = "cmsVar_NewItem"
        cmsVar_NewItem.ShortcutKeys = Keys.Insert
        cmsVar_NewItem.Size = New Size(191, 22)
        cmsVar_NewItem.Text = "변수 생성"
        ' 
        ' cmsVar_Sep1
        ' 
        cmsVar_Sep1.Name = "cmsVar_Sep1"
        cmsVar_Sep1.Size = New Size(188, 6)
        ' 
        ' cmsVar_Cut
        ' 
        cmsVar_Cut.Name = "cmsVar_Cut"
        cmsVar_Cut.ShortcutKeys = CType((Keys.Control Or Keys.X), Keys)
        cmsVar_Cut.Size = New Size(191, 22)
        cmsVar_Cut.Text = "변수 잘라내기"
        ' 
        ' cmsVar_Copy
        ' 
        cmsVar_Copy.Name = "cmsVar_Copy"
        cmsVar_Copy.ShortcutKeys = CType((Keys.Control Or Keys.C), Keys)
        cmsVar_Copy.Size = New Size(191, 22)
        cmsVar_Copy.Text = "변수 복사"
        ' 
        ' cmsVar_Paste
        ' 
        cmsVar_Paste.Name = "cmsVar_Paste"
        cmsVar_Paste.ShortcutKeys = CType((Keys.Control Or Keys.V), Keys)
        cmsVar_Paste.Size = New Size(191, 22)
        cmsVar_Paste.Text = "변수 붙이기"
        ' 
        ' cmsVar_Sep2
        ' 
        cmsVar_Sep2.Name = "cmsVar_Sep2"
        cmsVar_Sep2.Size = New Size(188, 6)
        ' 
        ' cmsVar_Del
        ' 
        cmsVar_Del.Name = "cmsVar_Del"
        cmsVar_Del.ShortcutKeys = Keys.Delete
        cmsVar_Del.Size = New Size(191, 22)
        cmsVar_Del.Text = "변수 삭제(&D)..."
        ' 
        ' ss
        ' 
        ss.Items.AddRange(New ToolStripItem() {tsSep, tsStatus, tsProgress, tsCell, tsBlock, tsSu})
        ss.Location = New Point(0, 362)
        ss.Name = "ss"
        ss.RenderMode = ToolStripRenderMode.ManagerRenderMode
        ss.Size = New Size(640, 22)
        ss.TabIndex = 42
        ss.Text = "StatusStrip1"
        ' 
        ' tsSep
        ' 
        tsSep.AutoSize = False
        tsSep.Name = "tsSep"
        tsSep.Size = New Size(5, 17)
        ' 
        ' tsStatus
        ' 
        tsStatus.AutoSize = False
        tsStatus.Name = "tsStatus"
        tsStatus.Size = New Size(300, 17)
        tsStatus.Text = "완료!"
        tsStatus.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' tsProgress
        ' 
        tsProgress.AutoSize = False
        tsProgress.Name = "tsProgress"
        tsProgress.Size = New Size(100, 16)
        tsProgress.Visible = False
        ' 
        ' tsCell
        ' 
        tsCell.AutoSize = False
        tsCell.Name = "tsCell"
        tsCell.Size = New Size(120, 17)
        tsCell.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' tsBlock
        ' 
        tsBlock.AutoSize = False
        tsBlock.Name = "tsBlock"
        tsBlock.Size = New Size(130, 17)
        tsBlock.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' tsSu
        ' 
        tsSu.ForeColor = Color.Blue
        tsSu.Name = "tsSu"
        tsSu.Size = New Size(34, 17)
        tsSu.Text = "수량:"
        tsSu.TextAlign = ContentAlignment.MiddleLeft
        tsSu.Visible = False
        ' 
        ' frmVarDicShared
        ' 
        AutoScaleDimensions = New SizeF(7F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(640, 384)
        Controls.Add(spc)
        Controls.Add(ss)
        Controls.Add(ms)
        MinimizeBox = False
        Name = "frmVarDicShared"
        StartPosition = FormStartPosition.Manual
        Text = "공용 변수사전"
        ms.ResumeLayout(False)
        ms.PerformLayout()
        spc.Panel1.ResumeLayout(False)
        spc.Panel2.ResumeLayout(False)
        spc.ResumeLayout(False)
        spc1.Panel1.ResumeLayout(False)
        spc1.Panel2.ResumeLayout(False)
        spc1.ResumeLayout(False)
        CType(grdClass, ComponentModel.ISupportInitialize).EndInit()
        cmsClass.ResumeLayout(False)
        CType(grdList, ComponentModel.ISupportInitialize).EndInit()
        cmsList.ResumeLayout(False)
        CType(grdVar, ComponentModel.ISupportInitialize).EndInit()
        cmsVar.ResumeLayout(False)
        ss.ResumeLayout(False)
        ss.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub

End Class
End Namespace
