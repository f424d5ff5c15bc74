Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWindowText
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
        components = New ComponentModel.Container()
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(frmWindowText))
        grdList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        ss = New StatusStrip()
        tsSep = New ToolStripStatusLabel()
        tsStatus = New ToolStripStatusLabel()
        tsCell = New ToolStripStatusLabel()
        tsProgress = New ToolStripProgressBar()
        tsBlock = New ToolStripStatusLabel()
        ms = New MenuStrip()
        mnuTool = New ToolStripMenuItem()
        mnuToolCopyToInsertPoint = New ToolStripMenuItem()
        mnuToolCopyToSelectedEntity = New ToolStripMenuItem()
        mnuTool_Sep1 = New ToolStripSeparator()
        mnuTool_NewTableAll = New ToolStripMenuItem()
        mnuTool_NewTableSelect = New ToolStripMenuItem()
        mnuEdit = New ToolStripMenuItem()
        mnuEdit_ChangeMeterAll = New ToolStripMenuItem()
        mnuEdit_ChangeMeterSelect = New ToolStripMenuItem()
        tmrSelectItem = New Timer(components)
        CType(grdList, ComponentModel.ISupportInitialize).BeginInit()
        ss.SuspendLayout()
        ms.SuspendLayout()
        SuspendLayout()
        ' 
        ' grdList
        ' 
        grdList.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        grdList.BackColorBkg = SystemColors.Window
        grdList.BackColorFixed = Color.LightGreen
        grdList.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        grdList.Cols = 0
        grdList.ColumnInfo = "0,0,0,0,0,0,Columns:"
        grdList.Dock = DockStyle.Fill
        grdList.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        grdList.EditOptions = CType(95, C1.Win.C1FlexGrid.EditFlags)
        grdList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        grdList.FixedCols = 0
        grdList.FixedRows = 0
        grdList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        grdList.Font = New Font("굴림체", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(129))
        grdList.GridColorFixed = SystemColors.ControlDark
        grdList.Location = New Point(0, 24)
        grdList.Name = "grdList"
        grdList.NodeClosedPicture = Nothing
        grdList.NodeOpenPicture = Nothing
        grdList.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        grdList.OutlineCol = -1
        grdList.Rows = 0
        grdList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        grdList.SheetBorder = SystemColors.Window
        grdList.Size = New Size(488, 295)
        grdList.StyleInfo = resources.GetString("grdList.StyleInfo")
        grdList.TabIndex = 4
        grdList.Tree.Indent = 22
        grdList.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        grdList.TreeColor = Color.DarkGray
        ' 
        ' ss
        ' 
        ss.Items.AddRange(New ToolStripItem() {tsSep, tsStatus, tsCell, tsProgress, tsBlock})
        ss.Location = New Point(0, 319)
        ss.Name = "ss"
        ss.RenderMode = ToolStripRenderMode.ManagerRenderMode
        ss.Size = New Size(488, 22)
        ss.TabIndex = 43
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
        ' tsCell
        ' 
        tsCell.AutoSize = False
        tsCell.Name = "tsCell"
        tsCell.Size = New Size(120, 17)
        tsCell.TextAlign = ContentAlignment.MiddleRight
        ' 
        ' tsProgress
        ' 
        tsProgress.AutoSize = False
        tsProgress.Name = "tsProgress"
        tsProgress.Size = New Size(100, 16)
        tsProgress.Visible = False
        ' 
        ' tsBlock
        ' 
        tsBlock.AutoSize = False
        tsBlock.Name = "tsBlock"
        tsBlock.Size = New Size(130, 17)
        tsBlock.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' ms
        ' 
        ms.Items.AddRange(New ToolStripItem() {mnuTool, mnuEdit})
        ms.Location = New Point(0, 0)
        ms.Name = "ms"
        ms.Size = New Size(488, 24)
        ms.TabIndex = 47
        ms.Text = "MenuStrip1"
        ' 
        ' mnuTool
        ' 
        mnuTool.DropDownItems.AddRange(New ToolStripItem() {mnuToolCopyToInsertPoint, mnuToolCopyToSelectedEntity, mnuTool_Sep1, mnuTool_NewTableAll, mnuTool_NewTableSelect})
        mnuTool.Name = "mnuTool"
        mnuTool.Size = New Size(57, 20)
        mnuTool.Text = "도구(&T)"
        ' 
        ' mnuToolCopyToInsertPoint
        ' 
        mnuToolCopyToInsertPoint.Name = "mnuToolCopyToInsertPoint"
        mnuToolCopyToInsertPoint.ShortcutKeys = Keys.F4
        mnuToolCopyToInsertPoint.Size = New Size(218, 22)
        mnuToolCopyToInsertPoint.Text = "삽입점에 복사..."
        ' 
        ' mnuToolCopyToSelectedEntity
        ' 
        mnuToolCopyToSelectedEntity.Name = "mnuToolCopyToSelectedEntity"
        mnuToolCopyToSelectedEntity.ShortcutKeys = Keys.F5
        mnuToolCopyToSelectedEntity.Size = New Size(218, 22)
        mnuToolCopyToSelectedEntity.Text = "선택 객체에 복사"
        ' 
        ' mnuTool_Sep1
        ' 
        mnuTool_Sep1.Name = "mnuTool_Sep1"
        mnuTool_Sep1.Size = New Size(215, 6)
        ' 
        ' mnuTool_NewTableAll
        ' 
        mnuTool_NewTableAll.Name = "mnuTool_NewTableAll"
        mnuTool_NewTableAll.ShortcutKeys = Keys.F8
        mnuTool_NewTableAll.Size = New Size(218, 22)
        mnuTool_NewTableAll.Text = "새 테이블 만들기(전체)"
        ' 
        ' mnuTool_NewTableSelect
        ' 
        mnuTool_NewTableSelect.Name = "mnuTool_NewTableSelect"
        mnuTool_NewTableSelect.ShortcutKeys = Keys.F9
        mnuTool_NewTableSelect.Size = New Size(218, 22)
        mnuTool_NewTableSelect.Text = "새 테이블 만들기(선택)"
        ' 
        ' mnuEdit
        ' 
        mnuEdit.DropDownItems.AddRange(New ToolStripItem() {mnuEdit_ChangeMeterAll, mnuEdit_ChangeMeterSelect})
        mnuEdit.Name = "mnuEdit"
        mnuEdit.Size = New Size(57, 20)
        mnuEdit.Text = "편집(&E)"
        ' 
        ' mnuEdit_ChangeMeterAll
        ' 
        mnuEdit_ChangeMeterAll.Name = "mnuEdit_ChangeMeterAll"
        mnuEdit_ChangeMeterAll.Size = New Size(250, 22)
        mnuEdit_ChangeMeterAll.Text = "창호 문자를 미터 형식으로(전체)"
        ' 
        ' mnuEdit_ChangeMeterSelect
        ' 
        mnuEdit_ChangeMeterSelect.Name = "mnuEdit_ChangeMeterSelect"
        mnuEdit_ChangeMeterSelect.Size = New Size(250, 22)
        mnuEdit_ChangeMeterSelect.Text = "창호 문자를 미터 형식으로(선택)"
        ' 
        ' frmWindowText
        ' 
        AutoScaleDimensions = New SizeF(7F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(488, 341)
        Controls.Add(grdList)
        Controls.Add(ms)
        Controls.Add(ss)
        Margin = New Padding(2)
        Name = "frmWindowText"
        StartPosition = FormStartPosition.Manual
        Text = "창호 문자"
        CType(grdList, ComponentModel.ISupportInitialize).EndInit()
        ss.ResumeLayout(False)
        ss.PerformLayout()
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
    Friend WithEvents ms As MenuStrip
    Friend WithEvents tmrSelectItem As Timer
    Friend WithEvents mnuTool As ToolStripMenuItem
    Friend WithEvents mnuToolCopyToInsertPoint As ToolStripMenuItem
    Friend WithEvents mnuToolCopyToSelectedEntity As ToolStripMenuItem
    Friend WithEvents mnuEdit As ToolStripMenuItem
    Friend WithEvents mnuEdit_ChangeMeterSelect As ToolStripMenuItem
    Friend WithEvents mnuEdit_ChangeMeterAll As ToolStripMenuItem
    Friend WithEvents mnuTool_Sep1 As ToolStripSeparator
    Friend WithEvents mnuTool_NewTableAll As ToolStripMenuItem
    Friend WithEvents mnuTool_NewTableSelect As ToolStripMenuItem
End Class
End Namespace
