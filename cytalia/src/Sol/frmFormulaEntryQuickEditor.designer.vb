Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFormulaEntryQuickEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFormulaEntryQuickEditor))
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.grdInputList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.btnGridAdd = New System.Windows.Forms.Button()
        Me.btnGridDel = New System.Windows.Forms.Button()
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
        Me.chkEditLock = New System.Windows.Forms.CheckBox()
        Me.btnPickupCurrentEntry = New System.Windows.Forms.Button()
        Me.btnPickupAllEntry = New System.Windows.Forms.Button()
        CType(Me.grdInputList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsListMove.SuspendLayout()
        Me.ms.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.Location = New System.Drawing.Point(597, 294)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "닫기(&C)"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(481, 294)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(110, 23)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "요소입력(&O)"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'grdInputList
        '
        Me.grdInputList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdInputList.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdInputList.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdInputList.BackColorFixed = System.Drawing.Color.LightGreen
        Me.grdInputList.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdInputList.Cols = 0
        Me.grdInputList.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdInputList.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdInputList.EditOptions = C1.Win.C1FlexGrid.EditFlags.All
        Me.grdInputList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdInputList.ExtendLastCol = True
        Me.grdInputList.FixedCols = 0
        Me.grdInputList.FixedRows = 0
        Me.grdInputList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdInputList.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdInputList.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdInputList.Location = New System.Drawing.Point(0, 52)
        Me.grdInputList.Name = "grdInputList"
        Me.grdInputList.NodeClosedPicture = Nothing
        Me.grdInputList.NodeOpenPicture = Nothing
        Me.grdInputList.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdInputList.OutlineCol = -1
        Me.grdInputList.Rows = 0
        Me.grdInputList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdInputList.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdInputList.Size = New System.Drawing.Size(684, 236)
        Me.grdInputList.StyleInfo = resources.GetString("grdInputList.StyleInfo")
        Me.grdInputList.TabIndex = 31
        Me.grdInputList.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdInputList.TreeColor = System.Drawing.Color.DarkGray
        '
        'btnGridAdd
        '
        Me.btnGridAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnGridAdd.Location = New System.Drawing.Point(12, 294)
        Me.btnGridAdd.Name = "btnGridAdd"
        Me.btnGridAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnGridAdd.TabIndex = 32
        Me.btnGridAdd.Text = "추가(&A)"
        Me.btnGridAdd.UseVisualStyleBackColor = True
        '
        'btnGridDel
        '
        Me.btnGridDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnGridDel.Location = New System.Drawing.Point(93, 294)
        Me.btnGridDel.Name = "btnGridDel"
        Me.btnGridDel.Size = New System.Drawing.Size(75, 23)
        Me.btnGridDel.TabIndex = 33
        Me.btnGridDel.Text = "삭제(&D)"
        Me.btnGridDel.UseVisualStyleBackColor = True
        '
        'tsListMove
        '
        Me.tsListMove.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsListMove.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbList_MoveFirst, Me.tsbList_MovePrevious, Me.tsbList_MoveNext, Me.tsbList_MoveLast, Me.tsbSep1, Me.tsbFormula_MoveFirst, Me.tsbFormula_MovePrevious, Me.tsbFormula_MoveNext, Me.tsbFormula_MoveLast})
        Me.tsListMove.Location = New System.Drawing.Point(0, 24)
        Me.tsListMove.Name = "tsListMove"
        Me.tsListMove.Size = New System.Drawing.Size(684, 25)
        Me.tsListMove.TabIndex = 34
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
        Me.ms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMove})
        Me.ms.Location = New System.Drawing.Point(0, 0)
        Me.ms.Name = "ms"
        Me.ms.Size = New System.Drawing.Size(684, 24)
        Me.ms.TabIndex = 37
        Me.ms.Text = "MenuStrip1"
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
        'chkEditLock
        '
        Me.chkEditLock.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkEditLock.AutoSize = True
        Me.chkEditLock.Location = New System.Drawing.Point(181, 298)
        Me.chkEditLock.Name = "chkEditLock"
        Me.chkEditLock.Size = New System.Drawing.Size(88, 16)
        Me.chkEditLock.TabIndex = 38
        Me.chkEditLock.Text = "그리드 잠금"
        Me.chkEditLock.UseVisualStyleBackColor = True
        '
        'btnPickupCurrentEntry
        '
        Me.btnPickupCurrentEntry.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPickupCurrentEntry.Location = New System.Drawing.Point(275, 294)
        Me.btnPickupCurrentEntry.Name = "btnPickupCurrentEntry"
        Me.btnPickupCurrentEntry.Size = New System.Drawing.Size(171, 23)
        Me.btnPickupCurrentEntry.TabIndex = 39
        Me.btnPickupCurrentEntry.Text = "현재 요소 가져오기(&G)"
        Me.btnPickupCurrentEntry.UseVisualStyleBackColor = True
        '
        'btnPickupAllEntry
        '
        Me.btnPickupAllEntry.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPickupAllEntry.Location = New System.Drawing.Point(275, 318)
        Me.btnPickupAllEntry.Name = "btnPickupAllEntry"
        Me.btnPickupAllEntry.Size = New System.Drawing.Size(171, 23)
        Me.btnPickupAllEntry.TabIndex = 40
        Me.btnPickupAllEntry.Text = "전체 요소 가져오기(&T)"
        Me.btnPickupAllEntry.UseVisualStyleBackColor = True
        '
        'frmFormulaEntryQuickEditor
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(684, 344)
        Me.Controls.Add(Me.btnPickupAllEntry)
        Me.Controls.Add(Me.btnPickupCurrentEntry)
        Me.Controls.Add(Me.chkEditLock)
        Me.Controls.Add(Me.tsListMove)
        Me.Controls.Add(Me.btnGridDel)
        Me.Controls.Add(Me.btnGridAdd)
        Me.Controls.Add(Me.grdInputList)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.ms)
        Me.MainMenuStrip = Me.ms
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFormulaEntryQuickEditor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "산식 요소 퀵편집기"
        CType(Me.grdInputList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsListMove.ResumeLayout(False)
        Me.tsListMove.PerformLayout()
        Me.ms.ResumeLayout(False)
        Me.ms.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Public WithEvents grdInputList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents btnGridAdd As System.Windows.Forms.Button
    Friend WithEvents btnGridDel As System.Windows.Forms.Button
    Public WithEvents tsListMove As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbSep1 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents ms As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuMove As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMove_Sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents chkEditLock As System.Windows.Forms.CheckBox
    Public WithEvents tsbList_MoveFirst As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbList_MovePrevious As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbList_MoveNext As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbList_MoveLast As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbFormula_MoveFirst As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbFormula_MovePrevious As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbFormula_MoveNext As System.Windows.Forms.ToolStripButton
    Public WithEvents tsbFormula_MoveLast As System.Windows.Forms.ToolStripButton
    Public WithEvents mnuMove_List_First As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMove_List_Previous As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMove_List_Next As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMove_List_Last As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMove_Formula_First As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMove_Formula_Previous As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMove_Formula_Next As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuMove_Formula_Last As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnPickupCurrentEntry As System.Windows.Forms.Button
    Friend WithEvents btnPickupAllEntry As System.Windows.Forms.Button
End Class
End Namespace
