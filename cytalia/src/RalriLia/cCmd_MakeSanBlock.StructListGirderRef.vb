' Resolves the "=REF..." variables of one girder in the block's structure list into formula text.
' It draws values from the girder itself, from neighbouring girders and pillars reached by index
' into the shared _List, from the girder's slabs, and from named variable dictionaries held by
' _VarMaster. RefVarCalc_Girder walks the girder's VarList in order, parses each reference
' function with GetFuncPaser, picks a branch by function name, and writes the result into the
' var's Formula. Committed results are copied back into VarListHash and into the VarList slot, so
' later vars of the same girder see them. The widest committed formula then drives
' VarFormulaValueWidth, which this code only enlarges.
Imports System.Runtime.InteropServices
Imports SlimDX
Imports cytalia.Sol.SolGlobal
Imports cytalia.Prinevik.PrinevikGeneral
Imports cytalia.Sol.SolCAD_Frame2d
Imports cytalia.Sol.SolCAD_InOut
Imports cytalia.Sol.Consts
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid
Imports cytalia.Sol.CAD

Namespace RalriLia
    Partial Class cCmd_MakeSanBlock

        Private Partial Class _StructList


            ''' <summary>
            ''' Recomputes the "=REF" variables of the girder stored at position sIndex in _List, so
            ''' sIndex must point at a _Girder. Neighbour links such as GirderRight, GirderLeft,
            ''' GirderContactRight, PillarLeft or GirderRAngleLeft are indices into the same _List,
            ''' and -1 means there is no neighbour on that side. If this runs over several girders,
            ''' values read from a neighbour's VarListHash reflect whatever that girder holds at
            ''' that moment, so the order in which girders are processed can change results.
            ''' </summary>
            Private Sub RefVarCalc_Girder(ByVal sIndex As Integer)
                Dim oGirder As _Girder = _List(sIndex)
                ' aTempWidth tracks the widest committed formula as measured by gfLenH. It starts
                ' at gSanBlockFontWidth, so that value is also the smallest count that can reach
                ' the final width calculation.
                Dim aTempWidth As Integer = gSanBlockFontWidth
                ' Vars are handled in list order, and each committed result is pushed into
                ' VarListHash before the next var is read. A later var that looks up an earlier
                ' one by name therefore sees the new value, while an earlier var looking up a
                ' later one sees the old value.
                For i As Integer = 0 To oGirder.VarList.Count - 1
                    Dim oVar As _Var = oGirder.VarList(i)
                    ' Only vars whose Func starts with "=REF" (case-sensitive) are touched. All
                    ' others keep their Formula and are not measured for width.
                    If oVar.Func.StartsWith("=REF") Then
                        Dim paramList() As String = Nothing
                        ' GetFuncPaser returns the function name and fills paramList with the
                        ' arguments. The branches below index paramList directly, so it is
                        ' expected to come back non-null.
                        Dim afName As String = GetFuncPaser(oVar.Func, paramList)
                        ' An empty name means the function text gave nothing usable, and the var
                        ' is skipped without any change.
                        If afName.Length = 0 Then Continue For
                        ' aIs marks that a branch produced a result to commit at nexti. A branch
                        ' that jumps to nexti after setting aIs commits whatever Formula holds at
                        ' that moment: either its previous value or a "0" the branch preset. A
                        ' branch that jumps before setting aIs commits nothing.
                        Dim aIs As Boolean = False
                        Dim aStr As String = Nothing
                        ' Branch names are compared exactly, so a name differing only in case
                        ' falls to Case Else.
                        Select Case afName
                            Case "REF.IF"
                                aIs = True
                                ' REF.IF hands the whole decision to FuncREFIF, which receives
                                ' this girder's name-to-value table and the raw parameters.
                                oVar.Formula = FuncREFIF(oGirder.VarListHash, paramList)
                            ' The three slab cases gather, from the girder's SlabList, the values
                            ' of the variable named by the first parameter. They reduce them with
                            ' Max, Min or Ave.
                            Case "REF.SLAB.MAX"
                                Dim aValue() As String = GetFormulaList(oGirder.SlabList, paramList(0))
                                ' When GetFormulaList returns Nothing, the jump happens before aIs
                                ' is set, so the var keeps its old Formula and nothing is written
                                ' back.
                                If aValue Is Nothing Then GoTo nexti
                                aIs = True
                                ' The reduced value is stored through ToString, so Formula holds
                                ' the computed number rather than an expression.
                                oVar.Formula = Sol.Calc.Func.Max(aValue).ToString
                            Case "REF.SLAB.MIN"
                                Dim aValue() As String = GetFormulaList(oGirder.SlabList, paramList(0))
                                If aValue Is Nothing Then GoTo nexti
                                aIs = True
                                oVar.Formula = Sol.Calc.Func.Min(aValue).ToString
                            Case "REF.SLAB.AVE"
                                Dim aValue() As String = GetFormulaList(oGirder.SlabList, paramList(0))
                                If aValue Is Nothing Then GoTo nexti
                                aIs = True
                                oVar.Formula = Sol.Calc.Func.Ave(aValue).ToString
                            ' The LENGTH cases copy the Length of the linked girder, or "0" when
                            ' the link is -1. GIRDER.* cases follow GirderContactRight/Left, while
                            ' LINE.* cases follow GirderRight/Left, so the two families can reach
                            ' different girders.
                            Case "REF.GIRDER.RIGHT.LENGTH"
                                aIs = True
                                If oGirder.GirderContactRight = -1 Then
                                    oVar.Formula = "0"
                                Else
                                    ' The link is used directly as a position in _List, so it must
                                    ' be a valid index of a _Girder whenever it is not -1.
                                    Dim aOtherGirder As _Girder = _List(oGirder.GirderContactRight)
                                    ' Length is assigned to the string Formula by implicit
                                    ' conversion, so the text is that conversion's rendering of
                                    ' the number.
                                    oVar.Formula = aOtherGirder.Length
                                End If
                            Case "REF.GIRDER.LEFT.LENGTH"
                                aIs = True
                                If oGirder.GirderContactLeft = -1 Then
                                    oVar.Formula = "0"
                                Else
                                    Dim aOtherGirder As _Girder = _List(oGirder.GirderContactLeft)
                                    oVar.Formula = aOtherGirder.Length
                                End If
                            Case "REF.LINE.RIGHT.LENGTH"
                                aIs = True
                                If oGirder.GirderRight = -1 Then
                                    oVar.Formula = "0"
                                Else
                                    Dim aOtherGirder As _Girder = _List(oGirder.GirderRight)
                                    oVar.Formula = aOtherGirder.Length
                                End If
                            Case "REF.LINE.LEFT.LENGTH"
                                aIs = True
                                If oGirder.GirderLeft = -1 Then
                                    oVar.Formula = "0"
                                Else
                                    Dim aOtherGirder As _Girder = _List(oGirder.GirderLeft)
                                    oVar.Formula = aOtherGirder.Length
                                End If
                            ' The LINE MAX case builds an expression of the form length*factor.
                            ' GetFirstSecondValue splits the var's current Formula into two parts.
                            ' The first is the factor used when a right neighbour exists; the
                            ' second is the factor used when it does not. The old Formula is
                            ' therefore input here and is overwritten by the result.
                            Case "REF.LINE.RIGHT.MAX"
                                aIs = True
                                Dim aParam() As String = GetFirstSecondValue(oVar.Formula)
                                If oGirder.GirderRight = -1 Then
                                    ' Without a right neighbour, the second factor is appended
                                    ' unevaluated to this girder's own length, e.g. length 6000
                                    ' and second part 0.4 give "6000*0.4".
                                    oVar.Formula = oGirder.Length & "*" & aParam(1)
                                Else
                                    Dim aOtherGirder As _Girder = _List(oGirder.GirderRight)
                                    ' The first factor is evaluated by gCalc and rounded to 3
                                    ' decimal places, with midpoints rounded away from zero. An
                                    ' evaluated 1/3 thus becomes 0.333.
                                    Dim aValue As Decimal = Math.Round(gCalc.Evaluate(aParam(0)), 3, MidpointRounding.AwayFromZero)
                                    ' LineMax combines this girder's length with the neighbour's.
                                    ' Its result becomes the base length unless half of this
                                    ' girder's own length falls below base times factor.
                                    Dim aLineMax As Decimal = Sol.Calc.Func.LineMax(
                                        oGirder.Length, aOtherGirder.Length)
                                    ' aMin is the candidate value base times factor, used only for
                                    ' the comparison; the stored text keeps the multiplication
                                    ' unevaluated.
                                    Dim aMin As Decimal = aLineMax * aValue
                                    ' With a LineMax result of 8000 and an own length of 6000:
                                    ' factor 0.25 gives aMin 2000, and half length 3000 is not
                                    ' below it, so Formula becomes 8000*0.25. Factor 0.5 gives
                                    ' aMin 4000, and 3000 is below it, so Formula becomes
                                    ' 6000*0.5. The half is computed in Double and then converted
                                    ' to Decimal.
                                    If CDec(oGirder.Length * 0.5) < aMin Then
                                        oVar.Formula = oGirder.Length & "*" & aValue
                                    Else
                                        oVar.Formula = aLineMax & "*" & aValue
                                    End If
                                End If
                            ' Mirror of REF.LINE.RIGHT.MAX that follows GirderLeft instead; the
                            ' two branches have the same structure and must change together.
                            Case "REF.LINE.LEFT.MAX"
                                aIs = True
                                Dim aParam() As String = GetFirstSecondValue(oVar.Formula)
                                If oGirder.GirderLeft = -1 Then
                                    oVar.Formula = oGirder.Length & "*" & aParam(1)
                                Else
                                    Dim aOtherGirder As _Girder = _List(oGirder.GirderLeft)
                                    Dim aValue As Decimal = Math.Round(gCalc.Evaluate(aParam(0)), 3, MidpointRounding.AwayFromZero)
                                    Dim aLineMax As Decimal = Sol.Calc.Func.LineMax(
                                        oGirder.Length, aOtherGirder.Length)
                                    Dim aMin As Decimal = aLineMax * aValue
                                    If CDec(oGirder.Length * 0.5) < aMin Then
                                        oVar.Formula = oGirder.Length & "*" & aValue
                                    Else
                                        oVar.Formula = aLineMax & "*" & aValue
                                    End If
                                End If
                            ' The LINE MIN cases take the same two-factor input from the current
                            ' Formula but make no comparison. With a neighbour, the result is the
                            ' LineMin of the two lengths followed by "*" and the rounded first
                            ' factor, e.g. a LineMin of 4000 and a factor of 0.3 give 4000*0.3.
                            ' Without a neighbour, own length times the second factor is used.
                            Case "REF.LINE.RIGHT.MIN"
                                aIs = True
                                Dim aParam() As String = GetFirstSecondValue(oVar.Formula)
                                If oGirder.GirderRight = -1 Then
                                    oVar.Formula = oGirder.Length & "*" & aParam(1)
                                Else
                                    Dim aOtherGirder As _Girder = _List(oGirder.GirderRight)
                                    oVar.Formula = Sol.Calc.Func.LineMin(oGirder.Length, aOtherGirder.Length) & "*" &
                                        Math.Round(gCalc.Evaluate(aParam(0)), 3, MidpointRounding.AwayFromZero)
                                End If
                            ' Mirror of REF.LINE.RIGHT.MIN that follows GirderLeft.
                            Case "REF.LINE.LEFT.MIN"
                                aIs = True
                                Dim aParam() As String = GetFirstSecondValue(oVar.Formula)
                                If oGirder.GirderLeft = -1 Then
                                    oVar.Formula = oGirder.Length & "*" & aParam(1)
                                Else
                                    Dim aOtherGirder As _Girder = _List(oGirder.GirderLeft)
                                    oVar.Formula = Sol.Calc.Func.LineMin(oGirder.Length, aOtherGirder.Length) & "*" &
                                        Math.Round(gCalc.Evaluate(aParam(0)), 3, MidpointRounding.AwayFromZero)
                                End If
                            ' The neighbour-combining cases (MAX, MIN, AVE, SUB, ADD on each side)
                            ' share one shape. Without a neighbour on that side, or with a single
                            ' parameter, the result is this girder's own variable named by the
                            ' first parameter. With a neighbour and two parameters, this girder's
                            ' first-named value and the neighbour's second-named value go to the
                            ' matching Sol.Calc.Func helper. Any other parameter count yields "0".
                            Case "REF.RIGHT.MAX"
                                aIs = True
                                If oGirder.GirderRight = -1 Then
                                    ' paramList(0) is read here without a length check, so these
                                    ' cases expect at least one parameter even when there is no
                                    ' neighbour.
                                    If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                        oVar.Formula = oGirder.VarListHash(paramList(0))
                                    Else
                                        ' A missing name jumps with aIs already True, so the var's
                                        ' existing Formula is committed unchanged and still
                                        ' counted for width.
                                        GoTo nexti
                                    End If
                                Else
                                    ' Parameter count decides between copying one's own value and
                                    ' combining with the neighbour; a neighbour alone is not
                                    ' enough.
                                    Select Case paramList.Length
                                        Case 1
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                                oVar.Formula = oGirder.VarListHash(paramList(0))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case 2
                                            ' The neighbour is read only in the two-parameter
                                            ' case, and both names must exist in their own tables;
                                            ' if either is absent, the existing Formula is kept.
                                            Dim aOtherGirder As _Girder = _List(oGirder.GirderRight)
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) AndAlso
                                            aOtherGirder.VarListHash.ContainsKey(paramList(1)) Then
                                                ' If this girder's variable holds 120 and the
                                                ' neighbour's holds 150, Max receives those two
                                                ' stored values and its result becomes the Formula.
                                                oVar.Formula = Sol.Calc.Func.Max(oGirder.VarListHash(paramList(0)), aOtherGirder.VarListHash(paramList(1)))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case Else
                                            ' Zero or three or more parameters give "0" and are
                                            ' committed as such.
                                            oVar.Formula = "0"
                                    End Select
                                End If
                            ' Same shape as REF.RIGHT.MAX, but following GirderLeft.
                            Case "REF.LEFT.MAX"
                                aIs = True
                                If oGirder.GirderLeft = -1 Then
                                    If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                        oVar.Formula = oGirder.VarListHash(paramList(0))
                                    Else
                                        GoTo nexti
                                    End If
                                Else
                                    Select Case paramList.Length
                                        Case 1
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                                oVar.Formula = oGirder.VarListHash(paramList(0))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case 2
                                            Dim aOtherGirder As _Girder = _List(oGirder.GirderLeft)
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) AndAlso
                                            aOtherGirder.VarListHash.ContainsKey(paramList(1)) Then
                                                oVar.Formula = Sol.Calc.Func.Max(oGirder.VarListHash(paramList(0)), aOtherGirder.VarListHash(paramList(1)))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case Else
                                            oVar.Formula = "0"
                                    End Select
                                End If
                            ' Same shape as REF.RIGHT.MAX, but combining with Min.
                            Case "REF.RIGHT.MIN"
                                aIs = True
                                If oGirder.GirderRight = -1 Then
                                    If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                        oVar.Formula = oGirder.VarListHash(paramList(0))
                                    Else
                                        GoTo nexti
                                    End If
                                Else
                                    Select Case paramList.Length
                                        Case 1
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                                oVar.Formula = oGirder.VarListHash(paramList(0))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case 2
                                            Dim aOtherGirder As _Girder = _List(oGirder.GirderRight)
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) AndAlso
                                            aOtherGirder.VarListHash.ContainsKey(paramList(1)) Then
                                                oVar.Formula = Sol.Calc.Func.Min(oGirder.VarListHash(paramList(0)), aOtherGirder.VarListHash(paramList(1)))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case Else
                                            oVar.Formula = "0"
                                    End Select
                                End If
                            ' Left-hand Min variant; only the link followed differs from
                            ' REF.RIGHT.MIN.
                            Case "REF.LEFT.MIN"
                                aIs = True
                                If oGirder.GirderLeft = -1 Then
                                    If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                        oVar.Formula = oGirder.VarListHash(paramList(0))
                                    Else
                                        GoTo nexti
                                    End If
                                Else
                                    Select Case paramList.Length
                                        Case 1
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                                oVar.Formula = oGirder.VarListHash(paramList(0))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case 2
                                            Dim aOtherGirder As _Girder = _List(oGirder.GirderLeft)
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) AndAlso
                                            aOtherGirder.VarListHash.ContainsKey(paramList(1)) Then
                                                oVar.Formula = Sol.Calc.Func.Min(oGirder.VarListHash(paramList(0)), aOtherGirder.VarListHash(paramList(1)))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case Else
                                            oVar.Formula = "0"
                                    End Select
                                End If
                            ' Same shape as REF.RIGHT.MAX, but combining with Ave over the two
                            ' values.
                            Case "REF.RIGHT.AVE"
                                aIs = True
                                If oGirder.GirderRight = -1 Then
                                    If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                        oVar.Formula = oGirder.VarListHash(paramList(0))
                                    Else
                                        GoTo nexti
                                    End If
                                Else
                                    Select Case paramList.Length
                                        Case 1
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                                oVar.Formula = oGirder.VarListHash(paramList(0))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case 2
                                            Dim aOtherGirder As _Girder = _List(oGirder.GirderRight)
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) AndAlso
                                            aOtherGirder.VarListHash.ContainsKey(paramList(1)) Then
                                                oVar.Formula = Sol.Calc.Func.Ave(oGirder.VarListHash(paramList(0)), aOtherGirder.VarListHash(paramList(1)))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case Else
                                            oVar.Formula = "0"
                                    End Select
                                End If
                            ' Left-hand Ave variant; only the link followed differs from
                            ' REF.RIGHT.AVE.
                            Case "REF.LEFT.AVE"
                                aIs = True
                                If oGirder.GirderLeft = -1 Then
                                    If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                        oVar.Formula = oGirder.VarListHash(paramList(0))
                                    Else
                                        GoTo nexti
                                    End If
                                Else
                                    Select Case paramList.Length
                                        Case 1
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                                oVar.Formula = oGirder.VarListHash(paramList(0))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case 2
                                            Dim aOtherGirder As _Girder = _List(oGirder.GirderLeft)
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) AndAlso
                                            aOtherGirder.VarListHash.ContainsKey(paramList(1)) Then
                                                oVar.Formula = Sol.Calc.Func.Ave(oGirder.VarListHash(paramList(0)), aOtherGirder.VarListHash(paramList(1)))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case Else
                                            oVar.Formula = "0"
                                    End Select
                                End If
                            ' Same shape as REF.RIGHT.MAX, but combining with Sub.
                            Case "REF.RIGHT.SUB"
                                aIs = True
                                If oGirder.GirderRight = -1 Then
                                    If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                        oVar.Formula = oGirder.VarListHash(paramList(0))
                                    Else
                                        GoTo nexti
                                    End If
                                Else
                                    Select Case paramList.Length
                                        Case 1
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                                oVar.Formula = oGirder.VarListHash(paramList(0))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case 2
                                            Dim aOtherGirder As _Girder = _List(oGirder.GirderRight)
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) AndAlso
                                            aOtherGirder.VarListHash.ContainsKey(paramList(1)) Then
                                                ' Sub receives this girder's value first and the
                                                ' neighbour's value second.
                                                oVar.Formula = Sol.Calc.Func.[Sub](oGirder.VarListHash(paramList(0)), aOtherGirder.VarListHash(paramList(1)))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case Else
                                            oVar.Formula = "0"
                                    End Select
                                End If
                            ' Left-hand Sub variant, with the same argument order: own value
                            ' first, left neighbour's second.
                            Case "REF.LEFT.SUB"
                                aIs = True
                                If oGirder.GirderLeft = -1 Then
                                    If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                        oVar.Formula = oGirder.VarListHash(paramList(0))
                                    Else
                                        GoTo nexti
                                    End If
                                Else
                                    Select Case paramList.Length
                                        Case 1
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                                oVar.Formula = oGirder.VarListHash(paramList(0))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case 2
                                            Dim aOtherGirder As _Girder = _List(oGirder.GirderLeft)
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) AndAlso
                                            aOtherGirder.VarListHash.ContainsKey(paramList(1)) Then
                                                oVar.Formula = Sol.Calc.Func.[Sub](oGirder.VarListHash(paramList(0)), aOtherGirder.VarListHash(paramList(1)))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case Else
                                            oVar.Formula = "0"
                                    End Select
                                End If
                            ' Same shape as REF.RIGHT.MAX, but combining with Add.
                            Case "REF.RIGHT.ADD"
                                aIs = True
                                If oGirder.GirderRight = -1 Then
                                    If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                        oVar.Formula = oGirder.VarListHash(paramList(0))
                                    Else
                                        GoTo nexti
                                    End If
                                Else
                                    Select Case paramList.Length
                                        Case 1
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                                oVar.Formula = oGirder.VarListHash(paramList(0))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case 2
                                            Dim aOtherGirder As _Girder = _List(oGirder.GirderRight)
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) AndAlso
                                            aOtherGirder.VarListHash.ContainsKey(paramList(1)) Then
                                                oVar.Formula = Sol.Calc.Func.Add(oGirder.VarListHash(paramList(0)), aOtherGirder.VarListHash(paramList(1)))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case Else
                                            oVar.Formula = "0"
                                    End Select
                                End If
                            ' Left-hand Add variant; only the link followed differs from
                            ' REF.RIGHT.ADD.
                            Case "REF.LEFT.ADD"
                                aIs = True
                                If oGirder.GirderLeft = -1 Then
                                    If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                        oVar.Formula = oGirder.VarListHash(paramList(0))
                                    Else
                                        GoTo nexti
                                    End If
                                Else
                                    Select Case paramList.Length
                                        Case 1
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) Then
                                                oVar.Formula = oGirder.VarListHash(paramList(0))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case 2
                                            Dim aOtherGirder As _Girder = _List(oGirder.GirderLeft)
                                            If oGirder.VarListHash.ContainsKey(paramList(0)) AndAlso
                                            aOtherGirder.VarListHash.ContainsKey(paramList(1)) Then
                                                oVar.Formula = Sol.Calc.Func.Add(oGirder.VarListHash(paramList(0)), aOtherGirder.VarListHash(paramList(1)))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case Else
                                            oVar.Formula = "0"
                                    End Select
                                End If
                            ' Column cases follow PillarLeft or PillarRight into the same _List
                            ' and read the element as a _Pillar. They copy the pillar's variable
                            ' named by the single parameter.
                            Case "REF.COLUMN.LEFT"
                                aIs = True
                                ' With no pillar on that side the result is "0", which is
                                ' committed.
                                If oGirder.PillarLeft = -1 Then
                                    oVar.Formula = "0"
                                Else
                                    Dim oPillar As _Pillar = _List(oGirder.PillarLeft)
                                    ' Exactly one parameter is accepted; any other count gives
                                    ' "0". A missing name keeps the existing Formula.
                                    Select Case paramList.Length
                                        Case 1
                                            If oPillar.VarListHash.ContainsKey(paramList(0)) Then
                                                oVar.Formula = oPillar.VarListHash(paramList(0))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case Else
                                            oVar.Formula = "0"
                                    End Select
                                End If
                            Case "REF.COLUMN.RIGHT"
                                aIs = True
                                If oGirder.PillarRight = -1 Then
                                    oVar.Formula = "0"
                                Else
                                    Dim oPillar As _Pillar = _List(oGirder.PillarRight)
                                    Select Case paramList.Length
                                        Case 1
                                            If oPillar.VarListHash.ContainsKey(paramList(0)) Then
                                                oVar.Formula = oPillar.VarListHash(paramList(0))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case Else
                                            oVar.Formula = "0"
                                    End Select
                                End If
                            ' The right-angle cases follow GirderRAngleLeft or GirderRAngleRight
                            ' to another girder and copy that girder's variable named by the
                            ' single parameter. Their rules match the column cases.
                            Case "REF.GIRDER.RANGLE.LEFT"
                                aIs = True
                                If oGirder.GirderRAngleLeft = -1 Then
                                    oVar.Formula = "0"
                                Else
                                    Dim oRAngle As _Girder = _List(oGirder.GirderRAngleLeft)
                                    Select Case paramList.Length
                                        Case 1
                                            If oRAngle.VarListHash.ContainsKey(paramList(0)) Then
                                                oVar.Formula = oRAngle.VarListHash(paramList(0))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case Else
                                            oVar.Formula = "0"
                                    End Select
                                End If
                            Case "REF.GIRDER.RANGLE.RIGHT"
                                aIs = True
                                If oGirder.GirderRAngleRight = -1 Then
                                    oVar.Formula = "0"
                                Else
                                    Dim oRAngle As _Girder = _List(oGirder.GirderRAngleRight)
                                    Select Case paramList.Length
                                        Case 1
                                            If oRAngle.VarListHash.ContainsKey(paramList(0)) Then
                                                oVar.Formula = oRAngle.VarListHash(paramList(0))
                                            Else
                                                GoTo nexti
                                            End If
                                        Case Else
                                            oVar.Formula = "0"
                                    End Select
                                End If
                            ' The TEXT cases preset "0", then treat the girder's TextE1 or TextWD
                            ' as the name of a dictionary in _VarMaster. An empty text, an unknown
                            ' dictionary name or a missing variable all leave "0" to be committed.
                            Case "REF.TEXT.E1"
                                aIs = True
                                oVar.Formula = "0"
                                If oGirder.TextE1.Length > 0 Then
                                    Select Case paramList.Length
                                        Case 1
                                            ' VarDicListHash maps a dictionary name to its
                                            ' position in VarDicList. That entry's VarListHash
                                            ' then supplies the variable named by the parameter.
                                            If _VarMaster.VarDicListHash.ContainsKey(oGirder.TextE1) Then
                                                With _VarMaster.VarDicList(_VarMaster.VarDicListHash(oGirder.TextE1))
                                                    If .VarListHash.ContainsKey(paramList(0)) Then
                                                        oVar.Formula = .VarListHash(paramList(0))
                                                    Else
                                                        GoTo nexti
                                                    End If
                                                End With
                                            End If
                                        ' More than one parameter, or none, also ends in "0".
                                        Case Else
                                            oVar.Formula = "0"
                                    End Select
                                End If
                            ' Same lookup as REF.TEXT.E1, keyed by the girder's TextWD.
                            Case "REF.TEXT.WD"
                                aIs = True
                                oVar.Formula = "0"
                                If oGirder.TextWD.Length > 0 Then
                                    Select Case paramList.Length
                                        Case 1
                                            If _VarMaster.VarDicListHash.ContainsKey(oGirder.TextWD) Then
                                                With _VarMaster.VarDicList(_VarMaster.VarDicListHash(oGirder.TextWD))
                                                    If .VarListHash.ContainsKey(paramList(0)) Then
                                                        oVar.Formula = .VarListHash(paramList(0))
                                                    Else
                                                        GoTo nexti
                                                    End If
                                                End With
                                            End If
                                        Case Else
                                            oVar.Formula = "0"
                                    End Select
                                End If
                            ' The HD and IN/OUT cases copy a property of the girder as text and
                            ' ignore any parameters.
                            Case "REF.HDL"
                                aIs = True
                                oVar.Formula = oGirder.HDL.ToString
                            Case "REF.HDR"
                                aIs = True
                                oVar.Formula = oGirder.HDR.ToString
                            Case "REF.HD"
                                aIs = True
                                oVar.Formula = oGirder.HD.ToString
                            Case "REF.IN"
                                aIs = True
                                oVar.Formula = oGirder.RefIn.ToString
                            Case "REF.INL"
                                aIs = True
                                oVar.Formula = oGirder.RefInLeft.ToString
                            Case "REF.INR"
                                aIs = True
                                oVar.Formula = oGirder.RefInRight.ToString
                            Case "REF.OUT"
                                aIs = True
                                oVar.Formula = oGirder.RefOut.ToString
                            Case "REF.OUTL"
                                aIs = True
                                oVar.Formula = oGirder.RefOutLeft.ToString
                            Case "REF.OUTR"
                                aIs = True
                                oVar.Formula = oGirder.RefOutRight.ToString
                            ' REF.ENTRY resolves like the TEXT cases but uses the girder's Entry
                            ' as the dictionary name. It checks for exactly one parameter first,
                            ' so zero or several parameters give "0".
                            Case "REF.ENTRY"
                                aIs = True
                                oVar.Formula = "0"
                                If paramList.Length = 1 Then
                                    Dim aName As String = oGirder.Entry
                                    If aName.Length > 0 Then
                                        ' An Entry naming no known dictionary leaves the preset
                                        ' "0".
                                        If _VarMaster.VarDicListHash.ContainsKey(aName) Then
                                            With _VarMaster.VarDicList(_VarMaster.VarDicListHash(aName))
                                                If .VarListHash.ContainsKey(paramList(0)) Then
                                                    oVar.Formula = .VarListHash(paramList(0))
                                                Else
                                                    GoTo nexti
                                                End If
                                            End With
                                        End If
                                    End If
                                End If
                            ' An unrecognised REF name sets Formula to "0" but leaves aIs False.
                            ' That value is not written to VarListHash or through SetVar and is
                            ' not measured for width.
                            Case Else
                                oVar.Formula = "0"
                        End Select
' Shared end of each iteration. Every GoTo in the Select lands here, skipping the rest of its
' branch.
nexti:
                        If aIs Then
                            ' A Nothing or empty result becomes "0", so a committed formula is
                            ' never blank.
                            If oVar.Formula Is Nothing OrElse
                            oVar.Formula.Length = 0 Then oVar.Formula = "0"
                            ' The hash is only updated for names it already holds. A var whose
                            ' name is absent is not added, so later lookups by that name keep
                            ' failing.
                            If oGirder.VarListHash.ContainsKey(oVar.Var) Then
                                oGirder.VarListHash(oVar.Var) = oVar.Formula
                            End If
                            ' SetVar writes the updated var back into its VarList slot, keeping
                            ' VarList and VarListHash in agreement for this name.
                            oGirder.VarList(i).SetVar(oVar)
                            'お客様データの変数幅を自動拡張
                            Dim aWidth As Integer = gfLenH(oVar.Formula)
                            ' Only committed formulas count towards the width; skipped and
                            ' unrecognised vars do not.
                            If aWidth > aTempWidth Then aTempWidth = aWidth
                        End If
                    End If
                Next
                'お客様データの変数幅を再計算
                Dim aFormulaWidth As Double = (aTempWidth + 2.0) * gSanBlockFontWidth
                ' The stored width is only enlarged here. A narrower result never shrinks a width
                ' set earlier, so the value can grow across repeated runs but not drop.
                If oGirder.VarFormulaValueWidth < aFormulaWidth Then
                    oGirder.VarFormulaValueWidth = aFormulaWidth
                End If
                oGirder = Nothing
            End Sub

        End Class


    End Class
End Namespace
