' Turns polyline measurements and a variable dictionary into per-element variables and formulas
' for a structural list. SetSlabSet or SetBoxAndLineSet first rounds a polyline's size into a
' temporary record; SetBoxAndLineSet can also add to the record's existing values.
' GetAddVarByAddValue then turns each record into lettered variables keyed by its LayerTail.
' MakeFormulaList gives each item in _RealIndexList a copy of the formulas from the _VarMaster
' entry that matches its Text, and RefVarCalc resolves each item's "=REF" variables. Both of these
' loops read and update the items in _List.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices
Imports cytalia.RalriLia.cCmd_MakeSanBlock
Imports cytalia.Prinevik.PrinevikGeneral

Namespace RalriLia
	Partial Class cCmd_MakeSanBlock
		Partial Private Class _StructList
#Region "_StructList"
			''' <summary>
			''' Every variable is named by a letter plus LayerTail, with Name left empty and Layer
			''' copied. Layer "-0004" yields seven: A area, G length, D thickness, M max length, N
			''' min length, H width, V height. Other layers yield A, G, D when closed, or L length,
			''' H thickness, W constant width when open. So H means width on "-0004" but thickness
			''' on open polylines. Records that share a LayerTail produce variables with the same
			''' name, and nothing here merges them.
			''' </summary>
			Private Function GetAddVarByAddValue(ByRef sAddValueList As List(Of _ADDVARTEMPSTRU)) As List(Of _Var)
				Dim output As New List(Of _Var)
				Dim varItem As _Var
				For Each fvt As _ADDVARTEMPSTRU In sAddValueList
					Select Case fvt.Layer
						Case "-0004"
							varItem = New _Var()
							varItem.Var = "A" & fvt.LayerTail
							varItem.Formula = CStr(fvt.Area)
							varItem.Name = ""
							varItem.Layer = fvt.Layer
							output.Add(varItem)

							varItem = New _Var()
							varItem.Var = "G" & fvt.LayerTail
							varItem.Formula = CStr(fvt.Length)
							varItem.Name = ""
							varItem.Layer = fvt.Layer
							output.Add(varItem)

							varItem = New _Var()
							varItem.Var = "D" & fvt.LayerTail
							varItem.Formula = CStr(fvt.Thickness)
							varItem.Name = ""
							varItem.Layer = fvt.Layer
							output.Add(varItem)

							varItem = New _Var()
							varItem.Var = "M" & fvt.LayerTail
							varItem.Formula = CStr(fvt.MaxLength)
							varItem.Name = ""
							varItem.Layer = fvt.Layer
							output.Add(varItem)

							varItem = New _Var()
							varItem.Var = "N" & fvt.LayerTail
							varItem.Formula = CStr(fvt.MinLength)
							varItem.Name = ""
							varItem.Layer = fvt.Layer
							output.Add(varItem)

							varItem = New _Var()
							varItem.Var = "H" & fvt.LayerTail
							varItem.Formula = CStr(fvt.Width)
							varItem.Name = ""
							varItem.Layer = fvt.Layer
							output.Add(varItem)

							varItem = New _Var()
							varItem.Var = "V" & fvt.LayerTail
							varItem.Formula = CStr(fvt.Height)
							varItem.Name = ""
							varItem.Layer = fvt.Layer
							output.Add(varItem)

						Case Else
							If fvt.Closed Then
								varItem = New _Var()
								varItem.Var = "A" & fvt.LayerTail
								varItem.Formula = CStr(fvt.Area)
								varItem.Name = ""
								varItem.Layer = fvt.Layer
								output.Add(varItem)

								varItem = New _Var()
								varItem.Var = "G" & fvt.LayerTail
								varItem.Formula = CStr(fvt.Length)
								varItem.Name = ""
								varItem.Layer = fvt.Layer
								output.Add(varItem)

								varItem = New _Var()
								varItem.Var = "D" & fvt.LayerTail
								varItem.Formula = CStr(fvt.Thickness)
								varItem.Name = ""
								varItem.Layer = fvt.Layer
								output.Add(varItem)

							Else
								varItem = New _Var()
								varItem.Var = "L" & fvt.LayerTail
								varItem.Formula = CStr(fvt.Length)
								varItem.Name = ""
								varItem.Layer = fvt.Layer
								output.Add(varItem)

								varItem = New _Var()
								varItem.Var = "H" & fvt.LayerTail
								varItem.Formula = CStr(fvt.Thickness)
								varItem.Name = ""
								varItem.Layer = fvt.Layer
								output.Add(varItem)

								varItem = New _Var()
								varItem.Var = "W" & fvt.LayerTail
								varItem.Formula = CStr(fvt.ConstantWidth)
								varItem.Name = ""
								varItem.Layer = fvt.Layer
								output.Add(varItem)

							End If
					End Select



				Next

				Return output
			End Function
			Private Sub SetSlabSet(ByRef sPolyline As Polyline, ByRef sPolylineVar As _ADDVARTEMPSTRU)
				' Each value is divided by the drawing's area or length unit and rounded to three
				' decimals, with midpoints rounded away from zero.
				sPolylineVar.Area = Math.Round(sPolyline.Area / Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero).ToString
				sPolylineVar.Length = Math.Round(sPolyline.Length / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero).ToString
				sPolylineVar.Thickness = Math.Round(sPolyline.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero).ToString
				' GeometricExtents is the axis-aligned bounding box, so MaxLength is the longer of
				' its X and Y sides. MinLength is not the shorter side: it is area divided by
				' MaxLength. Example: a box of 6 by 3 with Area 15 gives MaxLength 6 and MinLength
				' 2.5.
				Dim minPoint As Point3d = sPolyline.GeometricExtents.MinPoint
				Dim maxPoint As Point3d = sPolyline.GeometricExtents.MaxPoint
				Dim t1 As Double = Math.Round((maxPoint.X - minPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
				Dim t2 As Double = Math.Round((maxPoint.Y - minPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
				sPolylineVar.MaxLength = Math.Max(t1, t2)
				sPolylineVar.MinLength = Math.Round(sPolylineVar.Area / sPolylineVar.MaxLength, 3, MidpointRounding.AwayFromZero)
				sPolylineVar.Width = Math.Round(((maxPoint.X - minPoint.X) / Common.AutoCad.Unit.Length), 3, MidpointRounding.AwayFromZero)
				sPolylineVar.Height = Math.Round(((maxPoint.Y - minPoint.Y) / Common.AutoCad.Unit.Length), 3, MidpointRounding.AwayFromZero)
			End Sub
			''' <summary>
			''' When sIsAdd is True, the rounded values are added onto the record, so several
			''' polylines can add up into one record; otherwise they overwrite it. Closed polylines
			''' update area, length and thickness. Open ones update length, thickness and constant
			''' width. These are the fields GetAddVarByAddValue reads for layers other than "-0004".
			''' </summary>
			Private Sub SetBoxAndLineSet(ByRef sPolyline As Polyline, ByRef sPolylineVar As _ADDVARTEMPSTRU, sIsAdd As Boolean)
				If sIsAdd Then
					If sPolyline.Closed Then
						sPolylineVar.Area += Math.Round(sPolyline.Area / Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero)
						sPolylineVar.Length += Math.Round(sPolyline.Length / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
						sPolylineVar.Thickness += Math.Round(sPolyline.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
					Else
						sPolylineVar.Length += Math.Round(sPolyline.Length / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
						sPolylineVar.Thickness += Math.Round(sPolyline.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
						sPolylineVar.ConstantWidth += Math.Round(sPolyline.ConstantWidth / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
					End If
				Else
					If sPolyline.Closed Then
						sPolylineVar.Area = Math.Round(sPolyline.Area / Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero).ToString
						sPolylineVar.Length = Math.Round(sPolyline.Length / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero).ToString
						sPolylineVar.Thickness = Math.Round(sPolyline.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero).ToString
					Else
						sPolylineVar.Length = Math.Round(sPolyline.Length / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero).ToString
						sPolylineVar.Thickness = Math.Round(sPolyline.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero).ToString
						sPolylineVar.ConstantWidth = Math.Round(sPolyline.ConstantWidth / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero).ToString
					End If
				End If
			End Sub
			''' <summary>
			''' Items whose Text has no key in VarDicListHash are skipped, and their FormulaList is
			''' left as it was. Each matching item gets a new list of copied _Formula objects, so
			''' editing the item's formulas leaves the dictionary entry's formulas as they were.
			''' </summary>
			Private Sub MakeFormulaList()
				Dim structItem As _StructItem
				Dim varItem As _VarList

				For Each index As Integer In _RealIndexList
					structItem = _List(index)
					If Me._VarMaster.VarDicListHash.ContainsKey(structItem.Text) = False Then Continue For
					varItem = _VarMaster.VarDicList(_VarMaster.VarDicListHash(structItem.Text))
					structItem.FormulaList = New List(Of _Formula)
					Dim FormulaPartWidth As Integer = 0, FormulaNameWidth As Integer = 0, FormulaFormulaValueWidth As Integer = 0
					For Each fm As _Formula In varItem.FormulaList
						Dim sFormula As New _Formula
						sFormula.SetFomula(fm)
						structItem.FormulaList.Add(sFormula)
						' gfLenH gives the measured length used for the column widths. Each of the
						' three columns keeps the largest length seen among this item's formulas.
						Dim tPartLen As Integer = gfLenH(fm.Part)
						Dim tNameLen As Integer = gfLenH(fm.Name)
						Dim tFormulaLen As Integer = gfLenH(fm.Formula)
						If tPartLen > FormulaPartWidth Then FormulaPartWidth = tPartLen
						If tNameLen > FormulaNameWidth Then FormulaNameWidth = tNameLen
						If tFormulaLen > FormulaFormulaValueWidth Then FormulaFormulaValueWidth = tFormulaLen
					Next

					' Each width is the longest entry plus two characters of padding, times the
					' font width. Example: a longest name of 6 gives 8 font widths. A dictionary
					' entry with no formulas gives 2 font widths for every column.
					structItem.FormulaPartWidth = (FormulaPartWidth + 2) * gSanBlockFontWidth
					structItem.FormulaNameWidth = (FormulaNameWidth + 2) * gSanBlockFontWidth
					structItem.FormulaFormulaValueWidth = (FormulaFormulaValueWidth + 2) * gSanBlockFontWidth

					structItem = Nothing
				Next
			End Sub
			Private Sub RefVarCalc()
				'Ref Var 計算
				'runMode_Ref1　要素の最大値
				'runMode_Ref2　要素の最小値
				'runMode_Ref3　要素の平均値
				'runMode_Ref4　テキスト変数のE1参照値
				'runMode_Ref5　テキスト変数のWD参照値
				'runMode_Ref6　エントリー変数の参照値
				For Each index As Integer In _RealIndexList
					' Only Pillar, Girder, Slab and Wall items are handled; items of any other
					' type fall through with their variables unchanged.
					Select Case _List(index).StructType
						Case _ENUM_STRUCTTYPE.Pillar
							RefVarCalc_Pillar(index)
						Case _ENUM_STRUCTTYPE.Girder
							RefVarCalc_Girder(index)
						Case _ENUM_STRUCTTYPE.Slab
							RefVarCalc_Slab(index)
						Case _ENUM_STRUCTTYPE.Wall
							RefVarCalc_Wall(index)
					End Select
				Next

			End Sub
			''' <summary>
			''' Values of sVar are collected in the order of sIndexList. Items with no VarListHash,
			''' or without that key, are skipped. When nothing is found the result is Nothing rather
			''' than an empty array, which is why callers test for Nothing.
			''' </summary>
			Private Function GetFormulaList(ByRef sIndexList As List(Of Integer), sVar As String) As String()
				Dim targetVar As String = sVar
				Dim valueList As New List(Of String)
				For i As Integer = 0 To sIndexList.Count - 1
					Dim structItem As _StructItem = _List(sIndexList(i))
					If structItem.VarListHash Is Nothing = False Then
						If structItem.VarListHash.ContainsKey(targetVar) Then
							valueList.Add(structItem.VarListHash(targetVar))
						End If
					End If
				Next
				Dim tCnt As Integer = valueList.Count - 1
				If tCnt < 0 Then
					Return Nothing
				Else
					' The upper bound is tCnt, so the array holds tCnt + 1 values, one for each
					' collected entry.
					Dim t(tCnt) As String
					For i As Integer = 0 To tCnt
						t(i) = valueList(i)
					Next
					Return t
				End If
			End Function
			''' <summary>
			''' Variables are handled in list order, and each resolved value is written back into
			''' VarListHash straight away. Because of this, a REF.IF later in the list sees results
			''' computed earlier in the same pass, while one placed before its source sees the old
			''' value.
			''' </summary>
			Private Sub RefVarCalc_Pillar(ByVal sIndex As Integer)
				Dim structItem As _Pillar = CType(_List(sIndex), _Pillar)

				' VarFPWidth holds the running maximum of resolved formula lengths and starts from
				' CInt(gSanBlockFontWidth).
				Dim VarFPWidth As Integer = CInt(gSanBlockFontWidth)
				For i As Integer = 0 To structItem.VarList.Count - 1
					With structItem.VarList(i)
						If .Func.StartsWith("=REF") Then
							Dim fv() As String = Nothing
							' GetFuncPaser returns the function name and fills fv with its
							' arguments. When the name comes back empty, the variable is skipped
							' untouched.
							Dim FuncName As String = GetFuncPaser(.Func, fv)
							If FuncName.Length = 0 Then Continue For
							Dim isUpDate As Boolean = False
							Dim vl As Integer
							Select Case FuncName
								Case "REF.IF"
									isUpDate = True
									.Formula = FuncREFIF(structItem.VarListHash, fv)
								Case "REF.SLAB.MAX"
									'runMode_Ref1　要素の最大値[面積]
									Dim ta() As String = GetFormulaList(structItem.SlabList, fv(0))
									If ta Is Nothing = True Then Continue For
									isUpDate = True
									.Formula = Sol.Calc.Func.Max(ta).ToString
								Case "REF.SLAB.MIN"
									'runMode_Ref2　要素の最小値
									Dim ta() As String = GetFormulaList(structItem.SlabList, fv(0))
									If ta Is Nothing = True Then Continue For
									isUpDate = True
									.Formula = Sol.Calc.Func.Min(ta).ToString
								Case "REF.SLAB.AVE"
									'runMode_Ref3　要素の平均値
									Dim ta() As String = GetFormulaList(structItem.SlabList, fv(0))
									If ta Is Nothing = True Then Continue For
									isUpDate = True
									.Formula = Sol.Calc.Func.Ave(ta).ToString
								Case "REF.TEXT.E1"
									'runMode_Ref4　テキスト変数のE1参照値
									isUpDate = True
									' The value starts at "0". It is replaced only when TextE1 is
									' non-empty, exactly one argument was parsed, TextE1 names a
									' dictionary entry, and that entry holds the argument.
									.Formula = "0"
									If structItem.TextE1.Length > 0 Then
										If fv.Length = 1 AndAlso _VarMaster.VarDicListHash.ContainsKey(structItem.TextE1) Then
											Dim tv As _VarList = _VarMaster.VarDicList(_VarMaster.VarDicListHash(structItem.TextE1))
											If tv.VarListHash.ContainsKey(fv(0)) Then .Formula = tv.VarListHash(fv(0))
										End If
									End If
								Case "REF.TEXT.WD"
									'runMode_Ref5　テキスト変数のWD参照値
									isUpDate = True
									' The rule is the same as REF.TEXT.E1 but keyed by TextWD. For
									' example, with TextWD "W1" and argument "T", the result is
									' the value of "T" in entry "W1", or "0" if that value is
									' missing.
									.Formula = "0"
									If structItem.TextWD.Length > 0 Then
										If fv.Length = 1 AndAlso _VarMaster.VarDicListHash.ContainsKey(structItem.TextWD) Then
											Dim tv As _VarList = _VarMaster.VarDicList(_VarMaster.VarDicListHash(structItem.TextWD))
											If tv.VarListHash.ContainsKey(fv(0)) Then .Formula = tv.VarListHash(fv(0))
										End If
									End If
								Case "REF.ENTRY"
									'runMode_Ref6　エントリー変数の参照値
									isUpDate = True
									' The rule is the same as the text cases, with the dictionary
									' key taken from the item's Entry.
									.Formula = "0"
									If fv.Length = 1 Then
										Dim tstr As String = structItem.Entry
										If tstr.Length > 0 AndAlso _VarMaster.VarDicListHash.ContainsKey(tstr) Then
											Dim tv As _VarList = _VarMaster.VarDicList(_VarMaster.VarDicListHash(tstr))
											If tv.VarListHash.ContainsKey(fv(0)) Then .Formula = tv.VarListHash(fv(0))
										End If
									End If
								Case Else
									'該当なし
									isUpDate = True
									' A function name that is not recognised still counts as an
									' update and resolves to "0".
									.Formula = "0"
							End Select
							If isUpDate = True Then
								' An empty or missing result is stored as "0". VarListHash is only
								' updated for keys it already has, so no new key is ever added
								' here.
								If .Formula Is Nothing OrElse .Formula.Length = 0 Then .Formula = "0"
								If structItem.VarListHash.ContainsKey(.Var) Then
									structItem.VarListHash(.Var) = .Formula
								End If
								structItem.VarList(i).SetVar(structItem.VarList(i))

								vl = gfLenH(.Formula)
								If vl > VarFPWidth Then VarFPWidth = vl

							End If
						End If
					End With

				Next
				' The column width is the longest resolved formula plus two, times the font width;
				' for example, a longest formula of 5 gives 7 font widths. The width can only grow
				' here, so a wider value set elsewhere is kept.
				Dim tFormulaValueWidth As Double = (VarFPWidth + 2) * gSanBlockFontWidth
				If structItem.VarFormulaValueWidth < tFormulaValueWidth Then structItem.VarFormulaValueWidth = tFormulaValueWidth

				structItem = Nothing
			End Sub
#End Region
		End Class
	End Class
End Namespace
