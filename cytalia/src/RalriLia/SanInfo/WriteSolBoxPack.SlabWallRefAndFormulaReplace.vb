' Resolves "=REF(...)" variable functions on slab and wall items into literal values, then
' substitutes each item's variables into its quantity formulas and evaluates them, recording text
' widths for layout. RefVarCalc_Slab and RefVarCalc_Wall walk an item's VarList, split each
' function with GetFuncPaser, and fill Formula from the item's own properties, a neighbouring item
' in _ItemList, a named list in _VarMaster, or FuncREFIF. Each resolved value is written back into
' VarListDict and _ItemList. A neighbour's VarListDict is read as it stands at call time, so the
' order in which items are processed decides what a reference sees. FormulaRepace builds a
' name-to-formula table per item and evaluates each formula with gfReplaceFormula and gCalc.
Imports cytalia.Admin.AutoCad
Imports cytalia.Sol

Namespace RalriLia.SanInfo
	Partial Class WriteSolBoxPack


		''' <summary>
		''' Resolves reference functions for the slab at sIndex and widens its value column to fit
		''' the longest resolved value. The CType cast throws InvalidCastException if that entry is
		''' not a _Slab.
		''' </summary>
		Private Sub RefVarCalc_Slab(ByVal sIndex As Integer)
			Dim iItem As _Slab = CType(_ItemList(sIndex), _Slab)
			Dim iIf As Boolean
			Dim iLen As Integer
			Dim iLenMax As Integer
			Dim iFormulaWidth As Double
			' The running maximum starts from the font width as an integer rather than zero, so
			' the width at the end never drops below (CInt(gSanBlockFontWidth) + 2) *
			' gSanBlockFontWidth, even when nothing resolves.
			iLenMax = CInt(gSanBlockFontWidth)
			For i = 0 To iItem.VarList.Count - 1
				iIf = False
				' There are no named cases, so every variable falls to Case Else.
				Select Case iItem.VarList(i).Var

					Case Else
						' StartsWith is case-sensitive, so a lower-case "=ref" function is skipped
						' and keeps its existing Formula.
						If iItem.VarList(i).Func.StartsWith("=REF") Then
							Dim iPassField As String()
							Dim iREF As String = Me.GetFuncPaser(iItem.VarList(i).Func, iPassField)
							' An empty name means the expression could not be parsed, so the
							' variable is left untouched and is not measured.
							If iREF.Length = 0 Then Continue For
							Select Case iREF
								Case "REF.IF"
									iIf = True
									iItem.VarList(i).Formula = CStr(Me.FuncREFIF(iItem.VarListDict, iPassField))
								' The item's TextE1 names a list in _VarMaster, and the single
								' argument is a key in that list. GetFuncPaser has already
								' upper-cased the argument and removed its spaces, so the key must
								' be stored that way. A missing list or key leaves "0".
								Case "REF.TEXT.E1"
									iIf = True
									iItem.VarList(i).Formula = "0"
									' Exit Select leaves the Select Case iREF, so control still
									' reaches the write-back below with Formula "0".
									If iItem.TextE1.Length <= 0 Then Exit Select
									Select Case iPassField.Length
										Case 1
											If Me._VarMaster.VarDicListHash.ContainsKey(iItem.TextE1) Then
												Dim iTextE1 As _VarList = Me._VarMaster.VarDicList(Me._VarMaster.VarDicListHash(iItem.TextE1))
												If iTextE1.VarListHash.ContainsKey(iPassField(0)) Then
													iItem.VarList(i).Formula = iTextE1.VarListHash(iPassField(0))
												End If
											End If
									End Select
								Case "REF.TEXT.WD"
									iIf = True
									iItem.VarList(i).Formula = "0"
									If iItem.TextWD.Length <= 0 Then Exit Select
									Select Case iPassField.Length
										Case 1
											If Me._VarMaster.VarDicListHash.ContainsKey(iItem.TextWD) Then
												Dim iTextWD As _VarList = Me._VarMaster.VarDicList(Me._VarMaster.VarDicListHash(iItem.TextWD))
												If iTextWD.VarListHash.ContainsKey(iPassField(0)) Then
													iItem.VarList(i).Formula = iTextWD.VarListHash(iPassField(0))
												End If
											End If
									End Select
								' The same lookup as REF.TEXT.E1, keyed by the item's Entry. Here
								' the argument count is checked before Entry is read.
								Case "REF.ENTRY"
									iIf = True
									iItem.VarList(i).Formula = "0"
									If iPassField.Length <> 1 Then Exit Select
									Dim iEntry As String = iItem.Entry
									If iEntry.Length > 0 Then
										If Me._VarMaster.VarDicListHash.ContainsKey(iEntry) Then
											Dim iTextE1 As _VarList = Me._VarMaster.VarDicList(Me._VarMaster.VarDicListHash(iEntry))
											If iTextE1.VarListHash.ContainsKey(iPassField(0)) Then
												iItem.VarList(i).Formula = iTextE1.VarListHash(iPassField(0))
											End If
										End If
									End If
								Case "REF.SLAB.DECK.AREA"
									iIf = True
									iItem.VarList(i).Formula = CStr(iItem.DeckArea)
								Case "REF.SLAB.DECK.LONG"
									iIf = True
									iItem.VarList(i).Formula = CStr(iItem.DeckLong)
								Case "REF.SLAB.DECK.SHORT"
									iIf = True
									iItem.VarList(i).Formula = CStr(iItem.DeckShort)
								Case "REF.SLAB.DECK.RECTWIDTH"
									iIf = True
									iItem.VarList(i).Formula = CStr(iItem.DeckRectWidth)
								Case "REF.SLAB.DECK.RECTHEIGHT"
									iIf = True
									iItem.VarList(i).Formula = CStr(iItem.DeckRectHeight)
								Case "REF.SLAB.RECTWIDTH"
									iIf = True
									iItem.VarList(i).Formula = CStr(iItem.RectWidth)
								Case "REF.SLAB.RECTHEIGHT"
									iIf = True
									iItem.VarList(i).Formula = CStr(iItem.RectHeight)
								' An unknown function sets Formula to "0" but leaves iIf False, so
								' the value is not written to VarListDict or _ItemList and is not
								' measured.
								Case Else
									iItem.VarList(i).Formula = "0"
							End Select
							If iIf Then
								' An empty or Nothing value becomes "0", so later formula
								' evaluation always receives a number.
								If iItem.VarList(i).Formula Is Nothing OrElse iItem.VarList(i).Formula.Length = 0 Then
									iItem.VarList(i).Formula = "0"
								End If
								' Only names already in VarListDict are updated; a name that is
								' missing is not added.
								If iItem.VarListDict.ContainsKey(iItem.VarList(i).Var) Then
									iItem.VarListDict(iItem.VarList(i).Var) = iItem.VarList(i).Formula
								End If
								Me._ItemList(sIndex).VarList(i).SetVar(iItem.VarList(i))
								iLen = gfLenH(iItem.VarList(i).Formula)
								If iLen > iLenMax Then iLenMax = iLen
							End If
						End If
				End Select
			Next
			' For example, a longest value of 10 units with a font width of 2.5 gives (10 + 2) *
			' 2.5 = 30.
			iFormulaWidth = (iLenMax + 2) * gSanBlockFontWidth
			' The width only grows, so an earlier wider setting is kept.
			If iItem.VarFormulaValueWidth < iFormulaWidth Then
				iItem.VarFormulaValueWidth = iFormulaWidth
			End If
			iItem = Nothing
		End Sub
		''' <summary>
		''' Wall counterpart of RefVarCalc_Slab. It adds references to the left and right pillars,
		''' the left and right walls, and the wall's own HD/IN/OUT properties. The write-back and
		''' width steps are the same.
		''' </summary>
		Private Sub RefVarCalc_Wall(ByVal sIndex As Integer)
			Dim iItem As _Wall = CType(_ItemList(sIndex), _Wall)
			Dim iIf As Boolean
			Dim iLen As Integer
			Dim iLenMax As Integer
			Dim iFormulaWidth As Double
			iLenMax = CInt(gSanBlockFontWidth)
			For i = 0 To iItem.VarList.Count - 1
				iIf = False
				Select Case iItem.VarList(i).Var

					Case Else
						If iItem.VarList(i).Func.StartsWith("=REF") Then
							Dim iPassField As String()
							Dim iREF As String = Me.GetFuncPaser(iItem.VarList(i).Func, iPassField)
							If iREF.Length = 0 Then Continue For
							Select Case iREF
								Case "REF.IF"
									iIf = True
									iItem.VarList(i).Formula = CStr(Me.FuncREFIF(iItem.VarListDict, iPassField))
								Case "REF.COLUMN.LEFT"
									iIf = True
									' -1 marks a missing neighbour. Any other value is used as an
									' index into _ItemList and must point at a _Pillar, or the
									' cast throws.
									If iItem.PillarLeft = -1 Then
										iItem.VarList(i).Formula = "0"
									Else
										Dim iPillar As _Pillar = CType(_ItemList(iItem.PillarLeft), _Pillar)
										' The pillar's value is read from its VarListDict by the
										' single argument. Zero or several arguments, or an
										' unknown name, give "0".
										Select Case iPassField.Length
											Case 1
												If iPillar.VarListDict.ContainsKey(iPassField(0)) Then
													iItem.VarList(i).Formula = iPillar.VarListDict(iPassField(0))
												Else
													iItem.VarList(i).Formula = "0"
												End If
											Case Else
												iItem.VarList(i).Formula = "0"
										End Select
									End If
								Case "REF.COLUMN.RIGHT"
									iIf = True
									If iItem.PillarRight = -1 Then
										iItem.VarList(i).Formula = "0"
									Else
										Dim iPillar As _Pillar = CType(_ItemList(iItem.PillarRight), _Pillar)
										Select Case iPassField.Length
											Case 1
												If iPillar.VarListDict.ContainsKey(iPassField(0)) Then
													iItem.VarList(i).Formula = iPillar.VarListDict(iPassField(0))
												Else
													iItem.VarList(i).Formula = "0"
												End If
											Case Else
												iItem.VarList(i).Formula = "0"
										End Select
									End If
								' Same pattern as the pillar references, but WallRAngleLeft/Right
								' index another _Wall whose VarListDict supplies the value.
								Case "REF.WALL.RANGLE.LEFT"
									iIf = True
									If iItem.WallRAngleLeft = -1 Then
										iItem.VarList(i).Formula = "0"
									Else
										Dim iWall As _Wall = CType(_ItemList(iItem.WallRAngleLeft), _Wall)
										Select Case iPassField.Length
											Case 1
												If iWall.VarListDict.ContainsKey(iPassField(0)) Then
													iItem.VarList(i).Formula = iWall.VarListDict(iPassField(0))
												Else
													iItem.VarList(i).Formula = "0"
												End If
											Case Else
												iItem.VarList(i).Formula = "0"
										End Select
									End If
								Case "REF.WALL.RANGLE.RIGHT"
									iIf = True
									If iItem.WallRAngleRight = -1 Then
										iItem.VarList(i).Formula = "0"
									Else
										Dim iWall As _Wall = CType(_ItemList(iItem.WallRAngleRight), _Wall)
										Select Case iPassField.Length
											Case 1
												If iWall.VarListDict.ContainsKey(iPassField(0)) Then
													iItem.VarList(i).Formula = iWall.VarListDict(iPassField(0))
												Else
													iItem.VarList(i).Formula = "0"
												End If
											Case Else
												iItem.VarList(i).Formula = "0"
										End Select
									End If
								Case "REF.TEXT.E1"
									iIf = True
									iItem.VarList(i).Formula = "0"
									If iItem.TextE1.Length <= 0 Then Exit Select
									Select Case iPassField.Length
										Case 1
											If Me._VarMaster.VarDicListHash.ContainsKey(iItem.TextE1) Then
												Dim iTextE1 As _VarList = Me._VarMaster.VarDicList(Me._VarMaster.VarDicListHash(iItem.TextE1))
												If iTextE1.VarListHash.ContainsKey(iPassField(0)) Then
													iItem.VarList(i).Formula = iTextE1.VarListHash(iPassField(0))
												End If
											End If
									End Select
								Case "REF.TEXT.WD"
									iIf = True
									iItem.VarList(i).Formula = "0"
									If iItem.TextWD.Length <= 0 Then Exit Select
									Select Case iPassField.Length
										Case 1
											If Me._VarMaster.VarDicListHash.ContainsKey(iItem.TextWD) Then
												Dim iTextWD As _VarList = Me._VarMaster.VarDicList(Me._VarMaster.VarDicListHash(iItem.TextWD))
												If iTextWD.VarListHash.ContainsKey(iPassField(0)) Then
													iItem.VarList(i).Formula = iTextWD.VarListHash(iPassField(0))
												End If
											End If
									End Select
								' Numeric wall properties are copied as their ToString text.
								Case "REF.HDL"
									iIf = True
									iItem.VarList(i).Formula = iItem.HDL.ToString()
								Case "REF.HDR"
									iIf = True
									iItem.VarList(i).Formula = iItem.HDR.ToString()
								Case "REF.HD"
									iIf = True
									iItem.VarList(i).Formula = iItem.HD.ToString()
								Case "REF.IN"
									iIf = True
									iItem.VarList(i).Formula = iItem.RefIn.ToString()
								Case "REF.INL"
									iIf = True
									iItem.VarList(i).Formula = iItem.RefInLeft.ToString()
								Case "REF.INR"
									iIf = True
									iItem.VarList(i).Formula = iItem.RefInRight.ToString()
								Case "REF.OUT"
									iIf = True
									iItem.VarList(i).Formula = iItem.RefOut.ToString()
								Case "REF.OUTL"
									iIf = True
									iItem.VarList(i).Formula = iItem.RefOutLeft.ToString()
								Case "REF.OUTR"
									iIf = True
									iItem.VarList(i).Formula = iItem.RefOutRight.ToString()
								Case "REF.ENTRY"
									iIf = True
									iItem.VarList(i).Formula = "0"
									If iPassField.Length <> 1 Then Exit Select
									Dim iEntry As String = iItem.Entry
									If iEntry.Length > 0 Then
										If Me._VarMaster.VarDicListHash.ContainsKey(iEntry) Then
											Dim iTextE1 As _VarList = Me._VarMaster.VarDicList(Me._VarMaster.VarDicListHash(iEntry))
											If iTextE1.VarListHash.ContainsKey(iPassField(0)) Then
												iItem.VarList(i).Formula = iTextE1.VarListHash(iPassField(0))
											End If
										End If
									End If
								Case Else
									iItem.VarList(i).Formula = "0"
							End Select
							If iIf Then
								If iItem.VarList(i).Formula Is Nothing OrElse iItem.VarList(i).Formula.Length = 0 Then
									iItem.VarList(i).Formula = "0"
								End If
								If iItem.VarListDict.ContainsKey(iItem.VarList(i).Var) Then
									iItem.VarListDict(iItem.VarList(i).Var) = iItem.VarList(i).Formula
								End If
								Me._ItemList(sIndex).VarList(i).SetVar(iItem.VarList(i))
								iLen = gfLenH(iItem.VarList(i).Formula)
								If iLen > iLenMax Then iLenMax = iLen
							End If
						End If
				End Select
			Next
			iFormulaWidth = (iLenMax + 2) * gSanBlockFontWidth
			If iItem.VarFormulaValueWidth < iFormulaWidth Then
				iItem.VarFormulaValueWidth = iFormulaWidth
			End If
			iItem = Nothing
		End Sub

		''' <summary>
		''' Splits "=NAME(a,b,...)" into the returned NAME and the argument array sVar, after
		''' upper-casing and removing every space. For example, "=ref.text.e1( h )" becomes
		''' "REF.TEXT.E1(H)"; "(" sits at 11 and ")" at 13, giving the name "REF.TEXT.E1" and sVar
		''' {"H"}.
		''' </summary>
		Private Function GetFuncPaser(ByVal sExpression As String, ByRef sVar As String()) As String
			Try
				' sVar is set first, so every return path, including early ones, leaves callers a
				' one-element array instead of Nothing.
				sVar = New String() {""}
				Dim iFunc As String
				Dim iValue As String
				Dim strValue As String
				Dim iStart As Integer
				Dim iEnd As Integer
				iValue = sExpression.ToUpper().Replace(" ", "")
				If iValue.StartsWith("=") = False Then
					Return ""
				End If
				strValue = iValue.Remove(0, 1)
				iStart = strValue.IndexOf("(")
				If iStart = -1 Then
					Return ""
				End If
				' The argument text runs to the first ")" in the string. If that comes before "(",
				' Substring gets a negative length and throws, which the Catch turns into an empty
				' name.
				iEnd = strValue.IndexOf(")")
				If iEnd = -1 Then
					Return ""
				End If
				iFunc = strValue.Substring(0, iStart)
				iValue = strValue.Substring(iStart + 1, iEnd - 1 - iStart)
				' Empty parentheses give {""}, one element, so a check for Length = 1 still passes
				' with an empty key.
				sVar = iValue.Split(",")
				Return iFunc
			Catch ex As Exception
				sVar = New String() {""}
				Return ""
			End Try
		End Function
		''' <summary>
		''' Evaluates IF(criterion, whenTrue, whenFalse) as a Double. Any argument count other than
		''' three, a criterion that does not split into three parts, or an unknown operator returns
		''' 0. For example, "5&gt;=3" compares 5 with 3, matches "&gt;=", and returns the second
		''' argument.
		''' </summary>
		Private Function FuncREFIF(ByRef sVarHash As Dictionary(Of String, String), ByVal sCriteria As String()) As Double
			If sCriteria.Length <> 3 Then
				Return 0
			End If
			Dim iCriterion As String() = Sol.Calc.Func.CriterionPaser(sCriteria(0))
			If iCriterion.Length <> 3 Then
				Return 0
			End If
			Dim iFirst As Double
			Dim iSecond As Double
			' Each operand is either a numeric literal or an expression whose names are replaced
			' from sVarHash by gfReplaceFormula before gCalc evaluates it.
			If IsNumeric(iCriterion(0)) Then
				iFirst = CDbl(iCriterion(0))
			Else
				iFirst = gCalc.Evaluate(gfReplaceFormula(iCriterion(0), sVarHash))
			End If
			If IsNumeric(iCriterion(2)) Then
				iSecond = CDbl(iCriterion(2))
			Else
				iSecond = gCalc.Evaluate(gfReplaceFormula(iCriterion(2), sVarHash))
			End If

			Dim iCriteriaYes As Boolean
			Dim iValue As Double
			' Equality tests compare Doubles exactly, so computed values that differ only by
			' rounding are treated as unequal.
			Select Case iCriterion(1)
				Case "<>", "!="
					iCriteriaYes = iFirst <> iSecond
				Case ">="
					iCriteriaYes = iFirst >= iSecond
				Case "<="
					iCriteriaYes = iFirst <= iSecond
				Case "==", "="
					iCriteriaYes = iFirst = iSecond
				Case ">"
					iCriteriaYes = iFirst > iSecond
				Case "<"
					iCriteriaYes = iFirst < iSecond
				Case Else
					Return 0
			End Select
			If iCriteriaYes Then
				If IsNumeric(sCriteria(1)) Then
					iValue = CDbl(sCriteria(1))
				Else
					iValue = gCalc.Evaluate(gfReplaceFormula(sCriteria(1), sVarHash))
				End If
			Else
				If IsNumeric(sCriteria(2)) Then
					iValue = CDbl(sCriteria(2))
				Else
					iValue = gCalc.Evaluate(gfReplaceFormula(sCriteria(2), sVarHash))
				End If
			End If
			Return iValue
		End Function
		''' <summary>
		''' Reads a comma list as two strings. An empty input gives {"3","2.5"}, a single value v
		''' gives {v,"2.5"}, and any parts after the second are ignored.
		''' </summary>
		Private Function GetFirstSecondValue(ByVal sFormula As String) As String()
			Dim iResult(1) As String
			If sFormula.Length = 0 Then
				iResult(0) = CStr(3)
				iResult(1) = CStr(2.5)
				Return iResult
			End If
			Dim iReSplit As String()
			iReSplit = sFormula.Split(",")
			If iReSplit.Length = 1 Then
				iResult(0) = iReSplit(0)
				iResult(1) = CStr(2.5)
			Else
				iResult(0) = iReSplit(0)
				iResult(1) = iReSplit(1)
			End If
			Return iResult
		End Function

		''' <summary>
		''' For each item in _ItemIndexList, builds a variable table, fills FormulaValue with
		''' display text and FormulaCalcValue with the rounded result, and sets four column widths.
		''' </summary>
		Private Sub FormulaRepace(ByVal WorkArea As SolAreaBox)

			Const SanVar_Level As String = "LEVEL"
			For Each iIndex As Integer In Me._ItemIndexList
				Dim itemCache As _StructItem = Me._ItemList(iIndex)
				' Nothing lists are replaced with empty ones, so the loops below simply run zero
				' times.
				If itemCache.FormulaList Is Nothing Then
					itemCache.FormulaList = New List(Of _Formula)
				End If
				If itemCache.VarList Is Nothing Then
					itemCache.VarList = New List(Of _Var)
				End If
				Dim iPartWidthLen As Integer = 0
				Dim iNameWidthLen As Integer = 0
				Dim iFormulaValueWidthLen As Integer = 0
				Dim iFormulaCalcValueWidthLen As Integer = 0
				Dim iTPVar As New Dictionary(Of String, String)
				For j = 0 To itemCache.VarList.Count - 1
					Dim iG As _Var = itemCache.VarList(j)
					' Dictionary.Add throws ArgumentException if two VarList entries share a name.
					iTPVar.Add(iG.Var, iG.Formula)
				Next
				' An AddVarList entry is added only when its name is not already present, so
				' VarList values take precedence.
				If itemCache.AddVarList IsNot Nothing Then
					For y = 0 To itemCache.AddVarList.Count - 1
						Dim AddVar As _Var = itemCache.AddVarList(y)
						If iTPVar.ContainsKey(AddVar.Var) = False Then
							iTPVar.Add(AddVar.Var, AddVar.Formula)
						End If
					Next
				End If
				' ENTRY and LEVEL are defaults; a variable of the same name already in the table
				' overrides them.
				If iTPVar.ContainsKey("ENTRY") = False Then
					iTPVar.Add("ENTRY", itemCache.AddVar_Entry)
				End If
				If iTPVar.ContainsKey(SanVar_Level) = False Then
					iTPVar.Add(SanVar_Level, CStr(WorkArea.GetEntryDouble(itemCache.ObjectId)))
				End If
				For i = 0 To itemCache.FormulaList.Count - 1
					Dim iItemFormula As _Formula = itemCache.FormulaList(i)
					' A blank formula shows no text and counts as 0.
					If iItemFormula.Formula.Trim.Length = 0 Then
						iItemFormula.FormulaValue = ""
						iItemFormula.FormulaCalcValue = "0"
					Else
						Dim iPartName As String
						' With _IsPart, the label gains the part, as in "W1^A" for item text "W1"
						' and part "A".
						If Me._IsPart = False Then
							iPartName = itemCache.Text
						Else
							iPartName = itemCache.Text & "^" & iItemFormula.Part
						End If
						Dim iRepaceFormula As String = gfReplaceFormula(iItemFormula.Formula, iTPVar)
						' A "-" SymbolEntry negates the whole substituted expression; "3*2"
						' becomes "-(3*2)".
						If itemCache.SymbolEntry = "-" AndAlso iRepaceFormula.Length > 0 Then
							iRepaceFormula = "-(" & iRepaceFormula & ")"
						End If
						' For example, part name "W1", Entry "L" and expression "3*2" give
						' "<W1>L[3*2]".
						Dim iFormulaValue As String =
								"<" & iPartName & ">" & iItemFormula.Entry & "[" & iRepaceFormula & "]"
						iItemFormula.FormulaValue = iFormulaValue

						' AwayFromZero rounds 0.125 at two decimals to 0.13. Math.Round throws if
						' _SanBlockQtyDecPoint lies outside 0 to 15.
						iItemFormula.FormulaCalcValue = CStr(Math.Round(gCalc.Evaluate(iRepaceFormula), Me._SanBlockQtyDecPoint, MidpointRounding.AwayFromZero))

					End If
					' The updated formula is stored back into the item held in _ItemList.
					Me._ItemList(iIndex).FormulaList(i) = iItemFormula
					' Blank formulas are measured too, so their empty text and "0" still take part
					' in the maximums.
					Dim iItemPartWidthLen As Integer = gfLenH(iItemFormula.Part)
					Dim iItemNameWidthLen As Integer = gfLenH(iItemFormula.Name)
					Dim iItemFormulaValueWidthLen As Integer = gfLenH(iItemFormula.FormulaValue)
					Dim iItemFormulaCalcValueWidthLen As Integer = gfLenH(iItemFormula.FormulaCalcValue)
					If iItemPartWidthLen > iPartWidthLen Then
						iPartWidthLen = iItemPartWidthLen
					End If
					If iItemNameWidthLen > iNameWidthLen Then
						iNameWidthLen = iItemNameWidthLen
					End If
					If iItemFormulaValueWidthLen > iFormulaValueWidthLen Then
						iFormulaValueWidthLen = iItemFormulaValueWidthLen
					End If
					If iItemFormulaCalcValueWidthLen > iFormulaCalcValueWidthLen Then
						iFormulaCalcValueWidthLen = iItemFormulaCalcValueWidthLen
					End If
				Next
				' Each width is (longest + 2) * gSanBlockFontWidth and replaces the previous value
				' outright, unlike VarFormulaValueWidth in the RefVarCalc methods, which only
				' grows.
				Me._ItemList(iIndex).FormulaPartWidth = (iPartWidthLen + 2) * gSanBlockFontWidth
				Me._ItemList(iIndex).FormulaNameWidth = (iNameWidthLen + 2) * gSanBlockFontWidth
				Me._ItemList(iIndex).FormulaFormulaValueWidth = (iFormulaValueWidthLen + 2) * gSanBlockFontWidth
				Me._ItemList(iIndex).FormulaFormulaCalcValueWidth = (iFormulaCalcValueWidthLen + 2) * gSanBlockFontWidth
			Next
		End Sub

	End Class

End Namespace
