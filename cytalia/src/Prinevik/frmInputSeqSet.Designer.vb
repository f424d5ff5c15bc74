Namespace Prinevik
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInputSeqSet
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
        lblAddNumber = New System.Windows.Forms.Label()
        btnCancel = New System.Windows.Forms.Button()
        btnOk = New System.Windows.Forms.Button()
        txtStartNumber = New System.Windows.Forms.TextBox()
        lblStartNumber = New System.Windows.Forms.Label()
        txtAddNumber = New System.Windows.Forms.TextBox()
        Label1 = New System.Windows.Forms.Label()
        SuspendLayout()
        ' 
        ' lblAddNumber
        ' 
        lblAddNumber.AutoSize = True
        lblAddNumber.Location = new System.Drawing.Point(221, 18)
        lblAddNumber.Name = "lblAddNumber"
        lblAddNumber.Size = new System.Drawing.Size(45, 12)
        lblAddNumber.TabIndex = 5
        lblAddNumber.Text = "증가 수"
        ' 
        ' btnCancel
        ' 
        btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        btnCancel.Location = new System.Drawing.Point(329, 65)
        btnCancel.Name = "btnCancel"
        btnCancel.Size = new System.Drawing.Size(75, 23)
        btnCancel.TabIndex = 3
        btnCancel.Text = "닫기(&C)"
        btnCancel.UseVisualStyleBackColor = True
        ' 
        ' btnOk
        ' 
        btnOk.Location = new System.Drawing.Point(248, 65)
        btnOk.Name = "btnOk"
        btnOk.Size = new System.Drawing.Size(75, 23)
        btnOk.TabIndex = 2
        btnOk.Text = "확인(&O)"
        btnOk.UseVisualStyleBackColor = True
        ' 
        ' txtStartNumber
        ' 
        txtStartNumber.Location = new System.Drawing.Point(71, 15)
        txtStartNumber.Name = "txtStartNumber"
        txtStartNumber.Size = new System.Drawing.Size(130, 21)
        txtStartNumber.TabIndex = 0
        ' 
        ' lblStartNumber
        ' 
        lblStartNumber.AutoSize = True
        lblStartNumber.Location = new System.Drawing.Point(12, 18)
        lblStartNumber.Name = "lblStartNumber"
        lblStartNumber.Size = new System.Drawing.Size(53, 12)
        lblStartNumber.TabIndex = 9
        lblStartNumber.Text = "시작번호"
        ' 
        ' txtAddNumber
        ' 
        txtAddNumber.Location = new System.Drawing.Point(272, 15)
        txtAddNumber.Name = "txtAddNumber"
        txtAddNumber.Size = new System.Drawing.Size(130, 21)
        txtAddNumber.TabIndex = 1
        ' 
        ' Label1
        ' 
        Label1.AutoSize = True
        Label1.ForeColor = System.Drawing.SystemColors.Highlight
        Label1.Location = new System.Drawing.Point(69, 39)
        Label1.Name = "Label1"
        Label1.Size = new System.Drawing.Size(127, 12)
        Label1.TabIndex = 10
        Label1.Text = "(0 - 첫 명칭에서 추출)"
        ' 
        ' frmInputSeqSet
        ' 
        AcceptButton = btnOk
        AutoScaleDimensions = New System.Drawing.SizeF(7F, 12F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        CancelButton = btnCancel
        ClientSize = new System.Drawing.Size(414, 97)
        Controls.Add(Label1)
        Controls.Add(txtAddNumber)
        Controls.Add(txtStartNumber)
        Controls.Add(lblStartNumber)
        Controls.Add(btnCancel)
        Controls.Add(btnOk)
        Controls.Add(lblAddNumber)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmInputSeqSet"
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Text = "목록 명칭 일련번호 매기기"
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents lblAddNumber As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblStartNumber As System.Windows.Forms.Label
    Friend WithEvents txtStartNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtAddNumber As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
End Namespace
