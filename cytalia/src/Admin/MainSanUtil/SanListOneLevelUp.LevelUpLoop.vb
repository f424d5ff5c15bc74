Imports cytalia.Sol

Namespace Admin.MainSanUtil

    Partial Friend Class SanListOneLevelUp

        ''' <summary>
        ''' 산목(gSanRS)의 "\SanCode\" 아래 행을 모은다. 하위 산출(속성 4)은 상위 산식을 곱해 내려가고,
        ''' 그 밖의 행은 코드별로 SanDict 에 한 번 넣고 산식(상위 산식 × 행 산식, 산식이 없으면 수량)을 FormulaDict 에 더한다.
        ''' </summary>
        Private Sub psSanOneLevelUpLoop(ByVal SanDict As Dictionary(Of String, SolItemSet), ByVal FormulaDict As Dictionary(Of String, Text.StringBuilder), ByVal SanCode As String, ByVal ParentFormula As String)
            Dim Path As String = "\" & SanCode & "\"
            ' Rows are read into this list before any recursion, because the recursive call seeks
            ' gSanRS again and would move the record position in the middle of this loop.
            Dim Rows As New List(Of SolItemSet)
            With gSanRS
                .Index = "sIndex2"
                ' The scan assumes sIndex2 keeps rows with the same 경로명 together, so it stops at
                ' the first row whose path differs from "\SanCode\".
                .Seek(">=", Path, -1)
                If .NoMatch = False Then
                    Do Until .EOF
                        If CStr(.Fields("경로명").Value) <> Path Then Exit Do
                        Dim Formula As String = (String.Empty & .Fields("산식").Value).Trim
                        ' An empty 산식 becomes the 수량 as text through Val, so "2" gives "2" and
                        ' non-numeric text gives "0".
                        If Formula.Length = 0 Then Formula = CStr(Val(String.Empty & .Fields("수량").Value))
                        Rows.Add(New SolItemSet(CStr(.Fields("자재코드").Value), String.Empty & .Fields("명칭").Value,
                                                String.Empty & .Fields("규격").Value, String.Empty & .Fields("단위").Value, 0D, Formula,
                                                String.Empty & .Fields("비고").Value, CInt(Val(String.Empty & .Fields("화면순서").Value)),
                                                String.Empty & .Fields("속성").Value))
                        .MoveNext()
                    Loop
                End If
            End With

            For Each Item As SolItemSet In Rows
                ' The combined formula is passed down, so each nested 산출 level adds its own factor
                ' to everything beneath it.
                Dim Formula As String = SumFormula(ParentFormula, Item.Formula)
                If Item.PropChar = gSANCHAR Then
                    psSanOneLevelUpLoop(SanDict, FormulaDict, Item.ItemCode, Formula)
                Else
                    ' A code reached more than once keeps the first row's details, and later hits
                    ' only add to its formula.
                    If SanDict.ContainsKey(Item.ItemCode) = False Then SanDict.Add(Item.ItemCode, Item)
                    SumFormulaDict(FormulaDict, Item.ItemCode, Formula)
                End If
            Next
        End Sub

    End Class
End Namespace
