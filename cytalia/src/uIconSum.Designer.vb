<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class uIconSum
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
        components = New ComponentModel.Container()
        tt = New ToolTip(components)
        btn14 = New Button()
        btn15 = New Button()
        btn16 = New Button()
        btn17 = New Button()
        btn20 = New Button()
        btn69 = New Button()
        btn59 = New Button()
        btn60 = New Button()
        btn67 = New Button()
        btn68 = New Button()
        btn134 = New Button()
        btn144 = New Button()
        btn145 = New Button()
        btn146 = New Button()
        btn147 = New Button()
        btn148 = New Button()
        btn234 = New Button()
        btn408 = New Button()
        btn417 = New Button()
        btn418 = New Button()
        btn419 = New Button()
        SuspendLayout()
        ' 
        ' btn14
        ' 
        btn14.Location = New Point(4, 4)
        btn14.Name = "btn14"
        btn14.Size = New Size(40, 24)
        btn14.TabIndex = 0
        btn14.Text = "14"
        btn14.UseVisualStyleBackColor = True
        ' 
        ' btn15
        ' 
        btn15.Location = New Point(50, 4)
        btn15.Name = "btn15"
        btn15.Size = New Size(40, 24)
        btn15.TabIndex = 1
        btn15.Text = "15"
        btn15.UseVisualStyleBackColor = True
        ' 
        ' btn16
        ' 
        btn16.Location = New Point(96, 4)
        btn16.Name = "btn16"
        btn16.Size = New Size(40, 24)
        btn16.TabIndex = 2
        btn16.Text = "16"
        btn16.UseVisualStyleBackColor = True
        ' 
        ' btn17
        ' 
        btn17.Location = New Point(142, 4)
        btn17.Name = "btn17"
        btn17.Size = New Size(40, 24)
        btn17.TabIndex = 3
        btn17.Text = "17"
        btn17.UseVisualStyleBackColor = True
        ' 
        ' btn20
        ' 
        btn20.Location = New Point(188, 4)
        btn20.Name = "btn20"
        btn20.Size = New Size(40, 24)
        btn20.TabIndex = 4
        btn20.Text = "20"
        btn20.UseVisualStyleBackColor = True
        ' 
        ' btn69
        ' 
        btn69.Location = New Point(4, 34)
        btn69.Name = "btn69"
        btn69.Size = New Size(40, 24)
        btn69.TabIndex = 5
        btn69.Text = "69"
        btn69.UseVisualStyleBackColor = True
        ' 
        ' btn59
        ' 
        btn59.Location = New Point(50, 34)
        btn59.Name = "btn59"
        btn59.Size = New Size(40, 24)
        btn59.TabIndex = 6
        btn59.Text = "59"
        btn59.UseVisualStyleBackColor = True
        ' 
        ' btn60
        ' 
        btn60.Location = New Point(96, 34)
        btn60.Name = "btn60"
        btn60.Size = New Size(40, 24)
        btn60.TabIndex = 7
        btn60.Text = "60"
        btn60.UseVisualStyleBackColor = True
        ' 
        ' btn67
        ' 
        btn67.Location = New Point(142, 34)
        btn67.Name = "btn67"
        btn67.Size = New Size(40, 24)
        btn67.TabIndex = 8
        btn67.Text = "67"
        btn67.UseVisualStyleBackColor = True
        ' 
        ' btn68
        ' 
        btn68.Location = New Point(188, 34)
        btn68.Name = "btn68"
        btn68.Size = New Size(40, 24)
        btn68.TabIndex = 9
        btn68.Text = "68"
        btn68.UseVisualStyleBackColor = True
        ' 
        ' btn134
        ' 
        btn134.Location = New Point(4, 64)
        btn134.Name = "btn134"
        btn134.Size = New Size(40, 24)
        btn134.TabIndex = 10
        btn134.Text = "134"
        btn134.UseVisualStyleBackColor = True
        ' 
        ' btn144
        ' 
        btn144.Location = New Point(50, 64)
        btn144.Name = "btn144"
        btn144.Size = New Size(40, 24)
        btn144.TabIndex = 11
        btn144.Text = "144"
        btn144.UseVisualStyleBackColor = True
        ' 
        ' btn145
        ' 
        btn145.Location = New Point(96, 64)
        btn145.Name = "btn145"
        btn145.Size = New Size(40, 24)
        btn145.TabIndex = 12
        btn145.Text = "145"
        btn145.UseVisualStyleBackColor = True
        ' 
        ' btn146
        ' 
        btn146.Location = New Point(142, 64)
        btn146.Name = "btn146"
        btn146.Size = New Size(40, 24)
        btn146.TabIndex = 13
        btn146.Text = "146"
        btn146.UseVisualStyleBackColor = True
        ' 
        ' btn147
        ' 
        btn147.Location = New Point(188, 64)
        btn147.Name = "btn147"
        btn147.Size = New Size(40, 24)
        btn147.TabIndex = 14
        btn147.Text = "147"
        btn147.UseVisualStyleBackColor = True
        ' 
        ' btn148
        ' 
        btn148.Location = New Point(4, 94)
        btn148.Name = "btn148"
        btn148.Size = New Size(40, 24)
        btn148.TabIndex = 15
        btn148.Text = "148"
        btn148.UseVisualStyleBackColor = True
        ' 
        ' btn234
        ' 
        btn234.Location = New Point(50, 94)
        btn234.Name = "btn234"
        btn234.Size = New Size(40, 24)
        btn234.TabIndex = 16
        btn234.Text = "234"
        btn234.UseVisualStyleBackColor = True
        ' 
        ' btn408
        ' 
        btn408.Location = New Point(96, 94)
        btn408.Name = "btn408"
        btn408.Size = New Size(40, 24)
        btn408.TabIndex = 17
        btn408.Text = "408"
        btn408.UseVisualStyleBackColor = True
        ' 
        ' btn417
        ' 
        btn417.Location = New Point(142, 94)
        btn417.Name = "btn417"
        btn417.Size = New Size(40, 24)
        btn417.TabIndex = 18
        btn417.Text = "417"
        btn417.UseVisualStyleBackColor = True
        ' 
        ' btn418
        ' 
        btn418.Location = New Point(188, 94)
        btn418.Name = "btn418"
        btn418.Size = New Size(40, 24)
        btn418.TabIndex = 19
        btn418.Text = "418"
        btn418.UseVisualStyleBackColor = True
        ' 
        ' btn419
        ' 
        btn419.Location = New Point(4, 124)
        btn419.Name = "btn419"
        btn419.Size = New Size(40, 24)
        btn419.TabIndex = 20
        btn419.Text = "419"
        btn419.UseVisualStyleBackColor = True
        ' 
        ' uIconSum
        ' 
        AutoScaleDimensions = New SizeF(7F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(btn14)
        Controls.Add(btn15)
        Controls.Add(btn16)
        Controls.Add(btn17)
        Controls.Add(btn20)
        Controls.Add(btn69)
        Controls.Add(btn59)
        Controls.Add(btn60)
        Controls.Add(btn67)
        Controls.Add(btn68)
        Controls.Add(btn134)
        Controls.Add(btn144)
        Controls.Add(btn145)
        Controls.Add(btn146)
        Controls.Add(btn147)
        Controls.Add(btn148)
        Controls.Add(btn234)
        Controls.Add(btn408)
        Controls.Add(btn417)
        Controls.Add(btn418)
        Controls.Add(btn419)
        Margin = New Padding(0)
        Name = "uIconSum"
        Padding = New Padding(1)
        Size = New Size(238, 158)
        ResumeLayout(False)
    End Sub

    Friend WithEvents tt As ToolTip
    Friend WithEvents btn14 As Button
    Friend WithEvents btn15 As Button
    Friend WithEvents btn16 As Button
    Friend WithEvents btn17 As Button
    Friend WithEvents btn20 As Button
    Friend WithEvents btn69 As Button
    Friend WithEvents btn59 As Button
    Friend WithEvents btn60 As Button
    Friend WithEvents btn67 As Button
    Friend WithEvents btn68 As Button
    Friend WithEvents btn134 As Button
    Friend WithEvents btn144 As Button
    Friend WithEvents btn145 As Button
    Friend WithEvents btn146 As Button
    Friend WithEvents btn147 As Button
    Friend WithEvents btn148 As Button
    Friend WithEvents btn234 As Button
    Friend WithEvents btn408 As Button
    Friend WithEvents btn417 As Button
    Friend WithEvents btn418 As Button
    Friend WithEvents btn419 As Button
End Class
