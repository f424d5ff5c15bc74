' 집계 버튼 (QA 팔레트 '집계' 탭)
Friend Class uIconSum

    Public Sub New()
        InitializeComponent()
        ' 툴팁과 클릭은 uIconArch 와 같다
        uIconArch.InitButtons(Me, tt)
    End Sub

End Class
