' A dialog for building a list of floor names: each grid row holds a lead, a start floor, an end
' floor and a tail, and expands to names such as lead + number + tail. Rows are loaded from the
' saved setting, or from defaults when none is stored, and every load, edit, add or delete ends in
' psCheckWork. psCheckWork turns the valid rows into _ConfigText. On OK, _ConfigText is saved back
' to the setting and expanded by pfGetCopyList into the owner form's CopyFloor list.
Namespace Prinevik
Public Class frmCopyFloor

    ''' <summary>
    ''' Entries of the form "lead|start|end|tail", one per valid grid row, or Nothing when no row is
    ''' valid; psSaveConfig and pfGetCopyList both read only this.
    ''' </summary>
    Private _ConfigText() As String = Nothing
    ''' <summary>
    ''' Shown in column 5 of any row that psCheckWork rejects.
    ''' </summary>
    Private Const _NOTHING As String = "작업 없음"

    Public Sub New()
        InitializeComponent()
        PrinevikGeneral.SetImageSizeScale(Controls)
        Common.Windows.Form.EnsureVisible(Me)
    End Sub

    Public Property CopyListName As String

    Private Sub frmCopyFloor_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' The grid must have its columns before psLoadConfig adds rows with AddItem.
        psInitGrid()
        psLoadConfig()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Nothing is saved when no row is valid, so the previously stored setting stays as it was.
        psSaveConfig()
        ' The owner must be a frmVarDic for this cast to succeed; it receives Nothing when no row
        ' is valid.
        CType(Owner, frmVarDic).CopyFloor = pfGetCopyList()
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Close()
    End Sub

    ''' <summary>
    ''' Expands each entry over its inclusive floor range, keeping first-seen order; for example
    ''' "B|1|3|F" gives B1F, B2F, B3F, and a name already produced by an earlier entry is skipped.
    ''' </summary>
    Private Function pfGetCopyList() As List(Of String)
        If _ConfigText Is Nothing Then Return Nothing
        Dim m As New List(Of String)
        For Each line In _ConfigText
            Dim v = line.Split("|")
            Dim w As String = v(0)
            Dim x As Integer = Convert.ToInt32(v(1))
            Dim y As Integer = Convert.ToInt32(v(2))
            Dim z As String = v(3)
            For i = x To y
                Dim s As String = $"{w}{i}{z}"
                If Not m.Contains(s) Then
                    m.Add(s)
                End If
            Next
        Next
        Return m
    End Function

    Private Sub psInitGrid()
        With grdCopyList
            ' Six columns: the fixed column 0 holds row numbers, columns 1 to 4 are the editable
            ' fields, and column 5 shows the result that psCheckWork computes.
            Const col As Integer = 5
            .Rows = 1
            .Cols = col + 1
            .FixedRows = 1
            .FixedCols = 1
            For i As Integer = 0 To col
                .FixedAlignment(i) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            Next
            .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(3) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(4) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(5) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
            .TextMatrix(0, 0) = "작업목록"
            .TextMatrix(0, 1) = "목록 머리말"
            .TextMatrix(0, 2) = "시작 층"
            .TextMatrix(0, 3) = "끝 층"
            .TextMatrix(0, 4) = "목록 꼬리말"
            .TextMatrix(0, 5) = "붙이기 범위"
            .ColWidth(0) = Common.Windows.Dpi.ConvertDpi(70)
            .ColWidth(1) = Common.Windows.Dpi.ConvertDpi(100)
            .ColWidth(2) = Common.Windows.Dpi.ConvertDpi(70)
            .ColWidth(3) = Common.Windows.Dpi.ConvertDpi(70)
            .ColWidth(4) = Common.Windows.Dpi.ConvertDpi(100)
            .ColWidth(5) = Common.Windows.Dpi.ConvertDpi(100)
        End With
    End Sub

    Private Sub psLoadConfig()
        ' Entries are stored joined by vbLf; an empty setting splits into one empty element, which
        ' selects the default rows.
        Dim text() As String = GetSetting("SOLNETAPI", Name, "CopyList", "").Split(vbLf)
        If text.Length = 1 AndAlso text(0).Length = 0 Then
            psLoadDefaultConfig()
        Else
            Dim i As Integer = 0
            With grdCopyList
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
                For Each line As String In text
                    i += 1
                    Dim v() As String = line.Split("|")
                    ' Only lead, start and end come from the saved entry; column 4 always takes
                    ' CopyListName, and column 5 stays blank until psCheckWork fills it.
                    Dim s As String = $"{i}{vbTab}{v(0)}{vbTab}{v(1)}{vbTab}{v(2)}{vbTab}{CopyListName}"
                    .AddItem(s)
                Next
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
            End With
        End If
        ' Runs on both branches, so _ConfigText and column 5 match the grid before any button is
        ' used.
        psCheckWork()
    End Sub

    Private Sub psLoadDefaultConfig()
        With grdCopyList
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
            ' Three default rows with leads B, F and P, each covering only floor 1, with
            ' CopyListName as the tail.
            .AddItem($"1{vbTab}B{vbTab}1{vbTab}1{vbTab}{CopyListName}")
            .AddItem($"2{vbTab}F{vbTab}1{vbTab}1{vbTab}{CopyListName}")
            .AddItem($"3{vbTab}P{vbTab}1{vbTab}1{vbTab}{CopyListName}")
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
        End With
    End Sub

    Private Sub psSaveConfig()
        If _ConfigText Is Nothing Then Exit Sub
        Dim s As String = Join(_ConfigText, Microsoft.VisualBasic.vbLf)
        SaveSetting("SOLNETAPI", Name, "CopyList", s)
    End Sub

    ''' <summary>
    ''' Rebuilds _ConfigText from the grid, so it must run after every load, edit, add or delete. A
    ''' row counts only when start and end are nonzero, end is at least start, and the tail is not
    ''' empty; the lead may be empty but must not contain "|".
    ''' </summary>
    Private Sub psCheckWork()
        With grdCopyList
            ' Redraw is switched off for the whole loop so the grid repaints once instead of once
            ' per cell.
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
            Dim lastRow As Integer = .Rows - 1
            Dim m As New List(Of String)
            For row As Integer = .FixedRows To lastRow
                ' Each row starts out marked invalid with the placeholder text, so a row that
                ' fails any check below keeps that state.
                .RowData(row) = False
                .TextMatrix(row, 5) = _NOTHING
                Dim lead As String = .TextMatrix(row, 1).Trim.ToUpper
                If lead.Contains("|") Then Continue For
                ' Val reads only leading digits, so "3a" gives 3 and text with no leading digit
                ' gives 0, which rejects the row.
                Dim c1 As Integer = Convert.ToInt32(Val(.TextMatrix(row, 2).Trim))
                If c1 = 0 Then Continue For
                Dim c2 As Integer = Convert.ToInt32(Val(.TextMatrix(row, 3).Trim))
                If c2 = 0 OrElse (c2 - c1) < 0 Then Continue For
                Dim tail As String = .TextMatrix(row, 4).Trim.ToUpper
                If tail.Length = 0 Then Continue For
                Dim s As String
                ' A one-floor row shows a single name, e.g. "B1F"; a range such as 1 to 3 shows
                ' "B1F ~ B3F".
                If (c2 - c1) = 0 Then
                    s = $"{lead}{c1.ToString}{tail}"
                Else
                    s = $"{lead}{c1.ToString}{tail} ~ {lead}{c2.ToString}{tail}"
                End If
                .RowData(row) = True
                .TextMatrix(row, 5) = s
                ' Lead and tail are stored trimmed and upper-cased, so saved entries and expanded
                ' names are in upper case whatever was typed.
                m.Add($"{lead}|{c1}|{c2}|{tail}")
            Next
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
            If m.Count = 0 Then
                _ConfigText = Nothing
            Else
                ReDim _ConfigText(m.Count - 1)
                m.CopyTo(_ConfigText)
            End If
        End With
    End Sub

    Private Sub grdCopyList_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdCopyList.AfterEdit
        ' The edited text, with every space removed and upper-cased, is copied into the edited
        ' column of all selected rows, so one edit fills a multi-row selection.
        Dim s As String = grdCopyList.Text.Replace(" ", "").ToUpper
        With grdCopyList
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
            Dim c As Integer = e.Col
            For i As Integer = 0 To .SelectedRows - 1
                Dim r As Integer = .SelectedRow(i)
                .TextMatrix(r, c) = s
            Next
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
        End With
        psCheckWork()
    End Sub

    Private Sub grdCopyList_KeyDownEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles grdCopyList.KeyDownEdit

    End Sub

    Private Sub grdCopyList_KeyPressEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles grdCopyList.KeyPressEdit
        Select Case e.Col
            ' Setting Handled discards a key that IsNumericKeyChar rejects, limiting typing in the
            ' start and end columns to what that check allows.
            Case 2, 3
                e.Handled = Not Common.Windows.Form.IsNumericKeyChar(e.KeyChar)
        End Select
    End Sub

    Private Sub btnGridAdd_Click(sender As Object, e As EventArgs) Handles btnGridAdd.Click
        psGridAdd()
    End Sub

    Private Sub btnGridDel_Click(sender As Object, e As EventArgs) Handles btnGridDel.Click
        psGridDel()
    End Sub

    Private Sub psGridAdd()
        With grdCopyList
            ' With only the header row left, a default row is added; otherwise the current row's
            ' lead, start and end are copied into a new row just below it.
            If .Rows = .FixedRows Then
                .AddItem($"1{vbTab}B{vbTab}1{vbTab}1{vbTab}{CopyListName}")
                .Row = .FixedRows
            Else
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
                Dim r As Integer = .Row
                Dim s As String = $"1{vbTab}{ .TextMatrix(r, 1)}{vbTab}{ .TextMatrix(r, 2)}{vbTab}{ .TextMatrix(r, 3)}{vbTab}{CopyListName}"
                .AddItem(s, r + 1)
                .Row = r + 1
                If Not .RowIsVisible(.Row) Then
                    .TopRow = .Row
                End If
                ' Inserting a row shifts the rows below it, so every number in column 0 is
                ' rewritten, including the placeholder "1" given to the new row.
                For lp As Integer = .FixedRows To .Rows - 1
                    .TextMatrix(lp, 0) = lp.ToString
                Next
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
            End If
        End With
        psCheckWork()
    End Sub

    Private Sub psGridDel()
        With grdCopyList
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
            Dim rowPos As Integer = .Row
            Dim lb(.SelectedRows - 1) As Integer
            Dim cnt As Integer = -1
            ' Rows are removed in the reverse of the order SelectedRow reports them, so when that
            ' order is ascending, the higher rows go first and the indexes still waiting for
            ' removal do not shift.
            For r As Integer = .SelectedRows - 1 To 0 Step -1
                cnt += 1
                lb(cnt) = .SelectedRow(r)
            Next
            For Each r As Integer In lb
                .RemoveItem(r)
            Next
            If .Rows > .FixedRows Then
                ' The cursor returns to its old position, or to the last remaining row if deletion
                ' left fewer rows than that.
                If rowPos > .Rows - 1 Then
                    .Row = .Rows - 1
                Else
                    .Row = rowPos
                End If
                If Not .RowIsVisible(.Row) Then
                    .TopRow = .Row
                End If
            End If
            For lp As Integer = .FixedRows To .Rows - 1
                .TextMatrix(lp, 0) = lp.ToString
            Next
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
        End With
        psCheckWork()
    End Sub

End Class
End Namespace
