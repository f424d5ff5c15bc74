<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class uIconSprinkler
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.btn155 = New System.Windows.Forms.Button()
        Me.btn156 = New System.Windows.Forms.Button()
        Me.btn157 = New System.Windows.Forms.Button()
        Me.btn214 = New System.Windows.Forms.Button()
        Me.btn215 = New System.Windows.Forms.Button()
        Me.btn200 = New System.Windows.Forms.Button()
        Me.btn199 = New System.Windows.Forms.Button()
        Me.tt = New System.Windows.Forms.ToolTip(Me.components)
        Me.btn187 = New System.Windows.Forms.Button()
        Me.btn220 = New System.Windows.Forms.Button()
        Me.btn198 = New System.Windows.Forms.Button()
        Me.btn211 = New System.Windows.Forms.Button()
        Me.btn132 = New System.Windows.Forms.Button()
        Me.btn175 = New System.Windows.Forms.Button()
        Me.btn174 = New System.Windows.Forms.Button()
        Me.btn224 = New System.Windows.Forms.Button()
        Me.btn190 = New System.Windows.Forms.Button()
        Me.btn167 = New System.Windows.Forms.Button()
        Me.btn82 = New System.Windows.Forms.Button()
        Me.btn50 = New System.Windows.Forms.Button()
        Me.btn232 = New System.Windows.Forms.Button()
        Me.btn231 = New System.Windows.Forms.Button()
        Me.btn191 = New System.Windows.Forms.Button()
        Me.btn173 = New System.Windows.Forms.Button()
        Me.btn145 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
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
        Me.btn155.Location = New System.Drawing.Point(4, 4)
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
        Me.btn156.Location = New System.Drawing.Point(50, 4)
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
        Me.btn157.Location = New System.Drawing.Point(96, 4)
        Me.btn157.Name = "btn157"
        Me.btn157.Size = New System.Drawing.Size(40, 24)
        Me.btn157.TabIndex = 47
        Me.btn157.Text = "157"
        Me.btn157.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn157.UseVisualStyleBackColor = True
        '
        'btn214
        '
        Me.btn214.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn214.Location = New System.Drawing.Point(50, 34)
        Me.btn214.Name = "btn214"
        Me.btn214.Size = New System.Drawing.Size(40, 24)
        Me.btn214.TabIndex = 48
        Me.btn214.Text = "214"
        Me.btn214.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn214.UseVisualStyleBackColor = True
        '
        'btn215
        '
        Me.btn215.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn215.Location = New System.Drawing.Point(4, 34)
        Me.btn215.Name = "btn215"
        Me.btn215.Size = New System.Drawing.Size(40, 24)
        Me.btn215.TabIndex = 49
        Me.btn215.Text = "215"
        Me.btn215.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn215.UseVisualStyleBackColor = True
        '
        'btn200
        '
        Me.btn200.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn200.Location = New System.Drawing.Point(96, 64)
        Me.btn200.Name = "btn200"
        Me.btn200.Size = New System.Drawing.Size(40, 24)
        Me.btn200.TabIndex = 51
        Me.btn200.Text = "200"
        Me.btn200.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn200.UseVisualStyleBackColor = True
        '
        'btn199
        '
        Me.btn199.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn199.Location = New System.Drawing.Point(50, 64)
        Me.btn199.Name = "btn199"
        Me.btn199.Size = New System.Drawing.Size(40, 24)
        Me.btn199.TabIndex = 52
        Me.btn199.Text = "199"
        Me.btn199.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn199.UseVisualStyleBackColor = True
        '
        'btn187
        '
        Me.btn187.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn187.Location = New System.Drawing.Point(96, 94)
        Me.btn187.Name = "btn187"
        Me.btn187.Size = New System.Drawing.Size(40, 24)
        Me.btn187.TabIndex = 61
        Me.btn187.Text = "187"
        Me.btn187.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.tt.SetToolTip(Me.btn187, "11")
        Me.btn187.UseVisualStyleBackColor = True
        '
        'btn220
        '
        Me.btn220.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn220.Location = New System.Drawing.Point(142, 64)
        Me.btn220.Name = "btn220"
        Me.btn220.Size = New System.Drawing.Size(40, 24)
        Me.btn220.TabIndex = 57
        Me.btn220.Text = "220"
        Me.btn220.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn220.UseVisualStyleBackColor = True
        '
        'btn198
        '
        Me.btn198.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn198.Location = New System.Drawing.Point(4, 64)
        Me.btn198.Name = "btn198"
        Me.btn198.Size = New System.Drawing.Size(40, 24)
        Me.btn198.TabIndex = 58
        Me.btn198.Text = "198"
        Me.btn198.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn198.UseVisualStyleBackColor = True
        '
        'btn211
        '
        Me.btn211.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn211.Location = New System.Drawing.Point(50, 94)
        Me.btn211.Name = "btn211"
        Me.btn211.Size = New System.Drawing.Size(40, 24)
        Me.btn211.TabIndex = 59
        Me.btn211.Text = "211"
        Me.btn211.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn211.UseVisualStyleBackColor = True
        '
        'btn132
        '
        Me.btn132.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn132.Location = New System.Drawing.Point(4, 94)
        Me.btn132.Name = "btn132"
        Me.btn132.Size = New System.Drawing.Size(40, 24)
        Me.btn132.TabIndex = 60
        Me.btn132.Text = "132"
        Me.btn132.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn132.UseVisualStyleBackColor = True
        '
        'btn175
        '
        Me.btn175.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn175.Location = New System.Drawing.Point(142, 34)
        Me.btn175.Name = "btn175"
        Me.btn175.Size = New System.Drawing.Size(40, 24)
        Me.btn175.TabIndex = 73
        Me.btn175.Text = "175"
        Me.btn175.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn175.UseVisualStyleBackColor = True
        '
        'btn174
        '
        Me.btn174.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn174.Location = New System.Drawing.Point(96, 34)
        Me.btn174.Name = "btn174"
        Me.btn174.Size = New System.Drawing.Size(40, 24)
        Me.btn174.TabIndex = 72
        Me.btn174.Text = "174"
        Me.btn174.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn174.UseVisualStyleBackColor = True
        '
        'btn224
        '
        Me.btn224.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn224.Location = New System.Drawing.Point(142, 4)
        Me.btn224.Name = "btn224"
        Me.btn224.Size = New System.Drawing.Size(40, 24)
        Me.btn224.TabIndex = 74
        Me.btn224.Text = "224"
        Me.btn224.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn224.UseVisualStyleBackColor = True
        '
        'btn190
        '
        Me.btn190.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn190.Location = New System.Drawing.Point(142, 94)
        Me.btn190.Name = "btn190"
        Me.btn190.Size = New System.Drawing.Size(40, 24)
        Me.btn190.TabIndex = 75
        Me.btn190.Text = "190"
        Me.btn190.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn190.UseVisualStyleBackColor = True
        '
        'btn167
        '
        Me.btn167.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn167.Location = New System.Drawing.Point(4, 124)
        Me.btn167.Name = "btn167"
        Me.btn167.Size = New System.Drawing.Size(40, 24)
        Me.btn167.TabIndex = 76
        Me.btn167.Text = "167"
        Me.btn167.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn167.UseVisualStyleBackColor = True
        '
        'btn82
        '
        Me.btn82.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn82.Location = New System.Drawing.Point(96, 124)
        Me.btn82.Name = "btn82"
        Me.btn82.Size = New System.Drawing.Size(40, 24)
        Me.btn82.TabIndex = 77
        Me.btn82.Text = "82"
        Me.btn82.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn82.UseVisualStyleBackColor = True
        '
        'btn50
        '
        Me.btn50.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn50.Location = New System.Drawing.Point(50, 124)
        Me.btn50.Name = "btn50"
        Me.btn50.Size = New System.Drawing.Size(40, 24)
        Me.btn50.TabIndex = 78
        Me.btn50.Text = "50"
        Me.btn50.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn50.UseVisualStyleBackColor = True
        '
        'btn232
        '
        Me.btn232.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn232.Location = New System.Drawing.Point(142, 154)
        Me.btn232.Name = "btn232"
        Me.btn232.Size = New System.Drawing.Size(40, 24)
        Me.btn232.TabIndex = 85
        Me.btn232.Text = "232"
        Me.btn232.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn232.UseVisualStyleBackColor = True
        '
        'btn231
        '
        Me.btn231.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn231.Location = New System.Drawing.Point(96, 154)
        Me.btn231.Name = "btn231"
        Me.btn231.Size = New System.Drawing.Size(40, 24)
        Me.btn231.TabIndex = 84
        Me.btn231.Text = "231"
        Me.btn231.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn231.UseVisualStyleBackColor = True
        '
        'btn191
        '
        Me.btn191.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn191.Location = New System.Drawing.Point(50, 154)
        Me.btn191.Name = "btn191"
        Me.btn191.Size = New System.Drawing.Size(40, 24)
        Me.btn191.TabIndex = 83
        Me.btn191.Text = "191"
        Me.btn191.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn191.UseVisualStyleBackColor = True
        '
        'btn173
        '
        Me.btn173.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn173.Location = New System.Drawing.Point(4, 154)
        Me.btn173.Name = "btn173"
        Me.btn173.Size = New System.Drawing.Size(40, 24)
        Me.btn173.TabIndex = 82
        Me.btn173.Text = "173"
        Me.btn173.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn173.UseVisualStyleBackColor = True
        '
        'btn145
        '
        Me.btn145.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btn145.Location = New System.Drawing.Point(142, 124)
        Me.btn145.Name = "btn145"
        Me.btn145.Size = New System.Drawing.Size(40, 24)
        Me.btn145.TabIndex = 81
        Me.btn145.Text = "145"
        Me.btn145.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btn145.UseVisualStyleBackColor = True
        '
        'uIconSprinkler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btn232)
        Me.Controls.Add(Me.btn231)
        Me.Controls.Add(Me.btn191)
        Me.Controls.Add(Me.btn173)
        Me.Controls.Add(Me.btn145)
        Me.Controls.Add(Me.btn50)
        Me.Controls.Add(Me.btn82)
        Me.Controls.Add(Me.btn167)
        Me.Controls.Add(Me.btn190)
        Me.Controls.Add(Me.btn224)
        Me.Controls.Add(Me.btn175)
        Me.Controls.Add(Me.btn174)
        Me.Controls.Add(Me.btn187)
        Me.Controls.Add(Me.btn132)
        Me.Controls.Add(Me.btn211)
        Me.Controls.Add(Me.btn198)
        Me.Controls.Add(Me.btn220)
        Me.Controls.Add(Me.btn199)
        Me.Controls.Add(Me.btn200)
        Me.Controls.Add(Me.btn215)
        Me.Controls.Add(Me.btn214)
        Me.Controls.Add(Me.btn157)
        Me.Controls.Add(Me.btn156)
        Me.Controls.Add(Me.btn155)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "uIconSprinkler"
        Me.Padding = New System.Windows.Forms.Padding(1)
        Me.Size = New System.Drawing.Size(200, 187)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents imgList As ImageList
    Friend WithEvents btn155 As Button
    Friend WithEvents btn156 As Button
    Friend WithEvents btn157 As Button
    Friend WithEvents btn214 As Button
    Friend WithEvents btn215 As Button
    Friend WithEvents btn200 As Button
    Friend WithEvents btn199 As Button
    Friend WithEvents tt As ToolTip
    Friend WithEvents btn220 As Button
    Friend WithEvents btn198 As Button
    Friend WithEvents btn211 As Button
    Friend WithEvents btn132 As Button
    Friend WithEvents btn187 As Button
    Friend WithEvents btn175 As Button
    Friend WithEvents btn174 As Button
    Friend WithEvents btn224 As Button
    Friend WithEvents btn190 As Button
    Friend WithEvents btn167 As Button
    Friend WithEvents btn82 As Button
    Friend WithEvents btn50 As Button
    Friend WithEvents btn232 As Button
    Friend WithEvents btn231 As Button
    Friend WithEvents btn191 As Button
    Friend WithEvents btn173 As Button
    Friend WithEvents btn145 As Button
End Class
