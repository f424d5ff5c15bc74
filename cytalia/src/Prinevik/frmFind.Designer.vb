Namespace Prinevik
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFind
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFind))
        Me.txtFind = New System.Windows.Forms.TextBox()
        Me.lblFind = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.chkWholeWord = New System.Windows.Forms.CheckBox()
        Me.cboTable = New System.Windows.Forms.ComboBox()
        Me.lblTable = New System.Windows.Forms.Label()
        Me.grdResult = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.btnLocate = New System.Windows.Forms.Button()
        Me.chkEditable = New System.Windows.Forms.CheckBox()
        Me.tsListMove = New System.Windows.Forms.ToolStrip()
        Me.tsbList_MoveFirst = New System.Windows.Forms.ToolStripButton()
        Me.tsbList_MovePrevious = New System.Windows.Forms.ToolStripButton()
        Me.tsbList_MoveNext = New System.Windows.Forms.ToolStripButton()
        Me.tsbList_MoveLast = New System.Windows.Forms.ToolStripButton()
        Me.tsbSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbFormula_MoveFirst = New System.Windows.Forms.ToolStripButton()
        Me.tsbFormula_MovePrevious = New System.Windows.Forms.ToolStripButton()
        Me.tsbFormula_MoveNext = New System.Windows.Forms.ToolStripButton()
        Me.tsbFormula_MoveLast = New System.Windows.Forms.ToolStripButton()
        Me.ms = New System.Windows.Forms.MenuStrip()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit_Del = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMove_List_First = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMove_List_Previous = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMove_List_Next = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMove_List_Last = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMove_Sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMove_Formula_First = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMove_Formula_Previous = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMove_Formula_Next = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMove_Formula_Last = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.grdResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsListMove.SuspendLayout()
        Me.ms.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtFind
        '
        Me.txtFind.Location = New System.Drawing.Point(102, 78)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(258, 21)
        Me.txtFind.TabIndex = 1
        '
        'lblFind
        '
        Me.lblFind.AutoSize = True
        Me.lblFind.Location = New System.Drawing.Point(12, 81)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.Size = New System.Drawing.Size(80, 12)
        Me.lblFind.TabIndex = 3
        Me.lblFind.Text = "찾을 내용(&N):"
        '
        'btnOk
        '
        Me.btnOk.Enabled = False
        Me.btnOk.Location = New System.Drawing.Point(285, 105)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 5
        Me.btnOk.Text = "찾기(&F)"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(366, 105)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 6
        Me.btnClose.Text = "닫기(&C)"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'chkWholeWord
        '
        Me.chkWholeWord.Location = New System.Drawing.Point(366, 75)
        Me.chkWholeWord.Name = "chkWholeWord"
        Me.chkWholeWord.Size = New System.Drawing.Size(109, 24)
        Me.chkWholeWord.TabIndex = 7
        Me.chkWholeWord.Text = "전체일치(&W)"
        Me.chkWholeWord.UseVisualStyleBackColor = True
        '
        'cboTable
        '
        Me.cboTable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTable.FormattingEnabled = True
        Me.cboTable.Location = New System.Drawing.Point(102, 52)
        Me.cboTable.Name = "cboTable"
        Me.cboTable.Size = New System.Drawing.Size(258, 20)
        Me.cboTable.TabIndex = 8
        '
        'lblTable
        '
        Me.lblTable.AutoSize = True
        Me.lblTable.Location = New System.Drawing.Point(12, 55)
        Me.lblTable.Name = "lblTable"
        Me.lblTable.Size = New System.Drawing.Size(63, 12)
        Me.lblTable.TabIndex = 9
        Me.lblTable.Text = "테이블(&T):"
        '
        'grdResult
        '
        Me.grdResult.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.grdResult.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdResult.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdResult.BackColorFixed = System.Drawing.Color.Wheat
        Me.grdResult.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdResult.Cols = 0
        Me.grdResult.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdResult.EditOptions = CType(95, C1.Win.C1FlexGrid.EditFlags)
        Me.grdResult.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdResult.ExtendLastCol = True
        Me.grdResult.FixedCols = 0
        Me.grdResult.FixedRows = 0
        Me.grdResult.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdResult.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdResult.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdResult.Location = New System.Drawing.Point(14, 134)
        Me.grdResult.Name = "grdResult"
        Me.grdResult.NodeClosedPicture = Nothing
        Me.grdResult.NodeOpenPicture = Nothing
        Me.grdResult.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdResult.OutlineCol = -1
        Me.grdResult.Rows = 0
        Me.grdResult.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdResult.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdResult.Size = New System.Drawing.Size(654, 236)
        Me.grdResult.StyleInfo = resources.GetString("grdResult.StyleInfo")
        Me.grdResult.TabIndex = 10
        Me.grdResult.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdResult.TreeColor = System.Drawing.Color.DarkGray
        '
        'btnLocate
        '
        Me.btnLocate.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnLocate.Location = New System.Drawing.Point(12, 105)
        Me.btnLocate.Name = "btnLocate"
        Me.btnLocate.Size = New System.Drawing.Size(200, 23)
        Me.btnLocate.TabIndex = 11
        Me.btnLocate.Text = "원본위치로 이동(&L)"
        Me.btnLocate.UseVisualStyleBackColor = True
        '
        'chkEditable
        '
        Me.chkEditable.Location = New System.Drawing.Point(473, 105)
        Me.chkEditable.Name = "chkEditable"
        Me.chkEditable.Size = New System.Drawing.Size(109, 24)
        Me.chkEditable.TabIndex = 12
        Me.chkEditable.Text = "편집모드(&G)"
        Me.chkEditable.UseVisualStyleBackColor = True
        '
        'tsListMove
        '
        Me.tsListMove.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsListMove.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbList_MoveFirst, Me.tsbList_MovePrevious, Me.tsbList_MoveNext, Me.tsbList_MoveLast, Me.tsbSep1, Me.tsbFormula_MoveFirst, Me.tsbFormula_MovePrevious, Me.tsbFormula_MoveNext, Me.tsbFormula_MoveLast})
        Me.tsListMove.Location = New System.Drawing.Point(0, 24)
        Me.tsListMove.Name = "tsListMove"
        Me.tsListMove.Size = New System.Drawing.Size(680, 25)
        Me.tsListMove.TabIndex = 38
        Me.tsListMove.Text = "ToolStrip1"
        '
        'tsbList_MoveFirst
        '
        Me.tsbList_MoveFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbList_MoveFirst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbList_MoveFirst.Name = "tsbList_MoveFirst"
        Me.tsbList_MoveFirst.Size = New System.Drawing.Size(23, 22)
        Me.tsbList_MoveFirst.ToolTipText = "목록 처음"
        '
        'tsbList_MovePrevious
        '
        Me.tsbList_MovePrevious.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbList_MovePrevious.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbList_MovePrevious.Name = "tsbList_MovePrevious"
        Me.tsbList_MovePrevious.Size = New System.Drawing.Size(23, 22)
        Me.tsbList_MovePrevious.ToolTipText = "목록 이전"
        '
        'tsbList_MoveNext
        '
        Me.tsbList_MoveNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbList_MoveNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbList_MoveNext.Name = "tsbList_MoveNext"
        Me.tsbList_MoveNext.Size = New System.Drawing.Size(23, 22)
        Me.tsbList_MoveNext.ToolTipText = "목록 다음"
        '
        'tsbList_MoveLast
        '
        Me.tsbList_MoveLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbList_MoveLast.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbList_MoveLast.Name = "tsbList_MoveLast"
        Me.tsbList_MoveLast.Size = New System.Drawing.Size(23, 22)
        Me.tsbList_MoveLast.ToolTipText = "목록 끝"
        '
        'tsbSep1
        '
        Me.tsbSep1.Name = "tsbSep1"
        Me.tsbSep1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbFormula_MoveFirst
        '
        Me.tsbFormula_MoveFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFormula_MoveFirst.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFormula_MoveFirst.Name = "tsbFormula_MoveFirst"
        Me.tsbFormula_MoveFirst.Size = New System.Drawing.Size(23, 22)
        Me.tsbFormula_MoveFirst.ToolTipText = "산식 처음"
        '
        'tsbFormula_MovePrevious
        '
        Me.tsbFormula_MovePrevious.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFormula_MovePrevious.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFormula_MovePrevious.Name = "tsbFormula_MovePrevious"
        Me.tsbFormula_MovePrevious.Size = New System.Drawing.Size(23, 22)
        Me.tsbFormula_MovePrevious.ToolTipText = "산식 이전"
        '
        'tsbFormula_MoveNext
        '
        Me.tsbFormula_MoveNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFormula_MoveNext.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFormula_MoveNext.Name = "tsbFormula_MoveNext"
        Me.tsbFormula_MoveNext.Size = New System.Drawing.Size(23, 22)
        Me.tsbFormula_MoveNext.ToolTipText = "산식 다음"
        '
        'tsbFormula_MoveLast
        '
        Me.tsbFormula_MoveLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFormula_MoveLast.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFormula_MoveLast.Name = "tsbFormula_MoveLast"
        Me.tsbFormula_MoveLast.Size = New System.Drawing.Size(23, 22)
        Me.tsbFormula_MoveLast.ToolTipText = "산식 끝"
        '
        'ms
        '
        Me.ms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEdit, Me.mnuMove})
        Me.ms.Location = New System.Drawing.Point(0, 0)
        Me.ms.Name = "ms"
        Me.ms.Size = New System.Drawing.Size(680, 24)
        Me.ms.TabIndex = 39
        Me.ms.Text = "MenuStrip1"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEdit_Del})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(57, 20)
        Me.mnuEdit.Text = "편집(&E)"
        Me.mnuEdit.Visible = False
        '
        'mnuEdit_Del
        '
        Me.mnuEdit_Del.Name = "mnuEdit_Del"
        Me.mnuEdit_Del.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.mnuEdit_Del.Size = New System.Drawing.Size(123, 22)
        Me.mnuEdit_Del.Text = "삭제"
        '
        'mnuMove
        '
        Me.mnuMove.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMove_List_First, Me.mnuMove_List_Previous, Me.mnuMove_List_Next, Me.mnuMove_List_Last, Me.mnuMove_Sep1, Me.mnuMove_Formula_First, Me.mnuMove_Formula_Previous, Me.mnuMove_Formula_Next, Me.mnuMove_Formula_Last})
        Me.mnuMove.Name = "mnuMove"
        Me.mnuMove.Size = New System.Drawing.Size(102, 20)
        Me.mnuMove.Text = "레코드 이동(&M)"
        '
        'mnuMove_List_First
        '
        Me.mnuMove_List_First.Name = "mnuMove_List_First"
        Me.mnuMove_List_First.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuMove_List_First.Size = New System.Drawing.Size(146, 22)
        Me.mnuMove_List_First.Text = "목록 처음"
        '
        'mnuMove_List_Previous
        '
        Me.mnuMove_List_Previous.Name = "mnuMove_List_Previous"
        Me.mnuMove_List_Previous.ShortcutKeys = System.Windows.Forms.Keys.F2
        Me.mnuMove_List_Previous.Size = New System.Drawing.Size(146, 22)
        Me.mnuMove_List_Previous.Text = "목록 이전"
        '
        'mnuMove_List_Next
        '
        Me.mnuMove_List_Next.Name = "mnuMove_List_Next"
        Me.mnuMove_List_Next.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.mnuMove_List_Next.Size = New System.Drawing.Size(146, 22)
        Me.mnuMove_List_Next.Text = "목록 다음"
        '
        'mnuMove_List_Last
        '
        Me.mnuMove_List_Last.Name = "mnuMove_List_Last"
        Me.mnuMove_List_Last.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.mnuMove_List_Last.Size = New System.Drawing.Size(146, 22)
        Me.mnuMove_List_Last.Text = "목록 끝"
        '
        'mnuMove_Sep1
        '
        Me.mnuMove_Sep1.Name = "mnuMove_Sep1"
        Me.mnuMove_Sep1.Size = New System.Drawing.Size(143, 6)
        '
        'mnuMove_Formula_First
        '
        Me.mnuMove_Formula_First.Name = "mnuMove_Formula_First"
        Me.mnuMove_Formula_First.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuMove_Formula_First.Size = New System.Drawing.Size(146, 22)
        Me.mnuMove_Formula_First.Text = "산식 처음"
        '
        'mnuMove_Formula_Previous
        '
        Me.mnuMove_Formula_Previous.Name = "mnuMove_Formula_Previous"
        Me.mnuMove_Formula_Previous.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.mnuMove_Formula_Previous.Size = New System.Drawing.Size(146, 22)
        Me.mnuMove_Formula_Previous.Text = "산식 이전"
        '
        'mnuMove_Formula_Next
        '
        Me.mnuMove_Formula_Next.Name = "mnuMove_Formula_Next"
        Me.mnuMove_Formula_Next.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.mnuMove_Formula_Next.Size = New System.Drawing.Size(146, 22)
        Me.mnuMove_Formula_Next.Text = "산식 다음"
        '
        'mnuMove_Formula_Last
        '
        Me.mnuMove_Formula_Last.Name = "mnuMove_Formula_Last"
        Me.mnuMove_Formula_Last.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.mnuMove_Formula_Last.Size = New System.Drawing.Size(146, 22)
        Me.mnuMove_Formula_Last.Text = "산식 끝"
        '
        'frmFind
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(680, 382)
        Me.Controls.Add(Me.tsListMove)
        Me.Controls.Add(Me.ms)
        Me.Controls.Add(Me.chkEditable)
        Me.Controls.Add(Me.btnLocate)
        Me.Controls.Add(Me.grdResult)
        Me.Controls.Add(Me.lblTable)
        Me.Controls.Add(Me.cboTable)
        Me.Controls.Add(Me.chkWholeWord)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblFind)
        Me.Controls.Add(Me.txtFind)
        Me.MinimizeBox = False
        Me.Name = "frmFind"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = _CAPTION
        CType(Me.grdResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsListMove.ResumeLayout(False)
        Me.tsListMove.PerformLayout()
        Me.ms.ResumeLayout(False)
        Me.ms.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFind As TextBox
    Friend WithEvents lblFind As Label
    Friend WithEvents btnOk As Button
    Friend WithEvents btnClose As Button
    Friend WithEvents chkWholeWord As CheckBox
    Friend WithEvents cboTable As ComboBox
    Friend WithEvents lblTable As Label
    Public WithEvents grdResult As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents btnLocate As Button
    Friend WithEvents chkEditable As CheckBox
    Public WithEvents tsListMove As ToolStrip
    Public WithEvents tsbList_MoveFirst As ToolStripButton
    Public WithEvents tsbList_MovePrevious As ToolStripButton
    Public WithEvents tsbList_MoveNext As ToolStripButton
    Public WithEvents tsbList_MoveLast As ToolStripButton
    Friend WithEvents tsbSep1 As ToolStripSeparator
    Public WithEvents tsbFormula_MoveFirst As ToolStripButton
    Public WithEvents tsbFormula_MovePrevious As ToolStripButton
    Public WithEvents tsbFormula_MoveNext As ToolStripButton
    Public WithEvents tsbFormula_MoveLast As ToolStripButton
    Public WithEvents ms As MenuStrip
    Friend WithEvents mnuMove As ToolStripMenuItem
    Public WithEvents mnuMove_List_First As ToolStripMenuItem
    Public WithEvents mnuMove_List_Previous As ToolStripMenuItem
    Public WithEvents mnuMove_List_Next As ToolStripMenuItem
    Public WithEvents mnuMove_List_Last As ToolStripMenuItem
    Friend WithEvents mnuMove_Sep1 As ToolStripSeparator
    Public WithEvents mnuMove_Formula_First As ToolStripMenuItem
    Public WithEvents mnuMove_Formula_Previous As ToolStripMenuItem
    Public WithEvents mnuMove_Formula_Next As ToolStripMenuItem
    Public WithEvents mnuMove_Formula_Last As ToolStripMenuItem
    Friend WithEvents mnuEdit As ToolStripMenuItem
    Friend WithEvents mnuEdit_Del As ToolStripMenuItem
End Class
End Namespace
