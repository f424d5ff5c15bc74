Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmQAToolBase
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
    '이 프로시저를 수정하려면 Windows Form 디자이너를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmQAToolBase))
        grdList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        ss = New StatusStrip()
        tsSep = New ToolStripStatusLabel()
        tsStatus = New ToolStripStatusLabel()
        tsProgress = New ToolStripProgressBar()
        tsCell = New ToolStripStatusLabel()
        tsBlock = New ToolStripStatusLabel()
        ts = New ToolStrip()
        tscWorkArea = New ToolStripComboBox()
        tsSep1 = New ToolStripSeparator()
        tsbRunAndClose = New ToolStripButton()
        tsSep2 = New ToolStripSeparator()
        tsbRun = New ToolStripButton()
        tsSep3 = New ToolStripSeparator()
        ms = New MenuStrip()
        mnuCommand = New ToolStripMenuItem()
        mnuRunAndClose = New ToolStripMenuItem()
        mnuRun = New ToolStripMenuItem()
        mnuWorkAfterOption = New ToolStripMenuItem()
        mnuOption = New ToolStripMenuItem()
        mnuOption_AutoSelect = New ToolStripMenuItem()
        tmrSelectItem = New Timer(components)
        CType(grdList, ComponentModel.ISupportInitialize).BeginInit()
        ss.SuspendLayout()
        ts.SuspendLayout()
        ms.SuspendLayout()
        SuspendLayout()
        ' 
        ' grdList
        ' 
        grdList.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        grdList.BackColorBkg = SystemColors.Window
        grdList.BackColorFixed = Color.Gold
        grdList.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        grdList.Cols = 0
        grdList.ColumnInfo = "0,0,0,0,0,0,Columns:"
        grdList.Dock = DockStyle.Fill
        grdList.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        grdList.EditOptions = C1.Win.C1FlexGrid.EditFlags.AllEditFlags
        grdList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        grdList.FixedCols = 0
        grdList.FixedRows = 0
        grdList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        grdList.Font = New Font("굴림체", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(129))
        grdList.GridColorFixed = SystemColors.ControlDark
        grdList.Location = New Point(0, 49)
        grdList.Name = "grdList"
        grdList.NodeClosedPicture = Nothing
        grdList.NodeOpenPicture = Nothing
        grdList.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        grdList.OutlineCol = -1
        grdList.Rows = 0
        grdList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        grdList.SheetBorder = SystemColors.Window
        grdList.Size = New Size(461, 284)
        grdList.StyleInfo = resources.GetString("grdList.StyleInfo")
        grdList.TabIndex = 2
        grdList.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        grdList.TreeColor = Color.DarkGray
        ' 
        ' ss
        ' 
        ss.Items.AddRange(New ToolStripItem() {tsSep, tsStatus, tsProgress, tsCell, tsBlock})
        ss.Location = New Point(0, 333)
        ss.Name = "ss"
        ss.RenderMode = ToolStripRenderMode.ManagerRenderMode
        ss.Size = New Size(461, 24)
        ss.TabIndex = 44
        ss.Text = "StatusStrip1"
        ' 
        ' tsSep
        ' 
        tsSep.AutoSize = False
        tsSep.Name = "tsSep"
        tsSep.Size = New Size(5, 19)
        ' 
        ' tsStatus
        ' 
        tsStatus.AutoSize = False
        tsStatus.Name = "tsStatus"
        tsStatus.Size = New Size(300, 19)
        tsStatus.Text = "완료!"
        tsStatus.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' tsProgress
        ' 
        tsProgress.AutoSize = False
        tsProgress.Name = "tsProgress"
        tsProgress.Size = New Size(100, 18)
        tsProgress.Visible = False
        ' 
        ' tsCell
        ' 
        tsCell.AutoSize = False
        tsCell.Name = "tsCell"
        tsCell.Size = New Size(120, 19)
        tsCell.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' tsBlock
        ' 
        tsBlock.AutoSize = False
        tsBlock.Name = "tsBlock"
        tsBlock.Size = New Size(130, 17)
        tsBlock.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' ts
        ' 
        ts.GripStyle = ToolStripGripStyle.Hidden
        ts.Items.AddRange(New ToolStripItem() {tscWorkArea, tsSep1, tsbRunAndClose, tsSep2, tsbRun, tsSep3})
        ts.Location = New Point(0, 24)
        ts.Name = "ts"
        ts.Size = New Size(461, 25)
        ts.TabIndex = 45
        ts.Text = "ts"
        ' 
        ' tscWorkArea
        ' 
        tscWorkArea.Name = "tscWorkArea"
        tscWorkArea.Size = New Size(150, 25)
        tscWorkArea.ToolTipText = "작업 영역"
        ' 
        ' tsSep1
        ' 
        tsSep1.Name = "tsSep1"
        tsSep1.Size = New Size(6, 25)
        ' 
        ' tsbRunAndClose
        ' 
        tsbRunAndClose.DisplayStyle = ToolStripItemDisplayStyle.Text
        tsbRunAndClose.ImageTransparentColor = Color.Magenta
        tsbRunAndClose.Name = "tsbRunAndClose"
        tsbRunAndClose.Size = New Size(84, 22)
        tsbRunAndClose.Text = "실행 닫기(F4)"
        ' 
        ' tsSep2
        ' 
        tsSep2.Name = "tsSep2"
        tsSep2.Size = New Size(6, 25)
        ' 
        ' tsbRun
        ' 
        tsbRun.DisplayStyle = ToolStripItemDisplayStyle.Text
        tsbRun.ImageTransparentColor = Color.Magenta
        tsbRun.Name = "tsbRun"
        tsbRun.Size = New Size(56, 22)
        tsbRun.Text = "실행(F5)"
        ' 
        ' tsSep3
        ' 
        tsSep3.Name = "tsSep3"
        tsSep3.Size = New Size(6, 25)
        ' 
        ' ms
        ' 
        ms.Items.AddRange(New ToolStripItem() {mnuCommand, mnuWorkAfterOption, mnuOption})
        ms.Location = New Point(0, 0)
        ms.Name = "ms"
        ms.Size = New Size(461, 24)
        ms.TabIndex = 46
        ms.Text = "MenuStrip1"
        ' 
        ' mnuCommand
        ' 
        mnuCommand.DropDownItems.AddRange(New ToolStripItem() {mnuRunAndClose, mnuRun})
        mnuCommand.Name = "mnuCommand"
        mnuCommand.Size = New Size(62, 20)
        mnuCommand.Text = "명령(&M)"
        ' 
        ' mnuRunAndClose
        ' 
        mnuRunAndClose.Name = "mnuRunAndClose"
        mnuRunAndClose.ShortcutKeys = Keys.F4
        mnuRunAndClose.Size = New Size(146, 22)
        mnuRunAndClose.Text = "실행 닫기"
        ' 
        ' mnuRun
        ' 
        mnuRun.Name = "mnuRun"
        mnuRun.ShortcutKeys = Keys.F5
        mnuRun.Size = New Size(146, 22)
        mnuRun.Text = "실행"
        ' 
        ' mnuWorkAfterOption
        ' 
        mnuWorkAfterOption.Name = "mnuWorkAfterOption"
        mnuWorkAfterOption.Size = New Size(112, 20)
        mnuWorkAfterOption.Text = "후속작업 옵션(&O)"
        ' 
        ' mnuOption
        ' 
        mnuOption.DropDownItems.AddRange(New ToolStripItem() {mnuOption_AutoSelect})
        mnuOption.Name = "mnuOption"
        mnuOption.Size = New Size(60, 20)
        mnuOption.Text = "옵션(&O)"
        ' 
        ' mnuOption_AutoSelect
        ' 
        mnuOption_AutoSelect.CheckOnClick = True
        mnuOption_AutoSelect.Name = "mnuOption_AutoSelect"
        mnuOption_AutoSelect.Size = New Size(126, 22)
        mnuOption_AutoSelect.Text = "자동 선택"
        ' 
        ' tmrSelectItem
        ' 
        tmrSelectItem.Enabled = False
        ' 
        ' frmQAToolBase
        ' 
        AutoScaleDimensions = New SizeF(7F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(461, 357)
        Controls.Add(grdList)
        Controls.Add(ts)
        Controls.Add(ss)
        Controls.Add(ms)
        MainMenuStrip = ms
        Margin = New Padding(2)
        Name = "frmQAToolBase"
        StartPosition = FormStartPosition.Manual
        Text = "QA 도구"
        CType(grdList, ComponentModel.ISupportInitialize).EndInit()
        ss.ResumeLayout(False)
        ss.PerformLayout()
        ts.ResumeLayout(False)
        ts.PerformLayout()
        ms.ResumeLayout(False)
        ms.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Public WithEvents grdList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents ss As StatusStrip
    Public WithEvents tsSep As ToolStripStatusLabel
    Public WithEvents tsStatus As ToolStripStatusLabel
    Public WithEvents tsProgress As ToolStripProgressBar
    Public WithEvents tsCell As ToolStripStatusLabel
    Public WithEvents tsBlock As ToolStripStatusLabel
    Friend WithEvents ts As ToolStrip
    Friend WithEvents tscWorkArea As ToolStripComboBox
    Friend WithEvents tsSep1 As ToolStripSeparator
    Friend WithEvents tsbRun As ToolStripButton
    Friend WithEvents ms As MenuStrip
    Friend WithEvents mnuCommand As ToolStripMenuItem
    Friend WithEvents mnuRun As ToolStripMenuItem
    Friend WithEvents tsSep2 As ToolStripSeparator
    Friend WithEvents tsbRunAndClose As ToolStripButton
    Friend WithEvents mnuRunAndClose As ToolStripMenuItem
    Friend WithEvents tsSep3 As ToolStripSeparator
    Friend WithEvents mnuWorkAfterOption As ToolStripMenuItem
    Friend WithEvents mnuOption As ToolStripMenuItem
    Friend WithEvents mnuOption_AutoSelect As ToolStripMenuItem
    Friend WithEvents tmrSelectItem As Timer

End Class
End Namespace
