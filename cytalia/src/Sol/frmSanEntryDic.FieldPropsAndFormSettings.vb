' Sets up and fills three grids (classes, lists and dictionary entries) from a DAO database, and
' writes each grid's row order back to its table as 화면순서. Opening a file lays out the columns
' first and then loads rows; the dictionary grid is filled from whichever row is current in the
' list grid. Loaders do nothing until _Opened is set, gGridListing is raised while a grid is
' rebuilt, and each _IsSorted_ flag lets renumbering run once per grid. Form bounds, splitter
' positions and the dictionary file path persist through GetSetting/SaveSetting under SOLNETAPI.
Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.Office.Interop.Access
Imports cytalia.Common.Windows

Namespace Sol
Partial Public Class frmSanEntryDic
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refills grdDic with the 사전 rows that belong to the list row currently selected in grdList.
    ''' It reads that row's 키 cell and uses it as the 목록키 filter. It relies on pfLoadFieldProp_Dic
    ''' having built one fixed column plus ten data columns, in the same order as the SELECT.
    ''' </summary>
    Private Sub pfLoadDic()
        Dim lRow As Integer
        Dim sName As String
        Dim sSQL As String
        Dim iCode As Integer

        If Not _Opened Then Exit Sub
        gGridListing = True
        ' The grid is cleared down to its header before the selection check. So when no list row
        ' is selected, the dictionary grid is left empty rather than showing stale rows.
        grdDic.Rows = grdDic.FixedRows
        gGridListing = False
        If grdList.Row < grdList.FixedRows Then Exit Sub

        sName = "키"
        lRow = gfGridCol(grdList, sName)
        ' The cell text is converted to Integer and concatenated straight into the SQL, so the 키
        ' column must hold a plain number.
        iCode = grdList.TextMatrix(grdList.Row, lRow)
        sSQL = "Select 목록키,자재코드,명칭,규격,단위,요소,색상,산식,속성,화면순서 From 사전" _
            & " Where 목록키=" & iCode & " Order By 화면순서"
        gsStatus(Me, "자료 로딩...")


        Dim RS As DAO.Recordset
        Dim iRecordCount As Integer
        Dim asList As Object(,)

        RS = _DB.OpenRecordset(sSQL)
        iRecordCount = RS.RecordCount
        ' With zero rows, the recordset is closed and only the status text is updated, leaving
        ' just the header.
        If iRecordCount < 1 Then
            RS.Close()
            RS = Nothing
        Else
            ' In DAO, RecordCount on a dynaset only counts the rows visited so far. MoveLast
            ' forces a full count, and MoveFirst rewinds so GetRows starts at row one.
            RS.MoveLast()
            RS.MoveFirst()
            iRecordCount = RS.RecordCount
            ' GetRows returns the array as (field, row). So asList(f, i) is field f of record i,
            ' with f running 0 to 9 in SELECT order.
            asList = RS.GetRows(iRecordCount)
            RS.Close()
            RS = Nothing

            Dim i As Integer

            gGridListing = True
            With grdDic
                ' Drawing is suspended while rows are added one by one, then turned back on after
                ' the loop.
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
                For i = 0 To iRecordCount - 1
                    ' The leading tab leaves the fixed column 0 empty, so 목록키 lands in column 1
                    ' and 화면순서 in column 10.
                    .AddItem(vbTab & asList(0, i) & vbTab & asList(1, i) & vbTab & asList(2, i) & vbTab & asList(3, i) & vbTab & asList(4, i) & vbTab & asList(5, i) & vbTab & asList(6, i) & vbTab & asList(7, i) & vbTab & asList(8, i) & vbTab & asList(9, i))
                Next
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect

                Call SetImageGridRow(grdDic, .TopRow, .BottomRow, 9, 0)
            End With
            gGridListing = False
        End If

        gsStatus(Me, "완료")
        gsStatusCell(tsCell, grdDic)
        gsStatusCellBlock(tsBlock, grdDic)
    End Sub

    ''' <summary>
    ''' Resets a grid to zero rows and columns in a monospaced font. gGridListing is raised around
    ''' the change, as the loaders do.
    ''' </summary>
    Private Sub psInitGrid(ByRef sGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        gGridListing = True
        With sGrid
            .SuspendLayout()
            .FontName = "굴림체"
            .FixedCols = 0
            .Cols = 0
            .FixedRows = 0
            .Rows = 0

            .ResumeLayout()
        End With
        gGridListing = False
    End Sub

    ''' <summary>
    ''' Lays out grdClass: the column count comes from the 분류 table, and there is one header row.
    ''' Only the first three columns get captions, hidden flags and alignment.
    ''' </summary>
    Private Sub pfLoadFieldProp_Class()
        Dim i As Integer

        If Not _Opened Then Exit Sub
        gGridListing = True

        With grdClass
            .BackColor = System.Drawing.SystemColors.Window

            ' If the table has more than three fields, the extra columns keep default settings
            ' because the loop only covers sField.
            .Cols = _DB.TableDefs("분류").Fields.Count
            .FixedCols = 0
            .Rows = 1
            .FixedRows = 1
            .RowHeight(0) = gROWHEIGHTHEAD
            .RowHeightMin = gROWHEIGHTMIN
            .ExtendLastCol = True
            .ColDataType(0) = GetType(Integer)
            .ColDataType(1) = GetType(String)
            .ColDataType(2) = GetType(Integer)
            .ColWidth(1) = 1
            .TextMatrix(0, 0) = "키"
            .TextMatrix(0, 1) = "분류"
            .TextMatrix(0, 2) = "화면순서"

            ' sField, bHide and eAlign are indexed together, so they must stay the same length.
            ' Each header cell's Data holds the table field name, which differs from the caption
            ' in TextMatrix (e.g. column 1 shows 분류 but stores 명칭).
            Dim sField As String() = {"키", "명칭", "화면순서"}
            Dim bHide As Boolean() = {True, False, True}
            Dim eAlign As C1.Win.C1FlexGrid.Classic.AlignmentSettings() = {C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter}
            For i = 0 To sField.Length - 1
                .Cell(CellPropertySettings.flexcpData, 0, i) = sField(i)

                .ColHidden(i) = bHide(i)
                .FixedAlignment(i) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(i) = eAlign(i)
            Next
        End With

        gGridListing = False
    End Sub

    ''' <summary>
    ''' Same layout pattern as the class grid, for the 목록 table. Here 분류키 and 키 are both hidden, so
    ''' only the 명칭 column (captioned 목록) is visible.
    ''' </summary>
    Private Sub pfLoadFieldProp_List()
        Dim i As Integer

        If Not _Opened Then Exit Sub
        gGridListing = True

        With grdList
            .BackColor = System.Drawing.SystemColors.Window

            .Cols = _DB.TableDefs("목록").Fields.Count
            .FixedCols = 0
            .Rows = 1
            .FixedRows = 1
            .RowHeight(0) = gROWHEIGHTHEAD
            .RowHeightMin = gROWHEIGHTMIN
            .ExtendLastCol = True
            .ColDataType(0) = GetType(Integer)
            .ColDataType(1) = GetType(Integer)
            .ColDataType(2) = GetType(String)
            .ColDataType(3) = GetType(Integer)
            .ColWidth(2) = 1
            .TextMatrix(0, 0) = "분류키"
            .TextMatrix(0, 1) = "키"
            .TextMatrix(0, 2) = "목록"
            .TextMatrix(0, 3) = "화면순서"

            Dim sField As String() = {"분류키", "키", "명칭", "화면순서"}
            Dim bHide As Boolean() = {True, True, False, True}
            Dim eAlign As C1.Win.C1FlexGrid.Classic.AlignmentSettings() = {C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter}
            For i = 0 To sField.Length - 1
                .Cell(CellPropertySettings.flexcpData, 0, i) = sField(i)

                .ColHidden(i) = bHide(i)
                .FixedAlignment(i) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(i) = eAlign(i)
            Next
        End With

        gGridListing = False
    End Sub

    ''' <summary>
    ''' Lays out grdDic as one fixed column plus ten data columns, matching the SELECT in pfLoadDic.
    ''' Data column i sits at grid column i + FixedColCount.
    ''' </summary>
    Private Sub pfLoadFieldProp_Dic()
        Dim i As Integer

        If Not _Opened Then Exit Sub
        gGridListing = True

        With grdDic
            .BackColor = System.Drawing.SystemColors.Window

            Dim FixedColCount As Integer = 1
            .Cols = 10 + FixedColCount
            .FixedCols = FixedColCount
            .Rows = 1
            .FixedRows = 1
            .RowHeight(0) = gROWHEIGHTHEAD
            .RowHeightMin = gROWHEIGHTMIN
            .ColWidth(0) = gCOLWIDTH
            .ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter
            .ColDataType(1) = GetType(Integer)
            .ColDataType(2) = GetType(String)
            .ColDataType(3) = GetType(String)
            .ColDataType(4) = GetType(String)
            .ColDataType(5) = GetType(String)
            .ColDataType(6) = GetType(String)
            .ColDataType(7) = GetType(Integer)
            .ColDataType(8) = GetType(String)
            .ColDataType(9) = GetType(Char)
            .ColDataType(10) = GetType(Integer)

            Dim sField As String() = {"목록키", "자재코드", "명칭", "규격", "단위", "요소", "색상", "산식", "속성", "화면순서"}
            ' 목록키, 속성 and 화면순서 are loaded but hidden; the other seven fields are visible.
            Dim bHide As Boolean() = {True, False, False, False, False, False, False, False, True, True}
            Dim eAlign As C1.Win.C1FlexGrid.Classic.AlignmentSettings() = {C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter, C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignRightCenter}

            'analyze table. For Mcolwidth
            Dim objTable As DAO.TableDef = _DB.TableDefs("사전")
            For i = 0 To sField.Length - 1
                .Cell(CellPropertySettings.flexcpData, 0, i + FixedColCount) = sField(i)
                .TextMatrix(0, i + FixedColCount) = sField(i)

                Dim objField As DAO.Field = objTable.Fields(sField(i))
                ' On first use a field gets MColWidth with a value of 66, appended to the field's
                ' Properties in the open database. Later opens then read the stored value.
                If Not gfIsThere(objField.Properties, "MColWidth") Then
                    objField.Properties.Append(objField.CreateProperty("MColWidth", DAO.DataTypeEnum.dbInteger, 66))
                End If
                Dim objMColWidth As DAO.Property = objField.Properties("MColWidth")

                ' The stored width is in unscaled units and is converted to the current DPI. For
                ' example, 66 becomes a larger pixel width on a scaled display.
                .ColWidth(i + FixedColCount) = Dpi.ConvertDpi(objMColWidth.Value) ' 66
                .ColHidden(i + FixedColCount) = bHide(i)
                .FixedAlignment(i + FixedColCount) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                .ColAlignment(i + FixedColCount) = eAlign(i)
            Next
        End With

        gGridListing = False
    End Sub

    ''' <summary>
    ''' Restores form position, size and both splitter distances. Values are saved in
    ''' DPI-independent units and scaled back on load. The current layout, unscaled, is used as the
    ''' default when nothing usable is saved.
    ''' </summary>
    Private Sub psLoadFormSize()
        Dim iL As Integer = Dpi.InvertDpi(Me.Left)
        Dim iT As Integer = Dpi.InvertDpi(Me.Top)
        Dim iW As Integer = Dpi.InvertDpi(Me.Width)
        Dim iH As Integer = Dpi.InvertDpi(Me.Height)
        Dim iSp As Integer = Dpi.InvertDpi(Me.spc.SplitterDistance)
        Dim iSp1 As Integer = Dpi.InvertDpi(Me.spc1.SplitterDistance)

        Dim sDef As String

        sDef = iL & "|" & iT & "|" & iW & "|" & iH & "|" & iSp & "|" & iSp1
        Dim asName() As String = GetSetting("SOLNETAPI", Me.Name, "FormSize", sDef).Split("|")
        ' A saved string that does not split into exactly six parts falls back to the current
        ' layout. For example, "10|20|800|600" has four parts and is ignored.
        If asName.Length <> 6 Then
            asName = sDef.Split("|")
        End If

        ' Each part is scaled back to current DPI and stored as text; the assignments below
        ' convert it back to Integer.
        For i As Integer = 0 To asName.Length - 1
            asName(i) = Dpi.ConvertDpi(CInt(asName(i)))
        Next

        Me.Location = New System.Drawing.Point(asName(0), asName(1))
        Me.Size = New System.Drawing.Size(asName(2), asName(3))
        Me.spc.SplitterDistance = asName(4)
        Me.spc1.SplitterDistance = asName(5)
    End Sub

    ''' <summary>
    ''' Saves the six values in unscaled units, in the same order psLoadFormSize reads them.
    ''' </summary>
    Private Sub psSaveFormSize()
        Dim iL As Integer = Dpi.InvertDpi(Me.Left)
        Dim iT As Integer = Dpi.InvertDpi(Me.Top)
        Dim iW As Integer = Dpi.InvertDpi(Me.Width)
        Dim iH As Integer = Dpi.InvertDpi(Me.Height)
        Dim iSp As Integer = Dpi.InvertDpi(Me.spc.SplitterDistance)
        Dim iSp1 As Integer = Dpi.InvertDpi(Me.spc1.SplitterDistance)

        Dim sDef As String

        sDef = iL & "|" & iT & "|" & iW & "|" & iH & "|" & iSp & "|" & iSp1
        SaveSetting("SOLNETAPI", Me.Name, "FormSize", sDef)
    End Sub

    ''' <summary>
    ''' A path supplied by the AutoCAD helper takes precedence over the path last saved in settings.
    ''' Only the AutoCAD path updates the file label and its colour. Either way, the result goes
    ''' into _DBName.
    ''' </summary>
    Private Sub psLoadFileName()
        Dim sDBName As String
        Dim sCADDBName As String

        sCADDBName = RalriLia.mRalriLiaAutoCAD.gfGetSanDicMDBFile

        If sCADDBName.Length = 0 Then
            sDBName = GetSetting("SOLNETAPI", "산출사전", "FileName", "")
        Else
            sDBName = sCADDBName
            '구분관리파일.
            Me.lblCurrSanDicFile.Tag = sDBName
            Me.lblCurrSanDicFile.Text = _SANDICFILE_CAPTION & sDBName
            psColorIsCADMDBFile()
        End If

        _DBName = sDBName
    End Sub
    ''' <summary>
    ''' Colours the file label from the path in its Tag: dark cyan when that file exists, red when
    ''' the Tag is empty or the file is missing.
    ''' </summary>
    Private Sub psColorIsCADMDBFile()
        With Me.lblCurrSanDicFile
            If .Tag = "" Then
                .BackColor = Color.Red
            ElseIf IO.File.Exists(.Tag) Then
                .BackColor = Color.DarkCyan
            Else
                .BackColor = Color.Red
            End If
        End With
    End Sub

    ''' <summary>
    ''' Writes _DBName under the same key psLoadFileName reads when no AutoCAD path is given.
    ''' </summary>
    Private Sub psSaveFileName()
        SaveSetting("SOLNETAPI", "산출사전", "FileName", _DBName)
    End Sub
    ''' <summary>
    ''' Renumbers grdClass at most once before saving. The flag is set here even when psSortSeq
    ''' returned early (no open database or no data rows), so that case is not retried.
    ''' </summary>
    Private Sub psBeforeSave_Class()
        Dim g As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

        If Not _IsSorted_Class Then
            g = grdClass
            Call psSortSeq(g)
            grdClass = g

            _IsSorted_Class = True
        End If
    End Sub
    ''' <summary>
    ''' Same once-only renumbering for grdList.
    ''' </summary>
    Private Sub psBeforeSave_List()
        Dim g As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

        If Not _IsSorted_List Then
            g = Me.grdList
            Call psSortSeq(g)
            grdList = g

            _IsSorted_List = True
        End If
    End Sub
    ''' <summary>
    ''' Same once-only renumbering for grdDic.
    ''' </summary>
    Private Sub psBeforeSave_Dic()
        Dim g As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

        If Not _IsSorted_Dic Then
            g = grdDic
            Call psSortSeq(g)
            grdDic = g

            _IsSorted_Dic = True
        End If
    End Sub
    ''' <summary>
    ''' Writes each data row's position in the grid, starting at 1, into 화면순서 of its database
    ''' record. It finds each record with an indexed Seek on the matching table recordset. For
    ''' example, class rows with keys 7, 3, 5 get 화면순서 1, 2 and 3 respectively. The grid is chosen
    ''' by its Name.
    ''' </summary>
    Private Sub psSortSeq(ByRef sGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        Dim lKeyCol As Integer
        Dim i As Integer

        If Not _Opened Then Exit Sub

        ' A grid with only header rows has nothing to renumber.
        If sGrid.Rows = sGrid.FixedRows Then Exit Sub

        Select Case sGrid.Name
            Case Me.grdClass.Name
                If _IsSorted_Class Then Exit Sub
                _IsSorted_Class = True
                lKeyCol = gfGridCol(sGrid, "키")
                gfGridCol(sGrid, "화면순서")
                ' Seek needs a table-type recordset with Index set. Class and list records are
                ' located by their 키 value.
                _ClassRS.Index = "키"

                With sGrid
                    Dim iSubjectRow As Integer = 0
                    For i = .FixedRows To .Rows - 1
                        Dim iKey As Integer
                        iSubjectRow += 1

                        iKey = .TextMatrix(i, lKeyCol)

                        _ClassRS.Seek("=",
                                      iKey)


                        _ClassRS.Edit()
                        _ClassRS.Fields("화면순서").Value = iSubjectRow
                        _ClassRS.Update()

                    Next
                End With
            Case Me.grdList.Name
                If _IsSorted_List Then Exit Sub
                _IsSorted_List = True
                lKeyCol = gfGridCol(sGrid, "키")
                gfGridCol(sGrid, "화면순서")
                _ListRS.Index = "키"

                With sGrid
                    Dim iSubjectRow As Integer = 0
                    For i = .FixedRows To .Rows - 1
                        Dim iKey As Integer
                        iSubjectRow += 1

                        iKey = .TextMatrix(i, lKeyCol)

                        _ListRS.Seek("=",
                                      iKey)


                        _ListRS.Edit()
                        _ListRS.Fields("화면순서").Value = iSubjectRow
                        _ListRS.Update()

                    Next
                End With
            Case Me.grdDic.Name
                If _IsSorted_Dic Then Exit Sub
                _IsSorted_Dic = True
                Dim iName As Integer = gfGridCol(sGrid, "자재코드")
                Dim iColorNumber As Integer = gfGridCol(sGrid, "색상")
                gfGridCol(sGrid, "화면순서")
                ' Dictionary records are located by the composite index 자재코드색상, so both 자재코드 and
                ' 색상 are passed to Seek in that order.
                _DicRS.Index = "자재코드색상"

                With sGrid
                    Dim iSubjectRow As Integer = 0
                    For i = .FixedRows To .Rows - 1
                        iSubjectRow += 1

                        Dim sKey1 As String = sGrid.TextMatrix(i, iName)
                        Dim iKey2 As Integer = sGrid.TextMatrix(i, iColorNumber)

                        _DicRS.Seek("=",
                                     sKey1,
                                     iKey2)


                        _DicRS.Edit()
                        _DicRS.Fields("화면순서").Value = iSubjectRow
                        _DicRS.Update()
                    Next
                End With
        End Select

    End Sub

    ''' <summary>
    ''' Picks a dictionary file and opens it. The column layouts are built before any rows are
    ''' loaded, because the loaders add rows into those columns. pfLoadDic runs after pfLoadList
    ''' because it reads the current grdList row.
    ''' </summary>
    Private Sub mnuFile_OpenVarDic_Click(sender As Object, e As EventArgs) Handles mnuFile_OpenDic.Click
        Dim sFileName As String

        sFileName = gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.SanDic)
        ' An empty name means the dialog was cancelled, and nothing changes.
        If sFileName.Length = 0 Then Exit Sub
        If Not pfOpenDB(sFileName) Then Exit Sub

        psFormCaption()

        Call pfLoadFieldProp_Class()
        Call pfLoadFieldProp_List()
        Call pfLoadFieldProp_Dic()

        Call pfLoadClass()

        Call pfLoadList()
        Call pfLoadDic()
    End Sub

    Private Sub mnuFile_Exit_Click(sender As Object, e As EventArgs) Handles mnuFile_Exit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows _DBName in the file name label.
    ''' </summary>
    Private Sub psFormCaption()
        Me.lblSanDicFile.Text = _DBName

    End Sub

End Class
End Namespace
