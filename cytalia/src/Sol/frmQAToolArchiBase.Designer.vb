Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQAToolArchiBase
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows Form 디자이너에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form 디자이너에 필요합니다.
    '수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQAToolArchiBase))
        Me.grdList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.ss = New System.Windows.Forms.StatusStrip()
        Me.tsSep = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.tsCell = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsBlock = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ts = New System.Windows.Forms.ToolStrip()
        Me.tscWorkArea = New System.Windows.Forms.ToolStripComboBox()
        Me.tsSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbRunAndClose = New System.Windows.Forms.ToolStripButton()
        Me.tsSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbRun = New System.Windows.Forms.ToolStripButton()
        Me.tsSep3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ms = New System.Windows.Forms.MenuStrip()
        Me.mnuCommand = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRunAndClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRun = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_NewVar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit_DeleteVar = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Sep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEdit_MakeVarValue = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOption = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOption_SelectOption = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrSelectItem = New System.Windows.Forms.Timer(Me.components)
        Me.spc = New System.Windows.Forms.SplitContainer()
        Me.grdVar = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.lblVarDicFile = New System.Windows.Forms.Label()
        CType(Me.grdList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ss.SuspendLayout()
        Me.ts.SuspendLayout()
        Me.ms.SuspendLayout()
        Me.spc.Panel1.SuspendLayout()
        Me.spc.Panel2.SuspendLayout()
        Me.spc.SuspendLayout()
        CType(Me.grdVar, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.grdList.EditOptions = C1.Win.C1FlexGrid.EditFlags.EditDefault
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
        Me.grdList.Size = New System.Drawing.Size(169, 211)
        Me.grdList.StyleInfo = resources.GetString("grdList.StyleInfo")
        Me.grdList.TabIndex = 2
        Me.grdList.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdList.TreeColor = System.Drawing.Color.DarkGray
        '
        'ss
        '
        Me.ss.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSep, Me.tsStatus, Me.tsProgress, Me.tsCell, Me.tsBlock})
        Me.ss.Location = New System.Drawing.Point(0, 280)
        Me.ss.Name = "ss"
        Me.ss.RenderMode = System.Windows.Forms.ToolStripRenderMode.ManagerRenderMode
        Me.ss.Size = New System.Drawing.Size(460, 24)
        Me.ss.TabIndex = 44
        Me.ss.Text = "StatusStrip1"
        '
        'tsSep
        '
        Me.tsSep.AutoSize = False
        Me.tsSep.Name = "tsSep"
        Me.tsSep.Size = New System.Drawing.Size(5, 19)
        '
        'tsStatus
        '
        Me.tsStatus.AutoSize = False
        Me.tsStatus.Name = "tsStatus"
        Me.tsStatus.Size = New System.Drawing.Size(300, 19)
        Me.tsStatus.Text = "완료!"
        Me.tsStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsProgress
        '
        Me.tsProgress.AutoSize = False
        Me.tsProgress.Name = "tsProgress"
        Me.tsProgress.Size = New System.Drawing.Size(100, 18)
        Me.tsProgress.Visible = False
        '
        'tsCell
        '
        Me.tsCell.AutoSize = False
        Me.tsCell.Name = "tsCell"
        Me.tsCell.Size = New System.Drawing.Size(120, 19)
        Me.tsCell.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tsBlock
        '
        Me.tsBlock.AutoSize = False
        Me.tsBlock.Name = "tsBlock"
        Me.tsBlock.Size = New System.Drawing.Size(130, 19)
        Me.tsBlock.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ts
        '
        Me.ts.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscWorkArea, Me.tsSep1, Me.tsbRunAndClose, Me.tsSep2, Me.tsbRun, Me.tsSep3})
        Me.ts.Location = New System.Drawing.Point(0, 24)
        Me.ts.Name = "ts"
        Me.ts.Size = New System.Drawing.Size(460, 25)
        Me.ts.TabIndex = 45
        Me.ts.Text = "ts"
        '
        'tscWorkArea
        '
        Me.tscWorkArea.Name = "tscWorkArea"
        Me.tscWorkArea.Size = New System.Drawing.Size(150, 25)
        Me.tscWorkArea.ToolTipText = "작업 영역"
        '
        'tsSep1
        '
        Me.tsSep1.Name = "tsSep1"
        Me.tsSep1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbRunAndClose
        '
        Me.tsbRunAndClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbRunAndClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRunAndClose.Name = "tsbRunAndClose"
        Me.tsbRunAndClose.Size = New System.Drawing.Size(84, 22)
        Me.tsbRunAndClose.Text = "실행 닫기(F4)"
        '
        'tsSep2
        '
        Me.tsSep2.Name = "tsSep2"
        Me.tsSep2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbRun
        '
        Me.tsbRun.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbRun.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRun.Name = "tsbRun"
        Me.tsbRun.Size = New System.Drawing.Size(56, 22)
        Me.tsbRun.Text = "실행(F5)"
        '
        'tsSep3
        '
        Me.tsSep3.Name = "tsSep3"
        Me.tsSep3.Size = New System.Drawing.Size(6, 25)
        '
        'ms
        '
        Me.ms.AutoSize = False
        Me.ms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCommand, Me.mnuEdit, Me.mnuOption})
        Me.ms.Location = New System.Drawing.Point(0, 0)
        Me.ms.Name = "ms"
        Me.ms.Size = New System.Drawing.Size(460, 24)
        Me.ms.TabIndex = 46
        Me.ms.Text = "MenuStrip1"
        '
        'mnuCommand
        '
        Me.mnuCommand.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRunAndClose, Me.mnuRun})
        Me.mnuCommand.Name = "mnuCommand"
        Me.mnuCommand.Size = New System.Drawing.Size(62, 20)
        Me.mnuCommand.Text = "명령(&M)"
        '
        'mnuRunAndClose
        '
        Me.mnuRunAndClose.Name = "mnuRunAndClose"
        Me.mnuRunAndClose.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.mnuRunAndClose.Size = New System.Drawing.Size(146, 22)
        Me.mnuRunAndClose.Text = "실행 닫기"
        '
        'mnuRun
        '
        Me.mnuRun.Name = "mnuRun"
        Me.mnuRun.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuRun.Size = New System.Drawing.Size(146, 22)
        Me.mnuRun.Text = "실행"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEdit_NewVar, Me.mnuEdit_Sep1, Me.mnuEdit_DeleteVar, Me.mnuEdit_Sep2, Me.mnuEdit_MakeVarValue})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(57, 20)
        Me.mnuEdit.Text = "편집(&E)"
        '
        'mnuEdit_NewVar
        '
        Me.mnuEdit_NewVar.Name = "mnuEdit_NewVar"
        Me.mnuEdit_NewVar.ShortcutKeys = System.Windows.Forms.Keys.Insert
        Me.mnuEdit_NewVar.Size = New System.Drawing.Size(210, 22)
        Me.mnuEdit_NewVar.Text = "변수 생성"
        '
        'mnuEdit_Sep1
        '
        Me.mnuEdit_Sep1.Name = "mnuEdit_Sep1"
        Me.mnuEdit_Sep1.Size = New System.Drawing.Size(207, 6)
        '
        'mnuEdit_DeleteVar
        '
        Me.mnuEdit_DeleteVar.Name = "mnuEdit_DeleteVar"
        Me.mnuEdit_DeleteVar.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.mnuEdit_DeleteVar.Size = New System.Drawing.Size(210, 22)
        Me.mnuEdit_DeleteVar.Text = "변수 삭제(&D)..."
        '
        'mnuEdit_Sep2
        '
        Me.mnuEdit_Sep2.Name = "mnuEdit_Sep2"
        Me.mnuEdit_Sep2.Size = New System.Drawing.Size(207, 6)
        '
        'mnuEdit_MakeVarValue
        '
        Me.mnuEdit_MakeVarValue.Name = "mnuEdit_MakeVarValue"
        Me.mnuEdit_MakeVarValue.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.mnuEdit_MakeVarValue.Size = New System.Drawing.Size(210, 22)
        Me.mnuEdit_MakeVarValue.Text = "도면칫수로 변수 작성"
        '
        'mnuOption
        '
        Me.mnuOption.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOption_SelectOption})
        Me.mnuOption.Name = "mnuOption"
        Me.mnuOption.Size = New System.Drawing.Size(60, 20)
        Me.mnuOption.Text = "옵션(&O)"
        '
        'mnuOption_SelectOption
        '
        Me.mnuOption_SelectOption.Name = "mnuOption_SelectOption"
        Me.mnuOption_SelectOption.Size = New System.Drawing.Size(126, 22)
        Me.mnuOption_SelectOption.Text = "선택 옵션"
        '
        'tmrSelectItem
        '
        '
        'spc
        '
        Me.spc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spc.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spc.Location = New System.Drawing.Point(0, 69)
        Me.spc.Name = "spc"
        '
        'spc.Panel1
        '
        Me.spc.Panel1.Controls.Add(Me.grdList)
        '
        'spc.Panel2
        '
        Me.spc.Panel2.Controls.Add(Me.grdVar)
        Me.spc.Size = New System.Drawing.Size(460, 211)
        Me.spc.SplitterDistance = 169
        Me.spc.SplitterWidth = 3
        Me.spc.TabIndex = 49
        '
        'grdVar
        '
        Me.grdVar.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdVar.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdVar.BackColorFixed = System.Drawing.Color.Khaki
        Me.grdVar.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdVar.Cols = 0
        Me.grdVar.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdVar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdVar.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdVar.EditOptions = C1.Win.C1FlexGrid.EditFlags.EditDefault
        Me.grdVar.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdVar.FixedCols = 0
        Me.grdVar.FixedRows = 0
        Me.grdVar.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdVar.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdVar.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdVar.Location = New System.Drawing.Point(0, 0)
        Me.grdVar.Name = "grdVar"
        Me.grdVar.NodeClosedPicture = Nothing
        Me.grdVar.NodeOpenPicture = Nothing
        Me.grdVar.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdVar.OutlineCol = -1
        Me.grdVar.Rows = 0
        Me.grdVar.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdVar.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdVar.Size = New System.Drawing.Size(288, 211)
        Me.grdVar.StyleInfo = resources.GetString("grdVar.StyleInfo")
        Me.grdVar.TabIndex = 3
        Me.grdVar.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdVar.TreeColor = System.Drawing.Color.DarkGray
        '
        'lblVarDicFile
        '
        Me.lblVarDicFile.BackColor = System.Drawing.SystemColors.Info
        Me.lblVarDicFile.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblVarDicFile.ForeColor = System.Drawing.Color.Blue
        Me.lblVarDicFile.Location = New System.Drawing.Point(0, 49)
        Me.lblVarDicFile.Name = "lblVarDicFile"
        Me.lblVarDicFile.Size = New System.Drawing.Size(460, 20)
        Me.lblVarDicFile.TabIndex = 50
        Me.lblVarDicFile.Text = "(없음)"
        Me.lblVarDicFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmQAToolArchiBase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(460, 304)
        Me.Controls.Add(Me.spc)
        Me.Controls.Add(Me.lblVarDicFile)
        Me.Controls.Add(Me.ts)
        Me.Controls.Add(Me.ss)
        Me.Controls.Add(Me.ms)
        Me.MainMenuStrip = Me.ms
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "frmQAToolArchiBase"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "구성 도구"
        CType(Me.grdList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ss.ResumeLayout(False)
        Me.ss.PerformLayout()
        Me.ts.ResumeLayout(False)
        Me.ts.PerformLayout()
        Me.ms.ResumeLayout(False)
        Me.ms.PerformLayout()
        Me.spc.Panel1.ResumeLayout(False)
        Me.spc.Panel2.ResumeLayout(False)
        Me.spc.ResumeLayout(False)
        CType(Me.grdVar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents grdList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents ss As System.Windows.Forms.StatusStrip
    Public WithEvents tsSep As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents tsStatus As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents tsProgress As System.Windows.Forms.ToolStripProgressBar
    Public WithEvents tsCell As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents tsBlock As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ts As System.Windows.Forms.ToolStrip
    Friend WithEvents tscWorkArea As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents tsSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbRun As System.Windows.Forms.ToolStripButton
    Friend WithEvents ms As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuCommand As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRun As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsSep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbRunAndClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuRunAndClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsSep3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOption_SelectOption As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrSelectItem As System.Windows.Forms.Timer
    Friend WithEvents spc As System.Windows.Forms.SplitContainer
    Public WithEvents grdVar As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents lblVarDicFile As System.Windows.Forms.Label

    Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_NewVar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_Sep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents mnuEdit_DeleteVar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_Sep2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEdit_MakeVarValue As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
