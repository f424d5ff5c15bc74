Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.Common

Namespace Sol.Database
    Partial Friend Class SanSum

        ''' <summary>
        ''' 산목의 Path("\산출코드\") 아래 행을 화면순서대로 읽어, 품목은 수량 × Mul 을 코드별로 합산(ar, 코드 위치는 ar2)하고
        ''' 하위 산출(속성 4)은 그 수량을 곱해 재귀한다. 명칭/규격/단위는 사전(_DicRS)에서 가져온다. _SanRS 는 sIndex2 이어야 한다.
        ''' </summary>
        Private Sub SanLoop(ByVal Path As String, ByVal Mul As Decimal, ByVal ar As List(Of San), ByVal ar2 As Dictionary(Of String, Integer))
            ' Rows are buffered as (code, third 속성 character, 수량) before recursion moves _SanRS;
            ' Val turns a blank 수량 into 0 and reads only the leading number, so "12abc" gives 12.
            Dim Rows As New List(Of Tuple(Of String, Char, Decimal))
            With _SanRS
                .Seek(">=", Path, -1)
                If .NoMatch = False Then
                    Do Until .EOF
                        If CStr(.Fields("경로명").Value) <> Path Then Exit Do
                        Dim Prop As String = "" & .Fields("속성").Value
                        Rows.Add(Tuple.Create(CStr(.Fields("자재코드").Value), If(Prop.Length > 2, Prop(2), " "c), CDec(Val("" & .Fields("수량").Value))))
                        .MoveNext()
                    Loop
                End If
            End With

            For Each Row In Rows
                ' Each quantity is scaled by the parent chain, so 수량 2 under an 산출 whose
                ' accumulated quantity is 3 gives 6.
                Dim Qty As Decimal = Row.Item3 * Mul
                If Row.Item2 = "4"c Then
                    SanLoop("\" & Row.Item1 & "\", Qty, ar, ar2)
                    ' This keeps _SanRS on sIndex2 after the nested call, because the Seek at the
                    ' top of this method relies on that index.
                    _SanRS.Index = "sIndex2"
                ElseIf ar2.ContainsKey(Row.Item1) Then
                    ' SanQty is stored as text, so it is parsed, added to and written back: "1.5"
                    ' plus 2 gives "3.5".
                    ar(ar2(Row.Item1)).SanQty = CStr(CDec(ar(ar2(Row.Item1)).SanQty) + Qty)
                Else
                    ' Dictionary details are loaded once per code through SetDicCodeSet and then
                    ' reused from the cache.
                    If _DicCodeIndexHash.ContainsKey(Row.Item1) = False Then SetDicCodeSet(Row.Item1)
                    Dim d As _DicCodeSet = _DicCodeList(_DicCodeIndexHash(Row.Item1))
                    ar.Add(New San With {.Code = Row.Item1, .Name = d.Name, .Size = d.Size, .Unit = d.Unit, .SanQty = CStr(Qty)})
                    ' The stored position lets later rows with the same code add to this entry
                    ' instead of creating a duplicate.
                    ar2.Add(Row.Item1, ar.Count - 1)
                End If
            Next
        End Sub

    End Class
End Namespace
