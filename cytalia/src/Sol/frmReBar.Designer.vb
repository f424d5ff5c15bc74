Namespace Sol
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReBar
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
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.txtHoriDistance = New System.Windows.Forms.TextBox()
        Me.chkHoriReBar = New System.Windows.Forms.CheckBox()
        Me.chkVertReBar = New System.Windows.Forms.CheckBox()
        Me.txtVertDistance = New System.Windows.Forms.TextBox()
        Me.lblHatchStyle = New System.Windows.Forms.Label()
        Me.cboHatchStyle = New System.Windows.Forms.ComboBox()
        Me.gbHatchPattern = New System.Windows.Forms.GroupBox()
        Me.gbDistanceOrCount = New System.Windows.Forms.GroupBox()
        Me.optDistance = New System.Windows.Forms.RadioButton()
        Me.optBarCount = New System.Windows.Forms.RadioButton()
        Me.chkVertConnect = New System.Windows.Forms.CheckBox()
        Me.lblConnect = New System.Windows.Forms.Label()
        Me.chkHoriConnect = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.optUseHatchSolid = New System.Windows.Forms.RadioButton()
        Me.optUseOutlineSolid = New System.Windows.Forms.RadioButton()
        Me.txtColorNumberSolid = New System.Windows.Forms.TextBox()
        Me.lblColorIndexSolid = New System.Windows.Forms.Label()
        Me.gbExplodeEntityKind = New System.Windows.Forms.GroupBox()
        Me.optExplodePolyline = New System.Windows.Forms.RadioButton()
        Me.optExplodeLine = New System.Windows.Forms.RadioButton()
        Me.txtVertColorNumber = New System.Windows.Forms.TextBox()
        Me.txtHoriColorNumber = New System.Windows.Forms.TextBox()
        Me.txtHoriBarCount = New System.Windows.Forms.TextBox()
        Me.txtVertBarCount = New System.Windows.Forms.TextBox()
        Me.chkExplodeUser = New System.Windows.Forms.CheckBox()
        Me.txtLayerNumberSolid = New System.Windows.Forms.TextBox()
        Me.optSolid = New System.Windows.Forms.RadioButton()
        Me.lblLayerNumberSolid = New System.Windows.Forms.Label()
        Me.optUser = New System.Windows.Forms.RadioButton()
        Me.txtVertLayerNumber = New System.Windows.Forms.TextBox()
        Me.txtHoriLayerNumber = New System.Windows.Forms.TextBox()
        Me.lblColorIndexUser = New System.Windows.Forms.Label()
        Me.lblLayerNumberUser = New System.Windows.Forms.Label()
        Me.gbCalculator = New System.Windows.Forms.GroupBox()
        Me.lblVertFormula = New System.Windows.Forms.Label()
        Me.lblVertCalcResult = New System.Windows.Forms.Label()
        Me.txtVertFormula = New System.Windows.Forms.TextBox()
        Me.txtVertCalcResult = New System.Windows.Forms.TextBox()
        Me.lblHoriFormula = New System.Windows.Forms.Label()
        Me.lblHoriCalcResult = New System.Windows.Forms.Label()
        Me.txtHoriFormula = New System.Windows.Forms.TextBox()
        Me.txtHoriCalcResult = New System.Windows.Forms.TextBox()
        Me.lblBarCount = New System.Windows.Forms.Label()
        Me.lblDistance = New System.Windows.Forms.Label()
        Me.gbHatchPattern.SuspendLayout()
        Me.gbDistanceOrCount.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.gbExplodeEntityKind.SuspendLayout()
        Me.gbCalculator.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(397, 300)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "닫기(&C)"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(316, 300)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 14
        Me.btnOk.Text = "확인(&O)"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'txtHoriDistance
        '
        Me.txtHoriDistance.Location = New System.Drawing.Point(90, 71)
        Me.txtHoriDistance.Name = "txtHoriDistance"
        Me.txtHoriDistance.Size = New System.Drawing.Size(70, 21)
        Me.txtHoriDistance.TabIndex = 6
        '
        'chkHoriReBar
        '
        Me.chkHoriReBar.AutoSize = True
        Me.chkHoriReBar.Location = New System.Drawing.Point(8, 73)
        Me.chkHoriReBar.Name = "chkHoriReBar"
        Me.chkHoriReBar.Size = New System.Drawing.Size(76, 16)
        Me.chkHoriReBar.TabIndex = 4
        Me.chkHoriReBar.Text = "수평 철근"
        Me.chkHoriReBar.UseVisualStyleBackColor = True
        '
        'chkVertReBar
        '
        Me.chkVertReBar.AutoSize = True
        Me.chkVertReBar.Location = New System.Drawing.Point(8, 100)
        Me.chkVertReBar.Name = "chkVertReBar"
        Me.chkVertReBar.Size = New System.Drawing.Size(76, 16)
        Me.chkVertReBar.TabIndex = 7
        Me.chkVertReBar.Text = "수직 철근"
        Me.chkVertReBar.UseVisualStyleBackColor = True
        '
        'txtVertDistance
        '
        Me.txtVertDistance.Location = New System.Drawing.Point(90, 98)
        Me.txtVertDistance.Name = "txtVertDistance"
        Me.txtVertDistance.Size = New System.Drawing.Size(70, 21)
        Me.txtVertDistance.TabIndex = 9
        '
        'lblHatchStyle
        '
        Me.lblHatchStyle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblHatchStyle.AutoSize = True
        Me.lblHatchStyle.Location = New System.Drawing.Point(22, 305)
        Me.lblHatchStyle.Name = "lblHatchStyle"
        Me.lblHatchStyle.Size = New System.Drawing.Size(121, 12)
        Me.lblHatchStyle.TabIndex = 10
        Me.lblHatchStyle.Text = "고립영역 탐지 스타일"
        '
        'cboHatchStyle
        '
        Me.cboHatchStyle.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboHatchStyle.FormattingEnabled = True
        Me.cboHatchStyle.Location = New System.Drawing.Point(167, 302)
        Me.cboHatchStyle.Name = "cboHatchStyle"
        Me.cboHatchStyle.Size = New System.Drawing.Size(86, 20)
        Me.cboHatchStyle.TabIndex = 11
        '
        'gbHatchPattern
        '
        Me.gbHatchPattern.Controls.Add(Me.gbDistanceOrCount)
        Me.gbHatchPattern.Controls.Add(Me.lblDistance)
        Me.gbHatchPattern.Controls.Add(Me.lblBarCount)
        Me.gbHatchPattern.Controls.Add(Me.chkVertConnect)
        Me.gbHatchPattern.Controls.Add(Me.lblConnect)
        Me.gbHatchPattern.Controls.Add(Me.chkHoriConnect)
        Me.gbHatchPattern.Controls.Add(Me.GroupBox1)
        Me.gbHatchPattern.Controls.Add(Me.txtColorNumberSolid)
        Me.gbHatchPattern.Controls.Add(Me.lblColorIndexSolid)
        Me.gbHatchPattern.Controls.Add(Me.gbExplodeEntityKind)
        Me.gbHatchPattern.Controls.Add(Me.txtVertColorNumber)
        Me.gbHatchPattern.Controls.Add(Me.txtHoriColorNumber)
        Me.gbHatchPattern.Controls.Add(Me.txtHoriBarCount)
        Me.gbHatchPattern.Controls.Add(Me.txtVertBarCount)
        Me.gbHatchPattern.Controls.Add(Me.chkExplodeUser)
        Me.gbHatchPattern.Controls.Add(Me.txtLayerNumberSolid)
        Me.gbHatchPattern.Controls.Add(Me.optSolid)
        Me.gbHatchPattern.Controls.Add(Me.lblLayerNumberSolid)
        Me.gbHatchPattern.Controls.Add(Me.optUser)
        Me.gbHatchPattern.Controls.Add(Me.txtVertLayerNumber)
        Me.gbHatchPattern.Controls.Add(Me.txtHoriLayerNumber)
        Me.gbHatchPattern.Controls.Add(Me.txtHoriDistance)
        Me.gbHatchPattern.Controls.Add(Me.chkHoriReBar)
        Me.gbHatchPattern.Controls.Add(Me.txtVertDistance)
        Me.gbHatchPattern.Controls.Add(Me.chkVertReBar)
        Me.gbHatchPattern.Controls.Add(Me.lblColorIndexUser)
        Me.gbHatchPattern.Controls.Add(Me.lblLayerNumberUser)
        Me.gbHatchPattern.Location = New System.Drawing.Point(12, 93)
        Me.gbHatchPattern.Name = "gbHatchPattern"
        Me.gbHatchPattern.Size = New System.Drawing.Size(460, 200)
        Me.gbHatchPattern.TabIndex = 1
        Me.gbHatchPattern.TabStop = False
        Me.gbHatchPattern.Text = "해치 패턴"
        '
        'gbDistanceOrCount
        '
        Me.gbDistanceOrCount.BackColor = System.Drawing.SystemColors.Control
        Me.gbDistanceOrCount.Controls.Add(Me.optDistance)
        Me.gbDistanceOrCount.Controls.Add(Me.optBarCount)
        Me.gbDistanceOrCount.Location = New System.Drawing.Point(90, 40)
        Me.gbDistanceOrCount.Name = "gbDistanceOrCount"
        Me.gbDistanceOrCount.Size = New System.Drawing.Size(146, 30)
        Me.gbDistanceOrCount.TabIndex = 36
        Me.gbDistanceOrCount.TabStop = False
        '
        'optDistance
        '
        Me.optDistance.AutoSize = True
        Me.optDistance.BackColor = System.Drawing.Color.Transparent
        Me.optDistance.Location = New System.Drawing.Point(6, 11)
        Me.optDistance.Name = "optDistance"
        Me.optDistance.Size = New System.Drawing.Size(47, 16)
        Me.optDistance.TabIndex = 4
        Me.optDistance.TabStop = True
        Me.optDistance.Text = "간격"
        Me.optDistance.UseVisualStyleBackColor = False
        '
        'optBarCount
        '
        Me.optBarCount.AutoSize = True
        Me.optBarCount.BackColor = System.Drawing.Color.Transparent
        Me.optBarCount.Location = New System.Drawing.Point(81, 11)
        Me.optBarCount.Name = "optBarCount"
        Me.optBarCount.Size = New System.Drawing.Size(47, 16)
        Me.optBarCount.TabIndex = 3
        Me.optBarCount.TabStop = True
        Me.optBarCount.Text = "개수"
        Me.optBarCount.UseVisualStyleBackColor = False
        '
        'chkVertConnect
        '
        Me.chkVertConnect.AutoSize = True
        Me.chkVertConnect.Location = New System.Drawing.Point(420, 102)
        Me.chkVertConnect.Name = "chkVertConnect"
        Me.chkVertConnect.Size = New System.Drawing.Size(15, 14)
        Me.chkVertConnect.TabIndex = 35
        Me.chkVertConnect.UseVisualStyleBackColor = True
        '
        'lblConnect
        '
        Me.lblConnect.AutoSize = True
        Me.lblConnect.Location = New System.Drawing.Point(397, 53)
        Me.lblConnect.Name = "lblConnect"
        Me.lblConnect.Size = New System.Drawing.Size(59, 12)
        Me.lblConnect.TabIndex = 34
        Me.lblConnect.Text = "이음/정착"
        '
        'chkHoriConnect
        '
        Me.chkHoriConnect.AutoSize = True
        Me.chkHoriConnect.Location = New System.Drawing.Point(420, 75)
        Me.chkHoriConnect.Name = "chkHoriConnect"
        Me.chkHoriConnect.Size = New System.Drawing.Size(15, 14)
        Me.chkHoriConnect.TabIndex = 33
        Me.chkHoriConnect.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.Control
        Me.GroupBox1.Controls.Add(Me.optUseHatchSolid)
        Me.GroupBox1.Controls.Add(Me.optUseOutlineSolid)
        Me.GroupBox1.Location = New System.Drawing.Point(90, 128)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(155, 30)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = False
        '
        'optUseHatchSolid
        '
        Me.optUseHatchSolid.AutoSize = True
        Me.optUseHatchSolid.BackColor = System.Drawing.Color.Transparent
        Me.optUseHatchSolid.Location = New System.Drawing.Point(6, 10)
        Me.optUseHatchSolid.Name = "optUseHatchSolid"
        Me.optUseHatchSolid.Size = New System.Drawing.Size(47, 16)
        Me.optUseHatchSolid.TabIndex = 4
        Me.optUseHatchSolid.TabStop = True
        Me.optUseHatchSolid.Text = "해치"
        Me.optUseHatchSolid.UseVisualStyleBackColor = False
        '
        'optUseOutlineSolid
        '
        Me.optUseOutlineSolid.AutoSize = True
        Me.optUseOutlineSolid.BackColor = System.Drawing.Color.Transparent
        Me.optUseOutlineSolid.Location = New System.Drawing.Point(71, 10)
        Me.optUseOutlineSolid.Name = "optUseOutlineSolid"
        Me.optUseOutlineSolid.Size = New System.Drawing.Size(59, 16)
        Me.optUseOutlineSolid.TabIndex = 3
        Me.optUseOutlineSolid.TabStop = True
        Me.optUseOutlineSolid.Text = "테두리"
        Me.optUseOutlineSolid.UseVisualStyleBackColor = False
        '
        'txtColorNumberSolid
        '
        Me.txtColorNumberSolid.Location = New System.Drawing.Point(254, 164)
        Me.txtColorNumberSolid.Name = "txtColorNumberSolid"
        Me.txtColorNumberSolid.Size = New System.Drawing.Size(70, 21)
        Me.txtColorNumberSolid.TabIndex = 30
        '
        'lblColorIndexSolid
        '
        Me.lblColorIndexSolid.AutoSize = True
        Me.lblColorIndexSolid.Location = New System.Drawing.Point(188, 167)
        Me.lblColorIndexSolid.Name = "lblColorIndexSolid"
        Me.lblColorIndexSolid.Size = New System.Drawing.Size(57, 12)
        Me.lblColorIndexSolid.TabIndex = 31
        Me.lblColorIndexSolid.Text = "색상 번호"
        '
        'gbExplodeEntityKind
        '
        Me.gbExplodeEntityKind.BackColor = System.Drawing.SystemColors.Control
        Me.gbExplodeEntityKind.Controls.Add(Me.optExplodePolyline)
        Me.gbExplodeEntityKind.Controls.Add(Me.optExplodeLine)
        Me.gbExplodeEntityKind.Location = New System.Drawing.Point(165, 8)
        Me.gbExplodeEntityKind.Name = "gbExplodeEntityKind"
        Me.gbExplodeEntityKind.Size = New System.Drawing.Size(159, 30)
        Me.gbExplodeEntityKind.TabIndex = 28
        Me.gbExplodeEntityKind.TabStop = False
        '
        'optExplodePolyline
        '
        Me.optExplodePolyline.AutoSize = True
        Me.optExplodePolyline.BackColor = System.Drawing.Color.Transparent
        Me.optExplodePolyline.Location = New System.Drawing.Point(6, 10)
        Me.optExplodePolyline.Name = "optExplodePolyline"
        Me.optExplodePolyline.Size = New System.Drawing.Size(59, 16)
        Me.optExplodePolyline.TabIndex = 4
        Me.optExplodePolyline.TabStop = True
        Me.optExplodePolyline.Text = "폴리선"
        Me.optExplodePolyline.UseVisualStyleBackColor = False
        '
        'optExplodeLine
        '
        Me.optExplodeLine.AutoSize = True
        Me.optExplodeLine.BackColor = System.Drawing.Color.Transparent
        Me.optExplodeLine.Location = New System.Drawing.Point(89, 10)
        Me.optExplodeLine.Name = "optExplodeLine"
        Me.optExplodeLine.Size = New System.Drawing.Size(35, 16)
        Me.optExplodeLine.TabIndex = 3
        Me.optExplodeLine.TabStop = True
        Me.optExplodeLine.Text = "선"
        Me.optExplodeLine.UseVisualStyleBackColor = False
        '
        'txtVertColorNumber
        '
        Me.txtVertColorNumber.Location = New System.Drawing.Point(318, 98)
        Me.txtVertColorNumber.Name = "txtVertColorNumber"
        Me.txtVertColorNumber.Size = New System.Drawing.Size(70, 21)
        Me.txtVertColorNumber.TabIndex = 26
        '
        'txtHoriColorNumber
        '
        Me.txtHoriColorNumber.Location = New System.Drawing.Point(318, 71)
        Me.txtHoriColorNumber.Name = "txtHoriColorNumber"
        Me.txtHoriColorNumber.Size = New System.Drawing.Size(70, 21)
        Me.txtHoriColorNumber.TabIndex = 25
        '
        'txtHoriBarCount
        '
        Me.txtHoriBarCount.Location = New System.Drawing.Point(166, 71)
        Me.txtHoriBarCount.Name = "txtHoriBarCount"
        Me.txtHoriBarCount.Size = New System.Drawing.Size(70, 21)
        Me.txtHoriBarCount.TabIndex = 22
        '
        'txtVertBarCount
        '
        Me.txtVertBarCount.Location = New System.Drawing.Point(166, 98)
        Me.txtVertBarCount.Name = "txtVertBarCount"
        Me.txtVertBarCount.Size = New System.Drawing.Size(70, 21)
        Me.txtVertBarCount.TabIndex = 24
        '
        'chkExplodeUser
        '
        Me.chkExplodeUser.AutoSize = True
        Me.chkExplodeUser.Location = New System.Drawing.Point(112, 20)
        Me.chkExplodeUser.Name = "chkExplodeUser"
        Me.chkExplodeUser.Size = New System.Drawing.Size(48, 16)
        Me.chkExplodeUser.TabIndex = 20
        Me.chkExplodeUser.Text = "분해"
        Me.chkExplodeUser.UseVisualStyleBackColor = True
        '
        'txtLayerNumberSolid
        '
        Me.txtLayerNumberSolid.Location = New System.Drawing.Point(85, 164)
        Me.txtLayerNumberSolid.Name = "txtLayerNumberSolid"
        Me.txtLayerNumberSolid.Size = New System.Drawing.Size(70, 21)
        Me.txtLayerNumberSolid.TabIndex = 19
        '
        'optSolid
        '
        Me.optSolid.AutoSize = True
        Me.optSolid.Location = New System.Drawing.Point(21, 140)
        Me.optSolid.Name = "optSolid"
        Me.optSolid.Size = New System.Drawing.Size(58, 16)
        Me.optSolid.TabIndex = 3
        Me.optSolid.TabStop = True
        Me.optSolid.Text = "SOLID"
        Me.optSolid.UseVisualStyleBackColor = True
        '
        'lblLayerNumberSolid
        '
        Me.lblLayerNumberSolid.AutoSize = True
        Me.lblLayerNumberSolid.Location = New System.Drawing.Point(10, 169)
        Me.lblLayerNumberSolid.Name = "lblLayerNumberSolid"
        Me.lblLayerNumberSolid.Size = New System.Drawing.Size(69, 12)
        Me.lblLayerNumberSolid.TabIndex = 18
        Me.lblLayerNumberSolid.Text = "레이어 번호"
        '
        'optUser
        '
        Me.optUser.AutoSize = True
        Me.optUser.Location = New System.Drawing.Point(21, 20)
        Me.optUser.Name = "optUser"
        Me.optUser.Size = New System.Drawing.Size(55, 16)
        Me.optUser.TabIndex = 2
        Me.optUser.TabStop = True
        Me.optUser.Text = "USER"
        Me.optUser.UseVisualStyleBackColor = True
        '
        'txtVertLayerNumber
        '
        Me.txtVertLayerNumber.Location = New System.Drawing.Point(242, 98)
        Me.txtVertLayerNumber.Name = "txtVertLayerNumber"
        Me.txtVertLayerNumber.Size = New System.Drawing.Size(70, 21)
        Me.txtVertLayerNumber.TabIndex = 17
        '
        'txtHoriLayerNumber
        '
        Me.txtHoriLayerNumber.Location = New System.Drawing.Point(242, 71)
        Me.txtHoriLayerNumber.Name = "txtHoriLayerNumber"
        Me.txtHoriLayerNumber.Size = New System.Drawing.Size(70, 21)
        Me.txtHoriLayerNumber.TabIndex = 13
        '
        'lblColorIndexUser
        '
        Me.lblColorIndexUser.AutoSize = True
        Me.lblColorIndexUser.Location = New System.Drawing.Point(316, 53)
        Me.lblColorIndexUser.Name = "lblColorIndexUser"
        Me.lblColorIndexUser.Size = New System.Drawing.Size(57, 12)
        Me.lblColorIndexUser.TabIndex = 27
        Me.lblColorIndexUser.Text = "색상 번호"
        '
        'lblLayerNumberUser
        '
        Me.lblLayerNumberUser.AutoSize = True
        Me.lblLayerNumberUser.Location = New System.Drawing.Point(240, 53)
        Me.lblLayerNumberUser.Name = "lblLayerNumberUser"
        Me.lblLayerNumberUser.Size = New System.Drawing.Size(69, 12)
        Me.lblLayerNumberUser.TabIndex = 12
        Me.lblLayerNumberUser.Text = "레이어 번호"
        '
        'gbCalculator
        '
        Me.gbCalculator.Controls.Add(Me.lblVertFormula)
        Me.gbCalculator.Controls.Add(Me.lblVertCalcResult)
        Me.gbCalculator.Controls.Add(Me.txtVertFormula)
        Me.gbCalculator.Controls.Add(Me.txtVertCalcResult)
        Me.gbCalculator.Controls.Add(Me.lblHoriFormula)
        Me.gbCalculator.Controls.Add(Me.lblHoriCalcResult)
        Me.gbCalculator.Controls.Add(Me.txtHoriFormula)
        Me.gbCalculator.Controls.Add(Me.txtHoriCalcResult)
        Me.gbCalculator.Location = New System.Drawing.Point(12, 12)
        Me.gbCalculator.Name = "gbCalculator"
        Me.gbCalculator.Size = New System.Drawing.Size(460, 75)
        Me.gbCalculator.TabIndex = 16
        Me.gbCalculator.TabStop = False
        Me.gbCalculator.Text = "계산기"
        '
        'lblVertFormula
        '
        Me.lblVertFormula.AutoSize = True
        Me.lblVertFormula.Location = New System.Drawing.Point(138, 51)
        Me.lblVertFormula.Name = "lblVertFormula"
        Me.lblVertFormula.Size = New System.Drawing.Size(17, 12)
        Me.lblVertFormula.TabIndex = 47
        Me.lblVertFormula.Text = "식"
        '
        'lblVertCalcResult
        '
        Me.lblVertCalcResult.AutoSize = True
        Me.lblVertCalcResult.Location = New System.Drawing.Point(6, 51)
        Me.lblVertCalcResult.Name = "lblVertCalcResult"
        Me.lblVertCalcResult.Size = New System.Drawing.Size(17, 12)
        Me.lblVertCalcResult.TabIndex = 46
        Me.lblVertCalcResult.Text = "값"
        '
        'txtVertFormula
        '
        Me.txtVertFormula.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVertFormula.Location = New System.Drawing.Point(161, 47)
        Me.txtVertFormula.Name = "txtVertFormula"
        Me.txtVertFormula.Size = New System.Drawing.Size(293, 21)
        Me.txtVertFormula.TabIndex = 45
        '
        'txtVertCalcResult
        '
        Me.txtVertCalcResult.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtVertCalcResult.Location = New System.Drawing.Point(29, 47)
        Me.txtVertCalcResult.Name = "txtVertCalcResult"
        Me.txtVertCalcResult.Size = New System.Drawing.Size(100, 21)
        Me.txtVertCalcResult.TabIndex = 44
        Me.txtVertCalcResult.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblHoriFormula
        '
        Me.lblHoriFormula.AutoSize = True
        Me.lblHoriFormula.Location = New System.Drawing.Point(138, 24)
        Me.lblHoriFormula.Name = "lblHoriFormula"
        Me.lblHoriFormula.Size = New System.Drawing.Size(17, 12)
        Me.lblHoriFormula.TabIndex = 43
        Me.lblHoriFormula.Text = "식"
        '
        'lblHoriCalcResult
        '
        Me.lblHoriCalcResult.AutoSize = True
        Me.lblHoriCalcResult.Location = New System.Drawing.Point(6, 24)
        Me.lblHoriCalcResult.Name = "lblHoriCalcResult"
        Me.lblHoriCalcResult.Size = New System.Drawing.Size(17, 12)
        Me.lblHoriCalcResult.TabIndex = 42
        Me.lblHoriCalcResult.Text = "값"
        '
        'txtHoriFormula
        '
        Me.txtHoriFormula.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtHoriFormula.Location = New System.Drawing.Point(161, 20)
        Me.txtHoriFormula.Name = "txtHoriFormula"
        Me.txtHoriFormula.Size = New System.Drawing.Size(293, 21)
        Me.txtHoriFormula.TabIndex = 3
        '
        'txtHoriCalcResult
        '
        Me.txtHoriCalcResult.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtHoriCalcResult.Location = New System.Drawing.Point(29, 20)
        Me.txtHoriCalcResult.Name = "txtHoriCalcResult"
        Me.txtHoriCalcResult.Size = New System.Drawing.Size(100, 21)
        Me.txtHoriCalcResult.TabIndex = 2
        Me.txtHoriCalcResult.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblBarCount
        '
        Me.lblBarCount.AutoSize = True
        Me.lblBarCount.Location = New System.Drawing.Point(164, 53)
        Me.lblBarCount.Name = "lblBarCount"
        Me.lblBarCount.Size = New System.Drawing.Size(29, 12)
        Me.lblBarCount.TabIndex = 37
        Me.lblBarCount.Text = "개수"
        '
        'lblDistance
        '
        Me.lblDistance.AutoSize = True
        Me.lblDistance.Location = New System.Drawing.Point(88, 53)
        Me.lblDistance.Name = "lblDistance"
        Me.lblDistance.Size = New System.Drawing.Size(29, 12)
        Me.lblDistance.TabIndex = 38
        Me.lblDistance.Text = "간격"
        '
        'frmReBar
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(484, 335)
        Me.Controls.Add(Me.gbCalculator)
        Me.Controls.Add(Me.gbHatchPattern)
        Me.Controls.Add(Me.cboHatchStyle)
        Me.Controls.Add(Me.lblHatchStyle)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReBar"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "철근 만들기"
        Me.gbHatchPattern.ResumeLayout(False)
        Me.gbHatchPattern.PerformLayout()
        Me.gbDistanceOrCount.ResumeLayout(False)
        Me.gbDistanceOrCount.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.gbExplodeEntityKind.ResumeLayout(False)
        Me.gbExplodeEntityKind.PerformLayout()
        Me.gbCalculator.ResumeLayout(False)
        Me.gbCalculator.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lblHatchStyle As System.Windows.Forms.Label
    Public WithEvents txtHoriDistance As System.Windows.Forms.TextBox
    Public WithEvents chkHoriReBar As System.Windows.Forms.CheckBox
    Public WithEvents chkVertReBar As System.Windows.Forms.CheckBox
    Public WithEvents txtVertDistance As System.Windows.Forms.TextBox
    Public WithEvents cboHatchStyle As System.Windows.Forms.ComboBox
    Friend WithEvents gbHatchPattern As System.Windows.Forms.GroupBox
    Friend WithEvents lblLayerNumberUser As System.Windows.Forms.Label
    Public WithEvents txtHoriLayerNumber As System.Windows.Forms.TextBox
    Public WithEvents optSolid As System.Windows.Forms.RadioButton
    Public WithEvents optUser As System.Windows.Forms.RadioButton
    Public WithEvents txtVertLayerNumber As System.Windows.Forms.TextBox
    Public WithEvents txtLayerNumberSolid As System.Windows.Forms.TextBox
    Friend WithEvents lblLayerNumberSolid As System.Windows.Forms.Label
    Public WithEvents chkExplodeUser As System.Windows.Forms.CheckBox
    Friend WithEvents gbCalculator As System.Windows.Forms.GroupBox
    Friend WithEvents txtHoriFormula As System.Windows.Forms.TextBox
    Friend WithEvents txtHoriCalcResult As System.Windows.Forms.TextBox
    Friend WithEvents lblHoriFormula As System.Windows.Forms.Label
    Friend WithEvents lblHoriCalcResult As System.Windows.Forms.Label
    Public WithEvents txtHoriBarCount As System.Windows.Forms.TextBox
    Public WithEvents txtVertBarCount As System.Windows.Forms.TextBox
    Friend WithEvents lblVertFormula As System.Windows.Forms.Label
    Friend WithEvents lblVertCalcResult As System.Windows.Forms.Label
    Friend WithEvents txtVertFormula As System.Windows.Forms.TextBox
    Friend WithEvents txtVertCalcResult As System.Windows.Forms.TextBox
    Friend WithEvents lblColorIndexUser As System.Windows.Forms.Label
    Public WithEvents txtVertColorNumber As System.Windows.Forms.TextBox
    Public WithEvents txtHoriColorNumber As System.Windows.Forms.TextBox
    Friend WithEvents gbExplodeEntityKind As System.Windows.Forms.GroupBox
    Public WithEvents optExplodePolyline As System.Windows.Forms.RadioButton
    Public WithEvents optExplodeLine As System.Windows.Forms.RadioButton
    Public WithEvents txtColorNumberSolid As System.Windows.Forms.TextBox
    Friend WithEvents lblColorIndexSolid As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents optUseHatchSolid As System.Windows.Forms.RadioButton
    Public WithEvents optUseOutlineSolid As System.Windows.Forms.RadioButton
    Public WithEvents chkVertConnect As System.Windows.Forms.CheckBox
    Friend WithEvents lblConnect As System.Windows.Forms.Label
    Public WithEvents chkHoriConnect As System.Windows.Forms.CheckBox
    Friend WithEvents gbDistanceOrCount As System.Windows.Forms.GroupBox
    Public WithEvents optDistance As System.Windows.Forms.RadioButton
    Public WithEvents optBarCount As System.Windows.Forms.RadioButton
    Friend WithEvents lblDistance As System.Windows.Forms.Label
    Friend WithEvents lblBarCount As System.Windows.Forms.Label
End Class
End Namespace
