' Options dialog that gathers settings for either horizontal and vertical line sets or a solid
' fill. The caller sets the public fields, shows the form and then reads Result, which is True
' only after OK. On Shown, psInit fills the hatch-style list and restores every control from the
' per-user settings store. It then sets _Loaded and runs psCheckOption, which enables one group of
' controls for user mode and the other for solid mode. Closing by any route writes all controls
' back, and for rectangular areas each direction's spacing and count boxes are kept in step under
' the _Typing guard.
Imports cytalia.Common.MathF
Imports cytalia.Common.Windows
Imports cytalia.Admin.AutoCad.AutoCadF
Namespace Sol
Public Class frmReBar

    ''' <summary>
    ''' When True, editing a spacing or a count recalculates the other box of the same direction;
    ''' when False, the two boxes are independent.
    ''' </summary>
    Public IsRectangleHatchArea As Boolean
    ''' <summary>
    ''' Lengths of the area used by those recalculations: horizontal spacing and count are computed
    ''' against VertLength, vertical ones against HoriLength.
    ''' </summary>
    Public HoriLength, VertLength As Double
    ''' <summary>
    ''' When True, the spacing/count group is hidden and the forced hatch choice in
    ''' psUseHatchOrOutline is skipped; it must be set before the form is shown because psInit reads
    ''' it.
    ''' </summary>
    Public IsByInnerPoint As Boolean

    ''' <summary>
    ''' Stays False unless OK is clicked, so closing with the window's close button reads as
    ''' cancelled.
    ''' </summary>
    Private _Result As Boolean
    Public ReadOnly Property Result As Boolean
        Get
            Return _Result
        End Get
    End Property

    ''' <summary>
    ''' Value names in the settings store; every default is a string because GetSetting returns text
    ''' and the flags are compared as "1"/"0" strings.
    ''' </summary>
    Private Const REGNAME_ISHORI As String = "IsHori"
    Private Const REGNAME_ISHORI_DEFAULT As String = "1"
    Private Const REGNAME_ISVERT As String = "IsVert"
    Private Const REGNAME_ISVERT_DEFAULT As String = "1"
    Private Const REGNAME_HORIDISTANCE As String = "HoriDistance"
    Private Const REGNAME_HORIDISTANCE_DEFAULT As String = "200"
    Private Const REGNAME_VERTDISTANCE As String = "VertDistance"
    Private Const REGNAME_VERTDISTANCE_DEFAULT As String = "200"
    Private Const RegName_HoriFormula As String = "HoriFormula"
    Private Const RegName_VertFormula As String = "VertFormula"
    Private Const REGNAME_HATCHSTYLE As String = "HatchStyle"
    Private Const REGNAME_HATCHSTYLE_DEFAULT As String = "1"
    ''' <summary>
    ''' A stored "1" here selects optSolid and "0" selects optUser, and SaveOption writes it the
    ''' same way round.
    ''' </summary>
    Private Const REGNAME_ISUSER As String = "IsUser"
    Private Const REGNAME_ISUSER_DEFAULT As String = "0"
    Private Const RegName_ExplodeEntityKind As String = "ExplodeEntityKind"
    Private Const RegName_ExplodeEntityKind_Default As String = "0"


    ''' <summary>
    ''' Layer number used by the solid-mode option, not by the line directions.
    ''' </summary>
    Private Const REGNAME_LAYERNUMBER_Solid As String = "LayerNumber"
    Private Const REGNAME_LAYERNUMBER_Solid_DEFAULT As String = "1"
    Private Const REGNAME_HORILAYERNUMBER As String = "HoriLayerNumber"
    Private Const REGNAME_HORILAYERNUMBER_DEFAULT As String = "10"
    Private Const REGNAME_VERTLAYERNUMBER As String = "VertLayerNumber"
    Private Const REGNAME_VERTLAYERNUMBER_DEFAULT As String = "10"
    Private Const REGNAME_EXPLODE As String = "Explode"
    Private Const REGNAME_EXPLODE_DEFAULT As String = "1"
    Private Const REGNAME_HORICOLORNUMBER As String = "HoriColorNumber"
    Private Const REGNAME_HORICOLORNUMBER_DEFAULT As String = "1"
    Private Const REGNAME_VERTCOLORNUMBER As String = "VertColorNumber"
    Private Const REGNAME_VERTCOLORNUMBER_DEFAULT As String = "2"


    Private Const RegName_HoriConnect As String = "HoriConnect"
    Private Const RegName_HoriConnect_Default As String = "1"
    Private Const RegName_VertConnect As String = "VertConnect"
    Private Const RegName_VertConnect_Default As String = "1"

    ''' <summary>
    ''' "0" selects optUseHatchSolid and "1" selects optUseOutlineSolid.
    ''' </summary>
    Private Const RegName_UseHatchOrOutlineSolid As String = "UseHatchOrOutlineSolid"
    Private Const RegName_UseHatchOrOutlineSolid_Default As String = "0"
    Private Const RegName_ColorNumber_Solid As String = "ColorNumberSolid"
    Private Const RegName_ColorNumber_Solid_Default As String = "1"


    ''' <summary>
    ''' "0" selects optDistance and any other number selects optBarCount.
    ''' </summary>
    Private Const RegName_IsDiatance As String = "IsDistance"
    Private Const RegName_IsDiatance_Default As String = "0"

    ''' <summary>
    ''' These keys have no default constant; LoadOption falls back to "1" for both.
    ''' </summary>
    Private Const RegName_HoriBarCount As String = "HoriBarCount"
    Private Const RegName_VertBarCount As String = "VertBarCount"

    ''' <summary>
    ''' Kept False while LoadOption runs so the CheckedChanged events it raises do not run
    ''' psCheckOption on half-loaded controls.
    ''' </summary>
    Private _Loaded As Boolean
    ''' <summary>
    ''' Re-entrancy guard: setting one box from the other raises that box's TextChanged, which would
    ''' otherwise write back into the first box.
    ''' </summary>
    Private _Typing As Boolean

    Private _RegSection As String

    Public Sub New()

        InitializeComponent()

        SetImageSizeScale(Me.Controls)

        EnsureVisible(Me)

        ' Read after InitializeComponent so the section is the form's Name as set there; every
        ' setting of this dialog is stored under that section.
        _RegSection = Name

    End Sub

    ''' <summary>
    ''' Items must be added before LoadOption because it assigns cboHatchStyle.SelectedIndex, which
    ''' needs the entry to exist.
    ''' </summary>
    Private Sub psInit()
        psRectangleHatchArea()

        cboHatchStyle.DropDownStyle = ComboBoxStyle.DropDownList
        cboHatchStyle.Items.Add("일반")
        cboHatchStyle.Items.Add("외부")
        cboHatchStyle.Items.Add("무시")
        LoadOption()

        ' Set only after loading, then psCheckOption runs once with every control holding its
        ' restored value.
        _Loaded = True
        psCheckOption()

    End Sub


    ''' <summary>
    ''' Bar-count boxes are editable only in user mode; psCheckOption also sets them, and calling
    ''' this last keeps both in agreement.
    ''' </summary>
    Private Sub psRectangleHatchArea()
        Dim isUserMode As Boolean
        If optUser.Checked Then isUserMode = True Else isUserMode = False
        txtHoriBarCount.Enabled = isUserMode
        txtVertBarCount.Enabled = isUserMode
        psUseHatchOrOutline()

    End Sub
    ''' <summary>
    ''' In solid mode without an inner point, the hatch option is forced on and the outline option
    ''' locked, overriding both the restored setting and the enabling done in psCheckOption.
    ''' </summary>
    Private Sub psUseHatchOrOutline()

        If optSolid.Checked And Not IsByInnerPoint Then
            optUseHatchSolid.Enabled = True
            optUseHatchSolid.Checked = True
            optUseOutlineSolid.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Runs on every close, OK or Cancel alike, so edits are kept even when the dialog is
    ''' cancelled.
    ''' </summary>
    Private Sub frmReBar_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        SaveOption()
    End Sub

    Private Sub frmReBar_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        psInit()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        _Result = True
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        _Result = False
        Close()
    End Sub

    Private Sub LoadOption()
        ' Anything other than "0" counts as solid mode, so a stored "1" checks optSolid.
        If GetSetting("RALVIVAN", _RegSection, REGNAME_ISUSER, REGNAME_ISUSER_DEFAULT) <> REGNAME_ISUSER_DEFAULT Then
            optSolid.Checked = True
        Else
            optUser.Checked = True
        End If

        ' CInt on a stored string that is not a number raises an exception, so these keys must
        ' hold digits.
        If CInt(GetSetting("RALVIVAN", _RegSection, RegName_ExplodeEntityKind, RegName_ExplodeEntityKind_Default)) = 0 Then
            optExplodePolyline.Checked = True
        Else
            optExplodeLine.Checked = True
        End If


        chkHoriReBar.Checked = GetSetting("RALVIVAN", _RegSection, REGNAME_ISHORI, REGNAME_ISHORI_DEFAULT) = "1"
        chkVertReBar.Checked = GetSetting("RALVIVAN", _RegSection, REGNAME_ISVERT, REGNAME_ISVERT_DEFAULT) = "1"

        If CInt(GetSetting("RALVIVAN", _RegSection, RegName_IsDiatance, RegName_IsDiatance_Default)) = 0 Then
            optDistance.Checked = True
        Else
            optBarCount.Checked = True
        End If

        ' Bar counts are loaded before spacings, so for a rectangular area the spacing handlers
        ' run last and the counts are recalculated from the restored spacings.
        txtHoriBarCount.Text = GetSetting("RALVIVAN", _RegSection, RegName_HoriBarCount, "1")
        txtVertBarCount.Text = GetSetting("RALVIVAN", _RegSection, RegName_VertBarCount, "1")

        txtHoriDistance.Text = GetSetting("RALVIVAN", _RegSection, REGNAME_HORIDISTANCE, REGNAME_HORIDISTANCE_DEFAULT)
        txtVertDistance.Text = GetSetting("RALVIVAN", _RegSection, REGNAME_VERTDISTANCE, REGNAME_VERTDISTANCE_DEFAULT)
        txtHoriFormula.Text = GetSetting("RALVIVAN", _RegSection, RegName_HoriFormula, "")
        txtVertFormula.Text = GetSetting("RALVIVAN", _RegSection, RegName_VertFormula, "")
        ' Val returns 0 for non-numeric text, giving the first entry; a saved -1 (nothing
        ' selected) restores as no selection, while a value above 2 is out of range for the three
        ' items.
        cboHatchStyle.SelectedIndex = CInt(Val(GetSetting("RALVIVAN", _RegSection, REGNAME_HATCHSTYLE, REGNAME_HATCHSTYLE_DEFAULT)))

        txtLayerNumberSolid.Text = GetSetting("RALVIVAN", _RegSection, REGNAME_LAYERNUMBER_Solid, REGNAME_LAYERNUMBER_Solid_DEFAULT)
        txtHoriLayerNumber.Text = GetSetting("RALVIVAN", _RegSection, REGNAME_HORILAYERNUMBER, REGNAME_HORILAYERNUMBER_DEFAULT)
        txtVertLayerNumber.Text = GetSetting("RALVIVAN", _RegSection, REGNAME_VERTLAYERNUMBER, REGNAME_VERTLAYERNUMBER_DEFAULT)
        chkExplodeUser.Checked = GetSetting("RALVIVAN", _RegSection, REGNAME_EXPLODE, REGNAME_EXPLODE_DEFAULT) = "1"
        txtHoriColorNumber.Text = GetSetting("RALVIVAN", _RegSection, REGNAME_HORICOLORNUMBER, REGNAME_HORICOLORNUMBER_DEFAULT)
        txtVertColorNumber.Text = GetSetting("RALVIVAN", _RegSection, REGNAME_VERTCOLORNUMBER, REGNAME_VERTCOLORNUMBER_DEFAULT)

        chkHoriConnect.Checked = GetSetting("RALVIVAN", _RegSection, RegName_HoriConnect, RegName_HoriConnect_Default) = "1"
        chkVertConnect.Checked = GetSetting("RALVIVAN", _RegSection, RegName_VertConnect, RegName_VertConnect_Default) = "1"

        If CInt(GetSetting("RALVIVAN", _RegSection, RegName_UseHatchOrOutlineSolid, RegName_UseHatchOrOutlineSolid_Default)) = 0 Then
            optUseHatchSolid.Checked = True
        Else
            optUseOutlineSolid.Checked = True
        End If

        txtColorNumberSolid.Text = GetSetting("RALVIVAN", _RegSection, RegName_ColorNumber_Solid, RegName_ColorNumber_Solid_Default)
    End Sub
    ''' <summary>
    ''' Mirrors LoadOption key by key; flags are written as "1"/"0" strings so LoadOption's string
    ''' comparisons match them.
    ''' </summary>
    Private Sub SaveOption()
        SaveSetting("RALVIVAN", _RegSection, REGNAME_ISUSER, If(optSolid.Checked, "1", "0"))
        SaveSetting("RALVIVAN", _RegSection, RegName_ExplodeEntityKind, If(optExplodePolyline.Checked, "0", "1"))
        SaveSetting("RALVIVAN", _RegSection, REGNAME_ISHORI, If(chkHoriReBar.Checked, "1", "0"))
        SaveSetting("RALVIVAN", _RegSection, REGNAME_ISVERT, If(chkVertReBar.Checked, "1", "0"))

        SaveSetting("RALVIVAN", _RegSection, RegName_IsDiatance, If(optDistance.Checked, "0", "1"))

        SaveSetting("RALVIVAN", _RegSection, RegName_HoriBarCount, txtHoriBarCount.Text)
        SaveSetting("RALVIVAN", _RegSection, RegName_VertBarCount, txtVertBarCount.Text)

        SaveSetting("RALVIVAN", _RegSection, REGNAME_HORIDISTANCE, txtHoriDistance.Text)
        SaveSetting("RALVIVAN", _RegSection, REGNAME_VERTDISTANCE, txtVertDistance.Text)
        SaveSetting("RALVIVAN", _RegSection, RegName_HoriFormula, txtHoriFormula.Text)
        SaveSetting("RALVIVAN", _RegSection, RegName_VertFormula, txtVertFormula.Text)
        ' SelectedIndex is an Integer and is converted to its text form, for example 1 is stored
        ' as "1".
        SaveSetting("RALVIVAN", _RegSection, REGNAME_HATCHSTYLE, cboHatchStyle.SelectedIndex)

        SaveSetting("RALVIVAN", _RegSection, REGNAME_LAYERNUMBER_Solid, txtLayerNumberSolid.Text)
        SaveSetting("RALVIVAN", _RegSection, REGNAME_HORILAYERNUMBER, txtHoriLayerNumber.Text)
        SaveSetting("RALVIVAN", _RegSection, REGNAME_VERTLAYERNUMBER, txtVertLayerNumber.Text)
        SaveSetting("RALVIVAN", _RegSection, REGNAME_EXPLODE, If(chkExplodeUser.Checked, "1", "0"))
        SaveSetting("RALVIVAN", _RegSection, REGNAME_HORICOLORNUMBER, txtHoriColorNumber.Text)
        SaveSetting("RALVIVAN", _RegSection, REGNAME_VERTCOLORNUMBER, txtVertColorNumber.Text)

        SaveSetting("RALVIVAN", _RegSection, RegName_HoriConnect, If(chkHoriConnect.Checked, "1", "0"))
        SaveSetting("RALVIVAN", _RegSection, RegName_VertConnect, If(chkVertConnect.Checked, "1", "0"))

        SaveSetting("RALVIVAN", _RegSection, RegName_UseHatchOrOutlineSolid, If(optUseHatchSolid.Checked, "0", "1"))
        SaveSetting("RALVIVAN", _RegSection, RegName_ColorNumber_Solid, txtColorNumberSolid.Text)

    End Sub


    ''' <summary>
    ''' In user mode OK needs at least one direction; with both boxes cleared it is disabled, while
    ''' solid mode always allows OK.
    ''' </summary>
    Private Sub chk_CheckedChanged(sender As Object, e As EventArgs) Handles chkHoriReBar.CheckedChanged, chkVertReBar.CheckedChanged
        If optUser.Checked Then
            btnOk.Enabled = chkHoriReBar.Checked OrElse chkVertReBar.Checked
        Else
            btnOk.Enabled = True
        End If
    End Sub

    Private Sub optDistanceOrBarCount_CheckedChanged(sender As Object, e As EventArgs) Handles optDistance.CheckedChanged, optBarCount.CheckedChanged
        If optDistance.Visible Then

        End If

    End Sub

    ''' <summary>
    ''' Handles both radio buttons, so one switch raises it twice; both calls are repeatable with
    ''' the same outcome.
    ''' </summary>
    Private Sub optUser_CheckedChanged(sender As Object, e As EventArgs) Handles optUser.CheckedChanged, optSolid.CheckedChanged
        psCheckOption()
        chk_CheckedChanged(sender, e)

    End Sub

    ''' <summary>
    ''' Does nothing until loading has finished.
    ''' </summary>
    Private Sub psCheckOption()
        If Not _Loaded Then Exit Sub
        If IsByInnerPoint Then
            gbDistanceOrCount.Visible = False
        Else
            gbDistanceOrCount.Visible = True
            chkHoriConnect.Visible = False
            chkVertConnect.Visible = False
        End If

        ' User mode enables the direction, spacing, layer, color and explode controls and disables
        ' the solid ones; solid mode does the exact reverse.
        If optUser.Checked Then
            chkHoriReBar.Enabled = True
            chkVertReBar.Enabled = True
            optDistance.Enabled = True
            optBarCount.Enabled = True
            txtHoriDistance.Enabled = True
            txtVertDistance.Enabled = True
            txtHoriLayerNumber.Enabled = True
            txtVertLayerNumber.Enabled = True

            chkHoriConnect.Enabled = True

            chkVertConnect.Enabled = True


            txtHoriBarCount.Enabled = True
            txtVertBarCount.Enabled = True

            txtHoriColorNumber.Enabled = True
            txtVertColorNumber.Enabled = True

            optExplodePolyline.Enabled = True
            optExplodeLine.Enabled = True
            chkExplodeUser.Enabled = True

            optUseHatchSolid.Enabled = False
            optUseOutlineSolid.Enabled = False
            txtLayerNumberSolid.Enabled = False
            txtColorNumberSolid.Enabled = False

        Else
            chkHoriReBar.Enabled = False
            chkVertReBar.Enabled = False
            optDistance.Enabled = False
            optBarCount.Enabled = False
            txtHoriDistance.Enabled = False
            txtVertDistance.Enabled = False
            txtHoriLayerNumber.Enabled = False
            txtVertLayerNumber.Enabled = False

            chkHoriConnect.Enabled = False
            chkVertConnect.Enabled = False

            txtHoriBarCount.Enabled = False
            txtVertBarCount.Enabled = False

            txtHoriColorNumber.Enabled = False
            txtVertColorNumber.Enabled = False

            optExplodePolyline.Enabled = False
            optExplodeLine.Enabled = False
            chkExplodeUser.Enabled = False

            optUseHatchSolid.Enabled = True
            optUseOutlineSolid.Enabled = True
            txtLayerNumberSolid.Enabled = True
            txtColorNumberSolid.Enabled = True

        End If

        ' Re-applies the bar-count enablement and the forced hatch choice after the blanket
        ' settings above.
        psRectangleHatchArea()
    End Sub

    Private Sub txt_Enter(sender As Object, e As EventArgs) Handles txtHoriDistance.Enter, txtVertDistance.Enter, txtHoriBarCount.Enter, txtVertBarCount.Enter, txtHoriLayerNumber.Enter, txtVertLayerNumber.Enter, txtLayerNumberSolid.Enter, txtHoriFormula.Enter, txtVertFormula.Enter, txtHoriCalcResult.Enter, txtVertCalcResult.Enter, txtHoriColorNumber.Enter, txtVertColorNumber.Enter
        SelectAllForTextBox(Me, sender)
    End Sub

    ''' <summary>
    ''' Also fires while LoadOption restores the formulas, so the result boxes are filled at load.
    ''' The value is converted to Decimal and rounded to 3 decimal places with RoundMode.RoundUp
    ''' before being shown.
    ''' </summary>
    Private Sub txtFormula_TextChanged(sender As Object, e As EventArgs) Handles txtHoriFormula.TextChanged, txtVertFormula.TextChanged
        ' Uses late-bound sender.Name and compares it with each formula box's name to pick the
        ' direction.
        Select Case sender.Name
            Case txtHoriFormula.Name
                txtHoriCalcResult.Text = Round(CDec(gCalc.Evaluate(txtHoriFormula.Text)), 3, RoundMode.RoundUp)
            Case txtVertFormula.Name
                txtVertCalcResult.Text = Round(CDec(gCalc.Evaluate(txtVertFormula.Text)), 3, RoundMode.RoundUp)
        End Select
    End Sub

    ''' <summary>
    ''' Only for rectangular areas, and skipped when the change came from txtBarCount_TextChanged
    ''' writing this box.
    ''' </summary>
    Private Sub txtDistance_TextChanged(sender As Object, e As EventArgs) Handles txtHoriDistance.TextChanged, txtVertDistance.TextChanged
        If Not IsRectangleHatchArea Then Exit Sub
        If _Typing Then Exit Sub
        _Typing = True

        Dim distance As Double
        Select Case CType(sender, TextBox).Name
            Case txtHoriDistance.Name
                ' Horizontal spacing is paired with VertLength; text that does not parse as a
                ' number sets the count to 0.
                If Double.TryParse(txtHoriDistance.Text.Trim, distance) Then
                    txtHoriBarCount.Text = cytalia.Admin.AutoCad.Rebar.GetDistanceByCount(VertLength, distance)
                Else
                    txtHoriBarCount.Text = 0
                End If
            Case txtVertDistance.Name
                ' Vertical spacing is paired with HoriLength, following the same rule.
                If Double.TryParse(txtVertDistance.Text.Trim, distance) Then
                    txtVertBarCount.Text = cytalia.Admin.AutoCad.Rebar.GetDistanceByCount(HoriLength, distance)
                Else
                    txtVertBarCount.Text = 0
                End If
        End Select

        ' Cleared only after the write, so the TextChanged raised in the other box has already
        ' returned early.
        _Typing = False
    End Sub



    ''' <summary>
    ''' Reverse of txtDistance_TextChanged: a typed count recalculates the spacing of the same
    ''' direction against the same length, under the same guard.
    ''' </summary>
    Private Sub txtBarCount_TextChanged(sender As Object, e As EventArgs) Handles txtHoriBarCount.TextChanged, txtVertBarCount.TextChanged
        If Not IsRectangleHatchArea Then Exit Sub
        If _Typing Then Exit Sub
        _Typing = True


        Dim nBarCount As Double
        Select Case CType(sender, TextBox).Name
            Case txtHoriBarCount.Name
                ' Parsed as Double, so text like "3.5" is accepted; text that does not parse sets
                ' the spacing to 0.
                If Double.TryParse(txtHoriBarCount.Text.Trim, nBarCount) Then
                    txtHoriDistance.Text = cytalia.Admin.AutoCad.Rebar.GetDistanceByCount(VertLength, nBarCount)
                Else
                    txtHoriDistance.Text = 0
                End If
            Case txtVertBarCount.Name
                If Double.TryParse(txtVertBarCount.Text.Trim, nBarCount) Then
                    txtVertDistance.Text = cytalia.Admin.AutoCad.Rebar.GetDistanceByCount(HoriLength, nBarCount)
                Else
                    txtVertDistance.Text = 0
                End If
        End Select

        _Typing = False


    End Sub
End Class
End Namespace
