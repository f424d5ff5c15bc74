Namespace SolDirectX
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDraw_PowerTruncAuto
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
        Me.components = New System.ComponentModel.Container()
        Me.tsTop = New System.Windows.Forms.ToolStrip()
        Me.tsbSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tscboDrawNodeLineGap = New System.Windows.Forms.ToolStripComboBox()
        Me.tscboPowerTruncLayer = New System.Windows.Forms.ToolStripComboBox()
        Me.tscboSwitchTruncLayer = New System.Windows.Forms.ToolStripComboBox()
        Me.ss = New System.Windows.Forms.StatusStrip()
        Me.tsSep = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsbDrawState = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsbScaleValue = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.SP = New cytalia.SolDirectX.ScalePannel()
        Me.tmrSelect = New System.Windows.Forms.Timer(Me.components)
        Me.ms = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile_Save = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsTop.SuspendLayout()
        Me.ss.SuspendLayout()
        CType(Me.SP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ms.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsTop
        '
        Me.tsTop.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsTop.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tsTop.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSave, Me.ToolStripSeparator2, Me.tscboDrawNodeLineGap, Me.tscboPowerTruncLayer, Me.tscboSwitchTruncLayer})
        Me.tsTop.Location = New System.Drawing.Point(0, 0)
        Me.tsTop.Name = "tsTop"
        Me.tsTop.Size = New System.Drawing.Size(938, 33)
        Me.tsTop.TabIndex = 52
        Me.tsTop.Text = "ToolStrip"
        '
        'tsbSave
        '
        Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Black
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(23, 30)
        Me.tsbSave.Text = "저장"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 33)
        '
        'tscboDrawNodeLineGap
        '
        Me.tscboDrawNodeLineGap.Name = "tscboDrawNodeLineGap"
        Me.tscboDrawNodeLineGap.Size = New System.Drawing.Size(121, 33)
        '
        'tscboPowerTruncLayer
        '
        Me.tscboPowerTruncLayer.Name = "tscboPowerTruncLayer"
        Me.tscboPowerTruncLayer.Size = New System.Drawing.Size(121, 33)
        Me.tscboPowerTruncLayer.ToolTipText = "전력간선 레이어"
        '
        'tscboSwitchTruncLayer
        '
        Me.tscboSwitchTruncLayer.Name = "tscboSwitchTruncLayer"
        Me.tscboSwitchTruncLayer.Size = New System.Drawing.Size(121, 33)
        Me.tscboSwitchTruncLayer.ToolTipText = "스위치선 레이어"
        '
        'ss
        '
        Me.ss.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ss.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSep, Me.tsStatus, Me.tsbDrawState, Me.tsbScaleValue, Me.tsProgress})
        Me.ss.Location = New System.Drawing.Point(0, 489)
        Me.ss.Name = "ss"
        Me.ss.Padding = New System.Windows.Forms.Padding(1, 0, 20, 0)
        Me.ss.Size = New System.Drawing.Size(938, 34)
        Me.ss.TabIndex = 50
        Me.ss.Text = "StatusStrip1"
        '
        'tsSep
        '
        Me.tsSep.AutoSize = False
        Me.tsSep.Name = "tsSep"
        Me.tsSep.Size = New System.Drawing.Size(5, 29)
        '
        'tsStatus
        '
        Me.tsStatus.AutoSize = False
        Me.tsStatus.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tsStatus.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsStatus.Name = "tsStatus"
        Me.tsStatus.Size = New System.Drawing.Size(200, 29)
        Me.tsStatus.Text = "완료!"
        Me.tsStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tsbDrawState
        '
        Me.tsbDrawState.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsbDrawState.Name = "tsbDrawState"
        Me.tsbDrawState.Size = New System.Drawing.Size(120, 29)
        Me.tsbDrawState.Text = "DRAWSTATE"
        '
        'tsbScaleValue
        '
        Me.tsbScaleValue.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsbScaleValue.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbScaleValue.Name = "tsbScaleValue"
        Me.tsbScaleValue.Size = New System.Drawing.Size(56, 29)
        Me.tsbScaleValue.Text = "축척:"
        '
        'tsProgress
        '
        Me.tsProgress.AutoSize = False
        Me.tsProgress.Name = "tsProgress"
        Me.tsProgress.Size = New System.Drawing.Size(200, 28)
        Me.tsProgress.Visible = False
        '
        'SP
        '
        Me.SP.BackColor = System.Drawing.Color.Black
        Me.SP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SP.IsDrawReady = False
        Me.SP.Location = New System.Drawing.Point(0, 33)
        Me.SP.Margin = New System.Windows.Forms.Padding(4)
        Me.SP.Name = "SP"
        Me.SP.Size = New System.Drawing.Size(938, 456)
        Me.SP.TabIndex = 53
        Me.SP.TabStop = False
        '
        'tmrSelect
        '
        Me.tmrSelect.Interval = 30
        '
        'ms
        '
        Me.ms.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile})
        Me.ms.Location = New System.Drawing.Point(0, 0)
        Me.ms.Name = "ms"
        Me.ms.Size = New System.Drawing.Size(938, 33)
        Me.ms.TabIndex = 54
        Me.ms.Text = "MenuStrip1"
        Me.ms.Visible = False
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile_Save})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(79, 29)
        Me.mnuFile.Text = "파일(&F)"
        '
        'mnuFile_Save
        '
        Me.mnuFile_Save.Name = "mnuFile_Save"
        Me.mnuFile_Save.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuFile_Save.Size = New System.Drawing.Size(211, 30)
        Me.mnuFile_Save.Text = "저장"
        '
        'frmDraw_PowerTruncAuto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(938, 523)
        Me.Controls.Add(Me.SP)
        Me.Controls.Add(Me.tsTop)
        Me.Controls.Add(Me.ss)
        Me.Controls.Add(Me.ms)
        Me.MainMenuStrip = Me.ms
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(100, 70)
        Me.Name = "frmDraw_PowerTruncAuto"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "frmDraw"
        Me.tsTop.ResumeLayout(False)
        Me.tsTop.PerformLayout()
        Me.ss.ResumeLayout(False)
        Me.ss.PerformLayout()
        CType(Me.SP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ms.ResumeLayout(False)
        Me.ms.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsTop As ToolStrip
    Friend WithEvents tsbSave As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Public WithEvents ss As StatusStrip
    Public WithEvents tsSep As ToolStripStatusLabel
    Public WithEvents tsStatus As ToolStripStatusLabel
    Public WithEvents tsbDrawState As ToolStripStatusLabel
    Public WithEvents tsbScaleValue As ToolStripStatusLabel
    Public WithEvents tsProgress As ToolStripProgressBar
    Public WithEvents SP As ScalePannel
    Friend WithEvents tmrSelect As Timer
    Friend WithEvents tscboDrawNodeLineGap As ToolStripComboBox
    Friend WithEvents tscboPowerTruncLayer As ToolStripComboBox
    Friend WithEvents tscboSwitchTruncLayer As ToolStripComboBox
    Friend WithEvents ms As MenuStrip
    Friend WithEvents mnuFile As ToolStripMenuItem
    Friend WithEvents mnuFile_Save As ToolStripMenuItem
End Class
End Namespace
