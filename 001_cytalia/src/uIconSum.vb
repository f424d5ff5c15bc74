Imports cytalia.RalriLia

' 집계 버튼 (QA 팔레트 '집계' 탭)
Friend Class uIconSum

    Public Sub New()
        InitializeComponent()
        ' Must follow InitializeComponent, which creates the buttons.
        Call Init()
    End Sub

    Private Sub Init()
        For Each ctrl As Control In Me.Controls
            If ctrl.Name.Length >= 4 AndAlso
                ctrl.Name.StartsWith("btn") AndAlso
                IsNumeric(ctrl.Name.Remove(0, 3)) Then
                tt.SetToolTip(ctrl, RalriLia.RalriLiaGlobal.gQACommands.GetCommandText("QA" & ctrl.Name.Remove(0, 3)))
                AddHandler ctrl.Click, AddressOf btnClick
            End If
        Next
    End Sub

    Private Sub btnClick(sender As Object, e As EventArgs)
        ' "btn17" runs "QA17"; the line feed submits the command.
        Autodesk.AutoCAD.ApplicationServices.Core.Application _
             .DocumentManager.MdiActiveDocument _
             .Editor.Document.SendStringToExecute("QA" & CType(sender, Button).Name.Remove(0, 3) & vbLf, True, False, True)
    End Sub

End Class
