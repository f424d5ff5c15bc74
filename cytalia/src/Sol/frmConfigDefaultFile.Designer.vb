Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfigDefaultFile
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
        Me.txtVarDicFile = New System.Windows.Forms.TextBox()
        Me.btnVarDicFile = New System.Windows.Forms.Button()
        Me.txtSanDicFile = New System.Windows.Forms.TextBox()
        Me.btnSanDicFile = New System.Windows.Forms.Button()
        Me.txtMainSubFile = New System.Windows.Forms.TextBox()
        Me.btnMainSubFile = New System.Windows.Forms.Button()
        Me.txtMainFile = New System.Windows.Forms.TextBox()
        Me.btnMainFile = New System.Windows.Forms.Button()
        Me.txtWorkFile = New System.Windows.Forms.TextBox()
        Me.btnWorkFile = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(538, 154)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "닫기(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(457, 154)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "확인(&O)"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'txtVarDicFile
        '
        Me.txtVarDicFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVarDicFile.Location = New System.Drawing.Point(153, 11)
        Me.txtVarDicFile.Name = "txtVarDicFile"
        Me.txtVarDicFile.Size = New System.Drawing.Size(460, 21)
        Me.txtVarDicFile.TabIndex = 22
        '
        'btnVarDicFile
        '
        Me.btnVarDicFile.Location = New System.Drawing.Point(12, 11)
        Me.btnVarDicFile.Name = "btnVarDicFile"
        Me.btnVarDicFile.Size = New System.Drawing.Size(135, 23)
        Me.btnVarDicFile.TabIndex = 21
        Me.btnVarDicFile.Text = "변수사전 파일(&V)..."
        Me.btnVarDicFile.UseVisualStyleBackColor = True
        '
        'txtSanDicFile
        '
        Me.txtSanDicFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSanDicFile.Location = New System.Drawing.Point(153, 36)
        Me.txtSanDicFile.Name = "txtSanDicFile"
        Me.txtSanDicFile.Size = New System.Drawing.Size(460, 21)
        Me.txtSanDicFile.TabIndex = 20
        '
        'btnSanDicFile
        '
        Me.btnSanDicFile.Location = New System.Drawing.Point(12, 36)
        Me.btnSanDicFile.Name = "btnSanDicFile"
        Me.btnSanDicFile.Size = New System.Drawing.Size(135, 23)
        Me.btnSanDicFile.TabIndex = 19
        Me.btnSanDicFile.Text = "산출사전 파일(&S)..."
        Me.btnSanDicFile.UseVisualStyleBackColor = True
        '
        'txtMainSubFile
        '
        Me.txtMainSubFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMainSubFile.Location = New System.Drawing.Point(153, 117)
        Me.txtMainSubFile.Name = "txtMainSubFile"
        Me.txtMainSubFile.Size = New System.Drawing.Size(460, 21)
        Me.txtMainSubFile.TabIndex = 18
        '
        'btnMainSubFile
        '
        Me.btnMainSubFile.Location = New System.Drawing.Point(12, 117)
        Me.btnMainSubFile.Name = "btnMainSubFile"
        Me.btnMainSubFile.Size = New System.Drawing.Size(135, 23)
        Me.btnMainSubFile.TabIndex = 17
        Me.btnMainSubFile.Text = "메인사전 파일(&M)..."
        Me.btnMainSubFile.UseVisualStyleBackColor = True
        '
        'txtMainFile
        '
        Me.txtMainFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMainFile.Location = New System.Drawing.Point(153, 90)
        Me.txtMainFile.Name = "txtMainFile"
        Me.txtMainFile.Size = New System.Drawing.Size(460, 21)
        Me.txtMainFile.TabIndex = 16
        '
        'btnMainFile
        '
        Me.btnMainFile.Location = New System.Drawing.Point(12, 90)
        Me.btnMainFile.Name = "btnMainFile"
        Me.btnMainFile.Size = New System.Drawing.Size(135, 23)
        Me.btnMainFile.TabIndex = 15
        Me.btnMainFile.Text = "공사 파일(&P)..."
        Me.btnMainFile.UseVisualStyleBackColor = True
        '
        'txtWorkFile
        '
        Me.txtWorkFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtWorkFile.Location = New System.Drawing.Point(153, 63)
        Me.txtWorkFile.Name = "txtWorkFile"
        Me.txtWorkFile.Size = New System.Drawing.Size(460, 21)
        Me.txtWorkFile.TabIndex = 14
        '
        'btnWorkFile
        '
        Me.btnWorkFile.Location = New System.Drawing.Point(12, 63)
        Me.btnWorkFile.Name = "btnWorkFile"
        Me.btnWorkFile.Size = New System.Drawing.Size(135, 23)
        Me.btnWorkFile.TabIndex = 13
        Me.btnWorkFile.Text = "작업 파일(&W)..."
        Me.btnWorkFile.UseVisualStyleBackColor = True
        '
        'frmConfigDefaultFile
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(625, 189)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtVarDicFile)
        Me.Controls.Add(Me.btnWorkFile)
        Me.Controls.Add(Me.txtWorkFile)
        Me.Controls.Add(Me.btnMainFile)
        Me.Controls.Add(Me.btnVarDicFile)
        Me.Controls.Add(Me.txtMainFile)
        Me.Controls.Add(Me.txtSanDicFile)
        Me.Controls.Add(Me.btnMainSubFile)
        Me.Controls.Add(Me.btnSanDicFile)
        Me.Controls.Add(Me.txtMainSubFile)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmConfigDefaultFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "QA 환경 - 기본파일설정"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents txtWorkFile As System.Windows.Forms.TextBox
    Friend WithEvents btnWorkFile As System.Windows.Forms.Button
    Friend WithEvents txtMainSubFile As System.Windows.Forms.TextBox
    Friend WithEvents btnMainSubFile As System.Windows.Forms.Button
    Friend WithEvents txtMainFile As System.Windows.Forms.TextBox
    Friend WithEvents btnMainFile As System.Windows.Forms.Button
    Friend WithEvents txtVarDicFile As System.Windows.Forms.TextBox
    Friend WithEvents btnVarDicFile As System.Windows.Forms.Button
    Friend WithEvents txtSanDicFile As System.Windows.Forms.TextBox
    Friend WithEvents btnSanDicFile As System.Windows.Forms.Button
End Class
End Namespace
