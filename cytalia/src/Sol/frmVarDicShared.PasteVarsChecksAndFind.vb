' Pastes variables into a list, validates formula and function cells, saves grdVar column widths,
' and searches the classification, list and variable tables for the find dialog. Paste works on
' the table-type recordset _VarRS and switches its index between "키", for lookup by record key,
' and "변수", for probing whether a name is free. Pasted rows go into grdVar, and psInvestigationVar
' then recolors cells that fail their checks. A search runs pgsFind, then psFind_Init to lay out
' the result grid from grdVar's columns, then psFind_GetRecordSet to build the query, then
' psFind_Result to fill the grid. DAO's GetRows(1) is used both to read the current record and to
' step past it.
Imports Microsoft.Office.Interop.Access
Imports cytalia.RalriLia

Namespace Sol
Partial Public Class frmVarDicShared
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies every variable of list sSourceKey into list sTargetKey in 화면순서 order, giving each
    ''' copy a fresh name and renumbering screen order from 1 in that same order.
    ''' </summary>
    Private Sub psPaste_List_Var(ByVal sSourceKey As Integer, ByVal sTargetKey As Integer)
        Dim sSQL As String
        sSQL = "Select 변수,명칭,함수,산식 From 변수 Where 목록키=" & sSourceKey & " Order By 화면순서"
        Dim VarRS = _DB.OpenRecordset(sSQL)

        Dim sView As Integer = 0
        Do Until VarRS.EOF
            ' GetRows(1) returns a fields-by-rows array of the current record and moves past it,
            ' so it also advances the loop toward EOF; (0,0) is 변수 and (1..3,0) are 명칭, 함수, 산식 in
            ' the Select order.
            Dim taValue As Object(,) = VarRS.GetRows(1)

            sView += 1

            '---------------------------------------------
            '변수목록에 동일명칭이 없는지 먼저 체크한다.
            '---------------------------------------------

            Dim sName As String
            ' Prefixing "" turns a Null name into empty text so the suffix concatenation below
            ' still works.
            Dim sCopyVar As String = "" & taValue(0, 0)
            Dim nm = 0
            _VarRS.Index = "변수"
            ' A suffix is always appended, even when the bare name is free: counting from 1, the
            ' "변수" index is probed until Seek misses, so with A_1 already present a copy of A
            ' becomes A_2.
            Do
                nm = nm + 1
                sName = sCopyVar & "_" & nm
                _VarRS.Seek("=", sName)
            Loop Until _VarRS.NoMatch

            ' Each copy is added through _VarRS itself, so later probes in this loop also see
            ' names added earlier in it.
            With _VarRS
                .AddNew()
                .Fields("목록키").Value = sTargetKey
                .Fields("변수").Value = sName
                .Fields("명칭").Value = taValue(1, 0)
                .Fields("함수").Value = taValue(2, 0)
                .Fields("산식").Value = taValue(3, 0)
                .Fields("화면순서").Value = sView
                .Update(Dao.UpdateCriteriaEnum.dbUpdateRegular)
            End With

        Loop
        VarRS.Close()
        VarRS = Nothing
    End Sub

    ''' <summary>
    ''' Pastes clipboard variable keys into the list selected in grdList, moving the records when
    ''' the clipboard holds a cut and duplicating them otherwise, and inserts matching rows into
    ''' grdVar below the current row.
    ''' </summary>
    Private Sub psPaste_Var()
        Dim psPaste_Row As Integer

        If _Clip.Kind <> _KINDENUM.KIND_VAR Then Exit Sub

        With grdList
            If .Row < .FixedRows Then
                MsgBox("목록이 없습니다.")
                Exit Sub
            End If
            ' Column 1 of grdList holds the list key that becomes 목록키 of every pasted record.
            psPaste_Row = CInt(.TextMatrix(.Row, 1))
        End With

        With grdVar
            ' Clipboard entries are looked up by record key, so the index must be "키" at the top
            ' of every loop pass.
            _VarRS.Index = "키"

            Dim nCnt As Integer = 0
            Dim sRow As Integer
            Dim nMoveRow As Integer
            Dim nFindRow As Integer
            Dim nFindKey As Integer

            ' Rows go right after the selected row, or at the first data row when none is
            ' selected; e.g. with row 4 selected, three pasted variables fill rows 5, 6 and 7,
            ' nMoveRow stays 5 and nFindRow ends at 7.
            sRow = If(.Row < .FixedRows, .FixedRows, .Row + 1)
            nMoveRow = sRow

            '종료시 화면보여주기
            gfGridCol(grdVar, "키")
            gfGridCol(grdVar, "변수")
            ' Held True while rows are inserted with redraw off, and reset only after validation.
            gGridListing = True
            .Redraw = False

            For Each sVarKey In _Clip.List
                _VarRS.Seek("=", sVarKey)
                ' Keys with no matching record are skipped with no message and no count.
                If _VarRS.NoMatch = False Then
                    If _Clip.IsCut = True Then
                        '잘라내서 붙여넣기 일경우
                        Try
                            ' A cut rewrites only 목록키, so the record keeps its key, name and
                            ' screen order.
                            _VarRS.Edit()
                            _VarRS.Fields("목록키").Value = psPaste_Row
                            _VarRS.Update(Dao.UpdateCriteriaEnum.dbUpdateRegular)
                            nCnt += 1
                        Catch ex As Exception
                            ' A record that fails to move is reported and skipped, gets no grid
                            ' row and is not counted.
                            If _VarRS.EditMode <> Dao.EditModeEnum.dbEditNone Then _VarRS.CancelUpdate()
                            MsgBox(ex.Message)
                            Continue For
                        Finally
                        End Try
                        '새 그리드에 데이터를 복사해 넣는다.
                        Dim taValue As Object(,) = _VarRS.GetRows(1)
                        .AddItem(vbTab & psPaste_Row & vbTab _
                                 & taValue(1, 0) & vbTab _
                                 & taValue(2, 0) & vbTab _
                                 & taValue(3, 0) & vbTab _
                                 & taValue(4, 0) & vbTab _
                                 & taValue(5, 0) & vbTab _
                                 & "0", sRow)
                        ' nFindRow tracks the last inserted row and sRow the next insert position,
                        ' keeping pasted rows contiguous.
                        .Row = sRow
                        nFindRow = sRow
                        sRow += 1
                    Else
                        '복사해서 붙여넣기 일경우
                        Dim taValue As Object(,) = _VarRS.GetRows(1)

                        ' In the table's field order field 2 is the variable name and fields 3 to
                        ' 5 are 명칭, 함수, 산식, as the AddNew below uses them.
                        Dim sVar As String = "" & taValue(2, 0)
                        Dim sName As String
                        Dim nm = 0
                        ' Same _N suffix search as psPaste_List_Var; the index must go back to "키"
                        ' afterwards or the next clipboard key would be sought by name.
                        _VarRS.Index = "변수"
                        Do
                            nm = nm + 1
                            sName = sVar & "_" & nm
                            _VarRS.Seek("=", sName)
                        Loop Until _VarRS.NoMatch
                        _VarRS.Index = "키"

                        Try
                            _VarRS.AddNew()
                            _VarRS.Fields("목록키").Value = psPaste_Row

                            ' The new record's key is read while the AddNew is still pending so
                            ' the grid row can carry it.
                            nFindKey = _VarRS.Fields("키").Value
                            _VarRS.Fields("변수").Value = sName
                            _VarRS.Fields("명칭").Value = taValue(3, 0)
                            _VarRS.Fields("함수").Value = taValue(4, 0)
                            _VarRS.Fields("산식").Value = taValue(5, 0)
                            ' A copy starts with screen order 0, matching the "0" written into the
                            ' grid's last column.
                            _VarRS.Fields("화면순서").Value = 0

                            _VarRS.Update(Dao.UpdateCriteriaEnum.dbUpdateRegular)
                            nCnt += 1
                        Catch ex As Exception
                            ' Cancelling the pending AddNew or Edit takes the recordset out of
                            ' edit mode, so the next Seek or AddNew can still run.
                            If _VarRS.EditMode <> Dao.EditModeEnum.dbEditNone Then _VarRS.CancelUpdate()
                            MsgBox(ex.Message)
                            Continue For
                        Finally
                        End Try
                        '새 그리드에 데이터를 복사해 넣는다.
                        .AddItem(vbTab & psPaste_Row & vbTab _
                                 & nFindKey & vbTab _
                                 & sName & vbTab _
                                 & taValue(3, 0) & vbTab _
                                 & taValue(4, 0) & vbTab _
                                 & taValue(5, 0) & vbTab _
                                 & "0", sRow)
                        .Row = sRow
                        nFindRow = sRow
                        sRow += 1
                    End If
                End If
            Next

            ' Revalidates every grdVar row, not only the pasted ones, while redraw is still off.
            psInvestigationVar()

            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
            gGridListing = False

            ' When nothing was pasted there is no sort or selection, and a cut clipboard is kept.
            If nCnt > 0 Then
                psSortSeq(grdVar, _VarRS)
                ' The selection spans from the last pasted row back to the first, in the current
                ' column.
                .Select(nFindRow, .Col, nMoveRow, .Col)
                '여기서 잘라낸경우 클립보드 데이터를 클리어한다.
                If _Clip.IsCut = True Then
                    ' A copy clipboard survives for repeated pastes; a cut clipboard is cleared
                    ' once at least one record has moved.
                    psInitClip()
                End If
            End If

            gsStatus(Me, "변수 붙이기 완료! (" & nCnt & " 개)")
        End With
    End Sub

    ''' <summary>
    ''' Stores each non-fixed grdVar column's width as the MColWidth property of the matching field
    ''' in the 변수 table definition.
    ''' </summary>
    Private Sub psSaveColWidth()
        If _DB Is Nothing = True Then Exit Sub
        With grdVar
            For nCol As Integer = .FixedCols To .Cols - 1
                ' The field name comes from the header cell's data, not its visible caption.
                Dim sHeader As String = .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, nCol)
                ' The width passes through InvertDpi before storing, the reverse of the ConvertDpi
                ' scaling used for widths in psFind_Init.
                _DB.TableDefs("변수").Fields(sHeader).Properties("MColWidth").Value = Common.Windows.Dpi.InvertDpi(.ColWidth(nCol))
            Next
        End With
    End Sub

    '조사
    Private Sub psInvestigationVar()
        ' Colors the 산식 and 함수 cells of each data row that fails its check, first resetting both
        ' columns to the grid background so earlier marks do not linger.
        Dim nFml As Integer, nFnc As Integer

        nFml = gfGridCol(grdVar, "산식")
        nFnc = gfGridCol(grdVar, "함수")

        With grdVar
            '셀배경색 바탕색으로
            Dim sBack As Color = .BackColor
            For nRow As Integer = .FixedRows To .Rows - 1
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, nRow, nFml) = sBack
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, nRow, nFnc) = sBack
            Next

            '산식은 계산이 가능해야 한다.
            For nRow As Integer = .FixedRows To .Rows - 1
                Dim sFml As String
                sFml = .TextMatrix(nRow, nFml)
                ' A function that is a direct reference (=REF...) needs no formula, so that row's
                ' formula is not checked.
                If .TextMatrix(nRow, nFnc).StartsWith("=REF") = True Then
                    '직접참조일때 무시한다.
                Else
                    ' Checks stop at the first failure: blank gives the calc color, unbalanced
                    ' parentheses the parenthesis color, otherwise gCalc evaluates it and a
                    ' non-empty ErrorMsg gives the calc color.
                    If sFml.Trim.Length = 0 Then
                        .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, nRow, nFml) = gERR_COLOR_CALC
                    ElseIf gfParenthesesOk(sFml) = False Then
                        .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, nRow, nFml) = gERR_COLOR_PARENTHESES
                    Else
                        gCalc.Evaluate(sFml)
                        If gCalc.ErrorMsg.Length > 0 Then
                            .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, nRow, nFml) = gERR_COLOR_CALC
                        End If
                    End If
                End If
            Next

            For nRow As Integer = .FixedRows To .Rows - 1
                Dim sFnc As String
                sFnc = .TextMatrix(nRow, nFnc)
                ' Only text starting with "=" is checked; the two checks are independent, so when
                ' both fail the function color, set last, is what shows.
                If sFnc.StartsWith("=") = True Then
                    If gfParenthesesOk(sFnc) = False Then
                        .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, nRow, nFnc) = gERR_COLOR_PARENTHESES
                    End If
                    If pfIsFuncText(sFnc) = False Then
                        .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, nRow, nFnc) = gERR_COLOR_FUNC
                    End If
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Takes the text between the leading "=" and the first "(" as the function name and accepts it
    ''' if gSolFunc knows it as basic or reference, or if there is no "("; e.g. "=ABC(x)" tests
    ''' "ABC". Callers must pass at least one character, since Remove(0,1) drops the first.
    ''' </summary>
    Private Function pfIsFuncText(ByVal sFuncString As String) As Boolean
        Dim sFncLess As String = sFuncString.Remove(0, 1) '등호제거
        Dim sFnName As String
        Dim nPos As Integer
        nPos = sFncLess.IndexOf("(")
        If nPos = -1 Then
            Return True '함수 미지정
        Else
            sFnName = sFncLess.Substring(0, nPos)
        End If
        If gSolFunc.IsBasicFunc(sFnName) = True Then Return True
        If gSolFunc.IsRefFunc(sFnName) = True Then Return True
        Return False
    End Function
    '찾기
    Private Sub mnuEdit_Find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Find.Click
        ' Opens the find dialog modeless through the AutoCAD host, tagged with this form's kind.
        Dim fndFind As New frmFind
        fndFind.FindKind = frmFind.FormEnum.VarDicShared
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(Me, fndFind)
    End Sub

    ''' <summary>
    ''' Searches one of three tables and shows hits in sFindForm's grid; any other table name
    ''' returns without touching the dialog.
    ''' </summary>
    Public Sub pgsFind(ByVal sFindTable As String, ByVal sFindText As String, _
                       ByVal sWholeWordMatch As Boolean, ByRef sFindForm As frmFind)
        Dim taFieldNames As String()

        Select Case sFindTable
            Case "분류"
                taFieldNames = {"명칭"}
            Case "목록"
                taFieldNames = {"명칭"}
            Case "변수"
                ' This order sets both the query's columns and result grid columns 1 to 4.
                taFieldNames = {"변수", "명칭", "함수", "산식"}
            Case Else
                Exit Sub
        End Select

        psFind_Init(sFindTable, taFieldNames, sFindForm)

        Dim FoundRS As Dao.Recordset = psFind_GetRecordSet(sFindTable, sFindText, sWholeWordMatch, taFieldNames)

        psFind_Result(sFindTable, taFieldNames, FoundRS, sFindForm)

    End Sub

    Private Sub psFind_Result(ByVal sFindTable As String, ByRef sFieldNames As String(), _
                              ByRef sRS As Dao.Recordset, ByRef sFindForm As frmFind)
        ' An empty recordset is closed and handled like Nothing, which psFind_GetRecordSet returns
        ' for an empty partial search.
        If sRS IsNot Nothing AndAlso sRS.EOF Then
            sRS.Close()
            sRS = Nothing
        End If
        If sRS Is Nothing Then
            psFind_NotFindMsg(sFindForm)
            Exit Sub
        End If

        Dim nLen As Integer = sFieldNames.Length - 1

        With sFindForm.grdResult
            .Redraw = False
            Dim nCnt As Integer = 0
            Do Until sRS.EOF
                ' Field 0 is 키; the following fields are the searched fields in sFieldNames order.
                Dim taValue As Object(,) = sRS.GetRows(1)
                nCnt += 1
                Dim TempArr(nLen) As String
                For nFor As Integer = 0 To nLen
                    ' Formatting through "{0}" turns Null fields into empty text.
                    TempArr(nFor) = String.Format("{0}", taValue(nFor + 1, 0))
                Next
                .AddItem(nCnt & vbTab & Join(TempArr, vbTab))
                ' psInvestigationVar aside, psFind_Init sets one fixed row, so row nCnt is the row
                ' just added; its record key is kept in RowData rather than shown.
                .RowData(nCnt) = taValue(0, 0)
            Loop
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
        End With

        sRS.Close()
        sRS = Nothing

    End Sub

    Private Function psFind_GetRecordSet(ByVal sFindTable As String, ByVal sFindText As String, _
                                         ByVal sWholeWordMatch As Boolean, ByRef sFieldNames As String()) _
                                         As Dao.Recordset
        ' The search text passes through gfSQLFindTextConvert before it is placed in quotes.
        Dim sSearchText As String = gfSQLFindTextConvert(sFindText)

        Dim nLen As Integer = sFieldNames.Length - 1

        Dim sLike(nLen) As String

        ' Whole-word matching tests each field for equality; otherwise Like with * on both sides
        ' finds the text anywhere, and empty text returns Nothing instead of a '**' pattern that
        ' would match every record.
        If sWholeWordMatch = True Then
            For nFor As Integer = 0 To nLen
                sLike(nFor) = " " & sFieldNames(nFor) & "='" & sSearchText & "' "
            Next
        Else
            If sSearchText.Length = 0 Then Return Nothing
            For nFor As Integer = 0 To nLen
                sLike(nFor) = " " & sFieldNames(nFor) & " Like '*" & sSearchText & "*' "
            Next
        End If

        ' E.g. fields 변수, 명칭 and text abc give: Select 키,변수,명칭 From 변수 Where 변수 Like '*abc*' or 명칭
        ' Like '*abc*' Order By 화면순서.
        Dim sSQL_Where As String = Join(sLike, " or ")
        Dim sSQL_Title As String = Join(sFieldNames, ",")

        Dim sSQL As String = "Select 키," & sSQL_Title & " From " & sFindTable & " Where " & sSQL_Where & " Order By 화면순서"
        Return _DB.OpenRecordset(sSQL)

    End Function

    ''' <summary>
    ''' Shrinks the result grid to a single cell holding the not-found message.
    ''' </summary>
    Private Sub psFind_NotFindMsg(ByRef sFindForm As frmFind)
        With sFindForm.grdResult
            .Rows = 1
            .Cols = 1
            .TextMatrix(0, 0) = "찾는 문자가 없습니다."
        End With
    End Sub

    Private Sub psFind_Init(ByVal sFindTable As String, ByRef sFieldNames As String(), ByRef sFindForm As frmFind)
        With sFindForm.grdResult
            ' Drops previous results before the grid is reshaped.
            .Rows = .FixedRows
            Select Case sFindTable
                Case "분류"
                    .BackColorFixed = grdClass.BackColorFixed
                    .Rows = 1
                    .FixedRows = 1
                    .Cols = 2
                    .FixedCols = 1
                    .ColWidth(0) = Common.Windows.Dpi.ConvertDpi(50)
                    For nCol As Integer = 0 To .Cols - 1
                        .FixedAlignment(nCol) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                    Next
                    .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                Case "목록"
                    .BackColorFixed = grdList.BackColorFixed
                    .Rows = 1
                    .FixedRows = 1
                    .Cols = 2
                    .FixedCols = 1
                    .ColWidth(0) = Common.Windows.Dpi.ConvertDpi(50)
                    For nCol As Integer = 0 To .Cols - 1
                        .FixedAlignment(nCol) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                    Next
                    .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                Case "변수"
                    .BackColorFixed = grdVar.BackColorFixed
                    .Rows = 1
                    .FixedRows = 1
                    ' One counter column plus the four searched fields.
                    .Cols = 5
                    .FixedCols = 1
                    .ColWidth(0) = Common.Windows.Dpi.ConvertDpi(50)
                    For nCol As Integer = 0 To .Cols - 1
                        .FixedAlignment(nCol) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                    Next
                    .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                Case Else
                    Exit Sub
            End Select
            ' Header, width and alignment are copied from the grdVar column of the same field
            ' name, so for 분류 and 목록 the 명칭 column also takes grdVar's layout.
            For nCol As Integer = 0 To sFieldNames.Length - 1
                Dim sHead As String = sFieldNames(nCol)
                Dim nIndex As Integer = gfGridCol(grdVar, sHead)
                Dim nResultCol As Integer = nCol + 1
                .TextMatrix(0, nResultCol) = sHead
                .ColWidth(nResultCol) = grdVar.ColWidth(nIndex)
                .ColAlignment(nResultCol) = grdVar.ColAlignment(nIndex)
            Next

        End With
    End Sub

End Class
End Namespace
