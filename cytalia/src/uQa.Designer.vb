<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class uQa
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        tc = New TabControl()
        pnlBottom = New Panel()
        rtBox = New RichTextBox()
        btnRun = New Button()
        pnlBottom.SuspendLayout()
        SuspendLayout()
        ' 
        ' tc
        ' 
        tc.Dock = DockStyle.Fill
        tc.Location = New Point(0, 0)
        tc.Name = "tc"
        tc.SelectedIndex = 0
        tc.Size = New Size(300, 320)
        tc.TabIndex = 0
        ' 
        ' pnlBottom
        ' 
        pnlBottom.Controls.Add(rtBox)
        pnlBottom.Controls.Add(btnRun)
        pnlBottom.Dock = DockStyle.Bottom
        pnlBottom.Location = New Point(0, 320)
        pnlBottom.Name = "pnlBottom"
        pnlBottom.Size = New Size(300, 80)
        pnlBottom.TabIndex = 1
        ' 
        ' rtBox
        ' 
        rtBox.Dock = DockStyle.Fill
        rtBox.Location = New Point(0, 0)
        rtBox.Name = "rtBox"
        rtBox.ReadOnly = True
        rtBox.Size = New Size(240, 80)
        rtBox.TabIndex = 0
        rtBox.Text = ""
        ' 
        ' btnRun
        ' 
        btnRun.Dock = DockStyle.Right
        btnRun.Location = New Point(240, 0)
        btnRun.Name = "btnRun"
        btnRun.Size = New Size(60, 80)
        btnRun.TabIndex = 1
        btnRun.Text = "실행"
        btnRun.UseVisualStyleBackColor = True
        ' 
        ' uQa
        ' 
        AutoScaleDimensions = New SizeF(7F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(tc)
        Controls.Add(pnlBottom)
        Margin = New Padding(0)
        Name = "uQa"
        Size = New Size(300, 400)
        pnlBottom.ResumeLayout(False)
        ResumeLayout(False)
    End Sub

    Friend WithEvents tc As TabControl
    Friend WithEvents pnlBottom As Panel
    Friend WithEvents rtBox As RichTextBox
    Friend WithEvents btnRun As Button
End Class
