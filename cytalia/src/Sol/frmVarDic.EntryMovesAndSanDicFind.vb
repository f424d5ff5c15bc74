' Context-menu and menu handlers for the variable-dictionary form that write dictionary entries
' into formula rows, step entries along the calculation dictionary, move through the list grid,
' and search the calculation dictionary into a find form's result grid. Entry changes from paste
' and set-entry go to _FormulaRS first and then to grdFormula, with each changed row then passed
' to psRefreshSanDic_Row. The next and previous steps use _SanDicRS through two indexes: 요소색상 to
' locate an entry, then 목록키화면순서 to walk its group in screen order. A search runs in a fixed order:
' prepare the grid, build the recordset, then fill the rows.
Imports Autodesk.AutoCAD.ApplicationServices
Imports C1.Win
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports cytalia.Common.Windows
Imports cytalia.Draw.AutoCAD
Imports cytalia.Sol.SolDatabase
Imports cytalia.Prinevik.PrinevikGeneral
Imports cytalia.Sol.SolGrid
Imports SolGridEx
Imports SolGridEx.SolGridEx
Imports cytalia.Common.Database
Imports cytalia.Sike
Imports Microsoft.Office.Interop.Access

Namespace Sol
Partial Public Class frmVarDic
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Fills grdFormula rows top to bottom with the strings in pEntryList, in list order, saving
    ''' each one to _FormulaRS before writing the cell.
    ''' </summary>
    Private Sub cmsFormula_EntryPaste_Click(sender As Object, e As EventArgs) Handles cmsFormula_EntryPaste.Click
        If cmsFormula.Enabled = False Then Return
        If pEntryList Is Nothing Then Return

        Dim KeyCol = gfGridCol(grdFormula, "키")
        Dim EntryCol = gfGridCol(grdFormula, "요소")
        Dim PartCol = gfGridCol(grdFormula, "부위")
        Dim NameCol = gfGridCol(grdFormula, "명칭")
        Dim EndEntry = pEntryList.Count - 1
        Dim Entry As String
        Dim EntryIdx As Integer = -1
        Dim Key As Integer

        With grdFormula

            _FormulaRS.Index = "키"
            .Redraw = RedrawSettings.flexRDNone
            ' A row consumes an entry only when its key is found in _FormulaRS, so unmatched rows
            ' are skipped without using up an entry. For example, with two entries and three
            ' matched rows, the third matched row keeps its value.
            For r = .FixedRows To .Rows - 1
                Key = .TextMatrix(r, KeyCol)
                _FormulaRS.Seek("=", Key)
                If _FormulaRS.NoMatch = False Then
                    EntryIdx = EntryIdx + 1
                    ' Exit For only leaves the loop, so redraw is still turned back on below.
                    If EndEntry < EntryIdx Then Exit For

                    Entry = pEntryList(EntryIdx)
                    _FormulaRS.Edit()
                    _FormulaRS.Fields("요소").Value = Entry
                    _FormulaRS.Update(1)

                    .TextMatrix(r, EntryCol) = Entry
                    psRefreshSanDic_Row(r, KeyCol, EntryCol, PartCol, NameCol)
                End If
            Next
            .Redraw = RedrawSettings.flexRDDirect
        End With
    End Sub

    ''' <summary>
    ''' One handler serves both directions; the sender's name decides whether to step to the next or
    ''' the previous entry.
    ''' </summary>
    Private Sub cmsFormula_MoveEntry_Click(sender As Object, e As EventArgs) Handles cmsFormula_PreviousEntry.Click, cmsFormula_NextEntry.Click
        If cmsFormula.Enabled = False Then Return

        If _IsSanDicOpened <> _OPENENUM.OPENED Then
            MessageBox.Show("산출사전을 지정한 후에 작업할 수 있습니다.")
            Return
        End If

        Dim IsNext As Boolean = sender.Name = cmsFormula_NextEntry.Name
        Dim Msg As String = If(IsNext, "다음 요소", "이전 요소")

        Dim EntryCol = gfGridCol(grdFormula, "요소")
        With grdFormula
            Dim i As Integer
            Dim CI As Integer
            Dim SelCount As Integer = .SelectedRows
            Dim PrevEntry As String
            Dim NextEntry As String
            Dim NotFoundIdxList As New List(Of Integer)

            .Redraw = RedrawSettings.flexRDNone
            ' Only the grid cells change here, not _FormulaRS. Rows whose entry has no neighbour
            ' are collected and taken out of the count shown in the status bar.
            For i = 0 To .SelectedRows - 1
                CI = .SelectedRow(i)
                PrevEntry = .TextMatrix(CI, EntryCol)
                NextEntry = GetSanDicPositionEntry(PrevEntry, IsNext)
                If NextEntry.Length = 0 Then
                    NotFoundIdxList.Add(CI)
                    SelCount = SelCount - 1
                    Continue For
                End If

                .TextMatrix(CI, EntryCol) = NextEntry
            Next
            .Redraw = RedrawSettings.flexRDDirect

            ' Nothing is passed when every selected row moved; otherwise the list of rows that did
            ' not move is passed.
            psRefreshSanDic(If(NotFoundIdxList.Count = 0, Nothing, NotFoundIdxList))
            gsStatus(Me, Msg & " " & SelCount & "개 완료!")
        End With
    End Sub

    ''' <summary>
    ''' Returns the entry next to CurrEntry within its own dictionary group, by screen order, or an
    ''' empty string if CurrEntry is absent or is first or last in its group. It leaves _SanDicRS on
    ''' the 목록키화면순서 index at a new position, and that state is shared with the rest of the form.
    ''' </summary>
    Private Function GetSanDicPositionEntry(CurrEntry As String, IsNext As Boolean) As String

        With _SanDicRS
            .Index = "요소색상"
            ' Seeks the first record whose entry is at least CurrEntry with a colour of at least
            ' -1. The check below rejects a match on a later entry, so only an exact entry counts.
            .Seek(">=", CurrEntry, -1)
            If .NoMatch = True Then Return ""
            If ("" & .Fields("요소").Value) <> CurrEntry Then Return ""

            Dim GroupKey As Integer = .Fields("목록키").Value
            Dim ScreenOrder As Integer = .Fields("화면순서").Value

            .Index = "목록키화면순서"
            ' Re-seeks the same record on the group and screen-order index so that MoveNext and
            ' MovePrevious follow screen order inside the group.
            .Seek("=", GroupKey, ScreenOrder)
            If .NoMatch = True Then Return ""

            If IsNext = True Then
                .MoveNext()
            Else
                .MovePrevious()
            End If
            If .EOF OrElse .BOF Then Return ""
            ' A neighbour that belongs to another group counts as not found. This stops the walk
            ' from crossing group boundaries.
            If .Fields("목록키").Value <> GroupKey Then Return ""

            Return "" & .Fields("요소").Value
        End With
    End Function

    Private Sub mnuView_ListMovePrevious_Click(sender As Object, e As EventArgs) Handles mnuView_ListMovePrevious.Click, cmsVar_ListMovePrevious.Click, cmsFormula_ListMovePrevious.Click
        If mnuView.Enabled = False Then Return
        If grdList.Row < 0 Then Return
        ' Returns when the current row is already the first data row or a fixed row.
        If grdList.Row < grdList.FixedRows + 1 Then Return

        ' Pending variable and formula edits go through their before-save routines before the list
        ' row changes.
        psBeforeSave_Var()
        psBeforeSave_Formula()

        grdList.Row -= 1
    End Sub

    Private Sub mnuView_ListMoveNext_Click(sender As Object, e As EventArgs) Handles mnuView_ListMoveNext.Click, cmsVar_ListMoveNext.Click, cmsFormula_ListMoveNext.Click
        If mnuView.Enabled = False Then Return
        If grdList.Row < 0 Then Return
        ' Rows - 2 is the second-to-last row, so this returns when the current row is the last
        ' row.
        If grdList.Row > grdList.Rows - 2 Then Return

        psBeforeSave_Var()
        psBeforeSave_Formula()

        grdList.Row += 1
    End Sub

    Private Sub mnuEdit_FindBySanDic_Click(sender As Object, e As EventArgs) Handles mnuEdit_FindBySanDic.Click
        If _IsSanDicOpened <> _OPENENUM.OPENED Then
            MessageSanDicNotOpen()
            Return
        End If

        ' The find form gets the calculation dictionary database and recordset and is shown
        ' modeless inside AutoCAD, so the form stays usable while it is open.
        Dim FindForm As New frmFind
        FindForm.FindKind = frmFind.FormEnum.VarDicBySanDic

        FindForm._DB = _SanDicDB
        FindForm._DicRS = _SanDicRS

        Autodesk.AutoCAD.ApplicationServices.Application.ShowModelessDialog(Me, FindForm)
    End Sub

    ''' <summary>
    ''' Searches sFindTable across seven fixed fields and fills sFindForm's result grid. The same
    ''' field array sets the header, the SELECT list and the column mapping, so it must stay in one
    ''' order.
    ''' </summary>
    Sub pgsFindSanDic(sFindTable As String, sFindText As String, sWholeWordMatch As Boolean, ByRef sFindForm As frmFind)
        Dim sFieldNames() As String = {"자재코드", "색상", "명칭", "규격", "단위", "요소", "산식"}
        psFindSanDic_Init(sFindTable, sFieldNames, sFindForm)

        Dim sRS As Dao.Recordset = psFindSanDic_GetRecordSet(sFindTable, sFindText, sWholeWordMatch, sFieldNames)

        psFindSanDic_Result(sFindTable, sFieldNames, sRS, sFindForm)
    End Sub

    Private Sub psFindSanDic_Result(sFindTable As String, ByRef sFieldNames() As String,
                                    ByRef sRS As Dao.Recordset,
                                    ByRef sFindForm As frmFind)

        ' An empty result is closed and treated the same as no recordset; both show the not-found
        ' message.
        If sRS IsNot Nothing AndAlso sRS.EOF Then
            sRS.Close()
            sRS = Nothing
        End If
        If IsNothing(sRS) Then
            psFind_NotFindMsg(sFindForm)
            Return
        End If

        Dim ColCount As Integer = sFieldNames.Length - 1
        With sFindForm.grdResult
            .Redraw = RedrawSettings.flexRDNone

            For sCol As Integer = 0 To ColCount
                ' The flexcpData of each header cell holds the field name for that result column.
                .Cell(CellPropertySettings.flexcpData, 0, sCol + 1) = sFieldNames(sCol)
            Next

            Dim RowNo As Integer = 0
            Do Until sRS.EOF
                ' GetRows(1) reads one record as a fields-by-rows array and advances the cursor,
                ' so the loop ends at EOF.
                Dim rows = CType(sRS.GetRows(1), Object(,))
                RowNo += 1
                Dim TextArr(ColCount) As String
                For sCol As Integer = 0 To ColCount
                    ' For the 목록 table the query puts 키 first, so field data starts at array
                    ' column 1. For example, 자재코드 is rows(1,0) there and rows(0,0) otherwise.
                    TextArr(sCol) = $"{rows(sCol + If(sFindTable = "목록", 1, 0), 0)}"
                Next
                .AddItem(RowNo & vbTab & Join(TextArr, vbTab))
                ' RowData holds the first two selected values: the key and 자재코드 for 목록, and 자재코드
                ' and 색상 for other tables.
                .RowData(RowNo) = rows(0, 0) & "|" & rows(1, 0)
            Loop

            .Redraw = RedrawSettings.flexRDDirect
        End With
        sRS.Close()
        sRS = Nothing
    End Sub

    ''' <summary>
    ''' Builds an OR condition with one clause per field. 색상 gets a numeric equality clause only
    ''' when the text is numeric; all other fields get either a whole-value match or a *text* Like
    ''' match.
    ''' </summary>
    Private Function psFindSanDic_GetRecordSet(sFindTable As String, sFindText As String, sWholeWordMatch As Boolean,
                                                    ByRef sFieldNames() As String) As Dao.Recordset
        Dim ConvertedText As String = gfSQLFindTextConvert(sFindText)
        Dim ColCount As Integer = sFieldNames.Length - 1
        Dim sFindSQL As String
        Dim ReturnRS As Dao.Recordset
        Dim TextList As New List(Of String)
        Dim SQLArr() As String
        Dim Criteria As String
        Dim FieldText As String

        If sWholeWordMatch = True Then
            For sCol As Integer = 0 To ColCount
                If sFieldNames(sCol) = "색상" Then
                    If IsNumeric(ConvertedText) = True Then
                        TextList.Add(" " & sFieldNames(sCol) & "=" & ConvertedText & " ")
                    End If
                Else
                    TextList.Add(" " & sFieldNames(sCol) & "='" & ConvertedText & "' ")
                End If
            Next
        Else
            ' A substring search with empty text returns Nothing, which the result step reports as
            ' not found. A whole-word search with empty text still runs, comparing each field to
            ' an empty string.
            If ConvertedText.Length = 0 Then
                Return Nothing
            End If

            For sCol As Integer = 0 To ColCount
                If sFieldNames(sCol) = "색상" Then
                    If IsNumeric(ConvertedText) = True Then
                        TextList.Add(" " & sFieldNames(sCol) & "=" & ConvertedText & " ")
                    End If
                Else
                    TextList.Add(" " & sFieldNames(sCol) & " Like '*" & ConvertedText & "*' ")
                End If
            Next
        End If

        ReDim SQLArr(TextList.Count - 1)
        TextList.CopyTo(SQLArr)
        ' For example, the text "12" in substring mode gives 자재코드 Like '*12*' or … or 색상=12 …,
        ' ordered by 화면순서.
        Criteria = Join(SQLArr, " or ")
        FieldText = Join(sFieldNames, ",")

        ' Only the 목록 query adds 키 as the first column. The index shift in psFindSanDic_Result
        ' depends on this.
        If sFindTable = "목록" Then
            sFindSQL = "Select 키," & FieldText & " From " & sFindTable & " Where " & Criteria & " Order By 화면순서"
            ReturnRS = _SanDicDB.OpenRecordset(sFindSQL)
        Else
            sFindSQL = "Select " & FieldText & " From " & sFindTable & " Where " & Criteria & " Order By 화면순서"
            ReturnRS = _SanDicDB.OpenRecordset(sFindSQL)
        End If

        Return ReturnRS
    End Function

    ''' <summary>
    ''' Resets the result grid to one header row and eight columns: a fixed row-number column plus
    ''' one column per search field.
    ''' </summary>
    Private Sub psFindSanDic_Init(sFindTable As String, ByRef sFieldNames() As String, ByRef sFindForm As frmFind)
        With sFindForm.grdResult
            .Rows = .FixedRows
            .BackColorFixed = Color.Wheat
            .Rows = 1 : .FixedRows = 1
            .Cols = 8 : .FixedCols = 1
            .ColWidth(0) = Dpi.ConvertDpi(50)

            For sCol As Integer = 0 To .Cols - 1
                .FixedAlignment(sCol) = AlignmentSettings.flexAlignCenterCenter
            Next

            .ColAlignment(0) = AlignmentSettings.flexAlignCenterCenter

            ' The array is indexed by grid column number, so entry 0 belongs to the row-number
            ' column and is not used in the loop.
            Dim ColAlign() As AlignmentSettings = {AlignmentSettings.flexAlignCenterCenter, AlignmentSettings.flexAlignLeftCenter,
                                                   AlignmentSettings.flexAlignCenterCenter, AlignmentSettings.flexAlignLeftCenter,
                                                   AlignmentSettings.flexAlignLeftCenter, AlignmentSettings.flexAlignLeftCenter,
                                                   AlignmentSettings.flexAlignLeftCenter, AlignmentSettings.flexAlignLeftCenter}

            For sCol As Integer = 0 To sFieldNames.Length - 1
                Dim sFieldName As String = sFieldNames(sCol)
                Dim ColNo As Integer = sCol + 1
                .TextMatrix(0, ColNo) = sFieldName
                .ColAlignment(ColNo) = ColAlign(ColNo)

                ' Column widths are stored as an MColWidth property on the 사전 table's fields for
                ' every search table. The property is created with 66 the first time, which writes
                ' it into the database.
                If gfIsThere(_SanDicDB.TableDefs("사전").Fields(sFieldName).Properties, "MColWidth") = False Then
                    _SanDicDB.TableDefs("사전").Fields(sFieldName).Properties.Append(_SanDicDB.TableDefs("사전").Fields(sFieldName).CreateProperty("MColWidth", Dao.DataTypeEnum.dbInteger, 66))
                End If
                .ColWidth(ColNo) = Dpi.ConvertDpi(_SanDicDB.TableDefs("사전").Fields(sFieldName).Properties("MColWidth").Value)
            Next

        End With
    End Sub

    ''' <summary>
    ''' Sets the current grdFormula row's entry in _FormulaRS and in the grid, then refreshes that
    ''' row. It does nothing when the cursor is on a fixed row or the row's key has no record.
    ''' </summary>
    Public Sub pgsSetEntry(Entry As String)
        With grdFormula
            If .Row < .FixedRows Then Return

            Dim KeyCol = gfGridCol(grdFormula, "키")
            Dim EntryCol = gfGridCol(grdFormula, "요소")
            Dim PartCol = gfGridCol(grdFormula, "부위")
            Dim NameCol = gfGridCol(grdFormula, "명칭")

            _FormulaRS.Index = "키"
            Dim CurRow As Integer = .Row
            Dim Key As Integer = .TextMatrix(CurRow, KeyCol)
            _FormulaRS.Seek("=", Key)
            If _FormulaRS.NoMatch = False Then
                _FormulaRS.Edit()
                _FormulaRS.Fields("요소").Value = Entry
                _FormulaRS.Update(1)

                .Redraw = RedrawSettings.flexRDNone
                .TextMatrix(CurRow, EntryCol) = Entry
                psRefreshSanDic_Row(CurRow, KeyCol, EntryCol, PartCol, NameCol)
                .Redraw = RedrawSettings.flexRDDirect
            End If
        End With
    End Sub

    Public Sub pgsDelete(sTableName As String, sKey As Integer)
    End Sub

    ''' <summary>
    ''' After a confirmation prompt, runs a whole-dictionary import and then reloads both the
    ''' variable grid and the formula grid so they show the result.
    ''' </summary>
    Private Sub mnuTool_GetVarBySanDicSanSik_Click(sender As Object, e As EventArgs) Handles mnuTool_GetVarBySanDicSanSik.Click
        If mnuTool.Enabled = False Then Return

        Dim Title As String = "산출사전 산식을 변수로 가져오기"
        If _IsSanDicOpened <> _OPENENUM.OPENED Then
            MessageSanDicNotOpen()
            Return
        End If

        If MessageBox.Show("변수사전 전체 작업입니다." & vbCrLf & vbCrLf & "실행하시겠습니까?", Title, MessageBoxButtons.OKCancel) = DialogResult.OK Then
            gsStatus(Me, "산식을 변수로 가져오기...")
            psGetVarBySanDicSanSik()
            pfLoadVar()
            pfLoadFormula()
            gsStatus(Me, "완료!")
        End If
    End Sub

    ''' <summary>
    ''' Needs both the calculation dictionary and the shared-variable dictionary to be open. After
    ''' confirmation, it runs the rename over every list record and reloads the grids.
    ''' </summary>
    Private Sub mnuTool_ChangeSharedListName_Click(sender As Object, e As EventArgs) Handles mnuTool_ChangeSharedListName.Click
        If mnuTool.Enabled = False Then Return

        Dim Title As String = "공용변수 목록 바꾸기"
        If _IsSanDicOpened <> _OPENENUM.OPENED Then
            MessageSanDicNotOpen()
            Return
        End If

        If _IsSharedVarOpened <> _OPENENUM.OPENED Then
            MessageBox.Show("공용변수사전이 없습니다.", Title)
            Return
        End If

        If MessageBox.Show("변수사전 전체 작업입니다." & vbCrLf & vbCrLf & "실행하시겠습니까?", Title, MessageBoxButtons.OKCancel) = DialogResult.OK Then
            gsStatus(Me, "공용변수 목록 바꾸기...")
            psChangeSharedListName()
            pfLoadVar()
            pfLoadFormula()
            gsStatus(Me, "완료!")
        End If
    End Sub

    ''' <summary>
    ''' Passes the 키 of every _ListRS record, from first to last, to the per-variable routine. On an
    ''' empty recordset, MoveFirst is skipped and the loop ends at once.
    ''' </summary>
    Private Sub psChangeSharedListName()
        With _ListRS
            If MDB.HasRecord(_ListRS) Then .MoveFirst()
            Do Until .EOF
                psChangeSharedListName_PerVar(CInt(.Fields("키").Value))
                .MoveNext()
            Loop
        End With
    End Sub

End Class
End Namespace
