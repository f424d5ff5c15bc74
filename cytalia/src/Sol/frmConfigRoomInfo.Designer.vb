Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmConfigRoomInfo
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
    Me.btnCancel = New System.Windows.Forms.Button()
    Me.btnOk = New System.Windows.Forms.Button()
    Me.chkRoomInfoWindow = New System.Windows.Forms.CheckBox()
    Me.chkRoomInfoHeight = New System.Windows.Forms.CheckBox()
    Me.chkRoomInfoLongSide = New System.Windows.Forms.CheckBox()
    Me.chkRoomInfoShortSide = New System.Windows.Forms.CheckBox()
    Me.chkRoomInfoLength = New System.Windows.Forms.CheckBox()
    Me.chkRoomInfoFenceLength = New System.Windows.Forms.CheckBox()
    Me.chkRoomInfoArea = New System.Windows.Forms.CheckBox()
    Me.lblRoomInfoTextHeight = New System.Windows.Forms.Label()
    Me.txtRoomInfoTextHeight = New System.Windows.Forms.TextBox()
    Me.gbLayerOption = New System.Windows.Forms.GroupBox()
    Me.optCurrent = New System.Windows.Forms.RadioButton()
    Me.optIncrease = New System.Windows.Forms.RadioButton()
    Me.optDefault = New System.Windows.Forms.RadioButton()
    Me.chkRoomInfoAreaHeight = New System.Windows.Forms.CheckBox()
    Me.chkRoomInfoFenceLengthHeight = New System.Windows.Forms.CheckBox()
    Me.gbLayerOption.SuspendLayout()
    Me.SuspendLayout()
    '
    'btnCancel
    '
    Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    Me.btnCancel.Location = New System.Drawing.Point(155, 173)
    Me.btnCancel.Name = "btnCancel"
    Me.btnCancel.Size = New System.Drawing.Size(75, 23)
    Me.btnCancel.TabIndex = 2
    Me.btnCancel.Text = "닫기(&C)"
    Me.btnCancel.UseVisualStyleBackColor = True
    '
    'btnOk
    '
    Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.btnOk.Location = New System.Drawing.Point(74, 173)
    Me.btnOk.Name = "btnOk"
    Me.btnOk.Size = New System.Drawing.Size(75, 23)
    Me.btnOk.TabIndex = 1
    Me.btnOk.Text = "확인(&O)"
    Me.btnOk.UseVisualStyleBackColor = True
    '
    'chkRoomInfoWindow
    '
    Me.chkRoomInfoWindow.AutoSize = True
    Me.chkRoomInfoWindow.Location = New System.Drawing.Point(76, 41)
    Me.chkRoomInfoWindow.Name = "chkRoomInfoWindow"
    Me.chkRoomInfoWindow.Size = New System.Drawing.Size(58, 16)
    Me.chkRoomInfoWindow.TabIndex = 44
    Me.chkRoomInfoWindow.Text = "4.창호"
    Me.chkRoomInfoWindow.UseVisualStyleBackColor = True
    '
    'chkRoomInfoHeight
    '
    Me.chkRoomInfoHeight.AutoSize = True
    Me.chkRoomInfoHeight.Location = New System.Drawing.Point(12, 85)
    Me.chkRoomInfoHeight.Name = "chkRoomInfoHeight"
    Me.chkRoomInfoHeight.Size = New System.Drawing.Size(58, 16)
    Me.chkRoomInfoHeight.TabIndex = 43
    Me.chkRoomInfoHeight.Text = "3.높이"
    Me.chkRoomInfoHeight.UseVisualStyleBackColor = True
    '
    'chkRoomInfoLongSide
    '
    Me.chkRoomInfoLongSide.AutoSize = True
    Me.chkRoomInfoLongSide.Location = New System.Drawing.Point(76, 85)
    Me.chkRoomInfoLongSide.Name = "chkRoomInfoLongSide"
    Me.chkRoomInfoLongSide.Size = New System.Drawing.Size(58, 16)
    Me.chkRoomInfoLongSide.TabIndex = 46
    Me.chkRoomInfoLongSide.Text = "6.장변"
    Me.chkRoomInfoLongSide.UseVisualStyleBackColor = True
    '
    'chkRoomInfoShortSide
    '
    Me.chkRoomInfoShortSide.AutoSize = True
    Me.chkRoomInfoShortSide.Location = New System.Drawing.Point(76, 63)
    Me.chkRoomInfoShortSide.Name = "chkRoomInfoShortSide"
    Me.chkRoomInfoShortSide.Size = New System.Drawing.Size(58, 16)
    Me.chkRoomInfoShortSide.TabIndex = 45
    Me.chkRoomInfoShortSide.Text = "5.단변"
    Me.chkRoomInfoShortSide.UseVisualStyleBackColor = True
    '
    'chkRoomInfoLength
    '
    Me.chkRoomInfoLength.AutoSize = True
    Me.chkRoomInfoLength.Location = New System.Drawing.Point(140, 41)
    Me.chkRoomInfoLength.Name = "chkRoomInfoLength"
    Me.chkRoomInfoLength.Size = New System.Drawing.Size(58, 16)
    Me.chkRoomInfoLength.TabIndex = 47
    Me.chkRoomInfoLength.Text = "7.길이"
    Me.chkRoomInfoLength.UseVisualStyleBackColor = True
    '
    'chkRoomInfoFenceLength
    '
    Me.chkRoomInfoFenceLength.AutoSize = True
    Me.chkRoomInfoFenceLength.Location = New System.Drawing.Point(12, 63)
    Me.chkRoomInfoFenceLength.Name = "chkRoomInfoFenceLength"
    Me.chkRoomInfoFenceLength.Size = New System.Drawing.Size(58, 16)
    Me.chkRoomInfoFenceLength.TabIndex = 42
    Me.chkRoomInfoFenceLength.Text = "2.둘레"
    Me.chkRoomInfoFenceLength.UseVisualStyleBackColor = True
    '
    'chkRoomInfoArea
    '
    Me.chkRoomInfoArea.AutoSize = True
    Me.chkRoomInfoArea.Location = New System.Drawing.Point(12, 41)
    Me.chkRoomInfoArea.Name = "chkRoomInfoArea"
    Me.chkRoomInfoArea.Size = New System.Drawing.Size(58, 16)
    Me.chkRoomInfoArea.TabIndex = 41
    Me.chkRoomInfoArea.Text = "1.면적"
    Me.chkRoomInfoArea.UseVisualStyleBackColor = True
    '
    'lblRoomInfoTextHeight
    '
    Me.lblRoomInfoTextHeight.AutoSize = True
    Me.lblRoomInfoTextHeight.Location = New System.Drawing.Point(22, 14)
    Me.lblRoomInfoTextHeight.Name = "lblRoomInfoTextHeight"
    Me.lblRoomInfoTextHeight.Size = New System.Drawing.Size(29, 12)
    Me.lblRoomInfoTextHeight.TabIndex = 38
    Me.lblRoomInfoTextHeight.Text = "크기"
    '
    'txtRoomInfoTextHeight
    '
    Me.txtRoomInfoTextHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.txtRoomInfoTextHeight.Location = New System.Drawing.Point(91, 12)
    Me.txtRoomInfoTextHeight.Name = "txtRoomInfoTextHeight"
    Me.txtRoomInfoTextHeight.Size = New System.Drawing.Size(109, 21)
    Me.txtRoomInfoTextHeight.TabIndex = 39
    Me.txtRoomInfoTextHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
    '
    'gbLayerOption
    '
    Me.gbLayerOption.Controls.Add(Me.optCurrent)
    Me.gbLayerOption.Controls.Add(Me.optIncrease)
    Me.gbLayerOption.Controls.Add(Me.optDefault)
    Me.gbLayerOption.Location = New System.Drawing.Point(12, 118)
    Me.gbLayerOption.Name = "gbLayerOption"
    Me.gbLayerOption.Size = New System.Drawing.Size(216, 47)
    Me.gbLayerOption.TabIndex = 48
    Me.gbLayerOption.TabStop = False
    Me.gbLayerOption.Text = "레이어 옵션"
    '
    'optCurrent
    '
    Me.optCurrent.AutoSize = True
    Me.optCurrent.Location = New System.Drawing.Point(139, 20)
    Me.optCurrent.Name = "optCurrent"
    Me.optCurrent.Size = New System.Drawing.Size(47, 16)
    Me.optCurrent.TabIndex = 2
    Me.optCurrent.TabStop = True
    Me.optCurrent.Text = "현재"
    Me.optCurrent.UseVisualStyleBackColor = True
    '
    'optIncrease
    '
    Me.optIncrease.AutoSize = True
    Me.optIncrease.Location = New System.Drawing.Point(75, 20)
    Me.optIncrease.Name = "optIncrease"
    Me.optIncrease.Size = New System.Drawing.Size(47, 16)
    Me.optIncrease.TabIndex = 1
    Me.optIncrease.TabStop = True
    Me.optIncrease.Text = "증가"
    Me.optIncrease.UseVisualStyleBackColor = True
    '
    'optDefault
    '
    Me.optDefault.AutoSize = True
    Me.optDefault.Location = New System.Drawing.Point(12, 20)
    Me.optDefault.Name = "optDefault"
    Me.optDefault.Size = New System.Drawing.Size(47, 16)
    Me.optDefault.TabIndex = 0
    Me.optDefault.TabStop = True
    Me.optDefault.Text = "기본"
    Me.optDefault.UseVisualStyleBackColor = True
    '
    'chkRoomInfoAreaHeight
    '
    Me.chkRoomInfoAreaHeight.AutoSize = True
    Me.chkRoomInfoAreaHeight.Location = New System.Drawing.Point(140, 63)
    Me.chkRoomInfoAreaHeight.Name = "chkRoomInfoAreaHeight"
    Me.chkRoomInfoAreaHeight.Size = New System.Drawing.Size(88, 16)
    Me.chkRoomInfoAreaHeight.TabIndex = 49
    Me.chkRoomInfoAreaHeight.Text = "8.면적*높이"
    Me.chkRoomInfoAreaHeight.UseVisualStyleBackColor = True
    '
    'chkRoomInfoFenceLengthHeight
    '
    Me.chkRoomInfoFenceLengthHeight.AutoSize = True
    Me.chkRoomInfoFenceLengthHeight.Location = New System.Drawing.Point(140, 85)
    Me.chkRoomInfoFenceLengthHeight.Name = "chkRoomInfoFenceLengthHeight"
    Me.chkRoomInfoFenceLengthHeight.Size = New System.Drawing.Size(88, 16)
    Me.chkRoomInfoFenceLengthHeight.TabIndex = 50
    Me.chkRoomInfoFenceLengthHeight.Text = "9.둘레*높이"
    Me.chkRoomInfoFenceLengthHeight.UseVisualStyleBackColor = True
    '
    'frmConfigRoomInfo
    '
    Me.AcceptButton = Me.btnOk
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.CancelButton = Me.btnCancel
    Me.ClientSize = New System.Drawing.Size(242, 208)
    Me.Controls.Add(Me.chkRoomInfoFenceLengthHeight)
    Me.Controls.Add(Me.chkRoomInfoAreaHeight)
    Me.Controls.Add(Me.gbLayerOption)
    Me.Controls.Add(Me.chkRoomInfoWindow)
    Me.Controls.Add(Me.chkRoomInfoHeight)
    Me.Controls.Add(Me.chkRoomInfoLongSide)
    Me.Controls.Add(Me.btnCancel)
    Me.Controls.Add(Me.chkRoomInfoShortSide)
    Me.Controls.Add(Me.btnOk)
    Me.Controls.Add(Me.chkRoomInfoLength)
    Me.Controls.Add(Me.txtRoomInfoTextHeight)
    Me.Controls.Add(Me.chkRoomInfoFenceLength)
    Me.Controls.Add(Me.lblRoomInfoTextHeight)
    Me.Controls.Add(Me.chkRoomInfoArea)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "frmConfigRoomInfo"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "실 정보 문자 옵션"
    Me.gbLayerOption.ResumeLayout(False)
    Me.gbLayerOption.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents btnCancel As System.Windows.Forms.Button
  Friend WithEvents btnOk As System.Windows.Forms.Button
  Friend WithEvents chkRoomInfoWindow As System.Windows.Forms.CheckBox
  Friend WithEvents chkRoomInfoHeight As System.Windows.Forms.CheckBox
  Friend WithEvents chkRoomInfoLongSide As System.Windows.Forms.CheckBox
  Friend WithEvents chkRoomInfoShortSide As System.Windows.Forms.CheckBox
  Friend WithEvents chkRoomInfoLength As System.Windows.Forms.CheckBox
  Friend WithEvents chkRoomInfoFenceLength As System.Windows.Forms.CheckBox
  Friend WithEvents chkRoomInfoArea As System.Windows.Forms.CheckBox
  Friend WithEvents lblRoomInfoTextHeight As System.Windows.Forms.Label
  Friend WithEvents txtRoomInfoTextHeight As System.Windows.Forms.TextBox
  Friend WithEvents gbLayerOption As System.Windows.Forms.GroupBox
  Friend WithEvents optCurrent As System.Windows.Forms.RadioButton
  Friend WithEvents optIncrease As System.Windows.Forms.RadioButton
  Friend WithEvents optDefault As System.Windows.Forms.RadioButton
  Friend WithEvents chkRoomInfoAreaHeight As System.Windows.Forms.CheckBox
  Friend WithEvents chkRoomInfoFenceLengthHeight As System.Windows.Forms.CheckBox
End Class
End Namespace
