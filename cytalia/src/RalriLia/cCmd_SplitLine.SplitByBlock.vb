' Splits lines and lightweight polylines at the positions of marker entities that lie on them:
' block references, and also arcs and circles in the locked-document variant. Each command opens
' the selected entities in one transaction and sorts them into items to split and markers whose
' positions become split points, skipping markers at a curve's start or end. For every item with
' at least one split point, Common.AutoCad.Entity.Split produces pieces that are appended to the
' current space, and the original is queued for erasure. Queued originals are erased before
' commit, and memory is reclaimed after commit. SplitLineByBlock and the _AtLockDocument variant
' test hits with a cross around each marker built by _Block, while SplitLineByBlockAtIntersect
' uses cBlock's box and intersection tests; the selection helpers filter by layer and entity type.
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Namespace RalriLia
Partial Friend Class cCmd_SplitLine

	''' <summary>
	''' Records which AutoCAD type _Item.Entity holds, so the split loop can cast it back without
	''' repeating TypeOf tests.
	''' </summary>
	Private Enum _ItemKind
		Line
		Polyline
	End Enum
	''' <summary>
	''' Pairs an entity to be split with its kind; BasePolyline is filled only for polylines and
	''' stays Nothing for lines.
	''' </summary>
	Private Class _Item
		Public ReadOnly Property Kind As _ItemKind
		Public Entity As Entity
		Public BasePolyline As cPolyline
		Public Sub New(ByVal Line As Autodesk.AutoCAD.DatabaseServices.Line)
			' Assigns the backing field directly because Kind is a ReadOnly auto-property.
			Me._Kind = _ItemKind.Line
			Me.Entity = Line
		End Sub
		Public Sub New(ByVal Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline)
			Me._Kind = _ItemKind.Polyline
			Me.Entity = Polyline
			' The cPolyline wrapper is built once per polyline and reused for every marker tested
			' against it in the split loop.
			Me.BasePolyline = New cPolyline(Polyline)
		End Sub
	End Class

	''' <summary>
	''' Marker position plus the two diagonals of a 2 by 2 square centred on it, used as short
	''' segments that a passing line must cross to count as a hit.
	''' </summary>
	Private Class _Block
		Public Position As Point3d
		Public StartPoint1 As Point3d
		Public StartPoint2 As Point3d
		Public EndPoint1 As Point3d
		Public EndPoint2 As Point3d
		Public Sub New(ByVal Block As BlockReference)
			Me.Position = Block.Position
			Me.SetPoint()
		End Sub
		Public Sub New(ByVal Arc As Arc)
			Me.Position = Arc.Center
			Me.SetPoint()
		End Sub
		Public Sub New(ByVal Circle As Circle)
			Me.Position = Circle.Center
			Me.SetPoint()
		End Sub
		''' <summary>
		''' For a position (10,5,0) this gives diagonal StartPoint1 (9,4,0) to EndPoint1 (11,6,0)
		''' and diagonal StartPoint2 (9,6,0) to EndPoint2 (11,4,0); the two diagonals cross exactly
		''' at the position, and Z is kept unchanged.
		''' </summary>
		Private Sub SetPoint()
			Me.StartPoint1 = New Point3d(Me.Position.X - 1, Me.Position.Y - 1, Me.Position.Z)
			Me.StartPoint2 = New Point3d(Me.Position.X - 1, Me.Position.Y + 1, Me.Position.Z)
			Me.EndPoint1 = New Point3d(Me.Position.X + 1, Me.Position.Y + 1, Me.Position.Z)
			Me.EndPoint2 = New Point3d(Me.Position.X + 1, Me.Position.Y - 1, Me.Position.Z)
		End Sub
	End Class

	''' <summary>
	''' Prompts for lines, polylines and blocks, then splits every line or polyline at each selected
	''' block reference whose cross it passes through.
	''' </summary>
	Public Sub SplitLineByBlock()

		Dim _Editor As Editor = acadApp.DocumentManager.MdiActiveDocument.Editor
		Dim _CommandLogName As String
		_CommandLogName = "블록으로 선 분할하기"
		Admin.AutoCad.Editor.WriteMessage(_Editor, _CommandLogName)

		Dim Database As Database = _Editor.Document.Database
		' Nothing comes back both on cancel and on an empty selection, so the command ends before
		' any transaction is started.
		Dim SelectionSet As SelectionSet = GetUserSelectSolTypeLinePolyBlock(_Editor)
		If SelectionSet Is Nothing Then Exit Sub

		' Not wrapped in Using; the Finally block disposes it, which discards all changes whenever
		' Commit was not reached.
		Dim Transaction As Transaction = Database.TransactionManager.StartTransaction
		Try

			Dim ItemList As New List(Of _Item)
			Dim BlockList As New List(Of _Block)

			For Each SelectedObject As SelectedObject In SelectionSet

				' Opened for write because lines and polylines may later be erased in this same
				' transaction.
				Dim Entity As Entity = Transaction.GetObject(SelectedObject.ObjectId, OpenMode.ForWrite)

				' The first matching TypeOf case wins, and entity types not listed are silently
				' ignored.
				Select Case True
					Case TypeOf Entity Is Polyline
						ItemList.Add(New _Item(CType(Entity, Polyline)))
					Case TypeOf Entity Is Line
						ItemList.Add(New _Item(CType(Entity, Line)))
					Case TypeOf Entity Is BlockReference
						BlockList.Add(New _Block(CType(Entity, BlockReference)))
				End Select

			Next

			' Exiting here still runs Finally, so the transaction is disposed without commit and
			' the drawing stays unchanged.
			If BlockList.Count = 0 Then
				_Editor.WriteMessage(vbLf & _CommandLogName & " - 선택한 블록이 없습니다")
				Exit Sub
			End If

			' Dim with upper bound Count - 1 allocates exactly Count elements for the copy.
			Dim OriginBlockArray(BlockList.Count - 1) As _Block
			BlockList.CopyTo(OriginBlockArray)
			BlockList.Clear() : BlockList = Nothing

			Dim BlockTableRecord_CurrentSpace As BlockTableRecord = Transaction.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
			' Originals are only collected here and erased after the loop, so ItemList stays
			' intact while pieces are being created.
			Dim EraseObjectIds As New ObjectIdCollection

			Dim SplitLineCounter As Integer = 0
			Dim NewLineCounter As Integer = 0

			For Each Item As _Item In ItemList

				' Split points are gathered fresh for each item, so one item's markers never carry
				' over to the next.
				Dim SplitPoint As New Point3dCollection

				If Item.Kind = _ItemKind.Line Then

					Dim LineEntity As Line = Item.Entity

					Dim StartPoint As Point3d = LineEntity.StartPoint
					Dim EndPoint As Point3d = LineEntity.EndPoint

					For Each Block As _Block In OriginBlockArray
						' A marker sitting on an endpoint, compared in XY only, is skipped because
						' splitting there would produce no new piece.
						If Common.AutoCad.Geometry.EqualPoint2d(Block.Position, StartPoint) Then Continue For
						If Common.AutoCad.Geometry.EqualPoint2d(Block.Position, EndPoint) Then Continue For
						' A hit is any crossing of the segment with either diagonal. For example,
						' a line from (0,5) to (20,5) crosses diagonal (9,4)-(11,6) at (10,5) when
						' the marker is at (10,5); the marker position, not the crossing point, is
						' what gets recorded.
						If gfIsIntersectLineLine(StartPoint, EndPoint, Block.StartPoint1, Block.EndPoint1) OrElse _
						   gfIsIntersectLineLine(StartPoint, EndPoint, Block.StartPoint2, Block.EndPoint2) Then
							SplitPoint.Add(Block.Position)
						End If
					Next

					If SplitPoint.Count > 0 Then
						' All split points of this line are passed together, so a line crossing
						' several markers is cut in one call.
						Dim NewLineList As DBObjectCollection = Common.AutoCad.Entity.Split(LineEntity, SplitPoint)

						' When Split returns nothing, the original is neither replaced nor
						' counted.
						If NewLineList.Count > 0 Then

							' Each returned DBObject is cast to Line; the pieces become
							' database-resident only after AppendEntity and
							' AddNewlyCreatedDBObject.
							For Each NewLine As Line In NewLineList
								BlockTableRecord_CurrentSpace.AppendEntity(NewLine)
								Transaction.AddNewlyCreatedDBObject(NewLine, True)
								NewLineCounter += 1
							Next

							EraseObjectIds.Add(LineEntity.ObjectId)
							SplitLineCounter += 1
						End If
					End If

				Else

					' The polyline branch applies the same endpoint skips, but defers the hit test
					' to the cPolyline wrapper with the marker position and both diagonals.
					Dim PolylineEntity As Polyline = Item.Entity

					For Each Block As _Block In OriginBlockArray

						If Common.AutoCad.Geometry.EqualPoint2d(Block.Position, PolylineEntity.StartPoint) Then Continue For
						If Common.AutoCad.Geometry.EqualPoint2d(Block.Position, PolylineEntity.EndPoint) Then Continue For

						If Item.BasePolyline.IsOnPoint(Block.Position, Block.StartPoint1, Block.EndPoint1, Block.StartPoint2, Block.EndPoint2) Then
							SplitPoint.Add(Block.Position)
						End If
					Next

					If SplitPoint.Count > 0 Then

						Dim NewPolylineList As DBObjectCollection = Common.AutoCad.Entity.Split(PolylineEntity, SplitPoint)

						If NewPolylineList.Count > 0 Then

							For Each NewPolyline As Polyline In NewPolylineList
								BlockTableRecord_CurrentSpace.AppendEntity(NewPolyline)
								Transaction.AddNewlyCreatedDBObject(NewPolyline, True)
								NewLineCounter += 1
							Next

							EraseObjectIds.Add(PolylineEntity.ObjectId)
							SplitLineCounter += 1
						End If
					End If

				End If

			Next

			' Erasing inside the transaction before Commit means the new pieces and the removal of
			' originals are committed together.
			Common.AutoCad.Erase.ObjectIds(_Editor, Transaction, EraseObjectIds)
			Transaction.Commit()

			' Runs after Commit, using the same ids that were just erased.
			Common.AutoCad.Erase.ReclaimMemory(_Editor, EraseObjectIds)
			' SplitLineCounter counts the originals replaced and NewLineCounter counts the pieces
			' created from them.
			_Editor.WriteMessage(vbLf & _CommandLogName & " 완료! (선" & SplitLineCounter.ToString & " 개, 분할" & NewLineCounter.ToString & " 개)")

		Catch ex As System.Exception
			' After an exception Commit is never reached, so the disposal in Finally rolls back
			' every piece and erasure.
			Admin.AutoCad.Editor.WriteMessageError(_Editor, _CommandLogName, ex)
		Finally
			Transaction.Dispose()
		End Try

	End Sub

	''' <summary>
	''' Same flow as SplitLineByBlock, but selection accepts a second layer pattern and markers are
	''' cBlock objects tested with box and intersection methods instead of a fixed cross.
	''' </summary>
	Public Sub SplitLineByBlockAtIntersect()

		Dim _Editor As Editor = acadApp.DocumentManager.MdiActiveDocument.Editor
		Dim _CommandLogName As String
		_CommandLogName = "블록에 걸친 선 분할하기"
		Admin.AutoCad.Editor.WriteMessage(_Editor, _CommandLogName)

		Dim Database As Database = _Editor.Document.Database
		Dim SelectionSet As SelectionSet = GetUserSelectSolTypeAndSolE1LinePolyBlock(_Editor)
		If SelectionSet Is Nothing Then Exit Sub

		Dim Transaction As Transaction = Database.TransactionManager.StartTransaction
		Try

			Dim ItemList As New List(Of _Item)
            ' cBlock replaces _Block here; only its IsContainBox, IsIntersectBoxLine,
            ' IsIntersectWith and Position members are used.
            Dim BlockList As New List(Of cBlock)

            For Each SelectedObject As SelectedObject In SelectionSet

				Dim Entity As Entity = Transaction.GetObject(SelectedObject.ObjectId, OpenMode.ForWrite)

				Select Case True
					Case TypeOf Entity Is Polyline
						ItemList.Add(New _Item(CType(Entity, Polyline)))
					Case TypeOf Entity Is Line
						ItemList.Add(New _Item(CType(Entity, Line)))
					Case TypeOf Entity Is BlockReference
                        BlockList.Add(New cBlock(CType(Entity, BlockReference)))
				End Select

			Next

			If BlockList.Count = 0 Then
				_Editor.WriteMessage(vbLf & _CommandLogName & " - 선택한 블록이 없습니다")
				Exit Sub
			End If

            Dim OriginBlockArray(BlockList.Count - 1) As cBlock
            BlockList.CopyTo(OriginBlockArray)
            BlockList.Clear() : BlockList = Nothing

			Dim BlockTableRecord_CurrentSpace As BlockTableRecord = Transaction.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
			Dim EraseObjectIds As New ObjectIdCollection

			Dim SplitLineCounter As Integer = 0
			Dim NewLineCounter As Integer = 0

			For Each Item As _Item In ItemList

				Dim SplitPoint As New Point3dCollection

				If Item.Kind = _ItemKind.Line Then

					Dim LineEntity As Line = Item.Entity

                    For Each Block As cBlock In OriginBlockArray

                        ' A marker is skipped when its box contains either endpoint, which
                        ' excludes more markers than the exact XY equality test used with _Block.
                        If Block.IsContainBox(LineEntity.StartPoint) Then Continue For
                        If Block.IsContainBox(LineEntity.EndPoint) Then Continue For

                        ' The box-to-segment test runs first, and only markers that pass it reach
                        ' the entity intersection test.
                        If Not Block.IsIntersectBoxLine(LineEntity.StartPoint, LineEntity.EndPoint) Then Continue For

                        If Block.IsIntersectWith(LineEntity) Then
                            SplitPoint.Add(Block.Position)
                        End If
                    Next

					If SplitPoint.Count > 0 Then
						Dim NewLineList As DBObjectCollection = Common.AutoCad.Entity.Split(LineEntity, SplitPoint)

						If NewLineList.Count > 0 Then

							For Each NewLine As Line In NewLineList
								BlockTableRecord_CurrentSpace.AppendEntity(NewLine)
								Transaction.AddNewlyCreatedDBObject(NewLine, True)
								NewLineCounter += 1
							Next

							EraseObjectIds.Add(LineEntity.ObjectId)
							SplitLineCounter += 1
						End If
					End If

				Else

					Dim PolylineEntity As Polyline = Item.Entity

                    For Each Block As cBlock In OriginBlockArray

                        ' For polylines there is no box-to-segment step; every marker not
                        ' containing an endpoint goes straight to IsIntersectWith.
                        If Block.IsContainBox(PolylineEntity.StartPoint) Then Continue For
                        If Block.IsContainBox(PolylineEntity.EndPoint) Then Continue For

                        If Block.IsIntersectWith(PolylineEntity) Then
                            SplitPoint.Add(Block.Position)
                        End If


                    Next

					If SplitPoint.Count > 0 Then

						Dim NewPolylineList As DBObjectCollection = Common.AutoCad.Entity.Split(PolylineEntity, SplitPoint)

						If NewPolylineList.Count > 0 Then

							For Each NewPolyline As Polyline In NewPolylineList
								BlockTableRecord_CurrentSpace.AppendEntity(NewPolyline)
								Transaction.AddNewlyCreatedDBObject(NewPolyline, True)
								NewLineCounter += 1
							Next

							EraseObjectIds.Add(PolylineEntity.ObjectId)
							SplitLineCounter += 1
						End If
					End If

				End If

			Next

			Common.AutoCad.Erase.ObjectIds(_Editor, Transaction, EraseObjectIds)
			Transaction.Commit()

			Common.AutoCad.Erase.ReclaimMemory(_Editor, EraseObjectIds)
			_Editor.WriteMessage(vbLf & _CommandLogName & " 완료! (선" & SplitLineCounter.ToString & " 개, 분할" & NewLineCounter.ToString & " 개)")

		Catch ex As System.Exception
			Admin.AutoCad.Editor.WriteMessageError(_Editor, _CommandLogName, ex)
		Finally
			Transaction.Dispose()
		End Try

	End Sub

	''' <summary>
	''' Splits the given lines and polylines at block references and at the centres of arcs and
	''' circles among the same ids; no prompt, no start message and no counters are used.
	''' </summary>
	Public Sub SplitLineByBlockArcCircle_AtLockDocument(ByVal ObjectIdList As List(Of ObjectId))

		Dim _Editor As Editor = acadApp.DocumentManager.MdiActiveDocument.Editor
		Dim _CommandLogName As String
		_CommandLogName = "블록/호/원으로 선 분할하기"

		Dim Database As Database = _Editor.Document.Database

		' The document is locked for the whole transaction because this entry point receives ids
		' from a caller rather than from an interactive selection.
		Using _Editor.Document.LockDocument
			Dim Transaction As Transaction = Database.TransactionManager.StartTransaction
			Try

				Dim ItemList As New List(Of _Item)
				Dim BlockList As New List(Of _Block)

                ' Ids are opened for write one by one; the caller's list decides both the items
                ' and the markers.
                For Each Id As ObjectId In ObjectIdList

                    Dim Entity As Entity = Transaction.GetObject(Id, OpenMode.ForWrite)

                    Select Case True
                        Case TypeOf Entity Is Polyline
                            ItemList.Add(New _Item(CType(Entity, Polyline)))
                        Case TypeOf Entity Is Line
                            ItemList.Add(New _Item(CType(Entity, Line)))
                        Case TypeOf Entity Is Arc
                            ' An arc or circle takes its centre as the marker position and gets
                            ' the same 2 by 2 cross as a block.
                            BlockList.Add(New _Block(CType(Entity, Arc)))
                        Case TypeOf Entity Is Circle
                            BlockList.Add(New _Block(CType(Entity, Circle)))
                        Case TypeOf Entity Is BlockReference
                            BlockList.Add(New _Block(CType(Entity, BlockReference)))
                    End Select

                Next

                If BlockList.Count = 0 Then
                    _Editor.WriteMessage(vbLf & _CommandLogName & " - 선택한 블록이 없습니다")
                    ' Leaving here runs Finally and then ends the Using, so the transaction is
                    ' discarded and the lock is released.
                    Exit Sub
                End If

                Dim OriginBlockArray(BlockList.Count - 1) As _Block
                BlockList.CopyTo(OriginBlockArray)
                BlockList.Clear() : BlockList = Nothing

                Dim BlockTableRecord_CurrentSpace As BlockTableRecord = Transaction.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
                Dim EraseObjectIds As New ObjectIdCollection

                For Each Item As _Item In ItemList

                    Dim SplitPoint As New Point3dCollection

                    If Item.Kind = _ItemKind.Line Then

						Dim LineEntity As Line = Item.Entity

                        Dim StartPoint As Point3d = LineEntity.StartPoint
                        Dim EndPoint As Point3d = LineEntity.EndPoint

                        For Each Block As _Block In OriginBlockArray
                            If Common.AutoCad.Geometry.EqualPoint2d(Block.Position, StartPoint) Then Continue For
                            If Common.AutoCad.Geometry.EqualPoint2d(Block.Position, EndPoint) Then Continue For
                            If gfIsIntersectLineLine(StartPoint, EndPoint, Block.StartPoint1, Block.EndPoint1) OrElse _
                               gfIsIntersectLineLine(StartPoint, EndPoint, Block.StartPoint2, Block.EndPoint2) Then
                                SplitPoint.Add(Block.Position)
                            End If
                        Next

                        If SplitPoint.Count > 0 Then
                            Dim NewLineList As DBObjectCollection = Common.AutoCad.Entity.Split(LineEntity, SplitPoint)

                            If NewLineList.Count > 0 Then

                                For Each NewLine As Line In NewLineList
                                    BlockTableRecord_CurrentSpace.AppendEntity(NewLine)
                                    Transaction.AddNewlyCreatedDBObject(NewLine, True)
                                Next

                                EraseObjectIds.Add(LineEntity.ObjectId)
                            End If
                        End If

                    Else

						Dim PolylineEntity As Polyline = Item.Entity

                        For Each Block As _Block In OriginBlockArray

                            If Common.AutoCad.Geometry.EqualPoint2d(Block.Position, PolylineEntity.StartPoint) Then Continue For
                            If Common.AutoCad.Geometry.EqualPoint2d(Block.Position, PolylineEntity.EndPoint) Then Continue For

                            If Item.BasePolyline.IsOnPoint(Block.Position, Block.StartPoint1, Block.EndPoint1, Block.StartPoint2, Block.EndPoint2) Then
                                SplitPoint.Add(Block.Position)
                            End If
                        Next

                        If SplitPoint.Count > 0 Then

                            Dim NewPolylineList As DBObjectCollection = Common.AutoCad.Entity.Split(PolylineEntity, SplitPoint)

                            If NewPolylineList.Count > 0 Then

                                For Each NewPolyline As Polyline In NewPolylineList
                                    BlockTableRecord_CurrentSpace.AppendEntity(NewPolyline)
                                    Transaction.AddNewlyCreatedDBObject(NewPolyline, True)
                                Next

                                EraseObjectIds.Add(PolylineEntity.ObjectId)
                            End If
                        End If

                    End If

                Next

                Common.AutoCad.Erase.ObjectIds(_Editor, Transaction, EraseObjectIds)
                Transaction.Commit()

                ' Nothing is written to the command line on success; only an exception produces
                ' output.
                Common.AutoCad.Erase.ReclaimMemory(_Editor, EraseObjectIds)

            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(_Editor, _CommandLogName, ex)
            Finally
                Transaction.Dispose()
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Prompts for Line entities on layers matching the wildcard pattern -####; used by SplitMeter.
    ''' </summary>
    Private Function GetUserSelectSolTypeLine(ByRef Editor As Editor) As SelectionSet
        Dim TypedValueList As TypedValue() = {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.LayerName, "-####"),
            New TypedValue(DxfCode.Start, "Line"),
            New TypedValue(DxfCode.Operator, "and>")
        }
        Dim Filter As New SelectionFilter(TypedValueList)
        Dim Option1 As New PromptSelectionOptions With {.MessageForAdding = ControlChars.Lf & " 선 선택: "}
        Dim PromptSelectionResult As PromptSelectionResult = Editor.GetSelection(Option1, Filter)
        ' Cancel and an empty selection both return Nothing, which is the only result callers
        ' check.
        If PromptSelectionResult.Status <> PromptStatus.OK Then
            Return Nothing
        End If
        If PromptSelectionResult.Value.Count = 0 Then
            Return Nothing
        End If
        Return PromptSelectionResult.Value
    End Function

    ''' <summary>
    ''' The inner &lt;or group admits block references (Insert), lines and lightweight polylines,
    ''' and the outer &lt;and restricts them to the -#### layer pattern.
    ''' </summary>
    Private Function GetUserSelectSolTypeLinePolyBlock(ByRef Editor As Editor) As SelectionSet
        Dim TypedValueList As TypedValue() = {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.LayerName, "-####"),
            New TypedValue(DxfCode.Operator, "<or"),
            New TypedValue(DxfCode.Start, "Insert"),
            New TypedValue(DxfCode.Start, "Line"),
            New TypedValue(DxfCode.Start, "LWPolyline"),
            New TypedValue(DxfCode.Operator, "or>"),
            New TypedValue(DxfCode.Operator, "and>")
        }
        Dim Filter As New SelectionFilter(TypedValueList)
        Dim Option1 As New PromptSelectionOptions With {.MessageForAdding = ControlChars.Lf & " 선,폴리선,블록 선택: "}
        Dim PromptSelectionResult As PromptSelectionResult = Editor.GetSelection(Option1, Filter)
        If PromptSelectionResult.Status <> PromptStatus.OK Then
            Return Nothing
        End If
        If PromptSelectionResult.Value.Count = 0 Then
            Return Nothing
        End If
        Return PromptSelectionResult.Value
    End Function

    ''' <summary>
    ''' Like the previous filter, but the layer may match either -#### or -Sol-E1, grouped by its
    ''' own &lt;or inside the &lt;and.
    ''' </summary>
    Private Function GetUserSelectSolTypeAndSolE1LinePolyBlock(ByRef Editor As Editor) As SelectionSet
        Dim TypedValueList As TypedValue() = {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.Operator, "<or"),
            New TypedValue(DxfCode.LayerName, "-####"),
            New TypedValue(DxfCode.LayerName, "-Sol-E1"),
            New TypedValue(DxfCode.Operator, "or>"),
            New TypedValue(DxfCode.Operator, "<or"),
            New TypedValue(DxfCode.Start, "Insert"),
            New TypedValue(DxfCode.Start, "Line"),
            New TypedValue(DxfCode.Start, "LWPolyline"),
            New TypedValue(DxfCode.Operator, "or>"),
            New TypedValue(DxfCode.Operator, "and>")
        }

        Dim Filter As New SelectionFilter(TypedValueList)
        Dim Option1 As New PromptSelectionOptions With {.MessageForAdding = ControlChars.Lf & " 선,폴리선,블록 선택: "}
        Dim PromptSelectionResult As PromptSelectionResult = Editor.GetSelection(Option1, Filter)
        If PromptSelectionResult.Status <> PromptStatus.OK Then
            Return Nothing
        End If
        If PromptSelectionResult.Value.Count = 0 Then
            Return Nothing
        End If
        Return PromptSelectionResult.Value
    End Function
End Class
End Namespace
