' Edits three selection settings under SOLNETAPI/Config: automatic selection, moving to center,
' and an item percentage of the screen. The constructor scales control images, loads the stored
' values into the controls, then ensures the form is visible. OK writes the current values and
' closes. Cancel closes without writing.
Imports cytalia.Common

Namespace Sol
Public Class frmOptionSelect
    Public Sub New()
        ' 디자이너에서 이 호출이 필요합니다.
        InitializeComponent()
        '화면해상도에 따른 이미지 크기 변경
        Prinevik.PrinevikGeneral.SetImageSizeScale(Controls)

        LoadOption()
        Common.Windows.Form.EnsureVisible(Me)


    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        SaveOption()

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmOptionSelect_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub frmOptionSelect_Shown(sender As Object, e As EventArgs) Handles Me.Shown

    End Sub


    Private Sub LoadOption()
        Dim tmpVal As Object

        ' Booleans are stored as the text CStr gives and read back with CBool. Both default to
        ' True when absent.
        tmpVal = GetSetting("SOLNETAPI", "Config", "SelectAuto", CStr(True))
        chkAuto.Checked = CBool(tmpVal)

        tmpVal = GetSetting("SOLNETAPI", "Config", "SelectMoveCenter", CStr(True))
        chkCenter.Checked = CBool(tmpVal)

        tmpVal = GetSetting("SOLNETAPI", "Config", "SelectItemPercentAtScreen", "30")
        ' Val reads only the leading number, so a stored "30abc" shows as 30 and non-numeric text
        ' shows as 0.
        txtPercentAtScreen.Text = CStr(Val(tmpVal))

        ' Change_Check runs once after loading and again from each checkbox change handler.
        Change_Check()


    End Sub

    Private Sub SaveOption()

        SaveSetting("SOLNETAPI", "Config", "SelectAuto", CStr(chkAuto.Checked))
        SaveSetting("SOLNETAPI", "Config", "SelectMoveCenter", CStr(chkCenter.Checked))
        ' The box's text is saved as it stands, without passing through Val.
        SaveSetting("SOLNETAPI", "Config", "SelectItemPercentAtScreen", txtPercentAtScreen.Text)

    End Sub


    Private Sub txtPercentAtScreen_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPercentAtScreen.KeyPress
        ' Setting Handled to True drops any key that IsNumericKeyChar rejects.
        e.Handled = Not Windows.Form.IsNumericKeyChar(e.KeyChar)
    End Sub

    Private Sub chkAuto_CheckedChanged(sender As Object, e As EventArgs) Handles chkAuto.CheckedChanged
        Change_Check()
    End Sub

    Private Sub chkCenter_CheckedChanged(sender As Object, e As EventArgs) Handles chkCenter.CheckedChanged
        Change_Check()
    End Sub

    Private Sub Change_Check()

    End Sub
End Class
End Namespace
