' Lets the user browse and search codes kept in an Access database file and pick one, which is
' handed back through ReturnCode. The caller sets WorkFile before showing the form. On Shown the
' grid is set up, the file is opened through DAO, and ListUp reads both tables into the RecValue
' array. The grid gets one empty row per record, and SetGridPageData fills only the rows on
' screen; scroll and resize events fill more rows as they come into view. Send, reached by button,
' Enter or double-click, stores the chosen code and closes the form, and closing releases the
' database.
Imports cytalia.Common.Database
Imports cytalia.Common.Windows
Imports C1.Win.C1FlexGrid

Namespace Sol
Public Class frmViewCodeList

    ''' <summary>
    ''' Holds the code Send takes from column 1 of the selected row. It stays empty if the form
    ''' closes without a pick.
    ''' </summary>
    Public ReturnCode As String
    ''' <summary>
    ''' Path of the .mdb file. If it is non-empty when the form is shown, it is opened and listed;
    ''' btnOpenFile replaces it.
    ''' </summary>
    Public WorkFile As String

    Public DB As Microsoft.Office.Interop.Access.Dao.Database

    ''' <summary>
    ''' Rows copied from the last query, indexed as (field, record) in SELECT order, so field 4 is
    ''' 속성. Nothing means no result is loaded, and the grid events check for that before filling
    ''' rows.
    ''' </summary>
    Dim RecValue(,) As Object

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Prinevik.PrinevikGeneral.gsResourceLoad()
        Prinevik.PrinevikGeneral.SetImageSizeScale(Me.Controls)
        Call Init()
        Common.Windows.Form.EnsureVisible(Me)
    End Sub
    Private Sub Init()
        ReturnCode = ""
        WorkFile = ""
    End Sub

    Private Sub btnSend_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSend.Click
        Send()
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        MyBase.Close()
    End Sub

    Private Sub txtFind_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtFind.GotFocus
        ' While the search box has focus, Enter runs btnFind. Clearing it on leave lets Enter in
        ' the grid reach its KeyDown handler, which runs Send.
        Me.AcceptButton = btnFind
    End Sub
    Private Sub txtFind_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtFind.LostFocus
        Me.AcceptButton = Nothing
    End Sub

    Private Sub frmViewCodeList_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' A form shown with ShowDialog is not disposed on close, so a modal caller can still read
        ' ReturnCode afterwards. A modeless form disposes itself here.
        If Me.Modal = False Then Me.Dispose()
    End Sub
    Private Sub frmViewCodeList_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        CloseDB()
    End Sub
    Private Sub frmFind_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' The grid layout must exist before ListUp sizes rows. Refresh paints the form before the
        ' query, which may be slow.
        Call psInitGrid()

        Me.Refresh()

        If WorkFile.Length Then
            Call OpenDB()
            Call ListUp("")
        End If
    End Sub

    Private Sub OpenDB()

        ' Drops any previously opened database and its cached rows before another file is opened.
        Call Me.CloseDB()

        Try
            DB = MDB.DaoDBEngine.OpenDatabase(WorkFile, False, False)
            Me.Text = "코드 보기(" & WorkFile & ")"
        Catch exp As Exception
            ' On failure DB stays Nothing, so the following ListUp returns without querying.
            Me.Text = "코드 보기"
            MessageBox.Show(exp.Message)
        End Try
    End Sub

    Private Sub CloseDB()
        If Not RecValue Is Nothing Then
            RecValue = Nothing
        End If

        If Not DB Is Nothing Then
            DB.Close()
            DB = Nothing
        End If
    End Sub

    Private Sub ListUp(ByVal FindText As String)
        If DB Is Nothing Then Return

        Dim SQL As String
        Dim RecordSet As Microsoft.Office.Interop.Access.Dao.Recordset

        Dim RecCount As Integer

        gsStatus(Me, "검색...")

        Dim sFindText As String
        If FindText.Length Then
            ' Wraps the text in Access wildcards and doubles single quotes. For example, ab'c
            ' becomes '*ab''c*'.
            sFindText = "'*" & Replace(FindText, "'", "''") & "*'"

            ' In the Access Like pattern, ? matches one character. The first query keeps rows
            ' whose 속성 has 3 or 5 as its third character, and the second keeps rows whose 속성 has 4
            ' there. The search text is matched against four columns in both.
            SQL = "Select 자재코드,명칭,규격,단위,속성 From 사전" & _
                       " Where (속성 Like '??3*' Or 속성 Like '??5*') " & _
                       " And (자재코드 Like " & sFindText & " Or 명칭 Like " & sFindText & " Or 규격 Like " & sFindText & " Or 단위 Like " & sFindText & ") " & _
                       " Order By 자재코드" & _
                   " Union" & _
                   " Select 자재코드,명칭,규격,단위,속성 From 산목" & _
                       " Where 속성 Like '??4*'" & _
                       " And (자재코드 Like " & sFindText & " Or 명칭 Like " & sFindText & " Or 규격 Like " & sFindText & " Or 단위 Like " & sFindText & ") " & _
                       " Order By 자재코드"

        Else
            SQL = "Select 자재코드,명칭,규격,단위,속성 From 사전" & _
                       " Where 속성 Like '??3*' Or 속성 Like '??5*' " & _
                       " Order By 자재코드" & _
                   " Union" & _
                   " Select 자재코드,명칭,규격,단위,속성 From 산목" & _
                       " Where 속성 Like '??4*' " & _
                       " Order By 자재코드"

        End If

        Try
            RecordSet = DB.OpenRecordset(SQL)

            If MDB.HasRecord(RecordSet) Then
                ' A DAO RecordCount is reliable only after the last record has been visited, so
                ' the recordset moves to the end and back before the count and GetRows use it.
                RecordSet.MoveLast()
                RecordSet.MoveFirst()
            End If

            RecCount = RecordSet.RecordCount
            RecValue = RecordSet.GetRows(RecCount)
            RecordSet.Close()
            RecordSet = Nothing
        Catch exp As Exception
            gsStatus(Me, "검색 오류")
            MessageBox.Show(exp.Message)
            Exit Sub
        End Try

        With SolGrid1
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

            ' Shrinking to the header first discards old rows and their pictures, so every new row
            ' starts unfilled for SetGridPageData.
            .Rows = .FixedRows
            .Rows = .FixedRows + RecCount

            ' Only the rows visible after resizing are filled now. The rest are filled later from
            ' RecValue by AfterScroll and Resize.
            Call SetGridPageData(.FixedRows, .BottomRow)

            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect

        End With

        gsStatus(Me, "검색 완료! (" & CStr(RecCount) & ")")

    End Sub

    Private Sub SetGridPageData(ByVal StartRow As Integer, ByVal EndRow As Integer)
        With SolGrid1
            Dim FixedRows As Integer = .FixedRows

            Dim Row As Integer
            Dim RecRow As Integer
            Dim TextValue As String

            For Row = StartRow To EndRow
                ' A picture in column 0 marks a row as already filled, so rows revisited by
                ' scrolling are not rewritten.
                If .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpPicture, Row, 0) Is Nothing Then
                    ' With one header row, grid row 1 maps to record 0.
                    RecRow = Row - FixedRows

                    TextValue = RecValue(0, RecRow) & vbTab & _
                                RecValue(1, RecRow) & vbTab & _
                                RecValue(2, RecRow) & vbTab & _
                                RecValue(3, RecRow) & vbTab & _
                                RecValue(4, RecRow)

                    ' The tab-separated text spreads across columns 1 to 5 of the row.
                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, Row, 1, Row, 5) = TextValue

                    Dim RecRow0 As Integer = Row
                    ' The third character of 속성 picks the icon. For example, a value such as XY4Z
                    ' gives '4' and the "san" image, matching the rows the second query selected.
                    Select Case CStr(RecValue(4, RecRow)).Chars(2)
                        Case "3"
                            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpPicture, RecRow0, 0) = Sol.SolGlobal.gImageList.Images.Item("item")
                            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpPictureAlignment, RecRow0, 0) = C1.Win.C1FlexGrid.Classic.PictureAlignmentSettings.flexPicAlignCenterCenter
                        Case "4"
                            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpPicture, RecRow0, 0) = Sol.SolGlobal.gImageList.Images.Item("san")
                            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpPictureAlignment, RecRow0, 0) = C1.Win.C1FlexGrid.Classic.PictureAlignmentSettings.flexPicAlignCenterCenter
                        Case "5"
                            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpPicture, RecRow0, 0) = Sol.SolGlobal.gImageList.Images.Item("list")
                            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpPictureAlignment, RecRow0, 0) = C1.Win.C1FlexGrid.Classic.PictureAlignmentSettings.flexPicAlignCenterCenter
                    End Select
                End If
            Next
        End With
    End Sub

    Private Sub psInitGrid()
        With SolGrid1

            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

            .SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionListBox

            ' This sets one header row and a fixed column 0 for the icon. Columns 1 to 5 follow
            ' the query's field order.
            .Rows = 1
            .FixedRows = 1
            .Cols = 6
            .FixedCols = 1

            .ColWidth(0) = gCOLWIDTH
            .ColWidth(1) = ConvertDpi(100)
            .ColWidth(2) = ConvertDpi(300)
            .ColWidth(3) = ConvertDpi(300)
            .ColWidth(4) = ConvertDpi(70)
            .ColWidth(5) = ConvertDpi(10)

            .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(3) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(4) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter

            .TextMatrix(0, 1) = "자재코드"
            .TextMatrix(0, 2) = "명칭"
            .TextMatrix(0, 3) = "규격"
            .TextMatrix(0, 4) = "단위"
            .TextMatrix(0, 5) = "속성"

            ' Column 5 keeps 속성 only for the grid's own use and is never displayed.
            .ColHidden(5) = True

            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
        End With
    End Sub

    Private Sub Send()
        ' Nothing is returned when no row is selected; the form stays open.
        If SolGrid1.SelectedRows < 1 Then
            MessageBox.Show("선택된 코드가 없습니다.")
            Exit Sub
        End If

        ' Only the first selected row counts, even if several are selected.
        ReturnCode = SolGrid1.TextMatrix(SolGrid1.SelectedRow(0), 1)
        Me.Close()
    End Sub


#Region " Grid Event "

    Private Sub SolGrid1_AfterScroll(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RangeEventArgs) Handles SolGrid1.AfterScroll
        If RecValue Is Nothing Then Exit Sub

        Dim CellRange As C1.Win.C1FlexGrid.CellRange = e.NewRange

        Dim FixedRows As Integer = SolGrid1.FixedRows
        ' e.NewRange gives the row span now in view, and already-filled rows in it are skipped.
        Call SetGridPageData(CellRange.r1, CellRange.r2)
    End Sub

    Private Sub SolGrid1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles SolGrid1.Resize
        If RecValue Is Nothing Then Exit Sub

        ' Growing the grid exposes more rows, which are filled here.
        Call SetGridPageData(SolGrid1.TopRow, SolGrid1.BottomRow)
    End Sub

    Private Sub grdResult_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles SolGrid1.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Call Send()
        End Select
    End Sub

    Private Sub grdResult_MouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs) Handles SolGrid1.MouseDoubleClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Call Send()
        End If
    End Sub

#End Region

    Private Sub btnOpenFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpenFile.Click

        Dim dlg As OpenFileDialog = New Windows.Forms.OpenFileDialog()
        dlg.Title = "데이타베이스 파일 열기"
        dlg.Filter = "(*.mdb)|*.mdb"

        ' Cancelling keeps the current file and list unchanged.
        If dlg.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        WorkFile = dlg.FileName

        Call Me.OpenDB()
        Call Me.ListUp("")

    End Sub

    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Call Me.ListUp(Me.txtFind.Text)
    End Sub

End Class
End Namespace
