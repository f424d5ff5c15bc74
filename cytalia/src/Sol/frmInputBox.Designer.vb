Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInputBox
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
    '코드 편집기 안에서는 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnView = New System.Windows.Forms.Button()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.gbFileKind = New System.Windows.Forms.GroupBox()
        Me.optMainSubFile = New System.Windows.Forms.RadioButton()
        Me.optMainFile = New System.Windows.Forms.RadioButton()
        Me.optWorkFile = New System.Windows.Forms.RadioButton()
        Me.cboInput = New System.Windows.Forms.ComboBox()
        Me.btnVarListRefresh = New System.Windows.Forms.Button()
        Me.txtVarListParam = New System.Windows.Forms.TextBox()
        Me.lblVarListParam = New System.Windows.Forms.Label()
        Me.gbFileKind.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnView
        '
        Me.btnView.Location = New System.Drawing.Point(12, 65)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(140, 23)
        Me.btnView.TabIndex = 3
        Me.btnView.Text = "파일 코드 보기(&V)"
        Me.btnView.UseVisualStyleBackColor = True
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(12, 9)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(69, 12)
        Me.lblDescription.TabIndex = 5
        Me.lblDescription.Text = "입력하세요!"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(329, 65)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "닫기(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Enabled = False
        Me.btnOk.Location = New System.Drawing.Point(248, 65)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "확인(&O)"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'gbFileKind
        '
        Me.gbFileKind.Controls.Add(Me.optMainSubFile)
        Me.gbFileKind.Controls.Add(Me.optMainFile)
        Me.gbFileKind.Controls.Add(Me.optWorkFile)
        Me.gbFileKind.Location = New System.Drawing.Point(14, 94)
        Me.gbFileKind.Name = "gbFileKind"
        Me.gbFileKind.Size = New System.Drawing.Size(390, 48)
        Me.gbFileKind.TabIndex = 6
        Me.gbFileKind.TabStop = False
        Me.gbFileKind.Text = "환경 파일 종류"
        '
        'optMainSubFile
        '
        Me.optMainSubFile.AutoSize = True
        Me.optMainSubFile.Location = New System.Drawing.Point(203, 20)
        Me.optMainSubFile.Name = "optMainSubFile"
        Me.optMainSubFile.Size = New System.Drawing.Size(99, 16)
        Me.optMainSubFile.TabIndex = 2
        Me.optMainSubFile.TabStop = True
        Me.optMainSubFile.Text = "메인사전 파일"
        Me.optMainSubFile.UseVisualStyleBackColor = True
        '
        'optMainFile
        '
        Me.optMainFile.AutoSize = True
        Me.optMainFile.Location = New System.Drawing.Point(105, 20)
        Me.optMainFile.Name = "optMainFile"
        Me.optMainFile.Size = New System.Drawing.Size(75, 16)
        Me.optMainFile.TabIndex = 1
        Me.optMainFile.TabStop = True
        Me.optMainFile.Text = "공사 파일"
        Me.optMainFile.UseVisualStyleBackColor = True
        '
        'optWorkFile
        '
        Me.optWorkFile.AutoSize = True
        Me.optWorkFile.Location = New System.Drawing.Point(12, 20)
        Me.optWorkFile.Name = "optWorkFile"
        Me.optWorkFile.Size = New System.Drawing.Size(75, 16)
        Me.optWorkFile.TabIndex = 0
        Me.optWorkFile.TabStop = True
        Me.optWorkFile.Text = "작업 파일"
        Me.optWorkFile.UseVisualStyleBackColor = True
        '
        'cboInput
        '
        Me.cboInput.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboInput.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.cboInput.FormattingEnabled = True
        Me.cboInput.Location = New System.Drawing.Point(12, 39)
        Me.cboInput.Name = "cboInput"
        Me.cboInput.Size = New System.Drawing.Size(392, 20)
        Me.cboInput.TabIndex = 0
        '
        'btnVarListRefresh
        '
        Me.btnVarListRefresh.Location = New System.Drawing.Point(12, 65)
        Me.btnVarListRefresh.Name = "btnVarListRefresh"
        Me.btnVarListRefresh.Size = New System.Drawing.Size(140, 23)
        Me.btnVarListRefresh.TabIndex = 7
        Me.btnVarListRefresh.Text = "변수목록 갱신(&V)"
        Me.btnVarListRefresh.UseVisualStyleBackColor = True
        '
        'txtVarListParam
        '
        Me.txtVarListParam.Location = New System.Drawing.Point(89, 15)
        Me.txtVarListParam.Name = "txtVarListParam"
        Me.txtVarListParam.Size = New System.Drawing.Size(315, 21)
        Me.txtVarListParam.TabIndex = 8
        '
        'lblVarListParam
        '
        Me.lblVarListParam.AutoSize = True
        Me.lblVarListParam.Location = New System.Drawing.Point(12, 18)
        Me.lblVarListParam.Name = "lblVarListParam"
        Me.lblVarListParam.Size = New System.Drawing.Size(73, 12)
        Me.lblVarListParam.TabIndex = 9
        Me.lblVarListParam.Text = "표시할 변수:"
        '
        'frmInputBox
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(414, 146)
        Me.Controls.Add(Me.txtVarListParam)
        Me.Controls.Add(Me.lblVarListParam)
        Me.Controls.Add(Me.btnVarListRefresh)
        Me.Controls.Add(Me.cboInput)
        Me.Controls.Add(Me.gbFileKind)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.btnView)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInputBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "InputBox"
        Me.gbFileKind.ResumeLayout(False)
        Me.gbFileKind.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnView As System.Windows.Forms.Button
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents gbFileKind As System.Windows.Forms.GroupBox
    Friend WithEvents optMainSubFile As System.Windows.Forms.RadioButton
    Friend WithEvents optMainFile As System.Windows.Forms.RadioButton
    Friend WithEvents optWorkFile As System.Windows.Forms.RadioButton
    Public WithEvents cboInput As System.Windows.Forms.ComboBox
    Friend WithEvents btnVarListRefresh As Button
    Friend WithEvents lblVarListParam As Label
    Friend WithEvents txtVarListParam As TextBox
End Class
End Namespace
