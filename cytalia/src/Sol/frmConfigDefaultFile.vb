' Lets the user choose five default file paths and keeps them in the registry through VB's
' `GetSetting`/`SaveSetting` under the Config section. The paths are loaded when the form is first
' shown and written back only on OK. After both steps they are copied into public fields, which a
' caller can read once the form closes. Each browse button fills the text box that matches it.
Namespace Sol
Public Class frmConfigDefaultFile
    ''' <summary>
    ''' Filled by `psLoad` and overwritten on OK; if the form is never shown they remain Nothing.
    ''' </summary>
    Public VarDicFile As String
    Public SanDicFile As String

    Public WorkFile As String
    Public MainFile As String
    Public MainSubFile As String

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Writes the registry first, then copies the same text into the fields, so both hold
        ' identical values.
        psSave()
        WorkFile = txtWorkFile.Text
        MainFile = txtMainFile.Text
        MainSubFile = txtMainSubFile.Text
        VarDicFile = txtVarDicFile.Text
        SanDicFile = txtSanDicFile.Text
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Cancel leaves the registry untouched, and the fields keep the values loaded in `psLoad`.
        Me.Close()
    End Sub

    Public Sub New()
        InitializeComponent()
        Prinevik.PrinevikGeneral.SetImageSizeScale(Me.Controls)
        ' form화면 강제 조정 
        Common.Windows.Form.EnsureVisible(Me)
    End Sub

    Private Sub frmConfigDefaultFile_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub

    Private Sub frmConfigDefaultFile_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Loading in Shown rather than in the constructor means the fields are empty until the
        ' form has actually been displayed.
        psLoad()
    End Sub

    Private Sub psLoad()
        ' A missing registry value yields an empty string, which the text box shows as blank.
        txtWorkFile.Text = GetSetting("SOLNETAPI", "Config", "DefaultFile_Work", "")
        txtMainFile.Text = GetSetting("SOLNETAPI", "Config", "DefaultFile_Main", "")
        txtMainSubFile.Text = GetSetting("SOLNETAPI", "Config", "DefaultFile_MainSub", "")
        txtVarDicFile.Text = GetSetting("SOLNETAPI", "Config", "DefaultFile_Var", "")
        txtSanDicFile.Text = GetSetting("SOLNETAPI", "Config", "DefaultFile_San", "")
        WorkFile = txtWorkFile.Text
        MainFile = txtMainFile.Text
        MainSubFile = txtMainSubFile.Text
        VarDicFile = txtVarDicFile.Text
        SanDicFile = txtSanDicFile.Text
    End Sub

    Private Sub psSave()
        SaveSetting("SOLNETAPI", "Config", "DefaultFile_Work", txtWorkFile.Text)
        SaveSetting("SOLNETAPI", "Config", "DefaultFile_Main", txtMainFile.Text)
        SaveSetting("SOLNETAPI", "Config", "DefaultFile_MainSub", txtMainSubFile.Text)
        SaveSetting("SOLNETAPI", "Config", "DefaultFile_Var", txtVarDicFile.Text)
        SaveSetting("SOLNETAPI", "Config", "DefaultFile_San", txtSanDicFile.Text)
    End Sub

    Private Sub btnWorkFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMainSubFile.Click, btnWorkFile.Click, btnMainFile.Click, btnVarDicFile.Click, btnSanDicFile.Click
        ' Reads `Name` through late binding and routes the click by comparing it with each browse
        ' button's name.
        Dim senderName = sender.Name
        Dim rtn As String
        If senderName = btnWorkFile.Name Then
            rtn = Prinevik.PrinevikGeneral.gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.Work)
            ' An empty result leaves the existing path unchanged.
            If rtn.Length <> 0 Then txtWorkFile.Text = rtn
        ElseIf senderName = btnMainFile.Name Then
            rtn = Prinevik.PrinevikGeneral.gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.Main)
            If rtn.Length <> 0 Then txtMainFile.Text = rtn
        ElseIf senderName = btnMainSubFile.Name Then
            rtn = Prinevik.PrinevikGeneral.gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.MainSub)
            If rtn.Length <> 0 Then txtMainSubFile.Text = rtn
        ElseIf senderName = btnVarDicFile.Name Then
            rtn = Prinevik.PrinevikGeneral.gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.VarDic)
            If rtn.Length <> 0 Then txtVarDicFile.Text = rtn
        ElseIf senderName = btnSanDicFile.Name Then
            rtn = Prinevik.PrinevikGeneral.gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.SanDic)
            If rtn.Length <> 0 Then txtSanDicFile.Text = rtn
        End If
    End Sub
End Class
End Namespace
