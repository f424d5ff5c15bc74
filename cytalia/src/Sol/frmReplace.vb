' A find-and-replace dialog that forwards its find and replace text to the dictionary form that
' owns it. The owner is captured when the dialog is shown, and its form Name selects both the
' label text and the form that receives the replace call.
Imports cytalia.Common.Windows

Namespace Sol
Public Class frmReplace
    ''' <summary>
    ''' Declared without a type, so it is cast to the matching form class before each use.
    ''' </summary>
    Private _Owner
    
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Select Case CType(_Owner, System.Windows.Forms.Form).Name
            Case "frmVarDic"
                ' Only the frmVarDic call takes a third argument, passed as False here.
                CType(_Owner, frmVarDic).pgsReplace(txtFind.Text, txtChange.Text, False)
            Case "frmVarDicShared"
                CType(_Owner, frmVarDicShared).pgsReplace(txtFind.Text, txtChange.Text)
            Case "frmSanEntryDic"
                CType(_Owner, frmSanEntryDic).pgsReplace(txtFind.Text, txtChange.Text)
        End Select
    End Sub

    Private Sub txtFind_TextChanged(sender As Object, e As EventArgs) Handles txtFind.TextChanged
        ' Clearing the find box disables Ok.
        btnOk.Enabled = txtFind.Text.Length > 0
    End Sub

    Private Sub frmReplace_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        _Owner = Me.Owner
        Select Case CType(_Owner, System.Windows.Forms.Form).Name
            Case "frmVarDic"
                lblField.Text = CType(_Owner, frmVarDic).ReplaceField
            Case "frmVarDicShared"
                lblField.Text = CType(_Owner, frmVarDicShared).ReplaceField
            Case "frmSanEntryDic"
                lblField.Text = CType(_Owner, frmSanEntryDic).ReplaceField
        End Select
    End Sub

    Public Sub New()
        
        ' 이 호출은 디자이너에 필요합니다.
        InitializeComponent()
        ' Runs after InitializeComponent so that the controls it rescales already exist.
        Prinevik.PrinevikGeneral.SetImageSizeScale(Me.Controls)
        Common.Windows.Form.EnsureVisible(Me)

    End Sub
End Class
End Namespace
