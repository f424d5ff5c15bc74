' A dialog that asks for a trimmed kind name and, only in SanKind mode, a floor height, then
' closes with OK or Cancel. The caller reads KindName and FloorHeight after an OK result. The mode
' passed to the constructor sets the caption from the enum's Description attribute and decides
' whether the height controls are shown.
Imports cytalia.Common.Util
Imports cytalia.Common.Windows

Namespace Sol
Public Class frmSanKindNameHeight
    ''' <summary>
    ''' Each member's Description text becomes the window caption in Init.
    ''' </summary>
    Public Enum FormTypeEnum
        <System.ComponentModel.Description("내역 공종")> Kind = 0
        <System.ComponentModel.Description("산출 공종")> SanKind
    End Enum

    Private _KindName As String

    Public ReadOnly Property KindName() As String
        Get
            Return _KindName
        End Get
    End Property

    Private _FloorHeight As Double

    Public ReadOnly Property FloorHeight() As Double
        Get
            Return _FloorHeight
        End Get
    End Property

    Public Sub New(FormType As FormTypeEnum)
        InitializeComponent()

        Call Init(FormType)

        Form.EnsureVisible(Me)
    End Sub

    ''' <summary>
    ''' In Kind mode the height label and box are hidden, so FloorHeight stays 0 unless hidden text
    ''' parses.
    ''' </summary>
    Private Sub Init(FormType As FormTypeEnum)
        Text = ComponentModel.GetEnumDescription(FormType)

        Dim bVisible = FormType = FormTypeEnum.SanKind

        lblFloorHeight.Visible = bVisible
        txtFloorHeight.Visible = bVisible
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        _KindName = txtKindName.Text.Trim()
        txtFloorHeight.Text.Trim()

        ' If the text fails to parse, for example empty or "1.2.3", TryParse leaves _FloorHeight
        ' at 0.
        Double.TryParse(txtFloorHeight.Text.Trim, _FloorHeight)

        DialogResult = DialogResult.OK

        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        DialogResult = DialogResult.Cancel

        Me.Close()
    End Sub

    ''' <summary>
    ''' Both text boxes share this handler, so entering either one selects its whole text.
    ''' </summary>
    Private Sub txtFloorHeight_Enter(sender As Object, e As EventArgs) Handles txtKindName.Enter, txtFloorHeight.Enter
        Form.SelectAllForTextBox(Me, sender)
    End Sub

    Private Sub txtFloorHeight_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtFloorHeight.KeyPress
        ' Marking a key Handled drops it, so only numeric-type key characters reach the height
        ' box.
        e.Handled = Not Form.IsNumericKeyChar(e.KeyChar)
    End Sub

    ''' <summary>
    ''' The position is stored as "left|top" in DPI-independent units and converted back to screen
    ''' DPI here.
    ''' </summary>
    Private Sub psLoadFormSize()
        Dim defLeft = Dpi.InvertDpi(Left)
        Dim defTop = Dpi.InvertDpi(Top)

        Dim defaultStr As String = defLeft & "|" & defTop

        Dim winSize() As String = GetSetting("SOLNETAPI", Name, "FormSize", defaultStr).Split("|")

        ' A stored value without exactly two parts falls back to the form's current position.
        If winSize.Length <> 2 Then
            winSize = defaultStr.Split("|")
        End If

        ' A part that CInt cannot convert throws, and the catch leaves the form where it is.
        Try
            For i As Integer = 0 To winSize.Length - 1
                winSize(i) = Dpi.ConvertDpi(CInt(winSize(i)))
            Next

            Location = New Point(CInt(winSize(0)), CInt(winSize(1)))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub psSaveFormSize()
        Dim defLeft = Dpi.InvertDpi(Left)
        Dim defTop = Dpi.InvertDpi(Top)

        Dim str As String = defLeft & "|" & defTop
        SaveSetting("SOLNETAPI", Name, "FormSize", str)
    End Sub
End Class
End Namespace
