' A modal dialog for editing a layer number and an entry text, titled with an entity type and
' count. Callers call Init before showing it, then read LayerNumber and Entry when DialogResult is
' OK. Close returns Cancel and End returns Abort, and both leave the fields unchanged. Two helpers
' save and restore the form's screen position in the "SOLNETAPI" settings as DPI-independent
' "left|top" text.
Namespace Prinevik
Public Class frmInputLayerEntry
    ''' <summary>
    ''' Set only when OK is clicked, so after Cancel or Abort these keep any earlier values.
    ''' </summary>
    Public LayerNumber As String
    Public Entry As String

    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        Common.Windows.Form.EnsureVisible(Me)
    End Sub

    Public Sub Init(ByVal LayerNumber As String, ByVal Entry As String, ByVal Count As Integer, ByVal EntityType As String)
        Me.txtLayerNumber.Text = LayerNumber
        Me.txtEntry.Text = Entry
        ' For example, EntityType "Pipe" and Count 3 give the title "기구 정보 설정: Pipe(3)".
        Me.Text = "기구 정보 설정: " & EntityType & "(" & Count.ToString & ")"
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        LayerNumber = Me.txtLayerNumber.Text
        Entry = Me.txtEntry.Text
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnEnd_Click(sender As Object, e As EventArgs) Handles btnEnd.Click
        ' Abort gives the caller a third result, separate from Cancel, to branch on.
        Me.DialogResult = DialogResult.Abort
        Me.Close()
    End Sub

    Private Sub frmInputLayerEntry_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub frmInputLayerEntry_Load(sender As Object, e As EventArgs) Handles Me.Load

    End Sub

    ''' <summary>
    ''' Both text boxes share this handler, so focusing either selects all its text and typing
    ''' replaces it.
    ''' </summary>
    Private Sub txtLayerNumber_GotFocus(sender As Object, e As EventArgs) Handles txtLayerNumber.GotFocus, txtEntry.GotFocus
        Dim txtBox As TextBox = CType(sender, TextBox)
        txtBox.SelectionStart = 0
        txtBox.SelectionLength = txtBox.Text.Length
    End Sub

    Private Sub txtLayerNumber_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtLayerNumber.KeyPress
        ' Setting Handled to True discards any key that IsNumericKeyChar rejects.
        e.Handled = Not Common.Windows.Form.IsNumericKeyChar(e.KeyChar)
    End Sub

#Region "ini정보"
    Private Sub psLoadFormSize()

        Dim leftPos As Integer = Common.Windows.Dpi.InvertDpi(Me.Left)
        Dim topPos As Integer = Common.Windows.Dpi.InvertDpi(Me.Top)
        Dim set_default As String = leftPos & "|" & topPos
        Dim sizeValues() As String = GetSetting("SOLNETAPI", Me.Name, "FormSize", set_default).Split("|")

        ' A saved value without exactly two parts, such as "120|80|5", falls back to the current
        ' position.
        If sizeValues.Length <> 2 Then
            sizeValues = set_default.Split("|")
        End If
        ' If CInt fails on a part, the exception is swallowed and the form stays where it is.
        Try
            For n As Integer = 0 To sizeValues.Length - 1
                sizeValues(n) = Common.Windows.Dpi.ConvertDpi(CInt(sizeValues(n)))
            Next n
            Location = New Point(sizeValues(0), sizeValues(1))
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Saving with InvertDpi lets psLoadFormSize rescale the position through ConvertDpi at
    ''' whatever DPI is active then.
    ''' </summary>
    Private Sub psSaveFormSize()
        Dim leftPos As Integer = Common.Windows.Dpi.InvertDpi(Me.Left)
        Dim topPos As Integer = Common.Windows.Dpi.InvertDpi(Me.Top)

        Dim sizeValue As String
        sizeValue = leftPos & "|" & topPos
        SaveSetting("SOLNETAPI", Me.Name, "FormSize", sizeValue)
    End Sub
#End Region

End Class
End Namespace
