Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmOptionExcelColumn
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

    'Windows Form Designer에 필요합니다.
    Private components As System.ComponentModel.IContainer

    '참고: 다음 프로시저는 Windows Form Designer에 필요합니다.
    '수정하려면 Windows Form Designer를 사용하십시오.  
    '코드 편집기를 사용하여 수정하지 마십시오.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        btnClose = New Button()
        btnApply = New Button()
        lblColumnUnit = New Label()
        lblColumnQty = New Label()
        lblColumnFormula = New Label()
        txtUnit = New TextBox()
        txtQty = New TextBox()
        txtFormula = New TextBox()
        SuspendLayout()
        ' 
        ' btnClose
        ' 
        btnClose.DialogResult = DialogResult.Cancel
        btnClose.Location = New Point(213, 51)
        btnClose.Name = "btnClose"
        btnClose.Size = New Size(75, 23)
        btnClose.TabIndex = 4
        btnClose.Text = "닫기(&C)"
        btnClose.UseVisualStyleBackColor = True
        ' 
        ' btnApply
        ' 
        btnApply.Location = New Point(132, 51)
        btnApply.Name = "btnApply"
        btnApply.Size = New Size(75, 23)
        btnApply.TabIndex = 3
        btnApply.Text = "적용(&A)"
        btnApply.UseVisualStyleBackColor = True
        ' 
        ' lblColumnUnit
        ' 
        lblColumnUnit.AutoSize = True
        lblColumnUnit.Location = New Point(12, 15)
        lblColumnUnit.Name = "lblColumnUnit"
        lblColumnUnit.Size = New Size(29, 12)
        lblColumnUnit.TabIndex = 50
        lblColumnUnit.Text = "단위"
        ' 
        ' lblColumnQty
        ' 
        lblColumnQty.AutoSize = True
        lblColumnQty.Location = New Point(106, 15)
        lblColumnQty.Name = "lblColumnQty"
        lblColumnQty.Size = New Size(29, 12)
        lblColumnQty.TabIndex = 51
        lblColumnQty.Text = "수량"
        ' 
        ' lblColumnFormula
        ' 
        lblColumnFormula.AutoSize = True
        lblColumnFormula.Location = New Point(200, 15)
        lblColumnFormula.Name = "lblColumnFormula"
        lblColumnFormula.Size = New Size(29, 12)
        lblColumnFormula.TabIndex = 52
        lblColumnFormula.Text = "산식"
        ' 
        ' txtUnit
        ' 
        txtUnit.AccessibleRole = AccessibleRole.None
        txtUnit.Location = New Point(47, 12)
        txtUnit.Name = "txtUnit"
        txtUnit.Size = New Size(53, 21)
        txtUnit.TabIndex = 53
        ' 
        ' txtQty
        ' 
        txtQty.Location = New Point(141, 12)
        txtQty.Name = "txtQty"
        txtQty.Size = New Size(53, 21)
        txtQty.TabIndex = 54
        ' 
        ' txtFormula
        ' 
        txtFormula.Location = New Point(235, 12)
        txtFormula.Name = "txtFormula"
        txtFormula.Size = New Size(53, 21)
        txtFormula.TabIndex = 55
        ' 
        ' frmOptionExcelColumn
        ' 
        AutoScaleDimensions = New SizeF(7F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        CancelButton = btnClose
        ClientSize = New Size(299, 86)
        Controls.Add(txtFormula)
        Controls.Add(txtQty)
        Controls.Add(txtUnit)
        Controls.Add(lblColumnFormula)
        Controls.Add(lblColumnQty)
        Controls.Add(lblColumnUnit)
        Controls.Add(btnApply)
        Controls.Add(btnClose)
        FormBorderStyle = FormBorderStyle.FixedToolWindow
        KeyPreview = True
        MaximizeBox = False
        MinimizeBox = False
        Name = "frmOptionExcelColumn"
        StartPosition = FormStartPosition.CenterParent
        Text = _WorkName
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents btnClose As Button
    Friend WithEvents btnApply As Button
    Friend WithEvents lblColumnUnit As Label
    Friend WithEvents lblColumnQty As Label
    Friend WithEvents lblColumnFormula As Label
    Friend WithEvents txtUnit As TextBox
    Friend WithEvents txtQty As TextBox
    Friend WithEvents txtFormula As TextBox
End Class
End Namespace
