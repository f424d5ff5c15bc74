Namespace Prinevik
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTextReplace
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTextReplace))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.lblLength = New System.Windows.Forms.Label()
        Me.lblFormula = New System.Windows.Forms.Label()
        Me.txtFormula = New System.Windows.Forms.TextBox()
        Me.lblDec = New System.Windows.Forms.Label()
        Me.cboDec = New System.Windows.Forms.ComboBox()
        Me.optDecDown = New System.Windows.Forms.RadioButton()
        Me.optDecUp = New System.Windows.Forms.RadioButton()
        Me.optDecRound = New System.Windows.Forms.RadioButton()
        Me.grdList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.grdEdit = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.spc = New System.Windows.Forms.SplitContainer()
        CType(Me.grdList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spc.Panel1.SuspendLayout()
        Me.spc.Panel2.SuspendLayout()
        Me.spc.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(397, 51)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 4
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
        Me.lblFormula.Size = New System.Drawing.Size(29, 12)
        Me.lblFormula.TabIndex = 41
        Me.lblFormula.Text = "수식"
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
        Me.lblDec.Location = New System.Drawing.Point(12, 57)
        Me.lblDec.Name = "lblDec"
        Me.lblDec.Size = New System.Drawing.Size(57, 12)
        Me.lblDec.TabIndex = 43
        Me.lblDec.Text = "소수 자리"
        '
        'cboDec
        '
        Me.cboDec.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDec.FormattingEnabled = True
        Me.cboDec.Location = New System.Drawing.Point(81, 54)
        Me.cboDec.Name = "cboDec"
        Me.cboDec.Size = New System.Drawing.Size(53, 20)
        Me.cboDec.TabIndex = 5
        '
        'optDecDown
        '
        Me.optDecDown.AutoSize = True
        Me.optDecDown.Checked = True
        Me.optDecDown.Location = New System.Drawing.Point(140, 55)
        Me.optDecDown.Name = "optDecDown"
        Me.optDecDown.Size = New System.Drawing.Size(47, 16)
        Me.optDecDown.TabIndex = 6
        Me.optDecDown.TabStop = True
        Me.optDecDown.Text = "버림"
        Me.optDecDown.UseVisualStyleBackColor = True
        '
        'optDecUp
        '
        Me.optDecUp.AutoSize = True
        Me.optDecUp.Location = New System.Drawing.Point(258, 55)
        Me.optDecUp.Name = "optDecUp"
        Me.optDecUp.Size = New System.Drawing.Size(47, 16)
        Me.optDecUp.TabIndex = 8
        Me.optDecUp.TabStop = True
        Me.optDecUp.Text = "올림"
        Me.optDecUp.UseVisualStyleBackColor = True
        '
        'optDecRound
        '
        Me.optDecRound.AutoSize = True
        Me.optDecRound.Location = New System.Drawing.Point(193, 55)
        Me.optDecRound.Name = "optDecRound"
        Me.optDecRound.Size = New System.Drawing.Size(59, 16)
        Me.optDecRound.TabIndex = 7
        Me.optDecRound.TabStop = True
        Me.optDecRound.Text = "반올림"
        Me.optDecRound.UseVisualStyleBackColor = True
        '
        'grdList
        '
        Me.grdList.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdList.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdList.BackColorFixed = System.Drawing.Color.LightGreen
        Me.grdList.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdList.Cols = 0
        Me.grdList.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdList.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdList.EditOptions = CType(95, C1.Win.C1FlexGrid.EditFlags)
        Me.grdList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdList.FixedCols = 0
        Me.grdList.FixedRows = 0
        Me.grdList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdList.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdList.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdList.Location = New System.Drawing.Point(0, 0)
        Me.grdList.Name = "grdList"
        Me.grdList.NodeClosedPicture = Nothing
        Me.grdList.NodeOpenPicture = Nothing
        Me.grdList.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdList.OutlineCol = -1
        Me.grdList.Rows = 0
        Me.grdList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdList.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdList.Size = New System.Drawing.Size(276, 269)
        Me.grdList.StyleInfo = resources.GetString("grdList.StyleInfo")
        Me.grdList.TabIndex = 44
        Me.grdList.Tree.Indent = 22
        Me.grdList.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdList.TreeColor = System.Drawing.Color.DarkGray
        '
        'btnOk
        '
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnOk.Location = New System.Drawing.Point(316, 51)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 45
        Me.btnOk.Text = "확인(&O)"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'grdEdit
        '
        Me.grdEdit.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdEdit.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdEdit.BackColorFixed = System.Drawing.Color.LightGreen
        Me.grdEdit.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdEdit.Cols = 0
        Me.grdEdit.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdEdit.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grdEdit.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdEdit.EditOptions = CType(95, C1.Win.C1FlexGrid.EditFlags)
        Me.grdEdit.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdEdit.FixedCols = 0
        Me.grdEdit.FixedRows = 0
        Me.grdEdit.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdEdit.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdEdit.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdEdit.Location = New System.Drawing.Point(0, 0)
        Me.grdEdit.Name = "grdEdit"
        Me.grdEdit.NodeClosedPicture = Nothing
        Me.grdEdit.NodeOpenPicture = Nothing
        Me.grdEdit.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdEdit.OutlineCol = -1
        Me.grdEdit.Rows = 0
        Me.grdEdit.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdEdit.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdEdit.Size = New System.Drawing.Size(181, 269)
        Me.grdEdit.StyleInfo = resources.GetString("grdEdit.StyleInfo")
        Me.grdEdit.TabIndex = 46
        Me.grdEdit.Tree.Indent = 22
        Me.grdEdit.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdEdit.TreeColor = System.Drawing.Color.DarkGray
        '
        'spc
        '
        Me.spc.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spc.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.spc.Location = New System.Drawing.Point(12, 80)
        Me.spc.Name = "spc"
        '
        'spc.Panel1
        '
        Me.spc.Panel1.Controls.Add(Me.grdEdit)
        '
        'spc.Panel2
        '
        Me.spc.Panel2.Controls.Add(Me.grdList)
        Me.spc.Size = New System.Drawing.Size(460, 269)
        Me.spc.SplitterDistance = 181
        Me.spc.SplitterWidth = 3
        Me.spc.TabIndex = 47
        '
        'frmTextReplace
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(484, 361)
        Me.Controls.Add(Me.spc)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.optDecUp)
        Me.Controls.Add(Me.optDecRound)
        Me.Controls.Add(Me.optDecDown)
        Me.Controls.Add(Me.cboDec)
        Me.Controls.Add(Me.lblDec)
        Me.Controls.Add(Me.txtFormula)
        Me.Controls.Add(Me.lblFormula)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtValue)
        Me.Controls.Add(Me.lblLength)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 400)
        Me.Name = "frmTextReplace"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "문자 바꾸기"
        CType(Me.grdList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdEdit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spc.Panel1.ResumeLayout(False)
        Me.spc.Panel2.ResumeLayout(False)
        CType(Me.spc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spc.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents lblLength As System.Windows.Forms.Label
    Friend WithEvents lblFormula As System.Windows.Forms.Label
    Friend WithEvents txtFormula As System.Windows.Forms.TextBox
    Friend WithEvents lblDec As System.Windows.Forms.Label
    Friend WithEvents cboDec As System.Windows.Forms.ComboBox
    Friend WithEvents optDecDown As System.Windows.Forms.RadioButton
    Friend WithEvents optDecUp As System.Windows.Forms.RadioButton
    Friend WithEvents optDecRound As System.Windows.Forms.RadioButton
    Friend WithEvents grdList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents grdEdit As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents spc As System.Windows.Forms.SplitContainer
End Class
End Namespace
