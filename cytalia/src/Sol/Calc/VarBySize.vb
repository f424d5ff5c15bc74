' Rewrites the quantities of one path's rows in the shared main recordset by substituting
' single-letter variables into formulas that start with "=". VarCalc reads every row of the path.
' Rows whose 규격 is a lone letter become name-to-quantity pairs, and formula rows become _VarItem
' entries. psCalc then tokenizes each formula with _VarPaserItem and replaces variable tokens with
' their values. Finally the expanded text and its evaluated result are written back to 산식 and 수량.
' Reading must finish before substitution, because a formula may name a variable defined on a
' later row.
Imports System.Windows.Forms
Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.RalriLia.SolCADGeneral
Namespace Sol.Calc
Class VarBySize
    ''' <summary>
    ''' One formula row waiting for write-back. Path and ItemCode find the row again under sIndex1.
    ''' Formula holds the stripped formula text. FormulaValue starts as that text, or "0" when the
    ''' formula is unusable, and psCalc replaces it with the substituted text.
    ''' </summary>
    Private Class _VarItem
        Public IsWrite As Boolean
        Public Path As String
        Public ItemCode As String
        Public Var As String
        Public Func As String
        Public Formula As String
        Public FormulaValue As String
        Public Sub New(Var As String, Func As String, Formula As String, FormulaValue As String, IsWrite As Boolean, Path As String, ItemCode As String)
            Me.Var = Var
            Me.Func = Func
            Me.Formula = Formula
            Me.FormulaValue = FormulaValue
            Me.IsWrite = IsWrite
            Me.Path = Path
            Me.ItemCode = ItemCode
        End Sub
    End Class
    Private Const _LOOP_ERROR_TEXT As String = "오류!(순환참조)"
    ''' <summary>
    ''' Number of decimal places SetDecimalPoint keeps when GetFuncCalcValue rounds its result.
    ''' </summary>
    Private Const _DECIMALPOINT As Integer = 4
    ''' <summary>
    ''' Token separators for _VarPaserItem; each occurrence ends the current operand and becomes a
    ''' symbol token, or joins the symbol token just before it.
    ''' </summary>
    Private Shared _SymbolsChar As Char() = "()+-*/<>,".ToCharArray
    ''' <summary>
    ''' Counts rows written by VarCalc; it is never reset, so it totals across calls on the same
    ''' instance.
    ''' </summary>
    Private _WriteCount As Integer
    Private Const FuncNameMax As String = "MAX"
    Private Const FuncNameMin As String = "MIN"
    Private Const FuncNameAve As String = "AVE"
    Private Const FuncNameSub As String = "SUB"
    Private Const FuncNameAdd As String = "ADD"
    Private Const FuncNameIf As String = "IF"
    ''' <summary>
    ''' Splits a formula into tokens that Join reassembles exactly, and lists the indexes of
    ''' non-numeric operand tokens, which psCalc treats as variable candidates. Example: "(A+B)*2"
    ''' gives Items "(", "A", "+", "B", ")*", "2" and VarIndexList 1, 3.
    ''' </summary>
    Private Class _VarPaserItem
        Private _Items As String()
        Private _VarIndexList As List(Of Integer)
        Public ReadOnly Property Items As String()
            Get
                Return _Items
            End Get
        End Property
        Public ReadOnly Property VarIndexList As List(Of Integer)
            Get
                Return _VarIndexList
            End Get
        End Property
        Public Sub New(Formula As String)
            GetParse(Formula)
        End Sub
        Private Sub GetParse(Formula As String)
            Dim Len As Integer = Formula.Length
            Dim nIdx As Integer = -1
            ' One slot per character is more than the most tokens possible; the array is trimmed
            ' to the filled part at the end.
            ReDim _Items(Len)
            _VarIndexList = New List(Of Integer)

            Dim Start As Integer = 0
            ' Each pass finds the nearest symbol at or after Start, emits the operand before it
            ' and then the symbol, and moves Start past the symbol.
            While True
                Dim Last As Integer = Len
                For Each Item As Char In _SymbolsChar
                    Dim Ni As Integer = Formula.IndexOf(Item, Start)
                    If Ni < 0 Then Continue For
                    If Item = "'"c Then
                        Dim Fd As Integer = Formula.IndexOf(Item, Ni + 1)
                        If Fd > -1 Then
                            nIdx += 1
                            _Items(nIdx) = Formula.Substring(Ni + 1, Fd - Ni - 1)
                            _VarIndexList.Add(nIdx)
                            Last = Fd
                            Start = Last + 1
                            Continue While
                        End If
                        If Last > Ni Then
                            Last = Ni
                        End If
                        Continue For
                    End If
                    If Last > Ni Then Last = Ni
                Next
                ' No symbol remains, so the rest is the final operand, listed as a variable only
                ' when it is not numeric; Start >= Len means the formula ended on a symbol.
                If Last = Len Then
                    If Start >= Last Then Exit While
                    nIdx += 1
                    _Items(nIdx) = Formula.Substring(Start, Last - Start)
                    If IsNumeric(_Items(nIdx)) Then Exit While
                    _VarIndexList.Add(nIdx)
                    Exit While
                End If
                ' A symbol at position 0 can occur only on the first pass; it has no operand
                ' before it and becomes its own token.
                If Last = 0 Then
                    nIdx += 1
                    _Items(nIdx) = CStr(Formula.Chars(0))
                    Start = Last + 1
                    Continue While
                End If
                Dim Intx As String = Formula.Substring(Start, Last - Start)
                ' Two symbols in a row, such as ")*", are merged into the previous symbol token
                ' instead of producing an empty operand.
                If Intx.Length = 0 Then
                    _Items(nIdx) &= Formula.Substring(Start, 1)
                    Start += 1
                    Continue While
                End If
                nIdx += 1
                _Items(nIdx) = Intx
                ' Operands such as "2" or "1.5" stay literal; anything else, function names
                ' included, is listed for substitution.
                If IsNumeric(Intx) = False Then
                    _VarIndexList.Add(nIdx)
                End If
                nIdx += 1
                _Items(nIdx) = CStr(Formula.Chars(Last))
                Start = Last + 1
            End While
            ' Keeps only the nIdx + 1 filled tokens so the joined text matches the formula.
            ReDim Preserve _Items(nIdx)
        End Sub
    End Class

    ''' <summary>
    ''' True only when gfLenH gives 1 and the first character code lies in 65–90 or 97–122, that is
    ''' ASCII A–Z or a–z; "B" passes, while "[" (91) and "1" fail.
    ''' </summary>
    Private Function IsVar(Var As String) As Boolean
        If Prinevik.PrinevikGeneral.gfLenH(Var) <> 1 Then
            Return False
        End If
        Dim I As Integer = Asc(Var)
        If I < 65 OrElse I > 122 Then
            Return False
        End If
        If I > 90 AndAlso I < 97 Then
            Return False
        End If
        Return True
    End Function
    Public ReadOnly Property WriteCount As Integer
        Get
            Return _WriteCount
        End Get
    End Property
    ''' <summary>
    ''' Handles the rows whose 경로명 equals Path in three passes: collect, substitute, write back.
    ''' Only formula rows are written; variable rows and other rows are read but left unchanged.
    ''' </summary>
    Public Sub VarCalc(Path As String)
        Dim VarItemList As New List(Of _VarItem), VarDict As New Dictionary(Of String, Double)
        ' Seek lands on the first key at or after Path under sIndex2, and the loop stops at the
        ' first row belonging to another path.
        With SolGlobal.gMainSanRS
            .Index = "sIndex2"
#Disable Warning IDE0058 ' 식 값이 사용되었습니다.
            .Seek(">=", Path, -1)
#Enable Warning IDE0058 ' 식 값이 사용되었습니다.
            Do Until .EOF
                If .Fields("경로명").Value <> Path Then Exit Do
                Dim ItemCode As String = CStr(.Fields("자재코드").Value), Qty As Double = CDbl(.Fields("수량").Value)
                ' Concatenating with "" turns a Null 규격 into an empty string before the tests
                ' below.
                Dim sFormula As String = CStr("" & .Fields("규격").Value)
                Dim VarItem As _VarItem
                If IsVar(sFormula) Then
                    ' When a letter is defined twice in the path, the quantity from the first row
                    ' read wins.
                    If VarDict.ContainsKey(sFormula) = False Then
                        VarDict.Add(sFormula, Qty)
                    End If
                ElseIf sFormula.StartsWith("=") Then
                    ' Drops the leading "=" and every space, e.g. "= A * 2" becomes "A*2".
                    Dim Formula As String = sFormula.Remove(0, 1).Replace(" ", "")
                    If gfParenthesesOk(Formula) Then
                        Dim ParamText As String = ""
                        Dim FuncText As String = GetFuncAndParamText(Formula, ParamText)
                        ' Both parts are empty when nothing followed the "=". Such a row, like one
                        ' rejected by gfParenthesesOk, is written with the value "0".
                        If FuncText.Length = 0 AndAlso ParamText.Length = 0 Then
                            VarItem = New _VarItem(sFormula, String.Empty, String.Empty, "0", True, Path, ItemCode)
                        Else
                            ' FormulaValue starts as the raw formula and is overwritten by psCalc.
                            VarItem = New _VarItem(sFormula, FuncText, Formula, Formula, True, Path, ItemCode)
                        End If
                    Else
                        VarItem = New _VarItem(sFormula, String.Empty, String.Empty, "0", True, Path, ItemCode)
                    End If
                    VarItemList.Add(VarItem)
                End If
                .MoveNext()
            Loop
            ' Substitution runs only after every row is read, so a formula can use a letter
            ' defined on any row of the path.
            For Each VarItem As _VarItem In VarItemList
                psCalc(VarDict, VarItem)
            Next
            ' Write-back locates each row by its path and item code, which is the key sought under
            ' sIndex1.
            .Index = "sIndex1"
            For Each VarItem As _VarItem In VarItemList
                If VarItem.IsWrite Then
#Disable Warning IDE0058 ' 식 값이 사용되었습니다.
                    .Seek("=", VarItem.Path, VarItem.ItemCode)
#Enable Warning IDE0058 ' 식 값이 사용되었습니다.
                    .Edit()
                    ' Example: with A = 3 and B = 4, 산식 receives "(3+4)*2" and 수량 receives what
                    ' gCalc.Evaluate returns for that text.
                    .Fields("산식").Value = VarItem.FormulaValue
                    .Fields("수량").Value = SolGlobal.gCalc.Evaluate(VarItem.FormulaValue)
                    .Update(1, False)
                    _WriteCount += 1
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds Var.FormulaValue by tokenizing Var.Formula and replacing each candidate token with
    ''' its VarDict value, or with "0" when absent. Items with an empty Formula keep their "0".
    ''' </summary>
    Private Sub psCalc(VarDict As Dictionary(Of String, Double), Var As _VarItem)
        Dim sFormula As String = Var.Formula
        If sFormula.Length > 0 Then
            Dim PaserItem As New _VarPaserItem(Var.Formula)
            For Each Idx As Integer In PaserItem.VarIndexList
                Dim Item As String = PaserItem.Items(Idx)
                ' Single letters are looked up exactly as written, so "a" and "A" are distinct
                ' keys; longer names are upper-cased before the function check and the lookup.
                If IsVar(Item) = False Then Item = Item.ToUpper
                ' Tokens recognized by IsInternalFunc stay in the text as originally written.
                If SolGlobal.gSolFunc.IsInternalFunc(Item) Then Continue For
                If VarDict.ContainsKey(Item) Then
                    PaserItem.Items(Idx) = CStr(VarDict.Item(Item))
                Else
                    PaserItem.Items(Idx) = "0"
                End If
            Next
            ' Example: "A*2+B" with A = 3 and B undefined yields "3*2+0".
            sFormula = Join(PaserItem.Items, String.Empty)
            Var.FormulaValue = sFormula
        End If
    End Sub

    ''' <summary>
    ''' Dispatches on the function name. An empty name evaluates the first parameter with gCalc. SUB
    ''' subtracts when given two parameters and otherwise returns the first. Every other listed name
    ''' passes the whole array to Calc.Func. The value is then rounded to _DECIMALPOINT places.
    ''' </summary>
    Private Function GetFuncCalcValue(Func As String, ByRef Params As String()) As Decimal
        Try
            Dim Value As Decimal = Nothing
            Select Case Func
                Case String.Empty
                    Value = CDec(SolGlobal.gCalc.Evaluate(Params(0)))
                Case FuncNameMax
                    Value = Calc.Func.Max(Params)
                Case FuncNameMin
                    Value = Calc.Func.Min(Params)
                Case FuncNameAve
                    Value = Calc.Func.Ave(Params)
                Case FuncNameSub
                    If Params.Length = 2 Then
                        Value = Calc.Func.Sub(Params(0), Params(1))
                    Else
                        Value = CDec(Params(0))
                    End If
                Case FuncNameAdd
                    Value = Calc.Func.Add(Params)
                Case FuncNameIf
                    Value = Calc.Func.If(Params)
            End Select
            Return SetDecimalPoint(Value, _DECIMALPOINT)
        Catch ex As Exception
        End Try
    End Function
    ' Returns the text before the first "(" and passes back, through ParamText, the text between
    ' that "(" and the final character; e.g. "MAX(A,B)" gives "MAX" and "A,B". Without a "(", the
    ' name is empty and ParamText is the whole text.
    Private Function GetFuncAndParamText(Criterion As String, ByRef ParamText As String) As String
        Dim n As Integer = Criterion.IndexOf("(")
        If n = -1 Then
            ParamText = Criterion
            Return String.Empty
        End If
        Dim Func As String = Criterion.Substring(0, n)
        ParamText = Criterion.Remove(Criterion.Length - 1).Substring(n + 1)
        Return Func
    End Function
    ''' <summary>
    ''' Rounds halves away from zero, e.g. 2.00005 to 4 places gives 2.0001 where banker's rounding
    ''' would give 2.0000.
    ''' </summary>
    Private Function SetDecimalPoint(DecimalValue As Decimal, DecimalPoint As Integer) As Decimal
        Return Math.Round(DecimalValue, DecimalPoint, MidpointRounding.AwayFromZero)
    End Function
End Class
End Namespace
