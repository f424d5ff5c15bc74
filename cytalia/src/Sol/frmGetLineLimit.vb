' Dialog that asks for a line length limit and a line height, prefills both from per-user settings
' stored under this form's name, saves them back whenever it closes, and hands the caller the
' entered values through ReturnText.
Namespace Sol
Public Class frmGetLineLimit

	Public ReturnText As String

	Const REGNAME_LINE_LIMITLENGTH As String = "LineLimitLength"
	Const REGNAME_LINE_LIMITLENGTH_DEFULAT As String = "1000"
	Const REGNAME_LINE_HEIGHT As String = "LineHeight"
	Const REGNAME_LINE_HEIGHT_DEFULAT As String = "1"

	''' <summary>
	''' LoadOption must follow InitializeComponent so the text boxes exist; ReturnText starts empty,
	''' so closing by any route but OK reads as cancel.
	''' </summary>
	Sub New()
		InitializeComponent()
		SetImageSizeScale(Me.Controls)
		LoadOption()
		ReturnText = ""
		Common.Windows.Form.EnsureVisible(Me)
	End Sub

	Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
		' Joins the raw texts with a comma, e.g. "1000,1", without validating them.
		ReturnText = txtLimitLength.Text & "," & txtHeight.Text
		Me.Close()
	End Sub

	Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
		ReturnText = ""
		Me.Close()
	End Sub

	Private Sub frmInputBox_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
		' Runs on every close, including Cancel, so edits persist even when cancelled.
		SaveOption()
	End Sub

	Private Sub LoadOption()
		txtLimitLength.Text = GetSetting("SOLNETAPI", Me.Name, REGNAME_LINE_LIMITLENGTH, REGNAME_LINE_LIMITLENGTH_DEFULAT)
		txtHeight.Text = GetSetting("SOLNETAPI", Me.Name, REGNAME_LINE_HEIGHT, REGNAME_LINE_HEIGHT_DEFULAT)
	End Sub

	Private Sub SaveOption()

		Dim strLimitLength As String
		Dim strHeight As String

		' Spaces are stripped only for storage: "1 000" is saved as "1000", while ReturnText keeps
		' the spaces.
		strLimitLength = txtLimitLength.Text.Replace(" ", "")
		strHeight = txtHeight.Text.Replace(" ", "")

		SaveSetting("SOLNETAPI", Me.Name, REGNAME_LINE_LIMITLENGTH, strLimitLength)
		SaveSetting("SOLNETAPI", Me.Name, REGNAME_LINE_HEIGHT, strHeight)
	End Sub

End Class
End Namespace
