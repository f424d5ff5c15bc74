' Provides the event handlers for the file-path and input controls on the configuration form. The
' move button checks that the main sub-dictionary path is set and exists. It then moves that file
' into a fixed dictionary folder under Program Files, updates the text box and stores the new path
' through `Admin.AutoCad.ExtDict`. A shared TextChanged handler colours each path box by whether
' its file exists. The remaining handlers lock OK and Cancel during grid edits, filter key presses
' in two number boxes and let the user pick a background colour.
Imports System.IO
Imports C1.Win.C1FlexGrid
Imports System.Environment

Namespace Sol
Partial Friend Class frmConfig
    Inherits System.Windows.Forms.Form

    Private Sub btnMoveFileSubDicToDefaultPath_Click(sender As Object, e As EventArgs) Handles btnMoveFileSubDicToDefaultPath.Click
        Dim mainSubFile As String = txtMainSubFile.Text.Trim
        If mainSubFile.Length = 0 Then
            lblStatus.ForeColor = Color.Red
            lblStatus.Text = "메인사전 파일명이 없습니다."
            Exit Sub
        End If

        If File.Exists(mainSubFile) = False Then
            lblStatus.ForeColor = Color.Red
            lblStatus.Text = "메인사전 파일이 없습니다."
            Exit Sub
        End If

        ' Keeps only the file name and places it in the fixed dictionary folder, so `D:\a\x.dic`
        ' becomes the Program Files folder plus the dictionary subfolder plus `x.dic`.
        Dim movedFile As String = GetFolderPath(SpecialFolder.ProgramFiles) & "\솔2012\사전\" & Path.GetFileName(mainSubFile)
        ' Compares the full path strings without regard to case, so a file already at the target
        ' is reported and not moved onto itself.
        If mainSubFile.ToLower = movedFile.ToLower Then
            lblStatus.ForeColor = Color.Blue
            lblStatus.Text = "이동 불필요 - 사전폴더에 있습니다!"
        ElseIf File.Exists(movedFile) Then
            lblStatus.ForeColor = Color.Red
            lblStatus.Text = "사전폴더에 메인사전 파일이 존재합니다."
        Else
            lblStatus.ForeColor = Color.Blue
            lblStatus.Text = "..."
            ' 1. 메인사전 파일을 솔프로그램 폴더로 이동한다. 
            Try
                ' IO and access errors are swallowed here; the existence check below decides
                ' whether the move succeeded.
                File.Move(mainSubFile, movedFile)
            Catch ex As IOException
            Catch ex As UnauthorizedAccessException
            End Try
            ' The source file still being present means the move failed, so neither the text box
            ' nor the stored setting is changed.
            If File.Exists(mainSubFile) Then
                lblStatus.ForeColor = Color.Red
                lblStatus.Text = "사전파일 이동 실패 - 파일이 잠겨있습니다."
            Else
                ' 2. '환경설정 파일'로 변경한다. 
                Me.txtMainSubFile.Text = movedFile
                ' Setting the text box also fires the TextChanged colouring; the new path is then
                ' saved under the `SOLCAD_FILE_MAINSUB` key.
                Admin.AutoCad.ExtDict.SetFileValue("SOLCAD_FILE_MAINSUB", txtMainSubFile.Text)
                lblStatus.ForeColor = Color.Blue
                lblStatus.Text = "사전파일 솔 사전폴더로 이동 완료!"
            End If
        End If
    End Sub

    ''' <summary>
    ''' One handler serves all five path boxes. An empty box keeps the normal background, and a
    ''' non-empty path to a missing file turns the box red.
    ''' </summary>
    Private Sub txtVarDicFile_TextChanged(sender As Object, e As EventArgs) Handles txtVarDicFile.TextChanged, txtSanDicFile.TextChanged, txtMainSubFile.TextChanged, txtMainFile.TextChanged, txtWorkFile.TextChanged
        Dim mTB As TextBox = CType(sender, TextBox)
        Dim Path As String = mTB.Text.Trim
        If 0 = Path.Length Then
            mTB.BackColor = SystemColors.Window
        Else
            If File.Exists(Path) Then
                mTB.BackColor = SystemColors.Window
            Else
                mTB.BackColor = Color.Red
            End If
        End If
    End Sub

    Private Sub grdPerPyung_LeaveEdit(sender As Object, e As RowColEventArgs) Handles grdPerPyung.LeaveEdit
        btnOk.Enabled = True
        btnCancel.Enabled = True
    End Sub

    ''' <summary>
    ''' OK and Cancel stay disabled while a grid cell is being edited and are enabled again on
    ''' LeaveEdit, so the form cannot be closed mid-edit.
    ''' </summary>
    Private Sub grdPerPyung_StartEdit(sender As Object, e As RowColEventArgs) Handles grdPerPyung.StartEdit
        btnOk.Enabled = False
        btnCancel.Enabled = False
    End Sub

    Private Sub txtSanBlock_DecPoint_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtSanBlock_DecPoint.KeyPress, txtSanBlock_ItemDecPoint.KeyPress
        ' Marking the key as handled discards every character that `IsNumericOnlyKeyChar` rejects.
        e.Handled = Not Common.Windows.Form.IsNumericOnlyKeyChar(e.KeyChar)
    End Sub

    ' Make custom colour dialog.
    ' Show the dialog as a modal dialog box.
    ' Add custom colours to the list.
    Private Sub btnExcelExportBackColorImage_Click(sender As Object, e As EventArgs) Handles btnExcelExportBackColorImage.Click
        Dim dlg = New ColorDialog()
        ' Seeds the dialog with one custom colour swatch; the chosen colour is only applied on OK.
        dlg.CustomColors = {&H595959}
        ' Update the label color if the user clicks OK 
        If (dlg.ShowDialog(Me) = DialogResult.OK) Then lblExcelExportBackColorImage.BackColor = dlg.Color
    End Sub

End Class
End Namespace
