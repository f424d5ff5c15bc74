' Reads sizing formulas from an Access variable-dictionary file and applies the results to AutoCAD
' polylines as elevation, constant width and thickness. Run has the user pick colored symbol texts
' and opens the file's "목록" and "변수" recordsets. It then has the user pick structure polylines on
' four layers, which _StructList sorts into pillar, girder, slab and wall items. For each text,
' the uppercased string is looked up by name and its formulas are evaluated. The text's color and
' position then pick the polyline to edit. All edits share one transaction that is committed only
' after the whole loop, and the DAO objects live in fields so cleanup code can close them.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Common
Imports cytalia.Common.AutoCad
Imports cytalia.Sol
Imports System.Windows.Forms

Namespace RalriLia
Public Class cQa30

	Inherits MelteLorCommand

	Private _Entry_TextHeight As Double
	'-----------------------------------------------------------------------------------------------------------------
	Public Sub New()
		MyBase.New
		Dim EntryFontHeight As String = cytalia.Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
		' An empty setting becomes the string "200" by implicit conversion, and the next line
		' converts the string to Double, so a non-numeric setting would throw there.
		If EntryFontHeight.Length = 0 Then EntryFontHeight = 200.0
		_Entry_TextHeight = EntryFontHeight
	End Sub
	'-----------------------------------------------------------------------------------------------------------------
	Private Enum _ENUM_STRUCTTYPE
		None = 0
		Pillar
		Girder
		Slab
		Wall
	End Enum


	''' <summary>
	''' Base for the four structure kinds. It keeps the source polyline's ObjectId so Run can reopen
	''' it for write, its kind, and a 2-by-2 box around an anchor point that each subclass chooses.
	''' </summary>
	Private Class _StructItem
		Inherits cPolyline
		Public ObjectId As ObjectId
		Public StructType As _ENUM_STRUCTTYPE
		Public FindTextMinPoint As Point3d
		Public FindTextMaxPoint As Point3d
		Public Sub New(Polyline As Polyline)
			MyBase.New(Polyline)
		End Sub
	End Class


	Private Class _Piller
		Inherits _StructItem
		Public Sub New(Polyline As Polyline)
			MyBase.New(Polyline)
			With Polyline
				ObjectId = .ObjectId
				StructType = _ENUM_STRUCTTYPE.Pillar
				' The anchor is the lower-right corner of the extents (max X, min Y): extents
				' (0,0)-(400,600) give a search box (399,-1)-(401,1), so a pillar label must sit
				' at that corner.
				Dim minPoint = New Point3d(.GeometricExtents.MaxPoint.X, .GeometricExtents.MinPoint.Y, .GeometricExtents.MinPoint.Z)
				FindTextMinPoint = New Point3d(minPoint.X - 1, minPoint.Y - 1, minPoint.Z)
				FindTextMaxPoint = New Point3d(minPoint.X + 1, minPoint.Y + 1, minPoint.Z)
			End With
		End Sub
		''' <summary>
		''' Matches when the text position falls in the box around the lower-right corner, using the
		''' rounding box test.
		''' </summary>
		Public Function Contains(FindPoint As Point3d) As Boolean
			Return gfIsContainBoxPoint_Round(FindTextMinPoint, FindTextMaxPoint, FindPoint)
		End Function
	End Class
	Private Class _Girder
		Inherits _StructItem
		Public Sub New(Polyline As Polyline)
			MyBase.New(Polyline)
			With Polyline
				ObjectId = .ObjectId
				StructType = _ENUM_STRUCTTYPE.Girder
				' The box is centered on the point from GetCenterOnPoint, but Contains below does
				' not read it.
				Dim findPt As Point3d = GetCenterOnPoint()
				FindTextMinPoint = New Point3d(findPt.X - 1, findPt.Y - 1, findPt.Z)
				FindTextMaxPoint = New Point3d(findPt.X + 1, findPt.Y + 1, findPt.Z)
			End With
		End Sub
		''' <summary>
		''' A girder matches when the text position lies on the polyline itself, via IsOnPoint,
		''' rather than inside a box.
		''' </summary>
		Public Overloads Function Contains(FindPoint As Point3d) As Boolean
			Return MyBase.IsOnPoint(FindPoint)
		End Function
	End Class
	Private Class _Slab
		Inherits _StructItem
		Public Sub New(Polyline As Polyline)
			MyBase.New(Polyline)
			With Polyline
				ObjectId = .ObjectId
				StructType = _ENUM_STRUCTTYPE.Slab
				Dim findPt As Point3d = GetCentroid()
				FindTextMinPoint = New Point3d(findPt.X - 1, findPt.Y - 1, findPt.Z)
				FindTextMaxPoint = New Point3d(findPt.X + 1, findPt.Y + 1, findPt.Z)
			End With
		End Sub
		''' <summary>
		''' A slab matches when its outline encloses the text position; the centroid box above is
		''' not consulted.
		''' </summary>
		Public Overloads Function Contains(FindPoint As Point3d) As Boolean
			Return MyBase.IsContain(FindPoint)
		End Function
	End Class
	Private Class _Wall
		Inherits _Girder
		Public Sub New(Polyline As Polyline)
			MyBase.New(Polyline)
			' Set after the _Girder constructor has assigned Girder; walls keep the girder anchor
			' and the on-line Contains test.
			StructType = _ENUM_STRUCTTYPE.Wall
		End Sub
	End Class
	''' <summary>
	''' Collects the user's picked structure polylines and, for each kind, the positions of its
	''' items in List, so GetStruct scans only one kind.
	''' </summary>
	Private Class _StructList
		Public List As New List(Of _StructItem)
		Private _PillarList As New List(Of Integer)
		Private _GirderList As New List(Of Integer)
		Private _SlabList As New List(Of Integer)
		Private _WallList As New List(Of Integer)
		Public Sub New(ByRef Editor As Editor, ByRef Trans As Transaction)
			'meltelor 솔구조표 폴리선(-0002 ~ -0005) 선택
			Dim ss As SelectionSet = gfGetPolylineAtScreen(Editor, {"-0002", "-0003", "-0004", "-0005"})
			' With no selection, List stays empty, which Run treats as nothing to do.
			If ss Is Nothing Then Return
			'---------------------------------------------------------------------------------------------
			Dim _CheckIdx As Integer = -1
			'item 리스트 초기화
			For Each so As SelectedObject In ss
				Dim _Pline As Polyline = Trans.GetObject(so.ObjectId, OpenMode.ForRead)
				' _CheckIdx counts every selected object, so the positions stored below match List
				' only while each object hits one of the four layer cases; the selection filter
				' names the same four layers.
				_CheckIdx += 1
				Select Case _Pline.Layer
					Case "-0002"
						'기둥
						Dim _Item As New _Piller(_Pline)
						List.Add(_Item)
						_PillarList.Add(_CheckIdx)
						Continue For
					Case "-0003"
						'보
						Dim _Item As New _Girder(_Pline)
						List.Add(_Item)
						_GirderList.Add(_CheckIdx)
						Continue For
					Case "-0004"
						'슬래브
						Dim _Item As New _Slab(_Pline)
						List.Add(_Item)
						_SlabList.Add(_CheckIdx)
						Continue For
					Case "-0005"
						'벽체
						Dim _Item As New _Wall(_Pline)
						List.Add(_Item)
						_WallList.Add(_CheckIdx)
				End Select
			Next
		End Sub
		''' <summary>
		''' The text's color index picks the kind (2 pillar, 3 girder, 4 slab, 5 wall), and the
		''' first item of that kind, in selection order, whose Contains accepts the text position is
		''' returned.
		''' </summary>
		Public Function GetStruct(ByRef SolSizeText As DBText) As _StructItem
			Select Case SolSizeText.ColorIndex
				Case 2
					For Each _ListIndex As Integer In Me._PillarList
						' Casting to the concrete class matters: the Contains methods are not
						' overrides, so each call binds to the variable's declared type.
						Dim _Item As _Piller = Me.List(_ListIndex)
						If _Item.Contains(SolSizeText.Position) Then Return _Item
					Next
				Case 3
					For Each _ListIndex As Integer In Me._GirderList
						Dim _Item As _Girder = Me.List(_ListIndex)
						If _Item.Contains(SolSizeText.Position) Then Return _Item
					Next
				Case 4
					For Each _ListIndex As Integer In Me._SlabList
						Dim _Item As _Slab = Me.List(_ListIndex)
						If _Item.Contains(SolSizeText.Position) Then Return _Item
					Next
				Case 5
					For Each _ListIndex As Integer In Me._WallList
						Dim _Item As _Wall = Me.List(_ListIndex)
						If _Item.Contains(SolSizeText.Position) Then Return _Item
					Next
			End Select
			' Any other color, or no item accepting the position, gives Nothing, and Run skips
			' that text.
			Return Nothing
		End Function
	End Class
	'----------------------------------------------------------------------------------------------------
	Private _DB As Microsoft.Office.Interop.Access.Dao.Database
	''' <summary>
	''' Opened in Run and kept as fields so both the setup Catch and the outer Finally can close
	''' them, in reverse order of opening.
	''' </summary>
	Private _ListRS As Microsoft.Office.Interop.Access.Dao.Recordset
	Private _VarRS As Microsoft.Office.Interop.Access.Dao.Recordset
	'-----------------------------------------------------------------------------------------------------------------
	Public Overrides Sub Run()

		Dim Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
		Dim CmdName As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText([GetType].Name)
		Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)

		' Every edit goes through this one transaction; an early exit or exception reaches
		' Finally, which disposes it uncommitted so no polyline change persists.
		Dim Trans = Editor.Document.Database.TransactionManager.StartTransaction()
		Try

			'표 선택
			Dim SS As SelectionSet = gfGetSolSymbolUserSelection(Editor, New Integer() {2, 3, 4, 5}, "!솔부호 선택:")
			If SS Is Nothing Then Return
			'변수사전 파일 선택
			Dim dfnVar As String = gfGetVarDicFile()
			If dfnVar.Length = 0 Then Exit Sub
			'변수사전 설정
			Try
				' The dictionary is upgraded before opening; a False result ends the command.
				If Not SolDatabase.gfUpgradeVarDicDB(dfnVar) Then Exit Sub
				_DB = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(dfnVar)
				_ListRS = _DB.OpenRecordset("목록")
				_VarRS = _DB.OpenRecordset("변수")
				' Seek needs these indexes: "명칭" for the uppercased text name, and "목록키변수" for the
				' list key plus variable name pairs sought below.
				_ListRS.Index = "명칭"
				_VarRS.Index = "목록키변수"
			Catch ex As Exception
				' On a setup failure, whatever was opened is closed before reporting; the fields
				' are set to Nothing so the outer Finally does not close them again.
				If _VarRS IsNot Nothing Then
					_VarRS.Close() : _VarRS = Nothing
				End If
				If _ListRS IsNot Nothing Then
					_ListRS.Close() : _ListRS = Nothing
				End If
				If _DB IsNot Nothing Then
					_DB.Close() : _DB = Nothing
				End If
				MessageBox.Show(ex.Message, CmdName, MessageBoxButtons.OK, MessageBoxIcon.Error)
				Exit Sub
			End Try
			'------------------------------------------------------------------
			Dim sList As New _StructList(Editor, Trans)
			' The structure pick comes after the dictionary opens; if it yields nothing, the
			' command ends without editing.
			If sList.List.Count = 0 Then Exit Sub
			'초기화
			Dim PillarPretyCount, GirderPretyCount, SlabPretyCount, WallPretyCount As Integer
			PillarPretyCount = 0
			GirderPretyCount = 0
			SlabPretyCount = 0
			WallPretyCount = 0
			' Variable names come from the registry, defaulting to LH, LW, FH and SH; the text's
			' list entry must hold formulas under these names.
			Dim Var_Thickness As String = GetSetting("SOLNETAPI", "Config", "ResetVar_Thickness", "LH")
			Dim Var_ConstantWidth As String = GetSetting("SOLNETAPI", "Config", "ResetVar_ConstantWidth", "LW")
			Dim Var_Elevation As String = GetSetting("SOLNETAPI", "Config", "ResetVar_Elevation", "FH")
			Dim Var_FloorHeight As String = GetSetting("SOLNETAPI", "Config", "ResetVar_FloorHeight", "SH")

			For Each SelectedObj As SelectedObject In SS

				Dim SolSizeText As DBText = Trans.GetObject(SelectedObj.ObjectId, OpenMode.ForRead)
				'표 명칭
				Dim Name As String = SolSizeText.TextString.ToUpper
				'---------------------------------------------------------
				Dim Var_Thickness_Value As Double = 0 '높이
				Dim Var_ConstantWidth_Value As Double = 0 '폭
				Dim Var_Elevation_Value As Double = 0 '레베이션
				'---------
				Dim IsThickness As Boolean = False
				Dim IsConstantWidth As Boolean = False
				Dim IsElevation As Boolean = False
				Dim VarFormula As String = ""
				'---------------------------------------------------------
				'명칭 검색
				_ListRS.Seek("=", Name)
				' Texts whose uppercased string has no list row are skipped; the label sits at the
				' end of the loop body, so the jump acts like Continue For.
				If _ListRS.NoMatch Then GoTo NEXT_OBJECT
				Dim ListKey As Integer = _ListRS.Fields("키").Value
				'표 높이 변수산식 찾기
				_VarRS.Seek("=", ListKey, Var_Elevation)
				If Not (_VarRS.NoMatch) Then
					' Concatenating with an empty string turns a Null formula field into an empty
					' string before evaluation.
					VarFormula = "" & _VarRS.Fields("산식").Value
					Var_Elevation_Value = gCalc.Evaluate(VarFormula) * Unit.Length
					' Results are scaled by Unit.Length, and zero is accepted: a result of -1
					' leaves the current elevation as it is, while 0 sets it to 0.
					IsElevation = Not (Var_Elevation_Value < 0)
				End If
				'변수산식 찾기
				_VarRS.Seek("=", ListKey, Var_ConstantWidth)
				If Not (_VarRS.NoMatch) Then
					VarFormula = "" & _VarRS.Fields("산식").Value
					Var_ConstantWidth_Value = gCalc.Evaluate(VarFormula) * Unit.Length
					IsConstantWidth = Not (Var_ConstantWidth_Value < 0)
				End If
				'변수산식 찾기
				_VarRS.Seek("=", ListKey, Var_Thickness)
				If Not (_VarRS.NoMatch) Then
					VarFormula = "" & _VarRS.Fields("산식").Value
					Var_Thickness_Value = gCalc.Evaluate(VarFormula) * Unit.Length
					'마이너스가 아닌경우
					IsThickness = Not (Var_Thickness_Value < 0)
				End If
				'---------------------------------------------------------
				'변수 유효성 체크
				If Not (IsThickness OrElse IsConstantWidth OrElse IsElevation) Then Continue For
				'실제 도면구조체 찾기
				Dim st = sList.GetStruct(SolSizeText)
				' Texts with no matching structure are skipped without being counted.
				If st Is Nothing Then Continue For
				'구조체 파라메터 값 수정
				Dim Pline As Polyline = Trans.GetObject(st.ObjectId, OpenMode.ForWrite)
				If IsElevation Then Pline.Elevation = Var_Elevation_Value
				If IsConstantWidth Then Pline.ConstantWidth = Var_ConstantWidth_Value
				If IsThickness Then Pline.Thickness = Var_Thickness_Value
				'---------------------------------------------------------
				'개수 체크
				Select Case st.StructType
					Case _ENUM_STRUCTTYPE.Pillar : PillarPretyCount += 1
					Case _ENUM_STRUCTTYPE.Girder : GirderPretyCount += 1
					Case _ENUM_STRUCTTYPE.Slab : SlabPretyCount += 1
					Case _ENUM_STRUCTTYPE.Wall : WallPretyCount += 1
				End Select
				'-------------------------------------------------------
NEXT_OBJECT:
			Next

			' Commits only after the loop, so the edits land together; the message lists counts in
			' pillar, girder, slab, wall order.
			Trans.Commit()
			Editor.WriteMessage(vbLf & CmdName & " 완료! (" & PillarPretyCount.ToString & "," & GirderPretyCount.ToString & "," & SlabPretyCount.ToString & "," & WallPretyCount.ToString & " 개)")
		Catch ex As Exception
			Admin.AutoCad.Editor.WriteMessageError(Editor, CmdName, ex)
		Finally
			' Disposing without a prior commit discards the edits; the DAO objects are then
			' released whether or not setup succeeded.
			Trans.Dispose()
			If _VarRS IsNot Nothing Then
				_VarRS.Close() : _VarRS = Nothing
			End If
			If _ListRS IsNot Nothing Then
				_ListRS.Close() : _ListRS = Nothing
			End If
			If _DB IsNot Nothing Then
				_DB.Close() : _DB = Nothing
			End If
		End Try

	End Sub
End Class
End Namespace
