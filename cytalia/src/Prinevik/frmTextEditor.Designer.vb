Namespace Prinevik
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTextEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTextEditor))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.lblLength = New System.Windows.Forms.Label()
        Me.lblFormula = New System.Windows.Forms.Label()
        Me.txtFormula = New System.Windows.Forms.TextBox()
        Me.lblDec = New System.Windows.Forms.Label()
        Me.cboDec = New System.Windows.Forms.ComboBox()
        Me.btnApplyValue = New System.Windows.Forms.Button()
        Me.btnApplyFormula = New System.Windows.Forms.Button()
        Me.optDecDown = New System.Windows.Forms.RadioButton()
        Me.optDecUp = New System.Windows.Forms.RadioButton()
        Me.optDecRound = New System.Windows.Forms.RadioButton()
        Me.grdList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnNewTable = New System.Windows.Forms.Button()
        Me.txtFontHeight = New System.Windows.Forms.TextBox()
        Me.lblFontHeight = New System.Windows.Forms.Label()
        Me.lblAltUpDown = New System.Windows.Forms.Label()
        Me.btnMoveColLeftAlign = New System.Windows.Forms.Button()
        Me.chkChangeNumOnly = New System.Windows.Forms.CheckBox()
        CType(Me.grdList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(397, 104)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 14
        Me.btnCancel.Text = "닫기(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'txtValue
        '
        Me.txtValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtValue.Location = New System.Drawing.Point(12, 24)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(122, 21)
        Me.txtValue.TabIndex = 0
        Me.txtValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblLength
        '
        Me.lblLength.AutoSize = True
        Me.lblLength.Location = New System.Drawing.Point(68, 9)
        Me.lblLength.Name = "lblLength"
        Me.lblLength.Size = New System.Drawing.Size(17, 12)
        Me.lblLength.TabIndex = 40
        Me.lblLength.Text = "값"
        '
        'lblFormula
        '
        Me.lblFormula.AutoSize = True
        Me.lblFormula.Location = New System.Drawing.Point(285, 9)
        Me.lblFormula.Name = "lblFormula"
        Me.lblFormula.Size = New System.Drawing.Size(17, 12)
        Me.lblFormula.TabIndex = 41
        Me.lblFormula.Text = "식"
        '
        'txtFormula
        '
        Me.txtFormula.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFormula.Location = New System.Drawing.Point(140, 24)
        Me.txtFormula.Name = "txtFormula"
        Me.txtFormula.Size = New System.Drawing.Size(332, 21)
        Me.txtFormula.TabIndex = 1
        '
        'lblDec
        '
        Me.lblDec.AutoSize = True
        Me.lblDec.Location = New System.Drawing.Point(12, 110)
        Me.lblDec.Name = "lblDec"
        Me.lblDec.Size = New System.Drawing.Size(57, 12)
        Me.lblDec.TabIndex = 8
        Me.lblDec.Text = "소수 자리"
        '
        'cboDec
        '
        Me.cboDec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDec.FormattingEnabled = True
        Me.cboDec.Location = New System.Drawing.Point(81, 107)
        Me.cboDec.Name = "cboDec"
        Me.cboDec.Size = New System.Drawing.Size(53, 20)
        Me.cboDec.TabIndex = 9
        '
        'btnApplyValue
        '
        Me.btnApplyValue.Location = New System.Drawing.Point(12, 51)
        Me.btnApplyValue.Name = "btnApplyValue"
        Me.btnApplyValue.Size = New System.Drawing.Size(100, 23)
        Me.btnApplyValue.TabIndex = 2
        Me.btnApplyValue.Text = "값 적용(F4)"
        Me.btnApplyValue.UseVisualStyleBackColor = True
        '
        'btnApplyFormula
        '
        Me.btnApplyFormula.Location = New System.Drawing.Point(140, 51)
        Me.btnApplyFormula.Name = "btnApplyFormula"
        Me.btnApplyFormula.Size = New System.Drawing.Size(100, 23)
        Me.btnApplyFormula.TabIndex = 3
        Me.btnApplyFormula.Text = "식 적용(F5)"
        Me.btnApplyFormula.UseVisualStyleBackColor = True
        '
        'optDecDown
        '
        Me.optDecDown.AutoSize = True
        Me.optDecDown.Checked = True
        Me.optDecDown.Location = New System.Drawing.Point(140, 108)
        Me.optDecDown.Name = "optDecDown"
        Me.optDecDown.Size = New System.Drawing.Size(47, 16)
        Me.optDecDown.TabIndex = 10
        Me.optDecDown.TabStop = True
        Me.optDecDown.Text = "버림"
        Me.optDecDown.UseVisualStyleBackColor = True
        '
        'optDecUp
        '
        Me.optDecUp.AutoSize = True
        Me.optDecUp.Location = New System.Drawing.Point(258, 108)
        Me.optDecUp.Name = "optDecUp"
        Me.optDecUp.Size = New System.Drawing.Size(47, 16)
        Me.optDecUp.TabIndex = 12
        Me.optDecUp.TabStop = True
        Me.optDecUp.Text = "올림"
        Me.optDecUp.UseVisualStyleBackColor = True
        '
        'optDecRound
        '
        Me.optDecRound.AutoSize = True
        Me.optDecRound.Location = New System.Drawing.Point(193, 108)
        Me.optDecRound.Name = "optDecRound"
        Me.optDecRound.Size = New System.Drawing.Size(59, 16)
        Me.optDecRound.TabIndex = 11
        Me.optDecRound.TabStop = True
        Me.optDecRound.Text = "반올림"
        Me.optDecRound.UseVisualStyleBackColor = True
        '
        'grdList
        '
        Me.grdList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdList.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdList.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdList.BackColorFixed = System.Drawing.Color.LightGreen
        Me.grdList.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdList.Cols = 0
        Me.grdList.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdList.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdList.EditOptions = CType(95, C1.Win.C1FlexGrid.EditFlags)
        Me.grdList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdList.FixedCols = 0
        Me.grdList.FixedRows = 0
        Me.grdList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdList.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdList.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdList.Location = New System.Drawing.Point(14, 133)
        Me.grdList.Name = "grdList"
        Me.grdList.NodeClosedPicture = Nothing
        Me.grdList.NodeOpenPicture = Nothing
        Me.grdList.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdList.OutlineCol = -1
        Me.grdList.Rows = 0
        Me.grdList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdList.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdList.Size = New System.Drawing.Size(458, 201)
        Me.grdList.StyleInfo = resources.GetString("grdList.StyleInfo")
        Me.grdList.TabIndex = 15
        Me.grdList.Tree.Indent = 22
        Me.grdList.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdList.TreeColor = System.Drawing.Color.DarkGray
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOk.Location = New System.Drawing.Point(316, 104)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 13
        Me.btnOk.Text = "확인(&O)"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnNewTable
        '
        Me.btnNewTable.Location = New System.Drawing.Point(322, 51)
        Me.btnNewTable.Name = "btnNewTable"
        Me.btnNewTable.Size = New System.Drawing.Size(150, 23)
        Me.btnNewTable.TabIndex = 6
        Me.btnNewTable.Text = "새 테이블 만들기(F8)"
        Me.btnNewTable.UseVisualStyleBackColor = True
        '
        'txtFontHeight
        '
        Me.txtFontHeight.Location = New System.Drawing.Point(265, 51)
        Me.txtFontHeight.Name = "txtFontHeight"
        Me.txtFontHeight.Size = New System.Drawing.Size(51, 21)
        Me.txtFontHeight.TabIndex = 4
        Me.txtFontHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblFontHeight
        '
        Me.lblFontHeight.AutoSize = True
        Me.lblFontHeight.BackColor = System.Drawing.SystemColors.Control
        Me.lblFontHeight.Location = New System.Drawing.Point(263, 75)
        Me.lblFontHeight.Name = "lblFontHeight"
        Me.lblFontHeight.Size = New System.Drawing.Size(57, 12)
        Me.lblFontHeight.TabIndex = 5
        Me.lblFontHeight.Text = "문자 높이"
        '
        'lblAltUpDown
        '
        Me.lblAltUpDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAltUpDown.AutoSize = True
        Me.lblAltUpDown.Location = New System.Drawing.Point(222, 345)
        Me.lblAltUpDown.Name = "lblAltUpDown"
        Me.lblAltUpDown.Size = New System.Drawing.Size(119, 12)
        Me.lblAltUpDown.TabIndex = 17
        Me.lblAltUpDown.Text = "행 이동: Alt+↑, Alt+↓"
        '
        'btnMoveColLeftAlign
        '
        Me.btnMoveColLeftAlign.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMoveColLeftAlign.Location = New System.Drawing.Point(14, 340)
        Me.btnMoveColLeftAlign.Name = "btnMoveColLeftAlign"
        Me.btnMoveColLeftAlign.Size = New System.Drawing.Size(202, 23)
        Me.btnMoveColLeftAlign.TabIndex = 16
        Me.btnMoveColLeftAlign.Text = "문자를 왼쪽으로 채움 정렬(F9)"
        Me.btnMoveColLeftAlign.UseVisualStyleBackColor = True
        '
        'chkChangeNumOnly
        '
        Me.chkChangeNumOnly.AutoSize = True
        Me.chkChangeNumOnly.Location = New System.Drawing.Point(14, 85)
        Me.chkChangeNumOnly.Name = "chkChangeNumOnly"
        Me.chkChangeNumOnly.Size = New System.Drawing.Size(104, 16)
        Me.chkChangeNumOnly.TabIndex = 7
        Me.chkChangeNumOnly.Text = "[] 숫자 교체 입력"
        Me.chkChangeNumOnly.UseVisualStyleBackColor = True
        '
        'frmTextEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(484, 372)
        Me.Controls.Add(Me.chkChangeNumOnly)
        Me.Controls.Add(Me.btnMoveColLeftAlign)
        Me.Controls.Add(Me.lblAltUpDown)
        Me.Controls.Add(Me.txtFontHeight)
        Me.Controls.Add(Me.btnNewTable)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.grdList)
        Me.Controls.Add(Me.optDecUp)
        Me.Controls.Add(Me.optDecRound)
        Me.Controls.Add(Me.optDecDown)
        Me.Controls.Add(Me.btnApplyFormula)
        Me.Controls.Add(Me.btnApplyValue)
        Me.Controls.Add(Me.cboDec)
        Me.Controls.Add(Me.lblDec)
        Me.Controls.Add(Me.txtFormula)
        Me.Controls.Add(Me.lblFormula)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.lblLength)
        Me.Controls.Add(Me.lblFontHeight)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 400)
        Me.Name = "frmTextEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "문자 편집기"
        CType(Me.grdList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As Button
    Friend WithEvents txtValue As TextBox
    Friend WithEvents lblLength As Label
    Friend WithEvents lblFormula As Label
    Friend WithEvents txtFormula As TextBox
    Friend WithEvents lblDec As Label
    Friend WithEvents cboDec As ComboBox
    Friend WithEvents btnApplyValue As Button
    Friend WithEvents btnApplyFormula As Button
    Friend WithEvents optDecDown As RadioButton
    Friend WithEvents optDecUp As RadioButton
    Friend WithEvents optDecRound As RadioButton
    Friend WithEvents grdList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents btnOk As Button
    Friend WithEvents btnNewTable As Button
    Friend WithEvents txtFontHeight As TextBox
    Friend WithEvents lblFontHeight As Label
    Friend WithEvents lblAltUpDown As Label
    Friend WithEvents btnMoveColLeftAlign As Button
    Friend WithEvents chkChangeNumOnly As CheckBox
End Class
End Namespace
