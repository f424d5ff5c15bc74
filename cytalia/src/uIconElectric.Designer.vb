<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uIconElectric
    Inherits System.Windows.Forms.UserControl

    'UserControl은 구성 요소 목록을 정리합니다.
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
        Me.components = New System.ComponentModel.Container()
        Me.btn215 = New System.Windows.Forms.Button()
        Me.btn179 = New System.Windows.Forms.Button()
        Me.btn178 = New System.Windows.Forms.Button()
        Me.btn177 = New System.Windows.Forms.Button()
        Me.btn176 = New System.Windows.Forms.Button()
        Me.btn161 = New System.Windows.Forms.Button()
        Me.btn160 = New System.Windows.Forms.Button()
        Me.btn159 = New System.Windows.Forms.Button()
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.btn155 = New System.Windows.Forms.Button()
        Me.btn156 = New System.Windows.Forms.Button()
        Me.btn157 = New System.Windows.Forms.Button()
        Me.btn165 = New System.Windows.Forms.Button()
        Me.btn172 = New System.Windows.Forms.Button()
        Me.btn174 = New System.Windows.Forms.Button()
        Me.btn175 = New System.Windows.Forms.Button()
        Me.btn220 = New System.Windows.Forms.Button()
        Me.tt = New System.Windows.Forms.ToolTip(Me.components)
        Me.btn217 = New System.Windows.Forms.Button()
        Me.btn196 = New System.Windows.Forms.Button()
        Me.btn195 = New System.Windows.Forms.Button()
        Me.btn132 = New System.Windows.Forms.Button()
        Me.btn133 = New System.Windows.Forms.Button()
        Me.btn187 = New System.Windows.Forms.Button()
        Me.btn224 = New System.Windows.Forms.Button()
        Me.btn233 = New System.Windows.Forms.Button()
        Me.btn232 = New System.Windows.Forms.Button()
        Me.btn231 = New System.Windows.Forms.Button()
        Me.btn173 = New System.Windows.Forms.Button()
        Me.btn145 = New System.Windows.Forms.Button()
        Me.btn82 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btn215
        '
        Me.btn215.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn215.Location = New System.Drawing.Point(142, 4)
        Me.btn215.Name = "btn215"
        Me.btn215.Size = New System.Drawing.Size(40, 40)
        Me.btn215.TabIndex = 44
        Me.btn215.Text = "호/원"
        Me.btn215.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn215.UseVisualStyleBackColor = True
        '
        'btn179
        '
        Me.btn179.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn179.Location = New System.Drawing.Point(96, 50)
        Me.btn179.Name = "btn179"
        Me.btn179.Size = New System.Drawing.Size(40, 40)
        Me.btn179.TabIndex = 43
        Me.btn179.Text = "U 우"
        Me.btn179.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn179.UseVisualStyleBackColor = True
        '
        'btn178
        '
        Me.btn178.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn178.Location = New System.Drawing.Point(50, 50)
        Me.btn178.Name = "btn178"
        Me.btn178.Size = New System.Drawing.Size(40, 40)
        Me.btn178.TabIndex = 42
        Me.btn178.Text = "U 좌"
        Me.btn178.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn178.UseVisualStyleBackColor = True
        '
        'btn177
        '
        Me.btn177.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn177.Location = New System.Drawing.Point(70, 96)
        Me.btn177.Name = "btn177"
        Me.btn177.Size = New System.Drawing.Size(40, 40)
        Me.btn177.TabIndex = 41
        Me.btn177.Text = "U 하"
        Me.btn177.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn177.UseVisualStyleBackColor = True
        '
        'btn176
        '
        Me.btn176.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn176.Location = New System.Drawing.Point(70, 4)
        Me.btn176.Name = "btn176"
        Me.btn176.Size = New System.Drawing.Size(40, 40)
        Me.btn176.TabIndex = 40
        Me.btn176.Text = "U 상"
        Me.btn176.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn176.UseVisualStyleBackColor = True
        '
        'btn161
        '
        Me.btn161.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn161.Location = New System.Drawing.Point(4, 96)
        Me.btn161.Name = "btn161"
        Me.btn161.Size = New System.Drawing.Size(40, 40)
        Me.btn161.TabIndex = 39
        Me.btn161.Text = "Y 우선"
        Me.btn161.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn161.UseVisualStyleBackColor = True
        '
        'btn160
        '
        Me.btn160.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn160.Location = New System.Drawing.Point(4, 50)
        Me.btn160.Name = "btn160"
        Me.btn160.Size = New System.Drawing.Size(40, 40)
        Me.btn160.TabIndex = 38
        Me.btn160.Text = "X 우선"
        Me.btn160.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn160.UseVisualStyleBackColor = True
        '
        'btn159
        '
        Me.btn159.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn159.Location = New System.Drawing.Point(4, 4)
        Me.btn159.Name = "btn159"
        Me.btn159.Size = New System.Drawing.Size(40, 40)
        Me.btn159.TabIndex = 37
        Me.btn159.Text = "직선"
        Me.btn159.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn159.UseVisualStyleBackColor = True
        '
        'imgList
        '
        Me.imgList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgList.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        '
        'btn155
        '
        Me.btn155.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn155.Location = New System.Drawing.Point(4, 142)
        Me.btn155.Name = "btn155"
        Me.btn155.Size = New System.Drawing.Size(40, 24)
        Me.btn155.TabIndex = 45
        Me.btn155.Text = "155"
        Me.btn155.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.tt.SetToolTip(Me.btn155, "11")
        Me.btn155.UseVisualStyleBackColor = True
        '
        'btn156
        '
        Me.btn156.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn156.Location = New System.Drawing.Point(50, 142)
        Me.btn156.Name = "btn156"
        Me.btn156.Size = New System.Drawing.Size(40, 24)
        Me.btn156.TabIndex = 46
        Me.btn156.Text = "156"
        Me.btn156.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn156.UseVisualStyleBackColor = True
        '
        'btn157
        '
        Me.btn157.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn157.Location = New System.Drawing.Point(96, 142)
        Me.btn157.Name = "btn157"
        Me.btn157.Size = New System.Drawing.Size(40, 24)
        Me.btn157.TabIndex = 47
        Me.btn157.Text = "157"
        Me.btn157.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn157.UseVisualStyleBackColor = True
        '
        'btn165
        '
        Me.btn165.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn165.Location = New System.Drawing.Point(4, 172)
        Me.btn165.Name = "btn165"
        Me.btn165.Size = New System.Drawing.Size(40, 24)
        Me.btn165.TabIndex = 48
        Me.btn165.Text = "165"
        Me.btn165.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn165.UseVisualStyleBackColor = True
        '
        'btn172
        '
        Me.btn172.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn172.Location = New System.Drawing.Point(50, 172)
        Me.btn172.Name = "btn172"
        Me.btn172.Size = New System.Drawing.Size(40, 24)
        Me.btn172.TabIndex = 49
        Me.btn172.Text = "172"
        Me.btn172.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn172.UseVisualStyleBackColor = True
        '
        'btn174
        '
        Me.btn174.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn174.Location = New System.Drawing.Point(96, 172)
        Me.btn174.Name = "btn174"
        Me.btn174.Size = New System.Drawing.Size(40, 24)
        Me.btn174.TabIndex = 50
        Me.btn174.Text = "174"
        Me.btn174.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn174.UseVisualStyleBackColor = True
        '
        'btn175
        '
        Me.btn175.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn175.Location = New System.Drawing.Point(142, 172)
        Me.btn175.Name = "btn175"
        Me.btn175.Size = New System.Drawing.Size(40, 24)
        Me.btn175.TabIndex = 51
        Me.btn175.Text = "175"
        Me.btn175.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn175.UseVisualStyleBackColor = True
        '
        'btn220
        '
        Me.btn220.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn220.Location = New System.Drawing.Point(188, 202)
        Me.btn220.Name = "btn220"
        Me.btn220.Size = New System.Drawing.Size(40, 24)
        Me.btn220.TabIndex = 52
        Me.btn220.Text = "220"
        Me.btn220.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn220.UseVisualStyleBackColor = True
        '
        'btn217
        '
        Me.btn217.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn217.Location = New System.Drawing.Point(142, 202)
        Me.btn217.Name = "btn217"
        Me.btn217.Size = New System.Drawing.Size(40, 24)
        Me.btn217.TabIndex = 53
        Me.btn217.Text = "217"
        Me.btn217.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn217.UseVisualStyleBackColor = True
        '
        'btn196
        '
        Me.btn196.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn196.Location = New System.Drawing.Point(4, 202)
        Me.btn196.Name = "btn196"
        Me.btn196.Size = New System.Drawing.Size(40, 24)
        Me.btn196.TabIndex = 58
        Me.btn196.Text = "196"
        Me.btn196.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn196.UseVisualStyleBackColor = True
        '
        'btn195
        '
        Me.btn195.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn195.Location = New System.Drawing.Point(50, 202)
        Me.btn195.Name = "btn195"
        Me.btn195.Size = New System.Drawing.Size(40, 24)
        Me.btn195.TabIndex = 59
        Me.btn195.Text = "195"
        Me.btn195.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn195.UseVisualStyleBackColor = True
        '
        'btn132
        '
        Me.btn132.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn132.Location = New System.Drawing.Point(4, 232)
        Me.btn132.Name = "btn132"
        Me.btn132.Size = New System.Drawing.Size(40, 24)
        Me.btn132.TabIndex = 61
        Me.btn132.Text = "132"
        Me.btn132.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn132.UseVisualStyleBackColor = True
        '
        'btn133
        '
        Me.btn133.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn133.Location = New System.Drawing.Point(50, 232)
        Me.btn133.Name = "btn133"
        Me.btn133.Size = New System.Drawing.Size(40, 24)
        Me.btn133.TabIndex = 60
        Me.btn133.Text = "133"
        Me.btn133.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn133.UseVisualStyleBackColor = True
        '
        'btn187
        '
        Me.btn187.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn187.Location = New System.Drawing.Point(96, 232)
        Me.btn187.Name = "btn187"
        Me.btn187.Size = New System.Drawing.Size(40, 24)
        Me.btn187.TabIndex = 62
        Me.btn187.Text = "187"
        Me.btn187.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn187.UseVisualStyleBackColor = True
        '
        'btn224
        '
        Me.btn224.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn224.Location = New System.Drawing.Point(188, 172)
        Me.btn224.Name = "btn224"
        Me.btn224.Size = New System.Drawing.Size(40, 24)
        Me.btn224.TabIndex = 63
        Me.btn224.Text = "224"
        Me.btn224.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn224.UseVisualStyleBackColor = True
        '
        'btn233
        '
        Me.btn233.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn233.Location = New System.Drawing.Point(96, 202)
        Me.btn233.Name = "btn233"
        Me.btn233.Size = New System.Drawing.Size(40, 24)
        Me.btn233.TabIndex = 64
        Me.btn233.Text = "233"
        Me.btn233.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn233.UseVisualStyleBackColor = True
        '
        'btn232
        '
        Me.btn232.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn232.Location = New System.Drawing.Point(188, 262)
        Me.btn232.Name = "btn232"
        Me.btn232.Size = New System.Drawing.Size(40, 24)
        Me.btn232.TabIndex = 86
        Me.btn232.Text = "232"
        Me.btn232.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn232.UseVisualStyleBackColor = True
        '
        'btn231
        '
        Me.btn231.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn231.Location = New System.Drawing.Point(142, 262)
        Me.btn231.Name = "btn231"
        Me.btn231.Size = New System.Drawing.Size(40, 24)
        Me.btn231.TabIndex = 85
        Me.btn231.Text = "231"
        Me.btn231.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn231.UseVisualStyleBackColor = True
        '
        'btn173
        '
        Me.btn173.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn173.Location = New System.Drawing.Point(96, 262)
        Me.btn173.Name = "btn173"
        Me.btn173.Size = New System.Drawing.Size(40, 24)
        Me.btn173.TabIndex = 83
        Me.btn173.Text = "173"
        Me.btn173.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn173.UseVisualStyleBackColor = True
        '
        'btn145
        '
        Me.btn145.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn145.Location = New System.Drawing.Point(50, 262)
        Me.btn145.Name = "btn145"
        Me.btn145.Size = New System.Drawing.Size(40, 24)
        Me.btn145.TabIndex = 82
        Me.btn145.Text = "145"
        Me.btn145.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn145.UseVisualStyleBackColor = True
        '
        'btn82
        '
        Me.btn82.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn82.Location = New System.Drawing.Point(4, 262)
        Me.btn82.Name = "btn82"
        Me.btn82.Size = New System.Drawing.Size(40, 24)
        Me.btn82.TabIndex = 81
        Me.btn82.Text = "82"
        Me.btn82.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn82.UseVisualStyleBackColor = True
        '
        'uIconElectric
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btn232)
        Me.Controls.Add(Me.btn231)
        Me.Controls.Add(Me.btn173)
        Me.Controls.Add(Me.btn145)
        Me.Controls.Add(Me.btn82)
        Me.Controls.Add(Me.btn233)
        Me.Controls.Add(Me.btn224)
        Me.Controls.Add(Me.btn187)
        Me.Controls.Add(Me.btn217)
        Me.Controls.Add(Me.btn132)
        Me.Controls.Add(Me.btn133)
        Me.Controls.Add(Me.btn220)
        Me.Controls.Add(Me.btn175)
        Me.Controls.Add(Me.btn195)
        Me.Controls.Add(Me.btn174)
        Me.Controls.Add(Me.btn196)
        Me.Controls.Add(Me.btn172)
        Me.Controls.Add(Me.btn165)
        Me.Controls.Add(Me.btn157)
        Me.Controls.Add(Me.btn156)
        Me.Controls.Add(Me.btn155)
        Me.Controls.Add(Me.btn215)
        Me.Controls.Add(Me.btn179)
        Me.Controls.Add(Me.btn178)
        Me.Controls.Add(Me.btn177)
        Me.Controls.Add(Me.btn176)
        Me.Controls.Add(Me.btn161)
        Me.Controls.Add(Me.btn160)
        Me.Controls.Add(Me.btn159)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "uIconElectric"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.Size = New System.Drawing.Size(238, 298)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btn215 As System.Windows.Forms.Button
    Friend WithEvents btn179 As System.Windows.Forms.Button
    Friend WithEvents btn178 As System.Windows.Forms.Button
    Friend WithEvents btn177 As System.Windows.Forms.Button
    Friend WithEvents btn176 As System.Windows.Forms.Button
    Friend WithEvents btn161 As System.Windows.Forms.Button
    Friend WithEvents btn160 As System.Windows.Forms.Button
    Friend WithEvents btn159 As System.Windows.Forms.Button
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents btn155 As System.Windows.Forms.Button
    Friend WithEvents btn156 As System.Windows.Forms.Button
    Friend WithEvents btn157 As System.Windows.Forms.Button
    Friend WithEvents btn165 As System.Windows.Forms.Button
    Friend WithEvents btn172 As System.Windows.Forms.Button
    Friend WithEvents btn174 As System.Windows.Forms.Button
    Friend WithEvents btn175 As System.Windows.Forms.Button
    Friend WithEvents btn220 As System.Windows.Forms.Button
    Friend WithEvents tt As System.Windows.Forms.ToolTip
    Friend WithEvents btn217 As System.Windows.Forms.Button
    Friend WithEvents btn196 As System.Windows.Forms.Button
    Friend WithEvents btn195 As System.Windows.Forms.Button
    Friend WithEvents btn132 As System.Windows.Forms.Button
    Friend WithEvents btn133 As System.Windows.Forms.Button
    Friend WithEvents btn187 As System.Windows.Forms.Button
    Friend WithEvents btn224 As System.Windows.Forms.Button
    Friend WithEvents btn233 As System.Windows.Forms.Button
    Friend WithEvents btn232 As System.Windows.Forms.Button
    Friend WithEvents btn231 As System.Windows.Forms.Button
    Friend WithEvents btn173 As System.Windows.Forms.Button
    Friend WithEvents btn145 As System.Windows.Forms.Button
    Friend WithEvents btn82 As System.Windows.Forms.Button

End Class
