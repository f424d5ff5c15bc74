Imports Autodesk.AutoCAD.ApplicationServices.Core
Friend Class uIconSprinkler
    Public Sub New()
        InitializeComponent()
        Init()
    End Sub
    Private Sub Init()
        ' qui attivo tooltip e click function
        For Each c As Control In Me.Controls
            ' Only controls named "btn" followed by a number get a tooltip and click handler; for
            ' example btn12 maps to command QA12, while btnOk is skipped.
            If c.Name.Length >= 4 _
                AndAlso c.Name.StartsWith("btn") _
                AndAlso IsNumeric(c.Name.Remove(0, 3)) Then

                Dim i As Integer = c.Name.Remove(0, 3)
                tt.SetToolTip(c, RalriLia.RalriLiaGlobal.gQACommands.GetCommandText("QA" & i))

                AddHandler c.Click, AddressOf btnClick
            End If
        Next
    End Sub
    Private Sub btnClick(sender As Object, e As EventArgs)
        Dim btn As Button = sender
        Dim myIcon As String = btn.Name
        Dim cmdName As String = "QA" & myIcon.Remove(0, 3)
        ' With no active drawing there is no editor to receive the command, so the click is
        ' ignored.
        If Application.DocumentManager.MdiActiveDocument Is Nothing Then Exit Sub
        ' The trailing line feed submits the command as if typed and confirmed with Enter.
        Application.DocumentManager.MdiActiveDocument.Editor.Document.SendStringToExecute(cmdName & vbLf, True, False, True)
    End Sub


End Class
