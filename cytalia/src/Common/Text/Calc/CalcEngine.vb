Imports System.Globalization

Namespace Common.Text.Calc

    ''' <summary>토큰 종류</summary>
    Friend Enum TKID
        ''' <summary>
        ''' The parser branches on ID for the exact operation; ADD and SUB also serve as unary signs
        ''' because ParseUnary tests the ID.
        ''' </summary>
        ADD
        [SUB]
        MUL
        DIV
        POWER
        OPEN
        CLOSE
        COMMA
        ATOM
        ''' <summary>
        ''' Tokenize always appends one END, so parsers read _Tokens(_Pos) without bounds checks and
        ''' every operator loop stops on it.
        ''' </summary>
        [END]
    End Enum

    ''' <summary>토큰 분류 (우선순위 순서)</summary>
    Friend Enum TKTYPE
        ADDSUB
        MULDIV
        POWER
        GROUP
        LITERAL
        IDENTIFIER
    End Enum

    ''' <summary>
    ''' 산출식 계산엔진. 사칙연산, 거듭제곱(^), 괄호, 부호(+,-), 함수(Functions)를 계산한다.
    ''' 산식이 잘못되면 예외를 던지지 않고 0 을 돌려주며 ErrorMsg 에 내용을 남긴다.
    ''' </summary>
    Friend Class CalcEngine

        ''' <summary>마지막 Evaluate 의 오류내용 (정상이면 "")</summary>
        Public ErrorMsg As String = ""

        ''' <summary>사용가능한 함수 (이름은 대소문자 구분없음)</summary>
        Public Functions As New Dictionary(Of String, Func(Of Double(), Double))(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' Set by each Evaluate call and shared by all Parse methods through _Pos, so calls on one
        ''' instance must not overlap.
        ''' </summary>
        Private _Tokens As List(Of Token)
        Private _Pos As Integer

        ''' <summary>
        ''' Functions is public, so callers can add or replace entries; each function receives all
        ''' parsed arguments, in order, as one array.
        ''' </summary>
        Public Sub New()
            Functions.Add("TRUNC", Function(a) TruncDigits(a))
            ' Uses Decimal with AwayFromZero, so ROUND(2.345, 2) gives 2.35; values outside
            ' Decimal range make CDec throw, which Evaluate reports through ErrorMsg.
            Functions.Add("ROUND", Function(a) CDbl(Math.Round(CDec(a(0)), Digits(a), MidpointRounding.AwayFromZero)))
            ' Rounds the magnitude up, then restores the sign: ROUNDUP(-2.341, 2) gives 234.1,
            ' Ceiling 235, /100 = 2.35, times Sign -1 = -2.35.
            Functions.Add("ROUNDUP", Function(a) CDbl(Math.Sign(a(0)) * Math.Ceiling(Math.Abs(CDec(a(0))) * CDec(10 ^ Digits(a))) / CDec(10 ^ Digits(a))))
            Functions.Add("ROUNDDOWN", Function(a) TruncDigits(a))
            Functions.Add("SQRT", Function(a) Math.Sqrt(a(0)))
            Functions.Add("SQR", Function(a) Math.Sqrt(a(0)))
            Functions.Add("ABS", Function(a) Math.Abs(a(0)))
            ' Floor, not truncation: INT(-2.5) is -3 while TRUNC(-2.5) is -2.
            Functions.Add("INT", Function(a) Math.Floor(a(0)))
            Functions.Add("MIN", Function(a) a.Min)
            Functions.Add("MAX", Function(a) a.Max)
            Functions.Add("SUM", Function(a) a.Sum)
            Functions.Add("AVE", Function(a) a.Average)
            ' PI ignores its arguments and is the only name ParseAtom accepts without any, so PI
            ' and PI() both work.
            Functions.Add("PI", Function(a) Math.PI)
            Functions.Add("SIN", Function(a) Math.Sin(a(0)))
            Functions.Add("COS", Function(a) Math.Cos(a(0)))
            Functions.Add("TAN", Function(a) Math.Tan(a(0)))
            Functions.Add("ATAN", Function(a) Math.Atan(a(0)))
            Functions.Add("RADIANS", Function(a) a(0) * Math.PI / 180)
            Functions.Add("DEGREES", Function(a) a(0) * 180 / Math.PI)
        End Sub

        ''' <summary>
        ''' A missing second argument means 0 places; CInt rounds a fractional count to even, so 2.5
        ''' becomes 2.
        ''' </summary>
        Private Shared Function Digits(a As Double()) As Integer
            Return If(a.Length > 1, CInt(a(1)), 0)
        End Function

        ''' <summary>
        ''' Scales by 10^digits in Decimal, truncates toward zero and scales back: 2.567 at 2 places
        ''' gives 256.7, 256, 2.56; 1234 at -2 places gives 12.34, 12, 1200.
        ''' </summary>
        Private Shared Function TruncDigits(a As Double()) As Double
            Return CDbl(Math.Truncate(CDec(a(0)) * CDec(10 ^ Digits(a))) / CDec(10 ^ Digits(a)))
        End Function

        ''' <summary>산식을 계산한다. 오류가 있으면 0 을 돌려주고 ErrorMsg 를 채운다.</summary>
        Public Function Evaluate(Expression As String) As Double
            ErrorMsg = ""
            Try
                If Expression Is Nothing OrElse Expression.Trim.Length = 0 Then Throw New FormatException("산식이 없습니다.")
                _Tokens = Tokenize(Expression)
                _Pos = 0
                Dim Value As Double = ParseAddSub()
                ' Parsing can stop early, e.g. '2 3' at the literal 3 or '(1))' at the extra ')',
                ' so leftover tokens are an error.
                If _Tokens(_Pos).ID <> TKID.END Then Throw New FormatException("산식 오류: '" & CStr(_Tokens(_Pos).Value) & "' 위치가 잘못되었습니다.")
                ' Double division by zero does not throw: 1/0 gives Infinity and 0/0 gives NaN, so
                ' both are caught here.
                If Double.IsNaN(Value) OrElse Double.IsInfinity(Value) Then Throw New FormatException("산식 오류: 계산할 수 없는 값입니다. (0 으로 나누기 등)")
                Return Value
            Catch ex As Exception
                ' Any exception becomes ErrorMsg and a 0 result, so callers must check ErrorMsg to
                ' tell a real 0 from a failure.
                ErrorMsg = ex.Message
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Signs are never folded into numbers: '-3' becomes SUB then 3, and ParseUnary applies the
        ''' sign.
        ''' </summary>
        Private Function Tokenize(Expression As String) As List(Of Token)
            Dim List As New List(Of Token)
            Dim i As Integer = 0
            Do While i < Expression.Length
                Dim c As Char = Expression(i)
                If Char.IsWhiteSpace(c) Then
                    i += 1
                ElseIf Char.IsDigit(c) OrElse c = "."c Then
                    Dim Start As Integer = i
                    Do While i < Expression.Length AndAlso (Char.IsDigit(Expression(i)) OrElse Expression(i) = "."c)
                        i += 1
                    Loop
                    ' 지수표기 (1E-05)
                    If i < Expression.Length - 1 AndAlso Char.ToUpper(Expression(i)) = "E"c Then
                        Dim j As Integer = i + 1
                        If (Expression(j) = "+"c OrElse Expression(j) = "-"c) Then j += 1
                        If j < Expression.Length AndAlso Char.IsDigit(Expression(j)) Then
                            i = j
                            Do While i < Expression.Length AndAlso Char.IsDigit(Expression(i))
                                i += 1
                            Loop
                        End If
                    End If
                    Dim Number As Double
                    If Not Double.TryParse(Expression.Substring(Start, i - Start), NumberStyles.Float, CultureInfo.InvariantCulture, Number) Then
                        Throw New FormatException("산식 오류: 숫자 '" & Expression.Substring(Start, i - Start) & "' 가 잘못되었습니다.")
                    End If
                    List.Add(New Token(Number, TKID.ATOM, TKTYPE.LITERAL))
                ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                    Dim Start As Integer = i
                    Do While i < Expression.Length AndAlso (Char.IsLetterOrDigit(Expression(i)) OrElse Expression(i) = "_"c OrElse Expression(i) = "."c)
                        i += 1
                    Loop
                    List.Add(New Token(Expression.Substring(Start, i - Start), TKID.ATOM, TKTYPE.IDENTIFIER))
                Else
                    Select Case c
                        Case "+"c : List.Add(New Token(c, TKID.ADD, TKTYPE.ADDSUB))
                        Case "-"c : List.Add(New Token(c, TKID.SUB, TKTYPE.ADDSUB))
                        Case "*"c : List.Add(New Token(c, TKID.MUL, TKTYPE.MULDIV))
                        Case "/"c : List.Add(New Token(c, TKID.DIV, TKTYPE.MULDIV))
                        Case "^"c : List.Add(New Token(c, TKID.POWER, TKTYPE.POWER))
                        Case "("c : List.Add(New Token(c, TKID.OPEN, TKTYPE.GROUP))
                        Case ")"c : List.Add(New Token(c, TKID.CLOSE, TKTYPE.GROUP))
                        Case ","c : List.Add(New Token(c, TKID.COMMA, TKTYPE.GROUP))
                        Case Else
                            Throw New FormatException("산식 오류: 문자 '" & c & "' 는 사용할 수 없습니다.")
                    End Select
                    i += 1
                End If
            Loop
            List.Add(New Token("", TKID.END, TKTYPE.GROUP))
            Return List
        End Function

        ' 덧셈, 뺄셈
        Private Function ParseAddSub() As Double
            ' Left-associative: 10-3-2 folds as (10-3)-2 = 5, since each right operand is one
            ' MulDiv term.
            Dim Value As Double = ParseMulDiv()
            Do While _Tokens(_Pos).Type = TKTYPE.ADDSUB
                Dim Id As TKID = _Tokens(_Pos).ID
                _Pos += 1
                Dim Right As Double = ParseMulDiv()
                Value = If(Id = TKID.ADD, Value + Right, Value - Right)
            Loop
            Return Value
        End Function

        ' 곱셈, 나눗셈
        Private Function ParseMulDiv() As Double
            Dim Value As Double = ParseUnary()
            Do While _Tokens(_Pos).Type = TKTYPE.MULDIV
                Dim Id As TKID = _Tokens(_Pos).ID
                _Pos += 1
                Dim Right As Double = ParseUnary()
                Value = If(Id = TKID.MUL, Value * Right, Value / Right)
            Loop
            Return Value
        End Function

        ' 부호
        Private Function ParseUnary() As Double
            ' Signs bind looser than ^: '-2^2' applies the sign to 2^2, giving -4; repeated signs
            ' stack, so '--3' is 3.
            Select Case _Tokens(_Pos).ID
                Case TKID.ADD
                    _Pos += 1
                    Return ParseUnary()
                Case TKID.SUB
                    _Pos += 1
                    Return -ParseUnary()
            End Select
            Return ParsePower()
        End Function

        ' 거듭제곱 (오른쪽 결합)
        Private Function ParsePower() As Double
            ' The exponent goes through ParseUnary, which returns here, so ^ is right-associative
            ' and may be signed: 2^3^2 = 2^9 = 512 and 2^-1 = 0.5.
            Dim Value As Double = ParseAtom()
            If _Tokens(_Pos).ID = TKID.POWER Then
                _Pos += 1
                Value = Value ^ ParseUnary()
            End If
            Return Value
        End Function

        ' 숫자, 괄호, 함수
        Private Function ParseAtom() As Double
            Dim Tk As Token = _Tokens(_Pos)
            Select Case True
                Case Tk.Type = TKTYPE.LITERAL
                    _Pos += 1
                    Return CDbl(Tk.Value)
                Case Tk.ID = TKID.OPEN
                    _Pos += 1
                    Dim Value As Double = ParseAddSub()
                    Expect(TKID.CLOSE, ")")
                    Return Value
                Case Tk.Type = TKTYPE.IDENTIFIER
                    _Pos += 1
                    Dim Name As String = CStr(Tk.Value)
                    If Not Functions.ContainsKey(Name) Then Throw New FormatException("산식 오류: '" & Name & "' 는 알 수 없는 이름입니다.")
                    Dim Args As New List(Of Double)
                    ' Parentheses are optional, but without them the argument list stays empty, so
                    ' 'SQRT 4' fails at the check below.
                    If _Tokens(_Pos).ID = TKID.OPEN Then
                        _Pos += 1
                        If _Tokens(_Pos).ID <> TKID.CLOSE Then
                            ' Each argument is a full expression, so commas inside a nested call
                            ' belong to that inner call.
                            Args.Add(ParseAddSub())
                            Do While _Tokens(_Pos).ID = TKID.COMMA
                                _Pos += 1
                                Args.Add(ParseAddSub())
                            Loop
                        End If
                        Expect(TKID.CLOSE, ")")
                    End If
                    ' An empty '()' passes the parser and is rejected here for every name except
                    ' PI.
                    If Args.Count = 0 AndAlso Not Name.Equals("PI", StringComparison.OrdinalIgnoreCase) Then
                        Throw New FormatException("산식 오류: 함수 '" & Name & "' 의 인수가 없습니다.")
                    End If
                    ' Past the check each call has at least one argument, so every built-in's a(0)
                    ' exists.
                    Return Functions(Name)(Args.ToArray)
                Case Tk.ID = TKID.END
                    Throw New FormatException("산식 오류: 산식이 완결되지 않았습니다.")
                Case Else
                    ' An operator, ',' or ')' standing where an operand belongs, e.g. '3+*2'.
                    Throw New FormatException("산식 오류: '" & CStr(Tk.Value) & "' 위치가 잘못되었습니다.")
            End Select
        End Function

        ''' <summary>
        ''' Consumes the required token or throws naming it; every closing ')' goes through here.
        ''' </summary>
        Private Sub Expect(Id As TKID, Text As String)
            If _Tokens(_Pos).ID <> Id Then Throw New FormatException("산식 오류: '" & Text & "' 가 필요합니다.")
            _Pos += 1
        End Sub

    End Class

End Namespace
