Namespace Prinevik
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmAutoCadNordaToCode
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutoCadNordaToCode))
        Me.ss = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.tsCell = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsBlock = New System.Windows.Forms.ToolStripStatusLabel()
        Me.gbSeparator = New System.Windows.Forms.GroupBox()
        Me.txtFileNameSanPaser = New System.Windows.Forms.TextBox()
        Me.lblFileNameSanPaser = New System.Windows.Forms.Label()
        Me.txtFileNameNePaser = New System.Windows.Forms.TextBox()
        Me.lblFileNameNePaser = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnDefaultSet = New System.Windows.Forms.Button()
        Me.btnRun = New System.Windows.Forms.Button()
        Me.gbSubKind = New System.Windows.Forms.GroupBox()
        Me.optPart = New System.Windows.Forms.RadioButton()
        Me.optNone = New System.Windows.Forms.RadioButton()
        Me.optSanKindColor = New System.Windows.Forms.RadioButton()
        Me.chkCodeCreateOption = New System.Windows.Forms.CheckBox()
        Me.gbSubSanKind = New System.Windows.Forms.GroupBox()
        Me.optSanKindSymbol = New System.Windows.Forms.RadioButton()
        Me.optSanKindNone = New System.Windows.Forms.RadioButton()
        Me.txtMainSubFile = New System.Windows.Forms.TextBox()
        Me.btnMainSubFile = New System.Windows.Forms.Button()
        Me.txtMainFile = New System.Windows.Forms.TextBox()
        Me.btnMainFile = New System.Windows.Forms.Button()
        Me.chkDeleteFirst = New System.Windows.Forms.CheckBox()
        Me.ss.SuspendLayout()
        Me.gbSeparator.SuspendLayout()
        Me.gbSubKind.SuspendLayout()
        Me.gbSubSanKind.SuspendLayout()
        Me.SuspendLayout()
        '
        'ss
        '
        Me.ss.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel2, Me.tsStatus, Me.tsProgress, Me.tsCell, Me.tsBlock})
        Me.ss.Location = New System.Drawing.Point(0, 248)
        Me.ss.Name = "ss"
        Me.ss.Size = New System.Drawing.Size(624, 22)
        Me.ss.TabIndex = 29
        Me.ss.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.AutoSize = False
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(5, 17)
        '
        'tsStatus
        '
        Me.tsStatus.AutoSize = False
        Me.tsStatus.Name = "tsStatus"
        Me.tsStatus.Size = New System.Drawing.Size(500, 17)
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
        Me.tsCell.AutoSize = False
        Me.tsCell.Name = "tsCell"
        Me.tsCell.Size = New System.Drawing.Size(120, 17)
        Me.tsCell.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tsBlock
        '
        Me.tsBlock.AutoSize = False
        Me.tsBlock.Name = "tsBlock"
        Me.tsBlock.Size = New System.Drawing.Size(130, 15)
        Me.tsBlock.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'gbSeparator
        '
        Me.gbSeparator.Controls.Add(Me.txtFileNameSanPaser)
        Me.gbSeparator.Controls.Add(Me.lblFileNameSanPaser)
        Me.gbSeparator.Controls.Add(Me.txtFileNameNePaser)
        Me.gbSeparator.Controls.Add(Me.lblFileNameNePaser)
        Me.gbSeparator.Location = New System.Drawing.Point(12, 12)
        Me.gbSeparator.Name = "gbSeparator"
        Me.gbSeparator.Size = New System.Drawing.Size(600, 52)
        Me.gbSeparator.TabIndex = 31
        Me.gbSeparator.TabStop = False
        Me.gbSeparator.Text = "구분자"
        '
        'txtFileNameSanPaser
        '
        Me.txtFileNameSanPaser.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtFileNameSanPaser.Location = New System.Drawing.Point(247, 20)
        Me.txtFileNameSanPaser.Name = "txtFileNameSanPaser"
        Me.txtFileNameSanPaser.Size = New System.Drawing.Size(45, 21)
        Me.txtFileNameSanPaser.TabIndex = 5
        Me.txtFileNameSanPaser.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblFileNameSanPaser
        '
        Me.lblFileNameSanPaser.AutoSize = True
        Me.lblFileNameSanPaser.Location = New System.Drawing.Point(188, 23)
        Me.lblFileNameSanPaser.Name = "lblFileNameSanPaser"
        Me.lblFileNameSanPaser.Size = New System.Drawing.Size(53, 12)
        Me.lblFileNameSanPaser.TabIndex = 9
        Me.lblFileNameSanPaser.Text = "산출공종"
        '
        'txtFileNameNePaser
        '
        Me.txtFileNameNePaser.Font = New System.Drawing.Font("굴림", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.txtFileNameNePaser.Location = New System.Drawing.Point(65, 20)
        Me.txtFileNameNePaser.Name = "txtFileNameNePaser"
        Me.txtFileNameNePaser.Size = New System.Drawing.Size(45, 21)
        Me.txtFileNameNePaser.TabIndex = 4
        Me.txtFileNameNePaser.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblFileNameNePaser
        '
        Me.lblFileNameNePaser.AutoSize = True
        Me.lblFileNameNePaser.Location = New System.Drawing.Point(6, 23)
        Me.lblFileNameNePaser.Name = "lblFileNameNePaser"
        Me.lblFileNameNePaser.Size = New System.Drawing.Size(53, 12)
        Me.lblFileNameNePaser.TabIndex = 7
        Me.lblFileNameNePaser.Text = "내역공종"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(521, 217)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(91, 23)
        Me.btnClose.TabIndex = 11
        Me.btnClose.Text = "닫기(&C)"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnDefaultSet
        '
        Me.btnDefaultSet.Location = New System.Drawing.Point(12, 130)
        Me.btnDefaultSet.Name = "btnDefaultSet"
        Me.btnDefaultSet.Size = New System.Drawing.Size(91, 23)
        Me.btnDefaultSet.TabIndex = 9
        Me.btnDefaultSet.Text = "기본 환경(&A)"
        Me.btnDefaultSet.UseVisualStyleBackColor = True
        '
        'btnRun
        '
        Me.btnRun.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRun.Location = New System.Drawing.Point(326, 217)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(189, 23)
        Me.btnRun.TabIndex = 0
        Me.btnRun.Text = "산출파일 선택 및 실행(&R)..."
        Me.btnRun.UseVisualStyleBackColor = True
        '
        'gbSubKind
        '
        Me.gbSubKind.Controls.Add(Me.optPart)
        Me.gbSubKind.Controls.Add(Me.optNone)
        Me.gbSubKind.Location = New System.Drawing.Point(12, 70)
        Me.gbSubKind.Name = "gbSubKind"
        Me.gbSubKind.Size = New System.Drawing.Size(308, 52)
        Me.gbSubKind.TabIndex = 40
        Me.gbSubKind.TabStop = False
        Me.gbSubKind.Text = "하위 공종 처리"
        '
        'optPart
        '
        Me.optPart.AutoSize = True
        Me.optPart.Location = New System.Drawing.Point(103, 20)
        Me.optPart.Name = "optPart"
        Me.optPart.Size = New System.Drawing.Size(47, 16)
        Me.optPart.TabIndex = 42
        Me.optPart.Text = "부위"
        Me.optPart.UseVisualStyleBackColor = True
        '
        'optNone
        '
        Me.optNone.AutoSize = True
        Me.optNone.Checked = True
        Me.optNone.Location = New System.Drawing.Point(6, 20)
        Me.optNone.Name = "optNone"
        Me.optNone.Size = New System.Drawing.Size(47, 16)
        Me.optNone.TabIndex = 41
        Me.optNone.TabStop = True
        Me.optNone.Text = "없음"
        Me.optNone.UseVisualStyleBackColor = True
        '
        'optSanKindColor
        '
        Me.optSanKindColor.AutoSize = True
        Me.optSanKindColor.Location = New System.Drawing.Point(192, 20)
        Me.optSanKindColor.Name = "optSanKindColor"
        Me.optSanKindColor.Size = New System.Drawing.Size(47, 16)
        Me.optSanKindColor.TabIndex = 43
        Me.optSanKindColor.Text = "색상"
        Me.optSanKindColor.UseVisualStyleBackColor = True
        '
        'chkCodeCreateOption
        '
        Me.chkCodeCreateOption.AutoSize = True
        Me.chkCodeCreateOption.Location = New System.Drawing.Point(289, 137)
        Me.chkCodeCreateOption.Name = "chkCodeCreateOption"
        Me.chkCodeCreateOption.Size = New System.Drawing.Size(276, 16)
        Me.chkCodeCreateOption.TabIndex = 41
        Me.chkCodeCreateOption.Text = "메인사전에 없는코드 생성시 NordaTo 코드 사용"
        Me.chkCodeCreateOption.UseVisualStyleBackColor = True
        '
        'gbSubSanKind
        '
        Me.gbSubSanKind.Controls.Add(Me.optSanKindColor)
        Me.gbSubSanKind.Controls.Add(Me.optSanKindSymbol)
        Me.gbSubSanKind.Controls.Add(Me.optSanKindNone)
        Me.gbSubSanKind.Location = New System.Drawing.Point(326, 70)
        Me.gbSubSanKind.Name = "gbSubSanKind"
        Me.gbSubSanKind.Size = New System.Drawing.Size(286, 52)
        Me.gbSubSanKind.TabIndex = 42
        Me.gbSubSanKind.TabStop = False
        Me.gbSubSanKind.Text = "하위 산출공종 처리"
        '
        'optSanKindSymbol
        '
        Me.optSanKindSymbol.AutoSize = True
        Me.optSanKindSymbol.Location = New System.Drawing.Point(103, 20)
        Me.optSanKindSymbol.Name = "optSanKindSymbol"
        Me.optSanKindSymbol.Size = New System.Drawing.Size(47, 16)
        Me.optSanKindSymbol.TabIndex = 42
        Me.optSanKindSymbol.Text = "부호"
        Me.optSanKindSymbol.UseVisualStyleBackColor = True
        '
        'optSanKindNone
        '
        Me.optSanKindNone.AutoSize = True
        Me.optSanKindNone.Checked = True
        Me.optSanKindNone.Location = New System.Drawing.Point(6, 20)
        Me.optSanKindNone.Name = "optSanKindNone"
        Me.optSanKindNone.Size = New System.Drawing.Size(47, 16)
        Me.optSanKindNone.TabIndex = 41
        Me.optSanKindNone.TabStop = True
        Me.optSanKindNone.Text = "없음"
        Me.optSanKindNone.UseVisualStyleBackColor = True
        '
        'txtMainSubFile
        '
        Me.txtMainSubFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMainSubFile.Location = New System.Drawing.Point(153, 186)
        Me.txtMainSubFile.Name = "txtMainSubFile"
        Me.txtMainSubFile.Size = New System.Drawing.Size(459, 21)
        Me.txtMainSubFile.TabIndex = 46
        '
        'btnMainSubFile
        '
        Me.btnMainSubFile.Location = New System.Drawing.Point(12, 186)
        Me.btnMainSubFile.Name = "btnMainSubFile"
        Me.btnMainSubFile.Size = New System.Drawing.Size(135, 23)
        Me.btnMainSubFile.TabIndex = 45
        Me.btnMainSubFile.Text = "메인사전 파일(&N)..."
        Me.btnMainSubFile.UseVisualStyleBackColor = True
        '
        'txtMainFile
        '
        Me.txtMainFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMainFile.Location = New System.Drawing.Point(153, 159)
        Me.txtMainFile.Name = "txtMainFile"
        Me.txtMainFile.Size = New System.Drawing.Size(459, 21)
        Me.txtMainFile.TabIndex = 44
        '
        'btnMainFile
        '
        Me.btnMainFile.Location = New System.Drawing.Point(12, 159)
        Me.btnMainFile.Name = "btnMainFile"
        Me.btnMainFile.Size = New System.Drawing.Size(135, 23)
        Me.btnMainFile.TabIndex = 43
        Me.btnMainFile.Text = "공사 파일(&P)..."
        Me.btnMainFile.UseVisualStyleBackColor = True
        '
        'chkDeleteFirst
        '
        Me.chkDeleteFirst.AutoSize = True
        Me.chkDeleteFirst.Location = New System.Drawing.Point(12, 222)
        Me.chkDeleteFirst.Name = "chkDeleteFirst"
        Me.chkDeleteFirst.Size = New System.Drawing.Size(168, 16)
        Me.chkDeleteFirst.TabIndex = 47
        Me.chkDeleteFirst.Text = "공사의 기존 산출내용 삭제"
        Me.chkDeleteFirst.UseVisualStyleBackColor = True
        '
        'frmAutoCadNordaToCode
        '
        Me.AcceptButton = Me.btnRun
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoValidate = System.Windows.Forms.AutoValidate.EnableAllowFocusChange
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(624, 270)
        Me.Controls.Add(Me.chkDeleteFirst)
        Me.Controls.Add(Me.txtMainSubFile)
        Me.Controls.Add(Me.btnMainSubFile)
        Me.Controls.Add(Me.txtMainFile)
        Me.Controls.Add(Me.btnMainFile)
        Me.Controls.Add(Me.gbSubSanKind)
        Me.Controls.Add(Me.chkCodeCreateOption)
        Me.Controls.Add(Me.gbSubKind)
        Me.Controls.Add(Me.btnDefaultSet)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnRun)
        Me.Controls.Add(Me.gbSeparator)
        Me.Controls.Add(Me.ss)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAutoCadNordaToCode"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AutoCAD 산출(NordaTo 자재코드)"
        Me.ss.ResumeLayout(False)
        Me.ss.PerformLayout()
        Me.gbSeparator.ResumeLayout(False)
        Me.gbSeparator.PerformLayout()
        Me.gbSubKind.ResumeLayout(False)
        Me.gbSubKind.PerformLayout()
        Me.gbSubSanKind.ResumeLayout(False)
        Me.gbSubSanKind.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Public WithEvents ss As StatusStrip
    Public WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Public WithEvents tsStatus As ToolStripStatusLabel
    Public WithEvents tsProgress As ToolStripProgressBar
    Public WithEvents tsCell As ToolStripStatusLabel
    Public WithEvents tsBlock As ToolStripStatusLabel
    Friend WithEvents gbSeparator As GroupBox
    Friend WithEvents btnClose As Button
    Friend WithEvents btnDefaultSet As Button
    Friend WithEvents txtFileNameSanPaser As TextBox
    Friend WithEvents lblFileNameSanPaser As Label
    Friend WithEvents txtFileNameNePaser As TextBox
    Friend WithEvents lblFileNameNePaser As Label
    Friend WithEvents btnRun As Button
    Friend WithEvents gbSubKind As GroupBox
    Friend WithEvents optPart As RadioButton
    Friend WithEvents optNone As RadioButton
    Friend WithEvents chkCodeCreateOption As CheckBox
    Friend WithEvents gbSubSanKind As GroupBox
    Friend WithEvents optSanKindSymbol As RadioButton
    Friend WithEvents optSanKindNone As RadioButton
    Friend WithEvents optSanKindColor As RadioButton
    Friend WithEvents txtMainSubFile As TextBox
    Friend WithEvents btnMainSubFile As Button
    Friend WithEvents txtMainFile As TextBox
    Friend WithEvents btnMainFile As Button
    Friend WithEvents chkDeleteFirst As CheckBox
End Class
End Namespace
