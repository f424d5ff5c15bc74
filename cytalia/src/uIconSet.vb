Imports AcApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Friend Class uIconSet

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Init()
    End Sub

    ''' <summary>
    ''' Gives each control named "btn" plus at least one more character a tooltip from the
    ''' command-text lookup and one shared click handler.
    ''' </summary>
    Private Sub Init()
        For Each c As Control In Me.Controls
            If c.Name.Length >= 4 Then
                If c.Name.StartsWith("btn") Then
                    Dim textKey As String = c.Name.Remove(0, 3)
                    ' A numeric suffix becomes "QA" plus the number, so "btn12" maps to "QA12"
                    ' while "btnZoom" maps to "Zoom".
                    Dim key As String = If(IsNumeric(textKey), "QA" + textKey, textKey)

                    tt.SetToolTip(c, RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(key))
                    AddHandler c.Click, AddressOf btnClick
                End If
            End If
        Next
    End Sub
    Private Sub btnClick(sender As Object, e As EventArgs)

        ' Rebuilds the key as Init does, so the command sent matches the tooltip.
        Dim textKey As String = CType(sender, Button).Name.Remove(0, 3)
        Dim strCmd As String = If(IsNumeric(textKey), "QA" + textKey, textKey)

        'run command
        If AcApp.DocumentManager.MdiActiveDocument Is Nothing Then Exit Sub
        ' The trailing line feed acts as Enter, so the command runs.
        AcApp.DocumentManager.MdiActiveDocument.Editor.Document.SendStringToExecute(strCmd + vbLf, True, False, True)

    End Sub

End Class
