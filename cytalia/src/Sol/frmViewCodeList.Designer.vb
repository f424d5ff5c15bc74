Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmViewCodeList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmViewCodeList))
        Me.txtFind = New System.Windows.Forms.TextBox()
        Me.lblFind = New System.Windows.Forms.Label()
        Me.btnSend = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnOpenFile = New System.Windows.Forms.Button()
        Me.btnFind = New System.Windows.Forms.Button()
        Me.ss = New System.Windows.Forms.StatusStrip()
        Me.tsSep = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.SolGrid1 = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.ss.SuspendLayout()
        CType(Me.SolGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtFind
        '
        Me.txtFind.Location = New System.Drawing.Point(98, 12)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(258, 21)
        Me.txtFind.TabIndex = 1
        '
        'lblFind
        '
        Me.lblFind.AutoSize = True
        Me.lblFind.Location = New System.Drawing.Point(12, 15)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(80, 12)
        Me.lblFind.TabIndex = 3
        Me.lblFind.Text = "찾을 내용(&N):"
        '
        'btnSend
        '
        Me.btnSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSend.Location = New System.Drawing.Point(215, 333)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(123, 23)
        Me.btnSend.TabIndex = 5
        Me.btnSend.Text = "코드 전송(&S)"
        Me.btnSend.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(695, 333)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "닫기(&C)"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnOpenFile
        '
        Me.btnOpenFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOpenFile.Location = New System.Drawing.Point(14, 333)
        Me.btnOpenFile.Name = "btnOpenFile"
        Me.btnOpenFile.Size = New System.Drawing.Size(195, 23)
        Me.btnOpenFile.TabIndex = 11
        Me.btnOpenFile.Text = "파일 선택(공사/메인사전)(&H)"
        Me.btnOpenFile.UseVisualStyleBackColor = True
        '
        'btnFind
        '
        Me.btnFind.Location = New System.Drawing.Point(362, 10)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(69, 23)
        Me.btnFind.TabIndex = 12
        Me.btnFind.Text = "찾기(&F)"
        Me.btnFind.UseVisualStyleBackColor = True
        '
        'ss
        '
        Me.ss.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSep, Me.tsStatus, Me.tsProgress})
        Me.ss.Location = New System.Drawing.Point(0, 361)
        Me.ss.Name = "ss"
        Me.ss.Size = New System.Drawing.Size(782, 22)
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
        'tsProgress
        '
        Me.tsProgress.AutoSize = False
        Me.tsProgress.Name = "tsProgress"
        Me.tsProgress.Size = New System.Drawing.Size(100, 16)
        Me.tsProgress.Visible = False
        '
        'SolGrid1
        '
        Me.SolGrid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SolGrid1.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.SolGrid1.BackColorBkg = System.Drawing.SystemColors.Window
        Me.SolGrid1.BackColorFixed = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(227, Byte), Integer))
        Me.SolGrid1.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.SolGrid1.Cols = 1
        Me.SolGrid1.ColumnInfo = "1,1,0,0,0,0,Columns:"
        Me.SolGrid1.EditOptions = C1.Win.C1FlexGrid.EditFlags.None
        Me.SolGrid1.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExNone
        Me.SolGrid1.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.SolGrid1.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.SolGrid1.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.SolGrid1.Location = New System.Drawing.Point(12, 39)
        Me.SolGrid1.Name = "SolGrid1"
        Me.SolGrid1.NodeClosedPicture = Nothing
        Me.SolGrid1.NodeOpenPicture = Nothing
        Me.SolGrid1.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.SolGrid1.OutlineCol = -1
        Me.SolGrid1.Rows = 1
        Me.SolGrid1.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.SolGrid1.SheetBorder = System.Drawing.SystemColors.Window
        Me.SolGrid1.Size = New System.Drawing.Size(758, 288)
        Me.SolGrid1.StyleInfo = resources.GetString("SolGrid1.StyleInfo")
        Me.SolGrid1.TabIndex = 44
        Me.SolGrid1.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.SolGrid1.TreeColor = System.Drawing.Color.DarkGray
        Me.SolGrid1.VisualStyle = C1.Win.C1FlexGrid.VisualStyle.System
        '
        'frmViewCodeList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(782, 383)
        Me.Controls.Add(Me.SolGrid1)
        Me.Controls.Add(Me.ss)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.btnOpenFile)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.lblFind)
        Me.Controls.Add(Me.txtFind)
        Me.MinimizeBox = False
        Me.Name = "frmViewCodeList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "코드 보기"
        Me.ss.ResumeLayout(False)
        Me.ss.PerformLayout()
        CType(Me.SolGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents lblFind As System.Windows.Forms.Label
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnOpenFile As System.Windows.Forms.Button
    Public WithEvents btnFind As System.Windows.Forms.Button
    Public WithEvents ss As System.Windows.Forms.StatusStrip
    Public WithEvents tsSep As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents tsStatus As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents tsProgress As System.Windows.Forms.ToolStripProgressBar
    Public WithEvents SolGrid1 As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
End Class
End Namespace
