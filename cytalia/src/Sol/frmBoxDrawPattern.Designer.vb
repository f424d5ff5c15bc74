Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmBoxDrawPattern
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBoxDrawPattern))
        Me.btnDraw = New System.Windows.Forms.Button()
        Me.picView = New System.Windows.Forms.PictureBox()
        Me.optType1 = New System.Windows.Forms.RadioButton()
        Me.optType2 = New System.Windows.Forms.RadioButton()
        Me.optType3 = New System.Windows.Forms.RadioButton()
        Me.optType4 = New System.Windows.Forms.RadioButton()
        Me.optType5 = New System.Windows.Forms.RadioButton()
        Me.grdValue = New C1.Win.C1FlexGrid.Classic.C1FlexGridClassic()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.picView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdValue, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnDraw
        '
        Me.btnDraw.Enabled = False
        Me.btnDraw.Location = New System.Drawing.Point(10, 387)
        Me.btnDraw.Margin = New System.Windows.Forms.Padding(1)
        Me.btnDraw.Name = "btnDraw"
        Me.btnDraw.Size = New System.Drawing.Size(130, 23)
        Me.btnDraw.TabIndex = 1
        Me.btnDraw.Text = "박스 그리기(&D)"
        Me.btnDraw.UseVisualStyleBackColor = True
        '
        'picView
        '
        Me.picView.Location = New System.Drawing.Point(340, 10)
        Me.picView.Margin = New System.Windows.Forms.Padding(1)
        Me.picView.Name = "picView"
        Me.picView.Size = New System.Drawing.Size(400, 400)
        Me.picView.TabIndex = 2
        Me.picView.TabStop = False
        '
        'optType1
        '
        Me.optType1.Appearance = System.Windows.Forms.Appearance.Button
        Me.optType1.Checked = True
        Me.optType1.Location = New System.Drawing.Point(10, 10)
        Me.optType1.Margin = New System.Windows.Forms.Padding(1)
        Me.optType1.Name = "optType1"
        Me.optType1.Size = New System.Drawing.Size(64, 64)
        Me.optType1.TabIndex = 4
        Me.optType1.TabStop = True
        Me.optType1.UseVisualStyleBackColor = True
        '
        'optType2
        '
        Me.optType2.Appearance = System.Windows.Forms.Appearance.Button
        Me.optType2.Location = New System.Drawing.Point(76, 10)
        Me.optType2.Margin = New System.Windows.Forms.Padding(1)
        Me.optType2.Name = "optType2"
        Me.optType2.Size = New System.Drawing.Size(64, 64)
        Me.optType2.TabIndex = 5
        Me.optType2.UseVisualStyleBackColor = True
        '
        'optType3
        '
        Me.optType3.Appearance = System.Windows.Forms.Appearance.Button
        Me.optType3.Location = New System.Drawing.Point(142, 10)
        Me.optType3.Margin = New System.Windows.Forms.Padding(1)
        Me.optType3.Name = "optType3"
        Me.optType3.Size = New System.Drawing.Size(64, 64)
        Me.optType3.TabIndex = 6
        Me.optType3.UseVisualStyleBackColor = True
        '
        'optType4
        '
        Me.optType4.Appearance = System.Windows.Forms.Appearance.Button
        Me.optType4.Location = New System.Drawing.Point(208, 10)
        Me.optType4.Margin = New System.Windows.Forms.Padding(1)
        Me.optType4.Name = "optType4"
        Me.optType4.Size = New System.Drawing.Size(64, 64)
        Me.optType4.TabIndex = 7
        Me.optType4.UseVisualStyleBackColor = True
        '
        'optType5
        '
        Me.optType5.Appearance = System.Windows.Forms.Appearance.Button
        Me.optType5.Location = New System.Drawing.Point(274, 10)
        Me.optType5.Margin = New System.Windows.Forms.Padding(1)
        Me.optType5.Name = "optType5"
        Me.optType5.Size = New System.Drawing.Size(64, 64)
        Me.optType5.TabIndex = 8
        Me.optType5.UseVisualStyleBackColor = True
        '
        'grdValue
        '
        Me.grdValue.AllowBigSelection = False
        Me.grdValue.AllowSelection = False
        Me.grdValue.BackColorBkg = System.Drawing.SystemColors.Window
        Me.grdValue.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.grdValue.Cols = 1
        Me.grdValue.ColumnInfo = "1,1,0,0,0,0,Columns:"
        Me.grdValue.Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDKbdMouse
        Me.grdValue.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExMove
        Me.grdValue.ExtendLastCol = True
        Me.grdValue.FocusRect = C1.Win.C1FlexGrid.FocusRectEnum.Solid
        Me.grdValue.Font = New System.Drawing.Font("굴림체", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(129, Byte))
        Me.grdValue.GridColorFixed = System.Drawing.SystemColors.ControlDark
        Me.grdValue.Location = New System.Drawing.Point(10, 78)
        Me.grdValue.Name = "grdValue"
        Me.grdValue.NodeClosedPicture = Nothing
        Me.grdValue.NodeOpenPicture = Nothing
        Me.grdValue.OutlineCol = -1
        Me.grdValue.Rows = 1
        Me.grdValue.SheetBorder = System.Drawing.SystemColors.Window
        Me.grdValue.Size = New System.Drawing.Size(328, 305)
        Me.grdValue.StyleInfo = resources.GetString("grdValue.StyleInfo")
        Me.grdValue.TabIndex = 9
        Me.grdValue.TreeColor = System.Drawing.Color.DarkGray
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(144, 387)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "닫기(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'frmBoxDrawPattern
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(752, 425)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.grdValue)
        Me.Controls.Add(Me.optType5)
        Me.Controls.Add(Me.optType4)
        Me.Controls.Add(Me.optType3)
        Me.Controls.Add(Me.optType2)
        Me.Controls.Add(Me.optType1)
        Me.Controls.Add(Me.picView)
        Me.Controls.Add(Me.btnDraw)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(1)
        Me.Name = "frmBoxDrawPattern"
        Me.Text = "박스 그리기(유형별)"
        CType(Me.picView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdValue, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnDraw As System.Windows.Forms.Button
    Friend WithEvents picView As System.Windows.Forms.PictureBox
    Friend WithEvents optType1 As System.Windows.Forms.RadioButton
    Friend WithEvents optType2 As System.Windows.Forms.RadioButton
    Friend WithEvents optType3 As System.Windows.Forms.RadioButton
    Friend WithEvents optType4 As System.Windows.Forms.RadioButton
    Friend WithEvents optType5 As System.Windows.Forms.RadioButton
    Public WithEvents grdValue As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
End Namespace
