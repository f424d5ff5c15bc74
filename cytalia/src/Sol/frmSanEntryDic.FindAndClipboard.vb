' Implements the dictionary form's batch entry numbering, table search and locate, name-setting
' tools, Excel paste, and copy with paste-menu state. A search call to pgsFind picks the columns
' for the table, shapes the find form's result grid with psFind_Init, builds an OR-joined DAO
' query in psFind_GetRecordSet, and fills result rows in psFind_Result, tagging each row with a
' key in RowData. pgsFind_Locate takes a key in that same format, seeks the matching recordset and
' selects the row in the class, list and dictionary grids. The handlers share the DAO database,
' the three recordsets and the _Opened flag. Copying fills the shared _Clip state, which
' psMenuPasteCheck reads to decide which paste menus are enabled.
Imports DataAccessObject = Microsoft.Office.Interop.Access.Dao

Imports System.Windows.Forms

Imports cytalia.Common.Windows
Imports cytalia.PrinevikCAD
Imports cytalia.Prinevik.Database

Namespace Sol
Partial Public Class frmSanEntryDic
    Inherits System.Windows.Forms.Form

    Public WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents grdDic As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents grdList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents mnuTool As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTool_NameSetProject_SanByItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEdit_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsList_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsDic_Paste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents grdClass As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

    ''' <summary>
    ''' Opened database shared by every handler here; searches query it directly, while locating
    ''' seeks the recordsets below by index.
    ''' </summary>
    Private _DB As DataAccessObject.Database        'Database
    Private _ClassRS As DataAccessObject.Recordset  '분류
    Private _ListRS As DataAccessObject.Recordset   '목록
    ''' <summary>
    ''' Dictionary recordset, seeked by the "자재코드색상" index when locating and passed to the edit and
    ''' tool runners.
    ''' </summary>
    Public _DicRS As DataAccessObject.Recordset     '사전
    ''' <summary>
    ''' Upper-cased into _Clip.File on each copy to record the source database of the copied items.
    ''' </summary>
    Private _DBName As String                       'autdic.mdb/사전
    ''' <summary>
    ''' Checked by the tool, paste and new-item handlers, which do nothing until it is set.
    ''' </summary>
    Private _Opened As Boolean                      '열렸는가?

#Region "변수"
    ''' <summary>
    ''' Holds what was copied: its kind, the source file, and either list keys or code/color pairs;
    ''' psInitClip resets it.
    ''' </summary>
    Private _Clip As _CLIPSTRU      'Clip Board

#End Region

    '편집 : 일괄 : 산식 번호 일괄 설정
    Private Sub mnuEdit_EntryNumberSet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_EntryNumberSet.Click, cmsDic_EntryNumberSet.Click
        ' Renumbering needs at least two selected dictionary rows.
        If Not mnuEdit.Enabled Then Exit Sub
        With mnuEdit_EntryNumberSet
            With grdDic
                If .SelectedRows < 2 Then Exit Sub

                '계산
                Dim nColCode As Integer = Sol.SolGrid.gfGridCol(grdDic, "자재코드")
                Dim nColColor As Integer = Sol.SolGrid.gfGridCol(grdDic, "색상")
                Dim nColEntry As Integer = Sol.SolGrid.gfGridCol(grdDic, "요소")

                Dim strHeadAndNumber() As String   '사전번호 분리
                ' The first selected row's 요소 value supplies the prefix and the starting number;
                ' if it splits into "A" and "007", the start is 7 and the width is 3, so rows
                ' become A007, A008 and so on.
                strHeadAndNumber = PrinevikGeneral.gfGetHeadAndNumber(.TextMatrix(.SelectedRow(0), nColEntry).Trim)

                Dim nStartNo As Long                '새로 설정할 번호
                nStartNo = Val(strHeadAndNumber(1))
                Dim nNumberLen As Integer           '번호 자리수
                ' Width comes from the number text's length, so the zero-filled format keeps
                ' leading zeros.
                nNumberLen = strHeadAndNumber(1).Length

                Dim nCount As Integer               '할당된 건수
                nCount = 0

                '실행
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
                Dim nPoint As Integer
                Dim nRow As Integer                 '표준 설정한 Row 번호
                Dim strNewEntry As String           '새로운 요소 = 머리문자 + 자리수(0)
                Dim strCode As String               '자재코드
                Dim nColor As Integer               '색상

                ' Numbers are handed out in SelectedRow order, not grid order.
                For nPoint = 0 To .SelectedRows - 1
                    nRow = .SelectedRow(nPoint)

                    strNewEntry = strHeadAndNumber(0) & Format(nStartNo, Strings.StrDup(nNumberLen, "0"))
                    strCode = .TextMatrix(nRow, nColCode)
                    nColor = .TextMatrix(nRow, nColColor)

                    '사전에 설정
                    Dim nRtn As Integer
                    ' Writes the new value into the dictionary record identified by material code
                    ' and color.
                    nRtn = pfRecordEdit_Dic(_DicRS, strCode, nColor, "요소", strNewEntry, True)

                    '해당번호 설정
                    If nRtn Then
                        .TextMatrix(nRow, nColEntry) = strNewEntry
                        nStartNo = nStartNo + 1
                        nCount = nCount + 1
                    End If
                Next
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect

                ' The status shows how many rows actually received a number, which can be fewer
                ' than the selection.
                PrinevikGeneral.gsStatus(Me, "완료!(" & nCount.ToString & " 개)")
            End With
        End With

    End Sub

    '편집 : 찾기
    Private Sub mnuEdit_Find_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_Find.Click
        Dim frm As New frmFind
        ' FindKind tells the find form which search it is serving; the modeless dialog stays open
        ' while this form is in use.
        frm.FindKind = frmFind.FormEnum.SanEntryDic
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(Me, frm)
    End Sub

    '찾기
    Public Sub pgsFind( _
    ByVal sFindTable As String, _
    ByVal sFindText As String, _
    ByVal sWholeWordMatch As Boolean, _
    ByRef sFindForm As frmFind)

        'Setting
        '-Table        
        Dim strFields() As String
        ' The table name decides the searched and displayed columns. For 사전, 자재코드 and 색상 must stay
        ' at indexes 0 and 1 because the result RowData key is built from them. An unknown table
        ' exits before the find form is touched.
        Select Case sFindTable
            Case "목록"
                ReDim strFields(0)
                strFields(0) = "명칭"

            Case "사전"
                ReDim strFields(6)
                strFields(0) = "자재코드"
                strFields(1) = "색상"
                strFields(2) = "명칭"
                strFields(3) = "규격"
                strFields(4) = "단위"
                strFields(5) = "요소"
                strFields(6) = "산식"

            Case Else
                Exit Sub
        End Select

        '초기화
        psFind_Init(sFindTable, strFields, sFindForm)

        'RecordSet 열기
        Dim RS As DataAccessObject.Recordset = psFind_GetRecordSet(sFindTable, sFindText, sWholeWordMatch, strFields)

        '结果保存到sFindForm
        psFind_Result(sFindTable, strFields, RS, sFindForm)
    End Sub

    ''' <summary>
    ''' Fills the find form's result grid from the query, then closes the recordset. It is called
    ''' after psFind_Init, so row 0 is already the header.
    ''' </summary>
    Private Sub psFind_Result( _
    ByVal sFindTable As String, _
    ByRef sFieldNames() As String, _
    ByRef sRS As DataAccessObject.Recordset, _
    ByRef sFindForm As frmFind)

        '결과 없음
        If sRS IsNot Nothing AndAlso sRS.EOF Then
            sRS.Close()
            sRS = Nothing
        End If
        ' Reached both for an empty result and for Nothing, which the query builder returns for a
        ' partial match with empty text.
        If sRS Is Nothing Then
            psFind_NotFindMsg(sFindForm)
            Exit Sub
        End If

        ' Last field index, not the field count.
        Dim nFieldCount As Integer
        '-Field Count
        nFieldCount = sFieldNames.Length - 1

        Select Case sFindTable
            ' For 목록 the query puts 키 first, so displayed values start at array index 1 and index
            ' 0 becomes the row key.
            Case "목록"
                With sFindForm.grdResult
                    .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

                    Dim nRowCount As Integer
                    nRowCount = 0
                    Do Until sRS.EOF
                        ' GetRows(1) reads one record into an array indexed (field, row) and moves
                        ' the cursor forward, which is what lets the EOF loop end.
                        Dim AE_arrRs(,) As Object = sRS.GetRows(1)
                        nRowCount = nRowCount + 1

                        '문자열 결합
                        Dim strAll(nFieldCount) As String
                        Dim nPoint As Integer
                        For nPoint = 0 To nFieldCount
                            strAll(nPoint) = String.Format("{0}", AE_arrRs(nPoint + 1, 0))
                        Next

                        ' Column 0 holds the running number and the remaining columns hold the
                        ' field values, matching the layout from psFind_Init.
                        .AddItem(CStr(nRowCount) & vbTab & Join(strAll, vbTab))
                        ' Row index equals nRowCount because psFind_Init leaves exactly one fixed
                        ' row.
                        .RowData(nRowCount) = AE_arrRs(0, 0) '키 번호
                    Loop
                    .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
                End With

            Case Else
                With sFindForm.grdResult
                    .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

                    Dim nRowCount As Integer
                    nRowCount = 0
                    Do Until sRS.EOF
                        Dim AE_arrRs(,) As Object = sRS.GetRows(1)
                        nRowCount = nRowCount + 1

                        '문자열 결합
                        Dim strAll(nFieldCount) As String
                        Dim nPoint As Integer
                        For nPoint = 0 To nFieldCount
                            strAll(nPoint) = String.Format("{0}", AE_arrRs(nPoint, 0))
                        Next

                        .AddItem(CStr(nRowCount) & vbTab & Join(strAll, vbTab))
                        ' The key is "code|color", for example "X100|3", the form pgsFind_Locate
                        ' splits on "|".
                        .RowData(nRowCount) = AE_arrRs(0, 0) & "|" & AE_arrRs(1, 0) '자재번호|색상
                    Loop
                    .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
                End With
        End Select

        sRS.Close()
        sRS = Nothing
    End Sub

    ''' <summary>
    ''' Builds and opens the search query; it returns Nothing without querying when a partial match
    ''' is asked with empty text.
    ''' </summary>
    Private Function psFind_GetRecordSet( _
    ByVal sFindTable As String, _
    ByVal sFindText As String, _
    ByVal sWholeWordMatch As Boolean, _
    ByRef sFieldNames() As String) As DataAccessObject.Recordset

        '찾는 문자 변환
        Dim strFindText As String
        ' The search text is converted before being pasted into the SQL literals below.
        strFindText = Sol.SolDatabase.gfSQLFindTextConvert(sFindText)

        '-Field Count
        Dim nFieldCount As Integer
        nFieldCount = sFieldNames.Length - 1

        'Create Where
        Dim colWheres As New List(Of String)
        ' Whole match uses equality on each field. 색상 is numeric, so it is compared unquoted, and
        ' only when the text is numeric; otherwise it gets no condition.
        If sWholeWordMatch Then                 '전체 일치
            Dim nPoint As Integer
            For nPoint = 0 To nFieldCount
                If sFieldNames(nPoint) = "색상" Then   '숫자
                    If IsNumeric(strFindText) Then
                        colWheres.Add(" " & sFieldNames(nPoint) & "=" & strFindText & " ")
                    End If
                Else
                    colWheres.Add(" " & sFieldNames(nPoint) & "='" & strFindText & "' ")
                End If
            Next
        Else                                    '부분 일치
            ' An empty partial search would match everything with '**', so it yields Nothing and
            ' the caller shows the not-found message.
            If strFindText.Length = 0 Then Return Nothing
            Dim nPoint As Integer
            For nPoint = 0 To nFieldCount
                If sFieldNames(nPoint) = "색상" Then
                    If IsNumeric(strFindText) Then
                        colWheres.Add(" " & sFieldNames(nPoint) & "=" & strFindText & " ")
                    End If
                Else
                    ' Jet wildcard match; text AB gives " 명칭 Like '*AB*' ".
                    colWheres.Add(" " & sFieldNames(nPoint) & " Like '*" & strFindText & "*' ")
                End If
            Next
        End If
        Dim strWheres(colWheres.Count - 1) As String
        colWheres.CopyTo(strWheres)
        ' Conditions are OR-ed, so a row matches if any field matches; for 사전 with partial text 5
        ' that is 색상=5 plus six Like conditions.
        Dim strWhere As String = Join(strWheres, " or ")

        'Create Field
        Dim strFields As String = Join(sFieldNames, ",")

        'RecordSet 열기
        Dim RS As DataAccessObject.Recordset
        ' Only 목록 prepends 키 to the selected columns, which psFind_Result relies on; both tables
        ' sort by 화면순서.
        If sFindTable = "목록" Then
            Dim strSQL As String = "Select 키," & strFields & " From " & sFindTable & " Where " & strWhere & " Order By 화면순서"
            RS = _DB.OpenRecordset(strSQL)
        Else
            Dim strSQL As String = "Select " & strFields & " From " & sFindTable & " Where " & strWhere & " Order By 화면순서"
            RS = _DB.OpenRecordset(strSQL)
        End If

        Return RS
    End Function

    ''' <summary>
    ''' Shrinks the result grid to a single cell holding the not-found text, discarding the headers
    ''' set by psFind_Init.
    ''' </summary>
    Private Sub psFind_NotFindMsg(ByRef sFindForm As frmFind)
        With sFindForm
            With .grdResult
                .Rows = 1
                .Cols = 1
                .TextMatrix(0, 0) = "찾는 문자가 없습니다."
            End With
        End With
    End Sub

    Private Sub psFind_Init( _
    ByVal sFindTable As String, _
    ByRef sFieldNames() As String, _
    ByRef sFindForm As frmFind)

        '폼 초기화
        With sFindForm
            With .grdResult
                ' Clears previous results before the grid is reshaped.
                .Rows = .FixedRows

                Select Case sFindTable
                    Case "목록"
                        .BackColorFixed = grdList.BackColorFixed

                        ' Enforce the current number of fixed rows.
                        .Rows = 1
                        .FixedRows = 1
                        ' Two columns: the running number plus 명칭.
                        .Cols = 2
                        .FixedCols = 1

                        ' Width of the running-number column is DPI-scaled.
                        .ColWidth(0) = Dpi.ConvertDpi(50)

                        Dim nCol As Integer
                        For nCol = 0 To .Cols - 1
                            .FixedAlignment(nCol) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                        Next nCol

                        .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter

                    Case "사전"
                        .BackColorFixed = grdDic.BackColorFixed

                        ' Enforce the current number of fixed rows.
                        .Rows = 1
                        .FixedRows = 1
                        ' Eight columns: the running number plus the seven dictionary fields.
                        .Cols = 8
                        .FixedCols = 1

                        .ColWidth(0) = Dpi.ConvertDpi(50)

                        Dim nCol As Integer
                        For nCol = 0 To .Cols - 1
                            .FixedAlignment(nCol) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                        Next nCol

                        .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter

                    Case Else
                        Exit Sub
                End Select

            End With

            Dim nPoint As Integer
            Dim nRowLavel As Integer
            ' Header text, width and alignment of each result column are copied from the
            ' same-named grdDic column, for both tables; column 0 stays the running number.
            For nPoint = 0 To sFieldNames.Length - 1
                Dim strField As String = sFieldNames(nPoint)    'Field 명칭
                Dim nCol As Integer = Sol.SolGrid.gfGridCol(grdDic, strField)   '*sRowData에서의 Col 번호
                nRowLavel = nPoint + 1

                .grdResult.TextMatrix(0, nRowLavel) = strField
                .grdResult.ColWidth(nRowLavel) = grdDic.ColWidth(nCol)                  '너비
                .grdResult.ColAlignment(nRowLavel) = grdDic.ColAlignment(nCol)          '위치
            Next
        End With
    End Sub

    ''' <summary>
    ''' Selects the grid rows for a key produced by the search. 분류 takes a class key, 목록 a list key,
    ''' and 사전 a "code|color" string. Each branch stops silently when the index seek finds nothing.
    ''' </summary>
    Public Sub pgsFind_Locate( _
    ByVal sTableName As String, _
    ByVal sKey As String)

        Select Case sTableName
            Case "분류"
                'Index로 Seek함
                With _ClassRS
                    .Index = "키"
                    .Seek("=", sKey)
                    If .NoMatch Then Exit Sub
                    psFind_Locate_Class(CInt(sKey))
                End With

            Case "목록"
                With _ListRS
                    'Index로 Seek함
                    .Index = "키"
                    ' The list index is seeked with an Integer key, while the class seek above
                    ' passes the string as given.
                    .Seek("=", CInt(sKey))
                    If .NoMatch Then Exit Sub

                    Dim nClassCode As Integer   '분류코드
                    nClassCode = .Fields("분류키").Value

                    ' The class row is selected before the list row for the record's 분류키.
                    psFind_Locate_Class(nClassCode)
                    psFind_Locate_List(CInt(sKey))
                End With

            Case "사전"
                'Index로 Seek함
                With _DicRS
                    ' "X100|3" splits into code "X100" and color "3" for the two-part index seek.
                    Dim strKeys() As String = sKey.Split("|")
                    .Index = "자재코드색상"
                    .Seek("=", strKeys(0), strKeys(1))
                    If .NoMatch Then Exit Sub
                    ' Recursing with the record's 목록키 selects its class and list rows before the
                    ' dictionary row is selected.
                    pgsFind_Locate("목록", CStr(CInt(_DicRS.Fields("목록키").Value)))
                    psFind_Locate_Dic(strKeys(0), CInt(strKeys(1)))
                End With
        End Select

    End Sub

    Private Sub psFind_Locate_Class(ByVal sKey As Integer)
        '분류 찾기
        With grdClass
            Dim nCol_Key As Integer = Sol.SolGrid.gfGridCol(grdClass, "키")
            ' Searches the key column from the first data row; any result below FixedRows means
            ' not found.
            Dim nFindRow As Integer = .FindRow(sKey.ToString, .FixedRows, nCol_Key)
            If nFindRow < .FixedRows Then Exit Sub
            ' An exception while setting Row is swallowed, leaving the selection as it was.
            Try
                .Row = nFindRow
            Catch ex As Exception
            End Try
        End With
    End Sub

    Private Sub psFind_Locate_List(ByVal sKey As Integer)
        'Row 찾기
        With grdList
            Dim nCol_Key As Integer = Sol.SolGrid.gfGridCol(grdList, "키")
            Dim nFindRow As Integer = .FindRow(sKey.ToString, .FixedRows, nCol_Key)
            If nFindRow < .FixedRows Then Exit Sub
            Try
                .Row = nFindRow
            Catch ex As Exception
            End Try
        End With
    End Sub

    Private Sub psFind_Locate_Dic(ByVal sCode As String, ByVal sColor As Integer)
        'Row 찾기
        With grdDic

            Dim nCol_Code As Integer = Sol.SolGrid.gfGridCol(grdDic, "자재코드")
            Dim nCol_Color As Integer = Sol.SolGrid.gfGridCol(grdDic, "색상")

            Dim nPoint As Integer
            ' Linear scan comparing code and numeric color; every matching row is selected in
            ' turn, so the last match ends up current.
            For nPoint = .FixedRows To .Rows - 1
                Dim strCode As String = .TextMatrix(nPoint, nCol_Code)
                Dim nColor As Integer = .TextMatrix(nPoint, nCol_Color)

                If strCode = sCode AndAlso nColor = sColor Then
                    Try
                        .Row = nPoint
                    Catch ex As Exception
                    End Try
                End If
            Next
        End With
    End Sub

    '도구 : 명칭 설정 : 동일 코드 일치
    Private Sub mnuTool_NameSetMe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTool_NameSetMe.Click
        ' After the runner finishes, the dictionary is reloaded so the grid shows the names it
        ' set.
        If Not mnuTool.Enabled OrElse Not _Opened Then Exit Sub

        '데이터
        Dim runner As New Database.NameSetMatchAtSameCode(_DicRS, Me)
        runner.Run()
        runner.Dispose()

        psDicReLoad()   '사전 다시 로드
    End Sub

    '도구 : 명칭 설정 : 공사 비교
    Private Sub mnuTool_NameSetProject_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTool_NameSetProject.Click, mnuTool_NameSetProject_SanByItem.Click
        If Not mnuTool.Enabled OrElse Not _Opened Then Exit Sub

        '파일가저오기
        Dim strDicFile As String = PrinevikGeneral.gfGetOpenFile(PrinevikGeneral.gOpenFileKind.Etc)
        ' An empty path means the file dialog was cancelled.
        If strDicFile.Length = 0 Then Exit Sub

        '체크
        If Not Sol.SolDatabase.gfIsOldSolDB(strDicFile) Then
            MsgBox("selvavex 공사 파일이 아닙니다." + vbNewLine + vbNewLine + strDicFile, MsgBoxStyle.Information, "PrinevikNetApi")
            Exit Sub
        End If

        'Open Project
        Dim DBPJ As Microsoft.Office.Interop.Access.Dao.Database = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(strDicFile)

        '데이터
        Dim runner As New Database.NameSetMatchAtFile(_DicRS, DBPJ, Me)
        ' Both menu items share this handler; the flag passed to Run is true only when the sender
        ' is the SanByItem item.
        runner.Run(CType(sender, ToolStripMenuItem).Name = mnuTool_NameSetProject_SanByItem.Name)
        runner.Dispose()
    End Sub

    Private Sub mnuEdit_NewItem_San_Creator_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_NewItem_San_Creator.Click
        If Not _Opened OrElse Not mnuEdit.Enabled Then Exit Sub
        '목록 없음
        If grdList.Row < grdList.FixedRows Then
            MsgBox("목록이 없습니다.")
            Exit Sub
        End If
        Dim frm As New frmCreateSan
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Me, frm)
    End Sub

    '복사 : 엑셀붙이기
    Private Sub mnuTool_ExcelPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTool_ExcelPaste.Click
        If Not _Opened OrElse Not mnuTool.Enabled Then Exit Sub

        Dim runner As New cExcelSanEntryDicExcelPaste(Me, _DB, _ListRS, _DicRS)
        runner.Paste()
        runner.Dispose()

        ' The list is reloaded after pasting so that new rows appear.
        pfLoadList()

        '사전 Red
        If grdList.FixedRows >= grdList.Rows Then Exit Sub   '목록 없음
        ' When the last list row is already current, the dictionary is reloaded directly;
        ' otherwise the selection moves to the last list row.
        If grdList.Row = grdList.Rows - 1 Then  '마지막 목록이면...
            pfLoadDic() '사전 다시 로드
        Else
            grdList.Row = grdList.Rows - 1
            Exit Sub
        End If
    End Sub

#Region "Clip보드 관련 공통 구문"
    ' #Clip보드 관련 공통 구문

    Private Sub psInitClip()
        ' Resets the kind and file and gives both lists new empty instances, so a new copy never
        ' carries items from an earlier one.
        _Clip.Kind = _KINDENUM.KIND_NONE
        _Clip.File = ""
        If Not _Clip.List Is Nothing Then
            _Clip.List.Clear()
        End If
        _Clip.List = Nothing
        _Clip.List = New List(Of Integer)

        _Clip.DicList = Nothing
        _Clip.DicList = New List(Of CODECOLORSTRU)
    End Sub

    '復사
    Private Sub psCopy(ByRef sGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        With sGrid
            ' Needs at least one selection and at least one data row.
            If (.SelectedRows < 1) OrElse (.Rows = .FixedRows) Then Exit Sub

            psInitClip()

            Dim nCount As Integer = 0
            _Clip.File = _DBName.ToUpper

            Dim strKind As String
            ' The source grid is identified by comparing its Name, which selects list keys or
            ' dictionary code/color pairs.
            If sGrid.Name = grdList.Name Then       '목록
                _Clip.Kind = _KINDENUM.KIND_LIST
                strKind = "목록"
                Dim nColKey As Integer = Sol.SolGrid.gfGridCol(sGrid, "키")
                Dim nPoint As Integer
                Dim nRow As Integer
                For nPoint = 0 To .SelectedRows - 1
                    nRow = .SelectedRow(nPoint)
                    Dim nKey As Integer
                    ' The key cell text is converted implicitly to Integer.
                    nKey = .TextMatrix(nRow, nColKey)
                    _Clip.List.Add(nKey)

                    nCount += 1
                Next nPoint
            ElseIf sGrid.Name = grdDic.Name Then    '사전
                _Clip.Kind = _KINDENUM.KIND_DIC
                strKind = "사전"
                Dim nColCode As Integer = Sol.SolGrid.gfGridCol(sGrid, "자재코드")
                Dim nColColor As Integer = Sol.SolGrid.gfGridCol(sGrid, "색상")

                Dim nPoint As Integer
                Dim nRow As Integer
                For nPoint = 0 To .SelectedRows - 1
                    nRow = .SelectedRow(nPoint)
                    Dim key As CODECOLORSTRU = Nothing
                    key.Code = .TextMatrix(nRow, nColCode)
                    ' Color is stored as Integer, so later comparisons are numeric.
                    key.Color = CInt(.TextMatrix(nRow, nColColor))
                    _Clip.DicList.Add(key)

                    nCount += 1
                Next nPoint
            Else
                ' A grid other than the list or dictionary leaves the clip empty, and the paste
                ' menus and status are not updated.
                _Clip.Kind = _KINDENUM.KIND_NONE
                _Clip.File = ""
                Exit Sub
            End If

            ' Paste menus are recalculated at once so they reflect the new clip contents.
            psMenuPasteCheck()          '붙이기 체크
            PrinevikGeneral.gsStatus(Me, strKind & " 복사 완료! (" & CStr(nCount) & " 개)")
        End With
    End Sub

    '붙이기 Check
    Private Sub psMenuPasteCheck()

        ' Paste is enabled only when the clip kind matches the focused grid and its list is not
        ' empty; every other case falls through to the disabled state below.
        Select Case _Clip.Kind
            Case _KINDENUM.KIND_LIST
                If grdList.Focused AndAlso _Clip.List.Count > 0 Then
                    mnuEdit_Paste.Text = "목록 붙이기"

                    mnuEdit_Paste.Enabled = True        '편집 : 붙이기
                    cmsList_Paste.Enabled = True        '목록 : 붙이기
                    cmsDic_Paste.Enabled = False        '사전 : 붙이기
                    Exit Sub
                End If

            Case _KINDENUM.KIND_DIC
                If grdDic.Focused AndAlso _Clip.DicList.Count > 0 Then
                    mnuEdit_Paste.Text = "사전 붙이기"

                    mnuEdit_Paste.Enabled = True        '편집 : 붙이기
                    cmsList_Paste.Enabled = False       '목록 : 붙이기
                    cmsDic_Paste.Enabled = True         '사전 : 붙이기
                    Exit Sub
                End If

            Case Else
        End Select

        mnuEdit_Paste.Text = "붙이기"
        mnuEdit_Paste.Enabled = False       '편집 : 붙이기
        cmsList_Paste.Enabled = False       '목록 : 붙이기
        cmsDic_Paste.Enabled = False        '사전 : 붙이기

    End Sub

#End Region

End Class
End Namespace
