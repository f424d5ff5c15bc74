' Lets the user choose which Excel column letters hold unit, quantity and formula, kept under
' SOLNETAPI/ClipFindExcelOption in the Visual Basic registry settings. The constructor restores
' the window size and fills the three boxes from stored values. Apply normalizes and checks all
' three before writing any, and closes only when that succeeds. Closing the form by any route
' saves its window size.
Imports cytalia.Common

Namespace Sol
Public Class frmOptionExcelColumn
    Private Const _WorkName As String = "엑셀 열 옵션"

    Public Sub New()
        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()

        ' Saved geometry is restored first, so EnsureVisible then checks the restored position.
        Common.Windows.Form.LoadFormSizeFixedToolWindow(Me)
        Common.Windows.Form.EnsureVisible(Me)


        LoadOption()

    End Sub
    Private Sub frmCalcText_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        Common.Windows.Form.SaveFormSizeFixedToolWindow(Me)


    End Sub
    Private Sub frmCalcText_Shown(sender As Object, e As EventArgs) Handles Me.Shown

    End Sub

    Private Sub btnApply_Click(sender As Object, e As EventArgs) Handles btnApply.Click
        ' On a failed check the form stays open so the user can correct the entry.
        If SaveOption() Then
            Me.Close()
        End If

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()

    End Sub

    Private Sub LoadOption()
        Dim tmpVal As String

        ' Defaults apply when nothing has been saved yet, so a first run shows D, E and F.
        tmpVal = GetSetting("SOLNETAPI", "ClipFindExcelOption", "ColUnit", "D")
        txtUnit.Text = tmpVal

        tmpVal = GetSetting("SOLNETAPI", "ClipFindExcelOption", "ColQty", "E")
        txtQty.Text = tmpVal

        tmpVal = GetSetting("SOLNETAPI", "ClipFindExcelOption", "ColFormula", "F")
        txtFormula.Text = tmpVal


    End Sub

    Private Function SaveOption() As Boolean
        SaveOption = False

        ' Each index pairs a value with its label in sText, in the order unit, quantity, formula.
        Dim sVal(2) As String, sText(2) As String
        ' Spaces are removed and letters uppercased, so " a b " becomes "AB" before it is checked.
        sVal(0) = txtUnit.Text.Replace(" ", "").ToUpper()
        sVal(1) = txtQty.Text.Replace(" ", "").ToUpper()
        sVal(2) = txtFormula.Text.Replace(" ", "").ToUpper()

        sText(0) = "단위"
        sText(1) = "수량"
        sText(2) = "산식"

        Dim sError As String
        ' The first value IsColAlpha rejects shows its label and error, then exits with False.
        ' Nothing is saved unless all three pass.
        For i = 0 To 2
            sError = String.Empty
            If Not Excel.IsColAlpha(sVal(i), sError) Then
                MessageBox.Show(sText(i) & " - " & sError)
                Exit Function
            End If
        Next

        SaveSetting("SOLNETAPI", "ClipFindExcelOption", "ColUnit", sVal(0))
        SaveSetting("SOLNETAPI", "ClipFindExcelOption", "ColQty", sVal(1))
        SaveSetting("SOLNETAPI", "ClipFindExcelOption", "ColFormula", sVal(2))

        SaveOption = True

    End Function


End Class
End Namespace
