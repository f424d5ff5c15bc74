' QA 메뉴 팔레트 (SolNetApiUserButton.MakeQAMenuForPalette 가 탭/목록을 채운다)
Friend Class uQa

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' 팔레트를 보일 때마다: 현재 탭의 목록에 포커스
    ''' </summary>
    Public Sub Init()
        If tc.TabCount = 0 OrElse tc.SelectedIndex < 0 Then Exit Sub
        If tc.SelectedTab.Controls.Count > 0 Then tc.SelectedTab.Controls(0).Select()
    End Sub

End Class
