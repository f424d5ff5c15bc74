<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class uIconEquip
    Inherits System.Windows.Forms.UserControl

    'UserControl 覆寫 Dispose 以清除元件清單。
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

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意:  以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New ComponentModel.Container()
        imgList = New ImageList(components)
        btn155 = New Button()
        btn156 = New Button()
        btn157 = New Button()
        btn198 = New Button()
        btn199 = New Button()
        btn172 = New Button()
        btn200 = New Button()
        btn201 = New Button()
        tt = New ToolTip(components)
        btn150 = New Button()
        btn132 = New Button()
        btn187 = New Button()
        btn202 = New Button()
        btn220 = New Button()
        btn175 = New Button()
        btn174 = New Button()
        btn190 = New Button()
        btn224 = New Button()
        btn167 = New Button()
        btn168 = New Button()
        btn232 = New Button()
        btn231 = New Button()
        btn191 = New Button()
        btn173 = New Button()
        btn145 = New Button()
        btn50 = New Button()
        btn82 = New Button()
        SuspendLayout()
        ' 
        ' imgList
        ' 
        imgList.ColorDepth = ColorDepth.Depth8Bit
        imgList.ImageSize = New Size(16, 16)
        imgList.TransparentColor = Color.Transparent
        ' 
        ' btn155
        ' 
        btn155.ImageAlign = ContentAlignment.MiddleRight
        btn155.Location = New Point(4, 4)
        btn155.Name = "btn155"
        btn155.Size = New Size(40, 24)
        btn155.TabIndex = 45
        btn155.Text = "155"
        btn155.TextImageRelation = TextImageRelation.ImageBeforeText
        tt.SetToolTip(btn155, "11")
        btn155.UseVisualStyleBackColor = True
        ' 
        ' btn156
        ' 
        btn156.ImageAlign = ContentAlignment.MiddleRight
        btn156.Location = New Point(50, 4)
        btn156.Name = "btn156"
        btn156.Size = New Size(40, 24)
        btn156.TabIndex = 46
        btn156.Text = "156"
        btn156.TextImageRelation = TextImageRelation.ImageBeforeText
        btn156.UseVisualStyleBackColor = True
        ' 
        ' btn157
        ' 
        btn157.ImageAlign = ContentAlignment.MiddleRight
        btn157.Location = New Point(96, 4)
        btn157.Name = "btn157"
        btn157.Size = New Size(40, 24)
        btn157.TabIndex = 47
        btn157.Text = "157"
        btn157.TextImageRelation = TextImageRelation.ImageBeforeText
        btn157.UseVisualStyleBackColor = True
        ' 
        ' btn198
        ' 
        btn198.ImageAlign = ContentAlignment.MiddleRight
        btn198.Location = New Point(4, 34)
        btn198.Name = "btn198"
        btn198.Size = New Size(40, 24)
        btn198.TabIndex = 48
        btn198.Text = "198"
        btn198.TextImageRelation = TextImageRelation.ImageBeforeText
        btn198.UseVisualStyleBackColor = True
        ' 
        ' btn199
        ' 
        btn199.ImageAlign = ContentAlignment.MiddleRight
        btn199.Location = New Point(50, 33)
        btn199.Name = "btn199"
        btn199.Size = New Size(40, 24)
        btn199.TabIndex = 49
        btn199.Text = "199"
        btn199.TextImageRelation = TextImageRelation.ImageBeforeText
        btn199.UseVisualStyleBackColor = True
        ' 
        ' btn172
        ' 
        btn172.ImageAlign = ContentAlignment.MiddleRight
        btn172.Location = New Point(96, 34)
        btn172.Name = "btn172"
        btn172.Size = New Size(40, 24)
        btn172.TabIndex = 50
        btn172.Text = "172"
        btn172.TextImageRelation = TextImageRelation.ImageBeforeText
        btn172.UseVisualStyleBackColor = True
        ' 
        ' btn200
        ' 
        btn200.ImageAlign = ContentAlignment.MiddleRight
        btn200.Location = New Point(96, 64)
        btn200.Name = "btn200"
        btn200.Size = New Size(40, 24)
        btn200.TabIndex = 51
        btn200.Text = "200"
        btn200.TextImageRelation = TextImageRelation.ImageBeforeText
        btn200.UseVisualStyleBackColor = True
        ' 
        ' btn201
        ' 
        btn201.ImageAlign = ContentAlignment.MiddleRight
        btn201.Location = New Point(50, 64)
        btn201.Name = "btn201"
        btn201.Size = New Size(40, 24)
        btn201.TabIndex = 52
        btn201.Text = "201"
        btn201.TextImageRelation = TextImageRelation.ImageBeforeText
        btn201.UseVisualStyleBackColor = True
        ' 
        ' btn150
        ' 
        btn150.ImageAlign = ContentAlignment.MiddleRight
        btn150.Location = New Point(50, 94)
        btn150.Name = "btn150"
        btn150.Size = New Size(40, 24)
        btn150.TabIndex = 58
        btn150.Text = "150"
        btn150.TextImageRelation = TextImageRelation.ImageBeforeText
        tt.SetToolTip(btn150, "11")
        btn150.UseVisualStyleBackColor = True
        ' 
        ' btn132
        ' 
        btn132.ImageAlign = ContentAlignment.MiddleRight
        btn132.Location = New Point(4, 94)
        btn132.Name = "btn132"
        btn132.Size = New Size(40, 24)
        btn132.TabIndex = 59
        btn132.Text = "132"
        btn132.TextImageRelation = TextImageRelation.ImageBeforeText
        tt.SetToolTip(btn132, "11")
        btn132.UseVisualStyleBackColor = True
        ' 
        ' btn187
        ' 
        btn187.ImageAlign = ContentAlignment.MiddleRight
        btn187.Location = New Point(96, 94)
        btn187.Name = "btn187"
        btn187.Size = New Size(40, 24)
        btn187.TabIndex = 60
        btn187.Text = "187"
        btn187.TextImageRelation = TextImageRelation.ImageBeforeText
        tt.SetToolTip(btn187, "11")
        btn187.UseVisualStyleBackColor = True
        ' 
        ' btn202
        ' 
        btn202.ImageAlign = ContentAlignment.MiddleRight
        btn202.Location = New Point(142, 64)
        btn202.Name = "btn202"
        btn202.Size = New Size(40, 24)
        btn202.TabIndex = 53
        btn202.Text = "202"
        btn202.TextImageRelation = TextImageRelation.ImageBeforeText
        btn202.UseVisualStyleBackColor = True
        ' 
        ' btn220
        ' 
        btn220.ImageAlign = ContentAlignment.MiddleRight
        btn220.Location = New Point(4, 64)
        btn220.Name = "btn220"
        btn220.Size = New Size(40, 24)
        btn220.TabIndex = 57
        btn220.Text = "220"
        btn220.TextImageRelation = TextImageRelation.ImageBeforeText
        btn220.UseVisualStyleBackColor = True
        ' 
        ' btn175
        ' 
        btn175.ImageAlign = ContentAlignment.MiddleRight
        btn175.Location = New Point(188, 34)
        btn175.Name = "btn175"
        btn175.Size = New Size(40, 24)
        btn175.TabIndex = 71
        btn175.Text = "175"
        btn175.TextImageRelation = TextImageRelation.ImageBeforeText
        btn175.UseVisualStyleBackColor = True
        ' 
        ' btn174
        ' 
        btn174.ImageAlign = ContentAlignment.MiddleRight
        btn174.Location = New Point(142, 34)
        btn174.Name = "btn174"
        btn174.Size = New Size(40, 24)
        btn174.TabIndex = 70
        btn174.Text = "174"
        btn174.TextImageRelation = TextImageRelation.ImageBeforeText
        btn174.UseVisualStyleBackColor = True
        ' 
        ' btn190
        ' 
        btn190.ImageAlign = ContentAlignment.MiddleRight
        btn190.Location = New Point(188, 64)
        btn190.Name = "btn190"
        btn190.Size = New Size(40, 24)
        btn190.TabIndex = 72
        btn190.Text = "190"
        btn190.TextImageRelation = TextImageRelation.ImageBeforeText
        btn190.UseVisualStyleBackColor = True
        ' 
        ' btn224
        ' 
        btn224.ImageAlign = ContentAlignment.MiddleRight
        btn224.Location = New Point(142, 4)
        btn224.Name = "btn224"
        btn224.Size = New Size(40, 24)
        btn224.TabIndex = 73
        btn224.Text = "224"
        btn224.TextImageRelation = TextImageRelation.ImageBeforeText
        btn224.UseVisualStyleBackColor = True
        ' 
        ' btn167
        ' 
        btn167.ImageAlign = ContentAlignment.MiddleRight
        btn167.Location = New Point(142, 94)
        btn167.Name = "btn167"
        btn167.Size = New Size(40, 24)
        btn167.TabIndex = 77
        btn167.Text = "167"
        btn167.TextImageRelation = TextImageRelation.ImageBeforeText
        btn167.UseVisualStyleBackColor = True
        ' 
        ' btn168
        ' 
        btn168.ImageAlign = ContentAlignment.MiddleRight
        btn168.Location = New Point(188, 94)
        btn168.Name = "btn168"
        btn168.Size = New Size(40, 24)
        btn168.TabIndex = 78
        btn168.Text = "168"
        btn168.TextImageRelation = TextImageRelation.ImageBeforeText
        btn168.UseVisualStyleBackColor = True
        ' 
        ' btn232
        ' 
        btn232.ImageAlign = ContentAlignment.MiddleRight
        btn232.Location = New Point(50, 154)
        btn232.Name = "btn232"
        btn232.Size = New Size(40, 24)
        btn232.TabIndex = 92
        btn232.Text = "232"
        btn232.TextImageRelation = TextImageRelation.ImageBeforeText
        btn232.UseVisualStyleBackColor = True
        ' 
        ' btn231
        ' 
        btn231.ImageAlign = ContentAlignment.MiddleRight
        btn231.Location = New Point(4, 154)
        btn231.Name = "btn231"
        btn231.Size = New Size(40, 24)
        btn231.TabIndex = 91
        btn231.Text = "231"
        btn231.TextImageRelation = TextImageRelation.ImageBeforeText
        btn231.UseVisualStyleBackColor = True
        ' 
        ' btn191
        ' 
        btn191.ImageAlign = ContentAlignment.MiddleRight
        btn191.Location = New Point(188, 124)
        btn191.Name = "btn191"
        btn191.Size = New Size(40, 24)
        btn191.TabIndex = 90
        btn191.Text = "191"
        btn191.TextImageRelation = TextImageRelation.ImageBeforeText
        btn191.UseVisualStyleBackColor = True
        ' 
        ' btn173
        ' 
        btn173.ImageAlign = ContentAlignment.MiddleRight
        btn173.Location = New Point(142, 124)
        btn173.Name = "btn173"
        btn173.Size = New Size(40, 24)
        btn173.TabIndex = 89
        btn173.Text = "173"
        btn173.TextImageRelation = TextImageRelation.ImageBeforeText
        btn173.UseVisualStyleBackColor = True
        ' 
        ' btn145
        ' 
        btn145.ImageAlign = ContentAlignment.MiddleRight
        btn145.Location = New Point(96, 124)
        btn145.Name = "btn145"
        btn145.Size = New Size(40, 24)
        btn145.TabIndex = 88
        btn145.Text = "145"
        btn145.TextImageRelation = TextImageRelation.ImageBeforeText
        btn145.UseVisualStyleBackColor = True
        ' 
        ' btn50
        ' 
        btn50.ImageAlign = ContentAlignment.MiddleRight
        btn50.Location = New Point(4, 124)
        btn50.Name = "btn50"
        btn50.Size = New Size(40, 24)
        btn50.TabIndex = 87
        btn50.Text = "50"
        btn50.TextImageRelation = TextImageRelation.ImageBeforeText
        btn50.UseVisualStyleBackColor = True
        ' 
        ' btn82
        ' 
        btn82.ImageAlign = ContentAlignment.MiddleRight
        btn82.Location = New Point(50, 124)
        btn82.Name = "btn82"
        btn82.Size = New Size(40, 24)
        btn82.TabIndex = 86
        btn82.Text = "82"
        btn82.TextImageRelation = TextImageRelation.ImageBeforeText
        btn82.UseVisualStyleBackColor = True
        ' 
        ' uIconEquip
        ' 
        AutoScaleDimensions = New SizeF(7F, 12F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(btn232)
        Controls.Add(btn231)
        Controls.Add(btn191)
        Controls.Add(btn173)
        Controls.Add(btn145)
        Controls.Add(btn50)
        Controls.Add(btn82)
        Controls.Add(btn168)
        Controls.Add(btn167)
        Controls.Add(btn224)
        Controls.Add(btn190)
        Controls.Add(btn175)
        Controls.Add(btn174)
        Controls.Add(btn187)
        Controls.Add(btn132)
        Controls.Add(btn150)
        Controls.Add(btn220)
        Controls.Add(btn202)
        Controls.Add(btn201)
        Controls.Add(btn200)
        Controls.Add(btn172)
        Controls.Add(btn199)
        Controls.Add(btn198)
        Controls.Add(btn157)
        Controls.Add(btn156)
        Controls.Add(btn155)
        Margin = New Padding(0)
        Name = "uIconEquip"
        Padding = New Padding(1)
        Size = New Size(238, 186)
        ResumeLayout(False)
    End Sub

    Friend WithEvents imgList As ImageList
    Friend WithEvents btn155 As Button
    Friend WithEvents btn156 As Button
    Friend WithEvents btn157 As Button
    Friend WithEvents btn198 As Button
    Friend WithEvents btn199 As Button
    Friend WithEvents btn172 As Button
    Friend WithEvents btn200 As Button
    Friend WithEvents btn201 As Button
    Friend WithEvents tt As ToolTip
    Friend WithEvents btn202 As Button
    Friend WithEvents btn220 As Button
    Friend WithEvents btn150 As Button
    Friend WithEvents btn132 As Button
    Friend WithEvents btn187 As Button
    Friend WithEvents btn175 As Button
    Friend WithEvents btn174 As Button
    Friend WithEvents btn190 As Button
    Friend WithEvents btn224 As Button
    Friend WithEvents btn167 As Button
    Friend WithEvents btn168 As Button
    Friend WithEvents btn232 As Button
    Friend WithEvents btn231 As Button
    Friend WithEvents btn191 As Button
    Friend WithEvents btn173 As Button
    Friend WithEvents btn145 As Button
    Friend WithEvents btn50 As Button
    Friend WithEvents btn82 As Button

End Class
