<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class uIconSet
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.btnQac = New System.Windows.Forms.Button()
        Me.btnQad = New System.Windows.Forms.Button()
        Me.btnQae = New System.Windows.Forms.Button()
        Me.btn153 = New System.Windows.Forms.Button()
        Me.btn154 = New System.Windows.Forms.Button()
        Me.tt = New System.Windows.Forms.ToolTip(Me.components)
        Me.btn152 = New System.Windows.Forms.Button()
        Me.btn92 = New System.Windows.Forms.Button()
        Me.btn70 = New System.Windows.Forms.Button()
        Me.btn104 = New System.Windows.Forms.Button()
        Me.btn91 = New System.Windows.Forms.Button()
        Me.btn87 = New System.Windows.Forms.Button()
        Me.btn226 = New System.Windows.Forms.Button()
        Me.btn227 = New System.Windows.Forms.Button()
        Me.btn192 = New System.Windows.Forms.Button()
        Me.btn191 = New System.Windows.Forms.Button()
        Me.btn173 = New System.Windows.Forms.Button()
        Me.btn157 = New System.Windows.Forms.Button()
        Me.btn228 = New System.Windows.Forms.Button()
        Me.btn229 = New System.Windows.Forms.Button()
        Me.btn230 = New System.Windows.Forms.Button()
        Me.btn231 = New System.Windows.Forms.Button()
        Me.btn232 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'imgList
        '
        Me.imgList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgList.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        '
        'btnQac
        '
        Me.btnQac.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnQac.Location = New System.Drawing.Point(4, 4)
        Me.btnQac.Name = "btnQac"
        Me.btnQac.Size = New System.Drawing.Size(40, 24)
        Me.btnQac.TabIndex = 45
        Me.btnQac.Text = "QAC"
        Me.btnQac.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.tt.SetToolTip(Me.btnQac, "11")
        Me.btnQac.UseVisualStyleBackColor = True
        '
        'btnQad
        '
        Me.btnQad.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnQad.Location = New System.Drawing.Point(50, 4)
        Me.btnQad.Name = "btnQad"
        Me.btnQad.Size = New System.Drawing.Size(40, 24)
        Me.btnQad.TabIndex = 46
        Me.btnQad.Text = "QAD"
        Me.btnQad.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnQad.UseVisualStyleBackColor = True
        '
        'btnQae
        '
        Me.btnQae.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnQae.Location = New System.Drawing.Point(96, 4)
        Me.btnQae.Name = "btnQae"
        Me.btnQae.Size = New System.Drawing.Size(40, 24)
        Me.btnQae.TabIndex = 47
        Me.btnQae.Text = "QAE"
        Me.btnQae.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnQae.UseVisualStyleBackColor = True
        '
        'btn153
        '
        Me.btn153.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn153.Location = New System.Drawing.Point(4, 34)
        Me.btn153.Name = "btn153"
        Me.btn153.Size = New System.Drawing.Size(40, 24)
        Me.btn153.TabIndex = 48
        Me.btn153.Text = "153"
        Me.btn153.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn153.UseVisualStyleBackColor = True
        '
        'btn154
        '
        Me.btn154.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn154.Location = New System.Drawing.Point(50, 34)
        Me.btn154.Name = "btn154"
        Me.btn154.Size = New System.Drawing.Size(40, 24)
        Me.btn154.TabIndex = 49
        Me.btn154.Text = "154"
        Me.btn154.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn154.UseVisualStyleBackColor = True
        '
        'btn152
        '
        Me.btn152.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn152.Location = New System.Drawing.Point(96, 34)
        Me.btn152.Name = "btn152"
        Me.btn152.Size = New System.Drawing.Size(40, 24)
        Me.btn152.TabIndex = 66
        Me.btn152.Text = "152"
        Me.btn152.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn152.UseVisualStyleBackColor = True
        '
        'btn92
        '
        Me.btn92.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn92.Location = New System.Drawing.Point(142, 94)
        Me.btn92.Name = "btn92"
        Me.btn92.Size = New System.Drawing.Size(40, 24)
        Me.btn92.TabIndex = 69
        Me.btn92.Text = "92"
        Me.btn92.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn92.UseVisualStyleBackColor = True
        '
        'btn70
        '
        Me.btn70.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn70.Location = New System.Drawing.Point(4, 64)
        Me.btn70.Name = "btn70"
        Me.btn70.Size = New System.Drawing.Size(40, 24)
        Me.btn70.TabIndex = 67
        Me.btn70.Text = "70"
        Me.btn70.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn70.UseVisualStyleBackColor = True
        '
        'btn104
        '
        Me.btn104.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn104.Location = New System.Drawing.Point(96, 94)
        Me.btn104.Name = "btn104"
        Me.btn104.Size = New System.Drawing.Size(40, 24)
        Me.btn104.TabIndex = 72
        Me.btn104.Text = "104"
        Me.btn104.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn104.UseVisualStyleBackColor = True
        '
        'btn91
        '
        Me.btn91.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn91.Location = New System.Drawing.Point(50, 94)
        Me.btn91.Name = "btn91"
        Me.btn91.Size = New System.Drawing.Size(40, 24)
        Me.btn91.TabIndex = 71
        Me.btn91.Text = "91"
        Me.btn91.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn91.UseVisualStyleBackColor = True
        '
        'btn87
        '
        Me.btn87.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn87.Location = New System.Drawing.Point(4, 94)
        Me.btn87.Name = "btn87"
        Me.btn87.Size = New System.Drawing.Size(40, 24)
        Me.btn87.TabIndex = 70
        Me.btn87.Text = "87"
        Me.btn87.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn87.UseVisualStyleBackColor = True
        '
        'btn226
        '
        Me.btn226.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn226.Location = New System.Drawing.Point(50, 64)
        Me.btn226.Name = "btn226"
        Me.btn226.Size = New System.Drawing.Size(40, 24)
        Me.btn226.TabIndex = 68
        Me.btn226.Text = "226"
        Me.btn226.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn226.UseVisualStyleBackColor = True
        '
        'btn227
        '
        Me.btn227.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn227.Location = New System.Drawing.Point(96, 64)
        Me.btn227.Name = "btn227"
        Me.btn227.Size = New System.Drawing.Size(40, 24)
        Me.btn227.TabIndex = 73
        Me.btn227.Text = "227"
        Me.btn227.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn227.UseVisualStyleBackColor = True
        '
        'btn192
        '
        Me.btn192.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn192.Location = New System.Drawing.Point(96, 124)
        Me.btn192.Name = "btn192"
        Me.btn192.Size = New System.Drawing.Size(40, 24)
        Me.btn192.TabIndex = 76
        Me.btn192.Text = "192"
        Me.btn192.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn192.UseVisualStyleBackColor = True
        '
        'btn191
        '
        Me.btn191.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn191.Location = New System.Drawing.Point(50, 124)
        Me.btn191.Name = "btn191"
        Me.btn191.Size = New System.Drawing.Size(40, 24)
        Me.btn191.TabIndex = 75
        Me.btn191.Text = "191"
        Me.btn191.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn191.UseVisualStyleBackColor = True
        '
        'btn173
        '
        Me.btn173.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn173.Location = New System.Drawing.Point(4, 124)
        Me.btn173.Name = "btn173"
        Me.btn173.Size = New System.Drawing.Size(40, 24)
        Me.btn173.TabIndex = 74
        Me.btn173.Text = "173"
        Me.btn173.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn173.UseVisualStyleBackColor = True
        '
        'btn157
        '
        Me.btn157.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn157.Location = New System.Drawing.Point(142, 124)
        Me.btn157.Name = "btn157"
        Me.btn157.Size = New System.Drawing.Size(40, 24)
        Me.btn157.TabIndex = 77
        Me.btn157.Text = "157"
        Me.btn157.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn157.UseVisualStyleBackColor = True
        '
        'btn228
        '
        Me.btn228.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn228.Location = New System.Drawing.Point(4, 154)
        Me.btn228.Name = "btn228"
        Me.btn228.Size = New System.Drawing.Size(40, 24)
        Me.btn228.TabIndex = 78
        Me.btn228.Text = "228"
        Me.btn228.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn228.UseVisualStyleBackColor = True
        '
        'btn229
        '
        Me.btn229.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn229.Location = New System.Drawing.Point(50, 154)
        Me.btn229.Name = "btn229"
        Me.btn229.Size = New System.Drawing.Size(40, 24)
        Me.btn229.TabIndex = 79
        Me.btn229.Text = "229"
        Me.btn229.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn229.UseVisualStyleBackColor = True
        '
        'btn230
        '
        Me.btn230.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn230.Location = New System.Drawing.Point(96, 154)
        Me.btn230.Name = "btn230"
        Me.btn230.Size = New System.Drawing.Size(40, 24)
        Me.btn230.TabIndex = 80
        Me.btn230.Text = "230"
        Me.btn230.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn230.UseVisualStyleBackColor = True
        '
        'btn231
        '
        Me.btn231.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn231.Location = New System.Drawing.Point(4, 184)
        Me.btn231.Name = "btn231"
        Me.btn231.Size = New System.Drawing.Size(40, 24)
        Me.btn231.TabIndex = 81
        Me.btn231.Text = "231"
        Me.btn231.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn231.UseVisualStyleBackColor = True
        '
        'btn232
        '
        Me.btn232.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn232.Location = New System.Drawing.Point(50, 184)
        Me.btn232.Name = "btn232"
        Me.btn232.Size = New System.Drawing.Size(40, 24)
        Me.btn232.TabIndex = 82
        Me.btn232.Text = "232"
        Me.btn232.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn232.UseVisualStyleBackColor = True
        '
        'uIconSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btn232)
        Me.Controls.Add(Me.btn231)
        Me.Controls.Add(Me.btn230)
        Me.Controls.Add(Me.btn229)
        Me.Controls.Add(Me.btn228)
        Me.Controls.Add(Me.btn157)
        Me.Controls.Add(Me.btn192)
        Me.Controls.Add(Me.btn191)
        Me.Controls.Add(Me.btn173)
        Me.Controls.Add(Me.btn227)
        Me.Controls.Add(Me.btn104)
        Me.Controls.Add(Me.btn91)
        Me.Controls.Add(Me.btn87)
        Me.Controls.Add(Me.btn92)
        Me.Controls.Add(Me.btn226)
        Me.Controls.Add(Me.btn70)
        Me.Controls.Add(Me.btn152)
        Me.Controls.Add(Me.btn154)
        Me.Controls.Add(Me.btn153)
        Me.Controls.Add(Me.btnQae)
        Me.Controls.Add(Me.btnQad)
        Me.Controls.Add(Me.btnQac)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "uIconSet"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.Size = New System.Drawing.Size(197, 241)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents btnQac As System.Windows.Forms.Button
    Friend WithEvents btnQad As System.Windows.Forms.Button
    Friend WithEvents btnQae As System.Windows.Forms.Button
    Friend WithEvents btn153 As System.Windows.Forms.Button
    Friend WithEvents btn154 As System.Windows.Forms.Button
    Friend WithEvents tt As System.Windows.Forms.ToolTip
    Friend WithEvents btn152 As System.Windows.Forms.Button
    Friend WithEvents btn92 As System.Windows.Forms.Button
    Friend WithEvents btn70 As System.Windows.Forms.Button
    Friend WithEvents btn104 As System.Windows.Forms.Button
    Friend WithEvents btn91 As System.Windows.Forms.Button
    Friend WithEvents btn87 As System.Windows.Forms.Button
    Friend WithEvents btn226 As System.Windows.Forms.Button
    Friend WithEvents btn227 As System.Windows.Forms.Button
    Friend WithEvents btn192 As System.Windows.Forms.Button
    Friend WithEvents btn191 As System.Windows.Forms.Button
    Friend WithEvents btn173 As System.Windows.Forms.Button
    Friend WithEvents btn157 As System.Windows.Forms.Button
    Friend WithEvents btn228 As System.Windows.Forms.Button
    Friend WithEvents btn229 As System.Windows.Forms.Button
    Friend WithEvents btn230 As System.Windows.Forms.Button
    Friend WithEvents btn231 As System.Windows.Forms.Button
    Friend WithEvents btn232 As System.Windows.Forms.Button
End Class
