' Lets the user view and edit a free-text layer list stored in Visual Basic's per-user application
' settings under a fixed application, section and key. The list is read into the text box once,
' when the form is first activated. It is written back only when OK is pressed, and Cancel closes
' without saving.
Namespace Prinevik
Public Class frmLayerList
    Private _Loaded As Boolean = False

    Public Sub New()

        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        ' InitializeComponent() 호출 뒤에 초기화 코드를 추가하세요.
        PrinevikGeneral.SetImageSizeScale(Me.Controls)
        cytalia.Common.Windows.Form.EnsureVisible(Me)

    End Sub

    Private Sub frmListChoice_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Activated fires each time the form regains focus, so the flag limits loading to the
        ' first time and keeps later activations from overwriting unsaved edits.
        If Not _Loaded Then
            _Loaded = True
            psLoadLayerList()
        End If

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        psSaveLayerList()
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub psLoadLayerList()

        Dim sDefault As String = ""
        rtbLayerList.Text = GetSetting("SOLNETAPI", "Config", "LayerList", sDefault)

    End Sub

    Private Sub psSaveLayerList()

        Call SaveSetting("SOLNETAPI", "Config", "LayerList", rtbLayerList.Text)

    End Sub

End Class
End Namespace
