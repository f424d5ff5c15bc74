Namespace RalriLia
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmQAMenu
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
        Me.components = New System.ComponentModel.Container()
        Me.tmrLoadMenu = New System.Windows.Forms.Timer(Me.components)
        Me.tc = New System.Windows.Forms.TabControl()
        Me.tpQAButton = New System.Windows.Forms.TabPage()
        Me.rtbQAButton = New System.Windows.Forms.RichTextBox()
        Me.tpQAButton1 = New System.Windows.Forms.TabPage()
        Me.rtbQAButton1 = New System.Windows.Forms.RichTextBox()
        Me.tpQAButton2 = New System.Windows.Forms.TabPage()
        Me.rtbQAButton2 = New System.Windows.Forms.RichTextBox()
        Me.tpQAButton3 = New System.Windows.Forms.TabPage()
        Me.rtbQAButton3 = New System.Windows.Forms.RichTextBox()
        Me.tpQAButton4 = New System.Windows.Forms.TabPage()
        Me.rtbQAButton4 = New System.Windows.Forms.RichTextBox()
        Me.tpQAButton5 = New System.Windows.Forms.TabPage()
        Me.rtbQAButton5 = New System.Windows.Forms.RichTextBox()
        Me.tpQAMenu = New System.Windows.Forms.TabPage()
        Me.rtbQAMenu = New System.Windows.Forms.RichTextBox()
        Me.plQAMenu = New System.Windows.Forms.Panel()
        Me.chkViewDescription = New System.Windows.Forms.CheckBox()
        Me.chkViewButton = New System.Windows.Forms.CheckBox()
        Me.tpUsage = New System.Windows.Forms.TabPage()
        Me.rtbUsage = New System.Windows.Forms.RichTextBox()
        Me.tpQABase = New System.Windows.Forms.TabPage()
        Me.rtbQABase = New System.Windows.Forms.RichTextBox()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnDefault = New System.Windows.Forms.Button()
        Me.tpQAButton6 = New System.Windows.Forms.TabPage()
        Me.tpQAButton7 = New System.Windows.Forms.TabPage()
        Me.tpQAButton8 = New System.Windows.Forms.TabPage()
        Me.tpQAButton9 = New System.Windows.Forms.TabPage()
        Me.tpQAButton10 = New System.Windows.Forms.TabPage()
        Me.rtbQAButton6 = New System.Windows.Forms.RichTextBox()
        Me.rtbQAButton7 = New System.Windows.Forms.RichTextBox()
        Me.rtbQAButton8 = New System.Windows.Forms.RichTextBox()
        Me.rtbQAButton9 = New System.Windows.Forms.RichTextBox()
        Me.rtbQAButton10 = New System.Windows.Forms.RichTextBox()
        Me.tc.SuspendLayout()
        Me.tpQAButton.SuspendLayout()
        Me.tpQAButton1.SuspendLayout()
        Me.tpQAButton2.SuspendLayout()
        Me.tpQAButton3.SuspendLayout()
        Me.tpQAButton4.SuspendLayout()
        Me.tpQAButton5.SuspendLayout()
        Me.tpQAMenu.SuspendLayout()
        Me.plQAMenu.SuspendLayout()
        Me.tpUsage.SuspendLayout()
        Me.tpQABase.SuspendLayout()
        Me.tpQAButton6.SuspendLayout()
        Me.tpQAButton7.SuspendLayout()
        Me.tpQAButton8.SuspendLayout()
        Me.tpQAButton9.SuspendLayout()
        Me.tpQAButton10.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmrLoadMenu
        '
        '
        'tc
        '
        Me.tc.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tc.Controls.Add(Me.tpQAButton)
        Me.tc.Controls.Add(Me.tpQAButton1)
        Me.tc.Controls.Add(Me.tpQAButton2)
        Me.tc.Controls.Add(Me.tpQAButton3)
        Me.tc.Controls.Add(Me.tpQAButton4)
        Me.tc.Controls.Add(Me.tpQAButton5)
        Me.tc.Controls.Add(Me.tpQAButton6)
        Me.tc.Controls.Add(Me.tpQAButton7)
        Me.tc.Controls.Add(Me.tpQAButton8)
        Me.tc.Controls.Add(Me.tpQAButton9)
        Me.tc.Controls.Add(Me.tpQAButton10)
        Me.tc.Controls.Add(Me.tpQAMenu)
        Me.tc.Controls.Add(Me.tpUsage)
        Me.tc.Controls.Add(Me.tpQABase)
        Me.tc.Location = New System.Drawing.Point(0, 3)
        Me.tc.Name = "tc"
        Me.tc.SelectedIndex = 0
        Me.tc.Size = New System.Drawing.Size(784, 515)
        Me.tc.TabIndex = 40
        '
        'tpQAButton
        '
        Me.tpQAButton.Controls.Add(Me.rtbQAButton)
        Me.tpQAButton.Location = New System.Drawing.Point(4, 22)
        Me.tpQAButton.Name = "tpQAButton"
        Me.tpQAButton.Padding = New System.Windows.Forms.Padding(3)
        Me.tpQAButton.Size = New System.Drawing.Size(1148, 383)
        Me.tpQAButton.TabIndex = 1
        Me.tpQAButton.Text = "QAV"
        Me.tpQAButton.UseVisualStyleBackColor = True
        '
        'rtbQAButton
        '
        Me.rtbQAButton.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbQAButton.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbQAButton.Location = New System.Drawing.Point(3, 3)
        Me.rtbQAButton.Name = "rtbQAButton"
        Me.rtbQAButton.Size = New System.Drawing.Size(1142, 377)
        Me.rtbQAButton.TabIndex = 10
        Me.rtbQAButton.Text = ""
        '
        'tpQAButton1
        '
        Me.tpQAButton1.Controls.Add(Me.rtbQAButton1)
        Me.tpQAButton1.Location = New System.Drawing.Point(4, 22)
        Me.tpQAButton1.Name = "tpQAButton1"
        Me.tpQAButton1.Padding = New System.Windows.Forms.Padding(3)
        Me.tpQAButton1.Size = New System.Drawing.Size(1148, 383)
        Me.tpQAButton1.TabIndex = 4
        Me.tpQAButton1.Text = "Qav1"
        Me.tpQAButton1.UseVisualStyleBackColor = True
        '
        'rtbQAButton1
        '
        Me.rtbQAButton1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbQAButton1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbQAButton1.Location = New System.Drawing.Point(3, 3)
        Me.rtbQAButton1.Name = "rtbQAButton1"
        Me.rtbQAButton1.Size = New System.Drawing.Size(1142, 377)
        Me.rtbQAButton1.TabIndex = 11
        Me.rtbQAButton1.Text = ""
        '
        'tpQAButton2
        '
        Me.tpQAButton2.Controls.Add(Me.rtbQAButton2)
        Me.tpQAButton2.Location = New System.Drawing.Point(4, 22)
        Me.tpQAButton2.Name = "tpQAButton2"
        Me.tpQAButton2.Padding = New System.Windows.Forms.Padding(3)
        Me.tpQAButton2.Size = New System.Drawing.Size(1148, 383)
        Me.tpQAButton2.TabIndex = 5
        Me.tpQAButton2.Text = "Qav2"
        Me.tpQAButton2.UseVisualStyleBackColor = True
        '
        'rtbQAButton2
        '
        Me.rtbQAButton2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbQAButton2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbQAButton2.Location = New System.Drawing.Point(3, 3)
        Me.rtbQAButton2.Name = "rtbQAButton2"
        Me.rtbQAButton2.Size = New System.Drawing.Size(1142, 377)
        Me.rtbQAButton2.TabIndex = 11
        Me.rtbQAButton2.Text = ""
        '
        'tpQAButton3
        '
        Me.tpQAButton3.Controls.Add(Me.rtbQAButton3)
        Me.tpQAButton3.Location = New System.Drawing.Point(4, 22)
        Me.tpQAButton3.Name = "tpQAButton3"
        Me.tpQAButton3.Padding = New System.Windows.Forms.Padding(3)
        Me.tpQAButton3.Size = New System.Drawing.Size(1148, 383)
        Me.tpQAButton3.TabIndex = 6
        Me.tpQAButton3.Text = "Qav3"
        Me.tpQAButton3.UseVisualStyleBackColor = True
        '
        'rtbQAButton3
        '
        Me.rtbQAButton3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbQAButton3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbQAButton3.Location = New System.Drawing.Point(3, 3)
        Me.rtbQAButton3.Name = "rtbQAButton3"
        Me.rtbQAButton3.Size = New System.Drawing.Size(1142, 377)
        Me.rtbQAButton3.TabIndex = 11
        Me.rtbQAButton3.Text = ""
        '
        'tpQAButton4
        '
        Me.tpQAButton4.Controls.Add(Me.rtbQAButton4)
        Me.tpQAButton4.Location = New System.Drawing.Point(4, 22)
        Me.tpQAButton4.Name = "tpQAButton4"
        Me.tpQAButton4.Padding = New System.Windows.Forms.Padding(3)
        Me.tpQAButton4.Size = New System.Drawing.Size(1148, 383)
        Me.tpQAButton4.TabIndex = 7
        Me.tpQAButton4.Text = "Qav4"
        Me.tpQAButton4.UseVisualStyleBackColor = True
        '
        'rtbQAButton4
        '
        Me.rtbQAButton4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbQAButton4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbQAButton4.Location = New System.Drawing.Point(3, 3)
        Me.rtbQAButton4.Name = "rtbQAButton4"
        Me.rtbQAButton4.Size = New System.Drawing.Size(1142, 377)
        Me.rtbQAButton4.TabIndex = 11
        Me.rtbQAButton4.Text = ""
        '
        'tpQAButton5
        '
        Me.tpQAButton5.Controls.Add(Me.rtbQAButton5)
        Me.tpQAButton5.Location = New System.Drawing.Point(4, 22)
        Me.tpQAButton5.Name = "tpQAButton5"
        Me.tpQAButton5.Padding = New System.Windows.Forms.Padding(3)
        Me.tpQAButton5.Size = New System.Drawing.Size(1148, 383)
        Me.tpQAButton5.TabIndex = 8
        Me.tpQAButton5.Text = "Qav5"
        Me.tpQAButton5.UseVisualStyleBackColor = True
        '
        'rtbQAButton5
        '
        Me.rtbQAButton5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbQAButton5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbQAButton5.Location = New System.Drawing.Point(3, 3)
        Me.rtbQAButton5.Name = "rtbQAButton5"
        Me.rtbQAButton5.Size = New System.Drawing.Size(1142, 377)
        Me.rtbQAButton5.TabIndex = 11
        Me.rtbQAButton5.Text = ""
        '
        'tpQAMenu
        '
        Me.tpQAMenu.Controls.Add(Me.rtbQAMenu)
        Me.tpQAMenu.Controls.Add(Me.plQAMenu)
        Me.tpQAMenu.Location = New System.Drawing.Point(4, 22)
        Me.tpQAMenu.Name = "tpQAMenu"
        Me.tpQAMenu.Padding = New System.Windows.Forms.Padding(3)
        Me.tpQAMenu.Size = New System.Drawing.Size(1148, 383)
        Me.tpQAMenu.TabIndex = 0
        Me.tpQAMenu.Text = "QA"
        Me.tpQAMenu.UseVisualStyleBackColor = True
        '
        'rtbQAMenu
        '
        Me.rtbQAMenu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbQAMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbQAMenu.Location = New System.Drawing.Point(3, 27)
        Me.rtbQAMenu.Name = "rtbQAMenu"
        Me.rtbQAMenu.Size = New System.Drawing.Size(1142, 353)
        Me.rtbQAMenu.TabIndex = 9
        Me.rtbQAMenu.Text = ""
        '
        'plQAMenu
        '
        Me.plQAMenu.Controls.Add(Me.chkViewDescription)
        Me.plQAMenu.Controls.Add(Me.chkViewButton)
        Me.plQAMenu.Dock = System.Windows.Forms.DockStyle.Top
        Me.plQAMenu.Location = New System.Drawing.Point(3, 3)
        Me.plQAMenu.Name = "plQAMenu"
        Me.plQAMenu.Size = New System.Drawing.Size(1142, 24)
        Me.plQAMenu.TabIndex = 10
        '
        'chkViewDescription
        '
        Me.chkViewDescription.AutoSize = True
        Me.chkViewDescription.Location = New System.Drawing.Point(170, 3)
        Me.chkViewDescription.Name = "chkViewDescription"
        Me.chkViewDescription.Size = New System.Drawing.Size(88, 16)
        Me.chkViewDescription.TabIndex = 1
        Me.chkViewDescription.Text = "설명란 보기"
        Me.chkViewDescription.UseVisualStyleBackColor = True
        '
        'chkViewButton
        '
        Me.chkViewButton.AutoSize = True
        Me.chkViewButton.Location = New System.Drawing.Point(5, 3)
        Me.chkViewButton.Name = "chkViewButton"
        Me.chkViewButton.Size = New System.Drawing.Size(104, 16)
        Me.chkViewButton.TabIndex = 0
        Me.chkViewButton.Text = "실행 버튼 보기"
        Me.chkViewButton.UseVisualStyleBackColor = True
        '
        'tpUsage
        '
        Me.tpUsage.Controls.Add(Me.rtbUsage)
        Me.tpUsage.Location = New System.Drawing.Point(4, 22)
        Me.tpUsage.Name = "tpUsage"
        Me.tpUsage.Size = New System.Drawing.Size(1148, 383)
        Me.tpUsage.TabIndex = 2
        Me.tpUsage.Text = "작성 예시"
        Me.tpUsage.UseVisualStyleBackColor = True
        '
        'rtbUsage
        '
        Me.rtbUsage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbUsage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbUsage.Location = New System.Drawing.Point(0, 0)
        Me.rtbUsage.Name = "rtbUsage"
        Me.rtbUsage.ReadOnly = True
        Me.rtbUsage.Size = New System.Drawing.Size(1148, 383)
        Me.rtbUsage.TabIndex = 11
        Me.rtbUsage.Text = ""
        '
        'tpQABase
        '
        Me.tpQABase.Controls.Add(Me.rtbQABase)
        Me.tpQABase.Location = New System.Drawing.Point(4, 22)
        Me.tpQABase.Name = "tpQABase"
        Me.tpQABase.Size = New System.Drawing.Size(776, 489)
        Me.tpQABase.TabIndex = 3
        Me.tpQABase.Text = "QA 기본메뉴 목록"
        Me.tpQABase.UseVisualStyleBackColor = True
        '
        'rtbQABase
        '
        Me.rtbQABase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbQABase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbQABase.Location = New System.Drawing.Point(0, 0)
        Me.rtbQABase.Name = "rtbQABase"
        Me.rtbQABase.ReadOnly = True
        Me.rtbQABase.Size = New System.Drawing.Size(776, 489)
        Me.rtbQABase.TabIndex = 13
        Me.rtbQABase.Text = ""
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(621, 526)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 102
        Me.btnOk.Text = "확인(&O)"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(702, 526)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 103
        Me.btnCancel.Text = "닫기(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnDefault
        '
        Me.btnDefault.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDefault.Location = New System.Drawing.Point(454, 526)
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.Size = New System.Drawing.Size(111, 23)
        Me.btnDefault.TabIndex = 104
        Me.btnDefault.Text = "기본값(&D)"
        Me.btnDefault.UseVisualStyleBackColor = True
        '
        'tpQAButton6
        '
        Me.tpQAButton6.Controls.Add(Me.rtbQAButton6)
        Me.tpQAButton6.Location = New System.Drawing.Point(4, 22)
        Me.tpQAButton6.Name = "tpQAButton6"
        Me.tpQAButton6.Size = New System.Drawing.Size(1148, 383)
        Me.tpQAButton6.TabIndex = 9
        Me.tpQAButton6.Text = "QAV6"
        Me.tpQAButton6.UseVisualStyleBackColor = True
        '
        'tpQAButton7
        '
        Me.tpQAButton7.Controls.Add(Me.rtbQAButton7)
        Me.tpQAButton7.Location = New System.Drawing.Point(4, 22)
        Me.tpQAButton7.Name = "tpQAButton7"
        Me.tpQAButton7.Size = New System.Drawing.Size(1148, 383)
        Me.tpQAButton7.TabIndex = 10
        Me.tpQAButton7.Text = "QAV7"
        Me.tpQAButton7.UseVisualStyleBackColor = True
        '
        'tpQAButton8
        '
        Me.tpQAButton8.Controls.Add(Me.rtbQAButton8)
        Me.tpQAButton8.Location = New System.Drawing.Point(4, 22)
        Me.tpQAButton8.Name = "tpQAButton8"
        Me.tpQAButton8.Size = New System.Drawing.Size(1148, 383)
        Me.tpQAButton8.TabIndex = 11
        Me.tpQAButton8.Text = "QAV8"
        Me.tpQAButton8.UseVisualStyleBackColor = True
        '
        'tpQAButton9
        '
        Me.tpQAButton9.Controls.Add(Me.rtbQAButton9)
        Me.tpQAButton9.Location = New System.Drawing.Point(4, 22)
        Me.tpQAButton9.Name = "tpQAButton9"
        Me.tpQAButton9.Size = New System.Drawing.Size(1148, 383)
        Me.tpQAButton9.TabIndex = 12
        Me.tpQAButton9.Text = "QAV9"
        Me.tpQAButton9.UseVisualStyleBackColor = True
        '
        'tpQAButton10
        '
        Me.tpQAButton10.Controls.Add(Me.rtbQAButton10)
        Me.tpQAButton10.Location = New System.Drawing.Point(4, 22)
        Me.tpQAButton10.Name = "tpQAButton10"
        Me.tpQAButton10.Size = New System.Drawing.Size(1148, 383)
        Me.tpQAButton10.TabIndex = 13
        Me.tpQAButton10.Text = "QAV10"
        Me.tpQAButton10.UseVisualStyleBackColor = True
        '
        'rtbQAButton6
        '
        Me.rtbQAButton6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbQAButton6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbQAButton6.Location = New System.Drawing.Point(0, 0)
        Me.rtbQAButton6.Name = "rtbQAButton6"
        Me.rtbQAButton6.Size = New System.Drawing.Size(1148, 383)
        Me.rtbQAButton6.TabIndex = 12
        Me.rtbQAButton6.Text = ""
        '
        'rtbQAButton7
        '
        Me.rtbQAButton7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbQAButton7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbQAButton7.Location = New System.Drawing.Point(0, 0)
        Me.rtbQAButton7.Name = "rtbQAButton7"
        Me.rtbQAButton7.Size = New System.Drawing.Size(1148, 383)
        Me.rtbQAButton7.TabIndex = 12
        Me.rtbQAButton7.Text = ""
        '
        'rtbQAButton8
        '
        Me.rtbQAButton8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbQAButton8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbQAButton8.Location = New System.Drawing.Point(0, 0)
        Me.rtbQAButton8.Name = "rtbQAButton8"
        Me.rtbQAButton8.Size = New System.Drawing.Size(1148, 383)
        Me.rtbQAButton8.TabIndex = 12
        Me.rtbQAButton8.Text = ""
        '
        'rtbQAButton9
        '
        Me.rtbQAButton9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbQAButton9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbQAButton9.Location = New System.Drawing.Point(0, 0)
        Me.rtbQAButton9.Name = "rtbQAButton9"
        Me.rtbQAButton9.Size = New System.Drawing.Size(1148, 383)
        Me.rtbQAButton9.TabIndex = 12
        Me.rtbQAButton9.Text = ""
        '
        'rtbQAButton10
        '
        Me.rtbQAButton10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.rtbQAButton10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtbQAButton10.Location = New System.Drawing.Point(0, 0)
        Me.rtbQAButton10.Name = "rtbQAButton10"
        Me.rtbQAButton10.Size = New System.Drawing.Size(1148, 383)
        Me.rtbQAButton10.TabIndex = 12
        Me.rtbQAButton10.Text = ""
        '
        'frmQAMenu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(784, 561)
        Me.Controls.Add(Me.btnDefault)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.tc)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(350, 200)
        Me.Name = "frmQAMenu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "QA 메뉴 설정"
        Me.tc.ResumeLayout(False)
        Me.tpQAButton.ResumeLayout(False)
        Me.tpQAButton1.ResumeLayout(False)
        Me.tpQAButton2.ResumeLayout(False)
        Me.tpQAButton3.ResumeLayout(False)
        Me.tpQAButton4.ResumeLayout(False)
        Me.tpQAButton5.ResumeLayout(False)
        Me.tpQAMenu.ResumeLayout(False)
        Me.plQAMenu.ResumeLayout(False)
        Me.plQAMenu.PerformLayout()
        Me.tpUsage.ResumeLayout(False)
        Me.tpQABase.ResumeLayout(False)
        Me.tpQAButton6.ResumeLayout(False)
        Me.tpQAButton7.ResumeLayout(False)
        Me.tpQAButton8.ResumeLayout(False)
        Me.tpQAButton9.ResumeLayout(False)
        Me.tpQAButton10.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tmrLoadMenu As Timer
    Friend WithEvents tc As TabControl
    Friend WithEvents tpQAMenu As TabPage
    Friend WithEvents tpQAButton As TabPage
    Friend WithEvents rtbQAMenu As RichTextBox
    Friend WithEvents rtbQAButton As RichTextBox
    Friend WithEvents plQAMenu As Panel
    Friend WithEvents chkViewDescription As CheckBox
    Friend WithEvents chkViewButton As CheckBox
    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnDefault As Button
    Friend WithEvents tpUsage As TabPage
    Friend WithEvents rtbUsage As RichTextBox
    Friend WithEvents tpQABase As TabPage
    Friend WithEvents rtbQABase As RichTextBox
    Friend WithEvents tpQAButton1 As TabPage
    Friend WithEvents rtbQAButton1 As RichTextBox
    Friend WithEvents tpQAButton2 As TabPage
    Friend WithEvents rtbQAButton2 As RichTextBox
    Friend WithEvents tpQAButton3 As TabPage
    Friend WithEvents rtbQAButton3 As RichTextBox
    Friend WithEvents tpQAButton4 As TabPage
    Friend WithEvents rtbQAButton4 As RichTextBox
    Friend WithEvents tpQAButton5 As TabPage
    Friend WithEvents rtbQAButton5 As RichTextBox
    Friend WithEvents tpQAButton6 As TabPage
    Friend WithEvents rtbQAButton6 As RichTextBox
    Friend WithEvents tpQAButton7 As TabPage
    Friend WithEvents rtbQAButton7 As RichTextBox
    Friend WithEvents tpQAButton8 As TabPage
    Friend WithEvents rtbQAButton8 As RichTextBox
    Friend WithEvents tpQAButton9 As TabPage
    Friend WithEvents rtbQAButton9 As RichTextBox
    Friend WithEvents tpQAButton10 As TabPage
    Friend WithEvents rtbQAButton10 As RichTextBox
End Class
End Namespace
