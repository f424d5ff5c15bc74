Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmQAToolTraceMap
    Inherits System.Windows.Forms.Form

    'Form은 Dispose를 재정의하여 구성 요소 목록을 정리합니다.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmQAToolTraceMap))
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
        tsbList_MoveFirst = New ToolStripButton()
        tsbList_MovePrevious = New ToolStripButton()
        tsbList_MoveNext = New ToolStripButton()
        tsbList_MoveLast = New ToolStripButton()
        tslblCurrLineNumber = New ToolStripLabel()
        tslblCurrLineLayerName = New ToolStripLabel()
        tsSep2 = New ToolStripSeparator()
        tsbTolerance = New ToolStripButton()
        picButton = New PictureBox()
        spc = New SplitContainer()
        CType(grdList, ComponentModel.ISupportInitialize).BeginInit()
        ss.SuspendLayout()
        ts.SuspendLayout()
        CType(picButton, ComponentModel.ISupportInitialize).BeginInit()
        spc.Panel1.SuspendLayout()
        spc.Panel2.SuspendLayout()
        spc.SuspendLayout()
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
        grdList.EditOptions = CType(95, C1.Win.C1FlexGrid.EditFlags)
        grdList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        grdList.FixedCols = 0
        grdList.FixedRows = 0
        grdList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        grdList.Font = New Font("굴림체", 9F, FontStyle.Regular, GraphicsUnit.Point, CByte(129))
        grdList.GridColorFixed = SystemColors.ControlDark
        grdList.Location = New Point(0, 0)
        grdList.Margin = New Padding(0)
        grdList.Name = "grdList"
        grdList.NodeClosedPicture = Nothing
        grdList.NodeOpenPicture = Nothing
        grdList.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        grdList.OutlineCol = -1
        grdList.Rows = 0
        grdList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        grdList.SheetBorder = SystemColors.Window
        grdList.Size = New Size(148, 300)
        grdList.StyleInfo = resources.GetString("grdList.StyleInfo")
        grdList.TabIndex = 2
        grdList.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        grdList.TreeColor = Color.DarkGray
        ' 
        ' ss
        ' 
        ss.Items.AddRange(New ToolStripItem() {tsSep, tsStatus, tsProgress, tsCell, tsBlock})
        ss.Location = New Point(0, 325)
        ss.Name = "ss"
        ss.RenderMode = ToolStripRenderMode.ManagerRenderMode
        ss.Size = New Size(456, 22)
        ss.TabIndex = 44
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
        ' ts
        ' 
        ts.GripStyle = ToolStripGripStyle.Hidden
        ts.Items.AddRange(New ToolStripItem() {tscWorkArea, tsSep1, tsbList_MoveFirst, tsbList_MovePrevious, tsbList_MoveNext, tsbList_MoveLast, tslblCurrLineNumber, tslblCurrLineLayerName, tsSep2, tsbTolerance})
        ts.Location = New Point(0, 0)
        ts.Name = "ts"
        ts.RenderMode = ToolStripRenderMode.System
        ts.Size = New Size(456, 25)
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
        ' tsbList_MoveFirst
        ' 
        tsbList_MoveFirst.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsbList_MoveFirst.ImageTransparentColor = Color.Magenta
        tsbList_MoveFirst.Name = "tsbList_MoveFirst"
        tsbList_MoveFirst.Size = New Size(23, 22)
        tsbList_MoveFirst.ToolTipText = "처음(F5)"
        ' 
        ' tsbList_MovePrevious
        ' 
        tsbList_MovePrevious.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsbList_MovePrevious.ImageTransparentColor = Color.Magenta
        tsbList_MovePrevious.Name = "tsbList_MovePrevious"
        tsbList_MovePrevious.Size = New Size(23, 22)
        tsbList_MovePrevious.ToolTipText = "이전(F6)"
        ' 
        ' tsbList_MoveNext
        ' 
        tsbList_MoveNext.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsbList_MoveNext.ImageTransparentColor = Color.Magenta
        tsbList_MoveNext.Name = "tsbList_MoveNext"
        tsbList_MoveNext.Size = New Size(23, 22)
        tsbList_MoveNext.ToolTipText = "다음(F7)"
        ' 
        ' tsbList_MoveLast
        ' 
        tsbList_MoveLast.DisplayStyle = ToolStripItemDisplayStyle.Image
        tsbList_MoveLast.ImageTransparentColor = Color.Magenta
        tsbList_MoveLast.Name = "tsbList_MoveLast"
        tsbList_MoveLast.Size = New Size(23, 22)
        tsbList_MoveLast.ToolTipText = "끝(F8)"
        ' 
        ' tslblCurrLineNumber
        ' 
        tslblCurrLineNumber.Name = "tslblCurrLineNumber"
        tslblCurrLineNumber.Size = New Size(31, 22)
        tslblCurrLineNumber.Text = "순서"
        tslblCurrLineNumber.ToolTipText = "선택 라인 순서"
        ' 
        ' tslblCurrLineLayerName
        ' 
        tslblCurrLineLayerName.BackColor = SystemColors.Control
        tslblCurrLineLayerName.DisplayStyle = ToolStripItemDisplayStyle.Text
        tslblCurrLineLayerName.Name = "tslblCurrLineLayerName"
        tslblCurrLineLayerName.Size = New Size(31, 22)
        tslblCurrLineLayerName.Text = "순서"
        tslblCurrLineLayerName.ToolTipText = "선택라인 레이어"
        ' 
        ' tsSep2
        ' 
        tsSep2.Name = "tsSep2"
        tsSep2.Size = New Size(6, 25)
        ' 
        ' tsbTolerance
        ' 
        tsbTolerance.DisplayStyle = ToolStripItemDisplayStyle.Text
        tsbTolerance.ImageTransparentColor = Color.Magenta
        tsbTolerance.Name = "tsbTolerance"
        tsbTolerance.Size = New Size(47, 22)
        tsbTolerance.Text = "정밀도"
        tsbTolerance.ToolTipText = "연결점 적중 정밀도"
        ' 
        ' picButton
        ' 
        picButton.BackColor = Color.Green
        picButton.BorderStyle = BorderStyle.FixedSingle
        picButton.Dock = DockStyle.Fill
        picButton.Location = New Point(0, 0)
        picButton.Margin = New Padding(0)
        picButton.Name = "picButton"
        picButton.Size = New Size(305, 300)
        picButton.TabIndex = 47
        picButton.TabStop = False
        ' 
        ' spc
        ' 
        spc.Dock = DockStyle.Fill
        spc.FixedPanel = FixedPanel.Panel1
        spc.Location = New Point(0, 25)
        spc.Name = "spc"
        ' 
        ' spc.Panel1
        ' 
        spc.Panel1.Controls.Add(grdList)
        ' 
        ' spc.Panel2
        ' 
        spc.Panel2.Controls.Add(picButton)
        spc.Size = New Size(456, 300)
        spc.SplitterDistance = 148
        spc.SplitterWidth = 3
        spc.TabIndex = 48
        ' 
        ' frmQAToolTraceMap
        ' 
        AutoScaleDimensions = New SizeF(7F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(456, 347)
        Controls.Add(spc)
        Controls.Add(ts)
        Controls.Add(ss)
        KeyPreview = True
        Margin = New Padding(2)
        Name = "frmQAToolTraceMap"
        StartPosition = FormStartPosition.Manual
        Text = "레이어 수정 도구"
        CType(grdList, ComponentModel.ISupportInitialize).EndInit()
        ss.ResumeLayout(False)
        ss.PerformLayout()
        ts.ResumeLayout(False)
        ts.PerformLayout()
        CType(picButton, ComponentModel.ISupportInitialize).EndInit()
        spc.Panel1.ResumeLayout(False)
        spc.Panel2.ResumeLayout(False)
        spc.ResumeLayout(False)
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
    Public WithEvents ts As ToolStrip
    Friend WithEvents tscWorkArea As ToolStripComboBox
    Friend WithEvents tsSep1 As ToolStripSeparator
    Friend WithEvents picButton As PictureBox
    Public WithEvents tsbList_MoveFirst As ToolStripButton
    Public WithEvents tsbList_MovePrevious As ToolStripButton
    Public WithEvents tsbList_MoveNext As ToolStripButton
    Public WithEvents tsbList_MoveLast As ToolStripButton
    Friend WithEvents spc As SplitContainer
    Friend WithEvents tsSep2 As ToolStripSeparator
    Friend WithEvents tsbTolerance As ToolStripButton
    Friend WithEvents tslblCurrLineNumber As ToolStripLabel
    Friend WithEvents tslblCurrLineLayerName As ToolStripLabel
End Class
End Namespace
