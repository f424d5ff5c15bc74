Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalcText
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
        Me.SuspendLayout
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(397, 51)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "닫기(&C)"
        Me.btnCancel.UseVisualStyleBackColor = true
        '
        'txtValue
        '
        Me.txtValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtValue.Location = New System.Drawing.Point(12, 24)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(122, 21)
        Me.txtValue.TabIndex = 0
        Me.txtValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblLength
        '
        Me.lblLength.AutoSize = true
        Me.lblLength.Location = New System.Drawing.Point(68, 9)
        Me.lblLength.Name = "lblLength"
        Me.lblLength.Size = New System.Drawing.Size(17, 12)
        Me.lblLength.TabIndex = 40
        Me.lblLength.Text = "값"
        '
        'lblFormula
        '
        Me.lblFormula.AutoSize = true
        Me.lblFormula.Location = New System.Drawing.Point(285, 9)
        Me.lblFormula.Name = "lblFormula"
        Me.lblFormula.Size = New System.Drawing.Size(29, 12)
        Me.lblFormula.TabIndex = 41
        Me.lblFormula.Text = "수식"
        '
        'txtFormula
        '
        Me.txtFormula.Anchor = CType((System.Windows.Forms.AnchorStyles.Top  _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFormula.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFormula.Location = New System.Drawing.Point(140, 24)
        Me.txtFormula.Name = "txtFormula"
        Me.txtFormula.Size = New System.Drawing.Size(332, 21)
        Me.txtFormula.TabIndex = 1
        '
        'lblDec
        '
        Me.lblDec.AutoSize = true
        Me.lblDec.Location = New System.Drawing.Point(12, 96)
        Me.lblDec.Name = "lblDec"
        Me.lblDec.Size = New System.Drawing.Size(57, 12)
        Me.lblDec.TabIndex = 43
        Me.lblDec.Text = "소수 자리"
        '
        'cboDec
        '
        Me.cboDec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDec.FormattingEnabled = true
        Me.cboDec.Location = New System.Drawing.Point(81, 93)
        Me.cboDec.Name = "cboDec"
        Me.cboDec.Size = New System.Drawing.Size(71, 20)
        Me.cboDec.TabIndex = 5
        '
        'btnApplyValue
        '
        Me.btnApplyValue.Location = New System.Drawing.Point(31, 51)
        Me.btnApplyValue.Name = "btnApplyValue"
        Me.btnApplyValue.Size = New System.Drawing.Size(100, 23)
        Me.btnApplyValue.TabIndex = 2
        Me.btnApplyValue.Text = "값 적용(F4)"
        Me.btnApplyValue.UseVisualStyleBackColor = true
        '
        'btnApplyFormula
        '
        Me.btnApplyFormula.Location = New System.Drawing.Point(255, 51)
        Me.btnApplyFormula.Name = "btnApplyFormula"
        Me.btnApplyFormula.Size = New System.Drawing.Size(100, 23)
        Me.btnApplyFormula.TabIndex = 3
        Me.btnApplyFormula.Text = "식 적용(F5)"
        Me.btnApplyFormula.UseVisualStyleBackColor = true
        '
        'optDecDown
        '
        Me.optDecDown.AutoSize = true
        Me.optDecDown.Checked = true
        Me.optDecDown.Location = New System.Drawing.Point(174, 94)
        Me.optDecDown.Name = "optDecDown"
        Me.optDecDown.Size = New System.Drawing.Size(47, 16)
        Me.optDecDown.TabIndex = 6
        Me.optDecDown.TabStop = true
        Me.optDecDown.Text = "버림"
        Me.optDecDown.UseVisualStyleBackColor = true
        '
        'optDecUp
        '
        Me.optDecUp.AutoSize = true
        Me.optDecUp.Location = New System.Drawing.Point(292, 94)
        Me.optDecUp.Name = "optDecUp"
        Me.optDecUp.Size = New System.Drawing.Size(47, 16)
        Me.optDecUp.TabIndex = 8
        Me.optDecUp.TabStop = true
        Me.optDecUp.Text = "올림"
        Me.optDecUp.UseVisualStyleBackColor = true
        '
        'optDecRound
        '
        Me.optDecRound.AutoSize = true
        Me.optDecRound.Location = New System.Drawing.Point(227, 94)
        Me.optDecRound.Name = "optDecRound"
        Me.optDecRound.Size = New System.Drawing.Size(59, 16)
        Me.optDecRound.TabIndex = 7
        Me.optDecRound.TabStop = true
        Me.optDecRound.Text = "반올림"
        Me.optDecRound.UseVisualStyleBackColor = true
        '
        'frmCalcText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7!, 12!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(484, 126)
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
        Me.KeyPreview = true
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "frmCalcText"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "문자 계산기"
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents lblLength As System.Windows.Forms.Label
    Friend WithEvents lblFormula As System.Windows.Forms.Label
    Friend WithEvents txtFormula As System.Windows.Forms.TextBox
    Friend WithEvents lblDec As System.Windows.Forms.Label
    Friend WithEvents cboDec As System.Windows.Forms.ComboBox
    Friend WithEvents btnApplyValue As Button
    Friend WithEvents btnApplyFormula As Button
    Friend WithEvents optDecDown As RadioButton
    Friend WithEvents optDecUp As RadioButton
    Friend WithEvents optDecRound As RadioButton
End Class
End Namespace
