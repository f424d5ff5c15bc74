' Resolves the =REF… expressions in the variable lists of slab and wall items, then substitutes
' variables into each item's formulas and evaluates them. RefVarCalc_Slab and RefVarCalc_Wall walk
' an item's VarList and parse each =REF expression with GetFuncPaser. They fill the variable's
' Formula from the item's own fields, from other items in _List found by index, from named
' variable dictionaries in _VarMaster, or from the conditional FuncREFIF, and record the widest
' value for a display column. FormulaRepace builds a name-to-value dictionary per item and
' evaluates each non-blank formula with Sol.SolGlobal.gCalc. It reads each variable's current
' Formula, so REF results reach the formulas only if VarList was updated by a REF pass that ran
' earlier.
Imports System.Text.Json
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Microsoft.VisualBasic.FileIO
Imports cytalia.Sol.RalriLiaGeneral

Namespace RalriLia
Partial Friend Class cCmd_MakeSanBlock
    Partial Private Class _StructList

#Region "變數宣告"

#End Region


        ''' <summary>
        ''' Resolves the REF variables of the slab at sIndex in _List; the item there must convert
        ''' to _Slab. Variables are handled in list order, and each result is written into the
        ''' item's VarListHash as it is found.
        ''' </summary>
        Private Sub RefVarCalc_Slab(sIndex As Integer)
            Dim _StruckItem As _Slab = _List(sIndex)
            ' The running maximum starts at the font width, not at zero. With a font width of 3,
            ' the column can never be narrower than (3 + 2) * 3 = 15.
            Dim _FormulaWidth As Integer = RalriLiaGlobal.gSanBlockFontWidth
            For i As Integer = 0 To _StruckItem.VarList.Count - 1
                Dim _Var As _Var = _StruckItem.VarList(i)
                ' This prefix test is case- and space-sensitive, although GetFuncPaser uppercases
                ' and strips spaces. "=ref.hd()" or " =REF.HD()" are therefore skipped here.
                If _Var.Func.StartsWith("=REF") Then
                    Dim _Vars As String() = Nothing
                    Dim _FuncName As String = GetFuncPaser(_Var.Func, _Vars)
                    ' An empty name means the parse failed (no "=", no parentheses, or an
                    ' exception), and the variable is left untouched.
                    If _FuncName.Length <> 0 Then

                        Dim _IsOk As Boolean = False

                        Select Case _FuncName
                            Case "REF.IF"
                                _IsOk = True
                                ' FuncREFIF reads VarListHash, which already holds the results of
                                ' REF variables earlier in this loop, so a condition can depend
                                ' only on variables listed before it. The Double result is stored
                                ' as a string.
                                _Var.Formula = FuncREFIF(_StruckItem.VarListHash, _Vars)

                            ' Looks up a dictionary in _VarMaster named by the slab's TextE1. It
                            ' takes the dictionary's index from VarDicListHash, then takes the
                            ' value for the single argument from that list's VarListHash. Any
                            ' missing piece, or an argument count other than one, leaves "0".
                            Case "REF.TEXT.E1"
                                _IsOk = True
                                _Var.Formula = "0"
                                If _StruckItem.TextE1.Length > 0 Then
                                    Select Case _Vars.Length
                                        Case 1
                                            If _VarMaster.VarDicListHash.ContainsKey(_StruckItem.TextE1) Then
                                                Dim _VarList As _VarList = _VarMaster.VarDicList(_VarMaster.VarDicListHash(_StruckItem.TextE1))
                                                If _VarList.VarListHash.ContainsKey(_Vars(0)) Then
                                                    _Var.Formula = _VarList.VarListHash(_Vars(0))
                                                End If
                                            End If
                                    End Select
                                End If
                            Case "REF.TEXT.WD"
                                _IsOk = True
                                _Var.Formula = "0"
                                If _StruckItem.TextWD.Length > 0 Then
                                    Select Case _Vars.Length
                                        Case 1
                                            If _VarMaster.VarDicListHash.ContainsKey(_StruckItem.TextWD) Then
                                                Dim _VarList As _VarList = _VarMaster.VarDicList(_VarMaster.VarDicListHash(_StruckItem.TextWD))
                                                If _VarList.VarListHash.ContainsKey(_Vars(0)) Then
                                                    _Var.Formula = _VarList.VarListHash(_Vars(0))
                                                End If
                                            End If
                                    End Select
                                End If
                            ' Same two-step lookup as REF.TEXT.E1, but keyed by the item's Entry.
                            ' The argument count is checked before the Entry text.
                            Case "REF.ENTRY"
                                _IsOk = True
                                _Var.Formula = "0"
                                If _Vars.Length = 1 Then
                                    Dim _Entry As String = _StruckItem.Entry
                                    If _Entry.Length > 0 Then
                                        If _VarMaster.VarDicListHash.ContainsKey(_Entry) Then
                                            Dim _VarList As _VarList = _VarMaster.VarDicList(_VarMaster.VarDicListHash(_Entry))
                                            If _VarList.VarListHash.ContainsKey(_Vars(0)) Then
                                                _Var.Formula = _VarList.VarListHash(_Vars(0))
                                            End If
                                        End If
                                    End If
                                End If

                            ' The deck and rectangle cases copy a stored slab property as is and
                            ' take no arguments; an empty or Nothing value becomes "0" after the
                            ' Select.
                            Case "REF.SLAB.DECK.AREA"
                                _IsOk = True
                                _Var.Formula = _StruckItem.DeckArea

                            Case "REF.SLAB.DECK.LONG"
                                _IsOk = True
                                _Var.Formula = _StruckItem.DeckLong

                            Case "REF.SLAB.DECK.SHORT"
                                _IsOk = True
                                _Var.Formula = _StruckItem.DeckShort

                            Case "REF.SLAB.DECK.RECTWIDTH"
                                _IsOk = True
                                _Var.Formula = _StruckItem.DeckRectWidth

                            Case "REF.SLAB.DECK.RECTHEIGHT"
                                _IsOk = True
                                _Var.Formula = _StruckItem.DeckRectHeight

                            Case "REF.SLAB.RECTWIDTH"
                                _IsOk = True
                                _Var.Formula = _StruckItem.RectWidth

                            Case "REF.SLAB.RECTHEIGHT"
                                _IsOk = True
                                _Var.Formula = _StruckItem.RectHeight

                            ' An unrecognised name keeps _IsOk False. The variable is then not
                            ' passed to SetVar, not put in the hash, and not counted for the
                            ' width.
                            Case Else
                                _Var.Formula = "0"
                        End Select

                        If _IsOk Then
                            ' Guarantees a non-empty formula, so later substitution and evaluation
                            ' never meet an empty value for a resolved REF variable.
                            If _Var.Formula Is Nothing OrElse _Var.Formula.Length = 0 Then _Var.Formula = "0"
                            ' The hash is only updated, never extended. A variable missing from
                            ' VarListHash still gets SetVar, but later REF.IF conditions cannot
                            ' see it.
                            If _StruckItem.VarListHash.ContainsKey(_Var.Var) Then

                                _StruckItem.VarListHash(_Var.Var) = _Var.Formula
                            End If
                            _StruckItem.VarList(i).SetVar(_Var)

                            ' The width counts the resolved value, not the original =REF text,
                            ' because the value is what is shown.
                            Dim _Len As Integer = Prinevik.PrinevikGeneral.gfLenH(_Var.Formula)
                            If _Len > _FormulaWidth Then
                                _FormulaWidth = _Len
                            End If
                        End If

                    End If
                End If

            Next i

            ' Two characters of padding are added, then the count is scaled by the font width: a
            ' longest value of 10 with font width 3 gives (10 + 2) * 3 = 36. The stored width only
            ' grows, so an earlier wider value is kept.
            Dim VarFormulaValueWidth As Double = (_FormulaWidth + 2) * RalriLiaGlobal.gSanBlockFontWidth
            If _StruckItem.VarFormulaValueWidth < VarFormulaValueWidth Then _StruckItem.VarFormulaValueWidth = VarFormulaValueWidth

            _StruckItem = Nothing
        End Sub

        ''' <summary>
        ''' Wall version of the REF pass. Besides the shared cases, it reads variables from
        ''' neighbouring pillars and walls whose _List indices are stored on the wall, and from the
        ''' wall's own HD and in/out values.
        ''' </summary>
        Private Sub RefVarCalc_Wall(sIndex As Integer)
            Dim _StruckItem As _Wall = _List(sIndex)
            Dim _FormulaWidth As Integer = RalriLiaGlobal.gSanBlockFontWidth
            For i As Integer = 0 To _StruckItem.VarList.Count - 1
                Dim _Var As _Var = _StruckItem.VarList(i)
                If _Var.Func.StartsWith("=REF") Then
                    Dim _Vars As String() = Nothing
                    Dim _FuncName As String = GetFuncPaser(_Var.Func, _Vars)
                    If _FuncName.Length <> 0 Then

                        Dim _IsOk As Boolean = False

                        Select Case _FuncName
                            Case "REF.IF"
                                _IsOk = True
                                _Var.Formula = FuncREFIF(_StruckItem.VarListHash, _Vars)
                            Case "REF.COLUMN.LEFT"
                                _IsOk = True
                                _Var.Formula = "0"
                                ' PillarLeft is an index into _List, and -1 means no pillar. A
                                ' non-negative index must point at an item that converts to
                                ' _Pillar.
                                If _StruckItem.PillarLeft > -1 Then
                                    Dim _Pillar As _Pillar = _List(_StruckItem.PillarLeft)
                                    Select Case _Vars.Length
                                        Case 1
                                            If _Pillar.VarListHash.ContainsKey(_Vars(0)) Then
                                                _Var.Formula = _Pillar.VarListHash(_Vars(0))
                                            End If

                                        ' Any argument count other than one gives "0". An empty
                                        ' argument list still parses to one empty argument, so
                                        ' that case looks up the key "".
                                        Case Else
                                            _Var.Formula = "0"
                                    End Select
                                End If
                            Case "REF.COLUMN.RIGHT"
                                _IsOk = True
                                _Var.Formula = "0"
                                If _StruckItem.PillarRight > -1 Then
                                    Dim _Pillar As _Pillar = _List(_StruckItem.PillarRight)
                                    Select Case _Vars.Length
                                        Case 1
                                            If _Pillar.VarListHash.ContainsKey(_Vars(0)) Then
                                                _Var.Formula = _Pillar.VarListHash(_Vars(0))
                                            End If

                                        Case Else
                                            _Var.Formula = "0"
                                    End Select
                                End If
                            ' Like the pillar cases, but the index refers to another wall in
                            ' _List, and -1 means none.
                            Case "REF.WALL.RANGLE.LEFT"
                                _IsOk = True
                                _Var.Formula = "0"
                                If _StruckItem.WallRAngleLeft > -1 Then
                                    Dim _Pillar As _Wall = _List(_StruckItem.WallRAngleLeft)
                                    Select Case _Vars.Length
                                        Case 1
                                            If _Pillar.VarListHash.ContainsKey(_Vars(0)) Then
                                                _Var.Formula = _Pillar.VarListHash(_Vars(0))
                                            End If

                                        Case Else
                                            _Var.Formula = "0"
                                    End Select
                                End If
                            Case "REF.WALL.RANGLE.RIGHT"
                                _IsOk = True
                                _Var.Formula = "0"
                                If _StruckItem.WallRAngleRight > -1 Then
                                    Dim _Pillar As _Wall = _List(_StruckItem.WallRAngleRight)
                                    Select Case _Vars.Length
                                        Case 1
                                            If _Pillar.VarListHash.ContainsKey(_Vars(0)) Then
                                                _Var.Formula = _Pillar.VarListHash(_Vars(0))
                                            End If

                                        Case Else
                                            _Var.Formula = "0"
                                    End Select
                                End If
                            Case "REF.TEXT.E1"
                                _IsOk = True
                                _Var.Formula = "0"
                                If _StruckItem.TextE1.Length > 0 Then
                                    Select Case _Vars.Length
                                        Case 1
                                            If _VarMaster.VarDicListHash.ContainsKey(_StruckItem.TextE1) Then
                                                Dim _VarList As _VarList = _VarMaster.VarDicList(_VarMaster.VarDicListHash(_StruckItem.TextE1))
                                                If _VarList.VarListHash.ContainsKey(_Vars(0)) Then
                                                    _Var.Formula = _VarList.VarListHash(_Vars(0))
                                                End If
                                            End If

                                        Case Else
                                            _Var.Formula = "0"
                                    End Select
                                End If
                            Case "REF.TEXT.WD"
                                _IsOk = True
                                _Var.Formula = "0"
                                If _StruckItem.TextWD.Length > 0 Then
                                    Select Case _Vars.Length
                                        Case 1
                                            If _VarMaster.VarDicListHash.ContainsKey(_StruckItem.TextWD) Then
                                                Dim _VarList As _VarList = _VarMaster.VarDicList(_VarMaster.VarDicListHash(_StruckItem.TextWD))
                                                If _VarList.VarListHash.ContainsKey(_Vars(0)) Then
                                                    _Var.Formula = _VarList.VarListHash(_Vars(0))
                                                End If
                                            End If

                                        Case Else
                                            _Var.Formula = "0"
                                    End Select
                                End If
                            Case "REF.ENTRY"
                                _IsOk = True
                                _Var.Formula = "0"
                                If _Vars.Length = 1 Then
                                    Dim _Entry As String = _StruckItem.Entry
                                    If _Entry.Length > 0 Then
                                        If _VarMaster.VarDicListHash.ContainsKey(_Entry) Then
                                            Dim _VarList As _VarList = _VarMaster.VarDicList(_VarMaster.VarDicListHash(_Entry))
                                            If _VarList.VarListHash.ContainsKey(_Vars(0)) Then
                                                _Var.Formula = _VarList.VarListHash(_Vars(0))
                                            End If
                                        End If
                                    End If
                                End If
                            ' The HD, IN and OUT cases take no arguments and convert a stored wall
                            ' value with ToString.
                            Case "REF.HDL"
                                _IsOk = True
                                _Var.Formula = _StruckItem.HDL.ToString

                            Case "REF.HDR"
                                _IsOk = True
                                _Var.Formula = _StruckItem.HDR.ToString

                            Case "REF.HD"
                                _IsOk = True
                                _Var.Formula = _StruckItem.HD.ToString

                            Case "REF.IN"
                                _IsOk = True
                                _Var.Formula = _StruckItem.RefIn.ToString

                            Case "REF.INL"
                                _IsOk = True
                                _Var.Formula = _StruckItem.RefInLeft.ToString

                            Case "REF.INR"
                                _IsOk = True
                                _Var.Formula = _StruckItem.RefInRight.ToString

                            Case "REF.OUT"
                                _IsOk = True
                                _Var.Formula = _StruckItem.RefOut.ToString

                            Case "REF.OUTL"
                                _IsOk = True
                                _Var.Formula = _StruckItem.RefOutLeft.ToString

                            Case "REF.OUTR"
                                _IsOk = True
                                _Var.Formula = _StruckItem.RefOutRight.ToString

                            Case Else
                                _Var.Formula = "0"
                        End Select

                        If _IsOk Then
                            If _Var.Formula Is Nothing OrElse _Var.Formula.Length = 0 Then _Var.Formula = "0"
                            If _StruckItem.VarListHash.ContainsKey(_Var.Var) Then
                                _StruckItem.VarListHash(_Var.Var) = _Var.Formula
                            End If
                            _StruckItem.VarList(i).SetVar(_Var)

                            Dim _Len As Integer = Prinevik.PrinevikGeneral.gfLenH(_Var.Formula)
                            If _Len > _FormulaWidth Then
                                _FormulaWidth = _Len
                            End If
                        End If

                    End If
                End If

            Next i

            Dim VarFormulaValueWidth As Double = (_FormulaWidth + 2) * RalriLiaGlobal.gSanBlockFontWidth
            If _StruckItem.VarFormulaValueWidth < VarFormulaValueWidth Then _StruckItem.VarFormulaValueWidth = VarFormulaValueWidth

            _StruckItem = Nothing
        End Sub


        ''' <summary>
        ''' Splits an expression of the form =NAME(a,b,c) into the uppercased name and its argument
        ''' strings. It returns "" when the text does not start with "=", lacks "(" or ")", or
        ''' throws.
        ''' </summary>
        Private Function GetFuncPaser(sExpression As String, ByRef sVar As String()) As String
            Try
                ' sVar is set before any early return, so callers always receive at least one
                ' element, even when parsing fails.
                sVar = {""}
                ' Uppercasing makes names and argument text case-insensitive. Removing every space
                ' means argument text loses its spaces too.
                Dim _Value As String = sExpression.ToUpper.Replace(" ", "")
                If _Value.StartsWith("=") = False Then Return ""
                Dim _Expression As String = _Value.Remove(0, 1)
                Dim _xStart As Integer = _Expression.IndexOf("(")
                If _xStart = -1 Then Return ""
                ' Only the first ")" is used, so a nested closing parenthesis ends the argument
                ' list early. If ")" comes before "(", Substring throws and the Catch returns "".
                Dim _xEnd As Integer = _Expression.IndexOf(")")
                If _xEnd = -1 Then Return ""
                Dim _FuncName As String = _Expression.Substring(0, _xStart)

                ' Example: "=REF.IF(A>1, 2, 3)" becomes "REF.IF(A>1,2,3)". The name is "REF.IF",
                ' the criteria are "A>1,2,3", and the split gives {"A>1", "2", "3"}.
                Dim _Criteria As String = _Expression.Substring(_xStart + 1, _xEnd - 1 - _xStart)

                sVar = _Criteria.Split(",")

                Return _FuncName

            Catch ex As Exception
                ' Resets the arguments as well, so a failed parse leaves the same shape as the
                ' early returns.
                sVar = {""}
                Return ""
            End Try
        End Function


        ''' <summary>
        ''' Evaluates REF.IF(condition, thenValue, elseValue). Every failure (wrong argument count,
        ''' a condition that does not split into three parts, an unknown operator) returns 0, which
        ''' looks the same as a real result of 0.
        ''' </summary>
        Private Function FuncREFIF(ByRef sVarHash As Dictionary(Of String, String), sCriteria As String()) As Double
            If sCriteria.Length <> 3 Then
                Return 0
            Else
                ' The three parts are used as left operand, operator and right operand. The branch
                ' values come from the comma split, so they cannot contain commas themselves.
                Dim _Conditions As String() = Sol.Calc.Func.CriterionPaser(sCriteria(0))
                If _Conditions.Length <> 3 Then
                    Return 0
                Else

                    Dim cmpf As Double
                    ' Numeric text is converted directly. Other text has variable names replaced
                    ' with values from sVarHash and is then evaluated, so an operand such as H*2
                    ' works.
                    If IsNumeric(_Conditions(0)) Then
                        cmpf = _Conditions(0)
                    Else
                        cmpf = Sol.SolGlobal.gCalc.Evaluate(RalriLiaGeneral.gfReplaceFormula(_Conditions(0), sVarHash))
                    End If

                    Dim cmpt As Double
                    If IsNumeric(_Conditions(2)) Then
                        cmpt = _Conditions(2)
                    Else
                        cmpt = Sol.SolGlobal.gCalc.Evaluate(RalriLiaGeneral.gfReplaceFormula(_Conditions(2), sVarHash))
                    End If

                    Dim _Ok As Boolean
                    ' Both operands are computed before the operator is checked. The comparison
                    ' uses Double equality, so "=" and "==" are exact.
                    Select Case _Conditions(1)
                        Case "<>", "!="
                            _Ok = cmpf <> cmpt
                        Case ">="
                            _Ok = cmpf >= cmpt
                        Case "<="
                            _Ok = cmpf <= cmpt
                        Case "==", "="
                            _Ok = cmpf = cmpt
                        Case ">"
                            _Ok = cmpf > cmpt
                        Case "<"
                            _Ok = cmpf < cmpt
                        Case Else
                            Return 0
                    End Select

                    ' Example: REF.IF(H>3,10,H*2) with H = 5. 5 > 3 is true, so the result is 10;
                    ' with H = 2 the else branch is evaluated to 4.
                    Dim _Result As Double
                    If _Ok Then
                        If IsNumeric(sCriteria(1)) Then
                            _Result = sCriteria(1)
                        Else
                            _Result = Sol.SolGlobal.gCalc.Evaluate(RalriLiaGeneral.gfReplaceFormula(sCriteria(1), sVarHash))
                        End If
                    Else
                        If IsNumeric(sCriteria(2)) Then
                            _Result = sCriteria(2)
                        Else
                            _Result = Sol.SolGlobal.gCalc.Evaluate(RalriLiaGeneral.gfReplaceFormula(sCriteria(2), sVarHash))
                        End If
                    End If
                    Return _Result
                End If
            End If
        End Function

        ''' <summary>
        ''' Returns a two-element pair from a comma list. Empty input gives 3 and 2.5, one value
        ''' gives that value and 2.5, and extra values beyond the second are ignored. Numbers are
        ''' converted to strings on assignment.
        ''' </summary>
        Private Function GetFirstSecondValue(sFormula As String) As String()
            Dim _Return(1) As String
            If sFormula.Length = 0 Then
                _Return(0) = 3
                _Return(1) = 2.5
            Else
                ' "4" gives {"4", "2.5"}, and "4,1,7" gives {"4", "1"}.
                Dim _Value() As String = sFormula.Split(",")
                Select Case _Value.Length
                    Case 1
                        _Return(0) = _Value(0)
                        _Return(1) = 2.5
                    Case Else
                        _Return(0) = _Value(0)
                        _Return(1) = _Value(1)
                End Select
            End If

            Return _Return
        End Function


        ''' <summary>
        ''' For each item in _RealIndexList, fills each formula's display string and rounded result,
        ''' then sets the four column widths of its formula table. Missing FormulaList or VarList
        ''' are replaced with empty lists first, so items without them pass through.
        ''' </summary>
        Private Sub FormulaRepace()
            Const _AddVar_Level As String = "LEVEL"
            ' The area boxes are read once through _Trans and reused for every item's LEVEL
            ' lookup.
            Dim _AreaBoxList As List(Of Admin.AutoCad.SolAreaBox) = Admin.AutoCad.SolAreaBox.GetSanAreaBoxList(_Trans)
            For Each i As Integer In _RealIndexList
                Dim _StruckItem As _StructItem = _List(i)
                If _StruckItem.FormulaList Is Nothing Then
                    _StruckItem.FormulaList = New List(Of _Formula)
                End If

                If _StruckItem.VarList Is Nothing Then
                    _StruckItem.VarList = New List(Of _Var)
                End If

                Dim _PartWidth As Integer = 0
                Dim _NameWidth As Integer = 0
                Dim _FormulaValueWidth As Integer = 0
                Dim _FormulaCalcValueWidth As Integer = 0

                Dim _Vars As New Dictionary(Of String, String)
                For x As Integer = 0 To _StruckItem.VarList.Count - 1
                    Dim _Var As _Var = _StruckItem.VarList(x)
                    ' Dictionary.Add throws ArgumentException on a repeated name, so VarList must
                    ' not contain duplicate variable names.
                    _Vars.Add(_Var.Var, _Var.Formula)
                Next x

                If _StruckItem.AddVarList IsNot Nothing Then
                    For x As Integer = 0 To _StruckItem.AddVarList.Count - 1
                        Dim _Var As _Var = _StruckItem.AddVarList(x)

                        ' Names already defined in VarList take precedence; an AddVarList entry is
                        ' used only when its name is still free.
                        If _Vars.ContainsKey(_Var.Var) = False Then
                            _Vars.Add(_Var.Var, _Var.Formula)
                        End If

                    Next x
                End If

                ' ENTRY and LEVEL are defaults that a variable of the same name overrides.
                If _Vars.ContainsKey("ENTRY") = False Then _Vars.Add("ENTRY", _StruckItem.AddVar_Entry)

                If _Vars.ContainsKey(_AddVar_Level) = False Then
                    ' The level comes from the area box found for the item's insert point and
                    ' object id. The Double is converted to a string when added to the dictionary.
                    Dim _Level As Double = Admin.AutoCad.SolAreaBox.GetBoxEntry(_AreaBoxList, _StruckItem.InsertPoint, _StruckItem.ObjectId)
                    _Vars.Add(_AddVar_Level, _Level)
                End If

                For x As Integer = 0 To _StruckItem.FormulaList.Count - 1
                    Dim _Formula As _Formula = _StruckItem.FormulaList(x)
                    ' A blank formula is shown empty and counted as 0 without evaluation.
                    If _Formula.Formula.Trim.Length = 0 Then
                        _Formula.FormulaValue = ""
                        _Formula.FormulaCalcValue = "0"
                    Else
                        Dim _PartText As String
                        ' With _IsPart set, the label carries the part after a caret, for example
                        ' "W1^2"; otherwise it is just the item text.
                        If _IsPart = False Then
                            _PartText = _StruckItem.Text
                        Else
                            _PartText = _StruckItem.Text & "^" & _Formula.Part
                        End If

                        Dim _FormulaValue As String = RalriLiaGeneral.gfReplaceFormula(_Formula.Formula, _Vars)
                        ' A "-" symbol entry negates the whole substituted expression, so "3*2.5"
                        ' becomes "-(3*2.5)" and evaluates to -7.5.
                        If _StruckItem.SymbolEntry = "-" AndAlso _FormulaValue.Length > 0 Then
                            _FormulaValue = "-(" & _FormulaValue & ")"
                        End If

                        ' FormulaValue holds the labelled display string, such as
                        ' "<W1^2>E[3*2.5]". The result is computed from the bare expression, not
                        ' from this string.
                        Dim _FormulaCalcValue As String = "<" & _PartText & ">" & _Formula.Entry & "[" & _FormulaValue & "]"

                        _Formula.FormulaValue = _FormulaCalcValue
                        ' Rounds to _SanBlockQtyDecPoint places with midpoint away from zero. With
                        ' 2 places, 2.345 becomes 2.35 and -2.345 becomes -2.35.
                        _Formula.FormulaCalcValue = Math.Round(Sol.SolGlobal.gCalc.Evaluate(_FormulaValue), _SanBlockQtyDecPoint, MidpointRounding.AwayFromZero)
                    End If
                    _StruckItem.FormulaList(x) = _Formula


                    ' The maxima are taken over all formulas of this item, blank ones included, so
                    ' a blank row still contributes its part and name.
                    Dim _lPart As Integer = Prinevik.PrinevikGeneral.gfLenH(_Formula.Part)
                    Dim _lName As Integer = Prinevik.PrinevikGeneral.gfLenH(_Formula.Name)
                    Dim _lFormulaValue As Integer = Prinevik.PrinevikGeneral.gfLenH(_Formula.FormulaValue)
                    Dim _lFormulaCalcValue As Integer = Prinevik.PrinevikGeneral.gfLenH(_Formula.FormulaCalcValue)
                    If _lPart > _PartWidth Then _PartWidth = _lPart
                    If _lName > _NameWidth Then _NameWidth = _lName
                    If _lFormulaValue > _FormulaValueWidth Then _FormulaValueWidth = _lFormulaValue
                    If _lFormulaCalcValue > _FormulaCalcValueWidth Then _FormulaCalcValueWidth = _lFormulaCalcValue
                Next x

                ' Each column is its longest text plus two characters, times the font width.
                ' Unlike VarFormulaValueWidth, these are overwritten on every run, and an item
                ' with no formulas gets 2 * gSanBlockFontWidth.
                _StruckItem.FormulaPartWidth = (_PartWidth + 2) * RalriLiaGlobal.gSanBlockFontWidth
                _StruckItem.FormulaNameWidth = (_NameWidth + 2) * RalriLiaGlobal.gSanBlockFontWidth
                _StruckItem.FormulaFormulaValueWidth = (_FormulaValueWidth + 2) * RalriLiaGlobal.gSanBlockFontWidth
                _StruckItem.FormulaFormulaCalcValueWidth = (_FormulaCalcValueWidth + 2) * RalriLiaGlobal.gSanBlockFontWidth

            Next

        End Sub

    End Class

End Class
End Namespace
