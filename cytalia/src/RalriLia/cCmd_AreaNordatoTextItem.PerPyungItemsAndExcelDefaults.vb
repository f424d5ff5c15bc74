' Collects quantity records by part, looking up each item code once and caching it, and prepares
' Excel worksheets with default fonts and column formats. psItemSetPerPyung resolves a code
' through _CodeDictionary, then _DicRS, then _SanRS. It then adds the quantity into that part's
' _PART_STRU in _SumRecordPart, found through the index kept in _SumRecordPartHash. The two Excel
' routines work late-bound on the sheet object: psExcelDefaultSet sets sheet-wide defaults, and
' psExcelSanColFormat lays out columns A to U.
Imports Microsoft.Office.Interop

Namespace RalriLia
Partial Friend Class cCmd_AreaNordatoTextItem


    ''' <summary>
    ''' Each code's record is built once and cached, so later calls skip the seeks. A code missing
    ''' from both recordsets is still cached, as a placeholder, so it shows up in the output.
    ''' </summary>
    Private Sub psItemSetPerPyung(ByVal PartString As String, ByVal Code As String, ByVal Qty As Double)
        Dim rstF As _REC_STRU

        If _CodeDictionary.ContainsKey(Code) = True Then
            rstF = _CodeDictionary(Code)
        Else
            _DicRS.Seek("=", Code)
            If _DicRS.NoMatch = True Then
                With _SanRS
                    .Seek("=", Code)
                    If .NoMatch = True Then
                        '해당코드가 없을때 표시확인 방법이 없으므로 추가.
                        rstF.Code = Code
                        rstF.Prop = "3"c
                        rstF.Name = "없음"
                        rstF.Size = "없음"
                        rstF.Unit = "없음"
                    Else
                        ' Prop is the third character of 속성; a shorter value makes Chars throw.
                        Dim PropChar As Char = CStr(.Fields!속성.Value).Chars(2)
                        rstF.Code = Code
                        rstF.Name = "" & .Fields!명칭.Value
                        rstF.Size = "" & .Fields!규격.Value
                        rstF.Unit = "" & .Fields!단위.Value
                        rstF.Prop = PropChar
                    End If

                End With
            Else
                '코드는 있지만 재료비와 노무비가 제대로 안들어 있을 경우도 많음, 새로 갱신해야 함.
                With _DicRS
                    Dim PropChar As Char = CStr(.Fields("속성").Value).Chars(2)
                    rstF.Code = Code
                    rstF.Name = "" & .Fields!명칭.Value
                    rstF.Size = "" & .Fields!규격.Value
                    rstF.Unit = "" & .Fields!단위.Value
                    rstF.Prop = PropChar

                    ' Only records found in _DicRS get premium, prices and conversion factor;
                    ' _SanRS hits and placeholders leave those fields at their defaults.
                    rstF.ItemPremium = _DicRS.Fields!재료할증.Value
                    rstF.Price1 = _DicRS.Fields!재료비.Value
                    rstF.Price2 = _DicRS.Fields!노무비.Value
                    rstF.Price3 = _DicRS.Fields!경비.Value
                    rstF.FigureChange = .Fields("환산계수").Value
                End With
            End If
            _CodeDictionary.Add(Code, rstF)
        End If
        ' SanQty is set on this local copy after caching, so the cached record does not carry it.
        rstF.SanQty = Qty

        If _SumRecordPartHash.ContainsKey(PartString) = True Then
            ' _SumRecordPartHash gives the part's index in _SumRecordPart, and RecordCode runs
            ' parallel to Record, so position picks the matching record.
            Dim ListNo As Integer = _SumRecordPartHash(PartString)
            Dim position As Integer = _SumRecordPart(ListNo).RecordCode.IndexOf(Code)

            If position > -1 Then
                ' Example: one code added to part "A" with 2.5 and then 1.5 ends with SanQty 4.0.
                ' The element is read, changed and written back so the list holds the sum.
                rstF = _SumRecordPart(ListNo).Record(position)
                rstF.SanQty += Qty
                _SumRecordPart(ListNo).Record(position) = rstF
            Else
                _SumRecordPart(ListNo).RecordCode.Add(Code)
                _SumRecordPart(ListNo).Record.Add(rstF)
            End If
        Else
            Dim sumRecordCode As New List(Of String)
            Dim sumRecord As New List(Of _REC_STRU)

            ' The lists are new, so this check always passes and the part starts with one record.
            If sumRecordCode.IndexOf(Code) = -1 Then
                sumRecordCode.Add(Code)
                sumRecord.Add(rstF)
            End If

            If sumRecordCode.Count > 0 Then
                Dim no As Integer
                ' The new index equals the current count, so parts "A" then "B" get 0 and 1,
                ' matching their positions in _SumRecordPart as long as both collections grow
                ' together.
                no = _SumRecordPartHash.Count
                _SumRecordPartHash.Add(PartString, no)
                Dim PART_STRU As New _PART_STRU
                PART_STRU.Part = PartString
                PART_STRU.RecordCode = sumRecordCode
                PART_STRU.Record = sumRecord
                _SumRecordPart.Add(PART_STRU)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies to every cell, so later per-column formats override these defaults.
    ''' </summary>
    Private Sub psExcelDefaultSet(ByRef sWS As Object)
        With sWS
            .Cells.Font.Name = "굴림체"
            .Cells.Font.Size = 9
            .Cells.RowHeight = 15
            .Cells.VerticalAlignment = Common.Excel.xlCenter
        End With
    End Sub

    Private Sub psExcelSanColFormat(ByRef sWS As Object, ByRef sDecFormat() As String)
        With sWS
            ' sDecFormat supplies the decimal settings turned into Excel formats; columns M, O, Q
            ' and S take sValue(1), and N, P, R and T take sValue(2).
            Dim sValue() As String = {gfExcelRoundFormat(sDecFormat(0)), gfExcelRoundFormat(sDecFormat(1)), gfExcelRoundFormat(sDecFormat(2))}
            Dim sValue3 As String = gfExcelRoundFormat(4)
            ' DisplayZeros belongs to the window, reached through workbook and application, and
            ' applies to the active sheet, so the sheet is activated first.
            .Activate()
            .Parent.Parent.ActiveWindow.DisplayZeros = False
            .Range("A1:U2").VerticalAlignment = Common.Excel.xlCenter
            .Range("A1:U2").HorizontalAlignment = Common.Excel.xlCenter
            .Columns("A:E").Interior.Color = 5296274
            ' Columns A, C and D are text, so codes stay as typed, for instance with leading
            ' zeros.
            .Range("A:A").NumberFormatLocal = "@"
            .Range("C:D").NumberFormatLocal = "@"

            .Range("J:J").NumberFormatLocal = sValue3
            .Range("K:K").NumberFormatLocal = "#,##0.000_ "
            .Range("L:L").NumberFormatLocal = "#,##0.000_ "
            .Range("M:M").NumberFormatLocal = sValue(1)
            .Range("N:N").NumberFormatLocal = sValue(2)
            .Range("O:O").NumberFormatLocal = sValue(1)
            .Range("P:P").NumberFormatLocal = sValue(2)
            .Range("Q:Q").NumberFormatLocal = sValue(1)
            .Range("R:R").NumberFormatLocal = sValue(2)
            .Range("S:S").NumberFormatLocal = sValue(1)
            .Range("T:T").NumberFormatLocal = sValue(2)

            .Columns("A:A").ColumnWidth = 10
            .Columns("B:B").ColumnWidth = 20
            .Columns("C:C").ColumnWidth = 10
            .Columns("D:D").ColumnWidth = 30
            .Columns("E:E").ColumnWidth = 10
            .Columns("F:F").ColumnWidth = 11
            .Columns("G:G").ColumnWidth = 30
            .Columns("H:H").ColumnWidth = 30
            .Columns("I:I").ColumnWidth = 3
            .Columns("J:J").ColumnWidth = 10
            .Columns("K:K").ColumnWidth = 7
            .Columns("L:L").ColumnWidth = 10
            .Columns("M:M").ColumnWidth = 12
            .Columns("N:N").ColumnWidth = 12
            .Columns("O:O").ColumnWidth = 12
            .Columns("P:P").ColumnWidth = 12
            .Columns("Q:Q").ColumnWidth = 12
            .Columns("R:R").ColumnWidth = 12
            .Columns("S:S").ColumnWidth = 12
            .Columns("T:T").ColumnWidth = 12
            .Columns("U:U").ColumnWidth = 30
        End With
    End Sub


End Class
End Namespace
