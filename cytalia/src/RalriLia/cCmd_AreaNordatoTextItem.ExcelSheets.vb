' Turns part and code records into formula-driven Excel sheets. psItemSet runs first: it looks
' each code up once, caches it in _CodeDictionary, and groups unique codes per part in
' _SumRecordPart. psExcel_Sum writes one block per part and stores each part and code row in
' _PartCodeHash. psExcel_San reads that map to link its rows back, and writes a key column that
' the summary's SUMIF totals again. psExcel_San therefore needs psExcel_Sum to have run, while
' psExcelPerPyung_PerSubName only reads _SumRecordPart.
Imports System.Collections.Generic
Imports Microsoft.Office.Interop
Imports cytalia.Common.AutoCad
Imports cytalia.Sol.SolGlobal

Namespace RalriLia
Partial Friend Class cCmd_AreaNordatoTextItem
    ''' <summary>
    ''' Labels the progress meter in psExcel_San; the same text is hardcoded as the sheet name
    ''' inside psExcel_Sum's SUMIF formulas.
    ''' </summary>
    Const _SheetNameSan = "산출근거"

    ''' <summary>
    ''' Cache of code to record, filled by psItemSet; psExcel_San reads ItemPremium from it, so
    ''' every code written there must have passed through psItemSet.
    ''' </summary>
    Dim _CodeDictionary As Dictionary(Of String, _REC_STRU)
    ''' <summary>
    ''' Maps "Part|Code" to the summary row holding that code, so psExcel_San formulas can point at
    ''' it.
    ''' </summary>
    Dim _PartCodeHash As Dictionary(Of String, Integer)
    ''' <summary>
    ''' Maps a part to its row on 총괄표; a part missing here raises KeyNotFoundException in both Sum
    ''' and San exports.
    ''' </summary>
    Dim _PartRowHash As Dictionary(Of String, Integer)

#Region "Excel Export Sum"
    ''' <summary>
    ''' Writes one block per part: a row per unique code, then a total row, each sent to Excel in a
    ''' single range assignment.
    ''' </summary>
    Private Sub psExcel_Sum(ByRef sWS As Object, ByRef sDecFormat() As String)

        ' 기본설정
        psExcelDefaultSet(sWS)

        ' 열서식
        psExcelSumColFormat(sWS, sDecFormat)

        ' 헤더
        psExcelSumHeader(sWS)

        ' 작업범위내 데이터 입력

        Dim sApp = sWS

        ' Incremented before each write, so the first data row is 3 and rows 1–2 stay for the
        ' header.
        Dim nRow As Integer = 2

        For Each Line In _SumRecordPart

            ' 부호내 데이터가 있는지 체크.
            Dim nRowCnt As Integer = 0
            Dim r As Integer = Line.Record.Count - 1
            Dim c As Integer = 19
            ' Rows 0..Count, one more than the records, leave room for the total row; columns
            ' 0..19 map to A..T.
            Dim Data(r + 1, c) As Object
            Dim sIndex As Integer = -1

            Dim nFirstDataRow As Integer = nRow + 1

            For Each PartLine In Line.Record

                sIndex += 1
                nRow += 1
                nRowCnt += 1

                ' Add raises on a repeated key, so each Part|Code pair may be written once;
                ' psItemSet keeps codes unique within a part.
                _PartCodeHash.Add(Line.Part & "|" & PartLine.Code, nRow)

                Dim nPartRow = _PartRowHash.Item(Line.Part)
                Data(sIndex, 1) = "=총괄표!A" & nPartRow

                Data(sIndex, 5) = PartLine.Code
                Data(sIndex, 6) = PartLine.Name
                Data(sIndex, 7) = PartLine.Size
                Data(sIndex, 8) = PartLine.Unit
                ' Quantity sums column J of the calculation sheet over rows whose U key equals
                ' this row's B&"|"&F, so part and code must match exactly.
                Data(sIndex, 9) = "=SUMIF(산출근거!U:U,B" & nRow & "&""|""&F" & nRow & ",산출근거!J:J)"
                Data(sIndex, 10) = "=ROUNDDOWN(" & PartLine.ItemPremium & ",3)"
                ' Quantity with premium: J=10 and K=0.05 give 10.5, then truncated to
                ' sDecFormat(0) decimals; index 1 is used for unit prices and 2 for amounts.
                Data(sIndex, 11) = "=ROUNDDOWN(J" & nRow & "*(1+K" & nRow & ")," & sDecFormat(0) & ")"
                Data(sIndex, 12) = "=ROUNDDOWN(" & PartLine.Price1 & "," & sDecFormat(1) & ")"
                Data(sIndex, 13) = "=ROUNDDOWN(L" & nRow & "*M" & nRow & "," & sDecFormat(2) & ")"
                Data(sIndex, 14) = "=ROUNDDOWN(" & PartLine.Price2 & "," & sDecFormat(1) & ")"
                Data(sIndex, 15) = "=ROUNDDOWN(L" & nRow & "*O" & nRow & "," & sDecFormat(2) & ")"
                Data(sIndex, 16) = "=ROUNDDOWN(" & PartLine.Price3 & "," & sDecFormat(1) & ")"
                Data(sIndex, 17) = "=ROUNDDOWN(L" & nRow & "*Q" & nRow & "," & sDecFormat(2) & ")"
                ' S adds the three unit prices and T adds the three amounts.
                Data(sIndex, 18) = "=M" & nRow & "+O" & nRow & "+Q" & nRow & ""
                Data(sIndex, 19) = "=N" & nRow & "+P" & nRow & "+R" & nRow & ""

            Next

            ' An empty part writes nothing and leaves nRow unchanged, so no blank block appears.
            If nRowCnt > 0 Then
                sIndex += 1
                nRow += 1
                Dim nRowLast As Integer = nRow - 1
                Data(sIndex, 6) = "[ 합  계 ]"
                Data(sIndex, 13) = "=ROUNDDOWN(SUM(N" & nFirstDataRow & ":N" & nRowLast & ")," & sDecFormat(2) & ")"
                Data(sIndex, 15) = "=ROUNDDOWN(SUM(P" & nFirstDataRow & ":P" & nRowLast & ")," & sDecFormat(2) & ")"
                Data(sIndex, 17) = "=ROUNDDOWN(SUM(R" & nFirstDataRow & ":R" & nRowLast & ")," & sDecFormat(2) & ")"
                ' On the total row T adds the three summed amounts of that same row.
                Data(sIndex, 19) = "=N" & nRow & "+P" & nRow & "+R" & nRow & ""
                Try
                    ' A part with 3 codes starting at row 3 fills A3:T6, where row 6 is the total.
                    sWS.Range("A" & nFirstDataRow & ":T" & nRow).Value = Data
                Catch ex As Exception
                    Throw
                Finally
                    Data = Nothing

                End Try

            End If

        Next

        Admin.Excel.LineDraw(sWS, "B1:T" & nRow)

        sApp.Range("F3").Select()

        ' Freezing uses the cell selected just above, so rows 1–2 and columns A–E stay fixed.
        sApp.Parent.Parent.ActiveWindow.FreezePanes = True

        sApp = Nothing

    End Sub

#End Region

#Region "Excel Export PerPyung"
    ''' <summary>
    ''' Writes a flat list of part, code, quantity and conversion factor per part, with no total
    ''' rows and no cross-sheet links.
    ''' </summary>
    Private Sub psExcelPerPyung_PerSubName(ByRef sWS As Object, ByRef sDecFormat() As String)

        ' 기본설정
        psExcelDefaultSet(sWS)

        ' 열서식
        psExcelPerPyung_PerSubNameColFormat(sWS, sDecFormat)

        ' 헤더
        psExcelPerPyung_PerSubNameHeader(sWS)

        ' 작업범위내 데이터 입력

        Dim sApp = sWS

        Dim nRow As Integer = 1

        For Each Line In _SumRecordPart

            ' Every part after the first is preceded by one blank row.
            If nRow > 1 Then
                nRow += 1
            End If

            ' 부호내 데이터가 있는지 체크.
            Dim nRowCnt As Integer = 0
            Dim r As Integer = Line.Record.Count - 1
            Dim c As Integer = 7
            ' The array has one spare row, but the range written stops at the last record, so that
            ' row is never written.
            Dim Data(r + 1, c) As Object
            Dim sIndex As Integer = -1

            Dim nFirstDataRow As Integer = nRow + 1

            For Each PartLine In Line.Record

                sIndex += 1
                nRow += 1
                nRowCnt += 1

                ' 출력 배열내 데이터 입력 
                Data(sIndex, 0) = Line.Part
                Data(sIndex, 1) = PartLine.Code
                Data(sIndex, 2) = PartLine.Name
                Data(sIndex, 3) = PartLine.Size
                Data(sIndex, 4) = PartLine.Unit
                Data(sIndex, 5) = PartLine.SanQty
                Data(sIndex, 6) = PartLine.FigureChange
                ' H multiplies quantity (F) by the conversion factor (G).
                Data(sIndex, 7) = "=F" & nRow & "*G" & nRow & ""

            Next

            If nRowCnt > 0 Then
                Try
                    sWS.Range("A" & nFirstDataRow & ":H" & nRow).Value = Data
                Catch ex As Exception
                    Throw
                Finally
                    Data = Nothing

                End Try

            End If

        Next

        Admin.Excel.LineDraw(sWS, "A1:H" & nRow)

        sApp.Range("F2").Select()

        sApp = Nothing

    End Sub

#End Region

#Region "Excel Export San"
    ''' <summary>
    ''' Writes one block per element: a row per record with its formula, checked result and priced
    ''' columns linked to the summary sheet, then a total row.
    ''' </summary>
    Private Sub psExcel_San(ByRef sDatas As List(Of gNordaToDataStru), ByRef sWS As Object, ByRef sDecFormat() As String)

        ' 기본설정
        psExcelDefaultSet(sWS)

        ' 열서식
        psExcelSanColFormat(sWS, sDecFormat)

        ' 헤더
        psExcelSanHeader(sWS)

        sWS.Cells.Range("A3").Select()

        Dim nColCnt As Integer = 20
        Dim nRow As Integer = 2

        Dim pm As New Common.AutoCad.ProgressMeter

        ' The meter is advanced once per element and stopped in the Finally below, even if a write
        ' fails.
        pm.Start(_SheetNameSan)

        pm.SetLimit(sDatas.Count)

        Try

            ' 작업범위내 데이터 입력
            For Each Line In sDatas

                pm.MeterProgress()

                ' Records plus the total row.
                Dim nLineValuesCount As Integer = Line.Record.Count + 1

                If Line.Record.Count = 0 Then
                    Continue For
                End If

                Dim nRowDataStart As Integer = 2
                ' At least 2, so the block has at least three rows, because column A of rows 0–2
                ' always holds name, marker and count; 1 record gives 3 rows, 5 records give 6.
                Dim nRowDataEnd As Integer = If(nRowDataStart > (nLineValuesCount - 1), nRowDataStart, nLineValuesCount - 1)
                Dim Data(nRowDataEnd, nColCnt) As Object

                Dim nRowStart As Integer = nRow + 1
                Dim nRowEnd As Integer = nRowStart + nRowDataEnd
                Dim sRange As String = "A" & nRowStart & ":U" & nRowEnd

                ' Colours the font of the block's first cell before the values land.
                sWS.Range("A" & nRowStart).Font.Color = &HFF0000FF

                Data(0, 0) = Line.ElementName
                Data(1, 0) = "부호행"
                Data(2, 0) = nLineValuesCount

                Dim sIndex As Integer = -1

                For Each PartLine In Line.Record

                    sIndex += 1

                    Data(sIndex, 2) = PartLine.LayerEntry
                    ' FormulaCount 3 with formula "2+4" becomes "3*(2+4)"; a count of 1 keeps the
                    ' formula as is.
                    Data(sIndex, 3) = If(PartLine.FormulaCount = 1, PartLine.Formula, PartLine.FormulaCount & "*(" & PartLine.Formula & ")")

                    nRow = nRowStart + sIndex

                    Dim sFormula = PartLine.Formula
                    Dim sTempFormula = sFormula

                    ' Internal function names are removed only for this check; the sheet still
                    ' evaluates the full text in column D.
                    For i = 0 To gSolFunc.InternalFuncsBound
                        sTempFormula = sTempFormula.Replace(gSolFunc.InternalFuncs(i), "")
                    Next

                    Dim dCalcValue As Decimal = gCalc.Evaluate(sTempFormula)

                    ' A parentheses failure wins over an evaluation error; only when both pass
                    ' does E become a live formula over D.
                    If gfParenthesesOk(sTempFormula) Then
                        If gCalc.ErrorMsg.Length > 0 Then
                            Data(sIndex, 4) = "수식 오류! " & sFormula
                        Else
                            Data(sIndex, 4) = "=ROUNDDOWN(VBAEvaluate(D" & nRow & "),4)"
                        End If
                    Else
                        Data(sIndex, 4) = "괄호 오류! " & sFormula
                    End If

                    ' Rows without a code keep only columns C–E and get no key in U, so the
                    ' summary's SUMIF never counts them.
                    If PartLine.Code.Length = 0 Then
                        Continue For
                    End If

                    ' The key must have been stored by psExcel_Sum, otherwise this lookup raises.
                    Dim nCodeRow As Integer = _PartCodeHash.Item(PartLine.Part & "|" & PartLine.Code)
                    Dim sData = _CodeDictionary.Item(PartLine.Code)

                    ' Key column U, matched by the summary's SUMIF; it lies outside the bordered
                    ' A–T range.
                    Data(sIndex, 20) = "=B" & nRow & "&""|""&F" & nRow & ""

                    Dim nPartRow = _PartRowHash.Item(PartLine.Part)
                    Data(sIndex, 1) = "=총괄표!A" & nPartRow

                    Data(sIndex, 5) = "=집계표!F" & nCodeRow
                    Data(sIndex, 6) = "=집계표!G" & nCodeRow
                    Data(sIndex, 7) = "=집계표!H" & nCodeRow
                    Data(sIndex, 8) = "=집계표!I" & nCodeRow
                    ' Quantity is the checked result truncated to 4 decimals, and it is what the
                    ' summary sums back.
                    Data(sIndex, 9) = "=ROUNDDOWN(E" & nRow & ",4)"
                    Data(sIndex, 10) = "=ROUNDDOWN(" & sData.ItemPremium & ",3)"
                    Data(sIndex, 11) = "=ROUNDDOWN(J" & nRow & "*(1+K" & nRow & "),3)"
                    Data(sIndex, 12) = "=집계표!M" & nCodeRow
                    Data(sIndex, 13) = "=ROUNDDOWN(L" & nRow & "*M" & nRow & "," & sDecFormat(2) & ")"
                    Data(sIndex, 14) = "=집계표!O" & nCodeRow
                    Data(sIndex, 15) = "=ROUNDDOWN(L" & nRow & "*O" & nRow & "," & sDecFormat(2) & ")"
                    Data(sIndex, 16) = "=집계표!Q" & nCodeRow
                    Data(sIndex, 17) = "=ROUNDDOWN(L" & nRow & "*Q" & nRow & "," & sDecFormat(2) & ")"
                    Data(sIndex, 18) = "=M" & nRow & "+O" & nRow & "+Q" & nRow & ""
                    Data(sIndex, 19) = "=N" & nRow & "+P" & nRow & "+R" & nRow & ""
                Next

                ' The total row follows the last record, at index Count.
                sIndex += 1
                Dim nLastR As Integer = nRow
                nRow += 1

                Data(sIndex, 6) = "[ 합  계 ]"
                Data(sIndex, 13) = "=ROUNDDOWN(SUM(N" & nRowStart & ":N" & nLastR & ")," & sDecFormat(2) & ")"
                Data(sIndex, 15) = "=ROUNDDOWN(SUM(P" & nRowStart & ":P" & nLastR & ")," & sDecFormat(2) & ")"
                Data(sIndex, 17) = "=ROUNDDOWN(SUM(R" & nRowStart & ":R" & nLastR & ")," & sDecFormat(2) & ")"
                Data(sIndex, 19) = "=N" & nRow & "+P" & nRow & "+R" & nRow & ""

                If nRowDataStart < sIndex Then
                    nRowDataStart = sIndex
                End If

                ' The next block starts after the array's full height; a one-record block leaves
                ' its third row with only the count in A.
                nRow = nRowEnd

                Try
                    sWS.Range(sRange).Value = Data
                Catch ex As Exception
                    Throw
                Finally
                    Data = Nothing
                End Try

            Next

            Dim sApp = sWS

            If nRow > 2 Then
                nRow -= 1
            End If

            Admin.Excel.LineDraw(sWS, "A1:T" & nRow)

            sApp.Range("B3").Select()

            sApp.Parent.Parent.ActiveWindow.FreezePanes = True

            sApp = Nothing

        Finally
            pm.Stop()
        End Try

    End Sub


#End Region


#Region "시트 컬럼 데이터 설정"

    ''' <summary>
    ''' 부호와 코드를 체크해서 수량집계 배열에 부호별로 데이터를 설정한다.
    ''' </summary>
    ''' <param name="PartString">집계표의 부호와 동일</param>
    ''' <param name="Code">속성에 코드명</param>
    ''' <remarks></remarks>
    Private Sub psItemSet(ByVal PartString As String, ByVal Code As String)

        Dim sData As _REC_STRU

        ' Each code is looked up in the recordsets at most once; later calls reuse the cached
        ' record.
        If _CodeDictionary.ContainsKey(Code) Then
            sData = _CodeDictionary.Item(Code)
        Else

            ' Indexed DAO-style seek; NoMatch tells whether the primary table has the code.
            _DicRS.Seek("=", Code)

            If _DicRS.NoMatch Then

                ' Not Found면 품셈표에서 코드검색
                With _SanRS

                    .Seek("=", Code)

                    ' Unknown codes still get a row, with property "3" and "없음" texts; price
                    ' fields are not set on this path or the next.
                    If .NoMatch Then
                        sData.Code = Code
                        sData.Prop = "3"
                        sData.Name = "없음"
                        sData.Size = "없음"
                        sData.Unit = "없음"
                    Else

                        ' Property is the third character of 속성; e.g. "xy5" gives '5', and a
                        ' shorter value raises.
                        Dim sGrade As Char = CStr(.Fields("속성").Value).Chars(2)

                        sData.Code = Code
                        sData.Name = "" & .Fields("명칭").Value
                        sData.Size = "" & .Fields("규격").Value
                        sData.Unit = "" & .Fields("단위").Value
                        sData.Prop = sGrade

                    End If

                End With

            Else

                With _DicRS

                    Dim sGrade As Char = CStr(.Fields("속성").Value).Chars(2)

                    sData.Code = Code
                    sData.Name = "" & .Fields("명칭").Value
                    sData.Size = "" & .Fields("규격").Value
                    sData.Unit = "" & .Fields("단위").Value
                    sData.Prop = sGrade

                    ' Only codes found in the primary table carry premium, prices and conversion
                    ' factor.
                    sData.ItemPremium = CDec(_DicRS.Fields("재료할증").Value)
                    sData.Price1 = CDec(_DicRS.Fields("재료비").Value)
                    sData.Price2 = CDec(_DicRS.Fields("노무비").Value)
                    sData.Price3 = CDec(_DicRS.Fields("경비").Value)
                    sData.FigureChange = CDec(.Fields("환산계수").Value)

                End With

            End If

            ' Placeholders are cached too, so a missing code is not sought again.
            _CodeDictionary.Add(Code, sData)

        End If

        ' Groups codes by part, keeping first-seen order within each part.
        If _SumRecordPartHash.ContainsKey(PartString) Then
            Dim nIndex As Integer = _SumRecordPartHash.Item(PartString)

            ' Duplicate codes in one part are ignored; the first record stays.
            If _SumRecordPart(nIndex).RecordCode.IndexOf(Code) = -1 Then
                _SumRecordPart(nIndex).RecordCode.Add(Code)
                _SumRecordPart(nIndex).Record.Add(sData)
            End If
        Else
            Dim sCode As New List(Of String)
            Dim sRec As New List(Of _REC_STRU)

            If sCode.IndexOf(Code) = -1 Then
                sCode.Add(Code)
                sRec.Add(sData)
            End If

            If sCode.Count > 0 Then

                ' The index is the list count before the append, so the hash value always equals
                ' the part's position in _SumRecordPart.
                Dim nIndex As Integer = _SumRecordPartHash.Count
                _SumRecordPartHash.Add(PartString, nIndex)

                Dim temp As New _PART_STRU
                temp.Part = PartString
                temp.RecordCode = sCode
                temp.Record = sRec

                _SumRecordPart.Add(temp)

            End If

        End If

    End Sub
#End Region


End Class
End Namespace
