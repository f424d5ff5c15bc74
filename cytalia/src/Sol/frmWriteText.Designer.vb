Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWriteText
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.lblLength = New System.Windows.Forms.Label()
        Me.lblFormula = New System.Windows.Forms.Label()
        Me.txtFormula = New System.Windows.Forms.TextBox()
        Me.lblDec = New System.Windows.Forms.Label()
        Me.cboDec = New System.Windows.Forms.ComboBox()
        Me.btnApplyValue = New System.Windows.Forms.Button()
        Me.btnApplyFormula = New System.Windows.Forms.Button()
        Me.optDecDown = New System.Windows.Forms.RadioButton()
        Me.optDecUp = New System.Windows.Forms.RadioButton()
        Me.optDecRound = New System.Windows.Forms.RadioButton()
        Me.txtFontHeight = New System.Windows.Forms.TextBox()
        Me.lblFontHeight = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(214, 51)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "닫기(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtValue
        '
        Me.txtValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtValue.Location = New System.Drawing.Point(12, 24)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(90, 21)
        Me.txtValue.TabIndex = 0
        Me.txtValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblLength
        '
        Me.lblLength.AutoSize = True
        Me.lblLength.Location = New System.Drawing.Point(12, 9)
        Me.lblLength.Name = "lblValue"
        Me.lblLength.Size = New System.Drawing.Size(17, 12)
        Me.lblLength.TabIndex = 40
        Me.lblLength.Text = "값"
        '
        'lblFormula
        '
        Me.lblFormula.AutoSize = True
        Me.lblFormula.Location = New System.Drawing.Point(106, 9)
        Me.lblFormula.Name = "lblFormula"
        Me.lblFormula.Size = New System.Drawing.Size(17, 12)
        Me.lblFormula.TabIndex = 1
        Me.lblFormula.Text = "식"
        '
        'txtFormula
        '
        Me.txtFormula.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFormula.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFormula.Location = New System.Drawing.Point(108, 24)
        Me.txtFormula.Name = "txtFormula"
        Me.txtFormula.Size = New System.Drawing.Size(181, 21)
        Me.txtFormula.TabIndex = 1
        '
        'lblDec
        '
        Me.lblDec.AutoSize = True
        Me.lblDec.Location = New System.Drawing.Point(12, 115)
        Me.lblDec.Name = "lblDec"
        Me.lblDec.Size = New System.Drawing.Size(29, 12)
        Me.lblDec.TabIndex = 43
        Me.lblDec.Text = "소수"
        '
        'cboDec
        '
        Me.cboDec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDec.FormattingEnabled = True
        Me.cboDec.Location = New System.Drawing.Point(47, 113)
        Me.cboDec.Name = "cboDec"
        Me.cboDec.Size = New System.Drawing.Size(71, 20)
        Me.cboDec.TabIndex = 6
        '
        'btnApplyValue
        '
        Me.btnApplyValue.Location = New System.Drawing.Point(12, 51)
        Me.btnApplyValue.Name = "btnApplyValue"
        Me.btnApplyValue.Size = New System.Drawing.Size(90, 23)
        Me.btnApplyValue.TabIndex = 2
        Me.btnApplyValue.Text = "값 적용(F4)"
        Me.btnApplyValue.UseVisualStyleBackColor = True
        '
        'btnApplyFormula
        '
        Me.btnApplyFormula.Location = New System.Drawing.Point(108, 51)
        Me.btnApplyFormula.Name = "btnApplyFormula"
        Me.btnApplyFormula.Size = New System.Drawing.Size(100, 23)
        Me.btnApplyFormula.TabIndex = 3
        Me.btnApplyFormula.Text = "식 적용(F5)"
        Me.btnApplyFormula.UseVisualStyleBackColor = True
        '
        'optDecDown
        '
        Me.optDecDown.AutoSize = True
        Me.optDecDown.Checked = True
        Me.optDecDown.Location = New System.Drawing.Point(124, 114)
        Me.optDecDown.Name = "optDecDown"
        Me.optDecDown.Size = New System.Drawing.Size(47, 16)
        Me.optDecDown.TabIndex = 7
        Me.optDecDown.TabStop = True
        Me.optDecDown.Text = "버림"
        Me.optDecDown.UseVisualStyleBackColor = True
        '
        'optDecUp
        '
        Me.optDecUp.AutoSize = True
        Me.optDecUp.Location = New System.Drawing.Point(242, 113)
        Me.optDecUp.Name = "optDecUp"
        Me.optDecUp.Size = New System.Drawing.Size(47, 16)
        Me.optDecUp.TabIndex = 9
        Me.optDecUp.TabStop = True
        Me.optDecUp.Text = "올림"
        Me.optDecUp.UseVisualStyleBackColor = True
        '
        'optDecRound
        '
        Me.optDecRound.AutoSize = True
        Me.optDecRound.Location = New System.Drawing.Point(177, 114)
        Me.optDecRound.Name = "optDecRound"
        Me.optDecRound.Size = New System.Drawing.Size(59, 16)
        Me.optDecRound.TabIndex = 8
        Me.optDecRound.TabStop = True
        Me.optDecRound.Text = "반올림"
        Me.optDecRound.UseVisualStyleBackColor = True
        '
        'txtFontHeight
        '
        Me.txtFontHeight.Location = New System.Drawing.Point(73, 86)
        Me.txtFontHeight.Name = "txtFontHeight"
        Me.txtFontHeight.Size = New System.Drawing.Size(65, 21)
        Me.txtFontHeight.TabIndex = 5
        Me.txtFontHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblFontHeight
        '
        Me.lblFontHeight.AutoSize = True
        Me.lblFontHeight.BackColor = System.Drawing.SystemColors.Control
        Me.lblFontHeight.Location = New System.Drawing.Point(10, 89)
        Me.lblFontHeight.Name = "lblFontHeight"
        Me.lblFontHeight.Size = New System.Drawing.Size(57, 12)
        Me.lblFontHeight.TabIndex = 50
        Me.lblFontHeight.Text = "문자 높이"
        '
        'frmWriteText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(301, 142)
        Me.Controls.Add(Me.txtFontHeight)
        Me.Controls.Add(Me.lblFontHeight)
        Me.Controls.Add(Me.optDecUp)
        Me.Controls.Add(Me.optDecRound)
        Me.Controls.Add(Me.optDecDown)
        Me.Controls.Add(Me.btnApplyFormula)
        Me.Controls.Add(Me.btnApplyValue)
        Me.Controls.Add(Me.cboDec)
        Me.Controls.Add(Me.lblDec)
        Me.Controls.Add(Me.txtFormula)
        Me.Controls.Add(Me.lblFormula)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.lblLength)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWriteText"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "문자 쓰기"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents lblLength As System.Windows.Forms.Label
    Friend WithEvents lblFormula As System.Windows.Forms.Label
    Friend WithEvents txtFormula As System.Windows.Forms.TextBox
    Friend WithEvents lblDec As System.Windows.Forms.Label
    Friend WithEvents cboDec As System.Windows.Forms.ComboBox
    Friend WithEvents btnApplyValue As System.Windows.Forms.Button
    Friend WithEvents btnApplyFormula As System.Windows.Forms.Button
    Friend WithEvents optDecDown As RadioButton
    Friend WithEvents optDecUp As RadioButton
    Friend WithEvents optDecRound As RadioButton
    Friend WithEvents txtFontHeight As TextBox
    Friend WithEvents lblFontHeight As Label
End Class
End Namespace
