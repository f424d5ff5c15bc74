Imports Microsoft.Office.Interop.Access

Namespace Sol.Database
    Partial Friend Class ResetFormulaLineAndLength

        ''' <summary>
        ''' Path 아래(하위 공종 포함) 품목/산출/목록 행의 산식을 정리(gfSanReSet)하고 산출식열 길이(gfSanMaxCon)에 맞춘 뒤,
        ''' 수량을 다시 계산해 저장한다. 공종(1,2) 행은 하위 경로로 내려간다.
        ''' </summary>
        Private Sub psSanReSetLoop(ByVal Path As String)
            ' Child rows are collected before any processing because the recursive call and the
            ' Seek for each row move the shared _MainSanRS cursor, which would break a scan still
            ' in progress; each entry holds 자재코드 and the third character of 속성, or a space when 속성
            ' is shorter.
            Dim Rows As New List(Of KeyValuePair(Of String, Char))
            With _MainSanRS
                .Index = "sIndex1"
                ' The scan starts at (Path, empty code) and stops at the first row whose 경로명
                ' differs, so it takes only the direct children of Path.
                .Seek(">=", Path, "")
                If .NoMatch = False Then
                    Do Until .EOF
                        If CStr(.Fields("경로명").Value) <> Path Then Exit Do
                        Dim Prop As String = String.Empty & .Fields("속성").Value
                        Rows.Add(New KeyValuePair(Of String, Char)(CStr(.Fields("자재코드").Value), If(Prop.Length > 2, Prop(2), " "c)))
                        .MoveNext()
                    Loop
                End If
            End With

            For Each Row As KeyValuePair(Of String, Char) In Rows
                ' Group rows get no formula work here; their children live under Path plus code
                ' plus "\", so "\" with code A01 recurses into "\A01\".
                If Row.Value = SolGlobal.gKINDCHAR OrElse Row.Value = SolGlobal.gKINDSANCHAR Then
                    psSanReSetLoop(Path & Row.Key & "\")
                    Continue For
                End If
                With _MainSanRS
                    .Index = "sIndex1"
                    ' The row is found again by (Path, code) because the collection loop left the
                    ' cursor elsewhere.
                    .Seek("=", Path, Row.Key)
                    Dim Formula As String = String.Empty & .Fields("산식").Value
                    ' A blank or whitespace-only formula leaves the row untouched, including its
                    ' 수량.
                    If Formula.Trim.Length = 0 Then Continue For
                    ' The formula is cleaned by gfSanReSet, then fitted to the column limit, which
                    ' is the first value of the "a|b" MSanLineMax property read in the
                    ' constructor.
                    Dim NewFormula As String = Prinevik.PrinevikGeneral.gfSanMaxCon(Prinevik.PrinevikGeneral.gfSanReSet(Formula), CInt(_MainSanLineMax(0)), False)
                    ' The quantity is evaluated from the formula with gfRemoveForCalc applied,
                    ' then rounded in Normal mode to the digit count held in _SanDecFormat.
                    Dim Qty As Decimal = Common.MathF.Round(CDec(SolGlobal.gCalc.Evaluate(Prinevik.PrinevikGeneral.gfRemoveForCalc(NewFormula))), CInt(_SanDecFormat), Common.MathF.RoundMode.Normal)
                    .Edit()
                    .Fields("산식").Value = NewFormula
                    .Fields("수량").Value = Qty
                    .Update()
                End With
            Next
        End Sub

    End Class
End Namespace
