' Gathers lookup data and geometric relations for the structural members of a drawing.
' SetVarMaster_Extend looks up each member's three texts in the list recordset, and VarDicList_Add
' copies each matched list's variable and formula rows into _VarMaster once per list name. The
' *TextSet functions attach a label to the first member of one kind that holds a point, and
' StructAroundCheck runs the neighbour searches for each member type. Pillar_StructLine_Calc must
' run before Ref_In_Out_Calc, because the outer lengths of girders and walls read each pillar's
' StructLineCrossPoint and fall back to the inner lengths.
Imports Autodesk.AutoCAD.Geometry
Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.Common.AutoCad

Namespace RalriLia
Partial Friend Class cCmd_MakeSanBlock
	Partial Private Class _StructList
		Private Sub SetVarMaster_Extend()
			Dim ListName As String
			Dim ListKey As Integer
			' For each real member, the E1, WD and Entry texts are upper-cased and, when
			' non-empty, sought on the current index of _ListRS. A hit passes that row's "키" field
			' to VarDicList_Add, which ignores names it has already loaded.
			For Each Index As Integer In _RealIndexList
				Dim _StructItem As _StructItem = _List(Index)
				ListName = _StructItem.TextE1.ToUpper
				If ListName.Length > 0 Then
					_ListRS.Seek("=", ListName)
					If Not _ListRS.NoMatch Then
						ListKey = CInt(_ListRS.Fields("키").Value)
						VarDicList_Add(ListName, ListKey)
					End If
				End If
				ListName = _StructItem.TextWD.ToUpper
				If ListName.Length > 0 Then
					_ListRS.Seek("=", ListName)
					If Not _ListRS.NoMatch Then
						ListKey = CInt(_ListRS.Fields("키").Value)
						VarDicList_Add(ListName, ListKey)
					End If
				End If
				ListName = _StructItem.Entry.ToUpper
				If ListName.Length > 0 Then
					_ListRS.Seek("=", ListName)
					If Not _ListRS.NoMatch Then
						ListKey = CInt(_ListRS.Fields("키").Value)
						VarDicList_Add(ListName, ListKey)
					End If
				End If
			Next
		End Sub

		''' <summary>
		''' Builds one _VarList per list name, only on its first appearance. Variable rows and
		''' formula rows are read the same way: seek the first row at or after (ListKey, -1) in a
		''' two-field index, then read forward until "목록키" changes. Rows of one list must therefore
		''' be contiguous in index order.
		''' </summary>
		Private Sub VarDicList_Add(ByVal ListName As String, ByVal ListKey As Integer)
			If Not _VarMaster.VarDicListHash.ContainsKey(ListName) Then

				Dim _VarList As New _VarList
				_VarList.ListName = ListName

				' -1 as the second key puts the cursor on the list's first row when its second-key
				' values are -1 or higher.
				_VarRS.Seek(">=", ListKey, -1)
				If Not _VarRS.NoMatch Then
					With _VarRS
						Do Until .EOF
							If .Fields("목록키").Value <> ListKey Then Exit Do
							Dim _Var As New _Var
							_Var.Var = "" & .Fields("변수").Value
							_Var.Name = "" & .Fields("명칭").Value
							_Var.Func = "" & .Fields("함수").Value
							_Var.Formula = "" & .Fields("산식").Value
							_VarList.VarList.Add(_Var)

							' Keys each variable name to its formula, so formulas can be found by
							' name as well as by position in VarList.
							_VarList.VarListHash.Add(_Var.Var, _Var.Formula)
							.MoveNext()
						Loop
					End With
				End If

				_ForRS.Seek(">=", ListKey, -1)
				If Not _ForRS.NoMatch Then
					With _ForRS
						Do Until .EOF
							If .Fields("목록키").Value <> ListKey Then Exit Do
							Dim Formula As New _Formula
							Dim Entry As String = "" & .Fields("요소").Value
							' Rows whose element yields no code from GetSanCode are skipped.
							' MoveNext must come before Continue, or the loop would reread the
							' same row forever.
							Formula.Code = GetSanCode(Entry)
							If Formula.Code.Length = 0 Then
								.MoveNext()
								Continue Do
							End If
							' The code is taken from the full element text, but only its first
							' line is stored, e.g. "A" & vbCrLf & "B" is stored as "A".
							If Entry.Length > 0 AndAlso Entry.Contains(vbCrLf) Then
								Entry = Entry.Split({vbCrLf}, StringSplitOptions.None)(0)
							End If
							Formula.Entry = Entry
							Dim PartText As String = "" & .Fields("부위").Value
							' A blank or whitespace-only part is stored as "(없음)".
							If PartText.Trim.Length = 0 Then PartText = "(없음)"
							Formula.Part = PartText
							Formula.Name = "" & .Fields("명칭").Value
							Formula.Formula = "" & .Fields("산식").Value
							_VarList.FormulaList.Add(Formula)
							.MoveNext()
						Loop
					End With
				End If
				_VarMaster.VarDicList.Add(_VarList)
				' The hash maps the list name to its position in VarDicList, which is Count - 1
				' right after the Add.
				_VarMaster.VarDicListHash.Add(ListName, _VarMaster.VarDicList.Count - 1)
			End If
		End Sub
		''' <summary>
		''' Scans pillars in list order and gives the text and insert point to the first one whose
		''' bounding box holds FindPoint under the rounded containment test. Returns that member's
		''' index into _List, or -1 when none holds the point.
		''' </summary>
		Private Function PillarTextSet(ByVal FindPoint As Point3d, ByVal Text As String) As Integer
			For Each Index As Integer In _PillarList
				Dim MemberItem As _Pillar = _List(Index)
				If gfIsContainBoxPoint_Round(MemberItem.MinPoint, MemberItem.MaxPoint, FindPoint) Then
					MemberItem.Text = Text
					MemberItem.InsertPoint = FindPoint
					Return Index
				End If
			Next
			Return -1
		End Function
		''' <summary>
		''' Same search as PillarTextSet, but a girder matches when IsOnPoint accepts the point.
		''' </summary>
		Private Function GirderTextSet(ByVal FindPoint As Point3d, ByVal Text As String) As Integer
			For Each Index As Integer In _GirderList
				Dim MemberItem As _Girder = _List(Index)
				If MemberItem.IsOnPoint(FindPoint) = True Then
					MemberItem.Text = Text
					MemberItem.InsertPoint = FindPoint
					Return Index
				End If
			Next
			Return -1
		End Function
		''' <summary>
		''' Same search, but a slab matches when IsContain accepts the point.
		''' </summary>
		Private Function SlabTextSet(ByVal FindPoint As Point3d, ByVal Text As String) As Integer
			For Each Index As Integer In _SlabList
				Dim MemberItem As _Slab = _List(Index)
				If MemberItem.IsContain(FindPoint) = True Then
					MemberItem.Text = Text
					MemberItem.InsertPoint = FindPoint
					Return Index
				End If
			Next
			Return -1
		End Function
		''' <summary>
		''' Same search, but a wall matches when IsOnPoint accepts the point.
		''' </summary>
		Private Function WallTextSet(ByVal FindPoint As Point3d, ByVal Text As String) As Integer
			For Each Index As Integer In _WallList
				Dim MemberItem As _Wall = _List(Index)
				If MemberItem.IsOnPoint(FindPoint) = True Then
					MemberItem.Text = Text
					MemberItem.InsertPoint = FindPoint
					Return Index
				End If
			Next
			Return -1
		End Function
		''' <summary>
		''' Chooses the neighbour searches by member type, then every type looks up its E1 and WD
		''' texts. Slabs need no neighbour search here, pillars look only for slabs, and girders and
		''' walls look for members of their own kind, pillars and right-angle neighbours.
		''' </summary>
		Private Sub StructAroundCheck()
			For Each Index As Integer In _RealIndexList
				Dim StructItem As _StructItem = _List(Index)
				Select Case StructItem.StructType
					Case _ENUM_STRUCTTYPE.Slab
						Dim MemberItem As _Slab = StructItem
						Call FindSolE1Text(MemberItem)
						Call FindSolWDText(MemberItem)
					Case _ENUM_STRUCTTYPE.Pillar
						Dim MemberItem As _Pillar = StructItem
						Call FindSlabSetByPillar(MemberItem)
						Call FindSolE1Text(MemberItem)
						Call FindSolWDText(MemberItem)
					Case _ENUM_STRUCTTYPE.Girder
						Dim MemberItem As _Girder = StructItem
						Call FindGirderLeftRightGirderSet(MemberItem)
						Call FindGirderLeftRightSet(MemberItem)
						Call FindSlabSetByGirder(MemberItem)
						Call FindGirderLeftRightPillarSet(MemberItem)
						Call FindGirderRAngleLeftRightSet(MemberItem)
						Call FindSolE1Text(MemberItem)
						Call FindSolWDText(MemberItem)
					Case _ENUM_STRUCTTYPE.Wall
						Dim MemberItem As _Wall = StructItem
						Call FindWallLeftRightWallSet(MemberItem)
						Call FindWallLeftRightPillarSet(MemberItem)
						Call FindWallRAngleLeftRightSet(MemberItem)
						Call FindSolE1Text(MemberItem)
						Call FindSolWDText(MemberItem)
				End Select
			Next
		End Sub
		Private Sub Pillar_StructLine_Calc()
			For Each Index As Integer In _PillarList
				Dim Pillar As _Pillar = _List(Index)
				FindStructLineCrossPoint(Pillar)
			Next
		End Sub
		''' <summary>
		''' Finds the pillar's reference point from the structure lines that cross its box. With no
		''' line it is the box centre. With one line it is the midpoint of the line's two crossings
		''' with the box, or the centre if there are not exactly two. With two or more, only the
		''' first two lines are intersected. For example, box (0,0)-(10,10) and a line along y=4
		''' give crossings (0,4) and (10,4), so the point is (5,4).
		''' </summary>
		Private Sub FindStructLineCrossPoint(ByRef sPillar As _Pillar)
			Dim PillarMinPoint As Point3d = sPillar.MinPoint
			Dim PillarMaxPoint As Point3d = sPillar.MaxPoint
			Dim List As New List(Of _StructLine)
			For Each SL As _StructLine In _StructLineList
				If gfIsIntersectBoxLine(PillarMinPoint, PillarMaxPoint, SL.StartPoint, SL.EndPoint) Then
					List.Add(SL)
				End If
			Next
			Select Case List.Count
				Case 0
					sPillar.StructLineCrossPoint = Geometry.GetCenter2d(PillarMinPoint, PillarMaxPoint)
				Case 1
					Dim PointList As List(Of Point3d) = gfGetIntersectsBoxLine(PillarMinPoint, PillarMaxPoint, List(0).StartPoint, List(0).EndPoint)
					If PointList.Count = 2 Then
						sPillar.StructLineCrossPoint = Geometry.GetCenter2d(PointList(0), PointList(1))
					Else
						sPillar.StructLineCrossPoint = Geometry.GetCenter2d(PillarMinPoint, PillarMaxPoint)
					End If
				Case Else
					sPillar.StructLineCrossPoint = gfGetIntersectLineLine(List(0).StartPoint, List(0).EndPoint, List(1).StartPoint, List(1).EndPoint)
					' If the two lines give no intersection, the point is found as in the one-line
					' case from the first line alone.
					If sPillar.StructLineCrossPoint = Nothing Then
						Dim PointList As List(Of Point3d) = gfGetIntersectsBoxLine(PillarMinPoint, PillarMaxPoint, List(0).StartPoint, List(0).EndPoint)
						If PointList.Count = 2 Then
							sPillar.StructLineCrossPoint = Geometry.GetCenter2d(PointList(0), PointList(1))
						Else
							sPillar.StructLineCrossPoint = Geometry.GetCenter2d(PillarMinPoint, PillarMaxPoint)
						End If
					End If
			End Select
		End Sub
		''' <summary>
		''' Every inner length is computed before any outer length, because the OUT routines copy
		''' RefInLeft or RefInRight for an end that lies in no pillar.
		''' </summary>
		Private Sub Ref_In_Out_Calc()
			Dim Index As Integer
			For Each Index In _GirderList
				Dim Girder As _Girder = _List(Index)
				Call IN_Calc_Girder(Girder)
			Next
			For Each Index In _WallList
				Dim Wall As _Wall = _List(Index)
				Call IN_Calc_Wall(Wall)
			Next

			For Each Index In _GirderList
				Dim Girder As _Girder = _List(Index)
				Call OUT_Calc_Girder(Girder)
			Next
			For Each Index In _WallList
				Dim Wall As _Wall = _List(Index)
				Call OUT_Calc_Wall(Wall)
			Next
		End Sub
		''' <summary>
		''' For each end, the first pillar whose box holds that end sets the outer length: the 2D
		''' distance from the end to the pillar's StructLineCrossPoint, divided by Unit.Length and
		''' rounded to 3 decimals. For example, a distance of 450 with Unit.Length 1000 gives 0.45.
		''' An end in no pillar keeps its inner length. RefOut is the sum of both ends.
		''' </summary>
		Private Sub OUT_Calc_Girder(ByRef Girder As _Girder)
			With Girder
				Dim Find As Boolean = False
				For Each Index As Integer In _PillarList
					Dim Pillar As _Pillar = _List(Index)
					If gfIsContainBoxPoint_Round(Pillar.MinPoint, Pillar.MaxPoint, .MinPoint) Then
						Find = True
						.RefOutLeft = Math.Round(Geometry.GetLineLength2d(.MinPoint, Pillar.StructLineCrossPoint) / Unit.Length, 3, MidpointRounding.AwayFromZero)
						Exit For
					End If
				Next
				If Find = False Then .RefOutLeft = .RefInLeft
				Find = False
				For Each Index As Integer In _PillarList
					Dim Pillar As _Pillar = _List(Index)
					If gfIsContainBoxPoint_Round(Pillar.MinPoint, Pillar.MaxPoint, .MaxPoint) Then
						Find = True
						.RefOutRight = Math.Round(Geometry.GetLineLength2d(.MaxPoint, Pillar.StructLineCrossPoint) / Unit.Length, 3, MidpointRounding.AwayFromZero)
						Exit For
					End If
				Next
				If Find = False Then .RefOutRight = .RefInRight
				.RefOut = .RefOutLeft + .RefOutRight
			End With
		End Sub
		''' <summary>
		''' Applies the same rule as OUT_Calc_Girder to a wall's two ends.
		''' </summary>
		Private Sub OUT_Calc_Wall(ByRef Wall As _Wall)
			With Wall
				Dim LeftCheckMin As New Point3d(.MinPoint.X - 1, .MinPoint.Y - 1, .MinPoint.Z)
				Dim LeftCheckMax As New Point3d(.MinPoint.X + 1, .MinPoint.Y + 1, .MinPoint.Z)
				Dim Find As Boolean = False
				For Each Index As Integer In _PillarList
					Dim Pillar As _Pillar = _List(Index)
					If gfIsContainBoxPoint_Round(Pillar.MinPoint, Pillar.MaxPoint, .MinPoint) Then
						Find = True
						.RefOutLeft = Math.Round(Geometry.GetLineLength2d(.MinPoint, Pillar.StructLineCrossPoint) / Unit.Length, 3, MidpointRounding.AwayFromZero)
						Exit For
					End If
				Next
				If Find = False Then .RefOutLeft = .RefInLeft
				Dim RightCheckMin As New Point3d(.MaxPoint.X - 1, .MaxPoint.Y - 1, .MaxPoint.Z)
				Dim RightCheckMax As New Point3d(.MaxPoint.X + 1, .MaxPoint.Y + 1, .MaxPoint.Z)
				Find = False
				For Each Index As Integer In _PillarList
					Dim Pillar As _Pillar = _List(Index)
					If gfIsContainBoxPoint_Round(Pillar.MinPoint, Pillar.MaxPoint, .MaxPoint) Then
						Find = True
						.RefOutRight = Math.Round(Geometry.GetLineLength2d(.MaxPoint, Pillar.StructLineCrossPoint) / Unit.Length, 3, MidpointRounding.AwayFromZero)
						Exit For
					End If
				Next
				If Find = False Then .RefOutRight = .RefInRight
				.RefOut = .RefOutLeft + .RefOutRight
			End With
		End Sub
		''' <summary>
		''' For each end, builds a 2×2 box around the end point. Candidate girders are other girders
		''' that cross this box while neither of their own ends lies inside it, so they pass by this
		''' end rather than start or stop there. The candidate closest to perpendicular gives half
		''' its ConstantWidth, scaled by Unit.Length and rounded to 3 decimals, as the inner length.
		''' With no candidate the inner length is 0.
		''' </summary>
		Private Sub IN_Calc_Girder(ByRef Girder As _Girder)
			Dim TargetAngle As Double = (Girder.Angle + 90) Mod 360
			With Girder
				Dim Index As Integer = -1
				' The deviation computed below never exceeds 90, so a start of 180 lets any
				' candidate win, and the strict < keeps the earlier candidate on ties.
				Dim CurrentValue As Double = 180
				Dim CheckMin As New Point3d(.MinPoint.X - 1, .MinPoint.Y - 1, .MinPoint.Z)
				Dim CheckMax As New Point3d(.MinPoint.X + 1, .MinPoint.Y + 1, .MinPoint.Z)
				For Each i As Integer In _GirderList
					Dim _G As _Girder = _List(i)
					If _G.ObjectId.Equals(.ObjectId) Then Continue For
					If gfIsIntersectBoxLine(CheckMin, CheckMax, _G.MinPoint, _G.MaxPoint) = False Then Continue For
					If gfIsContainBoxPoint(CheckMin, CheckMax, _G.MinPoint) = True Then Continue For
					If gfIsContainBoxPoint(CheckMin, CheckMax, _G.MaxPoint) = True Then Continue For
					Dim TG As _Girder = _List(i)
					' Measures the candidate's deviation from perpendicular, ignoring direction.
					' For a girder at 30°, TargetAngle is 120. A candidate at 300° gives 180 Mod
					' 180 = 0, a perfect match, and a candidate at 110° gives 10.
					Dim Value As Double = Math.Abs(TargetAngle - TG.Angle) Mod 180
					Value = Math.Min(Value, 180 - Value)
					If Value < CurrentValue Then
						CurrentValue = Value
						Index = i
					End If
				Next
				If Index = -1 Then
					.RefInLeft = 0
				Else
					Dim TG As _Girder = _List(Index)
					.RefInLeft = Math.Round(TG.ConstantWidth / 2 / Unit.Length, 3, MidpointRounding.AwayFromZero)
				End If
				Index = -1
				CurrentValue = 180
				CheckMin = New Point3d(.MaxPoint.X - 1, .MaxPoint.Y - 1, .MaxPoint.Z)
				CheckMax = New Point3d(.MaxPoint.X + 1, .MaxPoint.Y + 1, .MaxPoint.Z)
				For Each i As Integer In _GirderList
					Dim _G As _Girder = _List(i)
					If _G.ObjectId.Equals(.ObjectId) Then Continue For
					If gfIsIntersectBoxLine(CheckMin, CheckMax, _G.MinPoint, _G.MaxPoint) = False Then Continue For
					If gfIsContainBoxPoint(CheckMin, CheckMax, _G.MinPoint) = True Then Continue For
					If gfIsContainBoxPoint(CheckMin, CheckMax, _G.MaxPoint) = True Then Continue For
					Dim TG As _Girder = _List(i)
					Dim Value As Double = Math.Abs(TargetAngle - TG.Angle) Mod 180
					Value = Math.Min(Value, 180 - Value)
					If Value < CurrentValue Then
						CurrentValue = Value
						Index = i
					End If
				Next
				If Index = -1 Then
					.RefInRight = 0
				Else
					Dim TG As _Girder = _List(Index)
					.RefInRight = Math.Round(TG.ConstantWidth / 2 / Unit.Length, 3, MidpointRounding.AwayFromZero)
				End If
				' RefIn adds both ends, each of which is 0 when no girder crosses that end.
				.RefIn = .RefInLeft + .RefInRight
			End With
		End Sub
	End Class
End Class
End Namespace
