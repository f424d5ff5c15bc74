' Evaluates formula-defined variables held in a DAO list table and variable table, and writes each
' result back into the variable records. VarCalc_Default and VarCalc_F8 each read every list and
' collect its variables into _VarList, indexed by "list:variable" keys in _VarHash. They qualify
' function arguments, and GetOutVarValue resolves three-part references from other database files.
' Calculation then replaces each referenced name with that variable's value through CalcLoopF9 or
' CalcLoopF8, detects cycles by comparing formula texts along the path, and applies the named
' function in GetFuncCalcValue. GetParse is the shared tokenizer, results are rounded to four
' decimal places, and the F8 variants split on fewer characters than the F9 ones.
Imports Microsoft.Office.Interop.Access
Imports cytalia.Common.Database

Namespace Sol.Calc
    Class Var
        ''' <summary>
        ''' Stored as the value of each variable found on a reference cycle and of each variable
        ''' that depends on one; the CalcLoop methods compare a callee's Value to it to pass the
        ''' error upward.
        ''' </summary>
        Private Const _LOOP_ERROR_TEXT As String = "오류!(순환참조)"
        ''' <summary>
        ''' Number of decimal places SetDecimalPoint keeps for calculated and external values.
        ''' </summary>
        Private Const _DECIMALPOINT As Integer = 4
        ''' <summary>
        ''' Token delimiters for the F9 path: names are split at parentheses, arithmetic and
        ''' comparison operators and commas, so "L:A+3" yields the name "L:A".
        ''' </summary>
        Private _CheckReplaceCharF9() As Char = "()+-*/=<>,".ToCharArray
        ''' <summary>
        ''' Token delimiters for the F8 path: with no arithmetic operators, "A+B" stays a single
        ''' token and is handled as one name.
        ''' </summary>
        Private _CheckReplaceCharF8() As Char = "()=<>,".ToCharArray
        Private _DBFile As String
        Private _OutDBPath As String
        ''' <summary>
        ''' Both recordsets must be table-type, because Index and Seek are used on them.
        ''' </summary>
        Private _ListRS As Dao.Recordset
        Private _VarRS As Dao.Recordset
        ''' <summary>
        ''' Every collected variable in list order; the VarNum counter in each VarCalc method keeps
        ''' the _VarHash values equal to positions in this list.
        ''' </summary>
        Private _VarList As New List(Of _VarItem)
        ''' <summary>
        ''' Maps "list name:variable name" to an index in _VarList; the CalcLoop methods look up
        ''' formula tokens here, so qualified tokens must match this form exactly.
        ''' </summary>
        Private _VarHash As New Dictionary(Of String, Integer)
        ''' <summary>
        ''' One variable record during a run. IsCalculated means Value already holds the final text,
        ''' and IsWrite means Value is written back to 산식. Formula holds the qualified argument text
        ''' still to be resolved, and is empty for plain and fixed-zero items. RecordKey is the
        ''' record's 키, used to find the record again when writing.
        ''' </summary>
        Private Class _VarItem
            Public IsCalculated As Boolean
            Public IsWrite As Boolean
            Public Var As String
            Public Func As String
            Public Formula As String
            Public Value As String
            Public RecordKey As Integer
            Public Sub New(Var As String,
                           Func As String,
                           Formula As String,
                           Value As String,
                           IsCalculated As Boolean,
                           IsWrite As Boolean,
                           RecordKey As Integer)
                Me.Var = Var
                Me.Func = Func
                Me.Formula = Formula
                Me.Value = Value
                Me.IsWrite = IsWrite
                Me.IsCalculated = IsCalculated
                Me.RecordKey = RecordKey
            End Sub
        End Class
        ''' <summary>
        ''' Only stores the paths and recordsets; nothing is read until a VarCalc method runs.
        ''' _OutDBPath is the folder GetOutVarValue searches for three-part references.
        ''' </summary>
        Public Sub New(DBFile As String, OutDBPath As String, ByRef ListRS As Dao.Recordset, ByRef VarRS As Dao.Recordset)
            _DBFile = DBFile
            _OutDBPath = OutDBPath
            _ListRS = ListRS
            _VarRS = VarRS
        End Sub
        ''' <summary>
        ''' Number of records updated by the last VarCalc run; reset to zero before each write
        ''' phase.
        ''' </summary>
        Public WriteCount As Integer
        ''' <summary>
        ''' Runs three phases: collect every variable of every list, calculate those still
        ''' uncalculated, then write the Value of items marked IsWrite into 산식. Neither VarCalc
        ''' method clears _VarList or _VarHash, so an instance supports one run: a second call adds
        ''' the same keys again and Dictionary.Add throws.
        ''' </summary>
        Public Sub VarCalc_Default()
            '목록 레코드셋의 목록키와 명칭의 Directory 생성
            Dim ListNameDic As New Dictionary(Of Integer, String)
            With _ListRS
                .Index = "키"
                ' MoveFirst raises an error on an empty recordset; the error is swallowed, and EOF
                ' then ends the loop at once.
                Try
                    .MoveFirst()
                Catch
                End Try
                While Not .EOF
                    ' Concatenating with String.Empty turns a Null 명칭 into an empty string. A
                    ' repeated 키 would make Add throw.
                    ListNameDic.Add(CInt(.Fields.Item("키").Value), String.Empty & .Fields.Item("명칭").Value)
                    .MoveNext()
                End While
            End With
            With _VarRS
                .Index = "목록키화면순서"
                Dim VarNum As Integer = -1
                For Each ListKey As Integer In ListNameDic.Keys
                    Dim ListName As String = ListNameDic(ListKey)
                    ' Positions on the first record of this list in the composite index; the loop
                    ' below then walks forward until 목록키 changes, so each list's records come in
                    ' the index's order.
                    .Seek(">=", ListKey, -1)
                    If .NoMatch Then
                        Continue For
                    End If
                    While Not .EOF
                        If .Fields.Item("목록키").Value <> ListKey Then
                            Exit While
                        End If
                        '함수 및 산식 추출
                        Dim Func As String = String.Empty & .Fields.Item("함수").Value
                        ' Functions starting with "=REF" get no _VarHash entry and no item, so
                        ' their records are not written, and tokens naming them become "0" in
                        ' other formulas.
                        If Func.StartsWith("=REF") Then
                            .MoveNext()
                            Continue While
                        End If
                        Dim Var As Integer = CInt(.Fields.Item("키").Value)
                        Dim VarName As String = String.Empty & .Fields.Item("변수").Value
                        Dim Formula As String = String.Empty & .Fields.Item("산식").Value
                        ' Three kinds of item follow. A "=" function that fails the parentheses
                        ' check or is empty becomes a fixed "0" that is still written. A valid
                        ' function keeps its name and qualified arguments for calculation. A
                        ' record without "=" keeps its 산식 as an already calculated value and is
                        ' never written.
                        If Func.StartsWith("=") Then
                            Dim RealFunc As String = Func.Remove(0, 1).Replace(" ", String.Empty)
                            If Not RalriLia.RalriLiaGeneral.gfParenthesesOk(RealFunc) Then
                                Dim HashKey As String = ListName & ":" & VarName
                                Dim _VarItem As New _VarItem(VarName, String.Empty, String.Empty, "0", True, True, Var)
                                VarNum += 1
                                _VarList.Add(_VarItem)
                                ' The same list name and variable name appearing twice makes Add
                                ' throw, which ends the run before anything is written.
                                _VarHash.Add(HashKey, VarNum)
                            Else
                                Dim ParamText As String = String.Empty
                                Dim FuncText As String = GetFuncAndParamText(RealFunc, ParamText)
                                ' Reached when nothing remains after removing "=" and spaces, e.g.
                                ' "=" alone, or for "()", which gives an empty name and empty
                                ' arguments.
                                If FuncText.Length = 0 AndAlso ParamText.Length = 0 Then
                                    Dim HashKey As String = ListName & ":" & VarName
                                    Dim _VarItem As New _VarItem(VarName, String.Empty, String.Empty, "0", True, True, Var)
                                    VarNum += 1
                                    _VarList.Add(_VarItem)
                                    _VarHash.Add(HashKey, VarNum)
                                Else
                                    ' Qualification happens here once per variable; three-part
                                    ' references are already replaced here by their numeric value
                                    ' from the other file.
                                    RealFunc = GetReplaceVarFileAndList_F9(ParamText, ListName)
                                    Dim HashKey As String = ListName & ":" & VarName
                                    ' Value keeps the current 산식 until calculation replaces it.
                                    Dim _VarItem As New _VarItem(VarName, FuncText, RealFunc, Formula, False, True, Var)
                                    VarNum += 1
                                    _VarList.Add(_VarItem)
                                    _VarHash.Add(HashKey, VarNum)
                                End If
                            End If
                        Else
                            Dim HashKey As String = ListName & ":" & VarName
                            ' Formula is empty, so cycle checks skip this item, and referencing it
                            ' returns its 산식 evaluated and rounded.
                            Dim _VarItem As New _VarItem(VarName, String.Empty, String.Empty, Formula, True, False, Var)
                            VarNum += 1
                            _VarList.Add(_VarItem)
                            _VarHash.Add(HashKey, VarNum)
                        End If
                        .MoveNext()
                    End While
                Next
            End With
            ' CalcLoopF9 marks referenced variables as calculated during recursion, so this test
            ' skips them. Items left with a loop error stay uncalculated and are computed again
            ' when the loop reaches them.
            For i As Integer = 0 To _VarList.Count - 1
                If _VarList(i).IsCalculated = False Then
                    CalcLoopF9(_VarList(i), String.Empty)
                End If
            Next
            WriteCount = 0
            '계산완료된 값을 쓰기
            With _VarRS
                ' Switches to the 키 index so each item's RecordKey can be sought directly.
                .Index = "키"
                For Each VarItem As _VarItem In _VarList
                    If VarItem.IsWrite Then
                        .Seek("=", VarItem.RecordKey)
                        WriteCount += 1
                        .Edit()
                        .Fields("산식").Value = VarItem.Value
                        .Update()
                    End If
                Next
            End With
        End Sub
        ''' <summary>
        ''' Same three phases as VarCalc_Default. Here tokens are split with _CheckReplaceCharF8,
        ''' and function texts containing ":" skip the parentheses check and qualification.
        ''' Calculation goes through CalcLoopF8.
        ''' </summary>
        Public Sub VarCalc_F8()
            '목록 레코드셋의 목록키와 명칭의 Directory 생성
            Dim ListNameDic As New Dictionary(Of Integer, String)
            With _ListRS
                .Index = "키"
                Try
                    .MoveFirst()
                Catch
                End Try
                While Not .EOF
                    ListNameDic.Add(CInt(.Fields.Item("키").Value), String.Empty & .Fields.Item("명칭").Value)
                    .MoveNext()
                End While
            End With
            With _VarRS
                .Index = "목록키화면순서"
                Dim VarNum As Integer = -1
                For Each ListKey As Integer In ListNameDic.Keys
                    Dim ListName As String = ListNameDic(ListKey)
                    .Seek(">=", ListKey, -1)
                    If .NoMatch Then
                        Continue For
                    End If
                    While Not .EOF
                        If .Fields.Item("목록키").Value <> ListKey Then
                            Exit While
                        End If
                        '함수 및 산식 추출
                        Dim Func As String = String.Empty & .Fields.Item("함수").Value
                        If Func.StartsWith("=REF") Then
                            .MoveNext()
                            Continue While
                        End If
                        Dim Var As Integer = CInt(.Fields.Item("키").Value)
                        Dim VarName As String = String.Empty & .Fields.Item("변수").Value
                        Dim Formula As String = String.Empty & .Fields.Item("산식").Value
                        If Func.StartsWith("=") Then
                            ' F8 only: a function text containing ":" is split into function name
                            ' and arguments, with no qualification step. Its tokens must match
                            ' "list:variable" keys exactly.
                            If Func.Contains(":") Then
                                '참조인 경우
                                Dim RealFunc As String = Func.Remove(0, 1).Replace(" ", String.Empty)
                                Dim ParamText As String = String.Empty
                                Dim FuncText As String = GetFuncAndParamText(RealFunc, ParamText)
                                Dim HashKey As String = ListName & ":" & VarName
                                ' ParamText is stored unqualified. When the text is not a single
                                ' outer call, GetFuncAndParamText gives an empty name and the
                                ' whole text becomes the formula.
                                Dim _VarItem As New _VarItem(VarName, FuncText, ParamText, Formula, False, True, Var)
                                VarNum += 1
                                _VarList.Add(_VarItem)
                                _VarHash.Add(HashKey, VarNum)
                            Else
                                Dim RealFunc As String = Func.Remove(0, 1).Replace(" ", String.Empty)
                                If Not RalriLia.RalriLiaGeneral.gfParenthesesOk(RealFunc) Then
                                    Dim HashKey As String = ListName & ":" & VarName
                                    Dim _VarItem As New _VarItem(VarName, String.Empty, String.Empty, "0", True, True, Var)
                                    VarNum += 1
                                    _VarList.Add(_VarItem)
                                    _VarHash.Add(HashKey, VarNum)
                                Else
                                    Dim ParamText As String = String.Empty
                                    Dim FuncText As String = GetFuncAndParamText(RealFunc, ParamText)
                                    If FuncText.Length = 0 AndAlso ParamText.Length = 0 Then
                                        Dim HashKey As String = ListName & ":" & VarName
                                        Dim _VarItem As New _VarItem(VarName, String.Empty, String.Empty, "0", True, True, Var)
                                        VarNum += 1
                                        _VarList.Add(_VarItem)
                                        _VarHash.Add(HashKey, VarNum)
                                    Else
                                        ' Unlike the F9 path, a name followed by "(" is also
                                        ' qualified here.
                                        RealFunc = GetReplaceVarFileAndList_F8(ParamText, ListName)
                                        Dim HashKey As String = ListName & ":" & VarName
                                        Dim _VarItem As New _VarItem(VarName, FuncText, RealFunc, Formula, False, True, Var)
                                        VarNum += 1
                                        _VarList.Add(_VarItem)
                                        _VarHash.Add(HashKey, VarNum)
                                    End If
                                End If
                            End If
                        Else
                            Dim HashKey As String = ListName & ":" & VarName
                            Dim _VarItem As New _VarItem(VarName, String.Empty, String.Empty, Formula, True, False, Var)
                            VarNum += 1
                            _VarList.Add(_VarItem)
                            _VarHash.Add(HashKey, VarNum)
                        End If
                        .MoveNext()
                    End While
                Next
            End With
            ' CalcLoopF8 marks resolved references as calculated, so this loop only starts
            ' variables not yet reached.
            For i As Integer = 0 To _VarList.Count - 1
                If _VarList(i).IsCalculated = False Then
                    CalcLoopF8(_VarList(i), String.Empty)
                End If
            Next
            WriteCount = 0
            '계산완료된 값을 쓰기
            With _VarRS
                .Index = "키"
                For Each VarItem As _VarItem In _VarList
                    If VarItem.IsWrite Then
                        .Seek("=", VarItem.RecordKey)
                        WriteCount += 1
                        .Edit()
                        .Fields("산식").Value = VarItem.Value
                        .Update()
                    End If
                Next
            End With
        End Sub
        ''' <summary>
        ''' Returns the variable's value as a Double and stores its text in Value. FullFormula is
        ''' the chain of formula texts from the starting variable, each preceded by "\". Example
        ''' with A = "L:B" and B = "L:A": A starts with "", B is called with "\L:A", then A again
        ''' with "\L:A\L:B". There B's formula "L:A" is already in the path, so A gets the loop
        ''' error text, then B, then the outer A, each returning 0.
        ''' </summary>
        Private Function CalcLoopF9(ByRef Var As _VarItem, ByRef FullFormula As String) As Double
            If Var.IsCalculated Then
                ' An already calculated Value is evaluated again, so both plain 산식 texts and
                ' stored results come back as rounded numbers.
                Return Convert.ToDouble(SetDecimalPoint(gCalc.Evaluate(Var.Value), _DECIMALPOINT))
            End If
            Dim Formula As String = Var.Formula
            If Formula.Length > 0 Then
                Dim KeyArr() As String = Nothing
                Dim KeyList As New List(Of Integer)
                GetParse(_CheckReplaceCharF9, Formula, KeyArr, KeyList)
                ' KeyList holds only non-numeric tokens; each is replaced in KeyArr by its numeric
                ' value, and unknown names become "0".
                For Each i As Integer In KeyList
                    Dim Key As String = KeyArr(i)
                    ' Internal function names, and names called with "(", are left in the text
                    ' unchanged.
                    If Not gSolFunc.IsInternalFunc(Key) AndAlso Not (i < UBound(KeyArr) AndAlso KeyArr(i + 1).StartsWith("(")) Then
                        If _VarHash.ContainsKey(Key) = False Then
                            KeyArr(i) = "0"
                        Else
                            Dim VarIndex As Integer = _VarHash(Key)
                            Dim SubFormula As String = _VarList(VarIndex).Formula
                            ' The loop check is by text: if the referenced variable's formula
                            ' is one of the formulas on the path, it counts as a cycle. The
                            ' starting variable's own formula is not in the path, so a
                            ' self-reference is caught one level deeper, on the second visit.
                            If SubFormula.Length > 0 AndAlso (FullFormula & "\").Contains("\" & SubFormula & "\") Then
                                Var.Value = _LOOP_ERROR_TEXT
                                Return 0
                            Else
                                ' The returned Double is stored back as text, so the joined
                                ' Formula holds numbers, operators and function names for
                                ' gCalc.Evaluate.
                                KeyArr(i) = CalcLoopF9(_VarList(VarIndex), FullFormula & "\" & SubFormula)
                                If _VarList(VarIndex).Value = _LOOP_ERROR_TEXT Then
                                    Var.Value = _LOOP_ERROR_TEXT
                                    Return 0
                                End If
                            End If
                        End If
                    End If
                Next
                ' Joining restores the delimiters that GetParse kept as tokens: ["L:A","+","3"]
                ' with L:A = 2 becomes "2+3".
                Formula = Join(KeyArr, String.Empty)
            End If
            ' Commas separate function arguments. Without a function name the formula is one
            ' expression. An empty formula evaluates to 0.
            Dim _Val() As String = If(Var.Func.Length = 0, {Formula}, Formula.Split({","c}, StringSplitOptions.RemoveEmptyEntries))
            If _Val Is Nothing Then
                _Val = New String() {"0"}
            End If
            ' Value becomes the Decimal result as text. IsCalculated is set only on this path, not
            ' when a loop error returned early.
            Var.Value = GetFuncCalcValue(Var.Func, _Val)
            Var.IsCalculated = True
            Return CDbl(Var.Value)
        End Function
        ''' <summary>
        ''' Same recursion and cycle check as CalcLoopF9, with two differences. No name is skipped
        ''' for being followed by "(". The formula is always split at commas, so without a function
        ''' name only the first comma part is evaluated.
        ''' </summary>
        Private Function CalcLoopF8(ByRef Var As _VarItem, ByRef FullFormula As String) As Double
            If Var.IsCalculated Then
                Return Convert.ToDouble(SetDecimalPoint(gCalc.Evaluate(Var.Value), _DECIMALPOINT))
            End If
            Dim Formula As String = Var.Formula
            If Formula.Length > 0 Then
                Dim KeyArr() As String = Nothing
                Dim KeyList As New List(Of Integer)
                ' With the F8 delimiters, "L:A+L:B" is looked up as a single key, and when absent
                ' from _VarHash it becomes "0".
                GetParse(_CheckReplaceCharF8, Formula, KeyArr, KeyList)
                For Each i As Integer In KeyList
                    Dim Key As String = KeyArr(i)
                    If Not gSolFunc.IsInternalFunc(Key) Then
                        If _VarHash.ContainsKey(Key) = False Then
                            KeyArr(i) = "0"
                        Else
                            Dim VarIndex As Integer = _VarHash(Key)
                            Dim SubFormula As String = _VarList(VarIndex).Formula
                            If SubFormula.Length > 0 AndAlso (FullFormula & "\").Contains("\" & SubFormula & "\") Then
                                Var.Value = _LOOP_ERROR_TEXT
                                Return 0
                            Else
                                KeyArr(i) = CalcLoopF8(_VarList(VarIndex), FullFormula & "\" & SubFormula)
                                If _VarList(VarIndex).Value = _LOOP_ERROR_TEXT Then
                                    Var.Value = _LOOP_ERROR_TEXT
                                    Return 0
                                End If
                            End If
                        End If
                    End If
                Next
                Formula = Join(KeyArr, String.Empty)
            End If
            Dim _Val() As String = Formula.Split({","c}, StringSplitOptions.RemoveEmptyEntries)
            If _Val Is Nothing Then
                _Val = New String() {"0"}
            End If
            Var.Value = GetFuncCalcValue(Var.Func, _Val)
            Var.IsCalculated = True
            Return CDbl(Var.Value)
        End Function
        ''' <summary>
        ''' Dispatches on the function name; an empty name evaluates the first parameter as an
        ''' expression. A name not listed leaves Value at 0, and so does any exception, such as
        ''' reading Params(0) from an empty array. SUB calls Func.Sub only with exactly two
        ''' parameters; otherwise it returns the first parameter converted to Decimal.
        ''' </summary>
        Private Function GetFuncCalcValue(Func As String, ByRef Params As String()) As Decimal
            Try
                Dim Value As Decimal = Nothing
                Select Case Func
                    Case String.Empty
                        Value = gCalc.Evaluate(Params(0))
                    Case "MAX"
                        Value = Sol.Calc.Func.Max(Params)
                    Case "MIN"
                        Value = Sol.Calc.Func.Min(Params)
                    Case "AVE"
                        Value = Sol.Calc.Func.Ave(Params)
                    Case "SUB"
                        If Params.Length = 2 Then
                            Value = Sol.Calc.Func.Sub(Params(0), Params(1))
                        Else
                            Value = CDec(Params(0))
                        End If
                    Case "ADD"
                        Value = Sol.Calc.Func.Add(Params)
                    Case "IF"
                        Value = Sol.Calc.Func.If(Params)
                End Select
                ' Rounding here keeps every calculated Value text to at most four decimal places.
                Return SetDecimalPoint(Value, _DECIMALPOINT)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ' "MAX(L:A,3)" gives "MAX" with ParamText "L:A,3". Text without "(", or whose first "("
        ' is not closed by its last character ("(A+B)*2", "MAX(A,B)*2"), gives an empty function
        ' name, and the whole text becomes ParamText.
        Private Function GetFuncAndParamText(Criterion As String, ByRef ParamText As String) As String
            Dim FuncIndex As Integer = Criterion.IndexOf("(")
            Dim Depth As Integer = 0
            ' Scans from the first "(" while counting depth. Reaching depth 0 before the last
            ' character means the first parenthesis closes early, so FuncIndex is cleared. For
            ' text without "(", FuncIndex is already -1. Empty text skips the loop and gives an
            ' empty name and empty ParamText.
            For i As Integer = Math.Max(FuncIndex, 0) To Criterion.Length - 1
                Depth += If(Criterion(i) = "("c, 1, If(Criterion(i) = ")"c, -1, 0))
                If Depth = 0 AndAlso i < Criterion.Length - 1 Then FuncIndex = -1 : Exit For
            Next
            ' Depth <> 0 covers unbalanced text; callers otherwise reject that with
            ' gfParenthesesOk, except on the F8 ":" path.
            If FuncIndex = -1 OrElse Depth <> 0 Then
                ParamText = Criterion
                Return String.Empty
            Else
                ' A leading "(" gives FuncIndex 0, so "(A+B)" yields an empty name and ParamText
                ' "A+B".
                Dim Func As String = Criterion.Substring(0, FuncIndex)
                ' The last character is the closing parenthesis of the first "(".
                ParamText = Criterion.Remove(Criterion.Length - 1).Substring(FuncIndex + 1)
                Return Func
            End If
        End Function
        ''' <summary>
        ''' Rewrites each name token as a full key. "A" becomes "ListName:A", and "L:A" is kept.
        ''' "F:L:A" is replaced by the value of variable A in list L of file F under _OutDBPath, and
        ''' a token with three or more colons becomes "0". Numeric tokens are untouched because
        ''' GetParse leaves them out of KeyList.
        ''' </summary>
        Private Function GetReplaceVarFileAndList_F9(Criterion As String, ListName As String) As String
            Dim KeyArr() As String = Nothing
            Dim KeyList As New List(Of Integer)
            GetParse(_CheckReplaceCharF9, Criterion, KeyArr, KeyList)
            For Each i As Integer In KeyList
                ' A name called with "(" is a function name, left for the evaluator.
                If i < UBound(KeyArr) AndAlso KeyArr(i + 1).StartsWith("(") Then Continue For
                Dim ArrSplit() As String = KeyArr(i).Split({":"}, StringSplitOptions.None)
                Select Case ArrSplit.Length
                    Case 1
                        KeyArr(i) = ListName & ":" & ArrSplit(0)
                    Case 2
                        KeyArr(i) = ArrSplit(0) & ":" & ArrSplit(1)
                    Case 3
                        ' The Decimal from the other file is stored as text, so the reference is
                        ' settled here and never reaches a _VarHash lookup.
                        KeyArr(i) = GetOutVarValue(ArrSplit(0), ArrSplit(1), ArrSplit(2))
                    Case Else
                        KeyArr(i) = "0"
                End Select
            Next
            ' When the text has no variable tokens (for example "1,2"), the input is kept as it is.
            If KeyList.Count = 0 Then
                Return Criterion
            Else
                Return Join(KeyArr, String.Empty)
            End If
        End Function
        ''' <summary>
        ''' Same rewriting as the F9 version but with the F8 delimiters. A name followed by "(" is
        ''' qualified like any other, and "A+B" is one token, giving "ListName:A+B".
        ''' </summary>
        Private Function GetReplaceVarFileAndList_F8(Criterion As String, ListName As String) As String
            Dim KeyArr() As String = Nothing
            Dim KeyList As New List(Of Integer)
            GetParse(_CheckReplaceCharF8, Criterion, KeyArr, KeyList)
            For Each i As Integer In KeyList
                Dim ArrSplit() As String = KeyArr(i).Split({":"}, StringSplitOptions.None)
                Select Case ArrSplit.Length
                    Case 1
                        KeyArr(i) = ListName & ":" & ArrSplit(0)
                    Case 2
                        KeyArr(i) = ArrSplit(0) & ":" & ArrSplit(1)
                    Case 3
                        KeyArr(i) = GetOutVarValue(ArrSplit(0), ArrSplit(1), ArrSplit(2))
                    Case Else
                        KeyArr(i) = "0"
                End Select
            Next
            If KeyList.Count = 0 Then
                Return Criterion
            Else
                Return Join(KeyArr, String.Empty)
            End If
        End Function
        ''' <summary>
        ''' Splits Criterion into KeyArr so that joining KeyArr restores the text. Names and numbers
        ''' between delimiters are tokens, each delimiter is its own token, and a delimiter directly
        ''' after another is appended to the previous token. KeyList receives the indexes of
        ''' non-numeric text tokens only. With the F9 delimiters, "(A)*2" gives ["(", "A", ")*",
        ''' "2"] and KeyList [1].
        ''' </summary>
        Private Sub GetParse(PaserKey As Char(), Criterion As String, ByRef KeyArr As String(), ByRef KeyList As List(Of Integer))
            Try
                Dim CriterionLength As Integer = Criterion.Length
                Dim KeyArrayCount As Integer = -1
                ' There are never more tokens than characters, so this size is enough; ReDim
                ' Preserve at the end trims it.
                ReDim KeyArr(CriterionLength)
                Dim SearchStart As Integer = 0
                Do
                    Dim MinIndex As Integer = CriterionLength
                    For Each Key As Char In PaserKey
                        ' MinIndex ends as the position of the nearest delimiter at or after
                        ' SearchStart, or as the text length when none is left.
                        Dim IndexKey As Integer = Criterion.IndexOf(Key, SearchStart)
                        If IndexKey >= 0 Then
                            If Key = "'"c Then
                                Dim CloseIndex As Integer = Criterion.IndexOf(Key, IndexKey + 1)
                                If CloseIndex > -1 Then
                                    KeyArrayCount += 1
                                    KeyArr(KeyArrayCount) = Criterion.Substring(IndexKey + 1, CloseIndex - IndexKey - 1)
                                    KeyList.Add(KeyArrayCount)
                                    MinIndex = CloseIndex
                                    SearchStart = MinIndex + 1
                                    Continue Do
                                Else
                                    If MinIndex > IndexKey Then
                                        MinIndex = IndexKey
                                    End If
                                End If
                            Else
                                If MinIndex > IndexKey Then
                                    MinIndex = IndexKey
                                End If
                            End If
                        End If
                    Next
                    '마지막 1
                    If MinIndex = CriterionLength Then
                        ' No delimiter remains: the rest of the text, if any, becomes the final
                        ' token, listed in KeyList unless IsNumeric accepts it.
                        If SearchStart >= MinIndex Then
                            Exit Do
                        Else
                            KeyArrayCount += 1
                            KeyArr(KeyArrayCount) = Criterion.Substring(SearchStart, MinIndex - SearchStart)
                            If IsNumeric(KeyArr(KeyArrayCount)) Then
                                Exit Do
                            Else
                                KeyList.Add(KeyArrayCount)
                                Exit Do
                            End If
                        End If
                    ElseIf MinIndex = 0 Then
                        ' A delimiter at position 0 can only be met on the first pass; giving it
                        ' its own token here keeps the append branch below from writing to index
                        ' -1.
                        KeyArrayCount += 1
                        KeyArr(KeyArrayCount) = Criterion(0)
                        SearchStart = MinIndex + 1
                    Else
                        Dim StringKey As String = Criterion.Substring(SearchStart, MinIndex - SearchStart)
                        If StringKey.Length = 0 Then
                            ' A delimiter right at SearchStart joins the previous token, so
                            ' callers test the following token with StartsWith("(") rather than
                            ' for equality.
                            KeyArr(KeyArrayCount) &= Criterion.Substring(SearchStart, 1)
                            SearchStart = SearchStart + 1
                        Else
                            KeyArrayCount += 1
                            KeyArr(KeyArrayCount) = StringKey
                            If Not IsNumeric(StringKey) Then
                                KeyList.Add(KeyArrayCount)
                            End If

                            KeyArrayCount += 1
                            KeyArr(KeyArrayCount) = Criterion(MinIndex)
                            SearchStart = MinIndex + 1
                        End If
                    End If
                Loop
                ' Callers' UBound checks must stop at the last real token, because an unused slot
                ' is Nothing and StartsWith on it would throw.
                ReDim Preserve KeyArr(KeyArrayCount)
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Opens &lt;_OutDBPath&gt;\&lt;FileName&gt;.mdb shared and read-only. It finds the list by
        ''' 명칭 and the variable by list key and name, then returns the variable's 산식 evaluated and
        ''' rounded. A missing file, list or variable, or any error, returns 0, since Nothing for a
        ''' Decimal is 0. The file is opened again for each three-part token.
        ''' </summary>
        Private Function GetOutVarValue(FileName As String, ListName As String, Var As String) As Decimal
            Dim FullPathName As String = _OutDBPath & "\" & FileName & ".mdb"
            If Not IO.File.Exists(FullPathName) Then
                Return 0
            End If
            Dim MdbDB As Dao.Database = Nothing
            Dim CorrListRS As Dao.Recordset = Nothing
            Dim CorrVarRS As Dao.Recordset = Nothing
            Try
                MdbDB = MDB.DaoDBEngine.OpenDatabase(FullPathName, False, True)
                CorrListRS = MdbDB.OpenRecordset("목록")
                CorrVarRS = MdbDB.OpenRecordset("변수")
                With CorrListRS
                    .Index = "명칭"
                    CorrVarRS.Index = "목록키변수"
                    .Seek("=", ListName)
                    If .NoMatch Then
                        Return Nothing
                    End If
                    Dim ListKey As Integer = .Fields.Item("키").Value
                    With CorrVarRS
                        .Seek("=", ListKey, Var)
                        If .NoMatch Then
                            Return Nothing
                        End If
                        Dim Formula As String = String.Empty & .Fields.Item("산식").Value
                        Return SetDecimalPoint(gCalc.Evaluate(Formula), _DECIMALPOINT)
                    End With
                End With
            Catch EX As Exception
                Return Nothing
            Finally
                ' Finally runs after each Return above, so the recordsets and the database are
                ' closed on every path, the recordsets first.
                If CorrVarRS IsNot Nothing Then
                    CorrVarRS.Close()
                End If
                CorrVarRS = Nothing
                If CorrListRS IsNot Nothing Then
                    CorrListRS.Close()
                End If
                CorrListRS = Nothing
                If MdbDB IsNot Nothing Then
                    MdbDB.Close()
                End If
                MdbDB = Nothing
            End Try
        End Function
        ''' <summary>
        ''' AwayFromZero rounds midpoints outward: 1.23445 becomes 1.2345 where to-even rounding
        ''' would give 1.2344, and -0.00005 becomes -0.0001.
        ''' </summary>
        Private Function SetDecimalPoint(DecimalValue As Decimal, DecimalPoint As Integer) As Decimal
            Return Math.Round(DecimalValue, DecimalPoint, MidpointRounding.AwayFromZero)
        End Function
    End Class


End Namespace
