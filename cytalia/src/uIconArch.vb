Imports cytalia.RalriLia

' 건축 버튼 (QA 팔레트 '건축' 탭)
Friend Class uIconArch

    Public Sub New()
        InitializeComponent()
        ' Must follow InitializeComponent, which creates the buttons.
        InitButtons(Me, tt)
    End Sub

    ''' <summary>
    ''' "btn17" gets the text of QA17 as its tooltip and runs "QA17" on click (uIconSum uses it too).
    ''' </summary>
    Friend Shared Sub InitButtons(Owner As Control, tt As ToolTip)
        For Each ctrl As Control In Owner.Controls
            If ctrl.Name.Length >= 4 AndAlso
                ctrl.Name.StartsWith("btn") AndAlso
                IsNumeric(ctrl.Name.Remove(0, 3)) Then
                tt.SetToolTip(ctrl, RalriLia.RalriLiaGlobal.gQACommands.GetCommandText("QA" & ctrl.Name.Remove(0, 3)))
                AddHandler ctrl.Click, AddressOf btnClick
            End If
        Next
    End Sub

    Private Shared Sub btnClick(sender As Object, e As EventArgs)
        ' The line feed submits the command.
        If Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument Is Nothing Then Exit Sub
        Autodesk.AutoCAD.ApplicationServices.Core.Application _
             .DocumentManager.MdiActiveDocument _
             .Editor.Document.SendStringToExecute("QA" & CType(sender, Button).Name.Remove(0, 3) & vbLf, True, False, True)
    End Sub

End Class
