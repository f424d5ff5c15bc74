Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNordaToProperty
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNordaToProperty))
        Me.lblLayer = New System.Windows.Forms.Label()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.lblColorIndex = New System.Windows.Forms.Label()
        Me.lblThickness = New System.Windows.Forms.Label()
        Me.grdPropExt = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.cboLayerName = New System.Windows.Forms.ComboBox()
        Me.cboColorIndex = New System.Windows.Forms.ComboBox()
        Me.cboThickness = New System.Windows.Forms.ComboBox()
        Me.ms = New System.Windows.Forms.MenuStrip()
        Me.mnuProp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPropAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView_DeleteField = New System.Windows.Forms.ToolStripMenuItem()
        Me.cboEntry = New System.Windows.Forms.ComboBox()
        Me.lblEntry = New System.Windows.Forms.Label()
        CType(Me.grdPropExt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ms.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblLayer
        '
        Me.lblLayer.AutoSize = True
        Me.lblLayer.Location = New System.Drawing.Point(44, 30)
        Me.lblLayer.Name = "lblLayer"
        Me.lblLayer.Size = New System.Drawing.Size(41, 12)
        Me.lblLayer.TabIndex = 5
        Me.lblLayer.Text = "레이어"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Abort
        Me.btnClose.Location = New System.Drawing.Point(297, 326)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "닫기(&C)"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSave.Location = New System.Drawing.Point(216, 326)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 2
        Me.btnSave.Text = "저장(&S)"
        Me.btnSave.UseVisualStyleBackColor = True
        '
        'lblColorIndex
        '
        Me.lblColorIndex.AutoSize = True
        Me.lblColorIndex.Location = New System.Drawing.Point(16, 57)
        Me.lblColorIndex.Name = "lblColorIndex"
        Me.lblColorIndex.Size = New System.Drawing.Size(69, 12)
        Me.lblColorIndex.TabIndex = 11
        Me.lblColorIndex.Text = "색상 인덱스"
        '
        'lblThickness
        '
        Me.lblThickness.AutoSize = True
        Me.lblThickness.Location = New System.Drawing.Point(56, 82)
        Me.lblThickness.Name = "lblThickness"
        Me.lblThickness.Size = New System.Drawing.Size(29, 12)
        Me.lblThickness.TabIndex = 13
        Me.lblThickness.Text = "두께"
        '
        'grdPropExt
        '
        Me.grdPropExt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdPropExt.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdPropExt.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdPropExt.BackColorFixed = System.Drawing.Color.Gold
        Me.grdPropExt.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdPropExt.Cols = 0
        Me.grdPropExt.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdPropExt.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdPropExt.EditOptions = CType(95, C1.Win.C1FlexGrid.EditFlags)
        Me.grdPropExt.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdPropExt.FixedCols = 0
        Me.grdPropExt.FixedRows = 0
        Me.grdPropExt.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdPropExt.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdPropExt.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdPropExt.Location = New System.Drawing.Point(12, 131)
        Me.grdPropExt.Name = "grdPropExt"
        Me.grdPropExt.NodeClosedPicture = Nothing
        Me.grdPropExt.NodeOpenPicture = Nothing
        Me.grdPropExt.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdPropExt.OutlineCol = -1
        Me.grdPropExt.Rows = 0
        Me.grdPropExt.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdPropExt.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdPropExt.Size = New System.Drawing.Size(360, 189)
        Me.grdPropExt.StyleInfo = resources.GetString("grdPropExt.StyleInfo")
        Me.grdPropExt.TabIndex = 3
        Me.grdPropExt.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdPropExt.TreeColor = System.Drawing.Color.DarkGray
        '
        'cboLayerName
        '
        Me.cboLayerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboLayerName.FormattingEnabled = True
        Me.cboLayerName.Location = New System.Drawing.Point(91, 27)
        Me.cboLayerName.Name = "cboLayerName"
        Me.cboLayerName.Size = New System.Drawing.Size(281, 20)
        Me.cboLayerName.TabIndex = 15
        '
        'cboColorIndex
        '
        Me.cboColorIndex.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboColorIndex.FormattingEnabled = True
        Me.cboColorIndex.Location = New System.Drawing.Point(91, 53)
        Me.cboColorIndex.Name = "cboColorIndex"
        Me.cboColorIndex.Size = New System.Drawing.Size(281, 20)
        Me.cboColorIndex.TabIndex = 16
        '
        'cboThickness
        '
        Me.cboThickness.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboThickness.FormattingEnabled = True
        Me.cboThickness.Location = New System.Drawing.Point(91, 79)
        Me.cboThickness.Name = "cboThickness"
        Me.cboThickness.Size = New System.Drawing.Size(281, 20)
        Me.cboThickness.TabIndex = 17
        '
        'ms
        '
        Me.ms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuProp, Me.mnuView})
        Me.ms.Location = New System.Drawing.Point(0, 0)
        Me.ms.Name = "ms"
        Me.ms.Size = New System.Drawing.Size(384, 24)
        Me.ms.TabIndex = 18
        Me.ms.Text = "MenuStrip1"
        '
        'mnuProp
        '
        Me.mnuProp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPropAdd})
        Me.mnuProp.Name = "mnuProp"
        Me.mnuProp.Size = New System.Drawing.Size(58, 20)
        Me.mnuProp.Text = "변수(&P)"
        '
        'mnuPropAdd
        '
        Me.mnuPropAdd.Name = "mnuPropAdd"
        Me.mnuPropAdd.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuPropAdd.Size = New System.Drawing.Size(180, 22)
        Me.mnuPropAdd.Text = "추가(&A)"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuView_DeleteField})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(59, 20)
        Me.mnuView.Text = "보기(&V)"
        '
        'mnuView_DeleteField
        '
        Me.mnuView_DeleteField.CheckOnClick = True
        Me.mnuView_DeleteField.Name = "mnuView_DeleteField"
        Me.mnuView_DeleteField.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.mnuView_DeleteField.Size = New System.Drawing.Size(163, 22)
        Me.mnuView_DeleteField.Text = "삭제 필드(&D)"
        '
        'cboEntry
        '
        Me.cboEntry.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboEntry.FormattingEnabled = True
        Me.cboEntry.Location = New System.Drawing.Point(91, 105)
        Me.cboEntry.Name = "cboEntry"
        Me.cboEntry.Size = New System.Drawing.Size(281, 20)
        Me.cboEntry.TabIndex = 20
        '
        'lblEntry
        '
        Me.lblEntry.AutoSize = True
        Me.lblEntry.Location = New System.Drawing.Point(44, 108)
        Me.lblEntry.Name = "lblEntry"
        Me.lblEntry.Size = New System.Drawing.Size(41, 12)
        Me.lblEntry.TabIndex = 19
        Me.lblEntry.Text = "엔트리"
        '
        'frmNordaToProperty
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 361)
        Me.Controls.Add(Me.cboEntry)
        Me.Controls.Add(Me.lblEntry)
        Me.Controls.Add(Me.grdPropExt)
        Me.Controls.Add(Me.ms)
        Me.Controls.Add(Me.cboThickness)
        Me.Controls.Add(Me.cboColorIndex)
        Me.Controls.Add(Me.cboLayerName)
        Me.Controls.Add(Me.lblThickness)
        Me.Controls.Add(Me.lblColorIndex)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.lblLayer)
        Me.MainMenuStrip = Me.ms
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(200, 300)
        Me.Name = "frmNordaToProperty"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "솔 속성"
        CType(Me.grdPropExt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ms.ResumeLayout(False)
        Me.ms.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblLayer As Label
    Friend WithEvents btnClose As Button
    Friend WithEvents btnSave As Button
    Friend WithEvents lblColorIndex As Label
    Friend WithEvents lblThickness As Label
    Public WithEvents grdPropExt As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents cboLayerName As ComboBox
    Friend WithEvents cboColorIndex As ComboBox
    Friend WithEvents cboThickness As ComboBox
    Friend WithEvents ms As MenuStrip
    Friend WithEvents mnuProp As ToolStripMenuItem
    Friend WithEvents mnuPropAdd As ToolStripMenuItem
    Friend WithEvents mnuView As ToolStripMenuItem
    Friend WithEvents mnuView_DeleteField As ToolStripMenuItem
    Friend WithEvents cboEntry As ComboBox
    Friend WithEvents lblEntry As Label
End Class
End Namespace
