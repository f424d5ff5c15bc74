Namespace Prinevik
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCopyFloor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCopyFloor))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.grdCopyList = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.btnGridAdd = New System.Windows.Forms.Button()
        Me.btnGridDel = New System.Windows.Forms.Button()
        CType(Me.grdCopyList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(617, 176)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "닫기(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(536, 176)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "확인(&O)"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'grdCopyList
        '
        Me.grdCopyList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grdCopyList.AutoSizeMode = C1.Win.C1FlexGrid.Classic.AutoSizeSettings.flexAutoSizeRowHeight
        Me.grdCopyList.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdCopyList.BackColorFixed = System.Drawing.Color.Gold
        Me.grdCopyList.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdCopyList.Cols = 0
        Me.grdCopyList.ColumnInfo = "0,0,0,0,0,0,Columns:"
        Me.grdCopyList.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdCopyList.EditOptions = CType((((((C1.Win.C1FlexGrid.EditFlags.AutoSearch Or C1.Win.C1FlexGrid.EditFlags.CycleOnDoubleClick) _
            Or C1.Win.C1FlexGrid.EditFlags.MultiCheck) _
            Or C1.Win.C1FlexGrid.EditFlags.UseMnemonic) _
            Or C1.Win.C1FlexGrid.EditFlags.ExitOnLeftRightKeys) _
            Or C1.Win.C1FlexGrid.EditFlags.UseNumericEditor), C1.Win.C1FlexGrid.EditFlags)
        Me.grdCopyList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSortShow
        Me.grdCopyList.ExtendLastCol = True
        Me.grdCopyList.FixedCols = 0
        Me.grdCopyList.FixedRows = 0
        Me.grdCopyList.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdCopyList.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdCopyList.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdCopyList.Location = New System.Drawing.Point(12, 12)
        Me.grdCopyList.Name = "grdCopyList"
        Me.grdCopyList.NodeClosedPicture = Nothing
        Me.grdCopyList.NodeOpenPicture = Nothing
        Me.grdCopyList.OutlineBar = C1.Win.C1FlexGrid.Classic.OutlineBarSettings.flexOutlineBarNone
        Me.grdCopyList.OutlineCol = -1
        Me.grdCopyList.Rows = 0
        Me.grdCopyList.SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox
        Me.grdCopyList.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdCopyList.Size = New System.Drawing.Size(680, 153)
        Me.grdCopyList.StyleInfo = resources.GetString("grdCopyList.StyleInfo")
        Me.grdCopyList.TabIndex = 31
        Me.grdCopyList.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        Me.grdCopyList.TreeColor = System.Drawing.Color.DarkGray
        '
        'btnGridAdd
        '
        Me.btnGridAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGridAdd.Location = New System.Drawing.Point(12, 176)
        Me.btnGridAdd.Name = "btnGridAdd"
        Me.btnGridAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnGridAdd.TabIndex = 32
        Me.btnGridAdd.Text = "추가(&A)"
        Me.btnGridAdd.UseVisualStyleBackColor = True
        '
        'btnGridDel
        '
        Me.btnGridDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnGridDel.Location = New System.Drawing.Point(93, 176)
        Me.btnGridDel.Name = "btnGridDel"
        Me.btnGridDel.Size = New System.Drawing.Size(75, 23)
        Me.btnGridDel.TabIndex = 33
        Me.btnGridDel.Text = "삭제(&D)"
        Me.btnGridDel.UseVisualStyleBackColor = True
        '
        'frmCopyFloor
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(704, 211)
        Me.Controls.Add(Me.btnGridDel)
        Me.Controls.Add(Me.btnGridAdd)
        Me.Controls.Add(Me.grdCopyList)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "frmCopyFloor"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "층별 목록 복사"
        CType(Me.grdCopyList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
    Public WithEvents grdCopyList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents btnGridAdd As Button
    Friend WithEvents btnGridDel As Button
End Class
End Namespace
