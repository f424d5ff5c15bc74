' Runs the configuration dialog's lifecycle. Construction builds the designer controls, scales
' their images, keeps the form on screen, then places the background-color label beside its
' button. Shown restores the last selected tab from a shared global before loading settings
' through psLoad, and FormClosing writes the tab back. OK closes only after pfSave succeeds.
Namespace Sol
Partial Friend Class frmConfig
    Inherits System.Windows.Forms.Form

#Region "Constructor"
    Public Sub New()
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()
        ' Control 속성 reset by design
        Prinevik.PrinevikGeneral.SetImageSizeScale(Me.Controls)
        Common.Windows.Form.EnsureVisible(Me)
        ' 초기 실행 코드는 다음 InitializeComponent() 호출 뒤에 추가하십시오.
        Me.Init()
    End Sub
#End Region

#Region "Init"
    Public WithEvents grdRebar As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

    Private _QtySumConfig As Admin.Config.QtySum = New Admin.Config.QtySum
    Private _SprinklerConfig As Admin.Config.SprinklerSize = New Admin.Config.SprinklerSize
    Private _PerPyungCodeRangeConfig As Admin.Config.PerPyungCodeRange = New Admin.Config.PerPyungCodeRange
    Private _RebarConnectConfig As Admin.Config.RebarConnect = New Admin.Config.RebarConnect

    Private Sub Init()
        ' The label starts three DPI-scaled pixels past the button's right edge, at the button's
        ' top, and is 60 scaled pixels wide.
        Dim x = Me.btnExcelExportBackColorImage.Left + Me.btnExcelExportBackColorImage.Width + Common.Windows.Dpi.ConvertDpi(3)
        Dim y = Common.Windows.Dpi.ConvertDpi(60)
        Me.lblExcelExportBackColorImage.Location = New Point(x, Me.btnExcelExportBackColorImage.Top)
        Me.lblExcelExportBackColorImage.Width = y
    End Sub
#End Region

#Region "Event"
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' When saving fails, the dialog stays open.
        If pfSave() = True Then
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub frmNordaToTextProp_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' This also runs on Cancel, so the tab is remembered either way.
        SolGlobal.gFrmConfig_TabIndex = tc.SelectedIndex
    End Sub

    Private Sub frmNordaToTextProp_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        tc.SelectedIndex = SolGlobal.gFrmConfig_TabIndex
        psLoad()
    End Sub
#End Region

End Class
End Namespace
