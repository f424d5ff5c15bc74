Namespace Admin.Spec
    ''' <summary>
    ''' 수량산출 계산 옵션 (품셈, 손료, 단가 비율, 소수점). 기본값은 품셈/손료를 계산하지 않고 단가를 그대로(100%) 쓴다.
    ''' </summary>
    Friend Class CalcProp
        ''' <summary>품셈 규격 계산</summary>
        Public CalcPumSpec As Boolean = False
        ''' <summary>품셈 세부 계산</summary>
        Public CalcPumDetail As Boolean = False
        ''' <summary>품셈 규격 항목 생성</summary>
        Public CreatePumSpec As Boolean = False
        ''' <summary>품셈 규격 최소값 적용</summary>
        Public PumSpecMin As Boolean = False
        ''' <summary>품셈 규격 적용율(%)</summary>
        Public PumSpecPercent As Decimal = 100D
        ''' <summary>품셈 규격 소수점 형식</summary>
        Public PumSpecDec As String = "0.000"
        ''' <summary>품셈 세부 소수점 형식</summary>
        Public PumDetailDec As String = "0.000"
        ''' <summary>손료 계산</summary>
        Public CalcRent As Boolean = False
        ''' <summary>손료 항목 생성</summary>
        Public CreateRent As Boolean = False
        ''' <summary>손료를 할증전 수량(산출수량)으로 계산</summary>
        Public CalcRentBySanQty As Boolean = False
        ''' <summary>손료율(%)</summary>
        Public RentPercent As Decimal = 100D
        ''' <summary>재료비, 노무비, 경비 적용율(%)</summary>
        Public Price1Percent As Decimal = 100D
        Public Price2Percent As Decimal = 100D
        Public Price3Percent As Decimal = 100D
        ''' <summary>소수점 형식 (행: 0 단가/1 금액, 열: 0 수량/1 금액)</summary>
        Public DecFormat1(,) As String = {{"0.000", "0"}, {"0.000", "0"}}

        ''' <summary>DecFormat1 의 소수점 자리수</summary>
        Public Function DecFormat1Int(ByVal Row As Integer, ByVal Col As Integer) As Integer
            Return Common.Util.MathUtil.RoundPoint(DecFormat1(Row, Col))
        End Function
    End Class

    Friend Class Calc
        ''' <summary>재료비, 노무비, 경비</summary>
        Public Structure Prices
            Public Price1 As Decimal
            Public Price2 As Decimal
            Public Price3 As Decimal

            Public Shared Operator +(ByVal a As Prices, ByVal b As Prices) As Prices
                Return New Prices With {.Price1 = a.Price1 + b.Price1, .Price2 = a.Price2 + b.Price2, .Price3 = a.Price3 + b.Price3}
            End Operator

            ''' <summary>대상 코드("01" 재료비, "02" 노무비, "03" 경비, "04" 합계)의 금액</summary>
            Public Function PriceByTarget(ByVal Target As String) As Decimal
                Select Case ("" & Target).Trim
                    Case "01" : Return Price1
                    Case "02" : Return Price2
                    Case "03" : Return Price3
                    Case "04" : Return Price1 + Price2 + Price3
                End Select
                Return 0D
            End Function

            ''' <summary>손료 대상 글자(재료비, 노무비, 경비, 합계)의 금액</summary>
            Public Function PriceByRentTarget(ByVal RentTarget As Object) As Decimal
                Return PriceByTarget(Rent.PriceKindToApplyKind(("" & RentTarget).Trim))
            End Function
        End Structure
    End Class
End Namespace
