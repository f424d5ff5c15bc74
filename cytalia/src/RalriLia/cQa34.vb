' Redraws window polylines along girder polylines from symbol texts. The command picks texts on
' layer -Sol-WD and looks each text's name up in a DAO variable dictionary to evaluate its length,
' thickness and elevation formulas. It also finds the girder polyline on layer -#### that the text
' lies on. _GirderList owns the girders, attaches a _Window to each and, through SetWindowIndex,
' GetLeftPoints and GetRightPoints, turns each window into a path of points along its girder. Run
' then erases old open -Sol-WD polylines crossed by the texts, appends the new ones and commits
' everything in one transaction.
Imports Microsoft.Office.Interop.Access

Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Namespace RalriLia
Public Class cQa34 : Inherits MelteLorCommand

	''' <summary>
	''' Height that selectable texts must match exactly; it is read once from the
	''' SOLCAD_ENTRY_FONTHEIGHT setting.
	''' </summary>
	Private _Entry_TextHeight As Double

	Public Sub New()
		Dim varSTR As String
		varSTR = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
		' An empty setting falls back to 200; a non-numeric setting makes CDbl throw here in the
		' constructor.
		If varSTR.Length = 0 Then varSTR = CStr(200.0)
		_Entry_TextHeight = CDbl(varSTR)
	End Sub

	Public Overrides Sub Run()
		Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor

		' Names of the dictionary variables holding the length (X), thickness (Y) and elevation
		' (H) formulas; each one defaults to its own letter when its setting is empty.
		Dim WindowSymbolX As String
		WindowSymbolX = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_WINDOWSYMBOL_X")
		If WindowSymbolX.Length = 0 Then WindowSymbolX = "X"

		Dim WindowSymbolY As String
		WindowSymbolY = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_WINDOWSYMBOL_Y")
		If WindowSymbolY.Length = 0 Then WindowSymbolY = "Y"

		Dim WindowSymbolH As String
		WindowSymbolH = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_WINDOWSYMBOL_H")
		If WindowSymbolH.Length = 0 Then WindowSymbolH = "H"

		Dim RootName As String
		RootName = "QAD 창호부호(" & WindowSymbolX & "," & WindowSymbolY & "," & WindowSymbolH & ")로 벽체 창호 그리기"
		Admin.AutoCad.Editor.WriteMessage(Editor, RootName)

		Dim Database As Database = Editor.Document.Database
		' The transaction opens before any prompt, so every early Exit Sub below still passes
		' through Finally, where disposing it without Commit abandons its changes.
		Dim Trans As Transaction = Database.TransactionManager.StartTransaction
		Try
			Dim SS As SelectionSet = GetTextByUserScreen(Editor, "-Sol-WD", _Entry_TextHeight)
			If SS Is Nothing Then Exit Sub

			Dim VarDicFile As String = RalriLia.mRalriLiaAutoCAD.gfGetVarDicFile()
			If VarDicFile.Length = 0 Then Exit Sub
			Try
				' The dictionary file is upgraded before it is opened; a False result ends the
				' command.
				If Sol.SolDatabase.gfUpgradeVarDicDB(VarDicFile) = False Then Exit Sub
				_DB = Common.Database.MDB.DaoDBEngine.OpenDatabase(VarDicFile)
				_ListRS = _DB.OpenRecordset("목록")
				_VarRS = _DB.OpenRecordset("변수")
				' Seek calls in _GirderList rely on these indexes: 명칭 is searched by the
				' upper-cased text string, and 목록키변수 by list key plus variable name.
				_ListRS.Index = "명칭"
				_VarRS.Index = "목록키변수"
			Catch ex As System.Exception
				If _VarRS IsNot Nothing Then
					_VarRS.Close()
					_VarRS = Nothing
				End If
				If _ListRS IsNot Nothing Then
					_ListRS.Close()
					_ListRS = Nothing
				End If
				If _DB IsNot Nothing Then
					_DB.Close()
					_DB = Nothing
				End If
				System.Windows.Forms.MessageBox.Show(ex.Message, RootName, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
				Exit Sub
			End Try

			Dim ObjectIds() As ObjectId = SS.GetObjectIds
			Dim GirderList As _GirderList = New _GirderList(Editor, Trans, _ListRS, _VarRS, ObjectIds, WindowSymbolX, WindowSymbolY, WindowSymbolH)
			' IsNull means no girder polyline was picked; the transaction is then left
			' uncommitted.
			If GirderList.IsNull = True Then Exit Sub

			Dim DelWindowIds As ObjectIdCollection = New ObjectIdCollection

			' Only open polylines are candidates for erasure; closed ones on the layer are kept.
			Dim WindowPlineSS As SelectionSet = mAutoCADSelection.gfGetPolylineAtScreen(Editor, "-Sol-WD")
			If WindowPlineSS IsNot Nothing Then
				Dim DelWindowList As _DelWindowList = New _DelWindowList
				For Each SO As SelectedObject In WindowPlineSS
					Dim DelWindow As Polyline = Trans.GetObject(SO.ObjectId, OpenMode.ForRead)
					If DelWindow.Closed = False Then
						Dim DeletoWindow As _DelWindow = New _DelWindow(DelWindow)
						DelWindowList.Add(DeletoWindow)
					End If
				Next

				' Each selected text erases at most the first remaining old polyline with a
				' segment crossing the 2-by-2 box around the text's position. That polyline is
				' then removed from the list so later texts cannot match it again. This step uses
				' every selected text, whether or not a window was created for it.
				If DelWindowList.List.Count > 0 Then
					For Each OID As ObjectId In ObjectIds
						Dim DBText As DBText = Trans.GetObject(OID, OpenMode.ForRead)
						Dim DelWindow As _DelWindow = DelWindowList.GetDelWindow(DBText)
						If DelWindow IsNot Nothing Then
							CType(Trans.GetObject(DelWindow.ObjectId, OpenMode.ForWrite), Polyline).Erase()
							DelWindowIds.Add(DelWindow.ObjectId)
							DelWindowList.List.Remove(DelWindow)
						End If
					Next
				End If
			End If

			Dim CurrentSpace As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
			Dim CreatedCNT As Integer = 0
			For Each Girder As _Girder In GirderList.List
				If Girder.IsWindow = True Then
					For Each Window In Girder.WindowList
						' Each new polyline takes only X and Y of its points. Height comes from
						' Elevation, while Thickness and ConstantWidth copy the window's values.
						Dim NewWindow As New Polyline
						With NewWindow
							.SetDatabaseDefaults()
							For i As Integer = 0 To Window.Points.Length - 1
								.AddVertexAt(i, New Point2d(Window.Points(i).X, Window.Points(i).Y), 0, 0, 0)
							Next
							.Layer = "-Sol-WD"
							.Thickness = Window.Thickness
							.ConstantWidth = Window.ConstantWidth
							.Elevation = Window.Elevation
						End With
						CurrentSpace.AppendEntity(NewWindow)
						Trans.AddNewlyCreatedDBObject(NewWindow, True)
						CreatedCNT += 1
					Next
				End If
			Next

			' Commit makes the erasures and the new polylines permanent together; an exception
			' before this point leaves the drawing unchanged.
			Trans.Commit()

			' ReclaimMemory runs only after the commit, on the ids erased within it.
			Call Common.AutoCad.Erase.ReclaimMemory(Editor, DelWindowIds)

			Editor.WriteMessage(vbLf & RootName & " 완료! (" & CreatedCNT.ToString & " 개)")

		Catch ex As System.Exception
			Admin.AutoCad.Editor.WriteMessageError(Editor, RootName, ex)
		Finally
			Trans.Dispose()
			If _VarRS IsNot Nothing Then
				_VarRS.Close()
				_VarRS = Nothing
			End If
			If _ListRS IsNot Nothing Then
				_ListRS.Close()
				_ListRS = Nothing
			End If
			If _DB IsNot Nothing Then
				_DB.Close()
				_DB = Nothing
			End If
		End Try
	End Sub

	Private _DB As Dao.Database
	Private _ListRS As Dao.Recordset
	Private _VarRS As Dao.Recordset

	''' <summary>
	''' Prompts for single-line text only (DXF type "Text", so MText is excluded) on the given
	''' layer, with a height exactly equal to TextHeight. Returns Nothing on cancel or on an empty
	''' selection.
	''' </summary>
	Private Function GetTextByUserScreen(ByRef Editor As Editor, LayerName As String, TextHeight As Double) As SelectionSet
		Dim FilterList() As TypedValue = New TypedValue() {
														New TypedValue(DxfCode.Operator, "<and"),
														New TypedValue(DxfCode.LayerName, LayerName),
														New TypedValue(DxfCode.TextHeight, TextHeight),
														New TypedValue(DxfCode.Start, "Text"),
														New TypedValue(DxfCode.Operator, "and>")
													}
		Dim Filter As SelectionFilter = New SelectionFilter(FilterList)
		Dim Options As PromptSelectionOptions = New PromptSelectionOptions
		Options.MessageForAdding = vbLf & "-Sol-WD 문자 선택:"
		Dim Result As PromptSelectionResult = Editor.GetSelection(Options, Filter)
		If Result.Status <> PromptStatus.OK Then Return Nothing
		If Result.Value.Count = 0 Then Return Nothing
		Return Result.Value
	End Function

	''' <summary>
	''' Snapshot of an existing open window polyline: its id and its vertices, with no closing
	''' segment.
	''' </summary>
	Private Class _DelWindow
		Public ObjectId As ObjectId
		Public Points() As Point3d
		Public Sub New(ByRef Polyline As Polyline)
			With Polyline
				ObjectId = .ObjectId
				Dim EndIndex As Integer = .NumberOfVertices - 1
				ReDim Points(EndIndex)
				For i As Integer = 0 To EndIndex
					Points(i) = .GetPoint3dAt(i)
				Next
			End With
		End Sub
	End Class

	Private Class _DelWindowList
		Private _List As List(Of _DelWindow)
		ReadOnly Property List As List(Of _DelWindow)
			Get
				Return _List
			End Get
		End Property
		Public Sub New()
			_List = New List(Of _DelWindow)
		End Sub
		Public Sub Add(ByRef DelWindow As _DelWindow)
			_List.Add(DelWindow)
		End Sub
		''' <summary>
		''' Tests each stored polyline's consecutive vertex pairs against a box reaching 1 unit from
		''' the text's insertion point in X and Y. The first hit wins, and a polyline with a single
		''' vertex never matches.
		''' </summary>
		Public Function GetDelWindow(ByRef WDText As DBText) As _DelWindow
			Dim InsertPoint As Point3d = WDText.Position
			Dim InsertMinPoint As Point3d = New Point3d(InsertPoint.X - 1, InsertPoint.Y - 1, InsertPoint.Z)
			Dim InsertMaxPoint As Point3d = New Point3d(InsertPoint.X + 1, InsertPoint.Y + 1, InsertPoint.Z)
			For Each dw As _DelWindow In _List
				With dw
					Dim P3s As Point3d = .Points(0)
					For k As Integer = 1 To .Points.Length - 1
						Dim P3e As Point3d = .Points(k)
						If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(InsertMinPoint, InsertMaxPoint, P3s, P3e) = True Then
							Return dw
						Else
							P3s = P3e
						End If
					Next
				End With
			Next
			Return Nothing
		End Function
	End Class

	''' <summary>
	''' One window found on a girder. SetWindowIndex sets Index, the start vertex of the segment it
	''' lies on, and IndexDistance, its distance along the girder. SetWindow fills Points.
	''' </summary>
	Private Class _Window
		Public Index As Integer
		Public IndexDistance As Double
		Public Points() As Point3d
		Public InsertPoint As Point3d
		Public InsertMinPoint As Point3d
		Public InsertMaxPoint As Point3d
		Public Length As Double
		Public Thickness As Double
		Public Elevation As Double
		Public ConstantWidth As Double
		Public Sub New(ByRef DBText As DBText, Length As Double, Thickness As Double, Elevation As Double)
			InsertPoint = DBText.Position
			InsertMinPoint = New Point3d(InsertPoint.X - 1, InsertPoint.Y - 1, InsertPoint.Z)
			InsertMaxPoint = New Point3d(InsertPoint.X + 1, InsertPoint.Y + 1, InsertPoint.Z)
			Me.Length = Length
			Me.Thickness = Thickness
			Me.Elevation = Elevation
			Me.ConstantWidth = 100
			' -1 marks a window whose box crossed no girder segment in SetWindowIndex.
			Index = -1
		End Sub
	End Class

	''' <summary>
	''' Girder polyline kept as a vertex array, together with the windows whose texts lie on it. Arc
	''' segments are walked as straight chords, while Length is the polyline's own length.
	''' </summary>
	Private Class _Girder
		Public IsWindow As Boolean
		Public Points() As Point3d
		Public Length As Double
		Public WindowList As List(Of _Window)
		Public Sub New(ByRef Polyline As Polyline)
			WindowList = New List(Of _Window)
			With Polyline
				' For a closed polyline the first vertex is repeated at the end, so the closing
				' segment is walked like any other.
				If .Closed = True Then
					Dim EndIndex As Integer = .NumberOfVertices - 1
					ReDim Points(EndIndex + 1)
					For i As Integer = 0 To EndIndex
						Points(i) = .GetPoint3dAt(i)
					Next
					Points(EndIndex + 1) = .GetPoint3dAt(0)
				Else
					Dim EndIndex As Integer = .NumberOfVertices - 1
					ReDim Points(EndIndex)
					For i As Integer = 0 To EndIndex
						Points(i) = .GetPoint3dAt(i)
					Next
				End If
				Length = .Length
			End With
		End Sub
		Public Sub Add(ByRef Window As _Window)
			WindowList.Add(Window)
			IsWindow = True
		End Sub
		Public Function Contains(FindPoint As Point3d) As Boolean
			Dim InsertMinPoint As Point3d = New Point3d(FindPoint.X - 1, FindPoint.Y - 1, FindPoint.Z)
			Dim InsertMaxPoint As Point3d = New Point3d(FindPoint.X + 1, FindPoint.Y + 1, FindPoint.Z)
			Dim P3s As Point3d = Points(0)
			For k As Integer = 1 To Points.Length - 1
				Dim P3e As Point3d = Points(k)
				If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(InsertMinPoint, InsertMaxPoint, P3s, P3e) = True Then
					Return True
				Else
					P3s = P3e
				End If
			Next
			Return False
		End Function
		''' <summary>
		''' For each window, walks the segments and sums their 2D lengths until one crosses the
		''' window's box. Index becomes that segment's start vertex, and IndexDistance becomes the
		''' summed length plus the straight distance from that vertex to the insertion point.
		''' Example: vertices (0,0),(1000,0),(1000,500) with text at (1000,200) give Index 1 and
		''' IndexDistance 1000 + 200 = 1200. A window crossing no segment keeps Index -1 and
		''' IndexDistance 0.
		''' </summary>
		Public Sub SetWindowIndex()
			Dim WindowCNT As Integer = WindowList.Count
			For i As Integer = 0 To WindowCNT - 1
				With WindowList(i)
					Dim Distance As Double = 0
					Dim P3s As Point3d = Points(0)
					For k As Integer = 1 To Points.Length - 1
						Dim P3e As Point3d = Points(k)
						If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(.InsertMinPoint, .InsertMaxPoint, P3s, P3e) = True Then
							.Index = k - 1
							.IndexDistance = Distance + Common.AutoCad.Geometry.GetLineLength2d(P3s, .InsertPoint)
							Exit For
						Else
							Distance = Distance + Common.AutoCad.Geometry.GetLineLength2d(P3s, P3e)
							P3s = P3e
						End If
					Next
				End With
			Next

			' Sorting orders the windows by their position along the girder.
			If WindowCNT > 1 Then Me.Sort()
		End Sub
		Public Sub Sort()
			Me.WindowList.Sort(Function(a, b) a.IndexDistance.CompareTo(b.IndexDistance))
		End Sub
	End Class

	Private Class _GirderList
		Private _List As List(Of _Girder)
		ReadOnly Property List As List(Of _Girder)
			Get
				Return _List
			End Get
		End Property
		Private _IsNull As Boolean
		ReadOnly Property IsNull As Boolean
			Get
				Return _IsNull
			End Get
		End Property

		Public Sub New(ByRef Editor As Editor, ByRef Trans As Transaction, ByRef ListRS As Dao.Recordset, ByRef VarRS As Dao.Recordset, ByRef ObjectIds() As ObjectId, X As String, Y As String, H As String)
			' With no selection, _List stays Nothing and IsNull is True; Run checks IsNull before
			' using List.
			Dim SS As SelectionSet = mAutoCADSelection.gfGetPolylineAtScreen(Editor, "-####")
			If SS Is Nothing Then
				_IsNull = True
				Exit Sub
			End If
			_List = New List(Of _Girder)
			For Each SO As SelectedObject In SS
				Dim Polyline As Polyline = Trans.GetObject(SO.ObjectId, OpenMode.ForRead)
				Dim G As _Girder = New _Girder(Polyline)
				Me.Add(G)
			Next

			For Each OID In ObjectIds
				Dim DBText As DBText = Trans.GetObject(OID, OpenMode.ForRead)
				Dim DBTextSTR As String = DBText.TextString.ToUpper
				' A text is used only when it lies on a girder (the first one found) and its
				' upper-cased string names a 목록 record.
				Dim G As _Girder = Me.GetGirder(DBText.Position)
				If G Is Nothing = False Then
					ListRS.Seek("=", DBTextSTR)
					If ListRS.NoMatch = False Then
						Dim BKey As Integer = ListRS.Fields("키").Value
						' All three variables X, Y and H must exist for that key. The 산식 formula
						' field is prefixed with "" so that a Null value becomes an empty string.
						VarRS.Seek("=", BKey, X)
						If VarRS.NoMatch = False Then
							Dim LengthSTR As String = "" & VarRS.Fields("산식").Value
							VarRS.Seek("=", BKey, Y)
							If VarRS.NoMatch = False Then
								Dim ThicknessSTR As String = "" & VarRS.Fields("산식").Value
								VarRS.Seek("=", BKey, H)
								If VarRS.NoMatch = False Then
									Dim ElevationSTR As String = "" & VarRS.Fields("산식").Value
									' An empty length or thickness formula skips the window, while
									' an empty elevation formula counts as 0. Values are evaluated
									' and rounded to 3 decimals away from zero, and a zero length
									' or thickness also skips the window.
									If LengthSTR.Length <> 0 AndAlso ThicknessSTR.Length <> 0 Then
										If ElevationSTR.Length = 0 Then ElevationSTR = "0"
										Dim LengthDBL As Double = Math.Round(Sol.SolGlobal.gCalc.Evaluate(LengthSTR), 3, MidpointRounding.AwayFromZero)
										Dim ThicknessDBL As Double = Math.Round(Sol.SolGlobal.gCalc.Evaluate(ThicknessSTR), 3, MidpointRounding.AwayFromZero)
										Dim ElevationDBL As Double = Math.Round(Sol.SolGlobal.gCalc.Evaluate(ElevationSTR), 3, MidpointRounding.AwayFromZero)
										If LengthDBL <> 0 AndAlso ThicknessDBL <> 0 Then
											' Scaled by Common.AutoCad.Unit.Length so that
											' dictionary values become drawing units.
											LengthDBL *= Common.AutoCad.Unit.Length
											ThicknessDBL *= Common.AutoCad.Unit.Length
											ElevationDBL *= Common.AutoCad.Unit.Length
											Dim W As _Window = New _Window(DBText, LengthDBL, ThicknessDBL, ElevationDBL)
											G.Add(W)
										End If
									End If
								End If
							End If
						End If
					End If
				End If
			Next

			If _List.Count = 0 Then
				_IsNull = True
				Exit Sub
			End If

			Call SetWindow()
		End Sub

		''' <summary>
		''' Reverses the girder's points when gfPoint3dMinRound4 of its two ends does not equal its
		''' first point, so each girder starts at the end that function returns. Window ordering and
		''' the left/right walks below follow this direction.
		''' </summary>
		Public Sub Add(ByRef Girder As _Girder)
			Dim P1 As Point3d = RalriLia.RalriLiaGeometry.gfPoint3dMinRound4(Girder.Points(0), Girder.Points(Girder.Points.Length - 1))
			If Common.AutoCad.Geometry.EqualPoint2d(P1, Girder.Points(0)) = False Then
				Array.Reverse(Girder.Points)
			End If
			_List.Add(Girder)
		End Sub

		Public Function GetGirder(FindPoint As Point3d) As _Girder
			For Each g As _Girder In _List
				If g.Contains(FindPoint) = True Then Return g
			Next
			Return Nothing
		End Function

		''' <summary>
		''' Splits each window's Length around its insertion point: half is walked back toward the
		''' girder start, and whatever the left side could not cover is added to the right side. The
		''' left points are reversed so the final list runs from the left cut point to the right
		''' end. Example: a 600 window that is 100 from the girder start gets 100 on the left and
		''' 500 on the right.
		''' </summary>
		Public Sub SetWindow()
			For Each G As _Girder In _List
				If G.IsWindow = True Then
					G.SetWindowIndex()

					For Each W As _Window In G.WindowList
						Dim WindowRadius As Double = W.Length / 2

						Dim LeftPointList As List(Of Point3d) = New List(Of Point3d)
						Dim LeftRadius As Double = Me.GetLeftPoints(LeftPointList, G.Points, W.Index, WindowRadius, W.InsertPoint)
						LeftPointList.Reverse()

						WindowRadius = W.Length - LeftRadius
						' RightIsCut compares the whole girder with the window. If the girder is
						' long enough, a window running off the end is moved back to fit;
						' otherwise it is extended past the end.
						Dim RightIsCut As Boolean = G.Length >= W.Length
						Me.GetRightPoints(LeftPointList, G.Points, W.Index + 1, WindowRadius, W.InsertPoint, RightIsCut, W.Length)

						Dim EndIndex As Integer = LeftPointList.Count - 1
						ReDim W.Points(EndIndex)
						LeftPointList.CopyTo(W.Points)
					Next
				End If
			Next
		End Sub
		''' <summary>
		''' Walks backward from StartPoint through vertices Index down to 0, adding each vertex
		''' until Radius is covered. It then adds the point gfGetLineOnDistancePoint gives for the
		''' remaining distance on the current segment and returns Radius. If the girder start comes
		''' first, it returns the distance covered; with Index -1 it adds nothing and returns 0.
		''' </summary>
		Private Function GetLeftPoints(ByRef PointList As List(Of Point3d), ByRef Points() As Point3d, Index As Integer, Radius As Double, ByRef StartPoint As Point3d) As Double
			Dim Distance As Double = 0
			Dim StartP3 As Point3d = StartPoint
			Dim EndP3 As Point3d
			For k As Integer = Index To 0 Step -1
				EndP3 = Points(k)
				Dim Lengthd As Double = Common.AutoCad.Geometry.GetLineLength2d(StartP3, EndP3)
				If Distance + Lengthd >= Radius Then
					Dim DistanceL As Double = Radius - Distance
					Dim GirderP3 As Point3d = RalriLia.RalriLiaGeometry.gfGetLineOnDistancePoint(StartP3, EndP3, DistanceL)
					PointList.Add(GirderP3)
					Return Radius
				Else
					Distance = Distance + Lengthd
					StartP3 = EndP3
					PointList.Add(EndP3)
				End If
			Next
			Return Distance
		End Function
		''' <summary>
		''' Same walk forward from vertex Index, appending to the already reversed left points; it
		''' stops with the cut point once Radius is covered.
		''' </summary>
		Private Sub GetRightPoints(ByRef PointList As List(Of Point3d), ByRef Points() As Point3d, Index As Integer, Radius As Double, ByRef StartPoint As Point3d, IsRightCut As Boolean, Length As Double)
			Dim Distance As Double = 0
			Dim StartP3 As Point3d = StartPoint
			Dim EndIndex As Integer = Points.Length - 1
			For k As Integer = Index To EndIndex
				Dim EndP3 As Point3d = Points(k)
				Dim Lengthd As Double = Common.AutoCad.Geometry.GetLineLength2d(StartP3, EndP3)
				If Distance + Lengthd >= Radius Then
					Dim DistanceL As Double = Radius - Distance
					Dim GirderP3 As Point3d = RalriLia.RalriLiaGeometry.gfGetLineOnDistancePoint(StartP3, EndP3, DistanceL)
					PointList.Add(GirderP3)
					Exit Sub
				Else
					Distance = Distance + Lengthd
					PointList.Add(EndP3)
					StartP3 = Points(k)
				End If
			Next

			' Example: a straight 1000-long girder with a 600 window at 800 covers only 200 of its
			' 300 on the right. The whole list is therefore rebuilt from the last vertex backward
			' over the full 600, placing the window flush with the girder end and ordering its
			' points from that end.
			If IsRightCut = True Then
				PointList.Clear()
				PointList.Add(Points(EndIndex))
				Call GetLeftPoints(PointList, Points, EndIndex - 1, Length, Points(EndIndex))
			Else
				' When the girder is shorter than the window, the remainder is added past the last
				' vertex in the direction of the last segment. For example, a 400 girder with a
				' 600 window at 200 extends 200 beyond its end.
				Dim AngleD As Double = Common.AutoCad.Geometry.GetAngle(Points(EndIndex - 1), Points(EndIndex))
				Dim GirderP3 As Point3d = RalriLia.RalriLiaGeometry.gfGetMovePoint(Points(EndIndex), AngleD, Radius - Distance)
				PointList.Add(GirderP3)
			End If
		End Sub
	End Class
End Class
End Namespace
