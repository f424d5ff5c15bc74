' Edits single records in DAO table recordsets and carries name, size and unit changes from the
' dictionary table out to optional sub, work and variable databases; it also moves grid rows and
' toggles menus. pfRecordEdit_Dic seeks by code and color, edits one field, then for code or
' name-type fields rewrites every dictionary row sharing the code. It then calls the three
' BindName helpers, each guarded by its _Is...BindName flag and its opened flag.
' psMenuEnabled_Edit keeps menu states in the _MnuEnabledBackup_* fields, so a disable call must
' come before the matching enable call.
Imports Microsoft.Office.Interop.Access
Imports C1.Win.C1FlexGrid.Classic

Namespace Sol
Partial Public Class frmSanEntryDic
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True only when the key is found and the edit succeeds; a missing key or any
    ''' exception reports a status message and returns False.
    ''' </summary>
    Private Function pfRecordEdit_List(ByRef sRS As DAO.Recordset, sKey As Integer, sFieldName As String, sValue As Object) As Boolean
        ' Seek works only against the active index, and setting it here leaves "키" as the index
        ' for any later use of the same recordset.
        sRS.Index = "키"
        sRS.Seek("=", sKey)
        If sRS.NoMatch Then
            gsStatus(Me, "레코드 없음!")
            pfRecordEdit_List = False
            Exit Function
        End If

        Try
            ' The field is looked up by name, so an unknown sFieldName throws inside the Try and
            ' is reported through gsStatus instead of escaping.
            sRS.Edit()
            sRS.Fields(sFieldName).Value = sValue
            sRS.Update()

            gsStatus(Me, "완료!")
            pfRecordEdit_List = True
        Catch ex As Exception
            gsStatus(Me, ex.Message)
            pfRecordEdit_List = False
            Exit Function
        End Try

    End Function
    ''' <summary>
    ''' Passing sMsg as False suppresses every status message but leaves the return values
    ''' unchanged.
    ''' </summary>
    Private Function pfRecordEdit_Dic(ByRef sRS As DAO.Recordset, sKeyCode As String, sKeyColor As Integer, sFieldName As String, sValue As Object, Optional sMsg As Boolean = True) As Integer
        'Vbf - reutrn
        ' 0 - 실패
        ' 1 - 사전에서 편집
        ' 2 - 사전 및 변수/품셈에서 편집

        Dim RslValue As Integer = 0

        ' The compound index takes code and color together, so one record is matched only when
        ' both values agree.
        sRS.Index = "자재코드색상"
        sRS.Seek("=", sKeyCode, sKeyColor)
        If sRS.NoMatch Then
            If sMsg Then
                gsStatus(Me, "레코드 없음!")
            End If
            pfRecordEdit_Dic = 0
            Exit Function
        End If

        Try
            'Dic 수정
            RslValue = 1
            ' This first edit changes only the matched row; the Select Case below decides whether
            ' other rows and databases follow.
            sRS.Edit()
            sRS.Fields(sFieldName).Value = sValue
            sRS.Update()

            Select Case sFieldName
                Case "자재코드"

                    ' The values are read after Update from the still-current edited row. For
                    ' example, if row (X, 1) gets code Y, its name, size and unit are copied onto
                    ' every row whose code is now Y.
                    Dim _StrValue As String = CStr(sValue)
                    Dim _StrEntry As String = "" & sRS.Fields("요소").Value
                    Dim _StrName As String = "" & sRS.Fields("명칭").Value
                    Dim _StrSize As String = "" & sRS.Fields("규격").Value
                    Dim _StrUnit As String = "" & sRS.Fields("단위").Value

                    '__변수표와 공종명칭입력공통
                    'Dic 수정
                    sRS.Seek(">=", _StrValue, -1)
                    ' The loop stops at the first row whose code differs, so it relies on the
                    ' index keeping rows with the same code next to each other.
                    Do Until sRS.EOF
                        If sRS.Fields("자재코드").Value <> _StrValue Then
                            Exit Do
                        Else
                            sRS.Edit()
                            sRS.Fields("명칭").Value = _StrName
                            sRS.Fields("규격").Value = _StrSize
                            sRS.Fields("단위").Value = _StrUnit
                            sRS.Update()

                            RslValue = 2

                            sRS.MoveNext()
                        End If
                    Loop

                    'Sub DB
                    If _IsSubDBBindName AndAlso _SubDBOpened Then
                        ' The sub and work databases are matched by the new code, while the
                        ' variable database is matched by the 요소 value of the edited row.
                        psSubDBBindName(_StrValue, {"명칭", "규격", "단위"}, {_StrName, _StrSize, _StrUnit})
                    End If

                    'Work DB
                    If _IsWorkDBBindName AndAlso _WorkDBOpened Then
                        psWorkDBBindName(_StrValue, {"명칭", "규격", "단위"}, {_StrName, _StrSize, _StrUnit})
                    End If

                    'Var DB
                    If _IsVarDBBindName AndAlso _VarDBOpened Then
                        psVarDBBindName(_StrEntry, {"명칭", "규격", "단위"}, {_StrName, _StrSize, _StrUnit})
                    End If

                    '┌───────────────────────────────────────────────┐
                    '│단위량표 공종명칭입력
                    '│________________________________________________│
                Case "명칭", "규격", "단위"
                    ' The value is re-read from the saved record instead of using sValue, so the
                    ' stored form of the field is what gets copied to sibling rows and other
                    ' databases.
                    Dim _StrValue As String = "" & sRS.Fields(sFieldName).Value
                    Dim _StrEntry As String = "" & sRS.Fields("요소").Value
                    Dim _StrName As String = "" & sRS.Fields("명칭").Value
                    Dim _StrSize As String = "" & sRS.Fields("규격").Value
                    Dim _StrUnit As String = "" & sRS.Fields("단위").Value

                    'Dic 수정
                    sRS.Seek(">=", sKeyCode, -1)
                    Do Until sRS.EOF
                        ' Rows are matched on the original sKeyCode, because only a name, size or
                        ' unit changed here. The row already edited is visited again and written
                        ' with the same value.
                        If sRS.Fields("자재코드").Value <> sKeyCode Then
                            Exit Do
                        Else
                            sRS.Edit()
                            sRS.Fields(sFieldName).Value = _StrValue
                            sRS.Update()

                            RslValue = 2

                            sRS.MoveNext()
                        End If
                    Loop

                    'Sub DB
                    If _IsSubDBBindName AndAlso _SubDBOpened Then
                        psSubDBBindName(sKeyCode, {sFieldName}, {_StrValue})
                    End If

                    'Work DB
                    If _IsWorkDBBindName AndAlso _WorkDBOpened Then
                        psWorkDBBindName(sKeyCode, {sFieldName}, {_StrValue})
                    End If

                    'Var DB
                    If _IsVarDBBindName AndAlso _VarDBOpened Then
                        ' The variable database always receives all three fields, since its name
                        ' is built from name, size and unit together.
                        psVarDBBindName(_StrEntry, {"명칭", "규격", "단위"}, {_StrName, _StrSize, _StrUnit})
                    End If
            End Select
            ' RslValue is 1 when only the seeked row changed, and 2 once any row in a follow-up
            ' loop was updated.
            If sMsg Then
                gsStatus(Me, "완료!")
            End If
            pfRecordEdit_Dic = RslValue

        Catch ex As Exception
            If sMsg Then
                gsStatus(Me, ex.Message)
            End If
            ' Rows already updated before the exception stay updated; only the return value falls
            ' back to 0.
            pfRecordEdit_Dic = 0
            Exit Function
        End Try

    End Function

    '공종명칭 입력 서브DB
    Private Sub psSubDBBindName(Code As String, FieldNames() As String, FieldValues() As String)
        'Vbf - 
        ' Code - Dictionary 자재코드
        ' FieldNames - SubDB 필드명
        ' FieldValues - FieldNames(순)의 입력하려는 값

        '서브 데이터베이스
        If Not _IsSubDBBindName OrElse Not _SubDBOpened Then Exit Sub

        ' The flags are checked again here so the method can also be called directly. FieldValues
        ' is read at the same indexes as FieldNames, so it must be at least as long.
        Dim sRS As DAO.Recordset = Nothing
        Dim FieldsMax As Integer = FieldNames.Length - 1

        Try
            ' Three recordsets are updated in turn. An exception in one leaves the rest unchanged
            ' and is passed to the caller.
            For i = 1 To 3
                Select Case i
                    Case 1
                        sRS = _SubRS
                    Case 2
                        sRS = _SubListRS
                    Case 3
                        sRS = _SubSanRS
                End Select

                '서브DB 수정
                sRS.Index = "sIndex3"
                ' Only the first key of sIndex3 is given, so the seek lands on the first row with
                ' this code regardless of any later key parts.
                sRS.Seek(">=", Code)
                ' A recordset with no row for the code is skipped, and the remaining recordsets
                ' are still processed.
                If sRS.NoMatch Then Continue For
                Do Until sRS.EOF
                    If sRS.Fields("자재코드").Value <> Code Then Exit Do
                    sRS.Edit()
                    For f As Integer = 0 To FieldsMax
                        sRS.Fields(FieldNames(f)).Value = FieldValues(f)
                    Next
                    sRS.Update()
                    sRS.MoveNext()
                Loop
                ' Clearing the variable means each pass works only on the recordset chosen by its
                ' own Case.
                sRS = Nothing
            Next
        Catch EX As Exception
            Throw
        End Try

    End Sub
    '공종명칭 입력 작업DB
    Private Sub psWorkDBBindName(Code As String, FieldNames() As String, FieldValues() As String)
        'Vbf - 
        ' Code - Dictionary 자재코드
        ' FieldNames - SubDB 필드명
        ' FieldValues - FieldNames(순)의 입력하려는 값

        '작업 데이터베이스
        If Not _IsWorkDBBindName OrElse Not _WorkDBOpened Then Exit Sub

        Dim sRS As DAO.Recordset = Nothing
        Dim FieldsMax As Integer = FieldNames.Length - 1

        Try
            ' This uses the same seek-and-overwrite pattern as the sub database, applied to five
            ' work recordsets in fixed order; a failure in one leaves the later ones untouched.
            For i = 1 To 5
                Select Case i
                    Case 1
                        sRS = _WorkMainRS
                    Case 2
                        sRS = _WorkMainSanRS
                    Case 3
                        sRS = _WorkListRS
                    Case 4
                        sRS = _WorkSanRS
                    Case 5
                        sRS = _WorkDicRS
                End Select

                sRS.Index = "sIndex3"
                sRS.Seek(">=", Code)
                If sRS.NoMatch Then Continue For
                Do Until sRS.EOF
                    If sRS.Fields("자재코드").Value <> Code Then Exit Do
                    sRS.Edit()
                    For f As Integer = 0 To FieldsMax
                        sRS.Fields(FieldNames(f)).Value = FieldValues(f)
                    Next
                    sRS.Update()
                    sRS.MoveNext()
                Loop
                sRS = Nothing
            Next
        Catch EX As Exception
            Throw
        End Try

    End Sub
    '공종명칭 입력 변수표DB
    Private Sub psVarDBBindName(Entry As String, FieldNames() As String, FieldValues() As String)
        'Vbf - 
        ' Entry - Dictionary 수식요소
        ' FieldNames - SubDB 필드명
        ' FieldValues - FieldNames(순)의 입력하려는 값

        If Not _IsVarDBBindName OrElse Not _VarDBOpened Then Exit Sub

        Dim sRS As DAO.Recordset = Nothing
        Dim FieldsMax As Integer = FieldNames.Length - 1

        Try
            Dim Name As String = "", Part As String = ""

            ' Part and Name go in empty and are used afterwards as the results, computed from the
            ' edit option, the entry and the name, size and unit values.
            gsGetSanDicEntryPartName(_Var_FormulaEntry_EditOption, Entry, FieldValues(0), FieldValues(1), FieldValues(2), Part, Name)
            ' In VB an empty string compares equal to vbNullString, so an empty Part leaves the 부위
            ' field of each row as it was.
            Dim IsNullPart As Boolean = Part = vbNullString

            sRS = _VarFormulaRS
            sRS.Index = "요소"
            sRS.Seek(">=", Entry)
            ' With no matching entry, nothing is written and sRS keeps pointing at _VarFormulaRS.
            If sRS.NoMatch = True Then Exit Sub

            Do Until sRS.EOF
                If sRS.Fields("요소").Value <> Entry Then Exit Do
                sRS.Edit()

                If Not IsNullPart Then
                    '전체설정
                    sRS.Fields("부위").Value = Part
                End If

                '명칭
                sRS.Fields("명칭").Value = Name

                sRS.Update()
                sRS.MoveNext()
            Loop
            sRS = Nothing
        Catch EX As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Moves a contiguous block of selected rows one position up or down and keeps the moved block
    ''' selected in the current column. Row 1 is treated as the topmost movable row.
    ''' </summary>
    Private Sub psGridMove(ByRef FA As C1FlexGridClassic, isUP As Boolean)

        With FA
            ' At least two rows after row 0 are needed for a move to change anything.
            If .Rows < 3 Then Exit Sub
            Dim startRow As Integer = .SelectedRow(0)
            Dim endRow As Integer = .SelectedRow(.SelectedRows - 1)
            ' For example, a selection of rows 4 to 6 gives 6-4 = 2 = 3-1 and is accepted; a Ctrl
            ' selection of rows 4 and 6 gives 2 ≠ 1 and exits.
            If endRow - startRow <> .SelectedRows - 1 Then Exit Sub 'Ctrl 키로 다중 선택한 경우 취소

            Dim Col As Integer = .Col
            If isUP Then
                If startRow = 1 Then Exit Sub

                ' gGridMoving is True only while rows are rearranged and reselected; early exits
                ' never set it.
                gGridMoving = True

                ' Moving up relocates the row above the block to the block's end. For a block at 4
                ' to 6, row 3 goes to 6 and the block becomes 3 to 5.
                .RowPosition(startRow - 1) = endRow
                .Select(startRow - 1, Col, endRow - 1, Col)

                If Not .RowIsVisible(startRow - 1) Then .TopRow -= 1
            Else
                ' Moving down stops when the block already ends at the last row.
                If endRow = .Rows - 1 Then Exit Sub

                gGridMoving = True

                ' The row below the block is moved to the block's start. For a block at 4 to 6,
                ' row 7 goes to 4 and the block becomes 5 to 7.
                .RowPosition(endRow + 1) = startRow
                .Select(startRow + 1, Col, endRow + 1, Col)

                ' When the block reaches the last row, the grid scrolls three rows instead of one
                ' so the end of the list comes into view.
                If endRow + 1 = .Rows - 1 Then
                    .TopRow += 3
                ElseIf Not .RowIsVisible(endRow + 1) Then
                    .TopRow += 1
                End If
            End If
            gGridMoving = False
        End With

    End Sub

    ''' <summary>
    ''' Disabling first saves each delete, copy and paste item's state and then clears it; enabling
    ''' restores the saved states. Two disables in a row would save the already-cleared False
    ''' states.
    ''' </summary>
    Private Sub psMenuEnabled_Edit(IsActiveEnable As Boolean)
        mnuFile.Enabled = IsActiveEnable
        mnuEdit.Enabled = IsActiveEnable
        mnuTool.Enabled = IsActiveEnable

        cmsList.Enabled = IsActiveEnable
        cmsDic.Enabled = IsActiveEnable

        If IsActiveEnable Then

            mnuEdit_Del.Enabled = _MnuEnabledBackup_Del
            cmsClass_Del.Enabled = _MnuEnabledBackup_DelClass
            cmsList_Del.Enabled = _MnuEnabledBackup_DelList
            cmsDic_Del.Enabled = _MnuEnabledBackup_DelDic

            mnuEdit_Copy.Enabled = _MnuEnabledBackup_Copy
            cmsList_Copy.Enabled = _MnuEnabledBackup_CopyList
            cmsDic_Copy.Enabled = _MnuEnabledBackup_CopyDic

            mnuEdit_Paste.Enabled = _MnuEnabledBackup_Paste
            cmsList_Paste.Enabled = _MnuEnabledBackup_PasteList
            cmsDic_Paste.Enabled = _MnuEnabledBackup_PasteDic
        Else

            _MnuEnabledBackup_Del = mnuEdit_Del.Enabled
            _MnuEnabledBackup_DelClass = cmsClass_Del.Enabled
            _MnuEnabledBackup_DelList = cmsList_Del.Enabled
            _MnuEnabledBackup_DelDic = cmsDic_Del.Enabled

            _MnuEnabledBackup_Copy = mnuEdit_Copy.Enabled
            _MnuEnabledBackup_CopyList = cmsList_Copy.Enabled
            _MnuEnabledBackup_CopyDic = cmsDic_Copy.Enabled

            _MnuEnabledBackup_Paste = mnuEdit_Paste.Enabled
            _MnuEnabledBackup_PasteList = cmsList_Paste.Enabled
            _MnuEnabledBackup_PasteDic = cmsDic_Paste.Enabled

            mnuEdit_Del.Enabled = False
            cmsClass_Del.Enabled = False
            cmsList_Del.Enabled = False
            cmsDic_Del.Enabled = False

            mnuEdit_Copy.Enabled = False
            cmsList_Copy.Enabled = False
            cmsDic_Copy.Enabled = False

            mnuEdit_Paste.Enabled = False
            cmsList_Paste.Enabled = False
            cmsDic_Paste.Enabled = False
        End If
    End Sub

    Private Sub mnuEdit_NewList_Click(sender As Object, e As EventArgs) Handles mnuEdit_NewList.Click, cmsList_NewList.Click

        ' Because psMenuEnabled_Edit turns off mnuEdit, this check also blocks the context-menu
        ' item while editing is locked.
        If mnuEdit.Enabled AndAlso _Opened Then
            psAddList()
            grdList.Select()
            grdList.ShowCell(grdList.Row, grdList.Col)

            ' The dictionary grid is reloaded after the new list row is added and selected.
            pfLoadDic()
        End If

    End Sub

    Private Sub mnuEdit_NewVar_Click(sender As Object, e As EventArgs) Handles mnuEdit_NewItem_San.Click, cmsDic_NewItem_San.Click, mnuEdit_NewItem_List.Click, mnuEdit_NewItem_Item.Click, cmsDic_NewItem_Item.Click, cmsDic_NewItem_List.Click
        If mnuEdit.Enabled AndAlso _Opened Then
            ' Sender is late-bound, so its Name property is resolved at run time. Each menu and
            ' context-menu pair maps to one character argument for psAddDic.
            Dim Name As Object = sender.Name

            If Name = mnuEdit_NewItem_Item.Name OrElse Name = cmsDic_NewItem_Item.Name Then
                psAddDic("3"c)

            ElseIf Name = mnuEdit_NewItem_San.Name OrElse Name = cmsDic_NewItem_San.Name Then
                psAddDic("4"c)

            ElseIf Name = mnuEdit_NewItem_List.Name OrElse Name = cmsDic_NewItem_List.Name Then
                psAddDic("5"c)
            End If

            ' The grid is focused even when no sender name matched and no row was added.
            grdDic.Select()
            grdDic.ShowCell(grdDic.Row, grdDic.Col)
        End If
    End Sub

End Class
End Namespace
