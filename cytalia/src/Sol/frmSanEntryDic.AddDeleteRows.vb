' Handles the add and delete commands of a three-level editor: classes (분류), lists (목록) under a
' class, and dictionary entries (사전) under a list, each shown in its own FlexGrid and backed by a
' DAO recordset. Each add method first writes the record through its recordset and only then
' inserts the matching grid row, so a failed database write leaves the grid untouched. Deletes
' cascade down the hierarchy by SQL, remove the grid rows, and reload the lower grids. A child can
' only be added when a row is selected in its parent grid.
Imports C1.Win.C1FlexGrid.Classic
Imports DAO = Microsoft.Office.Interop.Access.Dao

Namespace Sol
Partial Public Class frmSanEntryDic
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One handler serves the Edit menu item and three context-menu items. The menu item carries
    ''' the target grid's name in its Tag, while each context item always targets its own grid.
    ''' After any delete, psSortSeq runs on that same grid.
    ''' </summary>
    Private Sub mnuEdit_Del_Click(sender As Object, e As EventArgs) Handles mnuEdit_Del.Click, cmsList_Del.Click, cmsDic_Del.Click, cmsClass_Del.Click
        ' Nothing happens while the Edit menu is disabled or before _Opened is set.
        If mnuEdit.Enabled AndAlso _Opened Then
            Select Case sender.Name
                Case mnuEdit_Del.Name
                    Select Case mnuEdit_Del.Tag
                        Case grdClass.Name
                            psDeleteClass()
                            psSortSeq(grdClass)
                        Case grdList.Name
                            psDeleteList()
                            psSortSeq(grdList)
                        Case grdDic.Name
                            psDeleteDic()
                            psSortSeq(grdDic)
                    End Select
                Case cmsClass_Del.Name
                    psDeleteClass()
                    psSortSeq(grdClass)
                Case cmsList_Del.Name
                    psDeleteList()
                    psSortSeq(grdList)
                Case cmsDic_Del.Name
                    psDeleteDic()
                    psSortSeq(grdDic)
            End Select
        End If
    End Sub

    Private Sub psAddClass()
        With grdClass
            _ClassRS.Index = "명칭"
            Dim nKey As Integer
            Dim sName As String
            Dim sNo As String = ""
            Dim nNo As Integer = 0
            ' Finds the first free name by seeking the 명칭 index. If "새분류" and "새분류1" already
            ' exist, the loop tries "새분류", then "새분류1", then stops at "새분류2".
            Do
                sName = "새분류" & sNo
                _ClassRS.Seek("=", sName)
                If _ClassRS.NoMatch Then Exit Do
                nNo += 1
                sNo = nNo.ToString
            Loop
            Dim nRow As Integer
            Try
                _ClassRS.AddNew()
                ' The key is read after AddNew and before Update, so the grid row can show the key
                ' of the record being added.
                nKey = _ClassRS.Fields("키").Value
                _ClassRS.Fields("명칭").Value = sName
                _ClassRS.Fields("화면순서").Value = 0
                _ClassRS.Update()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "분류 추가 오류!")
                Exit Sub
            End Try
            ' gGridListing is raised only while rows are inserted and the selection moves, and
            ' lowered afterwards.
            SolGlobal.gGridListing = True
            ' The new row goes just below the current row, or becomes the first data row when no
            ' data row is selected.
            nRow = If(.Row < .FixedRows, .FixedRows, .Row + 1)
            .AddItem(nKey & vbTab & sName & vbTab & "0", nRow)
            .Row = nRow
            ' The new row has 화면순서 0 and sits out of sequence, so the grid is marked as unsorted.
            _IsSorted_Class = False
            SolGlobal.gGridListing = False
        End With
    End Sub

    Private Sub psAddList()
        Dim nClassKey As Integer
        With grdClass
            ' A list needs a parent class, so a class row must be selected.
            If .Row < .FixedRows Then
                MsgBox("분류가 없습니다.")
                Exit Sub
            End If
            Dim nKeyCol As Integer
            nKeyCol = SolGrid.gfGridCol(grdClass, "키")
            ' The class key is taken from the grid's 키 column and stored in the new list record's
            ' 분류키.
            nClassKey = CInt(.TextMatrix(.Row, nKeyCol))
        End With
        With grdList
            _ListRS.Index = "명칭"
            Dim nKey As Integer
            Dim sName As String
            Dim sNo As String = ""
            Dim nNo As Integer = 0
            Do
                sName = "새 목록" & sNo
                _ListRS.Seek("=", sName)
                If _ListRS.NoMatch Then Exit Do
                nNo += 1
                ' Unlike class names, a space comes before the number: "새 목록", then "새 목록 1", then
                ' "새 목록 2".
                sNo = " " & nNo.ToString
            Loop
            Dim nRow As Integer
            Try
                _ListRS.AddNew()
                _ListRS.Fields("분류키").Value = nClassKey
                nKey = _ListRS.Fields("키").Value
                _ListRS.Fields("명칭").Value = sName
                _ListRS.Fields("화면순서").Value = 0
                _ListRS.Update()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "목록 추가 오류!")
                Exit Sub
            End Try
            SolGlobal.gGridListing = True
            nRow = If(.Row < .FixedRows, .FixedRows, .Row + 1)
            ' The grid columns are class key, key, name and order, which is why other methods read
            ' the list key from column 1.
            .AddItem(nClassKey & vbTab & nKey & vbTab & sName & vbTab & "0", nRow)
            .Row = nRow
            _IsSorted_List = False
            SolGlobal.gGridListing = False
        End With
    End Sub

    Private Sub psAddDic(sProp As Char)
        Dim nListKey As Integer
        With grdList
            If .Row < .FixedRows Then
                MsgBox("목록이 없습니다.")
                Exit Sub
            End If
            ' Column 1 of grdList holds the list key, as laid out by psAddList.
            nListKey = CInt(.TextMatrix(.Row, 1))
        End With
        With grdDic
            Dim sCode As String = ""
            Dim sName, sSpec, sUnit, sElem As String
            Dim nColor As Integer
            Dim sFormula As String
            Dim nOrder, nRow, nPicRow As Integer
            ' The property character picks the code rule: '3', '4' and '5' use gAddRuleKeys
            ' entries 2, 3 and 4. Any other character leaves the code empty.
            Select Case sProp
                Case "3"c
                    sCode = pfGetNewItemCode(SolGlobal.gAddRuleKeys(2).Head, SolGlobal.gAddRuleKeys(2).FullLength)
                Case "4"c
                    sCode = pfGetNewItemCode(SolGlobal.gAddRuleKeys(3).Head, SolGlobal.gAddRuleKeys(3).FullLength)
                Case "5"c
                    sCode = pfGetNewItemCode(SolGlobal.gAddRuleKeys(4).Head, SolGlobal.gAddRuleKeys(4).FullLength)
            End Select
            sName = ""
            sSpec = ""
            sUnit = ""
            sElem = ""
            nColor = 0
            sFormula = ""
            nOrder = 0
            Try
                _DicRS.Index = "자재코드"
                _DicRS.Seek("=", sCode)
                ' When an entry with the same material code already exists, its name, spec and
                ' unit are copied into the new entry. Concatenating with "" turns a null field
                ' into an empty string.
                If Not _DicRS.NoMatch Then
                    sName = "" & _DicRS.Fields("명칭").Value
                    sSpec = "" & _DicRS.Fields("규격").Value
                    sUnit = "" & _DicRS.Fields("단위").Value
                End If
                _DicRS.AddNew()
                _DicRS.Fields("목록키").Value = nListKey
                _DicRS.Fields("자재코드").Value = sCode
                _DicRS.Fields("명칭").Value = sName
                _DicRS.Fields("규격").Value = sSpec
                _DicRS.Fields("단위").Value = sUnit
                _DicRS.Fields("요소").Value = sElem
                _DicRS.Fields("색상").Value = nColor
                _DicRS.Fields("산식").Value = sFormula
                _DicRS.Fields("속성").Value = sProp.ToString
                _DicRS.Fields("화면순서").Value = nOrder
                _DicRS.Update()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, "변수 추가 오류!")
                Exit Sub
            End Try
            SolGlobal.gGridListing = True
            nRow = If(.Row < .FixedRows, .FixedRows, .Row + 1)
            ' Column 0 stays empty for the icon. The remaining columns follow the record's field
            ' order, from list key to 화면순서.
            .AddItem(vbTab & nListKey & vbTab & sCode & vbTab & sName & vbTab & sSpec & vbTab & sUnit & vbTab & sElem & vbTab & nColor & vbTab & sFormula & vbTab & sProp.ToString & vbTab & nOrder, nRow)
            nPicRow = nRow
            ' The icon in column 0 shows the property: '3' gets "item", '4' gets "san", '5' gets
            ' "list", and any other value gets no icon.
            Select Case sProp
                Case "3"c
                    .Cell(CellPropertySettings.flexcpPicture, nPicRow, 0) = SolGlobal.gImageList.Images("item")
                    .Cell(CellPropertySettings.flexcpPictureAlignment, nPicRow, 0) = PictureAlignmentSettings.flexPicAlignCenterCenter
                Case "4"c
                    .Cell(CellPropertySettings.flexcpPicture, nPicRow, 0) = SolGlobal.gImageList.Images("san")
                    .Cell(CellPropertySettings.flexcpPictureAlignment, nPicRow, 0) = PictureAlignmentSettings.flexPicAlignCenterCenter
                Case "5"c
                    .Cell(CellPropertySettings.flexcpPicture, nPicRow, 0) = SolGlobal.gImageList.Images("list")
                    .Cell(CellPropertySettings.flexcpPictureAlignment, nPicRow, 0) = PictureAlignmentSettings.flexPicAlignCenterCenter
            End Select
            .Row = nRow
            _IsSorted_Dic = False
            SolGlobal.gGridListing = False
        End With
    End Sub

    Private Sub psDeleteClass()
        ' The dialog's default button is No, and any answer other than No goes ahead. An empty
        ' grid is left alone.
        If grdClass.Rows <> grdClass.FixedRows AndAlso MessageBox.Show("선택한 분류와 내용을 삭제하시겠습니까?", "선택한 분류 삭제", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.No Then
            With grdClass
                SolGlobal.gGridListing = True
                ' Redraw stays off while the selected rows are removed one by one, and is turned
                ' back on afterwards.
                .Redraw = RedrawSettings.flexRDNone
                _ClassRS.Index = "키"
                Dim nKeyCol, nRow As Integer
                nKeyCol = SolGrid.gfGridCol(grdClass, "키")
                ' Rows whose key is no longer in the class table are skipped, so their grid rows
                ' stay.
                For Each nSelRow As Integer In SolGrid.gfGridSelectedRows(grdClass)
                    Dim nKey As Integer = CInt(.TextMatrix(nSelRow, nKeyCol))
                    _ClassRS.Seek("=", nKey)
                    If Not _ClassRS.NoMatch Then
                        ' Deletion cascades from the bottom up. Dictionary entries for each list
                        ' of the class go first, then the lists, then the class record itself, and
                        ' finally its grid row.
                        Dim sSQL As String = "Select 키 From 목록 Where 분류키=" & nKey
                        Dim rs As DAO.Recordset = _DB.OpenRecordset(sSQL)
                        Do While Not rs.EOF
                            Dim nListKey As Integer = CInt(rs.Fields(0).Value)
                            sSQL = "Delete * From 사전 Where 목록키=" & nListKey
                            _DB.Execute(sSQL)
                            rs.MoveNext()
                        Loop
                        rs.Close()
                        rs = Nothing
                        sSQL = "Delete * From 목록 Where 분류키=" & nKey
                        _DB.Execute(sSQL)
                        _ClassRS.Delete()
                        .RemoveItem(nSelRow)
                    End If
                Next
                _IsSorted_List = False
                .Redraw = RedrawSettings.flexRDDirect
                SolGlobal.gGridListing = False
                ' If the selection ends up on a header row, the first remaining data row is
                ' selected. Otherwise the current row is selected again.
                nRow = .Row
                If nRow < .FixedRows Then
                    If .Rows > .FixedRows Then
                        .Row = .FixedRows
                        .Select(.Row, .Col)
                    End If
                Else
                    .Select(nRow, .Col)
                End If
                ' Both lower grids are reloaded because their contents depended on the removed
                ' classes.
                pfLoadList()
                pfLoadDic()
            End With
        End If
    End Sub

    Private Sub psDeleteList()
        If grdList.Rows <> grdList.FixedRows AndAlso MessageBox.Show("선택한 목록과 내용을 삭제하시겠습니까?", "선택한 목록 삭제", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.No Then
            With grdList
                SolGlobal.gGridListing = True
                .Redraw = RedrawSettings.flexRDNone
                _ListRS.Index = "키"
                Dim nRow As Integer
                For Each nSelRow As Integer In SolGrid.gfGridSelectedRows(grdList)
                    Dim nKey As Integer = CInt(.TextMatrix(nSelRow, 1))
                    _ListRS.Seek("=", nKey)
                    If Not _ListRS.NoMatch Then
                        ' The list's dictionary entries are removed before the list record, so no
                        ' entries are left pointing at a deleted list key.
                        Dim sSQL As String = "Delete * From 사전 Where 목록키=" & nKey
                        _DB.Execute(sSQL)
                        _ListRS.Delete()
                        .RemoveItem(nSelRow)
                    End If
                Next
                _IsSorted_List = False
                .Redraw = RedrawSettings.flexRDDirect
                SolGlobal.gGridListing = False
                nRow = .Row
                ' Same selection repair as in psDeleteClass, followed by a reload of the
                ' dictionary grid for the newly selected list.
                If nRow < .FixedRows Then
                    If .Rows > .FixedRows Then
                        .Row = .FixedRows
                        .Select(.Row, .Col)
                    End If
                Else
                    .Select(nRow, .Col)
                End If
                pfLoadDic()
            End With
        End If
    End Sub
End Class
End Namespace
