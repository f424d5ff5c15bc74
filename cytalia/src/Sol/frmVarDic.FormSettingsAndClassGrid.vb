' Configures the formula grid's columns from the database table definition, stores window geometry
' and the dictionary file path with GetSetting/SaveSetting, and handles edit events for the class
' and list grids. Opening a dictionary sets up every grid's columns first and then loads the
' recordsets. Moving to a class or list row reloads the grids that follow it. A cell edit runs
' through BeforeEdit (saves the old text), KeyDownEdit (records the key and the Escape flag),
' KeyPressEdit (filters characters) and AfterEdit (normalizes the value and writes it to the
' record, or restores the old text). The _IsSorted_* flags are cleared by sorting and by Alt+arrow
' moves. psSortSeq then writes the grid's row order back to 화면순서 when the grid loses focus.
Namespace Sol
Partial Public Class frmVarDic
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds one fixed selector column plus one column per field of the 산식 table. Header text must
    ''' equal the DAO field name, because handlers and gfGridCol find columns by reading row 0.
    ''' </summary>
    Private Sub pfLoadFieldProp_Formula()

        ';-- 산식 Grid 속성 설정
        If (_Opened = True) Then Sol.SolGlobal.gGridListing = True
        Try

            With grdFormula

                .BackColor = SystemColors.Window

                Dim FIXED_COL As Integer = 1

                ';-- vsGrid 로 속성 설정하기
                .Cols = _DB.TableDefs("산식").Fields.Count() + 1
                .FixedCols = FIXED_COL

                ';-- 머리글 개수가 DB필드개수 + 1 개
                .Rows = 1
                .FixedRows = 1
                .RowHeight(0) = Sol.SolGlobal.gROWHEIGHTHEAD                ';-- Header 행 높이

                .RowHeightMin = Sol.SolGlobal.gROWHEIGHTMIN                   ';-- 행 최소사이즈
                .ColWidth(0) = Sol.SolGlobal.gCOLWIDTH                     ';-- 선택열 넓이
                .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter ';-- 선택열 정렬

                ';-- 열 데이터 형식
                .ColDataType(1) = GetType(Integer)
                .ColDataType(2) = GetType(Integer)
                .ColDataType(3) = GetType(String)
                .ColDataType(4) = GetType(String)
                .ColDataType(5) = GetType(String)
                .ColDataType(6) = GetType(String)
                .ColDataType(7) = GetType(Integer)

                ';-- 산식 Grid 에 속성 부여
                Dim liCol As Integer
                Dim lsField() As String = {"목록키", "키", "요소", "부위", "명칭", "산식", "화면순서"}
                ' These values go straight into ColHidden, so True hides a column: 목록키, 키 and 화면순서
                ' are hidden and the other four are shown.
                Dim lsShow() As Boolean = {True, True, False, False, False, False, True}
                Dim loAlign() As C1.Win.C1FlexGrid.Classic.AlignmentSettings = {C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter _
                                                           , C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter _
                                                           , C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter _
                                                           , C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter _
                                                           , C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter _
                                                           , C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter _
                                                           , C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter}
                ' An empty format string applies no display format to any formula column.
                Dim lsMoneyFormat() As String = {"", "", "", "", "", "", ""}
                Dim loTDF As Microsoft.Office.Interop.Access.Dao.TableDef = _DB.TableDefs("산식")

                For liCol = 0 To lsField.Length - 1

                    ';-- Header Text setting
                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 0, liCol + FIXED_COL) = lsField(liCol)
                    .TextMatrix(0, liCol + FIXED_COL) = lsField(liCol)

                    '-- Col Width Set
                    If (Not PrinevikGeneral.gfIsThere(loTDF.Fields(lsField(liCol)).Properties, "MColWidth")) Then
                        _DB.TableDefs("산식").Fields(lsField(liCol)).Properties.Append(
                                loTDF.Fields(lsField(liCol)).CreateProperty("MColWidth",
                                    Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbInteger, 66))
                    End If
                    ' The stored width is DPI-neutral; ConvertDpi scales it to the current screen
                    ' before it is applied.
                    .ColWidth(liCol + FIXED_COL) = cytalia.Common.Windows.Dpi.ConvertDpi(loTDF.Fields(lsField(liCol)).Properties("MColWidth").Value)

                    ';-- Col Show and Hide
                    .ColHidden(liCol + FIXED_COL) = lsShow(liCol)
                    .FixedAlignment(liCol + FIXED_COL) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                    .ColAlignment(liCol + FIXED_COL) = loAlign(liCol) ';-- 열 정렬

                    .ColFormat(liCol + FIXED_COL) = lsMoneyFormat(liCol) ';-- 포맷설정

                Next liCol
            End With

            ' Clearing the flag lets normal edit and navigation events run again.
            If (_Opened = True) Then Sol.SolGlobal.gGridListing = False
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' The default string holds the current geometry in DPI-neutral units (InvertDpi) in the same
    ''' seven-part order psSaveFormSize writes. It is used when nothing has been saved yet.
    ''' </summary>
    Private Sub psLoadFormSize()
        Dim liLeft As Integer = cytalia.Common.Windows.Dpi.InvertDpi(Me.Left)
        Dim liTop As Integer = cytalia.Common.Windows.Dpi.InvertDpi(Me.Top)
        Dim liWidth As Integer = cytalia.Common.Windows.Dpi.InvertDpi(Me.Width)
        Dim liHeight As Integer = cytalia.Common.Windows.Dpi.InvertDpi(Me.Height)
        Dim liSpc1 As Integer = cytalia.Common.Windows.Dpi.InvertDpi(spc.SplitterDistance)
        Dim liSpc2 As Integer = cytalia.Common.Windows.Dpi.InvertDpi(spc1.SplitterDistance)
        Dim liSpc3 As Integer = cytalia.Common.Windows.Dpi.InvertDpi(spc2.SplitterDistance)

        ';-- 디폴트 값
        Dim lsSize As String = liLeft & "|" & liTop & "|" & liWidth & "|" & _
                                liHeight & "|" & liSpc1 & "|" & liSpc2 & _
                                "|" & liSpc3

        ';-- 입력 때문에 읽어들일 때는 ConvertDpi 처리
        Dim lsArray() As String = GetSetting("SOLNETAPI", Me.Name, "FormSize", lsSize).Split("|")


        ' A stored value that does not split into exactly seven parts is replaced by the current
        ' geometry, so the indexes 0 to 6 below always exist.
        If lsArray.Length <> 7 Then lsArray = lsSize.Split("|")

        Try
            For liIdx As Integer = 0 To lsArray.Length - 1
                ' Each part becomes a screen value. For example, "100|50|800|600|200|300|150"
                ' gives Location (100,50), Size 800x600 and the splitter distances of spc, spc1
                ' and spc2, each after ConvertDpi.
                lsArray(liIdx) = cytalia.Common.Windows.Dpi.ConvertDpi(CInt(lsArray(liIdx)))
            Next liIdx

            ' A part that is not a number makes CInt throw. Control then goes to the Catch, and
            ' properties not yet assigned keep their current values.
            Me.Location = New Point(CInt(lsArray(0)), CInt(lsArray(1)))
            Me.Size = New Size(CInt(lsArray(2)), CInt(lsArray(3)))
            spc.SplitterDistance = CInt(lsArray(4))
            spc1.SplitterDistance = CInt(lsArray(5))
            spc2.SplitterDistance = CInt(lsArray(6))

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the geometry as InvertDpi values joined by "|", in the order psLoadFormSize reads
    ''' them back.
    ''' </summary>
    Private Sub psSaveFormSize()
        Dim liLeft As Integer = cytalia.Common.Windows.Dpi.InvertDpi(Me.Left)
        Dim liTop As Integer = cytalia.Common.Windows.Dpi.InvertDpi(Me.Top)
        Dim liWidth As Integer = cytalia.Common.Windows.Dpi.InvertDpi(Me.Width)
        Dim liHeight As Integer = cytalia.Common.Windows.Dpi.InvertDpi(Me.Height)
        Dim liSpc1 As Integer = cytalia.Common.Windows.Dpi.InvertDpi(spc.SplitterDistance)
        Dim liSpc2 As Integer = cytalia.Common.Windows.Dpi.InvertDpi(spc1.SplitterDistance)
        Dim liSpc3 As Integer = cytalia.Common.Windows.Dpi.InvertDpi(spc2.SplitterDistance)
        Dim lsArr As String = liLeft & "|" & liTop & "|" & liWidth & "|" & _
                liHeight & "|" & liSpc1 & "|" & liSpc2 & _
                "|" & liSpc3

        SaveSetting("SOLNETAPI", Me.Name, "FormSize", lsArr)
    End Sub

    ''' <summary>
    ''' A path from gfGetVarDicMDBFile takes priority and updates the label and its color. Otherwise
    ''' the last saved path is restored into _DBName only, and the label is left unchanged.
    ''' </summary>
    Private Sub psLoadFileName()
        Dim lsFileName As String = RalriLia.mRalriLiaAutoCAD.gfGetVarDicMDBFile()
        If (lsFileName.Length() = 0) Then
            _DBName = GetSetting("SOLNETAPI", "변수사전", "FileName", "")
        Else
            _DBName = lsFileName
            lblCurrVarFile.Tag = _DBName
            lblCurrVarFile.Text = _VARFILE_CAPION & _DBName
            psColorIsCADMDBFile()
        End If

    End Sub

    Private Sub psSaveFileName()
        ' An empty or missing path is never written, so the previously stored path survives.
        If (_DBName Is Nothing OrElse _DBName.Length() = 0) Then Exit Sub

        SaveSetting("SOLNETAPI", "변수사전", "FileName", _DBName)

    End Sub

    ''' <summary>
    ''' psSortSeq sets the same flag when it runs. Setting it here as well also marks the grid as
    ''' done when psSortSeq returns early because the form is not open or the grid has no data rows.
    ''' </summary>
    Private Sub psBeforeSave_Class()
        If (Not _IsSorted_Class) Then
            psSortSeq(grdClass, _ClassRS)
            _IsSorted_Class = True
        End If
    End Sub
    Private Sub psBeforeSave_List()
        If (Not _IsSorted_List) Then
            psSortSeq(grdList, _ListRS)
            _IsSorted_List = True
        End If
    End Sub
    Private Sub psBeforeSave_Var()
        If (Not _IsSorted_Var) Then
            psSortSeq(grdVar, _VarRS)
            _IsSorted_Var = True
        End If
    End Sub
    Private Sub psBeforeSave_Formula()
        If (Not _IsSorted_Formula) Then
            psSortSeq(grdFormula, _FormulaRS)
            _IsSorted_Formula = True
        End If
    End Sub
    ';-- 그리드의 { 화면순서 } 를 재정리 한다.
    ';-- SELECT(쿼리) 시 화면순서와 상관없이 많은 순서로 가져오기 때문에..
    ';-- 화면순서 재 조정.. 후 화면순서의 오름차순 정렬을 위해
    Private Sub psSortSeq(ByRef sGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic _
                          , ByRef sRS As Microsoft.Office.Interop.Access.Dao.Recordset)
        ' Renumbering runs only when a dictionary is open and the grid has rows below its header.
        If (_Opened) AndAlso (sGrid.Rows <> sGrid.FixedRows) Then

            ';-- 연이은 중복if 처리 방지
            ';-- grdClass 상태가 변경 됐으면 재정렬
            Dim lsName As String = sGrid.Name
            ' The grid is matched by control name. Once its flag is set, later calls do nothing
            ' until a sort or move clears the flag again.
            If lsName = grdClass.Name Then
                If (_IsSorted_Class) Then Exit Sub
                _IsSorted_Class = True

            ElseIf lsName = grdList.Name Then
                If (_IsSorted_List) Then Exit Sub
                _IsSorted_List = True
            ElseIf lsName = grdVar.Name Then
                If (_IsSorted_Var) Then Exit Sub
                _IsSorted_Var = True

            ElseIf lsName = grdFormula.Name Then
                If (_IsSorted_Formula) Then Exit Sub
                _IsSorted_Formula = True

            End If


            ' Columns are found by header text, so this depends on headers matching field names.
            Dim liKey As Integer = Sol.SolGrid.gfGridCol(sGrid, "키")
            Dim liSapyoSeq As Integer = Sol.SolGrid.gfGridCol(sGrid, "화면순서")

            ' Seek searches the index named 키, so sRS must be a table-type recordset that has that
            ' index.
            sRS.Index = "키"
            Dim liSeq As Integer = 0
            With sGrid
                ' Data rows are numbered from 1 in their on-screen order. If a sort leaves rows
                ' with keys 12, 5 and 9 from top to bottom, those records get 화면순서 1, 2 and 3.
                For liRow As Integer = .FixedRows To .Rows - 1

                    liSeq += 1
                    ' The key text is converted with CDbl and then narrowed to Integer for Seek.
                    Dim lnKey As Integer = CDbl(.TextMatrix(liRow, liKey))

                    sRS.Seek("=", lnKey)

                    sRS.Edit()

                    sRS.Fields("화면순서").Value = liSeq

                    sRS.Update(Microsoft.Office.Interop.Access.Dao.UpdateTypeEnum.dbUpdateRegular, False)

                Next liRow
            End With
        End If
    End Sub


    ''' <summary>
    ''' Order matters here. The file must open before the grid setup, which reads _DB.TableDefs, and
    ''' the grids must have their columns before the recordsets fill them. If opening fails, the
    ''' current grids are left as they are.
    ''' </summary>
    Private Sub mnuFile_OpenVarDic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_OpenDic.Click
        Dim sFName As String = PrinevikGeneral.gfGetOpenFile(PrinevikGeneral.gOpenFileKind.VarDic)
        If sFName.Length() = 0 Then Exit Sub

        ';-- 사전열기
        If (pfOpenDB(sFName) = False) Then Exit Sub

        psFormCaption()

        ';-- Grid의 속성 설정
        psLoadFieldProp_Class()
        psLoadFieldProp_List()      ';-- 목록 Grid에 속성 설정
        psLoadFieldProp_Var()
        pfLoadFieldProp_Formula()       ';-- 산식 Grid 에 속성 설정

        ';-- 파일이 열렸다면 Recordset 로드
        psLoadClass()               ';-- 분류Rs 로드
        psLoadList()                ';-- 목록Rs 로드
        pfLoadVar()
        pfLoadFormula()

    End Sub


    Private Sub mnuFile_Exit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFile_Exit.Click
        Me.Close()
    End Sub

    Private Sub psFormCaption()
        lblVarFile.Text = _DBName
    End Sub

    ''' <summary>
    ''' Edits that arrive while the grid is being filled or rows are being moved are ignored. After
    ''' that, the edited column's header gives the DAO field name.
    ''' </summary>
    Private Sub grdClass_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdClass.AfterEdit
        With grdClass

            If Sol.SolGlobal.gGridListing OrElse Sol.SolGlobal.gGridMoving Then Exit Sub

            ';-- Escape 코드에 의한 취소
            If _EditCancel Then
                ' Escape restores the text saved in BeforeEdit and writes nothing to the database.
                .Text = Sol.SolGlobal.gBeforeText
                Exit Sub
            End If

            Dim liCol As Integer = .Col
            Dim lsFieldName As String = .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 0, liCol)


            ';-- 수정..
            Dim lsValue As String = .Text

            ';-- TextBox 내용의 기본 변환 처리.. 여기서 한다.
            lsValue = .Text.Replace(" ", "").ToUpper()
            ' Spaces are removed, the text is uppercased and then cut with gfLeftH to the field's
            ' defined size. For example, " ab c" becomes "ABC".
            lsValue = PrinevikGeneral.gfLeftH(lsValue, _DB.TableDefs("분류").Fields(lsFieldName).Size)

            ';-- vsGrid 이 아니면 0 열을 찾고 2차원배열값(변수사전용) 이면 0차원도 확인
            ';-- 키 를 찾아서 컬럼번호 반환
            Dim liRow As Integer = Sol.SolGrid.gfGridCol(grdClass, "키")

            Dim liKey As Integer = grdClass.TextMatrix(grdClass.Row, liRow)              ';-- 현재 행 키


            ' Only when pfRecordEdit succeeds is the normalized value shown and the cursor moved
            ' according to the key that ended the edit. On failure the old text comes back.
            If (pfRecordEdit(_ClassRS, liKey, lsFieldName, lsValue)) Then
                .TextMatrix(.Row, liCol) = lsValue       ';-- 넣어준다... 내가.. TextBox 에서 값 받아서.. 변환했으므로
                Sol.SolGrid.gsGridCellDown(grdClass, _EditVKey)
            Else
                .Text = Sol.SolGlobal.gBeforeText
            End If

        End With
    End Sub


    ''' <summary>
    ''' Clearing the flag makes the next LostFocus write the new row order to 화면순서.
    ''' </summary>
    Private Sub grdClass_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdClass.AfterSort
        ';-- gGridMoving, gGridListing, gGridSorting = True 동안에는 발생되지 않음
        ';-- BeforeSort 에 취소가 있으므로 취소되건 않건 발생됨.

        _IsSorted_Class = False
    End Sub

    ''' <summary>
    ''' The key and order columns cannot be edited here. For any other column the current text is
    ''' saved so AfterEdit can restore it.
    ''' </summary>
    Private Sub grdClass_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdClass.BeforeEdit
        If _EditCancel Then e.Cancel = True : Exit Sub
        Dim lsName As String
        With grdClass
            lsName = .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 0, e.Col)
            '' 분류키 이면 수정 불가,,, 여기서는 삭제 못한다.
            If lsName = "분류키" OrElse lsName = "키" OrElse lsName = "화면순서" Then e.Cancel = True : Exit Sub
            Sol.SolGlobal.gBeforeText = .Text
        End With
    End Sub

    Private Sub grdClass_BeforeResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdClass.BeforeResizeColumn

        ' Stops the selector column from being resized.
        If e.Col < grdClass.FixedCols Then e.Cancel = True
    End Sub

    Private Sub grdClass_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdClass.BeforeSort
        ' Sorting is allowed only while the sort menu item is checked.
        If mnuEdit_IsUseSort.Checked() = False Then e.Cancel = True

    End Sub

    ''' <summary>
    ''' Moving to another class row reloads the list, variable and formula grids, in that order.
    ''' This is skipped during programmatic filling or moving, so row changes made by code don't
    ''' trigger reloads.
    ''' </summary>
    Private Sub grdClass_EnterCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdClass.EnterCell
        If Sol.SolGlobal.gGridMoving OrElse Sol.SolGlobal.gGridListing Then Exit Sub

        psLoadList()                ';-- 목록 Rs 로드
        pfLoadVar()
        pfLoadFormula()

    End Sub


    ''' <summary>
    ''' The shared Edit menu and context menus are pointed at this grid through their Tag. For the
    ''' class grid only the class delete item is enabled, and copy is turned off.
    ''' </summary>
    Private Sub grdClass_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdClass.GotFocus

        '-- 붙여넣기 소스 지정
        ReplaceSource = sender.Name()

        '-- 메뉴 > 삭제
        mnuEdit_Del.Text = "분류 삭제(&D)..."
        mnuEdit_Del.Tag = sender.Name
        cmsClass_Del.Enabled = True
        cmsList_Del.Enabled = False
        cmsVar_Del.Enabled = False
        cmsFormula_Del.Enabled = False

        '-- 메뉴 > 복사
        mnuEdit_Copy.Text = "복사"
        mnuEdit_Copy.Tag = sender.Name

        '-- 메뉴 > 붙여넣기
        mnuEdit_Paste.Text = "붙이기"
        mnuEdit_Paste.Tag = sender.Name

        mnuEdit_Copy.Enabled = False
        cmsList_Copy.Enabled = False
        cmsVar_Copy.Enabled = False
        cmsFormula_Copy.Enabled = False
        psMenuPasteCheck()


        ' Runs after the menu setup and is given this grid.
        psGridSetCol(grdClass)

    End Sub

    Private Sub grdClass_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdClass.KeyDown

        ' Only Alt+Up and Alt+Down are handled. They move the current row and mark the order as
        ' unsorted, while plain arrow keys keep their normal navigation.
        Select Case e.KeyCode
            Case Keys.Up

                If e.Alt = False Then Exit Sub

                e.Handled = True

                psGridMove(grdClass, True)
                _IsSorted_Class = False

            Case Keys.Down

                If e.Alt = False Then Exit Sub

                e.Handled = True

                psGridMove(grdClass, False)
                _IsSorted_Class = False


        End Select

    End Sub

    ''' <summary>
    ''' The last key is saved so AfterEdit can pass it to gsGridCellDown. Escape sets _EditCancel,
    ''' which BeforeEdit and AfterEdit read, and KeyUp clears it.
    ''' </summary>
    Private Sub grdClass_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles grdClass.KeyDownEdit
        If (Not _Opened) Then Exit Sub

        '-- 입력된 키 보전
        _EditVKey = e.KeyCode

        Select Case e.KeyCode
            Case Keys.Escape
                _EditCancel = True
            Case Else
                _EditCancel = False
        End Select

    End Sub

    Private Sub grdClass_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles grdClass.KeyPressEdit
        ';-- 문자 입력 제한..

        With grdClass
            ';-- 텍스트 드래그 선택(반전) 됐을때는 copy+paste 가 동시에 일어나므로 이경우 무시
            If .EditSelLength <> 0 Then Exit Sub
            ';-- .Cell(ES).Text 는 전체 문자열을 반환하므로 선택구간 문자열이 아님.. .TextMatrix() 도 마찬가지
            Dim loFld As Microsoft.Office.Interop.Access.Dao.Field = _DB.TableDefs("분류").Fields(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 0, e.Col))
            ' The field is found by the header text. When gfFieldEditRule returns 0 the keystroke
            ' is swallowed, and the text typed so far is passed in for the check.
            If Sol.SolDatabase.gfFieldEditRule(loFld, Asc(e.KeyChar), .EditText) = 0 Then e.Handled = True : Exit Sub
        End With
    End Sub

    Private Sub grdClass_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdClass.KeyUp
        ' Clearing the flag here stops an Escape from cancelling the next edit.
        _EditCancel = False
    End Sub


    Private Sub grdClass_LeaveEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdClass.LeaveEdit
        ' Turns back on the menu items that StartEdit turned off, and marks editing as finished.
        psMenuEnabled_Edit(True)
        Sol.SolGlobal.gisEditing = False

    End Sub


    Private Sub grdClass_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdClass.LostFocus

        ' Writes the current row order to 화면순서 if a sort or move has changed it since the last
        ' write.
        psBeforeSave_Class()                ';-- 분류순서 재정렬

    End Sub

    ''' <summary>
    ''' Repeats the read-only column check and turns off the Edit menu items while a cell editor is
    ''' open.
    ''' </summary>
    Private Sub grdClass_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdClass.StartEdit
        Dim lsName As String = grdClass.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 0, e.Col)
        '' 분류키 이면 수정 불가,,, 여기서는 삭제 못한다.
        If lsName = "분류키" OrElse lsName = "키" OrElse lsName = "화면순서" Then e.Cancel = True : Exit Sub

        psMenuEnabled_Edit(False)

    End Sub


    ''' <summary>
    ''' Works like the class grid's AfterEdit, but writes to the 목록 table and first rejects names
    ''' containing characters from gFAULT_VARDIC_LISTNAME.
    ''' </summary>
    Private Sub grdList_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdList.AfterEdit
        With grdList


            If Sol.SolGlobal.gGridListing OrElse Sol.SolGlobal.gGridMoving Then Exit Sub

            ';-- Escape 코드에 의한 취소
            If _EditCancel Then
                .Text = Sol.SolGlobal.gBeforeText
                Exit Sub
            End If

            Dim liCol As Integer = .Col

            Dim lsFieldName As String = .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 0, liCol)


            ';-- 수정..
            Dim lsValue As String = .Text
            ';-- TextBox 내용의 기본 변환 처리.. 

            lsValue = .Text.Replace(" ", "").ToUpper()
            lsValue = PrinevikGeneral.gfLeftH(lsValue, _DB.TableDefs("목록").Fields(lsFieldName).Size)

            ' A rejected name restores the old text and shows the restricted characters, and no
            ' record is written.
            If PrinevikGeneral.gfIsFault_VarDic_ListName(lsValue) Then
                .Text = Sol.SolGlobal.gBeforeText

                MessageBox.Show("목록명칭에 사용할 수 없는 문자가 있는지 확인하세요." & vbCrLf _
                                & "제한문자(" & Sol.SolGlobal.gFAULT_VARDIC_LISTNAME & ")", "제한문자 사용!")
                Exit Sub
            End If

            ';-- vsGrid 이 아니면 0 열을 찾고 2차원배열값(변수사전용) 이면 0차원도 확인
            ';-- 키 를 찾아서 컬럼번호 반환
            Dim liRow As Integer = Sol.SolGrid.gfGridCol(grdList, "키")

            Dim liKey As Integer = grdList.TextMatrix(grdList.Row, liRow)                  ';-- 현재 행 키


            ' When pfRecordEdit succeeds the normalized value is written back and the cursor
            ' moves; otherwise the previous text is restored.
            If (pfRecordEdit(_ListRS, liKey, lsFieldName, lsValue)) Then
                .TextMatrix(.Row, liCol) = lsValue       ';-- 넣어준다... 내가.. TextBox 에서 값 받아서.. 변환했으므로
                Sol.SolGrid.gsGridCellDown(grdList, _EditVKey)
            Else
                .Text = Sol.SolGlobal.gBeforeText
            End If

        End With
    End Sub


    ''' <summary>
    ''' Marks the list order so it is renumbered on the next focus loss.
    ''' </summary>
    Private Sub grdList_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdList.AfterSort
        ';-- gGridMoving, gGridListing, gGridSorting = True 동안에는 발생되지 않음
        ';-- BeforeSort 에 취소가 있으므로 취소되건 않건 발생됨.

        _IsSorted_List = False

    End Sub


    ''' <summary>
    ''' The list key columns and 화면순서 are read-only. For other columns the previous text is saved
    ''' for restoring.
    ''' </summary>
    Private Sub grdList_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdList.BeforeEdit
        If (_EditCancel) Then e.Cancel = True : Exit Sub

        Dim lsName As String
        With grdList

            lsName = .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpText, 0, e.Col)

            ';-- 목록키 이면 수정 불가,,, 여기서는 삭제 못한다.
            If lsName = "목록키" OrElse lsName = "키" OrElse lsName = "화면순서" Then e.Cancel = True : Exit Sub

            Sol.SolGlobal.gBeforeText = .Text

        End With
    End Sub

    Private Sub grdList_BeforeResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdList.BeforeResizeColumn
        ' Stops the selector column from being resized.
        If e.Col < grdList.FixedCols Then e.Cancel = True
    End Sub


    Private Sub grdList_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdList.BeforeSort

        ' Sorting is allowed only while the sort menu item is checked.
        If mnuEdit_IsUseSort.Checked() = False Then e.Cancel = True

    End Sub


    ''' <summary>
    ''' A new list row reloads only the variable and formula grids. The class and list grids stay as
    ''' they are.
    ''' </summary>
    Private Sub grdList_EnterCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdList.EnterCell
        If Sol.SolGlobal.gGridMoving OrElse Sol.SolGlobal.gGridListing Then Exit Sub

        ';-- 변수
        pfLoadVar()

        ';-- 산식
        pfLoadFormula()

    End Sub

    ''' <summary>
    ''' Points the shared menus at the list grid. Unlike the class grid, copy is enabled here, and
    ''' only the list delete item is active.
    ''' </summary>
    Private Sub grdList_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdList.GotFocus

        '-- 붙여넣기 소스 지정
        ReplaceSource = sender.Name()

        '-- 메뉴 > 삭제
        mnuEdit_Del.Text = "목록 삭제(&D)..."
        mnuEdit_Del.Tag = sender.Name
        cmsClass_Del.Enabled = False
        cmsList_Del.Enabled = True
        cmsVar_Del.Enabled = False
        cmsFormula_Del.Enabled = False

        '-- 메뉴 > 복사
        mnuEdit_Copy.Text = "목록 복사"
        mnuEdit_Copy.Tag = sender.Name

        '-- 메뉴 > 붙여넣기
        mnuEdit_Paste.Text = "목록 붙이기"
        mnuEdit_Paste.Tag = sender.Name

        mnuEdit_Copy.Enabled = True
        cmsList_Copy.Enabled = True
        cmsVar_Copy.Enabled = False
        cmsFormula_Copy.Enabled = False
        psMenuPasteCheck()


        psGridSetCol(grdList)


    End Sub


End Class
End Namespace
