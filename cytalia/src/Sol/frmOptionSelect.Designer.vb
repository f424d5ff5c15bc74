Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmOptionSelect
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

    'Windows Form Designer에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form Designer에 필요합니다.
    '수정하려면 Windows Form Designer를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        lblPercent = New Label()
        btnCancel = New Button()
        btnOk = New Button()
        txtPercentAtScreen = New TextBox()
        lblPercentAtScreen = New Label()
        chkAuto = New CheckBox()
        chkCenter = New CheckBox()
        SuspendLayout()
        ' 
        ' lblPercent
        ' 
        lblPercent.AutoSize = True
        lblPercent.Location = New Point(213, 59)
        lblPercent.Name = "lblPercent"
        lblPercent.Size = New Size(15, 12)
        lblPercent.TabIndex = 5
        lblPercent.Text = "%"
        ' 
        ' btnCancel
        ' 
        btnCancel.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnCancel.DialogResult = DialogResult.Cancel
        btnCancel.Location = New Point(156, 99)
        btnCancel.Name = "btnCancel"
        btnCancel.Size = New Size(75, 23)
        btnCancel.TabIndex = 3
        btnCancel.Text = "닫기(&C)"
        btnCancel.UseVisualStyleBackColor = True
        ' 
        ' btnOk
        ' 
        btnOk.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        btnOk.Location = New Point(75, 99)
        btnOk.Name = "btnOk"
        btnOk.Size = New Size(75, 23)
        btnOk.TabIndex = 2
        btnOk.Text = "확인(&O)"
        btnOk.UseVisualStyleBackColor = True
        ' 
        ' txtPercentAtScreen
        ' 
        txtPercentAtScreen.Location = New Point(156, 56)
        txtPercentAtScreen.Name = "txtPercentAtScreen"
        txtPercentAtScreen.Size = New Size(51, 21)
        txtPercentAtScreen.TabIndex = 0
        txtPercentAtScreen.TextAlign = HorizontalAlignment.Center
        ' 
        ' lblPercentAtScreen
        ' 
        lblPercentAtScreen.AutoSize = True
        lblPercentAtScreen.Location = New Point(18, 59)
        lblPercentAtScreen.Name = "lblPercentAtScreen"
        lblPercentAtScreen.Size = New Size(109, 12)
        lblPercentAtScreen.TabIndex = 9
        lblPercentAtScreen.Text = "화면에 채우는 비율"
        ' 
        ' chkAuto
        ' 
        chkAuto.AutoSize = True
        chkAuto.Location = New Point(20, 12)
        chkAuto.Name = "chkAuto"
        chkAuto.Size = New Size(48, 16)
        chkAuto.TabIndex = 12
        chkAuto.Text = "자동"
        chkAuto.UseVisualStyleBackColor = True
        ' 
        ' chkCenter
        ' 
        chkCenter.AutoSize = True
        chkCenter.Location = New Point(20, 34)
        chkCenter.Name = "chkCenter"
        chkCenter.Size = New Size(128, 16)
        chkCenter.TabIndex = 13
        chkCenter.Text = "화면 중앙으로 이동"
        chkCenter.UseVisualStyleBackColor = True
        ' 
        ' frmOptionSelect
        ' 
        AcceptButton = btnOk
        AutoScaleDimensions = New SizeF(7F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = btnCancel
        ClientSize = New Size(241, 131)
        Controls.Add(chkCenter)
        Controls.Add(chkAuto)
        Controls.Add(txtPercentAtScreen)
        Controls.Add(lblPercentAtScreen)
        Controls.Add(btnCancel)
        Controls.Add(btnOk)
        Controls.Add(lblPercent)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmOptionSelect"
        StartPosition = FormStartPosition.CenterParent
        Text = "선택 옵션"
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents lblPercent As Label
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents lblPercentAtScreen As Label
    Friend WithEvents txtPercentAtScreen As TextBox
    Friend WithEvents chkAuto As CheckBox
    Friend WithEvents chkCenter As CheckBox
End Class
End Namespace
