Namespace Prinevik
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptionDec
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
        Me.btnClose = New System.Windows.Forms.Button()
        Me.cboStandard = New System.Windows.Forms.ComboBox()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.cboArchitecture = New System.Windows.Forms.ComboBox()
        Me.cboEquipment = New System.Windows.Forms.ComboBox()
        Me.cboElectric = New System.Windows.Forms.ComboBox()
        Me.optDecStandard = New System.Windows.Forms.RadioButton()
        Me.optArchitecture = New System.Windows.Forms.RadioButton()
        Me.optEquipment = New System.Windows.Forms.RadioButton()
        Me.optElectric = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(181, 88)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "닫기(&C)"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'cboStandard
        '
        Me.cboStandard.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStandard.FormattingEnabled = True
        Me.cboStandard.Location = New System.Drawing.Point(90, 12)
        Me.cboStandard.Name = "cboStandard"
        Me.cboStandard.Size = New System.Drawing.Size(53, 20)
        Me.cboStandard.TabIndex = 5
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(181, 59)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(75, 23)
        Me.btnApply.TabIndex = 3
        Me.btnApply.Text = "적용(&A)"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'cboArchitecture
        '
        Me.cboArchitecture.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboArchitecture.FormattingEnabled = True
        Me.cboArchitecture.Location = New System.Drawing.Point(90, 38)
        Me.cboArchitecture.Name = "cboArchitecture"
        Me.cboArchitecture.Size = New System.Drawing.Size(53, 20)
        Me.cboArchitecture.TabIndex = 47
        '
        'cboEquipment
        '
        Me.cboEquipment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEquipment.FormattingEnabled = True
        Me.cboEquipment.Location = New System.Drawing.Point(90, 64)
        Me.cboEquipment.Name = "cboEquipment"
        Me.cboEquipment.Size = New System.Drawing.Size(53, 20)
        Me.cboEquipment.TabIndex = 48
        '
        'cboElectric
        '
        Me.cboElectric.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboElectric.FormattingEnabled = True
        Me.cboElectric.Location = New System.Drawing.Point(90, 90)
        Me.cboElectric.Name = "cboElectric"
        Me.cboElectric.Size = New System.Drawing.Size(53, 20)
        Me.cboElectric.TabIndex = 49
        '
        'optDecStandard
        '
        Me.optDecStandard.AutoSize = True
        Me.optDecStandard.Location = New System.Drawing.Point(14, 13)
        Me.optDecStandard.Name = "optDecStandard"
        Me.optDecStandard.Size = New System.Drawing.Size(47, 16)
        Me.optDecStandard.TabIndex = 50
        Me.optDecStandard.TabStop = True
        Me.optDecStandard.Text = "표준"
        Me.optDecStandard.UseVisualStyleBackColor = True
        '
        'optArchitecture
        '
        Me.optArchitecture.AutoSize = True
        Me.optArchitecture.Location = New System.Drawing.Point(14, 39)
        Me.optArchitecture.Name = "optArchitecture"
        Me.optArchitecture.Size = New System.Drawing.Size(47, 16)
        Me.optArchitecture.TabIndex = 51
        Me.optArchitecture.TabStop = True
        Me.optArchitecture.Text = "건축"
        Me.optArchitecture.UseVisualStyleBackColor = True
        '
        'optEquipment
        '
        Me.optEquipment.AutoSize = True
        Me.optEquipment.Location = New System.Drawing.Point(14, 65)
        Me.optEquipment.Name = "optEquipment"
        Me.optEquipment.Size = New System.Drawing.Size(47, 16)
        Me.optEquipment.TabIndex = 52
        Me.optEquipment.TabStop = True
        Me.optEquipment.Text = "설비"
        Me.optEquipment.UseVisualStyleBackColor = True
        '
        'optElectric
        '
        Me.optElectric.AutoSize = True
        Me.optElectric.Location = New System.Drawing.Point(14, 90)
        Me.optElectric.Name = "optElectric"
        Me.optElectric.Size = New System.Drawing.Size(47, 16)
        Me.optElectric.TabIndex = 53
        Me.optElectric.TabStop = True
        Me.optElectric.Text = "전기"
        Me.optElectric.UseVisualStyleBackColor = True
        '
        'frmDecOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(268, 126)
        Me.Controls.Add(Me.optElectric)
        Me.Controls.Add(Me.optEquipment)
        Me.Controls.Add(Me.optArchitecture)
        Me.Controls.Add(Me.optDecStandard)
        Me.Controls.Add(Me.cboElectric)
        Me.Controls.Add(Me.cboEquipment)
        Me.Controls.Add(Me.cboArchitecture)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.cboStandard)
        Me.Controls.Add(Me.btnClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDecOptions"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "소수 옵션"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cboStandard As System.Windows.Forms.ComboBox
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents cboArchitecture As System.Windows.Forms.ComboBox
    Friend WithEvents cboEquipment As System.Windows.Forms.ComboBox
    Friend WithEvents cboElectric As System.Windows.Forms.ComboBox
    Friend WithEvents optDecStandard As System.Windows.Forms.RadioButton
    Friend WithEvents optArchitecture As System.Windows.Forms.RadioButton
    Friend WithEvents optEquipment As System.Windows.Forms.RadioButton
    Friend WithEvents optElectric As System.Windows.Forms.RadioButton
End Class
End Namespace
