' Generates a numbered run of material-code entries and adds them both to a DAO recordset and to
' the dictionary grid of the owning frmSanEntryDic form. The Create button validates the text
' boxes and builds each code from header, zero-padded number and tail. Codes that already exist
' with the same color are skipped; the rest are written to the recordset and inserted as grid rows
' below the current row. The list key comes from the owner's current list row, and the field
' values persist per form name through the VB settings store, loaded when the form is shown and
' saved when it closes.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports DAO = Microsoft.Office.Interop.Access.Dao

Namespace Sol
Public Class frmCreateSan

    ''' <summary>
    ''' Default header text shown on a first run; later runs get whatever was last saved.
    ''' </summary>
    Private Const _REG_KEY_HEADER_DEFAULT As String = "01234567"

    ''' <summary>
    ''' Value names inside the settings section, which is the form's Name, so each name maps to one
    ''' text box.
    ''' </summary>
    Private Const _REG_KEY_HEADER As String = "Header"
    Private Const _REG_KEY_TAIL As String = "Tail"
    Private Const _REG_KEY_LENGTHNUMBER As String = "LengthNumber"
    Private Const _REG_KEY_STARTNUMBER As String = "StartNumber"
    Private Const _REG_KEY_ENDNUMBER As String = "EndNumber"
    Private Const _REG_KEY_ENTRYCOLOR As String = "EntryColor"

    ''' <summary>
    ''' Defaults give a single entry numbered 1 with three digits and color 255, the largest color
    ''' the validation accepts.
    ''' </summary>
    Private Const _REG_KEY_TAIL_DEFAULT As String = "0"
    Private Const _REG_KEY_LENGTHNUMBER_DEFAULT As String = "3"
    Private Const _REG_KEY_STARTNUMBER_DEFAULT As String = "1"
    Private Const _REG_KEY_ENDNUMBER_DEFAULT As String = "1"
    Private Const _REG_KEY_ENTRYCOLOR_DEFAULT As String = "255"

    Public Sub New()

        '=======================================================================================================
        '=== 이 호출은 디자이너에 필요합니다.
        InitializeComponent()

        '=======================================================================================================
        '=== 해상도 설정
        Prinevik.PrinevikGeneral.SetImageSizeScale(Me.Controls)

        '=======================================================================================================
        '=== 화면을 벗어나면 정위치 시킨다.
        cytalia.Common.Windows.Form.EnsureVisible(Me)

    End Sub

    Private Sub frmCreateSan_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' A modal form is left for its caller to dispose; a modeless one disposes itself here.
        If Not Modal Then Dispose()

    End Sub

    Private Sub frmCreateSan_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' Saves the raw text of every box, including values that failed validation.
        psSaveConfig()

    End Sub

    Private Sub frmCreateSan_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        ' Loading at Shown means the stored values replace the designer's text just before the
        ' user can edit.
        psLoadConfig()

    End Sub

    Private Sub btnCreate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreate.Click

        psCreateSan()

        ' The form closes after psCreateSan returns, whether it created entries or stopped at a
        ' validation message.
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub psCreateSan()

        ' Both header and tail are trimmed and uppercased; only the header is required.
        Dim pZCODE_H As String = txtHeader.Text.Trim.ToUpper
        If pZCODE_H.Length = 0 Then
            MessageBox.Show("헤더 문자가 없습니다.")
            txtHeader.Focus()
            Exit Sub
        End If

        Dim pZCODE_T As String = txtTail.Text.Trim.ToUpper

        ' Val reads only a leading number, so blank or non-numeric text becomes 0 and hits the
        ' zero-length message.
        Dim pLength As Integer = Val(txtLengthNumber.Text.Trim)
        If pLength = 0 Then
            MessageBox.Show("번호 길이가 '0'이면 안됩니다.")
            txtLengthNumber.Focus()
            Exit Sub
        ElseIf pLength > 11 Then 'INT32 최대값이 10자리 뒤로 5자리는 디폴트 식별자 100개가 들어간둣. ex)'000000000000010044'
            MessageBox.Show("번호 길이가 '" & 11 & "' 보다 크면 안됩니다.")
            txtLengthNumber.Focus()
            Exit Sub
        End If

        ' A blank start or end also reads as 0, which passes the sign checks; start must still not
        ' exceed end.
        Dim pStartNumber As Integer = Val(txtStartNumber.Text.Trim)
        If pStartNumber < 0 Then
            MessageBox.Show("시작 번호는 마이너스로 할 수 없습니다.")
            txtStartNumber.Focus()
            Exit Sub
        End If

        Dim pEndNumber As Integer = Val(txtEndNumber.Text.Trim)
        If pEndNumber < 0 Then
            MessageBox.Show("끝 번호는 마이너스로 할 수 없습니다.")
            txtEndNumber.Focus()
            Exit Sub
        End If

        If pStartNumber > pEndNumber Then
            MessageBox.Show("시작 번호가 끝 번호보다 클 수 없습니다.")
            txtStartNumber.Focus()
            Exit Sub
        End If

        Dim pEntryColor As Integer = Val(txtEntryColor.Text.Trim)
        If pEntryColor < 0 OrElse pEntryColor > 255 Then
            MessageBox.Show("요소 색상은 0과 255 사이의 숫자만 가능합니다.")
            txtEntryColor.Focus()
            Exit Sub
        End If

        ' The mask pads with leading zeros: length 3 gives "000", so 7 formats as "007", while
        ' 1234 still prints all four digits.
        Dim pZFORMAT As String = StrDup(pLength, "0")
        Dim pKey As Integer = GetListKey() '속성='0'번째 행의 목록키
        ' GetListKey has already shown its message when it returns -1.
        If pKey = -1 Then Exit Sub

        Dim rs As DAO.Recordset = CType(Owner, frmSanEntryDic)._DicRS
        Dim pName As String = "" '명칭
        Dim pSize As String = "" '규격
        Dim pUnit As String = "" '단위
        Dim pFormula As String = ""
        Dim pProperty As String = "4"
        Dim pIndex As Integer = 0
        Dim pCount As Integer = 0

        With CType(Owner, frmSanEntryDic).grdDic

            .Redraw = RedrawSettings.False

            Dim nFRow As Integer
            ' New rows go right after the selected row, or at the first data row when the cursor
            ' sits in the fixed header rows.
            If .Row < .FixedRows Then
                nFRow = .FixedRows
            Else
                nFRow = .Row + 1
            End If

            Dim nRow As Integer = nFRow
            Dim i As Integer

            ' With header "AB", tail "X" and length 3, i = 7 gives the code "AB007X", which is
            ' also stored as the element value.
            For i = pStartNumber To pEndNumber

                '자재코드
                Dim pZCODE As String = pZCODE_H & Format(i, pZFORMAT) & pZCODE_T

                '요소
                Dim pID As String = pZCODE

                ' The composite index matches a row with both this code and this color; a match
                ' means the entry exists, so that number gets no record, no grid row and no count.
                rs.Index = "자재코드색상"
                rs.Seek("=", pZCODE, pEntryColor)
                If rs.NoMatch Then
                    Try
                        ' A row with the same code but another color supplies name, size and unit
                        ' for the new entry; otherwise they stay empty.
                        rs.Index = "자재코드" '기본 키
                        rs.Seek("=", pZCODE)
                        If rs.NoMatch Then
                            pName = ""
                            pSize = ""
                            pUnit = ""
                        Else
                            pName = "" & rs.Fields("명칭").Value
                            pSize = "" & rs.Fields("규격").Value
                            pUnit = "" & rs.Fields("단위").Value
                        End If

                        rs.AddNew()
                        rs.Fields("목록키").Value = pKey
                        rs.Fields("자재코드").Value = pZCODE
                        rs.Fields("명칭").Value = pName
                        rs.Fields("규격").Value = pSize
                        rs.Fields("단위").Value = pUnit
                        rs.Fields("요소").Value = pID
                        rs.Fields("색상").Value = pEntryColor
                        rs.Fields("산식").Value = pFormula
                        rs.Fields("속성").Value = pProperty
                        rs.Fields("화면순서").Value = pIndex
                        rs.Update(1, False)
                        pCount += 1
                    Catch E As Exception
                        ' A failed database write stops the run with a message. Entries stored
                        ' before it stay in the grid and in pCount, and the failed one is cancelled
                        ' and never reaches the grid.
                        If rs.EditMode <> DAO.EditModeEnum.dbEditNone Then rs.CancelUpdate()
                        MsgBox(E.Message, MsgBoxStyle.Critical, "오류!")
                        Exit For
                    End Try

                    ' The leading tab leaves column 0 empty for the icon; the remaining columns
                    ' follow the values in the order they were written to the recordset.
                    .AddItem(vbTab & pKey & vbTab & pZCODE & vbTab & pName & vbTab & pSize & vbTab & pUnit & vbTab & pID & vbTab & pEntryColor & vbTab & pFormula & vbTab & pProperty & vbTab & pIndex, nRow)

                    .Cell(CellPropertySettings.flexcpPicture, nRow, 0) = SolGlobal.gImageList.Images("san")
                    .Cell(CellPropertySettings.flexcpPictureAlignment, nRow, 0) = PictureAlignmentSettings.flexPicAlignCenterCenter

                    ' Skipped and failed numbers add no row, so the new rows stay contiguous from
                    ' nFRow.
                    nRow += 1
                End If
            Next i

            ' The owner's sort flag is cleared only when at least one row was actually inserted.
            If pCount > 0 Then
                '정렬 안됨
                CType(Owner, frmSanEntryDic)._IsSorted_Dic = False

                'MultiSelect='1'
                Dim nCOL As Integer = .Col
                ' Because the inserted rows are contiguous, nFRow through nFRow + pCount - 1
                ' covers exactly them; three new rows after row 5 select rows 6 to 8 in the
                ' current column.
                .Select(nFRow, nCOL, nFRow + pCount - 1, nCOL)
            End If

            ' Redraw stays off for the whole loop and comes back on here, including after the
            ' catch leaves with Exit For.
            .Redraw = RedrawSettings.True
        End With

        rs = Nothing

        ' The count reports only stored entries, not the size of the requested range.
        Prinevik.PrinevikGeneral.gsStatus(Owner, "완료! (" & pCount.ToString & " 개)")

    End Sub

    Private Function GetListKey() As Integer

        With CType(Owner, frmSanEntryDic).grdList
            If .Row < .FixedRows Then
                MsgBox("목록이 없습니다.", MsgBoxStyle.ApplicationModal)
                Return -1
            End If

            ' Column 0 of the selected list row holds the key, converted to Integer on return.
            Return .TextMatrix(.Row, 0)
        End With

    End Function

    Private Sub psLoadConfig()

        ' Any missing value falls back to the defaults declared at the top of the class.
        txtHeader.Text = GetSetting("SOLNETAPI", Name, _REG_KEY_HEADER, _REG_KEY_HEADER_DEFAULT)
        txtTail.Text = GetSetting("SOLNETAPI", Name, _REG_KEY_TAIL, _REG_KEY_TAIL_DEFAULT)
        txtLengthNumber.Text = GetSetting("SOLNETAPI", Name, _REG_KEY_LENGTHNUMBER, _REG_KEY_LENGTHNUMBER_DEFAULT)
        txtStartNumber.Text = GetSetting("SOLNETAPI", Name, _REG_KEY_STARTNUMBER, _REG_KEY_STARTNUMBER_DEFAULT)
        txtEndNumber.Text = GetSetting("SOLNETAPI", Name, _REG_KEY_ENDNUMBER, _REG_KEY_ENDNUMBER_DEFAULT)
        txtEntryColor.Text = GetSetting("SOLNETAPI", Name, _REG_KEY_ENTRYCOLOR, _REG_KEY_ENTRYCOLOR_DEFAULT)

    End Sub

    Private Sub psSaveConfig()

        SaveSetting("SOLNETAPI", Name, _REG_KEY_HEADER, txtHeader.Text)
        SaveSetting("SOLNETAPI", Name, _REG_KEY_TAIL, txtTail.Text)
        SaveSetting("SOLNETAPI", Name, _REG_KEY_LENGTHNUMBER, txtLengthNumber.Text)
        SaveSetting("SOLNETAPI", Name, _REG_KEY_STARTNUMBER, txtStartNumber.Text)
        SaveSetting("SOLNETAPI", Name, _REG_KEY_ENDNUMBER, txtEndNumber.Text)
        SaveSetting("SOLNETAPI", Name, _REG_KEY_ENTRYCOLOR, txtEntryColor.Text)

    End Sub

End Class
End Namespace
