' Menu handlers of the frmVarDic form that expand, delete and attach material items in the formula
' (산식) table, plus the enable and caption logic of the QA menu. The expand and delete handlers
' take every 키 from 목록, open that list's 산식 rows in 화면순서 order, renumber 화면순서 from 1 as they walk,
' and write through the form-level _FormulaRS recordset. Both classify an element by looking it up
' in _SanDicRS on its 요소색상 index and testing whether its 속성 is "4". The three formula handlers
' first require _IsSanDicOpened to be OPENED and reload the grid with pfLoadFormula when they
' change data.
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Sol
Partial Public Class frmVarDic
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Expands every formula whose element is an attribute-4 dictionary entry into one new row per
    ''' item returned by SanSum.GetSanItemSum, blanking the original row's formula and keeping it in
    ''' place. The new rows take the next 화면순서 numbers, so they sit directly below their source row;
    ''' e.g. rows A (no element), B (two items), C get orders A=1, B=2, new rows 3 and 4, C=5.
    ''' </summary>
    Private Sub mnuTool_FormulaWriteSanSum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTool_FormulaWriteSanSum.Click
        Dim Ans As Integer

        If _IsSanDicOpened <> _OPENENUM.OPENED Then
            MessageSanDicNotOpen()
            Exit Sub
        End If

        Ans = MessageBox.Show("산식 산목 풀기(전체)를 실행하겠습니까?", "산식 산목 풀기(전체)", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
        If Ans = vbCancel Then
            Exit Sub
        End If

        ' If the stored path points to no existing file the user is asked to pick one; an empty
        ' result ends the handler.
        Dim MainSubFile As String = cytalia.Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_FILE_MAINSUB")
        If IO.File.Exists(MainSubFile) = False Then
            MainSubFile = Prinevik.PrinevikGeneral.gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.MainSub)
        End If
        If MainSubFile.Length = 0 Then Exit Sub

        Dim dbMainSub As Microsoft.Office.Interop.Access.Dao.Database = Nothing
        Dim SanDicRS As Microsoft.Office.Interop.Access.Dao.Recordset = Nothing
        Dim SanSumRS As Microsoft.Office.Interop.Access.Dao.Recordset = Nothing
        ' The three handles are opened in order; if any step throws, the catch closes whichever
        ' were already opened before reporting the error.
        Try
            dbMainSub = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(MainSubFile)
            SanDicRS = dbMainSub.OpenRecordset("사전")
            SanSumRS = dbMainSub.OpenRecordset("산목")
        Catch ex As Exception
            If SanSumRS IsNot Nothing Then
                SanSumRS.Close()
                SanSumRS = Nothing
            End If
            If SanDicRS IsNot Nothing Then
                SanDicRS.Close()
                SanDicRS = Nothing
            End If
            If dbMainSub IsNot Nothing Then
                dbMainSub.Close()
                dbMainSub = Nothing
            End If
            MessageBox.Show(ex.Message, "산신 산목 풀기(전체) 오류!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try

        Dim SelectString As String

        SelectString = "Select 키 From 목록"
        Dim dbRslt As Microsoft.Office.Interop.Access.Dao.Recordset
        dbRslt = _DB.OpenRecordset(SelectString)
        If cytalia.Common.Database.MDB.NoRecord(dbRslt) = True Then
            MessageBox.Show("작업할 내용이 없습니다.", "산신 산목 풀기(전체)", MessageBoxButtons.OK, MessageBoxIcon.Information)
            dbRslt.Close() : dbRslt = Nothing
            SanSumRS.Close() : SanSumRS = Nothing
            SanDicRS.Close() : SanDicRS = Nothing
            dbMainSub.Close() : dbMainSub = Nothing
            Exit Sub
        End If
        ' Moving to the last record makes DAO count every row, so RecordCount and the GetRows call
        ' below cover all lists rather than only those visited so far.
        Try
            dbRslt.MoveLast()
            dbRslt.MoveFirst()
        Catch ex As Exception

        End Try
        Dim FormulaCnt As Integer = dbRslt.RecordCount
        ' GetRows returns a fields-by-rows array, so ListKeys(0, i) is the 키 of the i-th list.
        Dim ListKeys(,) As Object = dbRslt.GetRows(FormulaCnt)
        dbRslt.Close() : dbRslt = Nothing

        ' SanSum reads from the 산목 and 사전 recordsets of the main-sub database, which stay open
        ' until the loop ends and are closed after Dispose.
        Dim ss As cytalia.Sol.Database.SanSum = New cytalia.Sol.Database.SanSum(SanSumRS, SanDicRS)

        'AsNumeric 0:자동, 1:수동
        If Prinevik.PrinevikGeneral.gfIsThere(_DB.Properties, "FormulaEntryEditOption") = False Then
            ' A missing property is created with value 2, which falls into the Case Else naming
            ' layout below.
            _DB.Properties.Append(_DB.CreateProperty("FormulaEntryEditOption", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbInteger, 2))
        End If
        Dim AsNumeric As Integer
        AsNumeric = _DB.Properties("FormulaEntryEditOption").Value

        Prinevik.PrinevikGeneral.gsProgress(Me, 0)
        Dim i, LastPercent, itemCount As Integer
        itemCount = 0 : LastPercent = -1
        For i = 0 To FormulaCnt - 1
            ' Percent of lists done, reported only when it changes; with 3 lists the steps are 33,
            ' 67 and 100.
            Dim pct As Integer = CInt(((i + 1) / FormulaCnt) * 100)
            If LastPercent <> pct Then
                Prinevik.PrinevikGeneral.gsProgress(Me, pct)
            End If
            LastPercent = pct

            Dim OrderCnt As Integer = 0
            Dim iListKey As Integer
            iListKey = ListKeys(0, i)

            ' Rows come back in their current display order, so renumbering keeps that order.
            SelectString = "Select 요소,산식,화면순서 From 산식 Where 목록키=" & iListKey & " Order By 화면순서"
            Dim FormulaRS As Microsoft.Office.Interop.Access.Dao.Recordset
            FormulaRS = _DB.OpenRecordset(SelectString)
            ' A freshly opened DAO recordset reports a nonzero RecordCount whenever it has rows,
            ' so 0 means the list has no formulas.
            If FormulaRS.RecordCount = 0 Then
                FormulaRS.Close() : FormulaRS = Nothing
                Continue For
            End If
            Do While FormulaRS.EOF = False
                Dim ItemEntryCode As String = ""
                Dim ItemEntry As String
                ItemEntry = "" & FormulaRS.Fields("요소").Value
                ' Rows that are not expanded (no element, no attribute-4 code, or no items) still
                ' take the next order number, keeping the sequence gapless.
                If ItemEntry.Length < 1 Then
                    OrderCnt += 1
                    FormulaRS.Edit()
                    FormulaRS.Fields("화면순서").Value = OrderCnt
                    FormulaRS.Update(Microsoft.Office.Interop.Access.Dao.UpdateTypeEnum.dbUpdateRegular, False)
                    FormulaRS.MoveNext()
                    Continue Do
                End If
                '요소로 해당 자재 코드를 가져온다.
                ItemEntryCode = GetSanCodeByEntry(ItemEntry)
                If ItemEntryCode.Length = 0 Then
                    OrderCnt += 1
                    FormulaRS.Edit()
                    FormulaRS.Fields("화면순서").Value = OrderCnt
                    FormulaRS.Update(Microsoft.Office.Interop.Access.Dao.UpdateTypeEnum.dbUpdateRegular, False)
                    FormulaRS.MoveNext()
                    Continue Do
                End If
                Dim sansums As List(Of cytalia.Sol.Database.SanSum.San) = ss.GetSanItemSum(ItemEntryCode)
                If sansums Is Nothing OrElse sansums.Count = 0 Then
                    OrderCnt += 1
                    FormulaRS.Edit()
                    FormulaRS.Fields("화면순서").Value = OrderCnt
                    FormulaRS.Update(Microsoft.Office.Interop.Access.Dao.UpdateTypeEnum.dbUpdateRegular, False)
                    FormulaRS.MoveNext()
                    Continue Do
                End If

                ' itemCount counts expanded source rows, not added rows; it is what the status
                ' message reports.
                itemCount += 1

                '산식 지우면서 순서 다시 부여
                OrderCnt += 1
                FormulaRS.Edit()
                FormulaRS.Fields("화면순서").Value = OrderCnt
                ' The source row keeps its element and position, but its 산식 is emptied; its
                ' quantities move into the rows added below it.
                FormulaRS.Fields("산식").Value = ""
                FormulaRS.Update(Microsoft.Office.Interop.Access.Dao.UpdateTypeEnum.dbUpdateRegular, False)

                For Each sansum In sansums
                    OrderCnt += 1
                    ' New rows are added through the form-level _FormulaRS, not through the
                    ' FormulaRS being walked.
                    _FormulaRS.AddNew()
                    _FormulaRS.Fields("목록키").Value = iListKey
                    ' The formula text is "BASE*" followed by the item quantity, e.g. SanQty 2.5
                    ' gives "BASE*2.5".
                    _FormulaRS.Fields("산식").Value = "BASE*" & "" & sansum.SanQty
                    _FormulaRS.Fields("요소").Value = sansum.Code
                    _FormulaRS.Fields("화면순서").Value = OrderCnt
                    ' FormulaEntryEditOption picks the naming layout: 1 puts the size alone in 명칭,
                    ' 3 puts the name in 부위 and the size in 명칭, and any other value joins them as
                    ' "name / size" in 명칭.
                    Select Case AsNumeric
                        Case 1
                            _FormulaRS.Fields("부위").Value = ""
                            _FormulaRS.Fields("명칭").Value = sansum.Size
                        Case 3
                            _FormulaRS.Fields("부위").Value = sansum.Name
                            _FormulaRS.Fields("명칭").Value = sansum.Size
                        Case Else
                            _FormulaRS.Fields("부위").Value = ""
                            _FormulaRS.Fields("명칭").Value = sansum.Name & " / " & sansum.Size
                    End Select
                    _FormulaRS.Update(Microsoft.Office.Interop.Access.Dao.UpdateTypeEnum.dbUpdateRegular, False)

                Next
                sansums.Clear() : sansums = Nothing
                FormulaRS.MoveNext()
            Loop
            FormulaRS.Close() : FormulaRS = Nothing

        Next i
        Prinevik.PrinevikGeneral.gsProgress(Me, 100)

        ss.Dispose()
        ss = Nothing

        If SanSumRS IsNot Nothing Then
            SanSumRS.Close()
            SanSumRS = Nothing
        End If
        If SanDicRS IsNot Nothing Then
            SanDicRS.Close()
            SanDicRS = Nothing
        End If
        If dbMainSub IsNot Nothing Then
            dbMainSub.Close()
            dbMainSub = Nothing
        End If

        Prinevik.PrinevikGeneral.gsStatus(Me, String.Concat("산식 풀기 완료!(", itemCount.ToString, " 개)"))

        pfLoadFormula()
    End Sub

    Private Function GetSanCodeByEntry(ByVal Entry As String) As String
        '해당 요소로 자재를 찾을 경우, 자재코드 반환
        '다른 요소이거나, 속성이 4번째가 아니면 공란 반환
        _SanDicRS.Index = "요소색상"
        ' Seek ">=" on the composite 요소색상 index lands on the first key at or after (Entry, -1),
        ' which may belong to a later element, so the 요소 comparison is what confirms an exact
        ' match.
        _SanDicRS.Seek(">=", Entry, -1)
        If _SanDicRS.NoMatch Then
            GetSanCodeByEntry = ""
            Exit Function
        End If
        If _SanDicRS.Fields("요소").Value <> Entry Then
            GetSanCodeByEntry = ""
            Exit Function
        End If
        If _SanDicRS.Fields("속성").Value <> CStr("4"c) Then
            GetSanCodeByEntry = ""
            Exit Function
        End If
        ' The "" prefix turns a Null 자재코드 into an empty string.
        GetSanCodeByEntry = "" & _SanDicRS.Fields("자재코드").Value
    End Function

    ''' <summary>
    ''' Uses the same lookup as GetSanCodeByEntry but gives True only when the element exists in the
    ''' dictionary with a 속성 other than "4"; unknown elements and attribute-4 entries both give
    ''' False. The delete handler removes exactly the rows for which this is True.
    ''' </summary>
    Private Function IsItemOrListCodeByEntry(ByVal Entry As String) As String
        _SanDicRS.Index = "요소색상"
        _SanDicRS.Seek(">=", Entry, -1)
        If _SanDicRS.NoMatch Then
            IsItemOrListCodeByEntry = False
            Exit Function
        End If
        '요소가 다른 것과 같지 않으면
        If _SanDicRS.Fields("요소").Value <> Entry Then
            IsItemOrListCodeByEntry = False
            Exit Function
        End If
        '속성이 자재나 목록이 아니면
        If _SanDicRS.Fields("속성").Value <> CStr("4"c) Then
            IsItemOrListCodeByEntry = True
            Exit Function
        End If
        IsItemOrListCodeByEntry = False
    End Function

    ''' <summary>
    ''' Deletes, per list, every formula row that IsItemOrListCodeByEntry marks True and renumbers
    ''' the survivors 1, 2, 3 in their old order; e.g. A (no element), B (True), C (False) become
    ''' A=1 and C=2, with B removed.
    ''' </summary>
    Private Sub mnuTool_FormulaDeleteSanSum_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTool_FormulaDeleteSanSum.Click
        Dim Ans As Integer

        If _IsSanDicOpened <> _OPENENUM.OPENED Then
            MessageSanDicNotOpen()
            Exit Sub
        End If

        Ans = MessageBox.Show("산식 자재 전체를 삭제하겠습니까?", "산식 자재 삭제(전체)", MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
        If Ans = vbCancel Then
            Exit Sub
        End If

        Dim SelectString As String

        SelectString = "Select 키 From 목록"
        Dim dbRslt As Microsoft.Office.Interop.Access.Dao.Recordset
        dbRslt = _DB.OpenRecordset(SelectString)
        If cytalia.Common.Database.MDB.NoRecord(dbRslt) = True Then
            MessageBox.Show("삭제할 내용이 없습니다.", "산식 자재 삭제(전체)", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Try
            dbRslt.MoveLast()
            dbRslt.MoveFirst()
        Catch ex As Exception

        End Try
        Dim FormulaCnt As Integer = dbRslt.RecordCount
        Dim ListKeys(,) As Object = dbRslt.GetRows(FormulaCnt)
        dbRslt.Close() : dbRslt = Nothing

        Prinevik.PrinevikGeneral.gsProgress(Me, 0)
        Dim i, LastPercent, itemCount As Integer
        itemCount = 0 : LastPercent = -1
        For i = 0 To FormulaCnt - 1
            Dim pct As Integer = CInt(((i + 1) / FormulaCnt) * 100)
            If LastPercent <> pct Then
                Prinevik.PrinevikGeneral.gsProgress(Me, pct)
            End If
            LastPercent = pct


            Dim OrderCnt As Integer = 0
            Dim iListKey As Integer
            iListKey = ListKeys(0, i)

            SelectString = "Select 키,요소,화면순서 From 산식 Where 목록키=" & iListKey & " Order By 화면순서"
            Dim FormulaRS As Microsoft.Office.Interop.Access.Dao.Recordset
            FormulaRS = _DB.OpenRecordset(SelectString)
            If FormulaRS.RecordCount = 0 Then
                FormulaRS.Close() : FormulaRS = Nothing
                Continue For
            End If
            ' Keys are gathered first and deleted only after FormulaRS is closed, so the walk
            ' never meets a deleted record.
            Dim ItemList As List(Of Integer) = New List(Of Integer)
            Do While FormulaRS.EOF = False
                Dim ItemEntry As String
                ItemEntry = "" & FormulaRS.Fields("요소").Value
                If ItemEntry.Length < 1 Then
                    OrderCnt += 1
                    FormulaRS.Edit()
                    FormulaRS.Fields("화면순서").Value = OrderCnt
                    FormulaRS.Update(Microsoft.Office.Interop.Access.Dao.UpdateTypeEnum.dbUpdateRegular, False)
                    FormulaRS.MoveNext()
                    Continue Do
                End If
                If IsItemOrListCodeByEntry(ItemEntry) = False Then
                    OrderCnt += 1
                    FormulaRS.Edit()
                    FormulaRS.Fields("화면순서").Value = OrderCnt
                    FormulaRS.Update(Microsoft.Office.Interop.Access.Dao.UpdateTypeEnum.dbUpdateRegular, False)
                    FormulaRS.MoveNext()
                    Continue Do
                End If

                ItemList.Add(FormulaRS.Fields("키").Value)
                FormulaRS.MoveNext()
            Loop
            FormulaRS.Close() : FormulaRS = Nothing

            '실제 지우기
            _FormulaRS.Index = "키"
            ' Each collected key is found by Seek on the 키 index; a key that is no longer present
            ' is skipped.
            For Each ItemKey In ItemList
                _FormulaRS.Seek("=", ItemKey)
                If _FormulaRS.NoMatch = False Then
                    _FormulaRS.Delete()
                End If
            Next
            ' The total counts collected keys and is what the status message reports.
            itemCount += ItemList.Count
            ItemList.Clear()
            ItemList = Nothing
        Next i
        Prinevik.PrinevikGeneral.gsProgress(Me, 100)


        Prinevik.PrinevikGeneral.gsStatus(Me, String.Concat("산식 자제 삭제 완료!(", itemCount.ToString, " 개)"))

        pfLoadFormula()
    End Sub

    ''' <summary>
    ''' Gathers, for every row of grdFormula (not only the selected ones), the parent key from
    ''' column 2, the material code of the element in column 3, and whether the row is selected.
    ''' These form three lists of equal length indexed by row, which AddPumCode.Run receives
    ''' together with the list key and the drawing file. Unlike GetSanCodeByEntry, this lookup takes
    ''' the 자재코드 of a matching element whatever its 속성.
    ''' </summary>
    Private Sub mnuTool_FormulaAddPumCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTool_FormulaAddPumCode.Click, cmsFormula_AddPumCode.Click
        Dim AutoCadFile As String
        Dim iSelect As Integer

        If _IsSanDicOpened <> _OPENENUM.OPENED Then
            MessageSanDicNotOpen()
            Exit Sub
        End If

        If grdFormula.SelectedRows < 1 Then
            MessageBox.Show("선택된 산식이 없습니다.")
            Exit Sub
        End If

        AutoCadFile = cytalia.Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_FILE_WORK")
        ' Only an empty path triggers the file prompt; unlike the main-sub file, a stored path is
        ' not checked for existence here.
        If AutoCadFile.Length = 0 Then
            AutoCadFile = Prinevik.PrinevikGeneral.gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.Work)
            If AutoCadFile.Length = 0 Then Exit Sub

        End If

        ' Column 1 of the current grdList row holds the list key passed to Run.
        iSelect = grdList.TextMatrix(grdList.Row, 1)

        Dim ParentKeys As List(Of Integer) = New List(Of Integer)
        Dim ItemCodes As List(Of String) = New List(Of String)
        Dim Dels As List(Of Boolean) = New List(Of Boolean)
        With grdFormula
            _SanDicRS.Index = "요소색상"
            For i As Integer = .FixedRows To .Rows - 1
                ParentKeys.Add(.TextMatrix(i, 2))
                Dim sEntry As String = .TextMatrix(i, 3)
                _SanDicRS.Seek(">=", sEntry, -1)
                Dim sCode As String
                If _SanDicRS.NoMatch Then
                    sCode = String.Empty
                Else
                    If _SanDicRS.Fields("요소").Value <> sEntry Then
                        sCode = String.Empty
                    Else
                        sCode = "" & _SanDicRS.Fields("자재코드").Value

                    End If
                End If
                ItemCodes.Add(sCode)
                Dels.Add(.IsSelected(i))
            Next i
        End With

        Dim classF As cytalia.Sol.Database.AddPumCode = New cytalia.Sol.Database.AddPumCode()
        ' The grid reloads only when Run reports success.
        If classF.Run(iSelect, ParentKeys, ItemCodes, Dels, _FormulaRS, AutoCadFile, _FormulaEntry_EditOption) = True Then
            pfLoadFormula()
        End If
    End Sub

    Private Sub MessageSanDicNotOpen()
        MessageBox.Show(_MessageSanDicNotOpen)
    End Sub

    Private Const _MessageSanDicNotOpen As String = "산출사전 지정되지 않았습니다"

    ''' <summary>
    ''' Enables the seven QA items only when a list row is selected, and appends that list's 명칭 in
    ''' quotes to each caption so the caption names the list the command acts on.
    ''' </summary>
    Private Sub mnuQA_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQA.DropDownOpening
        Dim CurKindName As String = GetCurrentListName()
        Dim IsEnabled As Boolean = CurKindName.Length <> 0

        mnuQA_121.Enabled = IsEnabled
        mnuQA_122.Enabled = IsEnabled
        mnuQA_4.Enabled = IsEnabled
        mnuQA_5.Enabled = IsEnabled
        mnuQA_6.Enabled = IsEnabled
        mnuQA_7.Enabled = IsEnabled
        mnuQA_51.Enabled = IsEnabled

        If IsEnabled Then
            mnuQA_121.Text = "121 폴리선에 문 그리기: '" & CurKindName & "'"
            mnuQA_122.Text = "121 폴리선에 창 그리기: '" & CurKindName & "'"
            mnuQA_4.Text = "4   기둥 문자 쓰기: '" & CurKindName & "'"
            mnuQA_5.Text = "5   보 문자 쓰기: '" & CurKindName & "'"
            mnuQA_6.Text = "6   슬래브 문자 쓰기: '" & CurKindName & "'"
            mnuQA_7.Text = "7   옹벽 문자 쓰기: '" & CurKindName & "'"
            mnuQA_51.Text = "51  객체별 문자 쓰기: '" & CurKindName & "'"
        Else
            mnuQA_121.Text = "121 폴리선에 문 그리기"
            mnuQA_122.Text = "121 폴리선에 창 그리기"
            mnuQA_4.Text = "4   기둥 문자 쓰기"
            mnuQA_5.Text = "5   보 문자 쓰기"
            mnuQA_6.Text = "6   슬래브 문자 쓰기"
            mnuQA_7.Text = "7   옹벽 문자 쓰기"
            mnuQA_51.Text = "51  객체별 문자 쓰기"
        End If
    End Sub

    ''' <summary>
    ''' Reads the 명칭 column, located by its header name, from the first selected grdList row; no
    ''' selection gives "", which disables the QA items.
    ''' </summary>
    Private Function GetCurrentListName() As String
        If grdList.SelectedRows = 0 Then
            Return ""
        End If
        Dim iName As Integer
        iName = SolGrid.gfGridCol(grdList, "명칭")
        Dim iRow As Integer
        iRow = grdList.SelectedRow(0)
        Return grdList.TextMatrix(iRow, iName)
    End Function

End Class
End Namespace
