' Shared numeric helpers that take each operand as a string, use it directly when IsNumeric
' accepts it and otherwise pass it to gCalc.Evaluate, then combine the values. Max, Min, Ave and
' Add have two-operand and array forms. Sub always evaluates both operands and does not go below
' zero. Results are Decimal values rounded to three places, with midpoints rounded away from zero.
' If is the exception and returns Double: it uses CriterionPaser to split a criterion such as
' "A>=3" into operand, operator and operand, compares them, and returns one of two branch values.
Imports System.Math

Namespace Sol.Calc
    Class Func
        '2013.08.27 floor.add(S)
        Public Overloads Shared Function Max(ByVal sValue1 As String, ByVal sValue2 As String) As Decimal
            ' Each operand is converted on its own before the comparison, and only the larger
            ' value is rounded, so 1.2345 and 1.2 give 1.235.
            Return Math.Round(CDec(Math.Max(If(IsNumeric(sValue1), CDec(sValue1), gCalc.Evaluate(sValue1)), If(IsNumeric(sValue2), CDec(sValue2), gCalc.Evaluate(sValue2)))), 3, MidpointRounding.AwayFromZero)
        End Function

        ''' <summary>
        ''' Rounding happens once, after the scan, so compared values keep full precision. An empty
        ''' array throws IndexOutOfRangeException at sValue(0), and a single element returns that
        ''' value rounded.
        ''' </summary>
        Public Overloads Shared Function Max(ByVal sValue() As String) As Decimal
            Dim RetVal As Decimal = 0.0

            ' The first element seeds the running maximum, so an all-negative array is not
            ' compared against a starting zero.
            RetVal = If(IsNumeric(sValue(0)), CDec(sValue(0)), CDec(gCalc.Evaluate(sValue(0))))

            For i As Integer = 1 To sValue.Length - 1
                Dim tmpVal As Decimal = If(IsNumeric(sValue(i)), CDec(sValue(i)), CDec(gCalc.Evaluate(sValue(i))))

                If RetVal < tmpVal Then
                    RetVal = tmpVal
                End If
            Next

            RetVal = Math.Round(RetVal, 3, MidpointRounding.AwayFromZero)

            Return RetVal
        End Function

        Public Overloads Shared Function Min(ByVal sValue1 As String, ByVal sValue2 As String) As Decimal
            Return Math.Round(CDec(Math.Min(If(IsNumeric(sValue1), CDec(sValue1), gCalc.Evaluate(sValue1)), If(IsNumeric(sValue2), CDec(sValue2), gCalc.Evaluate(sValue2)))), 3, MidpointRounding.AwayFromZero)
        End Function

        Public Overloads Shared Function Min(ByVal sValue() As String) As Decimal
            Dim RetVal As Decimal = 0.0

            RetVal = If(IsNumeric(sValue(0)), CDec(sValue(0)), CDec(gCalc.Evaluate(sValue(0))))

            For i As Integer = 1 To sValue.Length - 1
                Dim tmpVal As Decimal = If(IsNumeric(sValue(i)), CDec(sValue(i)), CDec(gCalc.Evaluate(sValue(i))))

                If RetVal > tmpVal Then
                    RetVal = tmpVal
                End If
            Next

            RetVal = Math.Round(RetVal, 3, MidpointRounding.AwayFromZero)

            Return RetVal
        End Function

        Public Overloads Shared Function Ave(ByVal sValue1 As String, ByVal sValue2 As String) As Decimal
            ' The sum is halved before rounding: 1.001 and 1.002 give 1.0015, which rounds away
            ' from zero to 1.002.
            Return Math.Round(Decimal.Divide(
                                (If(IsNumeric(sValue1), CDec(sValue1), gCalc.Evaluate(sValue1)) +
                                 If(IsNumeric(sValue2), CDec(sValue2), gCalc.Evaluate(sValue2))), 2), 3, MidpointRounding.AwayFromZero)
        End Function

        Public Overloads Shared Function Ave(ByVal sValue() As String) As Decimal
            Dim RetVal As Decimal = 0.0

            RetVal = If(IsNumeric(sValue(0)), CDec(sValue(0)), CDec(gCalc.Evaluate(sValue(0))))

            For i As Integer = 1 To sValue.Length - 1
                Dim tmpVal As Decimal = If(IsNumeric(sValue(i)), CDec(sValue(i)), CDec(gCalc.Evaluate(sValue(i))))

                RetVal += tmpVal
            Next

            ' The total is divided by the element count and then rounded: {"1","2","4"} gives 7/3
            ' = 2.3333... and returns 2.333.
            RetVal = Math.Round(Decimal.Divide(RetVal, sValue.Length), 3, MidpointRounding.AwayFromZero)

            Return RetVal
        End Function

        Public Overloads Shared Function [Sub](ByVal sValue1 As String, ByVal sValue2 As String) As Decimal
            ' Unlike the other helpers, both operands always go through gCalc.Evaluate, with no
            ' IsNumeric shortcut.
            Dim RetVal As Decimal = CDec(gCalc.Evaluate(sValue1))
            Dim tmpVal As Decimal = CDec(gCalc.Evaluate(sValue2))

            RetVal -= tmpVal

            ' Negative differences are clamped to zero: operands that evaluate to 3 and 5 give 0,
            ' not -2. A difference of exactly zero takes the rounding branch.
            If RetVal < 0D Then
                Return 0
            Else
                RetVal = Math.Round(RetVal, 3, MidpointRounding.AwayFromZero)
                Return RetVal
            End If


        End Function

        Public Overloads Shared Function Add(ByVal sValue1 As String, ByVal sValue2 As String) As Decimal
            Return Math.Round(CDec((If(IsNumeric(sValue1), CDec(sValue1), gCalc.Evaluate(sValue1)) + If(IsNumeric(sValue2), CDec(sValue2), gCalc.Evaluate(sValue2)))), 3, MidpointRounding.AwayFromZero)
        End Function

        ''' <summary>
        ''' No element is rounded before the final Math.Round, so three values of 0.0004 total
        ''' 0.0012 and give 0.001.
        ''' </summary>
        Public Overloads Shared Function Add(ByVal sVar() As String) As Decimal
            Dim RetVal As Decimal = 0.0

            RetVal = If(IsNumeric(sVar(0)), CDec(sVar(0)), CDec(gCalc.Evaluate(sVar(0))))

            For i As Integer = 1 To sVar.Length - 1
                Dim tmpVal As Decimal = If(IsNumeric(sVar(i)), CDec(sVar(i)), CDec(gCalc.Evaluate(sVar(i))))

                RetVal += tmpVal
            Next

            RetVal = Math.Round(RetVal, 3, MidpointRounding.AwayFromZero)

            Return RetVal
        End Function

        '.LINE 기능의 계산 함수
        Public Overloads Shared Function LineMax(ByVal sValue1 As String, ByVal sValue2 As String) As Decimal
            ' Same computation as the two-operand Max; LineMin likewise matches the two-operand
            ' Min.
            Return Math.Round(CDec(Math.Max(If(IsNumeric(sValue1), CDec(sValue1), gCalc.Evaluate(sValue1)), If(IsNumeric(sValue2), CDec(sValue2), gCalc.Evaluate(sValue2)))), 3, MidpointRounding.AwayFromZero)
        End Function

        Public Overloads Shared Function LineMin(ByVal sValue1 As String, ByVal sValue2 As String) As Decimal
            Return Math.Round(CDec(Math.Min(If(IsNumeric(sValue1), CDec(sValue1), gCalc.Evaluate(sValue1)), If(IsNumeric(sValue2), CDec(sValue2), gCalc.Evaluate(sValue2)))), 3, MidpointRounding.AwayFromZero)
        End Function

        'If문 관련 함수 시작
        Public Shared Function CriterionPaser(ByVal sCriterion As String) As String()
            Dim RetVal As String()
            Dim sTmp As String()

            ' Splitting on the comparison operators leaves only the operand texts, and
            ' RemoveEmptyEntries drops any empty piece left at either end.
            sTmp = sCriterion.Split(gCOMPARE_OPERATOR, System.StringSplitOptions.RemoveEmptyEntries)

            ' Anything other than exactly two operands, such as "A" or "A>B>C", yields a
            ' one-element array, which [If] rejects through its length check and answers 0.
            If sTmp.Length <> 2 Then
                RetVal = {""}
            Else
                ' The operator is the text between the two operands. For example,
                ' "A>=3" splits to "A" and "3" and leaves ">=". It must match a Case in [If], or
                ' the If yields 0.
                Dim iOpStart As Integer = sCriterion.IndexOf(sTmp(0), StringComparison.Ordinal) + sTmp(0).Length
                Dim iOpEnd As Integer = sCriterion.LastIndexOf(sTmp(1), StringComparison.Ordinal)
                Dim sValue1 As String = sCriterion.Substring(iOpStart, iOpEnd - iOpStart)
                RetVal = {sTmp(0), sValue1, sTmp(1)}
            End If

            Return RetVal
        End Function

        ''' <summary>
        ''' sCriteria holds the criterion, the value for true and the value for false, in that
        ''' order. A different count, an unparsable criterion or an unlisted operator returns 0.0,
        ''' which looks the same as a branch that evaluates to zero.
        ''' </summary>
        Public Shared Function [If](ByVal sCriteria() As String) As Double
            Dim RetVal As Double = 0.0

            If sCriteria.Length <> 3 Then
                Return RetVal
            End If

            Dim sCrt As String() = CriterionPaser(sCriteria(0))

            If sCrt.Length <> 3 Then
                Return RetVal
            End If

            Dim v1, v2 As Double

            v1 = If(IsNumeric(sCrt(0)), CDbl(sCrt(0)), CDbl(gCalc.Evaluate(sCrt(0))))
            v2 = If(IsNumeric(sCrt(2)), CDbl(sCrt(2)), CDbl(gCalc.Evaluate(sCrt(2))))

            Dim compareRet As Boolean

            ' Matching is on the exact operator text, so "<>" and "!=" both mean not equal, and
            ' "=" and "==" both mean equal.
            Select Case sCrt(1)
                Case "<>", "!="
                    compareRet = v1 <> v2
                Case ">="
                    compareRet = v1 >= v2
                Case "<="
                    compareRet = v1 <= v2
                Case "=", "=="
                    compareRet = v1 = v2
                Case ">"
                    compareRet = v1 > v2
                Case "<"
                    compareRet = v1 < v2
                Case Else
                    Return 0.0
            End Select

            ' Only the chosen branch is converted or evaluated: for {"A>=3","10","20"} with A
            ' evaluating to 5, the result is 10 and "20" is never touched.
            If compareRet Then
                RetVal = If(IsNumeric(sCriteria(1)), CDbl(sCriteria(1)), CDbl(gCalc.Evaluate(sCriteria(1))))
            Else
                RetVal = If(IsNumeric(sCriteria(2)), CDbl(sCriteria(2)), CDbl(gCalc.Evaluate(sCriteria(2))))
            End If

            Return RetVal
        End Function
        'If문 관련 함수 끝

    End Class
End Namespace
