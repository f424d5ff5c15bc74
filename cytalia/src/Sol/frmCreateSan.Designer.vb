Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreateSan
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnCreate = New System.Windows.Forms.Button()
        Me.lblHeader = New System.Windows.Forms.Label()
        Me.txtHeader = New System.Windows.Forms.TextBox()
        Me.txtStartNumber = New System.Windows.Forms.TextBox()
        Me.txtEndNumber = New System.Windows.Forms.TextBox()
        Me.txtTail = New System.Windows.Forms.TextBox()
        Me.lblTail = New System.Windows.Forms.Label()
        Me.lblEndNumber = New System.Windows.Forms.Label()
        Me.lblStartNumer = New System.Windows.Forms.Label()
        Me.txtEntryColor = New System.Windows.Forms.TextBox()
        Me.lblEntryColor = New System.Windows.Forms.Label()
        Me.lblLengthNumber = New System.Windows.Forms.Label()
        Me.txtLengthNumber = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(289, 148)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "닫기(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnCreate
        '
        Me.btnCreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCreate.Location = New System.Drawing.Point(148, 148)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.Size = New System.Drawing.Size(135, 23)
        Me.btnCreate.TabIndex = 1
        Me.btnCreate.Text = "산목 생성(&O)"
        Me.btnCreate.UseVisualStyleBackColor = True
        '
        'lblHeader
        '
        Me.lblHeader.AutoSize = True
        Me.lblHeader.Location = New System.Drawing.Point(12, 19)
        Me.lblHeader.Name = "lblHeader"
        Me.lblHeader.Size = New System.Drawing.Size(57, 12)
        Me.lblHeader.TabIndex = 3
        Me.lblHeader.Text = "헤더 문자"
        '
        'txtHeader
        '
        Me.txtHeader.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtHeader.Location = New System.Drawing.Point(75, 16)
        Me.txtHeader.Name = "txtHeader"
        Me.txtHeader.Size = New System.Drawing.Size(100, 21)
        Me.txtHeader.TabIndex = 4
        '
        'txtStartNumber
        '
        Me.txtStartNumber.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtStartNumber.Location = New System.Drawing.Point(75, 80)
        Me.txtStartNumber.Name = "txtStartNumber"
        Me.txtStartNumber.Size = New System.Drawing.Size(100, 21)
        Me.txtStartNumber.TabIndex = 5
        '
        'txtEndNumber
        '
        Me.txtEndNumber.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEndNumber.Location = New System.Drawing.Point(255, 80)
        Me.txtEndNumber.Name = "txtEndNumber"
        Me.txtEndNumber.Size = New System.Drawing.Size(100, 21)
        Me.txtEndNumber.TabIndex = 6
        '
        'txtTail
        '
        Me.txtTail.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTail.Location = New System.Drawing.Point(255, 16)
        Me.txtTail.Name = "txtTail"
        Me.txtTail.Size = New System.Drawing.Size(100, 21)
        Me.txtTail.TabIndex = 7
        '
        'lblTail
        '
        Me.lblTail.AutoSize = True
        Me.lblTail.Location = New System.Drawing.Point(192, 19)
        Me.lblTail.Name = "lblTail"
        Me.lblTail.Size = New System.Drawing.Size(57, 12)
        Me.lblTail.TabIndex = 8
        Me.lblTail.Text = "꼬리 문자"
        '
        'lblEndNumber
        '
        Me.lblEndNumber.AutoSize = True
        Me.lblEndNumber.Location = New System.Drawing.Point(204, 83)
        Me.lblEndNumber.Name = "lblEndNumber"
        Me.lblEndNumber.Size = New System.Drawing.Size(45, 12)
        Me.lblEndNumber.TabIndex = 9
        Me.lblEndNumber.Text = "끝 번호"
        '
        'lblStartNumer
        '
        Me.lblStartNumer.AutoSize = True
        Me.lblStartNumer.Location = New System.Drawing.Point(12, 83)
        Me.lblStartNumer.Name = "lblStartNumer"
        Me.lblStartNumer.Size = New System.Drawing.Size(57, 12)
        Me.lblStartNumer.TabIndex = 10
        Me.lblStartNumer.Text = "시작 번호"
        '
        'txtEntryColor
        '
        Me.txtEntryColor.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtEntryColor.Location = New System.Drawing.Point(75, 107)
        Me.txtEntryColor.Name = "txtEntryColor"
        Me.txtEntryColor.Size = New System.Drawing.Size(100, 21)
        Me.txtEntryColor.TabIndex = 11
        '
        'lblEntryColor
        '
        Me.lblEntryColor.AutoSize = True
        Me.lblEntryColor.Location = New System.Drawing.Point(12, 110)
        Me.lblEntryColor.Name = "lblEntryColor"
        Me.lblEntryColor.Size = New System.Drawing.Size(57, 12)
        Me.lblEntryColor.TabIndex = 12
        Me.lblEntryColor.Text = "요소 색상"
        '
        'lblLengthNumber
        '
        Me.lblLengthNumber.AutoSize = True
        Me.lblLengthNumber.Location = New System.Drawing.Point(12, 56)
        Me.lblLengthNumber.Name = "lblLengthNumber"
        Me.lblLengthNumber.Size = New System.Drawing.Size(57, 12)
        Me.lblLengthNumber.TabIndex = 14
        Me.lblLengthNumber.Text = "번호 길이"
        '
        'txtLengthNumber
        '
        Me.txtLengthNumber.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtLengthNumber.Location = New System.Drawing.Point(75, 53)
        Me.txtLengthNumber.Name = "txtLengthNumber"
        Me.txtLengthNumber.Size = New System.Drawing.Size(100, 21)
        Me.txtLengthNumber.TabIndex = 13
        '
        'frmCreateSan
        '
        Me.AcceptButton = Me.btnCreate
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(376, 183)
        Me.Controls.Add(Me.lblLengthNumber)
        Me.Controls.Add(Me.txtLengthNumber)
        Me.Controls.Add(Me.lblEntryColor)
        Me.Controls.Add(Me.txtEntryColor)
        Me.Controls.Add(Me.lblStartNumer)
        Me.Controls.Add(Me.lblEndNumber)
        Me.Controls.Add(Me.lblTail)
        Me.Controls.Add(Me.txtTail)
        Me.Controls.Add(Me.txtEndNumber)
        Me.Controls.Add(Me.txtStartNumber)
        Me.Controls.Add(Me.txtHeader)
        Me.Controls.Add(Me.lblHeader)
        Me.Controls.Add(Me.btnCreate)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmCreateSan"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "산목 생성기"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnCreate As System.Windows.Forms.Button
    Friend WithEvents lblHeader As System.Windows.Forms.Label
    Friend WithEvents txtHeader As System.Windows.Forms.TextBox
    Friend WithEvents txtStartNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtEndNumber As System.Windows.Forms.TextBox
    Friend WithEvents txtTail As System.Windows.Forms.TextBox
    Friend WithEvents lblTail As System.Windows.Forms.Label
    Friend WithEvents lblEndNumber As System.Windows.Forms.Label
    Friend WithEvents lblStartNumer As System.Windows.Forms.Label
    Friend WithEvents txtEntryColor As System.Windows.Forms.TextBox
    Friend WithEvents lblEntryColor As System.Windows.Forms.Label
    Friend WithEvents lblLengthNumber As System.Windows.Forms.Label
    Friend WithEvents txtLengthNumber As System.Windows.Forms.TextBox

End Class
End Namespace
