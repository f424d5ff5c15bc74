' Edits four decimal-place counts and a choice of which one is current, reading and writing them
' through Formula's getters and setters. The constructor restores the window size and fills the
' combos. Values are loaded when the form is shown and saved only on Apply, while every close
' saves the window size.
Namespace Prinevik
Public Class frmOptionDec

    Public Sub New()
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        Common.Windows.Form.LoadFormSizeFixedToolWindow(Me)
        cytalia.Common.Windows.Form.EnsureVisible(Me)

        Call Init()
    End Sub

    Private Sub Init()

        ' The bounds are inclusive, so each combo offers the eleven choices 0 through 10.
        For i As Integer = 0 To 10
            cboStandard.Items.Add(i.ToString)
            cboArchitecture.Items.Add(i.ToString)
            cboEquipment.Items.Add(i.ToString)
            cboElectric.Items.Add(i.ToString)
        Next i

    End Sub

    ''' <summary>
    ''' FormClosing runs for Apply, Close and the window's own close box alike.
    ''' </summary>
    Private Sub frmCalcText_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Common.Windows.Form.SaveFormSizeFixedToolWindow(Me)
    End Sub

    Private Sub frmCalcText_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Call LoadOption()
    End Sub

    Private Sub btnApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnApply.Click
        Call SaveOption()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub LoadOption()
        cboStandard.Text = CStr(cytalia.Admin.AutoCad.Formula.GetDecStandard())
        cboArchitecture.Text = CStr(cytalia.Admin.AutoCad.Formula.GetDecArchitecture())
        cboEquipment.Text = CStr(cytalia.Admin.AutoCad.Formula.GetDecEquipment())
        cboElectric.Text = CStr(cytalia.Admin.AutoCad.Formula.GetDecElectric())

        ' Codes 0 to 3 match the order SaveOption writes; any other code leaves the buttons
        ' unchanged.
        Select Case cytalia.Admin.AutoCad.Formula.GetDecCurrentOption
            Case 0
                optDecStandard.Checked = True
            Case 1
                optArchitecture.Checked = True
            Case 2
                optEquipment.Checked = True
            Case 3
                optElectric.Checked = True
        End Select
    End Sub

    Private Sub SaveOption()

        ' CInt throws on non-numeric combo text, which stops the remaining setters from running.
        cytalia.Admin.AutoCad.Formula.SetDecStandard(CInt(cboStandard.Text))
        cytalia.Admin.AutoCad.Formula.SetDecArchitecture(CInt(cboArchitecture.Text))
        cytalia.Admin.AutoCad.Formula.SetDecEquipment(CInt(cboEquipment.Text))
        cytalia.Admin.AutoCad.Formula.SetDecElectric(CInt(cboElectric.Text))

        Dim intOptionDec As Integer

        ' The first checked button in this order decides the code, and 0 (standard) is the
        ' fallback when none is checked.
        If optArchitecture.Checked Then
            intOptionDec = 1
        ElseIf optEquipment.Checked Then
            intOptionDec = 2
        ElseIf optElectric.Checked Then
            intOptionDec = 3
        Else
            intOptionDec = 0
        End If

        cytalia.Admin.AutoCad.Formula.SetDecCurrentOption(intOptionDec)

    End Sub

End Class
End Namespace
