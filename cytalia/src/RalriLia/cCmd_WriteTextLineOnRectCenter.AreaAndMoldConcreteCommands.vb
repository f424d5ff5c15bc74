' Writes dimension and area annotation text into the current drawing space, as AutoCAD command
' bodies. Each public command gets its command text and the active editor, opens one transaction,
' and gathers its source objects: slabs, pillars, girders, walls, or the user's selected closed
' polylines. It may prompt for an insertion point, then passes everything to a writer routine,
' commits, and reports how many items were written. If a command leaves early on empty input or a
' cancelled prompt, the transaction is disposed without Commit, so AutoCAD rolls back anything it
' had begun, including layer or style creation. The last two functions find and erase older text
' that crosses a polyline before new text is written.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports AcadApp = Autodesk.AutoCAD.ApplicationServices.Core.Application

Imports cytalia.Admin
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.AutoCad.AutoDraw
Imports cytalia.Admin.Structure
Imports cytalia.Common.AutoCad
Imports cytalia.Sol
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Unit = cytalia.Common.AutoCad.Unit

Namespace RalriLia
	Partial Friend Class cCmd_WriteTextLineOnRectCenter

		''' <summary>
		''' Writes two centred labels for each polyline in LineList and returns the number of
		''' polylines handled. That count is half the number of DBText entities created. When
		''' IsValue is True, each label is the evaluated number rather than its "a*b" expression.
		''' </summary>
		Private Function WriteFloorAndWall(ED As Editor, CadDB As Database, Trans As Transaction, LineList As List(Of _Line), IsValue As Boolean) As Integer

			Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
			Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
			Dim ObjectId_TextStyle As ObjectId
			Dim SolTextWidth, CenterX, CenterY, CenterZ, ValueWidth As Double

			' Both layers are created before any text is assigned to them, so the Layer property
			' assignments below have a layer to refer to.
			Layer.CreateLayer(Trans, CadDB, LayerTable, _FloorTextLayerName)
			Layer.CreateLayer(Trans, CadDB, LayerTable, _WallTextLayerName)

			ObjectId_TextStyle = SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
			' The width of one character unit at _TextHeight in the Sol Arial style. The width of
			' each label is this value multiplied by gfLenH of its string, which is used to centre
			' the text horizontally.
			SolTextWidth = SolTextStyle.GetWidth(_TextHeight, ObjectId_TextStyle)

			Dim CountText As Integer = 0
			For Each Line As _Line In LineList
				Dim Rect_Center As Point3d = Line.CPolyline.GetCentroid

				Dim HoriVert_ As HoriVert
				' Hori and Vert are the two side lengths taken from the polyline through Rule. The
				' floor label reads "Hori*Vert".
				HoriVert_ = Rule.GetHoriVertForUnit(Line.CPolyline.BasePolyline)
				Dim FloorText As String = String.Concat(HoriVert_.Hori.ToString, "*", HoriVert_.Vert.ToString)
				' Evaluates the expression and rounds it to 3 decimals, half away from zero. For
				' example, "2.5*4.125" becomes 10.313. The Double is then implicitly converted
				' back to a String for display.
				If IsValue Then FloorText = Math.Round(SolGlobal.gCalc.Evaluate(FloorText), 3, MidpointRounding.AwayFromZero)
				Dim Floor_TextLen As Double = gfLenH(FloorText)
				ValueWidth = SolTextWidth * Floor_TextLen
				' Shifting left by half the estimated width puts the text's midpoint on the
				' centroid. For example, with a centroid X of 100 and a width of 12, the text
				' starts at 94.
				CenterX = Rect_Center.X - (ValueWidth / 2.0)
				' The floor label's baseline sits half a text height above the centroid, so this
				' label lies above the centre.
				CenterY = Rect_Center.Y + (_TextHeight / 2.0)
				CenterZ = Rect_Center.Z
				Dim Floor_DBText As New DBText
				With Floor_DBText
					.TextString = FloorText
					.Layer = _FloorTextLayerName
					.Height = _TextHeight
					.ColorIndex = 6
					.Position = New Point3d(CenterX, CenterY, CenterZ)
					.SetTextStyleId(ObjectId_TextStyle)
				End With
				BlockTableRecord.AppendEntity(Floor_DBText)
				Trans.AddNewlyCreatedDBObject(Floor_DBText, True)

				' Thickness and length are divided by Unit.Length to convert drawing units into
				' the unit used in the label, then rounded to 3 decimals.
				Dim Wall_Thickness As String = (Math.Round(Line.CPolyline.BasePolyline.Thickness / Unit.Length, 3, MidpointRounding.AwayFromZero).ToString)
				Dim WallText As String = String.Concat(Math.Round(Line.CPolyline.BasePolyline.Length / Unit.Length, 3, MidpointRounding.AwayFromZero).ToString, "*", Wall_Thickness)
				' Any window text from the line is appended after "length*thickness", so with
				' IsValue the evaluator receives the whole combined expression.
				If Line.IsThereWindowText Then WallText &= Line.GetFullWindowText
				If IsValue Then WallText = Math.Round(SolGlobal.gCalc.Evaluate(WallText), 3, MidpointRounding.AwayFromZero)
				Dim Wall_TextLen As Double = gfLenH(WallText)
				ValueWidth = SolTextWidth * Wall_TextLen
				CenterX = Rect_Center.X - (ValueWidth / 2.0)
				' CenterY still holds the floor label's Y, so subtracting 1.5 heights leaves the
				' wall baseline one height below the centroid. For example, with centroid Y 50 and
				' height 2, the floor label is at 51 and the wall label at 48.
				CenterY -= _TextHeight + (_TextHeight / 2.0)
				CenterZ = Rect_Center.Z
				Dim Wall_DBText As New DBText
				With Wall_DBText
					.TextString = WallText
					.Layer = _WallTextLayerName
					.Height = _TextHeight
					.ColorIndex = 2
					.Position = New Point3d(CenterX, CenterY, CenterZ)
					.SetTextStyleId(ObjectId_TextStyle)
				End With
				BlockTableRecord.AppendEntity(Wall_DBText)
				Trans.AddNewlyCreatedDBObject(Wall_DBText, True)

				CountText += 1
			Next

			Return CountText
		End Function

		''' <summary>
		''' Writes the "Hori*Vert" size of each selected closed polyline at its centroid on layer
		''' "!솔규격". Older text on that layer is removed first.
		''' </summary>
		Public Sub RectArea()

			Dim CommandText As String = "면적 문자 쓰기"
			Dim Editor As Editor = AcadApp.DocumentManager.MdiActiveDocument.Editor
			WriteMessage(Editor, CommandText)

			Dim CadDB As Database = Editor.Document.Database

			Using Trans As Transaction = CadDB.TransactionManager.StartTransaction

				Try
					Dim SelectionSet As SelectionSet = GetPolylineUserSelection(Editor)
					' A missing selection ends the command without committing.
					If SelectionSet Is Nothing Then Exit Sub

					Dim LayerName As String = "!솔규격"
					Dim Color_ As Integer = gCAD_COLOR_BYLAYER
					Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
					Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
					Dim ObjectId_TextStyle As ObjectId
					Dim SolTextWidth, CenterX, CenterY, CenterZ, ValueWidth As Double

					Layer.CreateLayer(Trans, CadDB, LayerTable, LayerName)

					ObjectId_TextStyle = SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
					SolTextWidth = SolTextStyle.GetWidth(_TextHeight, ObjectId_TextStyle)

					Dim LineList As New List(Of _Line)
					For Each ObjectId As SelectedObject In SelectionSet
						Dim Polyline As Polyline = Trans.GetObject(ObjectId.ObjectId, OpenMode.ForRead)
						' Open polylines are skipped. The empty string and Nothing fill the other
						' _Line constructor arguments.
						If Polyline.Closed Then LineList.Add(New _Line(Polyline, String.Empty, Nothing))
					Next
					If LineList.Count = 0 Then Exit Sub


					' Old text is erased in the same transaction, before the new text is added.
					' The returned ids are reclaimed only after Commit.
					Dim ObjectIds As ObjectIdCollection = DeleteOldRectContainText(Editor, Trans, LayerName, LineList)
					Dim CountText As Integer = 0
					For Each Line As _Line In LineList
						Dim Rect_Center As Point3d = Line.CPolyline.GetCentroid
						Dim HoriVert_ As HoriVert = Rule.GetHoriVertForUnit(Line.CPolyline.BasePolyline)
						Dim FloorText As String = String.Concat(HoriVert_.Hori.ToString, "*", HoriVert_.Vert.ToString)
						Dim Floor_TextLen As Double = gfLenH(FloorText)
						ValueWidth = SolTextWidth * Floor_TextLen
						CenterX = Rect_Center.X - (ValueWidth / 2.0)
						' Unlike WriteFloorAndWall, the baseline here is half a height below the
						' centroid, so the single line of text sits roughly vertically centred on
						' it.
						CenterY = Rect_Center.Y - (_TextHeight / 2.0)
						CenterZ = Rect_Center.Z
						Dim Floor_DBText As New DBText
						With Floor_DBText
							.TextString = FloorText
							.Layer = LayerName
							.Height = _TextHeight
							.ColorIndex = Color_
							.Position = New Point3d(CenterX, CenterY, CenterZ)
							.SetTextStyleId(ObjectId_TextStyle)
						End With
						BlockTableRecord.AppendEntity(Floor_DBText)
						Trans.AddNewlyCreatedDBObject(Floor_DBText, True)

						CountText += 1
					Next

					Trans.Commit()

					' Runs after Commit, because the erased objects must first be committed as
					' erased.
					[Erase].ReclaimMemory(Editor, ObjectIds)

					Editor.WriteMessage(vbLf & CommandText & " 완료! (" & CountText.ToString & " 개)")

				Catch ex As System.Exception
					WriteMessageError(Editor, CommandText, ex)
				End Try
			End Using
		End Sub

		''' <summary>
		''' Writes the interior area of every slab found in the drawing at a point the user picks.
		''' </summary>
		Public Sub InteriorArea(ByVal CommandClassName As String)

			Dim CommandText As String = gQACommands.GetCommandText(CommandClassName)
			Dim Editor As Editor = AcadApp.DocumentManager.MdiActiveDocument.Editor
			WriteMessage(Editor, CommandText)

			' DecPoint, the current decimal setting, is passed both to the slab list and to the
			' writer, so collection and output round alike.
			Dim DecPoint As Integer = Formula.GetDecCurrent
			Dim CadDB As Database = Editor.Document.Database

			Using Trans As Transaction = CadDB.TransactionManager.StartTransaction
				Try
					Dim SlabList As List(Of Slab) = Slab.GetListByAll(Trans, DecPoint)

					If SlabList Is Nothing OrElse SlabList.Count = 0 Then
						Editor.WriteMessage(vbLf & CommandText & " 산출 내용이 없습니다")
						Exit Sub
					End If

					Dim _PPR As PromptPointResult
					_PPR = Editor.GetPoint(vbLf & "삽입점 : ")
					' Cancelling the point prompt leaves without committing, and nothing is
					' written.
					If _PPR.Status <> PromptStatus.OK Then Exit Sub
					Dim InsertPoint As Point3d = _PPR.Value

					Dim Count As Integer = WriteInteriorAreaInsertPoint(CadDB, Trans, SlabList, InsertPoint, DecPoint)
					Trans.Commit()
					Editor.WriteMessage(vbLf & CommandText & " 완료! (" & Count.ToString & " 개)")

				Catch ex As System.Exception
					WriteMessageError(Editor, CommandText, ex)

				End Try
			End Using
		End Sub

		''' <summary>
		''' Same flow as InteriorArea, but the writer used here is the BySolProp variant. DecPoint
		''' is read inside the Try, so a failure while reading it is reported through
		''' WriteMessageError.
		''' </summary>
		Public Sub InteriorAreaBySolProp(CommandClassName As String)

			Dim CommandText As String = gQACommands.GetCommandText(CommandClassName)
			Dim Editor As Editor = AcadApp.DocumentManager.MdiActiveDocument.Editor
			WriteMessage(Editor, CommandText)

			Dim CadDB As Database = Editor.Document.Database

			Using Trans As Transaction = CadDB.TransactionManager.StartTransaction
				Try
					Dim DecPoint As Integer = Formula.GetDecCurrent
					Dim SlabList As List(Of Slab) = Slab.GetListByAll(Trans, DecPoint)

					If SlabList Is Nothing OrElse SlabList.Count = 0 Then
						Editor.WriteMessage(vbLf & CommandText & " 산출 내용이 없습니다")
						Exit Sub
					End If

					Dim _PPR As PromptPointResult
					_PPR = Editor.GetPoint(vbLf & "삽입점 : ")
					If _PPR.Status <> PromptStatus.OK Then Exit Sub
					Dim InsertPoint As Point3d = _PPR.Value

					Dim Count As Integer = WriteInteriorAreaInsertPointBySolProp(CadDB, Trans, SlabList, InsertPoint, DecPoint)
					Trans.Commit()
					Editor.WriteMessage(vbLf & CommandText & " 완료! (" & Count.ToString & " 개)")

				Catch ex As System.Exception
					WriteMessageError(Editor, CommandText, ex)

				End Try
			End Using
		End Sub

		''' <summary>
		''' Writes pillar mould and concrete text for all pillars. The user is prompted for a point
		''' only when IsPosition is True.
		''' </summary>
		Public Sub PillarMoldConcrete(CommandClassName As String, IsPosition As Boolean)

			Dim CommandText As String = gQACommands.GetCommandText(CommandClassName)
			Dim Editor As Editor = AcadApp.DocumentManager.MdiActiveDocument.Editor
			WriteMessage(Editor, CommandText)

			Dim DecPoint As Integer = Formula.GetDecCurrent
			Dim CadDB As Database = Editor.Document.Database

			Using Trans As Transaction = CadDB.TransactionManager.StartTransaction
				Try
					Dim PillarList As List(Of Pillar) = Pillar.GetList(Trans, DecPoint)

					If PillarList Is Nothing OrElse PillarList.Count = 0 Then
						Editor.WriteMessage(vbLf & CommandText & " 산출 내용이 없습니다")
						Exit Sub
					End If

					' When IsPosition is False, InsertPoint keeps its default Point3d value. It is
					' passed on together with IsPosition, which the writer receives to tell the
					' two cases apart.
					Dim InsertPoint As Point3d
					If IsPosition Then
						Dim _PPR As PromptPointResult
						_PPR = Editor.GetPoint(vbLf & "삽입점 : ")
						If _PPR.Status <> PromptStatus.OK Then Exit Sub
						InsertPoint = _PPR.Value
					End If

					Dim Count As Integer = WritePillarSkeleton(CadDB, Trans, PillarList, IsPosition, InsertPoint, DecPoint)
					Trans.Commit()
					Editor.WriteMessage(vbLf & CommandText & " 완료! (" & Count.ToString & " 개)")

				Catch ex As System.Exception
					WriteMessageError(Editor, CommandText, ex)

				End Try
			End Using
		End Sub

		''' <summary>
		''' Writes web reinforcement lengths for all pillars. No point is prompted, and the writer
		''' takes no DecPoint.
		''' </summary>
		Public Sub WebReinforcementsLength(CommandClassName As String)
			Dim CommandText As String = gQACommands.GetCommandText(CommandClassName)
			Dim Editor As Editor = AcadApp.DocumentManager.MdiActiveDocument.Editor
			WriteMessage(Editor, CommandText)

			Dim DecPoint As Integer = Formula.GetDecCurrent
			Dim CadDB As Database = Editor.Document.Database

			Using Trans As Transaction = CadDB.TransactionManager.StartTransaction
				Try
					Dim PillarList As List(Of Pillar) = Pillar.GetList(Trans, DecPoint)

					If PillarList Is Nothing OrElse PillarList.Count = 0 Then
						Editor.WriteMessage(vbLf & CommandText & " 산출 내용이 없습니다")
						Exit Sub
					End If

					Dim Count As Integer = WriteWebReinforcementsLengthCenter(CadDB, Trans, PillarList)
					Trans.Commit()
					Editor.WriteMessage(vbLf & CommandText & " 완료! (" & Count.ToString & " 개)")

				Catch ex As System.Exception
					WriteMessageError(Editor, CommandText, ex)

				End Try
			End Using
		End Sub

		''' <summary>
		''' Slab mould and concrete text, written either at a picked point or centred on each slab,
		''' depending on IsPosition.
		''' </summary>
		Public Sub SlabMoldConcrete(CommandClassName As String, IsPosition As Boolean)

			Dim CommandText As String = gQACommands.GetCommandText(CommandClassName)
			Dim Editor As Editor = AcadApp.DocumentManager.MdiActiveDocument.Editor
			WriteMessage(Editor, CommandText)

			Dim DecPoint As Integer = Formula.GetDecCurrent
			Dim CadDB As Database = Editor.Document.Database

			Using Trans As Transaction = CadDB.TransactionManager.StartTransaction
				Try
					Dim SlabList As List(Of Slab) = Slab.GetListByAll(Trans, DecPoint)

					If SlabList Is Nothing OrElse SlabList.Count = 0 Then
						Editor.WriteMessage(vbLf & CommandText & " 산출 내용이 없습니다")
						Exit Sub
					End If

					Dim InsertPoint As Point3d
					If IsPosition Then
						Dim _PPR As PromptPointResult
						_PPR = Editor.GetPoint(vbLf & "삽입점 : ")
						If _PPR.Status <> PromptStatus.OK Then Exit Sub
						InsertPoint = _PPR.Value
					End If

					' IsPosition selects the writer. The default InsertPoint is never used on the
					' centre path.
					Dim Count As Integer
					If IsPosition Then
						Count = WriteSlabMoldConcreteInsertPoint(CadDB, Trans, SlabList, InsertPoint, DecPoint)
					Else
						Count = WriteSlabMoldConcreteCenter(CadDB, Trans, SlabList, DecPoint)
					End If

					Trans.Commit()
					Editor.WriteMessage(vbLf & CommandText & " 완료! (" & Count.ToString & " 개)")

				Catch ex As System.Exception
					WriteMessageError(Editor, CommandText, ex)

				End Try
			End Using
		End Sub

		''' <summary>
		''' Always prompts for an insertion point and writes girder mould and concrete text for
		''' every girder returned.
		''' </summary>
		Public Sub GirderMoldConcrete(CommandClassName As String)

			Dim CommandText As String = gQACommands.GetCommandText(CommandClassName)
			Dim Editor As Editor = AcadApp.DocumentManager.MdiActiveDocument.Editor
			WriteMessage(Editor, CommandText)

			Dim DecPoint As Integer = Formula.GetDecCurrent
			Dim CadDB As Database = Editor.Document.Database

			Using Trans As Transaction = CadDB.TransactionManager.StartTransaction
				Try
					Dim GirderList As List(Of Girder) = Girder.GetList(Trans, DecPoint)
					' An empty girder list ends the command with a "nothing to write" message
					' instead of a prompt.
					If GirderList.Count = 0 Then
						Editor.WriteMessage(vbLf & CommandText & " - 작성 대상 없음")
						Exit Sub
					End If

					Dim _PPR As PromptPointResult
					_PPR = Editor.GetPoint(vbLf & "삽입점 : ")
					If _PPR.Status <> PromptStatus.OK Then Exit Sub
					Dim InsertPoint As Point3d = _PPR.Value

					Dim Count As Integer = WriteGirderMoldConcreteInsertPoint(CadDB, Trans, GirderList, InsertPoint, DecPoint)
					Trans.Commit()
					Editor.WriteMessage(vbLf & CommandText & " 완료! (" & Count.ToString & " 개)")

				Catch ex As System.Exception
					WriteMessageError(Editor, CommandText, ex)

				End Try
			End Using
		End Sub

		''' <summary>
		''' Same flow as GirderMoldConcrete, applied to walls from AutoDraw.Wall.
		''' </summary>
		Public Sub WallMoldConcrete(CommandClassName As String)

			Dim CommandText As String = gQACommands.GetCommandText(CommandClassName)
			Dim Editor As Editor = AcadApp.DocumentManager.MdiActiveDocument.Editor
			WriteMessage(Editor, CommandText)

			Dim DecPoint As Integer = Formula.GetDecCurrent
			Dim CadDB As Database = Editor.Document.Database

			Using Trans As Transaction = CadDB.TransactionManager.StartTransaction
				Try
					Dim WallList As List(Of Wall) = AutoDraw.Wall.GetList(Trans, DecPoint)
					If WallList.Count = 0 Then
						Editor.WriteMessage(vbLf & CommandText & " - 작성 대상 없음")
						Exit Sub
					End If

					Dim _PPR As PromptPointResult
					_PPR = Editor.GetPoint(vbLf & "삽입점 : ")
					If _PPR.Status <> PromptStatus.OK Then Exit Sub
					Dim InsertPoint As Point3d = _PPR.Value

					Dim Count As Integer = WriteWallSkeletonInsertPoint(CadDB, Trans, WallList, InsertPoint, DecPoint)
					Trans.Commit()
					Editor.WriteMessage(vbLf & CommandText & " 완료! (" & Count.ToString & " 개)")

				Catch ex As System.Exception
					WriteMessageError(Editor, CommandText, ex)

				End Try
			End Using
		End Sub

		''' <summary>
		''' Erases existing text on LayerName at _TextHeight that touches any line in LineList. The
		''' erased ids are returned in a collection, which is empty if nothing matched.
		''' </summary>
		Private Function DeleteOldLineIntersectText(Editor As Editor, Trans As Transaction, LineList As List(Of _Line), LayerName As String) As ObjectIdCollection

			Dim OldObjectIds As New ObjectIdCollection

			' The selection is narrowed by layer and text height, so text of other heights or on
			' other layers is never touched.
			Dim SelectionSet As SelectionSet = GetLineLengthText(Editor, LayerName, _TextHeight)
			If SelectionSet Is Nothing Then
				Return OldObjectIds
			End If

			Dim TextList As New List(Of DBText)
			For Each ObjectId As SelectedObject In SelectionSet
				Dim Text As DBText = Trans.GetObject(ObjectId.ObjectId, OpenMode.ForRead)
				TextList.Add(Text)
			Next
			' With no candidate text, the per-line intersection loop is skipped.
			If TextList.Count = 0 Then Return OldObjectIds


			For Each Line As _Line In LineList
				Dim IntersectList As List(Of DBText) = IntersectLineAndText(TextList, Line)
				' Nothing means that no text touched this line.
				If IntersectList Is Nothing Then Continue For
				For Each Text As DBText In IntersectList
					[Erase].Add(OldObjectIds, Text.ObjectId)
					' Texts were opened ForRead, so each must be upgraded before Erase. Each id is
					' recorded before erasing.
					Text.UpgradeOpen()
					Text.Erase()
				Next
			Next

			Return OldObjectIds
		End Function

		''' <summary>
		''' Returns the texts that cross the polyline, or that are blank, and removes them from
		''' TextList. A text matched by one line is therefore not tested against later lines and is
		''' erased only once.
		''' </summary>
		Private Function IntersectLineAndText(TextList As List(Of DBText), Line As _Line) As List(Of DBText)

			Dim IntersectList As New List(Of DBText)

			Dim LinePlane As Plane = Line.CPolyline.BasePolyline.GetPlane
			' Walking backwards lets RemoveAt drop the current item without shifting the indices
			' still to be visited.
			For iText As Integer = TextList.Count - 1 To 0 Step -1
				Dim Text As DBText = TextList(iText)

				' Blank or whitespace-only text counts as a match wherever it lies, so every such
				' text is erased along with the first line processed.
				If String.IsNullOrWhiteSpace(Text.TextString) Then
					TextList.RemoveAt(iText)
					IntersectList.Add(Text)
					Continue For
				End If

				Dim PointCol As New Point3dCollection
				' Intersection points are computed in the polyline's plane. Any point where the
				' outline meets the text's geometry marks that text for removal.
				Line.CPolyline.BasePolyline.IntersectWith(Text, Intersect.OnBothOperands, LinePlane, PointCol, IntPtr.Zero, IntPtr.Zero)
				If PointCol.Count > 0 Then
					TextList.RemoveAt(iText)
					IntersectList.Add(Text)
				End If

			Next

			' Nothing rather than an empty list is returned on no match. The caller checks for
			' Nothing.
			If IntersectList.Count = 0 Then Return Nothing
			Return IntersectList
		End Function
	End Class
End Namespace
