' Configures three linked FlexGrid views over the DAO tables "분류", "목록" and "변수", saves and
' restores the form's geometry, and handles editing for the class and list grids. Entering a class
' row reloads the list and variable grids, and entering a list row reloads the variable grid. An
' edit runs BeforeEdit (saves gBeforeText and blocks key and order columns), then KeyDownEdit (an
' Escape press sets _EditCancel), then AfterEdit (normalises the text and writes it through
' pfRecordEdit). Sorting or Alt+Up/Down clears a grid's _IsSorted_* flag, and losing focus then
' rewrites "화면순서" from the visible row order.
Namespace Sol
Partial Public Class frmVarDicShared
    Inherits System.Windows.Forms.Form

#Region "Declare Variables"
#End Region
#Region "PropertyGrid"
#Region "분류 PropertyGrid"
    ''' <summary>
    ''' Lays out the class grid from the "분류" table's field count, which must be at least three
    ''' because column indices 0 to 2 are set directly. gGridListing stays True during setup so
    ''' EnterCell does not reload the dependent grids.
    ''' </summary>
    Private Sub pfLoadFieldProp_Class()
        If Not _Opened Then Exit Sub

        With grdClass
            gGridListing = True
            .BackColor = SystemColors.Window
            .Cols = _DB.TableDefs("분류").Fields.Count
            .FixedCols = 0
            .Rows = 1
            .FixedRows = 1
            .RowHeight(0) = gROWHEIGHTHEAD
            .RowHeightMin = gROWHEIGHTMIN
            .ExtendLastCol = True
            'Set the ColDataType property.
            .ColDataType(0) = GetType(Integer)
            .ColDataType(1) = GetType(String)
            .ColDataType(2) = GetType(Integer)
            'Set defaults properties.
            .ColWidth(1) = 1
            .TextMatrix(0, 0) = "키"
            .TextMatrix(0, 1) = "분류"
            .TextMatrix(0, 2) = "화면순서"


            ' The header's flexcpData holds the DB field name, which can differ from the caption.
            ' Column 1 holds "명칭" while its caption is "분류". The edit handlers read this data to
            ' find the field. In VisibleArray, True hides the column, so only the name column
            ' shows.
            Dim HidArray As String() = New String(2) {"키", "명칭", "화면순서"}
            Dim VisibleArray As Boolean() = New Boolean() {True, False, True}
            Dim AlignArray As C1.Win.C1FlexGrid.Classic.AlignmentSettings() = New C1.Win.C1FlexGrid.Classic.AlignmentSettings() _
        {C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter}

            Dim i As Integer
            For i = 0 To HidArray.Length - 1
                ' Runs once per HidArray entry, so the three arrays must have equal length and
                ' follow the field order.
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, i) = HidArray(i)
                .ColHidden(i) = VisibleArray(i)
                .FixedAlignment(i) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(i) = AlignArray(i)
            Next
            gGridListing = False
        End With
    End Sub
#End Region
#Region "목록 PropertyGrid"
    ''' <summary>
    ''' Lays out the list grid in the same way as the class grid, with four columns. "분류키", "키" and
    ''' "화면순서" are hidden and only "명칭" is visible.
    ''' </summary>
    Private Sub pfLoadFieldProp_List()
        If Not _Opened Then Exit Sub

        With grdList
            gGridListing = True
            .BackColor = SystemColors.Window
            .Cols = _DB.TableDefs("목록").Fields.Count
            .FixedCols = 0
            .Rows = 1
            .FixedRows = 1
            .ExtendLastCol = True
            'Set the ColDataType property.
            .ColDataType(0) = GetType(Integer)
            .ColDataType(1) = GetType(Integer)
            .ColDataType(2) = GetType(String)
            .ColDataType(3) = GetType(Integer)
            'Set defaults properties.
            .ColWidth(2) = 1
            .TextMatrix(0, 0) = "분류키"
            .TextMatrix(0, 1) = "키"
            .TextMatrix(0, 2) = "목록"
            .TextMatrix(0, 3) = "화면순서"


            ' Index 2 stores the field name "명칭" under the caption "목록". The grid uses the field
            ' name to reach the "목록" field.
            Dim HidArray As String() = New String(3) {"분류키", "키", "명칭", "화면순서"}
            Dim VisibleArray As Boolean() = New Boolean() {True, True, False, True}
            Dim AlignArray As C1.Win.C1FlexGrid.Classic.AlignmentSettings() = New C1.Win.C1FlexGrid.Classic.AlignmentSettings() _
        {C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter}

            Dim i As Integer
            For i = 0 To HidArray.Length - 1
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, i) = HidArray(i)
                .ColHidden(i) = VisibleArray(i)
                .FixedAlignment(i) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(i) = AlignArray(i)
            Next
            gGridListing = False
        End With
    End Sub
#End Region
#Region "변수 PropertyGrid"
    ''' <summary>
    ''' Lays out the variable grid with one fixed row-header column, so every data field sits at
    ''' index i + FixCols. For example, "변수" (i = 2) lands in grid column 3, and Cols is the field
    ''' count plus one.
    ''' </summary>
    Private Sub pfLoadFieldProp_Var()
        If Not _Opened Then Exit Sub

        With grdVar
            gGridListing = True
            .BackColor = SystemColors.Window
            Dim FixCols As Integer = 1
            .Cols = _DB.TableDefs("변수").Fields.Count + 1
            .FixedCols = FixCols
            .Rows = 1
            .FixedRows = 1
            .ColWidth(0) = SolGlobal.gCOLWIDTH
            .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            'Set the ColDataType property.
            .ColDataType(1) = GetType(Integer)
            .ColDataType(2) = GetType(Integer)
            .ColDataType(3) = GetType(String)
            .ColDataType(4) = GetType(String)
            .ColDataType(5) = GetType(String)
            .ColDataType(6) = GetType(String)
            .ColDataType(7) = GetType(Integer)
            ' In this grid the header captions equal the field names. "목록키", "키" and "화면순서" are
            ' hidden, and "변수", "명칭", "함수" and "산식" are shown.
            Dim HidArray As String() = New String() {"목록키", "키", "변수", "명칭", "함수", "산식", "화면순서"}
            Dim VisibleArray As Boolean() = New Boolean() {True, True, False, False, False, False, True}
            Dim AlignArray As C1.Win.C1FlexGrid.Classic.AlignmentSettings() = New C1.Win.C1FlexGrid.Classic.AlignmentSettings() _
                {
                    C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter,
                    C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter,
                    C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter,
                    C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter,
                    C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter,
                    C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter,
                    C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter}
            Dim FormatArray As String() = New String() {"", "", "", "", "", "", ""}

            Dim MyTable As Microsoft.Office.Interop.Access.Dao.TableDef = _DB.TableDefs("변수")
            Dim i As Integer
            For i = 0 To HidArray.Length - 1
                .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, i + FixCols) = HidArray(i)

                .TextMatrix(0, i + FixCols) = HidArray(i)
                ' Column widths live in a custom DAO field property "MColWidth". If a field lacks
                ' it, the property is created with 66 so that the read on the next line cannot
                ' miss.
                If Not Prinevik.PrinevikGeneral.gfIsThere(MyTable.Fields(HidArray(i)).Properties, "MColWidth") Then
                    _DB.TableDefs("변수").Fields(HidArray(i)).Properties.Append(MyTable.Fields(HidArray(i)).CreateProperty("MColWidth", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbInteger, 66, System.Reflection.Missing.Value))
                End If
                ' The stored width is unscaled and is converted to the current DPI each time the
                ' grid is laid out.
                .ColWidth(i + FixCols) = Common.Windows.Dpi.ConvertDpi(MyTable.Fields(HidArray(i)).Properties("MColWidth").Value)
                .ColHidden(i + FixCols) = VisibleArray(i)
                .FixedAlignment(i + FixCols) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(i + FixCols) = AlignArray(i)
                .ColFormat(i + FixCols) = FormatArray(i)
            Next
            MyTable = Nothing

            gGridListing = False
        End With
    End Sub
#End Region
#End Region
#Region "Form Size"
    ''' <summary>
    ''' Restores the form position, size and both splitter distances from the "FormSize" setting.
    ''' The current geometry, unscaled with InvertDpi, serves as the default.
    ''' </summary>
    Private Sub psLoadFormSize()
        Dim L As Integer = Common.Windows.Dpi.InvertDpi(Me.Left)
        Dim T As Integer = Common.Windows.Dpi.InvertDpi(Me.Top)
        Dim W As Integer = Common.Windows.Dpi.InvertDpi(Me.Width)
        Dim H As Integer = Common.Windows.Dpi.InvertDpi(Me.Height)
        Dim D1 As Integer = Common.Windows.Dpi.InvertDpi(spc.SplitterDistance)
        Dim D2 As Integer = Common.Windows.Dpi.InvertDpi(spc1.SplitterDistance)
        Dim J As Integer = 0
        ' The stored format is "L|T|W|H|D1|D2". A value such as "10|20|800|600|200|150" splits
        ' into six parts.
        Dim rtnStrArray As String() = GetSetting("SOLNETAPI", Me.Name, "FormSize", L & "|" & T & "|" & W & "|" & H & "|" & D1 & "|" & D2).Split("|")
        ' Any other part count, such as a five-part value, falls back to the current geometry
        ' rather than failing on an index.
        If rtnStrArray.Length <> 6 Then
            rtnStrArray = (L & "|" & T & "|" & W & "|" & H & "|" & D1 & "|" & D2).Split("|")
        End If
        For J = 0 To rtnStrArray.Length - 1
            ' Each part is scaled back with ConvertDpi. A non-numeric part is not handled here, so
            ' CInt raises an exception. The results go into a String array and rely on implicit
            ' conversion when used as Point and Size arguments.
            rtnStrArray(J) = Common.Windows.Dpi.ConvertDpi(CInt(rtnStrArray(J)))
        Next
        Me.Location = New Point(rtnStrArray(0), rtnStrArray(1))
        Me.Size = New Size(rtnStrArray(2), rtnStrArray(3))
        spc.SplitterDistance = rtnStrArray(4)
        spc1.SplitterDistance = rtnStrArray(5)
    End Sub
    ''' <summary>
    ''' Writes the geometry in the same six-part format that psLoadFormSize reads. Values are
    ''' unscaled with InvertDpi so they can be converted again on load.
    ''' </summary>
    Private Sub psSaveFormSize()
        Dim L As Integer = Common.Windows.Dpi.InvertDpi(Me.Left)
        Dim T As Integer = Common.Windows.Dpi.InvertDpi(Me.Top)
        Dim W As Integer = Common.Windows.Dpi.InvertDpi(Me.Width)
        Dim H As Integer = Common.Windows.Dpi.InvertDpi(Me.Height)
        Dim D1 As Integer = Common.Windows.Dpi.InvertDpi(spc.SplitterDistance)
        Dim D2 As Integer = Common.Windows.Dpi.InvertDpi(spc1.SplitterDistance)
        SaveSetting("SOLNETAPI", Me.Name, "FormSize", L & "|" & T & "|" & W & "|" & H & "|" & D1 & "|" & D2)
    End Sub

#End Region
    ''' <summary>
    ''' Renumbers "화면순서" only when the class grid's order has changed since the last renumber. The
    ''' flag is set True afterwards even when psSortSeq exits early on an empty grid.
    ''' </summary>
    Private Sub psBeforeSave_Class()
        If Not _IsSorted_Class Then
            Call psSortSeq(grdClass, _ClassRS)
            _IsSorted_Class = True
        End If
    End Sub
    Private Sub psBeforeSave_List()
        If Not _IsSorted_List Then
            Call psSortSeq(grdList, _ListRS)
            _IsSorted_List = True
        End If
    End Sub
    Private Sub psBeforeSave_Var()
        If Not _IsSorted_Var Then
            Call psSortSeq(grdVar, _VarRS)
            _IsSorted_Var = True
        End If
    End Sub
    ''' <summary>
    ''' Writes 1, 2, 3… into "화면순서" following the grid's current row order. For example, rows with
    ''' keys 7, 2 and 5 receive 1, 2 and 3 respectively.
    ''' </summary>
    Private Sub psSortSeq(ByRef sGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByRef sRS As Microsoft.Office.Interop.Access.Dao.Recordset)
        If _Opened Then
            ' A grid with only its header row has nothing to renumber.
            If sGrid.Rows = sGrid.FixedRows Then
                Exit Sub
            End If
            ' Rechecks and sets the grid's own flag, so a direct call also runs at most once until
            ' the grid is next sorted or moved.
            Select Case sGrid.Name
                Case grdClass.Name
                    If _IsSorted_Class Then Exit Sub
                    _IsSorted_Class = True
                Case grdList.Name
                    If _IsSorted_List Then Exit Sub
                    _IsSorted_List = True
                Case grdVar.Name
                    If _IsSorted_Var Then Exit Sub
                    _IsSorted_Var = True
            End Select

            Dim lngCol As Integer = SolGrid.gfGridCol(sGrid, "키")
            Dim lngSeq As Integer = SolGrid.gfGridCol(sGrid, "화면순서")

            Dim i As Integer
            With sGrid
                ' Each row's "키" value is looked up through the recordset's "키" index. The loop
                ' goes from Seek straight to Edit, so every key shown in the grid is expected to
                ' exist in the recordset.
                sRS.Index = "키" '보면 전체키로 설정되어 있네... 일단 넘어간다.
                Dim lngCnt As Integer = 0
                For i = .FixedRows To .Rows - 1
                    lngCnt += 1
                    Dim KV As Integer = .TextMatrix(i, lngCol)
                    sRS.Seek("=", KV)
                    sRS.Edit()
                    sRS.Fields("화면순서").Value = lngCnt
                    sRS.Update(1, 0)
                Next
            End With
        End If
    End Sub
#Region "ClassGrid Events"
    Private Sub mnuFile_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Exit.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Commits a finished cell edit of the class grid to the "분류" recordset. If Escape set
    ''' _EditCancel, the text saved in BeforeEdit is put back and nothing is written.
    ''' </summary>
    Private Sub grdClass_AfterEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdClass.AfterEdit
        With grdClass
            If _EditCancel Then
                .Text = SolGlobal.gBeforeText
                Exit Sub
            End If
            Dim Col As Integer = .Col
            Dim sFieldName As String = .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, Col)
            Dim strValue As String
            strValue = .Text
            ' All spaces are removed and the text is upper-cased, so " ab c " becomes "ABC".
            strValue = .Text.Replace(" ", "").ToUpper() '모든 공백 제거
            'Last Stage 자르기
            strValue = Prinevik.PrinevikGeneral.gfLeftH(strValue, _DB.TableDefs("분류").Fields(sFieldName).Size)

            Dim KV As Integer = .TextMatrix(.Row, SolGrid.gfGridCol(grdClass, "키"))
            ' The grid cell changes only when pfRecordEdit reports success. Otherwise the grid
            ' shows the pre-edit text again, keeping grid and table consistent. On success, the
            ' key that ended the edit decides where the cursor moves.
            If pfRecordEdit(_ClassRS, KV, sFieldName, strValue) Then
                .TextMatrix(.Row, Col) = strValue
                SolGrid.gsGridCellDown(grdClass, _EditVKey)
            Else
                .Text = SolGlobal.gBeforeText
            End If
        End With
    End Sub
    ''' <summary>
    ''' Any user sort changes row order, so "화면순서" must be rewritten on the next LostFocus.
    ''' </summary>
    Private Sub grdClass_AfterSort(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdClass.AfterSort
        _IsSorted_Class = False
    End Sub
    ''' <summary>
    ''' Blocks editing after Escape and on key and order columns. Otherwise it saves the current
    ''' text so AfterEdit can restore it.
    ''' </summary>
    Private Sub grdClass_BeforeEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdClass.BeforeEdit
        If _EditCancel Then
            e.Cancel = True
            Exit Sub
        End If
        With grdClass
            Dim sCol As String = .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, e.Col)
            If sCol = "분류키" OrElse sCol = "키" OrElse sCol = "화면순서" Then
                e.Cancel = True
                Exit Sub
            End If
            gBeforeText = .Text
        End With
    End Sub
    ''' <summary>
    ''' Fixed columns cannot be resized.
    ''' </summary>
    Private Sub grdClass_BeforeResizeColumn(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdClass.BeforeResizeColumn
        If e.Col < grdClass.FixedCols Then
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' Sorting is allowed only while the sort menu item is checked.
    ''' </summary>
    Private Sub grdClass_BeforeSort(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdClass.BeforeSort
        If mnuEdit_IsUseSort.Checked Then
        Else
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' Reloads the dependent list and variable grids for the newly entered class row. The reload is
    ''' skipped while a grid is being laid out (gGridListing) or rows are being moved (gGridMoving).
    ''' </summary>
    Private Sub grdClass_EnterCell(ByVal sender As Object, ByVal e As EventArgs) Handles grdClass.EnterCell
        If Not gGridListing Then
            If Not gGridMoving Then
                pfLoadList()
                pfLoadVar()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Points the shared Edit menus and context menus at the class grid. Delete applies to classes
    ''' only, copy is disabled, and paste availability is decided by psMenuPasteCheck. The Tag
    ''' values carry the grid name for the menu handlers.
    ''' </summary>
    Private Sub grdClass_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdClass.GotFocus
        ReplaceSource = sender.Name
        mnuEdit_Del.Text = "분류 삭제(&D)..."
        mnuEdit_Del.Tag = sender.Name
        cmsClass_Del.Enabled = True
        cmsList_Del.Enabled = False
        cmsVar_Del.Enabled = False
        mnuEdit_Copy.Text = "복사"
        mnuEdit_Copy.Tag = sender.Name
        mnuEdit_Paste.Text = "붙이기"
        mnuEdit_Paste.Tag = sender.Name
        mnuEdit_Copy.Enabled = False
        cmsList_Copy.Enabled = False
        cmsVar_Copy.Enabled = False
        Call psMenuPasteCheck()
        Call psGridSetCol(grdClass)
    End Sub
    ''' <summary>
    ''' Alt+Up and Alt+Down move the current row. The key is marked handled so the grid does not
    ''' also move the cursor. Clearing the flag makes the new order get saved on LostFocus.
    ''' </summary>
    Private Sub grdClass_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdClass.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                If e.Alt Then
                    e.Handled = True
                    Call psGridMove(grdClass, True)
                    _IsSorted_Class = False
                End If
            Case System.Windows.Forms.Keys.Down
                If e.Alt Then
                    e.Handled = True
                    Call psGridMove(grdClass, False)
                    _IsSorted_Class = False

                End If
        End Select
    End Sub
    ''' <summary>
    ''' Records the key that ends an edit, for gsGridCellDown in AfterEdit. Escape raises
    ''' _EditCancel, which AfterEdit and BeforeEdit read, and KeyUp clears it again.
    ''' </summary>
    Private Sub grdClass_KeyDownEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles grdClass.KeyDownEdit
        If Not _Opened Then Exit Sub
        _EditVKey = e.KeyCode
        Dim KeyCode As System.Windows.Forms.Keys = e.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Escape
                _EditCancel = True
            Case Else
                _EditCancel = False
        End Select
    End Sub
    Private Sub grdClass_KeyPressEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles grdClass.KeyPressEdit
        With grdClass
            ' The per-key check runs only when no text is selected in the editor.
            If .EditSelLength = 0 Then
                Dim CurrField As Microsoft.Office.Interop.Access.Dao.Field = _DB.TableDefs("분류").Fields(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, e.Col))
                ' gfFieldEditRule judges the typed character code against the DAO field and the
                ' current editor text. A result of 0 suppresses the character.
                Dim Cancel As Integer = gfFieldEditRule(CurrField, Asc(e.KeyChar), .EditText)
                If Cancel = 0 Then
                    e.Handled = True
                End If
            End If
        End With
    End Sub
    ''' <summary>
    ''' Resets the Escape flag after the key is released, so a later edit is not cancelled.
    ''' </summary>
    Private Sub grdClass_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdClass.KeyUp
        _EditCancel = False

    End Sub
    ''' <summary>
    ''' StartEdit disables the edit menus and this re-enables them, so menu commands cannot run
    ''' while a cell editor is open.
    ''' </summary>
    Private Sub grdClass_LeaveEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdClass.LeaveEdit
        psMenuEnabled_Edit(True)
        gisEditing = False
    End Sub
    ''' <summary>
    ''' Leaving the grid saves any pending row-order change to "화면순서".
    ''' </summary>
    Private Sub grdClass_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grdClass.LostFocus
        Call psBeforeSave_Class()
    End Sub
    ''' <summary>
    ''' Repeats the column block from BeforeEdit before disabling menus, so the menus stay enabled
    ''' when a key or order column would have started editing.
    ''' </summary>
    Private Sub grdClass_StartEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdClass.StartEdit
        With grdClass
            Dim sCol As String = .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, e.Col)
            If sCol = "분류키" OrElse sCol = "키" OrElse sCol = "화면순서" Then
                e.Cancel = True
                Exit Sub
            End If
            psMenuEnabled_Edit(False)
        End With
    End Sub
#End Region
#Region "ListGrid Events"
    ''' <summary>
    ''' Works like the class grid's AfterEdit but writes to the "목록" recordset. It also rejects
    ''' names containing restricted characters.
    ''' </summary>
    Private Sub grdList_AfterEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdList.AfterEdit
        With grdList
            If _EditCancel Then
                .Text = SolGlobal.gBeforeText
                Exit Sub
            End If
            Dim Col As Integer = .Col
            Dim sFieldName As String = .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, Col)
            Dim strValue As String
            strValue = .Text
            strValue = .Text.Replace(" ", "").ToUpper() '모든 공백 제거
            'Last Stage 자르기
            strValue = Prinevik.PrinevikGeneral.gfLeftH(strValue, _DB.TableDefs("목록").Fields(sFieldName).Size)

            ' A rejected name restores the earlier text and returns without any database write.
            ' The message lists the restricted characters from gFAULT_VARDIC_LISTNAME.
            If gfIsFault_VarDic_ListName(strValue) Then
                .Text = gBeforeText
                MessageBox.Show("목록명칭에 사용할 수 없는 문자가 있는지 확인하세요." & vbCrLf &
                 "제한문자(" & gFAULT_VARDIC_LISTNAME & ")", "제한문자 사용!")
                Exit Sub
            End If
            ' The row's "키" value identifies which "목록" record pfRecordEdit updates.
            Dim KV As Integer = .TextMatrix(.Row, SolGrid.gfGridCol(grdList, "키"))
            If pfRecordEdit(_ListRS, KV, sFieldName, strValue) Then
                .TextMatrix(.Row, Col) = strValue
                SolGrid.gsGridCellDown(grdList, _EditVKey)
            Else
                .Text = SolGlobal.gBeforeText
            End If
        End With
    End Sub
    ''' <summary>
    ''' A sort clears the list grid's flag, so its new order is saved when the grid loses focus.
    ''' </summary>
    Private Sub grdList_AfterSort(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdList.AfterSort
        _IsSorted_List = False
    End Sub
    ''' <summary>
    ''' Only "키" and "화면순서" are blocked here. The text saved in gBeforeText is what AfterEdit
    ''' restores on cancel or rejection.
    ''' </summary>
    Private Sub grdList_BeforeEdit(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdList.BeforeEdit
        If _EditCancel Then
            e.Cancel = True
            Exit Sub
        End If
        With grdList
            Dim sCol As String = .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, e.Col)
            If sCol = "키" OrElse sCol = "화면순서" Then
                e.Cancel = True
                Exit Sub
            End If
            gBeforeText = .Text
        End With
    End Sub
    ''' <summary>
    ''' Fixed columns of the list grid cannot be resized.
    ''' </summary>
    Private Sub grdList_BeforeResizeColumn(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdList.BeforeResizeColumn
        If e.Col < grdList.FixedCols Then
            e.Cancel = True
        End If
    End Sub
    ''' <summary>
    ''' Sorting is allowed only while the sort menu item is checked.
    ''' </summary>
    Private Sub grdList_BeforeSort(ByVal sender As System.Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdList.BeforeSort
        If mnuEdit_IsUseSort.Checked Then
        Else
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' A list row change reloads only the variable grid. The class selection is unchanged, so the
    ''' list grid itself is not reloaded.
    ''' </summary>
    Private Sub grdList_EnterCell(ByVal sender As Object, ByVal e As EventArgs) Handles grdList.EnterCell
        If Not gGridListing Then
            If Not gGridMoving Then
                pfLoadVar()
            End If
        End If
    End Sub
#End Region

End Class
End Namespace
