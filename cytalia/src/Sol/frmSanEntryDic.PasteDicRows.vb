' Pastes dictionary rows held in `_Clip` into the `_DicRS` recordset under the key of the list row
' selected in `grdList`, and inserts a matching row into `grdDic` for each record added.
' `psPaste_Dic` reads the source rows from `_DicRS` itself, and passes control to
' `psPaste_DicOther` when `_Clip.File` differs from the upper-cased `_DBName`; that method opens
' the source file through DAO. Both call `GetNewColor` before each insert, and it moves `_DicRS`
' by seeking. After the loop, the grid is resorted through `psSortSeq` and the pasted rows are
' selected. `psPaste_List_Dic` and `psPaste_ListOther_Dic` pass every row of one list key to
' `psPaste_DicAdd` for a target key.
Imports C1.Win.C1FlexGrid.Classic
Imports cytalia.common
Namespace Sol
Partial Public Class frmSanEntryDic
    Inherits System.Windows.Forms.Form



    '++ 데이터 붙이기
    '++ 20060428: 강제 코드변환
    Private Sub psPaste_DicOther()
        Dim aDicKey As Integer
        Dim ii As Integer

        Dim aSeq As Integer

        ' Clipboard content of any other kind is ignored without a message.
        If _Clip.Kind <> _KINDENUM.KIND_DIC Then Exit Sub

        With grdList
            If .Row < .FixedRows Then
                MsgBox("목록이 없습니다.")
                Exit Sub
            End If
            ii = gfGridCol(grdList, "키")
            ' The key text of the current list row is converted to Integer implicitly and becomes
            ' `목록키` for every pasted record.
            aDicKey = .TextMatrix(.Row, ii)
        End With

        With grdDic
            ' Opens the clipboard's source file non-exclusively and read-only; it is closed in the
            ' Finally block below.
            Dim _DB As Microsoft.Office.Interop.Access.Dao.Database = common.Database.MDB.DaoDBEngine.OpenDatabase(_Clip.File, False, True)
            Dim aNewColor As Integer
            Dim aRS As Microsoft.Office.Interop.Access.Dao.Recordset

            aRS = _DB.OpenRecordset("사전")
            ' `Seek` works only with an index set on a table recordset; this composite index
            ' matches code plus color.
            aRS.Index = "자재코드색상"

            '++ 커서처리
            Dim aCount As Integer = 0
            ' Rows go in after the current `grdDic` row, or at the first data row if none is
            ' selected; e.g. `FixedRows` 1 and `Row` 4 put the pasted rows at 5, 6, and so on.
            Dim isr As Integer = If(.Row < .FixedRows, .FixedRows, .Row + 1)
            Dim aSR As Integer = isr  ' 선택범위추가 From-To

            ' Grid painting and the `gGridListing` flag are suspended for the bulk insert and
            ' restored in Finally even if the loop throws.
            gGridListing = True
            .Redraw = RedrawSettings.flexRDNone
            Try
            For Each I As CODECOLORSTRU In _Clip.DicList
                aRS.Seek("=", I.Code, I.Color)
                If Not aRS.NoMatch Then

                    ' These fields are read before `GetRows`, because `GetRows` moves the current
                    ' record forward.
                    Dim aCode As String = "" & aRS.Fields("자재코드").Value
                    Dim aEntry As String = "" & aRS.Fields("요소").Value
                    Dim aColor As Integer = aRS.Fields("색상").Value
                    ' `GetRows` returns a (field, row) array; ordinals 1 to 8 are copied, ordinal
                    ' 0 is not, and ordinal 6 is replaced by the new color.
                    Dim aVar(,) As Object = aRS.GetRows(1)

                    ' Must run before `AddNew`, since it repositions `_DicRS` with `Seek`.
                    aNewColor = GetNewColor(aCode, aEntry, aColor)

                    Try
                        _DicRS.AddNew()
                        _DicRS.Fields("목록키").Value = aDicKey
                        _DicRS.Fields("자재코드").Value = aVar(1, 0)
                        _DicRS.Fields("명칭").Value = aVar(2, 0)
                        _DicRS.Fields("규격").Value = aVar(3, 0)
                        _DicRS.Fields("단위").Value = aVar(4, 0)
                        _DicRS.Fields("요소").Value = aVar(5, 0)
                        _DicRS.Fields("색상").Value = aNewColor
                        _DicRS.Fields("산식").Value = aVar(7, 0)
                        _DicRS.Fields("속성").Value = aVar(8, 0)
                        _DicRS.Fields("화면순서").Value = 0
                        _DicRS.Update(1)
                        aCount += 1
                    Catch ex As Exception
                        ' A failed insert cancels the pending `AddNew` so `_DicRS` leaves edit
                        ' mode; the entry is skipped, with no grid row added and no increase in
                        ' the count.
                        If _DicRS.EditMode <> Microsoft.Office.Interop.Access.Dao.EditModeEnum.dbEditNone Then _DicRS.CancelUpdate()
                        MsgBox(ex.Message)
                        Continue For
                    End Try
                    ' The leading tab leaves column 0 empty for the icon; the row is inserted at
                    ' `isr`, not appended.
                    .AddItem(vbTab & aDicKey & vbTab & aVar(1, 0) & vbTab & aVar(2, 0) & vbTab & aVar(3, 0) & vbTab & aVar(4, 0) & vbTab & aVar(5, 0) & vbTab & aNewColor & vbTab & aVar(7, 0) & vbTab & aVar(8, 0) & vbTab & "0", isr)
                    ' The first character of `속성` chooses the icon; values other than 3, 4 or 5
                    ' get none.
                    Select Case CChar(aVar(8, 0))
                        Case "3"c
                            .Cell(CellPropertySettings.flexcpPicture, isr, 0) = gImageList.Images("item") : .Cell(CellPropertySettings.flexcpPictureAlignment, isr, 0) = PictureAlignmentSettings.flexPicAlignCenterCenter
                        Case "4"c
                            .Cell(CellPropertySettings.flexcpPicture, isr, 0) = gImageList.Images("san") : .Cell(CellPropertySettings.flexcpPictureAlignment, isr, 0) = PictureAlignmentSettings.flexPicAlignCenterCenter
                        Case "5"c
                            .Cell(CellPropertySettings.flexcpPicture, isr, 0) = gImageList.Images("list") : .Cell(CellPropertySettings.flexcpPictureAlignment, isr, 0) = PictureAlignmentSettings.flexPicAlignCenterCenter
                    End Select
                    ' The cursor follows the last inserted row, and `aSeq` keeps it for the final
                    ' selection.
                    .Row = isr
                    aSeq = isr
                    isr += 1

                End If
            Next
            Finally
            .Redraw = RedrawSettings.flexRDDirect
            gGridListing = False
            aRS.Close()
            _DB.Close()
            aRS = Nothing
            _DB = Nothing
            End Try

            ' Only when something was inserted: the grid is marked unsorted, resorted, and the
            ' pasted rows are selected from the last back to the first in the current column.
            If aCount > 0 Then
                Me._IsSorted_Dic = False : psSortSeq(Me.grdDic)
                .Select(aSeq, .Col, aSR, .Col)
            End If
            ' The status line reports the count even when it is 0.
            gsStatus(Me, "변수 붙이기 완료! " & "(" & aCount & " 개)")

        End With

    End Sub

    '++ 20060428
    Private Function GetNewColor(ByVal Code As String, ByVal Entry As String, ByVal RequestColor As Integer) As Integer
        ' Returns `RequestColor` when either (Code, color) or (Entry, color) is absent; otherwise
        ' it counts up from 0. Example: request 1, code has 0 and 1, entry has 1 and 2. The code
        ' loop stops at 2, the entry loop moves on to 3, and 3 is returned.
        Dim aColor As Integer

        ''++ 자재코드, 색상
        _DicRS.Index = "자재코드색상"
        ' This and the later seeks leave `_DicRS` on a different index and record, so callers must
        ' set `Index` again before their own `Seek`.
        _DicRS.Seek("=", Code, RequestColor)
        If _DicRS.NoMatch Then
            Return RequestColor
        End If

        '++ 요소, 색상
        _DicRS.Index = "요소색상"
        _DicRS.Seek("=", Entry, RequestColor)
        If _DicRS.NoMatch Then
            Return RequestColor
        End If

        '++ 신규색상
        aColor = 0

        _DicRS.Index = "자재코드색상"
        While True
            _DicRS.Seek("=", Code, aColor)
            If _DicRS.NoMatch Then Exit While
            aColor += 1
        End While

        ' The entry loop starts from the value the code loop reached, so the result is never below
        ' it.
        _DicRS.Index = "요소색상"
        While True
            _DicRS.Seek("=", Entry, aColor)
            If _DicRS.NoMatch Then Exit While
            aColor += 1
        End While

        Return aColor

    End Function

    '++ 데이터 붙이기
    Private Sub psPaste_Dic()
        Dim aDicKey As Integer
        Dim ii As Integer
        Dim aSeq As Integer

        If _Clip.Kind <> _KINDENUM.KIND_DIC Then Exit Sub

        ' A clipboard from any file other than this form's database is pasted through the
        ' separate-file path.
        If _Clip.File <> _DBName.ToUpper Then
            psPaste_DicOther()
            Exit Sub
        End If

        With grdList
            If .Row < .FixedRows Then
                MsgBox("목록이 없습니다.")
                Exit Sub
            End If
            ii = gfGridCol(grdList, "키")
            aDicKey = .TextMatrix(.Row, ii)
        End With

        With grdDic
            Dim aNewColor As Integer

            '++ 커서처리
            Dim aCount As Integer = 0
            Dim isr As Integer = If(.Row < .FixedRows, .FixedRows, .Row + 1)
            Dim aSR As Integer = isr  ' 선택범위추가 From-To

            gGridListing = True
            .Redraw = RedrawSettings.flexRDNone
            Try
            For Each I As CODECOLORSTRU In _Clip.DicList
                ' The index is set again on every pass because `GetNewColor` leaves `_DicRS` on
                ' `요소색상`.
                _DicRS.Index = "자재코드색상"
                _DicRS.Seek("=", I.Code, I.Color)
                If Not _DicRS.NoMatch Then

                    ' The source values are copied into an array before `GetNewColor` and `AddNew`
                    ' move the same recordset; code and color come from the clipboard entry, and
                    ' the element comes from the array.
                    Dim aVar(,) As Object = _DicRS.GetRows(1)
                    Dim aCode As String = I.Code
                    Dim aEntry As String = "" & aVar(5, 0)
                    Dim aColor As Integer = I.Color

                    aNewColor = GetNewColor(aCode, aEntry, aColor)


                    Try
                        _DicRS.AddNew()
                        _DicRS.Fields("목록키").Value = aDicKey
                        _DicRS.Fields("자재코드").Value = aVar(1, 0)
                        _DicRS.Fields("명칭").Value = aVar(2, 0)
                        _DicRS.Fields("규격").Value = aVar(3, 0)
                        _DicRS.Fields("단위").Value = aVar(4, 0)
                        _DicRS.Fields("요소").Value = aVar(5, 0)
                        _DicRS.Fields("색상").Value = aNewColor
                        _DicRS.Fields("산식").Value = aVar(7, 0)
                        _DicRS.Fields("속성").Value = aVar(8, 0)
                        _DicRS.Fields("화면순서").Value = 0
                        _DicRS.Update(1)
                        aCount += 1
                    Catch ex As Exception
                        If _DicRS.EditMode <> Microsoft.Office.Interop.Access.Dao.EditModeEnum.dbEditNone Then _DicRS.CancelUpdate()
                        MsgBox(ex.Message)
                        Continue For
                    End Try

                    .AddItem(vbTab & aDicKey & vbTab & aVar(1, 0) & vbTab & aVar(2, 0) & vbTab & aVar(3, 0) & vbTab & aVar(4, 0) & vbTab & aVar(5, 0) & vbTab & aNewColor & vbTab & aVar(7, 0) & vbTab & aVar(8, 0) & vbTab & "0", isr)


                    Select Case CChar(aVar(8, 0))
                        Case "3"c
                            .Cell(CellPropertySettings.flexcpPicture, isr, 0) = gImageList.Images("item") : .Cell(CellPropertySettings.flexcpPictureAlignment, isr, 0) = PictureAlignmentSettings.flexPicAlignCenterCenter
                        Case "4"c
                            .Cell(CellPropertySettings.flexcpPicture, isr, 0) = gImageList.Images("san") : .Cell(CellPropertySettings.flexcpPictureAlignment, isr, 0) = PictureAlignmentSettings.flexPicAlignCenterCenter
                        Case "5"c
                            .Cell(CellPropertySettings.flexcpPicture, isr, 0) = gImageList.Images("list") : .Cell(CellPropertySettings.flexcpPictureAlignment, isr, 0) = PictureAlignmentSettings.flexPicAlignCenterCenter
                    End Select
                    .Row = isr
                    aSeq = isr
                    isr += 1
                End If
            Next
            Finally
            ' Only grid state is restored here; `_DicRS` belongs to the form and stays open.
            gGridListing = False
            .Redraw = RedrawSettings.flexRDDirect
            End Try
            If aCount > 0 Then
                Me._IsSorted_Dic = False : psSortSeq(Me.grdDic)
                .Select(aSeq, .Col, aSR, .Col)
            End If
            gsStatus(Me, "변수 붙이기 완료! " & "(" & aCount & " 개)")

        End With

    End Sub

    '++ DB변환용
    Private Sub psPaste_List_Dic(ByVal sSourceKey As Integer, ByVal sTargetKey As Integer)
        Dim aSql As String

        ' Selects every `사전` row of the source list in display order; both keys are integers
        ' concatenated into the SQL.
        aSql = "" & _
        "Select *  From 사전" & _
        " Where 목록키=" & sSourceKey & _
        " Order By 화면순서"

        ' Reads from the form's own `_DB`, unlike the overload below, which takes the database as
        ' a parameter.
        Dim aRS As Microsoft.Office.Interop.Access.Dao.Recordset = _DB.OpenRecordset(aSql)
        Me.psPaste_DicAdd(aRS, sTargetKey)

        aRS.Close()
        aRS = Nothing

    End Sub

    ''' <summary>
    ''' Same as `psPaste_List_Dic` but against `sDB`; only the recordset is closed here, and the
    ''' caller keeps ownership of `sDB`.
    ''' </summary>
    Private Sub psPaste_ListOther_Dic(ByRef sDB As Microsoft.Office.Interop.Access.Dao.Database, ByVal sSourceKey As Integer, ByVal sTargetKey As Integer)
        Dim aSql As String

        aSql = "" & _
        "Select *  From 사전" & _
        " Where 목록키=" & sSourceKey & _
        " Order By 화면순서"

        Dim aRS As Microsoft.Office.Interop.Access.Dao.Recordset = sDB.OpenRecordset(aSql)
        Me.psPaste_DicAdd(aRS, sTargetKey)

        aRS.Close()
        aRS = Nothing

    End Sub

End Class
End Namespace
