Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmSanKindNameHeight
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
        Me.lblSanKindName = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.txtKindName = New System.Windows.Forms.TextBox()
        Me.lblFloorHeight = New System.Windows.Forms.Label()
        Me.txtFloorHeight = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lblSanKindName
        '
        Me.lblSanKindName.AutoSize = True
        Me.lblSanKindName.Location = New System.Drawing.Point(16, 25)
        Me.lblSanKindName.Name = "lblSanKindName"
        Me.lblSanKindName.Size = New System.Drawing.Size(29, 12)
        Me.lblSanKindName.TabIndex = 0
        Me.lblSanKindName.Text = "명칭"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.btnClose.Location = New System.Drawing.Point(205, 81)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 5
        Me.btnClose.Text = "닫기(&C)"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(124, 81)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 4
        Me.btnOk.Text = "확인(&O)"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'txtKindName
        '
        Me.txtKindName.Location = New System.Drawing.Point(72, 22)
        Me.txtKindName.Name = "txtSanKindName"
        Me.txtKindName.Size = New System.Drawing.Size(208, 21)
        Me.txtKindName.TabIndex = 1
        '
        'lblFloorHeight
        '
        Me.lblFloorHeight.AutoSize = True
        Me.lblFloorHeight.Location = New System.Drawing.Point(16, 52)
        Me.lblFloorHeight.Name = "lblFloorHeight"
        Me.lblFloorHeight.Size = New System.Drawing.Size(50, 12)
        Me.lblFloorHeight.TabIndex = 2
        Me.lblFloorHeight.Text = "층고(m)"
        '
        'txtFloorHeight
        '
        Me.txtFloorHeight.Location = New System.Drawing.Point(72, 49)
        Me.txtFloorHeight.Name = "txtFloorHeight"
        Me.txtFloorHeight.Size = New System.Drawing.Size(208, 21)
        Me.txtFloorHeight.TabIndex = 3
        '
        'frmSanKindNameHeight
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 116)
        Me.Controls.Add(Me.txtFloorHeight)
        Me.Controls.Add(Me.txtKindName)
        Me.Controls.Add(Me.lblFloorHeight)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblSanKindName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSanKindNameHeight"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "산출 공종"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblSanKindName As Label
    Friend WithEvents btnClose As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents lblFloorHeight As Label
    Friend WithEvents txtKindName As TextBox
    Friend WithEvents txtFloorHeight As TextBox
End Class
End Namespace
