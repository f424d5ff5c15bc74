Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDrawBox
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
        btnCancel = New Button()
        btnOk = New Button()
        lblHori = New Label()
        txtHoriLength = New TextBox()
        lblLength = New Label()
        lblFormula = New Label()
        txtHoriFormula = New TextBox()
        txtVertFormula = New TextBox()
        txtVertLength = New TextBox()
        lblVert = New Label()
        SuspendLayout()
        ' 
        ' btnCancel
        ' 
        btnCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnCancel.DialogResult = DialogResult.Cancel
        btnCancel.Location = New Point(183, 91)
        btnCancel.Name = "btnCancel"
        btnCancel.Size = New Size(75, 23)
        btnCancel.TabIndex = 5
        btnCancel.Text = "닫기(&C)"
        btnCancel.UseVisualStyleBackColor = True
        ' 
        ' btnOk
        ' 
        btnOk.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnOk.Location = New Point(102, 91)
        btnOk.Name = "btnOk"
        btnOk.Size = New Size(75, 23)
        btnOk.TabIndex = 4
        btnOk.Text = "확인(&O)"
        btnOk.UseVisualStyleBackColor = True
        ' 
        ' lblHori
        ' 
        lblHori.AutoSize = True
        lblHori.Location = New Point(12, 26)
        lblHori.Name = "lblHori"
        lblHori.Size = New Size(29, 12)
        lblHori.TabIndex = 38
        lblHori.Text = "가로"
        ' 
        ' txtHoriLength
        ' 
        txtHoriLength.BorderStyle = BorderStyle.FixedSingle
        txtHoriLength.Location = New Point(47, 24)
        txtHoriLength.Name = "txtHoriLength"
        txtHoriLength.Size = New Size(50, 21)
        txtHoriLength.TabIndex = 0
        txtHoriLength.TextAlign = HorizontalAlignment.Center
        ' 
        ' lblLength
        ' 
        lblLength.AutoSize = True
        lblLength.Location = New Point(45, 9)
        lblLength.Name = "lblLength"
        lblLength.Size = New Size(29, 12)
        lblLength.TabIndex = 40
        lblLength.Text = "길이"
        ' 
        ' lblFormula
        ' 
        lblFormula.AutoSize = True
        lblFormula.Location = New Point(101, 9)
        lblFormula.Name = "lblFormula"
        lblFormula.Size = New Size(17, 12)
        lblFormula.TabIndex = 41
        lblFormula.Text = "식"
        ' 
        ' txtHoriFormula
        ' 
        txtHoriFormula.BorderStyle = BorderStyle.FixedSingle
        txtHoriFormula.Location = New Point(103, 24)
        txtHoriFormula.Name = "txtHoriFormula"
        txtHoriFormula.Size = New Size(155, 21)
        txtHoriFormula.TabIndex = 1
        ' 
        ' txtVertFormula
        ' 
        txtVertFormula.BorderStyle = BorderStyle.FixedSingle
        txtVertFormula.Location = New Point(103, 51)
        txtVertFormula.Name = "txtVertFormula"
        txtVertFormula.Size = New Size(155, 21)
        txtVertFormula.TabIndex = 3
        ' 
        ' txtVertLength
        ' 
        txtVertLength.BorderStyle = BorderStyle.FixedSingle
        txtVertLength.Location = New Point(47, 51)
        txtVertLength.Name = "txtVertLength"
        txtVertLength.Size = New Size(50, 21)
        txtVertLength.TabIndex = 2
        txtVertLength.TextAlign = HorizontalAlignment.Center
        ' 
        ' lblVert
        ' 
        lblVert.AutoSize = True
        lblVert.Location = New Point(12, 53)
        lblVert.Name = "lblVert"
        lblVert.Size = New Size(29, 12)
        lblVert.TabIndex = 43
        lblVert.Text = "세로"
        ' 
        ' frmDrawBox
        ' 
        AcceptButton = btnOk
        AutoScaleDimensions = New SizeF(7F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = btnCancel
        ClientSize = New Size(270, 126)
        Controls.Add(txtVertFormula)
        Controls.Add(txtVertLength)
        Controls.Add(lblVert)
        Controls.Add(txtHoriFormula)
        Controls.Add(lblFormula)
        Controls.Add(btnCancel)
        Controls.Add(btnOk)
        Controls.Add(txtHoriLength)
        Controls.Add(lblHori)
        Controls.Add(lblLength)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmDrawBox"
        StartPosition = FormStartPosition.CenterScreen
        Text = "박스 그리기"
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblHori As System.Windows.Forms.Label
    Friend WithEvents txtHoriLength As System.Windows.Forms.TextBox
    Friend WithEvents lblLength As System.Windows.Forms.Label
    Friend WithEvents lblFormula As System.Windows.Forms.Label
    Friend WithEvents txtHoriFormula As System.Windows.Forms.TextBox
    Friend WithEvents txtVertFormula As System.Windows.Forms.TextBox
    Friend WithEvents txtVertLength As System.Windows.Forms.TextBox
    Friend WithEvents lblVert As System.Windows.Forms.Label
End Class
End Namespace
