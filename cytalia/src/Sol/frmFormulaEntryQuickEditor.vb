' Keeps a reusable list of formula parts (element, variable, function, description) in a grid and
' stores it with the VB registry setting functions under "SOLNETAPI" and the form name. It sends
' the chosen row into the owner form's formula through pgsFormula_AfterEdit. The owner is cast to
' frmVarDic throughout, and the toolbar buttons and menu items move rows in its grdList and
' grdFormula grids. The constructor restores the window bounds; Shown builds the grid columns,
' then applies saved widths and rows; FormClosing writes bounds, widths and rows back under the
' same keys. Column 0 holds a row number that add and delete rewrite after every change.
Option Explicit On

Imports C1.Win.C1FlexGrid

Namespace Sol
Public Class frmFormulaEntryQuickEditor
    '이동방향
    Private Enum pMOVE
        MOVEFIRST = 0
        MOVEPREVIOUS = 1
        MOVENEXT = 2
        MOVELAST = 3
    End Enum

    ''' <summary>
    ''' Only the window bounds are restored here; the grid layout and its saved rows are set up
    ''' later, in the Shown handler.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.InitializeComponent()
        Prinevik.PrinevikGeneral.SetImageSizeScale(Me.Controls)      '디피아이에따른 이미지크기변환
        Prinevik.PrinevikGeneral.gsImageListSet(Me)

        Call Me.psLoadFormSize()

        Common.Windows.Form.EnsureVisible(Me)
    End Sub

    Private Sub frmFormulaEntryQuickEditor_FormClosing(sender As Object, e As FormClosingEventArgs) _
    Handles Me.FormClosing
        ' Saves bounds, column widths and rows under the same keys that the constructor and the
        ' Shown handler read.
        Call Me.psSaveFormSize()
        Call Me.psSaveGridFieldWidth()
        Call psSaveConfig()
    End Sub

    Private Sub frmFormulaEntryQuickEditor_Shown(sender As Object, e As EventArgs) _
    Handles Me.Shown
        ' psInitGrid must run first because it sets Cols and the header row. psLoadGridFieldWidth
        ' then overrides the widths of columns 1 to 3, and psLoadConfig appends the saved rows
        ' after the single fixed row.
        Call Me.psInitGrid()
        Call Me.psLoadGridFieldWidth()
        Call psLoadConfig()
    End Sub

    '입력
    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Me.psGridInput()
    End Sub

    '닫기
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    'Grid초기화
    Private Sub psInitGrid()
        With Me.grdInputList
            Dim iTotCols As Integer

            ' Five columns, 0 to 4: the fixed number column, then element, variable, function and
            ' description. Rows = 1 leaves only the header, so every data row comes from
            ' psLoadConfig or psGridAdd.
            iTotCols = 4 'Index Base 0
            .Rows = 1
            .Cols = iTotCols + 1
            .FixedRows = 1
            .FixedCols = 1

            For ix As Integer = 0 To iTotCols
                .FixedAlignment(ix) = Classic.AlignmentSettings.flexAlignCenterCenter
            Next

            .ColAlignment(0) = Classic.AlignmentSettings.flexAlignCenterCenter     'NO
            .ColAlignment(1) = Classic.AlignmentSettings.flexAlignLeftCenter       '요소
            .ColAlignment(2) = Classic.AlignmentSettings.flexAlignLeftCenter       '변수
            .ColAlignment(3) = Classic.AlignmentSettings.flexAlignLeftCenter       '함수
            .ColAlignment(4) = Classic.AlignmentSettings.flexAlignLeftCenter       '설명

            .TextMatrix(0, 0) = "순서"
            .TextMatrix(0, 1) = "요소"
            .TextMatrix(0, 2) = "변수"
            .TextMatrix(0, 3) = "함수"
            .TextMatrix(0, 4) = "설명"
            .ColWidth(0) = Common.Windows.Dpi.ConvertDpi(50)
            .ColWidth(1) = Common.Windows.Dpi.ConvertDpi(100)
            .ColWidth(2) = Common.Windows.Dpi.ConvertDpi(100)
            .ColWidth(3) = Common.Windows.Dpi.ConvertDpi(200)
            ' The widths of columns 1 to 3 are replaced by saved values right after this. The
            ' description column keeps this width because its width is never saved.
            .ColWidth(4) = Common.Windows.Dpi.ConvertDpi(10)
        End With
    End Sub

    'Config 읽기
    Private Sub psLoadConfig()
        ' A stored "1" checks the lock, and grdInputList_StartEdit then cancels cell edits. A
        ' missing setting reads as 0, which leaves it unchecked.
        chkEditLock.Checked = GetSetting("SOLNETAPI", Me.Name, "EditLock", CStr(0)) = 1

        Dim iReadQty, iX, iCurRow As Integer
        Dim sRead As String
        Dim sReadSplit() As String
        Dim sValue As String

        ' The count is written by psSaveConfig. When it is absent, the default 0 skips loading and
        ' leaves only the header row.
        iReadQty = CInt(GetSetting("SOLNETAPI", Me.Name, "FormulaEntry_QuickInput_Count", CStr(0)))
        If iReadQty <> 0 Then
            iCurRow = 0

            With Me.grdInputList
                .Redraw = Classic.RedrawSettings.flexRDNone

                For iX = 1 To iReadQty
                    iCurRow = iCurRow + 1
                    ' Keys are numbered from 1, matching the grid row indices psSaveConfig writes
                    ' them with. A missing key yields "|", which splits into two empty parts and
                    ' so adds an empty numbered row.
                    sRead = GetSetting("SOLNETAPI", Me.Name, "FormulaEntry_QuickInput_" & iX.ToString, "|")
                    sReadSplit = sRead.Split(CChar("|"))
                    If sReadSplit.Length = 2 Then
                        'NO 요소 변수 함수
                        sValue = CStr(iCurRow) & vbTab & _
                                 sReadSplit(0).Trim.ToUpper & vbTab & _
                                 vbTab & vbTab & _
                                 sReadSplit(1).Trim.ToUpper
                        ' A two-part value fills the element and description columns and leaves
                        ' variable and function blank.
                        .AddItem(sValue)
                    Else
                        'NO 요소 변수 함수 설명
                        sValue = CStr(iCurRow) & vbTab & _
                                 sReadSplit(0).Trim.ToUpper & vbTab & _
                                 sReadSplit(1).Trim.ToUpper & vbTab & _
                                 sReadSplit(2).Trim.ToUpper & vbTab & _
                                 String.Join("|", sReadSplit, 3, sReadSplit.Length - 3).Trim.ToUpper

                        ' Four or more parts fill element, variable and function, and every part
                        ' after the third is rejoined with "|" into the description. This lets a
                        ' description that contains "|" survive; for "A|B|C|D|E" the description
                        ' is "D|E". All loaded text is trimmed and upper-cased, the description
                        ' included.
                        .AddItem(sValue)
                    End If
                Next

                .Redraw = Classic.RedrawSettings.flexRDDirect
            End With
        End If
    End Sub

    'Config 쓰기
    Private Sub psSaveConfig()
        Dim sm2DArray(,) As String
        Dim ix, iMax As Integer
        Dim iReadWrite As Integer

        'LOCK
        Call SaveSetting("SOLNETAPI", Me.Name, "EditLock", CStr(If(Me.chkEditLock.Checked = True, 1, 0)))

        '제거
        sm2DArray = GetAllSettings("SOLNETAPI", Me.Name)
        ' Every key starting with "FormulaEntry_QuickInput", the count included, is deleted before
        ' rewriting. Without this, rows removed since the last save would remain under their old
        ' higher numbers. GetAllSettings gives Nothing when the section holds no values.
        If Not sm2DArray Is Nothing Then
            For ix = 0 To sm2DArray.GetUpperBound(0)
                If sm2DArray(ix, 0).StartsWith("FormulaEntry_QuickInput") Then
                    DeleteSetting("SOLNETAPI", Me.Name, sm2DArray(ix, 0))
                End If
            Next
        End If

        With Me.grdInputList
            ' With no data rows nothing more is written. The count key is already gone, so the
            ' next load reads the default 0.
            If .FixedRows = .Rows Then
                Exit Sub
            End If

            iReadWrite = .Rows - .FixedRows

            Call SaveSetting("SOLNETAPI", Me.Name, "FormulaEntry_QuickInput_Count", CStr(iReadWrite))

            ' Rows are saved under their grid index, 1 to the count, which is the range
            ' psLoadConfig reads. Each value always has four parts joined with "|".
            For iMax = .FixedRows To .Rows - 1
                Call SaveSetting("SOLNETAPI", _
                                 Me.Name, _
                                 "FormulaEntry_QuickInput_" & iMax.ToString, _
                                 .TextMatrix(iMax, 1) & "|" & _
                                 .TextMatrix(iMax, 2) & "|" & _
                                 .TextMatrix(iMax, 3) & "|" & _
                                 .TextMatrix(iMax, 4))
            Next
        End With
    End Sub

    Private Sub grdInputList_AfterEdit(sender As Object, e As RowColEventArgs) _
    Handles grdInputList.AfterEdit
        With Me.grdInputList
            Dim sVal As String

            ' Element, variable and function have their spaces removed and are upper-cased as soon
            ' as an edit ends. The description is kept as typed until the next load upper-cases
            ' it.
            Select Case e.Col
                Case 1
                    '요소
                    sVal = .Text.Replace(" ", "").ToUpper
                    .TextMatrix(e.Row, e.Col) = sVal
                Case 2
                    '변수
                    sVal = .Text.Replace(" ", "").ToUpper
                    .TextMatrix(e.Row, e.Col) = sVal
                Case 3
                    '함수
                    sVal = .Text.Replace(" ", "").ToUpper
                    .TextMatrix(e.Row, e.Col) = sVal
            End Select
        End With
    End Sub

    '더블클릭입력
    Private Sub grdInputList_DoubleClick(sender As Object, e As EventArgs) _
    Handles grdInputList.DoubleClick
        Me.psGridInput()
    End Sub

    Private Sub grdInputList_KeyDown(sender As Object, e As KeyEventArgs) Handles grdInputList.KeyDown
        '그리드 행이동
        Select Case e.KeyCode
            ' Alt+Up and Alt+Down shift the selected block of rows through psGridMove; Handled
            ' stops the grid from also processing the key.
            Case Keys.Up
                If e.Alt = True Then
                    e.Handled = True

                    Me.psGridMove(Me.grdInputList, True)
                End If

            Case Keys.Down
                If e.Alt = True Then
                    e.Handled = True

                    Call Me.psGridMove(Me.grdInputList, False)
                End If

        End Select
    End Sub

    'Grid수정불가
    Private Sub grdInputList_StartEdit(sender As Object, _
                                       e As RowColEventArgs) Handles grdInputList.StartEdit
        ' When the lock box is checked no cell can be edited. Rows can still be added, deleted,
        ' moved and filled by the pick-up buttons.
        If Me.chkEditLock.Checked = True Then
            e.Cancel = True
        End If
    End Sub

    '추가
    Private Sub btnGridAdd_Click(sender As Object, e As EventArgs) Handles btnGridAdd.Click
        Me.psGridAdd()
    End Sub

    '삭제
    Private Sub btnGridDel_Click(sender As Object, e As EventArgs) Handles btnGridDel.Click
        Me.psGridDel()
    End Sub

    '추가
    Private Sub psGridAdd()
        With Me.grdInputList
            Dim iCurRow As Integer

            ' On an empty grid the first row is created already numbered "1" and made current.
            If .Rows = .FixedRows Then
                .AddItem("1" & vbTab & vbTab & vbTab & vbTab)
                .Row = .FixedRows
            Else
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

                ' Otherwise a blank row is inserted right below the current row and every number
                ' is rewritten. For example, with rows 1 to 3 and row 2 current, the new row
                ' becomes 3 and the old row 3 is renumbered 4.
                iCurRow = .Row   '현재행 +1  에 빈행추가
                .AddItem("", iCurRow + 1)
                .Row = iCurRow + 1

                If .RowIsVisible(.Row) = False Then
                    .TopRow = .Row
                End If

                For ix As Integer = .FixedRows To .Rows - 1
                    .TextMatrix(ix, 0) = ix.ToString  'NO
                Next

                .Redraw = Classic.RedrawSettings.flexRDDirect
            End If
        End With
    End Sub

    '삭제
    Private Sub psGridDel()
        With Me.grdInputList
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

            Dim ixRow As Integer
            Dim ixSel As Integer
            Dim iSel() As Integer
            Dim iCnt As Integer

            ixRow = .Row
            ' The selected row indices are copied in reverse order. With SelectedRow listing rows
            ' in ascending order, as psGridMove also relies on, removal runs from the highest row
            ' down, so earlier removals do not shift the indices still waiting.
            ReDim iSel(.SelectedRows - 1)
            iCnt = -1

            For ixSel = (.SelectedRows - 1) To 0 Step -1
                iCnt = iCnt + 1
                iSel(iCnt) = .SelectedRow(ixSel)
            Next

            For Each ixSel In iSel
                .RemoveItem(ixSel)
            Next

            ' The cursor returns to its former row index, or to the new last row when that index
            ' now lies past the end. With no data rows left, the cursor is not set.
            If .Rows > .FixedRows Then
                If ixRow > (.Rows - 1) Then
                    .Row = .Rows - 1
                Else
                    .Row = ixRow
                End If

                If .RowIsVisible(.Row) = False Then
                    .TopRow = .Row
                End If
            End If

            ' Numbers are rewritten because removed rows leave gaps in column 0.
            For ix As Integer = .FixedRows To .Rows - 1
                .TextMatrix(ix, 0) = ix.ToString   'NO
            Next


            .Redraw = Classic.RedrawSettings.flexRDDirect
        End With
    End Sub

    '산식요소소이동
    Private Sub psMove( _
    ByRef sGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, _
    ByVal sMove As pMOVE)
        '요소 > 변수 > (함수) > 설명
        Dim iNewRow As Integer
        ' bControl is true only when the grid being moved is the owner's grdList.
        Dim bControl As Boolean

        If sGrid.Name = CType(Me.Owner, frmVarDic).grdList.Name Then
            bControl = True
        Else
            bControl = False
        End If

        If bControl = True Then
            '목록 변경시  입력수식행이동이 따른다
            iNewRow = CType(Me.Owner, frmVarDic).grdFormula.Row
            If iNewRow < CType(Me.Owner, frmVarDic).grdFormula.FixedRows Then
                bControl = False
            End If
        End If

        With sGrid
            Select Case sMove
                Case pMOVE.MOVEFIRST
                    ' (.Rows - 1) > 1 needs at least three rows in total, so with one data row or
                    ' none the cursor stays put. The target is row 1 whatever FixedRows is.
                    If (.Rows - 1) > 1 Then
                        .Row = 1
                    End If

                Case pMOVE.MOVEPREVIOUS
                    ' Previous and next stop at the first data row and the last row, so repeated
                    ' clicks at an edge change nothing.
                    If .Row > .FixedRows Then
                        .Row = .Row - 1

                    End If

                Case pMOVE.MOVENEXT
                    If .Row < (.Rows - 1) Then
                        .Row = .Row + 1

                    End If

                Case pMOVE.MOVELAST
                    If (.Rows - 1) > 1 Then
                        .Row = .Rows - 1
                    End If

            End Select
        End With

        If bControl = True Then
            '목록 행에따라 산식행 이동 함께
            If CType(Me.Owner, frmVarDic).grdFormula.Rows > iNewRow Then
                CType(Me.Owner, frmVarDic).grdFormula.Row = iNewRow
            Else
                CType(Me.Owner, frmVarDic).grdFormula.Row = _
                    CType(Me.Owner, frmVarDic).grdFormula.Rows - 1

            End If
        End If
    End Sub

    '목록 및 산식 레코드 이동
    Private Sub tsbList_MoveFirst_Click(sender As Object, e As EventArgs) Handles tsbList_MoveFirst.Click, tsbList_MovePrevious.Click, tsbList_MoveNext.Click, tsbList_MoveLast.Click, _
                                                                                    tsbFormula_MoveFirst.Click, tsbFormula_MovePrevious.Click, tsbFormula_MoveNext.Click, tsbFormula_MoveLast.Click, _
                                                                                    mnuMove_List_First.Click, mnuMove_List_Previous.Click, mnuMove_List_Next.Click, mnuMove_List_Last.Click, _
                                                                                    mnuMove_Formula_First.Click, mnuMove_Formula_Previous.Click, mnuMove_Formula_Next.Click, mnuMove_Formula_Last.Click
        ' The owner is matched by type name before any cast. sender is read late-bound through
        ' Name, and each toolbar button and menu item pair maps to one grid and one direction.
        If Me.Owner.GetType.Name = GetType(frmVarDic).Name Then
            Dim sName As Object

            sName = sender.Name
            If CBool(sName = Me.tsbList_MoveFirst.Name) OrElse CBool(sName = Me.mnuMove_List_First.Name) Then
                '목록 처음
                psMove(CType(Me.Owner, frmVarDic).grdList, pMOVE.MOVEFIRST)

            ElseIf CBool(sName = Me.tsbList_MovePrevious.Name) OrElse CBool(sName = Me.mnuMove_List_Previous.Name) Then
                '목록 이전
                psMove(CType(Me.Owner, frmVarDic).grdList, pMOVE.MOVEPREVIOUS)

            ElseIf CBool(sName = Me.tsbList_MoveNext.Name) OrElse CBool(sName = Me.mnuMove_List_Next.Name) Then
                '목록 다음
                psMove(CType(Me.Owner, frmVarDic).grdList, pMOVE.MOVENEXT)

            ElseIf CBool(sName = Me.tsbList_MoveLast.Name) OrElse CBool(sName = Me.mnuMove_List_Last.Name) Then
                '목록 끝
                psMove(CType(Me.Owner, frmVarDic).grdList, pMOVE.MOVELAST)

            ElseIf CBool(sName = Me.tsbFormula_MoveFirst.Name) OrElse CBool(sName = Me.mnuMove_Formula_First.Name) Then
                '산식 처음
                psMove(CType(Me.Owner, frmVarDic).grdFormula, pMOVE.MOVEFIRST)

            ElseIf CBool(sName = Me.tsbFormula_MovePrevious.Name) OrElse CBool(sName = Me.mnuMove_Formula_Previous.Name) Then
                '산식 이전
                psMove(CType(Me.Owner, frmVarDic).grdFormula, pMOVE.MOVEPREVIOUS)

            ElseIf CBool(sName = Me.tsbFormula_MoveNext.Name) OrElse CBool(sName = Me.mnuMove_Formula_Next.Name) Then
                '산식 다음
                psMove(CType(Me.Owner, frmVarDic).grdFormula, pMOVE.MOVENEXT)

            ElseIf CBool(sName = Me.tsbFormula_MoveLast.Name) OrElse CBool(sName = Me.mnuMove_Formula_Last.Name) Then
                '산식 끝
                psMove(CType(Me.Owner, frmVarDic).grdFormula, pMOVE.MOVELAST)

            End If
        End If
    End Sub

    Private Sub psGridInput()
        ' Nothing is sent unless both the owner's formula grid and this list have a selection.
        If CType(Me.Owner, frmVarDic).grdFormula.SelectedRows < 1 OrElse _
           Me.grdInputList.SelectedRows < 1 Then
            Exit Sub
        End If

        With Me.grdInputList
            Dim ixFmtVar As Integer
            Dim sFmtVar As String
            Dim sVar, sFunc As String

            ' Only the first selected row is used, and a row with an empty element is ignored.
            ' Spaces are stripped again because values copied by the pick-up buttons skip
            ' AfterEdit, and loaded values are only trimmed at their ends.
            ixFmtVar = .SelectedRow(0)
            '요소
            sFmtVar = .TextMatrix(ixFmtVar, 1).Replace(" ", "").ToUpper
            If sFmtVar.Length <> 0 Then
                '변수
                sVar = .TextMatrix(ixFmtVar, 2).Replace(" ", "").ToUpper
                '함수
                sFunc = .TextMatrix(ixFmtVar, 3).Replace(" ", "").ToUpper

                CType(Me.Owner, frmVarDic).pgsFormula_AfterEdit(sFmtVar, sVar, sFunc)
            End If
        End With
    End Sub

    Private Sub psLoadFormSize()
        Dim ixCol As Integer
        Dim sLeft, [sTop], sWidth, sHeight As String
        Dim sRead As String
        Dim sReadSplit() As String

        ' The current bounds, in DPI-independent units, serve as the default. A stored value
        ' without exactly four parts falls back to that default.
        sLeft = CStr(Common.Windows.Dpi.InvertDpi(Me.Left))
        [sTop] = CStr(Common.Windows.Dpi.InvertDpi(Me.Top))
        sWidth = CStr(Common.Windows.Dpi.InvertDpi(Me.Width))
        sHeight = CStr(Common.Windows.Dpi.InvertDpi(Me.Height))

        sRead = sLeft & "|" & [sTop] & "|" & sWidth & "|" & sHeight

        sReadSplit = GetSetting("SOLNETAPI", Me.Name, "FormSize", sRead).Split(CChar("|"))

        If sReadSplit.Length <> 4 Then
            sReadSplit = sRead.Split(CChar("|"))
        End If

        ' Numbers are stored after InvertDpi and scaled back here by ConvertDpi, so the stored
        ' bounds stay in DPI-independent units.
        For ixCol = 0 To sReadSplit.Length - 1
            sReadSplit(ixCol) = CStr(Common.Windows.Dpi.ConvertDpi(CInt(sReadSplit(ixCol))))
        Next

        Me.Location = New System.Drawing.Point(CInt(sReadSplit(0)), CInt(sReadSplit(1)))
        Me.Size = New System.Drawing.Size(CInt(sReadSplit(2)), CInt(sReadSplit(3)))
    End Sub

    Private Sub psSaveFormSize()
        Dim sLeft, [sTop], sWidth, sHeight As String
        Dim sSave As String

        sLeft = CStr(Common.Windows.Dpi.InvertDpi(Me.Left))
        [sTop] = CStr(Common.Windows.Dpi.InvertDpi(Me.Top))
        sWidth = CStr(Common.Windows.Dpi.InvertDpi(Me.Width))
        sHeight = CStr(Common.Windows.Dpi.InvertDpi(Me.Height))

        sSave = sLeft & "|" & [sTop] & "|" & sWidth & "|" & sHeight
        SaveSetting("SOLNETAPI", Me.Name, "FormSize", sSave)
    End Sub

    Private Sub psLoadGridFieldWidth()
        Dim sSave As String
        Dim sReadSplit() As String

        ' These are the default widths for columns 1 to 3 in unscaled units, the same values
        ' psInitGrid uses. A stored value without exactly three parts falls back to them.
        sSave = "100|100|200"   '요소|변수|함수

        sReadSplit = GetSetting("SOLNETAPI", Me.Name, "Grid_FieldsWidth", sSave).Split(CChar("|"))

        If sReadSplit.Length <> 3 Then
            sReadSplit = sSave.Split(CChar("|"))
        End If

        With Me.grdInputList
            .ColWidth(1) = Common.Windows.Dpi.ConvertDpi(CInt(sReadSplit(0)))
            .ColWidth(2) = Common.Windows.Dpi.ConvertDpi(CInt(sReadSplit(1)))
            .ColWidth(3) = Common.Windows.Dpi.ConvertDpi(CInt(sReadSplit(2)))
        End With
    End Sub

    Private Sub psSaveGridFieldWidth()
        Dim ixCol As Integer
        ' iField has indices 0 to 3. Index 0 stays unused, so each index equals the grid column
        ' whose width it holds.
        Dim iField(3) As Integer
        Dim sSave As String

        For ixCol = 1 To iField.Length - 1
            iField(ixCol) = Common.Windows.Dpi.InvertDpi(Me.grdInputList.ColWidth(ixCol))
        Next

        sSave = iField(1).ToString & "|" & iField(2).ToString & "|" & iField(3).ToString

        SaveSetting("SOLNETAPI", Me.Name, "Grid_FieldsWidth", sSave)
    End Sub

    '행이동
    Private Sub psGridMove(ByRef FA As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal isUP As Boolean)
        With FA
            Dim iSrc, iCol, iDst As Integer

            ' Fewer than three rows means at most one data row, so no row can be swapped.
            If .Rows < 3 Then
                Exit Sub
            End If

            iSrc = FA.SelectedRow(0)             '첫번째 선택된row
            iDst = FA.SelectedRow(FA.SelectedRows - 1)    '마지막 선택된row

            ' Only a contiguous block moves. Selected rows 2, 3 and 4 give 4 - 2 = 3 - 1 and pass;
            ' rows 2 and 4 give 2, not 1, and exit.
            If iDst - iSrc <> FA.SelectedRows - 1 Then
                '범위선택이 아닌 CTRL로 다중선택은 지원하지않음
                Exit Sub
            End If

            iCol = .Col
            If isUP = True Then
                '위로
                If iSrc = 1 Then
                    '더이상 UP없음
                    Exit Sub
                End If

                'SelectionChanged 이벤트 중지
                gGridMoving = True
                ' Moving up places the row just above the block at the block's last position, so
                ' the block shifts up by one. With the block at rows 3 to 4, row 2 moves to 4 and
                ' rows 2 to 3 are reselected in the current column.
                .RowPosition(iSrc - 1) = iDst             '한줄 위로
                .Select(iSrc - 1, iCol, iDst - 1, iCol)   'SelectionChanged 이벤트 발생

                If .RowIsVisible(iSrc - 1) = False Then
                    .TopRow = .TopRow - 1
                End If

                'SelectionChanged 이벤트 시작
                gGridMoving = False
            Else
                '아래로
                If iDst = .Rows - 1 Then
                    '더이상 DOWN없음
                    Exit Sub
                End If

                'SelectionChanged 이벤트 중지
                gGridMoving = True
                ' Moving down places the row just below the block at its first position; rows 2 to
                ' 3 become 3 to 4. When the block reaches the last row the view scrolls three
                ' rows; otherwise it scrolls one row only when the new bottom row is hidden.
                .RowPosition(iDst + 1) = iSrc                   '한줄 아래로
                .Select(iSrc + 1, iCol, iDst + 1, iCol)   'SelectionChanged 이벤트 발생
                If iDst + 1 = .Rows - 1 Then
                    .TopRow = .TopRow + 3
                Else
                    If .RowIsVisible(iDst + 1) = False Then
                        .TopRow = .TopRow + 1
                    End If
                End If

                'SelectionChanged 이벤트 시작
                gGridMoving = False
            End If
        End With
    End Sub

    '현재요소 가져오기
    Private Sub btnPickupCurrentEntry_Click(sender As Object, e As EventArgs) _
    Handles btnPickupCurrentEntry.Click
        '산식 1줄의 요소 가져오기
        Dim sEntry, sEntryTitle As String

        With CType(Me.Owner, frmVarDic).grdFormula
            ' Nothing happens when the owner's formula grid has no data rows or its cursor is in
            ' the header.
            If .Rows = .FixedRows Then
                Exit Sub
            End If

            If .Row < .FixedRows Then
                Exit Sub
            End If

            Dim ixCol, ixTitle As Integer
            Dim ixRow As Integer

            ' The source columns are found through gfGridCol with the header texts "요소" and "명칭",
            ' not by fixed positions.
            ixCol = gfGridCol(CType(Me.Owner, frmVarDic).grdFormula, "요소")
            ixTitle = gfGridCol(CType(Me.Owner, frmVarDic).grdFormula, "명칭")
            ixRow = .Row
            sEntry = .TextMatrix(ixRow, ixCol)
            sEntryTitle = .TextMatrix(ixRow, ixTitle)
        End With

        'GRID 반영
        With Me.grdInputList
            ' The copy also needs a current data row in this list; otherwise the values read above
            ' are discarded.
            If .Rows = .FixedRows Then
                Exit Sub
            End If

            If .Row < .FixedRows Then
                Exit Sub
            End If

            Dim ixRow As Integer

            ixRow = .Row
            .Redraw = Classic.RedrawSettings.flexRDNone
            ' The element goes to column 1 and the name to description column 4. Variable and
            ' function stay as they are, and the element is not space-stripped or upper-cased
            ' here.
            .TextMatrix(ixRow, 1) = sEntry          '요소
            .TextMatrix(ixRow, 4) = sEntryTitle     '설명
            .Redraw = Classic.RedrawSettings.flexRDDirect
        End With
    End Sub

    '전체요소 가져오기
    Private Sub btnPickupAllEntry_Click(sender As Object, e As EventArgs) _
    Handles btnPickupAllEntry.Click
        With Me.grdInputList
            If .Rows = .FixedRows Then
                Exit Sub
            End If

            ' Both grids must have data rows before anything is copied.
            If .Row < .FixedRows - 1 Then
                Exit Sub
            End If
        End With

        With CType(Me.Owner, frmVarDic).grdFormula
            If .Rows = .FixedRows Then
                Exit Sub
            End If

            If .Row < .FixedRows - 1 Then
                Exit Sub
            End If

            Dim sEntry, sEntryTitle As String
            Dim ixCol, ixTitle As Integer
            Dim ixRow As Integer
            Dim iMaxRow As Integer

            ixCol = gfGridCol(CType(Me.Owner, frmVarDic).grdFormula, "요소")
            ixTitle = gfGridCol(CType(Me.Owner, frmVarDic).grdFormula, "명칭")

            Me.grdInputList.Redraw = Classic.RedrawSettings.flexRDNone
            ' Values are copied at equal row indices and no rows are added. With five formula rows
            ' and three list rows, only list rows 1 to 3 are filled.
            iMaxRow = Me.grdInputList.Rows - 1

            '요소 > 요소입력 그리드의 길이만큼 추가
            For ixRow = .FixedRows To .Rows - 1
                If ixRow > iMaxRow Then
                    '요소입력 그리드행이 다찬경우 종료
                    Exit For
                End If

                sEntry = .TextMatrix(ixRow, ixCol)
                sEntryTitle = .TextMatrix(ixRow, ixTitle)
                ' Only element and description are overwritten; each list row keeps its variable
                ' and function.
                Me.grdInputList.TextMatrix(ixRow, 1) = sEntry          '요소
                Me.grdInputList.TextMatrix(ixRow, 4) = sEntryTitle     '설명
            Next

            Me.grdInputList.Redraw = Classic.RedrawSettings.flexRDDirect
        End With
    End Sub
End Class
End Namespace
