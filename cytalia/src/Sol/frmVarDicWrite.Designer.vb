Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVarDicWrite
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVarDicWrite))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.grdWriteList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnExcel = New System.Windows.Forms.Button()
        Me.btnSaveRef = New System.Windows.Forms.Button()
        CType(Me.grdWriteList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(617, 337)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "닫기(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(449, 337)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(143, 23)
        Me.btnSave.TabIndex = 1
        Me.btnSave.Text = "변수사전에 저장(&O)"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'grdWriteList
        '
        Me.grdWriteList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdWriteList.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdWriteList.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdWriteList.BackColorFixed = System.Drawing.Color.Gold
        Me.grdWriteList.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdWriteList.Cols = 0
        Me.grdWriteList.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdWriteList.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdWriteList.EditOptions = CType(95, C1.Win.C1FlexGrid.EditFlags)
        Me.grdWriteList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdWriteList.FixedCols = 0
        Me.grdWriteList.FixedRows = 0
        Me.grdWriteList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdWriteList.Font = New System.Drawing.Font("굴림체", 9.0!)
        Me.grdWriteList.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdWriteList.Location = New System.Drawing.Point(12, 12)
        Me.grdWriteList.Name = "grdWriteList"
        Me.grdWriteList.NodeClosedPicture = Nothing
        Me.grdWriteList.NodeOpenPicture = Nothing
        Me.grdWriteList.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdWriteList.OutlineCol = -1
        Me.grdWriteList.Rows = 0
        Me.grdWriteList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdWriteList.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdWriteList.Size = New System.Drawing.Size(680, 319)
        Me.grdWriteList.StyleInfo = resources.GetString("grdWriteList.StyleInfo")
        Me.grdWriteList.TabIndex = 31
        Me.grdWriteList.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdWriteList.TreeColor = System.Drawing.Color.DarkGray
        '
        'lblStatus
        '
        Me.lblStatus.BackColor = System.Drawing.SystemColors.ControlDark
        Me.lblStatus.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.lblStatus.Location = New System.Drawing.Point(0, 363)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(704, 20)
        Me.lblStatus.TabIndex = 32
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnExcel
        '
        Me.btnExcel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExcel.Location = New System.Drawing.Point(12, 337)
        Me.btnExcel.Name = "btnExcel"
        Me.btnExcel.Size = New System.Drawing.Size(144, 23)
        Me.btnExcel.TabIndex = 33
        Me.btnExcel.Text = "엑셀 내보내기(&E)"
        Me.btnExcel.UseVisualStyleBackColor = True
        '
        'btnSaveRef
        '
        Me.btnSaveRef.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveRef.Location = New System.Drawing.Point(232, 337)
        Me.btnSaveRef.Name = "btnSaveRef"
        Me.btnSaveRef.Size = New System.Drawing.Size(211, 23)
        Me.btnSaveRef.TabIndex = 34
        Me.btnSaveRef.Text = "변수사전에 저장(명칭 참조)(&P)"
        Me.btnSaveRef.UseVisualStyleBackColor = True
        '
        'frmVarDicWrite
        '
        Me.AcceptButton = Me.btnSaveRef
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(704, 383)
        Me.Controls.Add(Me.btnSaveRef)
        Me.Controls.Add(Me.btnExcel)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.grdWriteList)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmVarDicWrite"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "변수값 저장"
        CType(Me.grdWriteList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Public WithEvents grdWriteList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnExcel As System.Windows.Forms.Button
    Friend WithEvents btnSaveRef As System.Windows.Forms.Button
End Class
End Namespace
