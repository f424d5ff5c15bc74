' Supports the variable dictionary form's four linked grids, grdClass, grdList, grdVar and
' grdFormula, and the recordsets behind them. psFind_Init shapes a find dialog's result grid after
' one of those grids. pgsFind_Locate takes a found key back to the form: it seeks the record,
' selects each parent row first and then the target row. The rest handles menu commands: per-floor
' list copies through a dialog or from a range written in the list name, and copying "부위" and "요소"
' values between formula rows through the pPartList and pEntryList fields.
Imports C1.Win.C1FlexGrid.Classic
Imports acApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports acApp64 = Autodesk.AutoCAD.ApplicationServices.Application


Namespace Sol
Partial Public Class frmVarDic
    Inherits System.Windows.Forms.Form

#Region "멤버 변수"
    ''' <summary>
    ''' Compared with OPENED during the part paste to decide whether column 0 of grdFormula is
    ''' refreshed for each changed row.
    ''' </summary>
    Private _IsSanDicOpened As _OPENENUM

    ''' <summary>
    ''' Filled by cmsFormula_PartCopy_Click and read by cmsFormula_PartPaste_Click; it is Nothing
    ''' when nothing was copied, which makes the paste exit at once.
    ''' </summary>
    Private pPartList As List(Of String)
    ''' <summary>
    ''' Filled by cmsFormula_EntryCopy_Click with the "요소" text of the selected rows; it is set to
    ''' Nothing when the selection gave no rows.
    ''' </summary>
    Private pEntryList As List(Of String)

    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents cmsFormula As System.Windows.Forms.ContextMenuStrip

#End Region

#Region "텍경변수 참조"

#End Region

    ''' <summary>
    ''' Builds the header row of sFindForm.grdResult for the named table. Column 0 is a fixed,
    ''' centered column 50 pixels wide after DPI scaling, and field i goes to column i+1 with its
    ''' caption, width and alignment taken from the matching column of the source grid. The column
    ''' count is set per table, 2 for "분류" and "목록" and 5 for "변수" and "산식", so sFieldNames must fit
    ''' into columns 1 onward.
    ''' </summary>
    Private Sub psFind_Init(ByVal sFindTable As String, ByRef sFieldNames As String(), ByRef sFindForm As frmFind)
        With sFindForm.grdResult
            ' Drops earlier results first; for a table name not listed below, this is the only
            ' change made.
            .Rows = .FixedRows

            Select Case sFindTable
                Case "분류"
                    .BackColorFixed = grdClass.BackColorFixed

                    .Rows = 1
                    .FixedRows = 1

                    .Cols = 2
                    .FixedCols = 1
                    .ColWidth(0) = Common.Windows.Dpi.ConvertDpi(50)

                    For iFor As Integer = 0 To .Cols - 1
                        .FixedAlignment(iFor) = AlignmentSettings.flexAlignCenterCenter
                    Next

                    .ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter

                    For iFor As Integer = 0 To sFieldNames.Length - 1
                        Dim staFieldName As String = sFieldNames(iFor)
                        ' gfGridCol looks up the source column by field name, so the result column
                        ' mirrors it; for example, the second name lands in result column 2 with
                        ' that source column's width.
                        Dim iCol As Integer = Sol.SolGrid.gfGridCol(grdClass, staFieldName)
                        Dim iCol_Find As Integer = iFor + 1

                        .TextMatrix(0, iCol_Find) = staFieldName
                        .ColWidth(iCol_Find) = grdClass.ColWidth(iCol)
                        .ColAlignment(iCol_Find) = grdClass.ColAlignment(iCol)
                    Next
                Case "목록"
                    .BackColorFixed = grdList.BackColorFixed

                    .Rows = 1
                    .FixedRows = 1

                    .Cols = 2
                    .FixedCols = 1
                    .ColWidth(0) = Common.Windows.Dpi.ConvertDpi(50)

                    For iFor As Integer = 0 To .Cols - 1
                        .FixedAlignment(iFor) = AlignmentSettings.flexAlignCenterCenter
                    Next

                    .ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter

                    For iFor As Integer = 0 To sFieldNames.Length - 1
                        Dim staFieldName As String = sFieldNames(iFor)
                        Dim iCol As Integer = Sol.SolGrid.gfGridCol(grdList, staFieldName)
                        Dim iCol_Find As Integer = iFor + 1

                        .TextMatrix(0, iCol_Find) = staFieldName
                        .ColWidth(iCol_Find) = grdList.ColWidth(iCol)
                        .ColAlignment(iCol_Find) = grdList.ColAlignment(iCol)
                    Next
                Case "변수"
                    .BackColorFixed = grdVar.BackColorFixed

                    .Rows = 1
                    .FixedRows = 1

                    ' One fixed column plus four data columns, so at most four field names fit.
                    .Cols = 5
                    .FixedCols = 1
                    .ColWidth(0) = Common.Windows.Dpi.ConvertDpi(50)

                    For iFor As Integer = 0 To .Cols - 1
                        .FixedAlignment(iFor) = AlignmentSettings.flexAlignCenterCenter
                    Next

                    .ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter

                    For iFor As Integer = 0 To sFieldNames.Length - 1
                        Dim staFieldName As String = sFieldNames(iFor)
                        Dim iCol As Integer = Sol.SolGrid.gfGridCol(grdVar, staFieldName)
                        Dim iCol_Find As Integer = iFor + 1

                        .TextMatrix(0, iCol_Find) = staFieldName
                        .ColWidth(iCol_Find) = grdVar.ColWidth(iCol)
                        .ColAlignment(iCol_Find) = grdVar.ColAlignment(iCol)
                    Next
                Case "산식"
                    .BackColorFixed = grdFormula.BackColorFixed

                    .Rows = 1
                    .FixedRows = 1

                    .Cols = 5
                    .FixedCols = 1
                    .ColWidth(0) = Common.Windows.Dpi.ConvertDpi(50)

                    For iFor As Integer = 0 To .Cols - 1
                        .FixedAlignment(iFor) = AlignmentSettings.flexAlignCenterCenter
                    Next

                    .ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter

                    For iFor As Integer = 0 To sFieldNames.Length - 1
                        Dim staFieldName As String = sFieldNames(iFor)
                        Dim iCol As Integer = Sol.SolGrid.gfGridCol(grdFormula, staFieldName)
                        Dim iCol_Find As Integer = iFor + 1

                        .TextMatrix(0, iCol_Find) = staFieldName
                        .ColWidth(iCol_Find) = grdFormula.ColWidth(iCol)
                        .ColAlignment(iCol_Find) = grdFormula.ColAlignment(iCol)
                    Next
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Returns False when the table name is unknown or the key is not found under the "키" index,
    ''' and True otherwise. For a child record, the parent key is read from the current record and
    ''' the parent is located first. A "변수" key goes to its "목록", and that in turn goes to its "분류".
    ''' The child grid then holds that parent's rows before FindRow searches it.
    ''' </summary>
    Public Function pgsFind_Locate(ByVal sTableName As String, ByVal sKey As Integer) As Boolean
        Select Case sTableName
            Case "분류"
                With _ClassRS
                    .Index = "키"
                    .Seek("=", sKey)

                    If .NoMatch Then
                        Return False
                    Else
                        psFind_Locate_Class(sKey)
                    End If
                End With
            Case "목록"
                With _ListRS
                    .Index = "키"
                    .Seek("=", sKey)

                    If .NoMatch Then
                        Return False
                    Else
                        ' Read before the grid calls below, while _ListRS still points at the
                        ' sought record.
                        Dim iClass_Key As Integer = CType(.Fields("분류키").Value, Integer)

                        psFind_Locate_Class(iClass_Key)
                        psFind_Locate_List(sKey)
                    End If
                End With
            Case "변수"
                With _VarRS
                    .Index = "키"
                    .Seek("=", sKey)

                    If .NoMatch Then
                        Return False
                    Else
                        Dim iList_Key As Integer = CType(.Fields("목록키").Value, Integer)

                        ' Reuses the "목록" branch, which also selects the owning "분류" row, so the
                        ' chain runs from the top grid down.
                        pgsFind_Locate("목록", iList_Key)
                        psFind_Locate_Var(sKey)
                    End If
                End With
            Case "산식"
                With _FormulaRS
                    .Index = "키"
                    .Seek("=", sKey)

                    If .NoMatch Then
                        Return False
                    Else
                        Dim iList_Key As Integer = CType(.Fields("목록키").Value, Integer)

                        pgsFind_Locate("목록", iList_Key)
                        psFind_Locate_Formula(sKey)
                    End If
                End With
            Case Else
                Return False
        End Select

        Return True
    End Function

    ''' <summary>
    ''' Finds the row whose "키" cell equals the key text, searching from the first data row. When
    ''' FindRow finds nothing it returns a value below FixedRows, and the first data row is used
    ''' instead; with FixedRows = 1, a result of -1 becomes row 1. Exceptions raised by moving the
    ''' row or loading are swallowed.
    ''' </summary>
    Private Sub psFind_Locate_Class(ByVal sKey As Integer)
        'sKey: 분류키

        With grdClass
            Dim iKey As Integer = Sol.SolGrid.gfGridCol(grdClass, "키")
            Dim iRow As Integer = .FindRow(sKey.ToString, .FixedRows, iKey)

            If iRow < .FixedRows Then iRow = .FixedRows

            Try
                ' When the row is already current, the list grid is reloaded directly; otherwise
                ' only the row is moved here.
                If .Row = iRow Then
                    psLoadList()
                Else
                    .Row = iRow
                End If
            Catch ex As Exception

            End Try
        End With
    End Sub

    ''' <summary>
    ''' Same lookup and fallback as psFind_Locate_Class. When the row is already current it reloads
    ''' both grdVar and grdFormula.
    ''' </summary>
    Private Sub psFind_Locate_List(ByVal sKey As Integer)
        With grdList
            Dim iKey As Integer = Sol.SolGrid.gfGridCol(grdList, "키")
            Dim iRow As Integer = .FindRow(sKey.ToString, .FixedRows, iKey)

            If iRow < .FixedRows Then iRow = .FixedRows

            Try
                If .Row = iRow Then
                    pfLoadVar()
                    pfLoadFormula()
                Else
                    .Row = iRow
                End If
            Catch ex As Exception

            End Try
        End With
    End Sub

    ''' <summary>
    ''' Selects the variable row only, with the same first-data-row fallback; nothing is reloaded
    ''' because grdVar has no dependent grid here.
    ''' </summary>
    Private Sub psFind_Locate_Var(ByVal sKey As Integer)
        'sKey: 변수키

        With grdVar
            Dim iKey As Integer = Sol.SolGrid.gfGridCol(grdVar, "키")
            Dim iRow As Integer = .FindRow(sKey.ToString, .FixedRows, iKey)

            If iRow < .FixedRows Then iRow = .FixedRows

            Try
                .Row = iRow
            Catch ex As Exception

            End Try
        End With
    End Sub

    ''' <summary>
    ''' Same as psFind_Locate_Var but for grdFormula.
    ''' </summary>
    Private Sub psFind_Locate_Formula(ByVal sKey As Integer)
        'sKey: 산식키

        With grdFormula
            Dim iKey As Integer = Sol.SolGrid.gfGridCol(grdFormula, "키")
            Dim iRow As Integer = .FindRow(sKey.ToString, .FixedRows, iKey)

            If iRow < .FixedRows Then iRow = .FixedRows

            Try
                .Row = iRow
            Catch ex As Exception

            End Try
        End With
    End Sub

    ''' <summary>
    ''' Copies the current list row to other floors through frmCopyFloor. The row's name and key are
    ''' read, the dialog is shown modally through AutoCAD's ShowModalDialog, and on OK the CopyFloor
    ''' result is pasted under the source key with psPaste_Lists. CInt throws if the key cell is not
    ''' numeric.
    ''' </summary>
    Private Sub mnuEdit_CopyFloor_Click(sender As Object, e As EventArgs) Handles mnuEdit_CopyFloor.Click, cmsList_CopyFloor.Click
        If mnuEdit.Enabled = False Then Exit Sub

        If grdList.SelectedRows = 0 Then
            gsStatus(Me, "복사할 목록이 없습니다.")
            Exit Sub
        End If

        Dim iRow As Integer = grdList.Row
        Dim iCol_Name As Integer = Sol.SolGrid.gfGridCol(grdList, "명칭")
        Dim iCol_Key As Integer = Sol.SolGrid.gfGridCol(grdList, "키")
        Dim staCopyFloorListName As String = grdList.TextMatrix(iRow, iCol_Name)
        Dim sTargetKey As Integer = CInt(grdList.TextMatrix(iRow, iCol_Key))

        ' Cleared before the dialog, so after OK a Nothing value means the dialog set no copy work
        ' and a result left by an earlier run cannot be pasted.
        CopyFloor = Nothing

        Dim oForm As New frmCopyFloor

        oForm.CopyListName = staCopyFloorListName
        oForm.Text = "층별 목록(" & staCopyFloorListName & ") 복사"

        Dim oResult As DialogResult = acApp64.ShowModalDialog(Me, oForm)

        ' The form is disposed before the result is used, so CopyFloor is read from outside the
        ' form.
        oForm.Dispose()
        oForm = Nothing

        If oResult = DialogResult.OK Then
            If CopyFloor Is Nothing Then
                gsStatus(Me, "복사 작업이 없습니다.")
                Exit Sub
            End If

            psPaste_Lists(sTargetKey, CopyFloor)

            ' Emptied and released once pasted so the next run starts from Nothing.
            CopyFloor.Clear()
            CopyFloor = Nothing

            grdList.Focus()
        End If
    End Sub

    ''' <summary>
    ''' For each selected list row whose name has the form start-end plus a tail, such as "1-5F",
    ''' pastes the rows "1F" through "5F" with pfPaste_Lists_Auto. Afterwards the pasted rows are
    ''' selected and a count is shown. Redraw is off and gGridListing is True for the whole loop,
    ''' and both are reset on each exit path below.
    ''' </summary>
    Private Sub mnuEdit_CopyFloor_Auto_Click(sender As Object, e As EventArgs) Handles mnuEdit_CopyFloor_Auto.Click, cmsList_CopyFloor_Auto.Click
        If mnuEdit.Enabled = False Then Exit Sub

        If grdList.SelectedRows = 0 Then
            gsStatus(Me, "복사할 목록이 없습니다.")
            Exit Sub
        End If

        With grdList
            .Redraw = RedrawSettings.flexRDNone
            gGridListing = True

            Dim lnanPastedRows As New List(Of Integer)
            Dim iCol_Name As Integer = Sol.SolGrid.gfGridCol(grdList, "명칭")
            Dim iCol_Key As Integer = Sol.SolGrid.gfGridCol(grdList, "키")

            '선택된 행은 변하면 안되므로... 위로부터 순서대로!!!!!
            Dim iEnd As Integer = .SelectedRows - 1
            ' Row numbers are copied before any paste, so the rows inserted later do not change
            ' which rows are processed.
            Dim lnanSelectedRows As New List(Of Integer)

            For iFor As Integer = 0 To iEnd
                lnanSelectedRows.Add(.SelectedRow(iFor))
            Next

            ' Rows inserted so far above later selections. With selections 3 and 5, if row 3 adds
            ' 5 rows, row 5 is read as row 10.
            Dim iMargin As Integer = 0

            For Each iSelectedRow As Integer In lnanSelectedRows
                iSelectedRow += iMargin

                Dim staName As String = .TextMatrix(iSelectedRow, iCol_Name)
                Dim iDash As Integer = staName.IndexOf("-") '영문표시 제거

                If iDash <> -1 Then
                    Dim staNumeric As String = staName.Substring(0, iDash)

                    ' Requires a numeric part before the dash and at least one character after it.
                    If IsNumeric(staNumeric) AndAlso staName.Length - 1 >= iDash + 1 Then
                        Dim staChar As String = staName.Substring(iDash + 1)

                        If staChar.Length Then
                            ' gfSplitDigit's first element is used as the end number and its
                            ' second as the tail appended to every floor number.
                            Dim asNameDigit As String() = gfSplitDigit(staChar)

                            If asNameDigit Is Nothing = False Then '영문자 제거
                                Dim iFromNum As Integer = staNumeric
                                Dim iToNum As Integer = asNameDigit(0)
                                Dim staTail As String = asNameDigit(1)

                                ' Equal start and end numbers mean the row already holds a single
                                ' floor, so it is skipped.
                                If iFromNum = iToNum Then
                                    '이미 끝까지 입력됨
                                    Continue For
                                Else
                                    Dim lnaFloorList As New List(Of String)

                                    ' Builds one name per floor, both ends included; if the start
                                    ' exceeds the end, the loop adds nothing and an empty list is
                                    ' passed on.
                                    For iSan As Integer = iFromNum To iToNum
                                        lnaFloorList.Add(iSan.ToString & staTail)
                                    Next

                                    Dim iDestinationKey As Integer = .TextMatrix(iSelectedRow, iCol_Key)
                                    ' anInserted holds the first and last inserted row numbers, or
                                    ' Nothing when nothing was inserted.
                                    Dim anInserted As Integer() = pfPaste_Lists_Auto(iSelectedRow, iDestinationKey, lnaFloorList)

                                    If anInserted Is Nothing = False Then
                                        ' Adds the size of the inserted range; rows 4 to 8 give 5.
                                        iMargin += (anInserted(1) - anInserted(0) + 1)

                                        For iFor As Integer = anInserted(0) To anInserted(1)
                                            lnanPastedRows.Add(iFor)
                                        Next
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next

            Dim iCount As Integer = lnanPastedRows.Count

            If iCount = 0 Then
                gGridListing = False
                .Redraw = RedrawSettings.flexRDDirect
            Else
                ' The first pasted row becomes the current row and the rest are added to the
                ' selection.
                .Row = lnanPastedRows.Item(0)

                For Row As Integer = 1 To iCount - 1
                    .IsSelected(lnanPastedRows.Item(Row)) = True
                Next

                gGridListing = False
                .Redraw = RedrawSettings.flexRDDirect
            End If

            ' The count is the number of pasted rows, not the number of selected source rows.
            gsStatus(Me, "목록 붙이기 완료! (" & iCount & " 개)")
        End With

        grdList.Focus()
    End Sub

    ''' <summary>
    ''' Shows the quick formula entry editor modally and disposes it; the dialog result is not used.
    ''' </summary>
    Private Sub mnuEdit_FormulaEntryQuickEditer_Click(sender As Object, e As EventArgs) Handles mnuEdit_FormulaEntryQuickEditer.Click
        If mnuEdit.Enabled = False Then Exit Sub

        Dim oFormulaEntryQuickEditer As New frmFormulaEntryQuickEditor

        acApp64.ShowModalDialog(Me, oFormulaEntryQuickEditer)

        oFormulaEntryQuickEditer.Dispose()
        oFormulaEntryQuickEditer = Nothing
    End Sub

    ''' <summary>
    ''' Stores the "부위" text of the selected formula rows in selection order. An empty selection
    ''' leaves pPartList as Nothing, which disables the paste.
    ''' </summary>
    Private Sub cmsFormula_PartCopy_Click(sender As Object, e As EventArgs) Handles cmsFormula_PartCopy.Click
        If cmsFormula.Enabled = False Then Exit Sub

        Dim iCol_Part As Integer = Sol.SolGrid.gfGridCol(grdFormula, "부위")

        With grdFormula
            pPartList = New List(Of String)

            For iFor As Integer = 0 To .SelectedRows - 1
                Dim iSelectedRow As Integer = .SelectedRow(iFor)
                Dim staPart As String = .TextMatrix(iSelectedRow, iCol_Part)

                pPartList.Add(staPart)
            Next

            If pPartList.Count = 0 Then pPartList = Nothing
        End With
    End Sub
    ''' <summary>
    ''' Writes the copied parts, in order, onto the formula rows from the top of the grid, not onto
    ''' the selection. Only rows whose key exists in _FormulaRS take a value, and rows without a
    ''' match are skipped without using one. With 3 copied parts and 5 matching rows, rows 1 to 3
    ''' change. Each value is saved to the recordset and then shown in the grid.
    ''' </summary>
    Private Sub cmsFormula_PartPaste_Click(sender As Object, e As EventArgs) Handles cmsFormula_PartPaste.Click
        If cmsFormula.Enabled = False OrElse pPartList Is Nothing Then Exit Sub

        Dim iCol_Key As Integer = Sol.SolGrid.gfGridCol(grdFormula, "키")
        Dim iCol_Part As Integer = Sol.SolGrid.gfGridCol(grdFormula, "부위")
        Dim iCol_Entry As Integer = Sol.SolGrid.gfGridCol(grdFormula, "요소")
        ' iCount is the last valid index, and iCounter starts at -1 so the first match takes index
        ' 0.
        Dim iCount As Integer = pPartList.Count - 1
        Dim iCounter As Integer = -1

        With grdFormula
            _FormulaRS.Index = "키"
            .Redraw = RedrawSettings.flexRDNone

            For Row As Integer = .FixedRows To .Rows - 1
                ' CType throws if a key cell is not numeric.
                Dim iKey As Integer = CType(.TextMatrix(Row, iCol_Key), Integer)

                _FormulaRS.Seek("=", iKey)

                If _FormulaRS.NoMatch = False Then
                    iCounter += 1

                    ' Stops once every copied value has been used.
                    If iCount < iCounter Then
                        Exit For
                    End If

                    Dim staNewPart As String = pPartList.Item(iCounter)

                    With _FormulaRS
                        .Edit()
                        .Fields("부위").Value = staNewPart
                        .Update()
                    End With

                    .TextMatrix(Row, iCol_Part) = staNewPart

                    ' Only when _IsSanDicOpened is OPENED, column 0 is set to "◎" or cleared
                    ' according to pfIsSanDic on the row's "요소" text.
                    If _IsSanDicOpened = frmVarDic._OPENENUM.OPENED Then
                        If pfIsSanDic(.TextMatrix(Row, iCol_Entry)) Then
                            .TextMatrix(Row, 0) = "◎"
                        Else
                            .TextMatrix(Row, 0) = ""
                        End If
                    End If
                End If
            Next

            .Redraw = RedrawSettings.flexRDDirect
        End With
    End Sub
    ''' <summary>
    ''' Same as the part copy but for the "요소" column, filling pEntryList.
    ''' </summary>
    Private Sub cmsFormula_EntryCopy_Click(sender As Object, e As EventArgs) Handles cmsFormula_EntryCopy.Click
        If cmsFormula.Enabled = False Then Exit Sub

        Dim iCol_Entry As Integer = Sol.SolGrid.gfGridCol(grdFormula, "요소")

        With grdFormula
            pEntryList = New List(Of String)

            For iFor As Integer = 0 To .SelectedRows - 1
                Dim iSelectedRow As Integer = .SelectedRow(iFor)
                Dim staEntry As String = .TextMatrix(iSelectedRow, iCol_Entry)

                pEntryList.Add(staEntry)
            Next

            If pEntryList.Count = 0 Then pEntryList = Nothing
        End With
    End Sub
End Class
End Namespace
