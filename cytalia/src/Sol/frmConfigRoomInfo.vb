' A fixed-size tool window that edits the room-information display options kept in the VB
' application settings store, under the "SOLNETAPI" application and "Config" section. The controls
' are filled when the form is first shown, not when it is constructed. Values are written back
' only when OK passes the text-height check. Checkboxes are stored as "1"/"0" strings, and the
' three layer radio buttons as "0", "1" or "2". The window's saved size is restored in the
' constructor and saved again however the form closes.
Namespace Sol
Public Class frmConfigRoomInfo
#Region "Constructor"
  Public Sub New()
    InitializeComponent()
    Common.Windows.Form.LoadFormSizeFixedToolWindow(Me)
    Common.Windows.Form.EnsureVisible(Me)
  End Sub

#End Region ' Constructor

#Region "Event"
  Private Sub frmConfigRoomInfo_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    ' FormClosing fires for OK, Cancel and the title-bar close alike, so the window size is saved
    ' even when the options are discarded.
    Common.Windows.Form.SaveFormSizeFixedToolWindow(Me)
  End Sub

  Private Sub frmConfigRoomInfo_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    Call LoadOption()
  End Sub

  Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
    ' When validation fails the form stays open, so the user can fill in the text height and press
    ' OK again.
    If SaveOption() Then
      Me.Close()
    End If
  End Sub

  Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    Me.Close()
  End Sub
#End Region ' Event

#Region "Method"
  Private Sub LoadOption()
    ' Defaults to "100" and is shown exactly as stored, with no numeric check.
    txtRoomInfoTextHeight.Text = GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100")
    Dim strRoomInfoArea = GetSetting("SOLNETAPI", "Config", "RoomInfo_Area", "1")
    ' Only the exact string "1" checks the box, so "0", "" or "True" all leave it unchecked. The
    ' first seven options default to checked.
    chkRoomInfoArea.Checked = (strRoomInfoArea = "1")
    Dim strRoomInfoFenceLength = GetSetting("SOLNETAPI", "Config", "RoomInfo_FenceLength", "1")
    chkRoomInfoFenceLength.Checked = (strRoomInfoFenceLength = "1")
    Dim strRoomInfoLength = GetSetting("SOLNETAPI", "Config", "RoomInfo_Length", "1")
    chkRoomInfoLength.Checked = (strRoomInfoLength = "1")
    Dim strRoomInfoShortSide = GetSetting("SOLNETAPI", "Config", "RoomInfo_ShortSide", "1")
    chkRoomInfoShortSide.Checked = (strRoomInfoShortSide = "1")
    Dim strRoomInfoLongSide = GetSetting("SOLNETAPI", "Config", "RoomInfo_LongSide", "1")
    chkRoomInfoLongSide.Checked = (strRoomInfoLongSide = "1")
    Dim strRoomInfoHeight = GetSetting("SOLNETAPI", "Config", "RoomInfo_Height", "1")
    chkRoomInfoHeight.Checked = (strRoomInfoHeight = "1")
    Dim strRoomInfoWindow = GetSetting("SOLNETAPI", "Config", "RoomInfo_Window", "1")
    chkRoomInfoWindow.Checked = (strRoomInfoWindow = "1")
    '면적*높이
    Dim strRoomInfoAreaHeight = GetSetting("SOLNETAPI", "Config", "RoomInfo_AreaHeight", "0")
    ' These two options default to "0", so they start unchecked on first use.
    chkRoomInfoAreaHeight.Checked = (strRoomInfoAreaHeight = "1")
    '둘레*높이
    Dim strRoomInfoFenceLengthHeight = GetSetting("SOLNETAPI", "Config", "RoomInfo_FenceLengthHeight", "0")
    chkRoomInfoFenceLengthHeight.Checked = (strRoomInfoFenceLengthHeight = "1")
    Dim intLayer As Integer = 0
    ' If parsing fails, TryParse leaves intLayer at 0, so non-numeric text falls through to
    ' optDefault. Out-of-range numbers such as "5" land there too, through Case Else.
    Integer.TryParse(GetSetting("SOLNETAPI", "Config", "RoomInfo_Layer", "0"), intLayer)
    Select Case intLayer
      Case 1
        optIncrease.Checked = True
      Case 2
        optCurrent.Checked = True
      Case Else
        optDefault.Checked = True
    End Select
  End Sub

  Private Const _ERRMSG_NOTVALUE As String = "값이 없습니다."

  Private Function SaveOption() As Boolean
    ' Only spaces are stripped, not tabs. For example, " 1 00 " is saved as "100", and input made
    ' only of spaces becomes empty and is rejected below. The value is never checked to be
    ' numeric.
    Dim strRoomInfoTextHeight = txtRoomInfoTextHeight.Text.Replace(" ", "").ToUpper
    ' This check runs before any SaveSetting call, so a failed save writes nothing at all.
    If strRoomInfoTextHeight.Length = 0 Then
      MessageBox.Show(_ERRMSG_NOTVALUE)
      txtRoomInfoTextHeight.Focus()
      Return False
    End If
    SaveSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", strRoomInfoTextHeight)
    '면적
    Dim strRoomInfoArea = If(chkRoomInfoArea.Checked, "1", "0")
    SaveSetting("SOLNETAPI", "Config", "RoomInfo_Area", strRoomInfoArea)
    '둘레
    Dim strRoomInfoFenceLength = If(chkRoomInfoFenceLength.Checked, "1", "0")
    SaveSetting("SOLNETAPI", "Config", "RoomInfo_FenceLength", strRoomInfoFenceLength)
    '길이
    Dim strRoomInfoLength = If(chkRoomInfoLength.Checked, "1", "0")
    SaveSetting("SOLNETAPI", "Config", "RoomInfo_Length", strRoomInfoLength)
    '단변
    Dim strRoomInfoShortSide = If(chkRoomInfoShortSide.Checked, "1", "0")
    SaveSetting("SOLNETAPI", "Config", "RoomInfo_ShortSide", strRoomInfoShortSide)
    '장변
    Dim strRoomInfoLongSide = If(chkRoomInfoLongSide.Checked, "1", "0")
    SaveSetting("SOLNETAPI", "Config", "RoomInfo_LongSide", strRoomInfoLongSide)
    '높이
    Dim strRoomInfoHeight = If(chkRoomInfoHeight.Checked, "1", "0")
    SaveSetting("SOLNETAPI", "Config", "RoomInfo_Height", strRoomInfoHeight)
    '창호
    Dim strRoomInfoWindow = If(chkRoomInfoWindow.Checked, "1", "0")
    SaveSetting("SOLNETAPI", "Config", "RoomInfo_Window", strRoomInfoWindow)
    '면적*높이
    Dim strRoomInfoAreaHeight = If(chkRoomInfoAreaHeight.Checked, "1", "0")
    SaveSetting("SOLNETAPI", "Config", "RoomInfo_AreaHeight", strRoomInfoAreaHeight)
    '둘레*높이
    Dim strRoomInfoFenceLengthHeight = If(chkRoomInfoFenceLengthHeight.Checked, "1", "0")
    SaveSetting("SOLNETAPI", "Config", "RoomInfo_FenceLengthHeight", strRoomInfoFenceLengthHeight)
    '레이어
    Dim strRoomInfoLayer As String
    ' This is the inverse of the Select Case in LoadOption: 2 selects optCurrent, 1 selects
    ' optIncrease, and anything else selects optDefault.
    If optCurrent.Checked Then
      strRoomInfoLayer = "2"
    ElseIf optIncrease.Checked Then
      strRoomInfoLayer = "1"
    Else
      strRoomInfoLayer = "0"
    End If
    SaveSetting("SOLNETAPI", "Config", "RoomInfo_Layer", strRoomInfoLayer)
    Return True
  End Function
#End Region
End Class
End Namespace
