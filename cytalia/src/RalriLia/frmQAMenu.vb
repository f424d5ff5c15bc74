' Provides a dialog for editing the quick-access menu definition, eleven button definitions and
' two view options. The constructor loads the options from the user's settings store and loads the
' current texts through SolNetApiUserButton, keeping the loaded copies in _QAMenu and _QAButtons.
' OK saves the options and writes back only the texts that differ from those copies, resetting
' each written item. The selected tab decides whether the Default button shows, and the first
' visit to the base tab builds a listing of the registered commands.
Imports cytalia.RalriLia.CadMenu
Imports System.Text
Namespace RalriLia
Friend Class frmQAMenu
    ''' <summary>
    ''' This is an upper index, not a count, so the arrays and loops cover 11 entries, 0 through 10;
    ''' _ButtonTextBoxs must hold that many boxes.
    ''' </summary>
    Private Const _QAMenuBound As Integer = 10
    ''' <summary>
    ''' These are compared with tc.SelectedTab.Name, so they must match the designer tab names.
    ''' </summary>
    Private Const _QAMenuName As String = "tpQAMenu"
    Private Const _QAButtonName As String = "tpQAButton"
    Private Const _QABaseName As String = "tpQABase"

    ''' <summary>
    ''' This holds the text as loaded, so that psSaveQAText can skip rewriting text that is
    ''' unchanged.
    ''' </summary>
    Private _QAMenu As String
    Private _QAButtons(_QAMenuBound) As String
    Private _ButtonTextBoxs() As RichTextBox

    Public Sub New()

        MyBase.New()

        InitializeComponent()

        Init()
        cytalia.Common.Windows.Form.EnsureVisible(Me)

    End Sub

    Private Sub Init()
        ' The array position is the button index used for reading and writing, and it must be
        ' filled before psLoadQAText indexes it.
        _ButtonTextBoxs = {rtbQAButton, rtbQAButton1, rtbQAButton2, rtbQAButton3, rtbQAButton4, rtbQAButton5, rtbQAButton6, rtbQAButton7, rtbQAButton8, rtbQAButton9, rtbQAButton10}

        psLoadConfig()
        psLoadQAText()
        psLoadUsage()

        ' This applies the Default-button state for the tab shown when the form opens.
        psTabSelected()

    End Sub

    Private Sub frmQAMenu_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    End Sub

    ''' <summary>
    ''' Edits are saved only here; Cancel or closing the window discards them.
    ''' </summary>
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        psSave()
        Me.Close()
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub psSave()
        psSaveConfig()
        psSaveQAText()
    End Sub

    Private Sub psLoadConfig()
        ' A missing value defaults to "1", so both options start checked; any stored value other
        ' than "1" reads as unchecked.
        chkViewButton.Checked = GetSetting("SOLNETAPI", "QAMenu", "QaMenu_ViewCommandButton", "1") = "1"
        chkViewDescription.Checked = GetSetting("SOLNETAPI", "QAMenu", "QaMenu_ViewDescriptArea", "1") = "1"
    End Sub

    Private Sub psSaveConfig()
        SaveSetting("SOLNETAPI", "QAMenu", "QaMenu_ViewCommandButton", If(chkViewButton.Checked, "1", "0"))
        SaveSetting("SOLNETAPI", "QAMenu", "QaMenu_ViewDescriptArea", If(chkViewDescription.Checked, "1", "0"))

    End Sub
    Private Sub psLoadQAText()
        _QAMenu = SolNetApiUserButton.ReadConfigDataQAMenu
        rtbQAMenu.Text = _QAMenu

        For i As Integer = 0 To _QAMenuBound
            _QAButtons(i) = SolNetApiUserButton.ReadConfigDataQAButtons(i)
            _ButtonTextBoxs(i).Text = _QAButtons(i)
        Next

    End Sub
    Private Sub psLoadUsage()
        rtbUsage.Text = GetUsage()
    End Sub

    Private Sub psLoadQABase()
        If rtbQABase.Text = "" Then
            rtbQABase.Text = GetQABase()
        End If
    End Sub

    Private Sub psSaveQAText()
        ' Each write is followed by the matching reset for that item only.
        If Not rtbQAMenu.Text.Equals(_QAMenu) Then
            SolNetApiUserButton.WriteConfigDataQAMenu(rtbQAMenu.Text)
            SolNetApiUserButton.ResetQAMenu()
        End If

        For i As Integer = 0 To _QAMenuBound
            ' For example, if only box 3 was edited, only index 3 is written and reset.
            If Not _ButtonTextBoxs(i).Text.Equals(_QAButtons(i)) Then
                SolNetApiUserButton.WriteConfigDataQAButtonExt(_ButtonTextBoxs(i).Text, i)
                SolNetApiUserButton.ResetQAButtons(i)
            End If
        Next
    End Sub
    Private Sub psSetDefaultQAMenu()
        ' The default is placed in the editor only and is persisted only if OK is pressed.
        rtbQAMenu.Text = SolNetApiUserButton.ReadConfigDataQAMenuDefault
    End Sub
    Private Sub psSetDefaultQAButton()
        ' Only the first box, index 0, receives the default; boxes 1 to 10 are left as they are.
        rtbQAButton.Text = SolNetApiUserButton.ReadConfigDataQAButtonDefault
    End Sub
    Private Sub btnDefault_Click(sender As Object, e As EventArgs) Handles btnDefault.Click
        If tc.SelectedTab.Name = _QAButtonName Then
            psSetDefaultQAButton()
        ElseIf tc.SelectedTab.Name = _QAMenuName Then
            psSetDefaultQAMenu()
        End If
    End Sub

    Private Sub tc_Selected(sender As Object, e As TabControlEventArgs) Handles tc.Selected
        psTabSelected()
    End Sub

    Private Sub psTabSelected()
        Select Case tc.SelectedTab.Name
            Case _QAMenuName, _QAButtonName
                ' The caption is the tab's own text followed by a default label with the Alt+D
                ' mnemonic.
                btnDefault.Text = tc.SelectedTab.Text & " 기본값(&D)"
                btnDefault.Visible = True
            Case _QABaseName
                ' The listing is built on the first visit; later visits keep the existing text.
                psLoadQABase()
                btnDefault.Visible = False
            Case Else
                btnDefault.Visible = False
        End Select

    End Sub

    Private Function GetUsage() As String
        ' This describes the menu format: a pipe starts a tab, commas separate commands, and
        ' colons separate a command's name, description and detail lines.
        Return "|[탭이름],[명령1이름]:[명령1설명]:[명령1상세설명1]:[명령1상세설명2]:... , [명령2이름]..." + vbCrLf + vbCrLf +
        "(예시) 탭의 구분자는 파이프(|)" + vbCrLf + vbCrLf +
        " |탭1번, QA, QAC:QA환경, QAD:변수사전: 변수사전을 편집하는: 명령입니다" + vbCrLf + vbCrLf +
        " |탭2번" + vbCrLf +
        " QA1, COPY:복사:캐드 복사명령어" + vbCrLf +
        " |탭3번" + vbCrLf +
        " MOVE:이동::캐드 이동명령어"
    End Function

    Private Function GetQABase() As String
        Dim ret As New StringBuilder

        ' This emits one line per registered command: name, text and description, joined by ": ".
        For Each Name As String In gQACommands.Keys

            Dim Command As AutoCadCommand.QACommand = gQACommands.GetCommand(Name)

            ret.Append(ConvertSplitChar(Name))
            ret.Append(": ")
            ret.Append(ConvertSplitChar(Command.Text))
            ret.Append(": ")
            ret.Append(ConvertSplitChar(Command.Description))
            ret.Append(vbCrLf)
        Next
        Return ret.ToString
    End Function

    Private Function ConvertSplitChar(Text As String) As String
        ' This turns every menu separator into a period, so "A:B|C" becomes "A.B.C" and the listed
        ' text contains no separators the menu format uses.
        Return Text.Replace(":", ".").Replace("|", ".").Replace(",", ".").Replace(vbLf, ".")
    End Function

End Class
End Namespace
