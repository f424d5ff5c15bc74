Imports Microsoft.Office.Interop
Imports cytalia.Sol

Namespace Admin
    Partial Friend Class CalcSum

        ''' <summary>
        ''' Path 바로 아래 행 (자재코드, 속성 3번째 문자, 수량). RS 는 sIndex1(경로명;자재코드) 로 바꾼다.
        ''' 재귀하는 동안 레코드 위치가 바뀌므로 먼저 모두 읽어 둔다.
        ''' </summary>
        Private Shared Function GetRows(ByVal RS As Access.Dao.Recordset, ByVal Path As String) As List(Of Tuple(Of String, Char, Decimal))
            Dim Rows As New List(Of Tuple(Of String, Char, Decimal))
            RS.Index = "sIndex1"
            RS.Seek(">=", Path, "")
            If RS.NoMatch Then Return Rows
            Do Until RS.EOF
                If CStr(RS.Fields("경로명").Value) <> Path Then Exit Do
                Dim Prop As String = String.Empty & RS.Fields("속성").Value
                Rows.Add(Tuple.Create(CStr(RS.Fields("자재코드").Value), If(Prop.Length > 2, Prop(2), " "c), CDec(Val("" & RS.Fields("수량").Value))))
                RS.MoveNext()
            Loop
            Return Rows
        End Function

        ''' <summary>
        ''' Path 아래 행들을 합산한다.
        ''' 각 행은 행 수량 × Qty(상위 공종/산출의 수량) 로 합산된다. 산목(IsMain=False)에서는 곱한 수량을 산출 소수점(_SanFormat)으로 반올림한다.
        ''' 공종(1,2)은 하위 경로로 내려간다.
        ''' 품목/목록(3,5)은 AddRecord, 산출(4)은 산목의 "\자재코드\" 로 내려간다. 수량 0 인 행은 건너뛴다.
        ''' </summary>
        Private Sub SumLoop(ByVal RS As Access.Dao.Recordset, ByVal IsMain As Boolean, ByVal Path As String, ByVal Qty As Decimal)
            For Each Row In GetRows(RS, Path)
                Dim RowQty As Decimal = If(IsMain, Row.Item3 * Qty, Common.Util.MathUtil.Round(Row.Item3 * Qty, _SanFormat, MidpointRounding.AwayFromZero))
                Select Case Row.Item2
                    Case "1"c, "2"c
                        SumLoop(RS, IsMain, Path & Row.Item1 & "\", RowQty)
                    Case "3"c, "5"c
                        If RowQty = 0 Then Continue For
                        RS.Index = "sIndex1"
                        RS.Seek("=", Path, Row.Item1)
                        AddRecord(Row.Item1, RowQty, RS)
                    Case "4"c
                        If RowQty = 0 Then Continue For
                        SumLoop(gSanRS, False, "\" & Row.Item1 & "\", RowQty)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' 목록(일목 "\자재코드\") 아래의 인(노임) 수량 합계: 단위가 "인" 인 품목의 수량 × Qty, 하위 목록은 재귀
        ''' </summary>
        Private Function SumWageQtyLoop(ByVal Path As String, ByVal Qty As Decimal) As Decimal
            Dim Sum As Decimal = 0
            For Each Row In GetRows(gListRS, Path)
                Select Case Row.Item2
                    Case "5"c
                        Sum += SumWageQtyLoop("\" & Row.Item1 & "\", Row.Item3 * Qty)
                    Case "3"c
                        gListRS.Seek("=", Path, Row.Item1)
                        If (String.Empty & gListRS.Fields("단위").Value).Trim = _NameWageUnit Then Sum += Row.Item3 * Qty
                End Select
            Next
            Return Sum
        End Function

    End Class
End Namespace
