Namespace Prinevik
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNordaToTextProp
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
        Me.btnOk = New System.Windows.Forms.Button()
        Me.lblSection = New System.Windows.Forms.Label()
        Me.lblEntry = New System.Windows.Forms.Label()
        Me.lblFormula = New System.Windows.Forms.Label()
        Me.txtSection = New System.Windows.Forms.TextBox()
        Me.txtEntry = New System.Windows.Forms.TextBox()
        Me.txtFormula = New System.Windows.Forms.TextBox()
        Me.grbResult = New System.Windows.Forms.GroupBox()
        Me.lblResult = New System.Windows.Forms.Label()
        Me.lblFullText = New System.Windows.Forms.Label()
        Me.txtFullText = New System.Windows.Forms.TextBox()
        Me.grbResult.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(450, 338)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "닫기(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(369, 338)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "확인(&O)"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'lblSection
        '
        Me.lblSection.AutoSize = True
        Me.lblSection.Location = New System.Drawing.Point(12, 25)
        Me.lblSection.Name = "lblSection"
        Me.lblSection.Size = New System.Drawing.Size(59, 12)
        Me.lblSection.TabIndex = 3
        Me.lblSection.Text = "부호^부위"
        '
        'lblEntry
        '
        Me.lblEntry.AutoSize = True
        Me.lblEntry.Location = New System.Drawing.Point(12, 88)
        Me.lblEntry.Name = "lblEntry"
        Me.lblEntry.Size = New System.Drawing.Size(29, 12)
        Me.lblEntry.TabIndex = 4
        Me.lblEntry.Text = "요소"
        '
        'lblFormula
        '
        Me.lblFormula.AutoSize = True
        Me.lblFormula.Location = New System.Drawing.Point(12, 151)
        Me.lblFormula.Name = "lblFormula"
        Me.lblFormula.Size = New System.Drawing.Size(17, 12)
        Me.lblFormula.TabIndex = 5
        Me.lblFormula.Text = "식"
        '
        'txtSection
        '
        Me.txtSection.Location = New System.Drawing.Point(12, 40)
        Me.txtSection.Multiline = True
        Me.txtSection.Name = "txtSection"
        Me.txtSection.Size = New System.Drawing.Size(513, 45)
        Me.txtSection.TabIndex = 6
        '
        'txtEntry
        '
        Me.txtEntry.Location = New System.Drawing.Point(12, 103)
        Me.txtEntry.Multiline = True
        Me.txtEntry.Name = "txtEntry"
        Me.txtEntry.Size = New System.Drawing.Size(513, 45)
        Me.txtEntry.TabIndex = 7
        '
        'txtFormula
        '
        Me.txtFormula.Location = New System.Drawing.Point(12, 166)
        Me.txtFormula.Multiline = True
        Me.txtFormula.Name = "txtFormula"
        Me.txtFormula.Size = New System.Drawing.Size(513, 45)
        Me.txtFormula.TabIndex = 8
        '
        'grbResult
        '
        Me.grbResult.Controls.Add(Me.lblResult)
        Me.grbResult.ForeColor = System.Drawing.Color.Blue
        Me.grbResult.Location = New System.Drawing.Point(14, 217)
        Me.grbResult.Name = "grbResult"
        Me.grbResult.Size = New System.Drawing.Size(185, 37)
        Me.grbResult.TabIndex = 10
        Me.grbResult.TabStop = False
        Me.grbResult.Text = "식의 값"
        '
        'lblResult
        '
        Me.lblResult.AutoSize = True
        Me.lblResult.Location = New System.Drawing.Point(10, 17)
        Me.lblResult.Name = "lblResult"
        Me.lblResult.Size = New System.Drawing.Size(11, 12)
        Me.lblResult.TabIndex = 6
        Me.lblResult.Text = "0"
        '
        'lblFullText
        '
        Me.lblFullText.AutoSize = True
        Me.lblFullText.Location = New System.Drawing.Point(12, 268)
        Me.lblFullText.Name = "lblFullText"
        Me.lblFullText.Size = New System.Drawing.Size(86, 12)
        Me.lblFullText.TabIndex = 11
        Me.lblFullText.Text = "-Prinevik-Bim Text"
        '
        'txtFullText
        '
        Me.txtFullText.Enabled = False
        Me.txtFullText.Location = New System.Drawing.Point(12, 283)
        Me.txtFullText.Multiline = True
        Me.txtFullText.Name = "txtFullText"
        Me.txtFullText.Size = New System.Drawing.Size(513, 45)
        Me.txtFullText.TabIndex = 12
        '
        'frmNordaToTextProp
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(537, 373)
        Me.Controls.Add(Me.txtFullText)
        Me.Controls.Add(Me.lblFullText)
        Me.Controls.Add(Me.grbResult)
        Me.Controls.Add(Me.txtFormula)
        Me.Controls.Add(Me.txtEntry)
        Me.Controls.Add(Me.txtSection)
        Me.Controls.Add(Me.lblFormula)
        Me.Controls.Add(Me.lblEntry)
        Me.Controls.Add(Me.lblSection)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmNordaToTextProp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "'-Prinevik-Bim' Text 속성"
        Me.grbResult.ResumeLayout(False)
        Me.grbResult.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblSection As System.Windows.Forms.Label
    Friend WithEvents lblEntry As System.Windows.Forms.Label
    Friend WithEvents lblFormula As System.Windows.Forms.Label
    Friend WithEvents txtSection As System.Windows.Forms.TextBox
    Friend WithEvents txtEntry As System.Windows.Forms.TextBox
    Friend WithEvents txtFormula As System.Windows.Forms.TextBox
    Friend WithEvents grbResult As System.Windows.Forms.GroupBox
    Friend WithEvents lblResult As System.Windows.Forms.Label
    Friend WithEvents lblFullText As System.Windows.Forms.Label
    Friend WithEvents txtFullText As System.Windows.Forms.TextBox
End Class
End Namespace
