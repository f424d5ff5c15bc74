Namespace Prinevik
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInputLayerEntry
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
        lblLayerNumber = New System.Windows.Forms.Label()
        btnClose = New System.Windows.Forms.Button()
        btnOk = New System.Windows.Forms.Button()
        txtLayerNumber = New System.Windows.Forms.TextBox()
        lblEntry = New System.Windows.Forms.Label()
        txtEntry = New System.Windows.Forms.TextBox()
        btnEnd = New System.Windows.Forms.Button()
        SuspendLayout()
        ' 
        ' lblLayerNumber
        ' 
        lblLayerNumber.AutoSize = True
        lblLayerNumber.Location = new System.Drawing.Point(16, 25)
        lblLayerNumber.Name = "lblLayerNumber"
        lblLayerNumber.Size = new System.Drawing.Size(69, 12)
        lblLayerNumber.TabIndex = 5
        lblLayerNumber.Text = "레이어 번호"
        ' 
        ' btnClose
        ' 
        btnClose.DialogResult = System.Windows.Forms.DialogResult.Abort
        btnClose.Location = new System.Drawing.Point(91, 81)
        btnClose.Name = "btnClose"
        btnClose.Size = new System.Drawing.Size(75, 23)
        btnClose.TabIndex = 3
        btnClose.Text = "닫기(&C)"
        btnClose.UseVisualStyleBackColor = True
        ' 
        ' btnOk
        ' 
        btnOk.Location = new System.Drawing.Point(10, 81)
        btnOk.Name = "btnOk"
        btnOk.Size = new System.Drawing.Size(75, 23)
        btnOk.TabIndex = 2
        btnOk.Text = "확인(&O)"
        btnOk.UseVisualStyleBackColor = True
        ' 
        ' txtLayerNumber
        ' 
        txtLayerNumber.Location = new System.Drawing.Point(107, 22)
        txtLayerNumber.Name = "txtLayerNumber"
        txtLayerNumber.Size = new System.Drawing.Size(173, 21)
        txtLayerNumber.TabIndex = 0
        ' 
        ' lblEntry
        ' 
        lblEntry.AutoSize = True
        lblEntry.Location = new System.Drawing.Point(16, 52)
        lblEntry.Name = "lblEntry"
        lblEntry.Size = new System.Drawing.Size(57, 12)
        lblEntry.TabIndex = 9
        lblEntry.Text = "엔트리 값"
        ' 
        ' txtEntry
        ' 
        txtEntry.Location = new System.Drawing.Point(107, 49)
        txtEntry.Name = "txtEntry"
        txtEntry.Size = new System.Drawing.Size(173, 21)
        txtEntry.TabIndex = 1
        ' 
        ' btnEnd
        ' 
        btnEnd.DialogResult = System.Windows.Forms.DialogResult.Cancel
        btnEnd.Location = new System.Drawing.Point(172, 81)
        btnEnd.Name = "btnEnd"
        btnEnd.Size = new System.Drawing.Size(108, 23)
        btnEnd.TabIndex = 10
        btnEnd.Text = "설정 종료(&X)"
        btnEnd.UseVisualStyleBackColor = True
        ' 
        ' frmInputLayerEntry
        ' 
        AcceptButton = btnOk
        AutoScaleDimensions = New System.Drawing.SizeF(7F, 12F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        CancelButton = btnEnd
        ClientSize = new System.Drawing.Size(292, 116)
        Controls.Add(btnEnd)
        Controls.Add(txtEntry)
        Controls.Add(txtLayerNumber)
        Controls.Add(lblEntry)
        Controls.Add(btnClose)
        Controls.Add(btnOk)
        Controls.Add(lblLayerNumber)
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmInputLayerEntry"
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Text = "기구 정보 설정"
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents lblLayerNumber As System.Windows.Forms.Label
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblEntry As System.Windows.Forms.Label
    Friend WithEvents txtLayerNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtEntry As System.Windows.Forms.TextBox
    Friend WithEvents btnEnd As System.Windows.Forms.Button
End Class
End Namespace
