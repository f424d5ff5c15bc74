' A tool-window dialog that evaluates a typed formula, shows the rounded value live, and hands
' back either the cleaned value text or the cleaned formula text through Result when it closes.
' Editing the formula, choosing a decimal count or switching the rounding option each call Calc,
' which evaluates through SolGlobal.gCalc and rounds with Common.MathF.Round. The _FormCreated
' flag keeps those handlers from calculating while the constructor is still filling the controls.
' The decimal count and rounding kind are loaded from saved settings when the form is shown, and
' saved again only when a result was accepted.
Namespace Sol
Public Class frmCalcText
    Private _Formula As String
    Private _Result As String

    Private Const _ERRMSG_NOTVALUE As String = "값이 없습니다"
    Private Const _ERRMSG_NOTFORMULA As String = "수식이 없습니다"

    Const RegName_Formula As String = "Formula"
    Const RegName_Dec As String = "Dec"
    Const RegName_Dec_Default As String = "3"
    Const RegName_DecKind As String = "DecKind"
    Const RegName_DecKind_Default As String = "0"

    Private _FormCreated As Boolean

    Public Shadows Property Formula() As String
        Get
            Return _Formula
        End Get
        Set(ByVal value As String)
            ' Once the form is constructed, this assignment raises TextChanged, so the value box
            ' is recalculated straight away.
            _Formula = value
            txtFormula.Text = _Formula
        End Set
    End Property


    Public ReadOnly Property Result() As String
        Get
            Return _Result
        End Get
    End Property

    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        Common.Windows.Form.LoadFormSizeFixedToolWindow(Me)
        Common.Windows.Form.EnsureVisible(Me)
        Init()

        ' This is set last so that the cboDec.Text assignment in Init does not run Calc against an
        ' empty formula.
        _FormCreated = True
    End Sub

    Private Sub Init()
        _Result = ""

        Dim I As Integer

        ' This offers 0 through 10 decimal places, eleven entries in all.
        For I = 0 To 10
            cboDec.Items.Add(I.ToString)
        Next

        cboDec.Text = RegName_Dec_Default

    End Sub

    Private Sub frmCalcText_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Settings are saved only after an Apply step stored a non-empty result, so Cancel or
        ' closing the window leaves saved options untouched.
        If _Result.Length > 0 Then
            SaveOption()
        End If

        Common.Windows.Form.SaveFormSizeFixedToolWindow(Me)
    End Sub


    Private Sub frmCalcText_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F4 Then
            ApplyValue()
        ElseIf e.KeyCode = Keys.F5 Then
            ApplyFormula()
        End If
    End Sub

    Private Sub frmCalcText_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        LoadOption()

        txtFormula.Focus()
        txtFormula.SelectionStart = txtFormula.TextLength
        txtFormula.SelectionLength = 0
    End Sub


    Private Sub ApplyValue()
        Dim sValue As String

        ' Spaces are stripped and letters uppercased before the empty check, so input made only of
        ' spaces counts as no value.
        sValue = txtValue.Text.Replace(" ", "").ToUpper

        If sValue.Length = 0 Then
            MessageBox.Show(_ERRMSG_NOTVALUE)
            txtValue.Focus()
            Exit Sub
        End If

        _Result = sValue

        Me.Close()
    End Sub

    Private Sub ApplyFormula()
        Dim sFormula As String

        sFormula = txtFormula.Text.Replace(" ", "").ToUpper

        If sFormula.Length = 0 Then
            MessageBox.Show(_ERRMSG_NOTFORMULA)
            txtFormula.Focus()
            Exit Sub
        End If

        _Result = sFormula
        Me.Close()
    End Sub


    Private Sub btnApplyValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApplyValue.Click
        ApplyValue()
    End Sub

    Private Sub btnApplyFormula_Click(sender As Object, e As EventArgs) Handles btnApplyFormula.Click
        ApplyFormula()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, _
                                      ByVal e As System.EventArgs) Handles btnCancel.Click
        _Result = ""
        Me.Close()
    End Sub

    Private Sub LoadOption()

        txtFormula.Text = Formula

        cboDec.Text = GetSetting("RALVIVAN", Me.Name, RegName_Dec, RegName_Dec_Default)


        ' The stored kind maps 0 to down, 1 to round and 2 to up. Any other number leaves the
        ' radio buttons as they are, and non-numeric text makes CInt throw.
        Select Case CInt(GetSetting("RALVIVAN", Me.Name, RegName_DecKind, RegName_DecKind_Default))
            Case 0
                optDecDown.Checked = True
            Case 1
                optDecRound.Checked = True
            Case 2
                optDecUp.Checked = True
        End Select

    End Sub

    Private Sub SaveOption()

        Dim iDecKind As Integer
        SaveSetting("RALVIVAN", Me.Name, RegName_Dec, cboDec.Text)

        iDecKind = GetDecKind()

        SaveSetting("RALVIVAN", Me.Name, RegName_DecKind, iDecKind.ToString)

    End Sub

    ''' <summary>
    ''' Up is the fallback whenever neither down nor round is checked.
    ''' </summary>
    Private Function GetDecKind() As Integer
        If optDecDown.Checked Then
            Return 0
        ElseIf optDecRound.Checked Then
            Return 1
        Else
            Return 2
        End If
    End Function

    Private Sub txtFormula_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFormula.TextChanged
        If _FormCreated Then Calc()
    End Sub

    Private Sub txt_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtValue.Enter

        Common.Windows.Form.SelectAllForTextBox(Me, sender)


    End Sub

    Private Sub cboDec_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDec.SelectedIndexChanged
        If _FormCreated Then Calc()
    End Sub

    Private Sub Calc()
        Dim iDecKind As Integer

        iDecKind = GetDecKind()

        ' The 0, 1 and 2 kind is cast directly to RoundMode, so its order must match that enum.
        ' For example, with cboDec at 2, the evaluated value is rounded to two places.
        txtValue.Text = CStr(Common.MathF.Round(CDec(SolGlobal.gCalc.Evaluate(txtFormula.Text)), CInt(cboDec.Text), CType(iDecKind, Common.MathF.RoundMode)))


    End Sub

    Private Sub optDec_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDecDown.CheckedChanged, optDecUp.CheckedChanged, optDecRound.CheckedChanged
        Dim btn = DirectCast(sender, RadioButton)

        ' Switching options raises CheckedChanged on both the old and the new button, and the
        ' Checked test limits recalculation to the newly checked one.
        If _FormCreated AndAlso btn.Checked Then Calc()


    End Sub
End Class
End Namespace
