<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class uIconArch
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
        btn10 = New Button()
        btn11 = New Button()
        btn12 = New Button()
        btn21 = New Button()
        btn33 = New Button()
        btn34 = New Button()
        btn35 = New Button()
        btn38 = New Button()
        btn55 = New Button()
        btn56 = New Button()
        btn57 = New Button()
        btn58 = New Button()
        btn61 = New Button()
        btn62 = New Button()
        btn63 = New Button()
        btn64 = New Button()
        btn102 = New Button()
        btn120 = New Button()
        btn121 = New Button()
        btn122 = New Button()
        btn123 = New Button()
        btn124 = New Button()
        btn125 = New Button()
        btn126 = New Button()
        btn344 = New Button()
        btn410 = New Button()
        SuspendLayout()
        ' 
        ' btn10
        ' 
        btn10.Location = New Point(4, 4)
        btn10.Name = "btn10"
        btn10.Size = New Size(40, 24)
        btn10.TabIndex = 0
        btn10.Text = "10"
        btn10.UseVisualStyleBackColor = True
        ' 
        ' btn11
        ' 
        btn11.Location = New Point(50, 4)
        btn11.Name = "btn11"
        btn11.Size = New Size(40, 24)
        btn11.TabIndex = 1
        btn11.Text = "11"
        btn11.UseVisualStyleBackColor = True
        ' 
        ' btn12
        ' 
        btn12.Location = New Point(96, 4)
        btn12.Name = "btn12"
        btn12.Size = New Size(40, 24)
        btn12.TabIndex = 2
        btn12.Text = "12"
        btn12.UseVisualStyleBackColor = True
        ' 
        ' btn21
        ' 
        btn21.Location = New Point(142, 4)
        btn21.Name = "btn21"
        btn21.Size = New Size(40, 24)
        btn21.TabIndex = 3
        btn21.Text = "21"
        btn21.UseVisualStyleBackColor = True
        ' 
        ' btn33
        ' 
        btn33.Location = New Point(188, 4)
        btn33.Name = "btn33"
        btn33.Size = New Size(40, 24)
        btn33.TabIndex = 4
        btn33.Text = "33"
        btn33.UseVisualStyleBackColor = True
        ' 
        ' btn34
        ' 
        btn34.Location = New Point(4, 34)
        btn34.Name = "btn34"
        btn34.Size = New Size(40, 24)
        btn34.TabIndex = 5
        btn34.Text = "34"
        btn34.UseVisualStyleBackColor = True
        ' 
        ' btn35
        ' 
        btn35.Location = New Point(50, 34)
        btn35.Name = "btn35"
        btn35.Size = New Size(40, 24)
        btn35.TabIndex = 6
        btn35.Text = "35"
        btn35.UseVisualStyleBackColor = True
        ' 
        ' btn38
        ' 
        btn38.Location = New Point(96, 34)
        btn38.Name = "btn38"
        btn38.Size = New Size(40, 24)
        btn38.TabIndex = 7
        btn38.Text = "38"
        btn38.UseVisualStyleBackColor = True
        ' 
        ' btn55
        ' 
        btn55.Location = New Point(142, 34)
        btn55.Name = "btn55"
        btn55.Size = New Size(40, 24)
        btn55.TabIndex = 8
        btn55.Text = "55"
        btn55.UseVisualStyleBackColor = True
        ' 
        ' btn56
        ' 
        btn56.Location = New Point(188, 34)
        btn56.Name = "btn56"
        btn56.Size = New Size(40, 24)
        btn56.TabIndex = 9
        btn56.Text = "56"
        btn56.UseVisualStyleBackColor = True
        ' 
        ' btn57
        ' 
        btn57.Location = New Point(4, 64)
        btn57.Name = "btn57"
        btn57.Size = New Size(40, 24)
        btn57.TabIndex = 10
        btn57.Text = "57"
        btn57.UseVisualStyleBackColor = True
        ' 
        ' btn58
        ' 
        btn58.Location = New Point(50, 64)
        btn58.Name = "btn58"
        btn58.Size = New Size(40, 24)
        btn58.TabIndex = 11
        btn58.Text = "58"
        btn58.UseVisualStyleBackColor = True
        ' 
        ' btn61
        ' 
        btn61.Location = New Point(96, 64)
        btn61.Name = "btn61"
        btn61.Size = New Size(40, 24)
        btn61.TabIndex = 12
        btn61.Text = "61"
        btn61.UseVisualStyleBackColor = True
        ' 
        ' btn62
        ' 
        btn62.Location = New Point(142, 64)
        btn62.Name = "btn62"
        btn62.Size = New Size(40, 24)
        btn62.TabIndex = 13
        btn62.Text = "62"
        btn62.UseVisualStyleBackColor = True
        ' 
        ' btn63
        ' 
        btn63.Location = New Point(188, 64)
        btn63.Name = "btn63"
        btn63.Size = New Size(40, 24)
        btn63.TabIndex = 14
        btn63.Text = "63"
        btn63.UseVisualStyleBackColor = True
        ' 
        ' btn64
        ' 
        btn64.Location = New Point(4, 94)
        btn64.Name = "btn64"
        btn64.Size = New Size(40, 24)
        btn64.TabIndex = 15
        btn64.Text = "64"
        btn64.UseVisualStyleBackColor = True
        ' 
        ' btn102
        ' 
        btn102.Location = New Point(50, 94)
        btn102.Name = "btn102"
        btn102.Size = New Size(40, 24)
        btn102.TabIndex = 16
        btn102.Text = "102"
        btn102.UseVisualStyleBackColor = True
        ' 
        ' btn120
        ' 
        btn120.Location = New Point(96, 94)
        btn120.Name = "btn120"
        btn120.Size = New Size(40, 24)
        btn120.TabIndex = 17
        btn120.Text = "120"
        btn120.UseVisualStyleBackColor = True
        ' 
        ' btn121
        ' 
        btn121.Location = New Point(142, 94)
        btn121.Name = "btn121"
        btn121.Size = New Size(40, 24)
        btn121.TabIndex = 18
        btn121.Text = "121"
        btn121.UseVisualStyleBackColor = True
        ' 
        ' btn122
        ' 
        btn122.Location = New Point(188, 94)
        btn122.Name = "btn122"
        btn122.Size = New Size(40, 24)
        btn122.TabIndex = 19
        btn122.Text = "122"
        btn122.UseVisualStyleBackColor = True
        ' 
        ' btn123
        ' 
        btn123.Location = New Point(4, 124)
        btn123.Name = "btn123"
        btn123.Size = New Size(40, 24)
        btn123.TabIndex = 20
        btn123.Text = "123"
        btn123.UseVisualStyleBackColor = True
        ' 
        ' btn124
        ' 
        btn124.Location = New Point(50, 124)
        btn124.Name = "btn124"
        btn124.Size = New Size(40, 24)
        btn124.TabIndex = 21
        btn124.Text = "124"
        btn124.UseVisualStyleBackColor = True
        ' 
        ' btn125
        ' 
        btn125.Location = New Point(96, 124)
        btn125.Name = "btn125"
        btn125.Size = New Size(40, 24)
        btn125.TabIndex = 22
        btn125.Text = "125"
        btn125.UseVisualStyleBackColor = True
        ' 
        ' btn126
        ' 
        btn126.Location = New Point(142, 124)
        btn126.Name = "btn126"
        btn126.Size = New Size(40, 24)
        btn126.TabIndex = 23
        btn126.Text = "126"
        btn126.UseVisualStyleBackColor = True
        ' 
        ' btn344
        ' 
        btn344.Location = New Point(188, 124)
        btn344.Name = "btn344"
        btn344.Size = New Size(40, 24)
        btn344.TabIndex = 24
        btn344.Text = "344"
        btn344.UseVisualStyleBackColor = True
        ' 
        ' btn410
        ' 
        btn410.Location = New Point(4, 154)
        btn410.Name = "btn410"
        btn410.Size = New Size(40, 24)
        btn410.TabIndex = 25
        btn410.Text = "410"
        btn410.UseVisualStyleBackColor = True
        ' 
        ' uIconArch
        ' 
        AutoScaleDimensions = New SizeF(7F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(btn10)
        Controls.Add(btn11)
        Controls.Add(btn12)
        Controls.Add(btn21)
        Controls.Add(btn33)
        Controls.Add(btn34)
        Controls.Add(btn35)
        Controls.Add(btn38)
        Controls.Add(btn55)
        Controls.Add(btn56)
        Controls.Add(btn57)
        Controls.Add(btn58)
        Controls.Add(btn61)
        Controls.Add(btn62)
        Controls.Add(btn63)
        Controls.Add(btn64)
        Controls.Add(btn102)
        Controls.Add(btn120)
        Controls.Add(btn121)
        Controls.Add(btn122)
        Controls.Add(btn123)
        Controls.Add(btn124)
        Controls.Add(btn125)
        Controls.Add(btn126)
        Controls.Add(btn344)
        Controls.Add(btn410)
        Margin = New Padding(0)
        Name = "uIconArch"
        Padding = New Padding(1)
        Size = New Size(238, 188)
        ResumeLayout(False)
    End Sub

    Friend WithEvents tt As ToolTip
    Friend WithEvents btn10 As Button
    Friend WithEvents btn11 As Button
    Friend WithEvents btn12 As Button
    Friend WithEvents btn21 As Button
    Friend WithEvents btn33 As Button
    Friend WithEvents btn34 As Button
    Friend WithEvents btn35 As Button
    Friend WithEvents btn38 As Button
    Friend WithEvents btn55 As Button
    Friend WithEvents btn56 As Button
    Friend WithEvents btn57 As Button
    Friend WithEvents btn58 As Button
    Friend WithEvents btn61 As Button
    Friend WithEvents btn62 As Button
    Friend WithEvents btn63 As Button
    Friend WithEvents btn64 As Button
    Friend WithEvents btn102 As Button
    Friend WithEvents btn120 As Button
    Friend WithEvents btn121 As Button
    Friend WithEvents btn122 As Button
    Friend WithEvents btn123 As Button
    Friend WithEvents btn124 As Button
    Friend WithEvents btn125 As Button
    Friend WithEvents btn126 As Button
    Friend WithEvents btn344 As Button
    Friend WithEvents btn410 As Button
End Class
