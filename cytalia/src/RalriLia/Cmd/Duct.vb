' Turns polylines into ducts and annotates them. DuctDraw repeatedly collects a selection of
' polylines, blocks and texts, reads a width and a height from numeric texts, stores a sorted size
' string in each block's extension-dictionary entry, and writes the width and height into each
' polyline's ConstantWidth and Thickness. DuctTextWriteAtSolArea and DuctTextWriteAtUserSelection
' read those two values back through _DuctLine and move each open polyline to a size-band layer.
' They then erase earlier labels found on its segments through DeleteOldDuctText and write one
' length formula per segment. DuctInfoTextWrite counts the size strings stored on blocks inside
' one work area and writes a sorted quantity table, with all changes of a command (or of one
' DuctDraw round) made in one transaction and committed at its end.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Unit = cytalia.Common.AutoCad.Unit
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia.Cmd

    Friend Class Duct

        ''' <summary>
        ''' Shared by DuctInfoTextWrite, DuctTextWriteAtSolArea and DeleteOldDuctText for every
        ''' area- and layer-based collection of blocks, polylines and texts.
        ''' </summary>
        Dim _SolSelection As New SolSelect

        ''' <summary>
        ''' 덕트를 그린다
        ''' </summary>
        Public Sub DuctDraw(CommandDescription As String)

            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

            Editor.WriteMessage(vbLf & CommandDescription)

            Dim Database As Database = Editor.Document.Database

            Try

                Dim PromptSelectionResult As PromptSelectionResult

                ' Picks up a selection made before the command started; when there is none the
                ' status is not OK, UserSelection stays Nothing and the loop below prompts
                ' instead.
                PromptSelectionResult = Editor.SelectImplied ' => AutoCad 를 콤보로 실행 시 오류난다. (AutoCad 19)

                Dim UserSelection As SelectionSet = Nothing

                ' An OK result holding zero objects ends the command before any transaction is
                ' started.
                If PromptSelectionResult.Status = PromptStatus.OK Then
                    If PromptSelectionResult.Value.Count = 0 Then
                        Return
                    Else
                        UserSelection = PromptSelectionResult.Value
                    End If
                End If

                ' Both counters live outside the loop, so each round's completion message reports
                ' totals since the command began, not just that round.
                Dim DrawCount As Integer = 0 ' 그린 덕트 수
                Dim DeviceSymbolCount As Integer = 0 ' 덕트기구 수

                ' Each pass handles one selection with its own transaction and repeats until a
                ' prompt is cancelled; a Return inside the inner Try still runs its Finally, so
                ' the open transaction is disposed without a commit.
                While True

                    Dim SizeCol As List(Of Double) = Nothing
                    Dim Entities As List(Of Entity) = Nothing

                    Dim Trans As Transaction = Database.TransactionManager.StartTransaction()

                    Try

                        Dim TextEntity As DBText = Nothing

                        SizeCol = New List(Of Double)
                        Entities = New List(Of Entity)

                        ' Only the first pass can arrive with a preselected set; later passes
                        ' always prompt because UserSelection is reset to Nothing after use.
                        If UserSelection Is Nothing OrElse UserSelection.Count = 0 Then

                            ' The prompt's filter already limits blocks to '-####' layers, so this
                            ' branch keeps every object it receives.
                            PromptSelectionResult = GetUserSelResultForDuctDraw(Editor)

                            ' A cancelled or failed selection ends the whole command, while rounds
                            ' committed earlier stay in the drawing.
                            If PromptSelectionResult.Status <> PromptStatus.OK Then
                                Return
                            End If
                            If PromptSelectionResult.Value.Count = 0 Then Continue While
                            If PromptSelectionResult.Value Is Nothing Then Continue While
                            UserSelection = PromptSelectionResult.Value

                            For Each SelectedObject As SelectedObject In UserSelection

                                Dim Entity As Entity = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)

                                ' Size numbers from every selected text are pooled; two texts that
                                ' each yield one number already give the two values the size loop
                                ' needs, so it asks for nothing more.
                                If TypeOf Entity Is DBText Then
                                    TextEntity = Entity
                                    SizeCol.AddRange(GetSizeList(TextEntity.TextString))
                                End If

                                Entities.Add(Entity)

                            Next

                        Else

                            ' A preselected set passed through no filter, so blocks whose layer
                            ' fails Layer.IsSolTypeLayer are dropped here; texts and any other
                            ' entity types still reach Entities.
                            For Each SelectedObject As SelectedObject In UserSelection

                                Dim Entity As Entity = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)

                                If TypeOf Entity Is BlockReference Then
                                    If Not Layer.IsSolTypeLayer(Entity.Layer) Then
                                        Continue For
                                    End If
                                ElseIf TypeOf Entity Is DBText Then
                                    TextEntity = Entity
                                    SizeCol.AddRange(GetSizeList(TextEntity.TextString))
                                End If

                                Entities.Add(Entity)

                            Next

                        End If

                        ' Resetting here makes the next round prompt for a new selection instead
                        ' of reusing this one.
                        UserSelection = Nothing

                        ClearImpliedSelection(Editor)

                        Dim PromptEntityOptions As New PromptEntityOptions(vbLf & "덕트규격 문자 선택")
                        PromptEntityOptions.SetRejectMessage(vbLf & "문자만 선택할 수 있습니다.")
                        PromptEntityOptions.AddAllowedClass(GetType(DBText), True)

                        ' Runs until exactly two numbers are collected: with none it asks for a
                        ' size text, with one it asks for another, and with more than two it
                        ' discards all, shows a message and starts again from zero.
                        While True

                            Select Case SizeCol.Count
                                Case 0
                                    PromptEntityOptions.Message = vbLf & "덕트규격 문자 선택"
                                Case 1
                                    PromptEntityOptions.Message = vbLf & "덕트규격 문자 추가 선택"
                                Case 2
                                    Exit While
                                Case Else
                                    SizeCol.Clear()
                                    MessageBox.Show("2개의 사이즈만 필요합니다", "덕트규격 문자 선택")
                                    Continue While
                            End Select

                            Dim PromptEntityResult As PromptEntityResult = Editor.GetEntity(PromptEntityOptions)

                            ' An Error status re-prompts; a cancel or any other non-OK status ends
                            ' the command without committing this round.
                            If PromptEntityResult.Status = PromptStatus.Error Then Continue While

                            If PromptEntityResult.Status <> PromptStatus.OK Then
                                Return
                            End If

                            TextEntity = Trans.GetObject(PromptEntityResult.ObjectId, OpenMode.ForRead)
                            Dim SizeList As List(Of Double) = GetSizeList(TextEntity.TextString)

                            ' A text holding exactly two numbers replaces whatever was collected,
                            ' so picking a full size label overrides an earlier partial pick; any
                            ' other count is appended, so one held value plus a text with three
                            ' numbers gives four, which the loop then clears, and a text with no
                            ' numbers changes nothing.
                            If SizeList.Count = 2 Then
                                SizeCol = SizeList
                            Else
                                SizeCol.AddRange(SizeList)
                            End If

                        End While

                        ' The first collected number becomes the width and the second the height,
                        ' in pick order, and these are what the polylines receive.
                        Dim Width As Double = Double.Parse(SizeCol(0))
                        Dim Height As Double = Double.Parse(SizeCol(1))

                        Dim DuctText As String

                        ' The label puts the smaller value first whatever the pick order: width
                        ' 500 and height 300 give "300x500".
                        If Width < Height Then
                            DuctText = Width.ToString + "x" + Height.ToString
                        Else
                            DuctText = Height.ToString + "x" + Width.ToString
                        End If

                        ' The layer table is opened for write and handed to Layer.CreateLayer for
                        ' '-0001', the layer every polyline in this round is moved onto.
                        Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)
                        Layer.CreateLayer(Trans, Database, LayerTable, "-0001", 1)

                        ' Text entities gathered above fall through both branches unchanged; they
                        ' served only as size sources.
                        For Each Entity As Entity In Entities

                            If TypeOf Entity Is BlockReference Then

                                Dim BlockReference As BlockReference = Entity

                                ' Entities were opened for read, so each block is upgraded before
                                ' the size label is written into its extension-dictionary entry,
                                ' which DuctInfoTextWrite later reads back and counts.
                                BlockReference.UpgradeOpen()
                                ExtDict.SetEntityEntryValue(Trans, BlockReference, DuctText)

                                DeviceSymbolCount += 1 ' 덕트기구 수

                            ElseIf TypeOf Entity Is Polyline Then

                                ' Only lightweight polylines are drawn; other entities are skipped.
                                ' The prompt filter admits only LWPolyline besides blocks and
                                ' text.
                                Dim Polyline As Polyline = Entity
                                Polyline.UpgradeOpen()

                                ' Every new duct starts on '-0001' whatever its size; the
                                ' text-writing commands later move it to the edit layer of its
                                ' size band.
                                Polyline.Layer = "-0001"
                                ' ConstantWidth and Thickness carry the duct's width and height;
                                ' _DuctLine reads them back to build labels and choose the size
                                ' band, so changing this mapping affects both text-writing
                                ' commands.
                                Polyline.ConstantWidth = Width
                                Polyline.Thickness = Height

                                DrawCount += 1 ' 그린 덕트 수

                            End If

                        Next

                        ' Committing per round keeps earlier rounds' changes even when a later
                        ' round is cancelled.
                        Trans.Commit()

                        Editor.WriteMessage(vbLf & CommandDescription & " 완료 (덕트 " & DrawCount.ToString & " 개, 덕트기구 " & DeviceSymbolCount.ToString & " 개)")

                    Finally

                        Trans?.Dispose()

                    End Try

                End While

            Catch ex As Exception

                ' Any exception leaves the loop and is reported on the command line; the inner
                ' Finally has already disposed the current round's transaction uncommitted.
                Editor.WriteMessage(vbLf & CommandDescription & ": " & ex.Message)

            End Try

        End Sub

        ''' <summary>
        ''' Keeps only the segments IsNumeric accepts, in text order; if the split yields '300',
        ''' 'x', '500' the result is 300 and 500. A Nothing split, or segments that are all
        ''' non-numeric, give an empty list, which leaves the caller's count unchanged.
        ''' </summary>
        Private Function GetSizeList(Text As String) As List(Of Double)

            Dim SizeList As New List(Of Double)

            Dim TextSegment As String() = Common.Text.SplitNumberAndString.GetArray(Text)

            If TextSegment Is Nothing Then Return SizeList

            For Each Item As String In TextSegment
                If IsNumeric(Item) Then
                    SizeList.Add(Double.Parse(Item))
                End If
            Next

            Return SizeList

        End Function

        ''' <summary>
        ''' 덕트정보 문자 입력
        ''' </summary>
        Public Sub DuctInfoTextWrite(CommandDescription As String) 'Model

            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

            Editor.WriteMessage($"{vbLf}{CommandDescription}")

            Dim PointOptions As PromptPointOptions = New PromptPointOptions($"{vbLf} 산출공종 영역 안 삽입점을 선택하세요!")
            Dim PointResult As PromptPointResult = Editor.GetPoint(PointOptions)

            If PointResult.Status <> PromptStatus.OK Then Exit Sub

            ' The picked point both chooses the work area containing it and anchors the table:
            ' counts are placed to its left and size strings start at it.
            Dim Point01 As Point3d = PointResult.Value
            Dim AreaBox As SolAreaBox = SolAreaBox.GetWorkArea(Point01)
            If AreaBox Is Nothing Then Exit Sub

            Dim Database As Database = Editor.Document.Database
            Dim Trans As Transaction = Database.TransactionManager.StartTransaction()

            Try

                ' Val reads the leading number of the stored setting; an empty setting falls back
                ' to a height of 200.
                Dim TextHeightStr As String = ExtDict.GetFileValue("WRITECOPY_TEXTHEIGHT") ' 글자 높이
                If TextHeightStr.Length = 0 Then TextHeightStr = 200.0
                Dim TextHeight As Double = Val(TextHeightStr)

                ' Exit Sub inside the Try still disposes the transaction in Finally, so nothing is
                ' committed.
                Dim EntityList As List(Of Entity) = _SolSelection.GetBlockList(Editor, Trans, AreaBox, "-####")
                If EntityList.Count = 0 Then Exit Sub

                Dim SpaceTableRecord As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
                Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)
                Layer.CreateLayer(Trans, Database, LayerTable, "!솔규격") ' 레이어 만들기

                Dim DuctDict As New Dictionary(Of String, _DuctInfoText)

                For Each Entity As Entity In EntityList ' 엔티티 -> 문자 쌍 사전에서 같은 것의 개수 센다.

                    Dim Text As String = ExtDict.GetEntityValue_Entry(Trans, Entity)
                    ' A missing entry and an empty one are both skipped, so unlabelled blocks are
                    ' not counted.
                    If Text Is Nothing Then Text = ""
                    If Text.Length = 0 Then Continue For

                    ' The key drops the layer's first character and appends the stored size, so a
                    ' block on '-0012' with entry '300x500' counts under '0012-300x500'; blocks
                    ' sharing both layer and size add to one row.
                    Dim DetailText As String = $"{Entity.Layer.Remove(0, 1)}-{Text}"

                    If DuctDict.ContainsKey(DetailText) Then
                        DuctDict(DetailText).AddCount()
                    Else
                        DuctDict.Add(DetailText, New _DuctInfoText(DetailText))
                    End If

                Next

                Dim DuctList As New List(Of _DuctInfoText)
                DuctList.AddRange(DuctDict.Values)

                ' String.CompareTo orders rows by their whole key, so the layer remainder at the
                ' front of each key decides the order before the size text does.
                DuctList.Sort(Function(a, b) a.Text.CompareTo(b.Text)) ' 정렬

                Dim TextStyleId As ObjectId = SolTextStyle.CreateStyleSolArial(Trans, Database.TextStyleTableId)
                ' The per-character width is used below to push each count far enough left of the
                ' anchor for its digits.
                Dim TextStyleWidth As Double = SolTextStyle.GetWidth(TextHeight, TextStyleId)

                Dim PointX As Double = Point01.X
                Dim PointY As Double = Point01.Y
                Dim PointZ As Double = Point01.Z

                Dim Count As Integer = 0

                For Each DuctInfoText As _DuctInfoText In DuctList

                    ' Each row steps down one text height before writing and one after, so the
                    ' first baseline sits one height below the picked point and rows are two
                    ' heights apart; with height 200 the baselines fall at Y-200, Y-600, Y-1000.
                    PointY -= TextHeight
                    ' The count is shifted left by one character more than its digit count,
                    ' leaving a one-character gap before the anchor: a count of 12 starts 3
                    ' character widths left of it.
                    Dim NumWidth As Double = TextStyleWidth * (DuctInfoText.Count.ToString.Length + 1)

                    Dim NumTextEnt As New DBText()
                    NumTextEnt.TextString = DuctInfoText.Count.ToString
                    NumTextEnt.Height = TextHeight
                    NumTextEnt.Layer = "!솔규격"
                    NumTextEnt.ColorIndex = gCAD_COLOR_BYLAYER
                    NumTextEnt.Position = New Point3d(PointX - NumWidth, PointY, PointZ)
                    SetTextStyleId(NumTextEnt, TextStyleId)
                    SpaceTableRecord.AppendEntity(NumTextEnt)
                    Trans.AddNewlyCreatedDBObject(NumTextEnt, True)

                    Dim TextEnt As New DBText()
                    TextEnt.TextString = DuctInfoText.Text
                    TextEnt.Height = TextHeight
                    TextEnt.Layer = "!솔규격"
                    TextEnt.ColorIndex = gCAD_COLOR_BYLAYER
                    TextEnt.Position = New Point3d(PointX, PointY, PointZ)
                    SetTextStyleId(TextEnt, TextStyleId)
                    SpaceTableRecord.AppendEntity(TextEnt)
                    Trans.AddNewlyCreatedDBObject(TextEnt, True)

                    Count += 1

                    PointY -= TextHeight

                Next

                ' Committing only when a row was written means a run that finds only unlabelled
                ' blocks also discards any layer or text-style changes made in this transaction.
                If Count > 0 Then Trans.Commit()

                Editor.WriteMessage($"{vbLf}{CommandDescription} 완료! ({Count.ToString} 개)")

            Catch ex As Exception

                WriteMessageError(Editor, CommandDescription, ex)

            Finally

                Trans.Dispose()

            End Try

        End Sub

        ''' <summary>
        ''' 사용자선택 없이 솔영역 전체 덕트 문자 쓰기
        ''' </summary>
        Public Sub DuctTextWriteAtSolArea(CommandDescription As String) 'Model

            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

            Editor.WriteMessage(vbLf & CommandDescription)

            ' Every work area is handled in one transaction; a Nothing result ends the command
            ' with a message, while an empty array loops zero times and reports 0.
            Dim AreaBoxAll() As SolAreaBox = SolAreaBox.GetWorkAreas
            If AreaBoxAll Is Nothing Then
                Editor.WriteMessage(vbLf & CommandDescription & " 완료 - 솔영역이 없습니다")
                Exit Sub
            End If

            Dim Database As Database = Editor.Document.Database
            Dim Trans As Transaction = Database.TransactionManager.StartTransaction()

            Try

                Dim SpaceTableRecord As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
                Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)

                Dim DeletedEntityIds As New ObjectIdCollection

                Dim DuctTextCount As Integer = 0

                ' This command and DuctTextWriteAtUserSelection read the same setting; the height
                ' is also passed to GetTextList when old labels are collected, so both uses get
                ' one value per run.
                Dim TextHeightStr As String = ExtDict.GetFileValue("BLOCKANDLINE_TEXTHEIGHT") ' 글자 높이
                If TextHeightStr.Length = 0 Then TextHeightStr = 200.0
                Dim TextHeight As Double = Val(TextHeightStr)

                For Each AreaBox As SolAreaBox In AreaBoxAll

                    Dim PolylineList As List(Of Entity) = _SolSelection.GetPolylineList(Editor, Trans, AreaBox, "-####")

                    If PolylineList.Count = 0 Then Continue For

                    Dim DuctLineList As New List(Of _DuctLine)

                    For Each Entity As Entity In PolylineList

                        ' Entries are cast directly to Polyline, relying on GetPolylineList to
                        ' return only polylines.
                        Dim DuctLine As Polyline = Entity

                        ' Closed polylines are left untouched: no layer change, no labels, and
                        ' texts lying on them are not erased.
                        If DuctLine.Closed Then Continue For

                        ' Building _DuctLine first supplies the band layer names used for both the
                        ' polyline move and the new labels.
                        Dim Info As New _DuctLine(DuctLine)
                        DuctLineList.Add(Info)

                        Layer.CreateLayer(Trans, Database, LayerTable, Info.PolylineEditLayerName)

                        DuctLine.UpgradeOpen()
                        DuctLine.Layer = Info.PolylineEditLayerName ' 레이어 변경

                    Next

                    ' An area holding only closed polylines skips the search for old texts
                    ' entirely.
                    If DuctLineList.Count = 0 Then Continue For

                    ' Old labels are erased before new ones are added, so the new texts, placed
                    ' exactly on the segments, are never among those searched and erased.
                    DeleteOldDuctText(Editor, Trans, DeletedEntityIds, DuctLineList, TextHeight, AreaBox)

                    For Each DuctLine As _DuctLine In DuctLineList

                        Layer.CreateLayer(Trans, Database, LayerTable, DuctLine.LayerName)

                        ' One text per segment, at the segment's midpoint, on the band's text
                        ' layer rather than the polyline's edit layer.
                        For Each DuctPoint As _DuctPoint In DuctLine.DuctPoints

                            Dim TextEntity As New DBText

                            TextEntity.TextString = DuctPoint.Text
                            TextEntity.Layer = DuctLine.LayerName
                            TextEntity.Height = TextHeight
                            TextEntity.ColorIndex = gCAD_COLOR_BYLAYER
                            TextEntity.Position = DuctPoint.Position

                            SpaceTableRecord.AppendEntity(TextEntity)
                            Trans.AddNewlyCreatedDBObject(TextEntity, True)

                            DuctTextCount += 1

                        Next

                    Next

                Next

                ' One commit covers every area; an exception in any area rolls all of them back,
                ' the erasures included.
                Trans.Commit()

                ' The erased ids are passed on only after a successful commit; an exception skips
                ' this call.
                [Erase].ReclaimMemory(Editor, DeletedEntityIds)

                Editor.WriteMessage(vbLf & CommandDescription & " 완료! (" & DuctTextCount.ToString & " 개)")

            Catch ex As Exception

                WriteMessageError(Editor, CommandDescription, ex)

            Finally

                Trans.Dispose()

            End Try

        End Sub

        ''' <summary>
        ''' 사용자가 선택한 덕트 폴리라인에 문자 쓰기
        ''' </summary>
        Public Sub DuctTextWriteAtUserSelection(CommandDescription As String)

            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

            Editor.WriteMessage(vbLf & CommandDescription)

            Dim Database As Database = Editor.Document.Database
            Dim Trans As Transaction = Database.TransactionManager.StartTransaction()

            Try

                ' Nothing means the prompt was cancelled or came back empty; Exit Sub inside the
                ' Try still disposes the unused transaction.
                Dim SelectionSet As SelectionSet = GetDuctPolylineUserSelection(Editor)
                If SelectionSet Is Nothing Then Exit Sub

                Dim SpaceTableRecord As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
                Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)

                Dim DuctLineList As New List(Of _DuctLine)

                For Each SelectedObject As SelectedObject In SelectionSet

                    ' The selection filter admits only lightweight polylines, so the direct cast
                    ' to Polyline holds.
                    Dim DuctLine As Polyline = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)

                    If DuctLine.Closed Then Continue For

                    Dim DuctLineInfo As New _DuctLine(DuctLine)

                    DuctLineList.Add(DuctLineInfo)

                    Layer.CreateLayer(Trans, Database, LayerTable, DuctLineInfo.PolylineEditLayerName)

                    DuctLine.UpgradeOpen()
                    DuctLine.Layer = DuctLineInfo.PolylineEditLayerName ' 레이어 변경

                Next

                If DuctLineList.Count = 0 Then Exit Sub

                Dim TextHeightStr As String = ExtDict.GetFileValue("BLOCKANDLINE_TEXTHEIGHT") ' 글자 높이
                If TextHeightStr.Length = 0 Then TextHeightStr = 200.0
                Dim TextHeight As Double = Val(TextHeightStr)

                Dim DeletedEntityIds As New ObjectIdCollection
                ' Nothing is passed as the work area here, whereas the area-wide command passes
                ' each area box.
                DeleteOldDuctText(Editor, Trans, DeletedEntityIds, DuctLineList, TextHeight, Nothing)

                Dim DuctTextCount As Integer = 0

                For Each DuctLine As _DuctLine In DuctLineList

                    Layer.CreateLayer(Trans, Database, LayerTable, DuctLine.LayerName)

                    For Each DuctPoint As _DuctPoint In DuctLine.DuctPoints

                        Dim TextEntity As New DBText

                        TextEntity.TextString = DuctPoint.Text
                        TextEntity.Layer = DuctLine.LayerName
                        TextEntity.Height = TextHeight
                        TextEntity.ColorIndex = gCAD_COLOR_BYLAYER
                        TextEntity.Position = DuctPoint.Position

                        SpaceTableRecord.AppendEntity(TextEntity)
                        Trans.AddNewlyCreatedDBObject(TextEntity, True)

                        DuctTextCount += 1

                    Next

                Next

                Trans.Commit()

                [Erase].ReclaimMemory(Editor, DeletedEntityIds)

                Editor.WriteMessage(vbLf & CommandDescription & " 완료! (" & DuctTextCount.ToString & " 개)")

            Catch ex As Exception

                WriteMessageError(Editor, CommandDescription, ex)

            Finally

                Trans.Dispose()

            End Try

        End Sub

        ''' <summary>
        ''' Collects '-####' texts through GetTextList, wraps each in a _DuctText hit box, erases
        ''' every one that a line's segments touch, and records each erased id in Erased. Erased is
        ''' a reference type, so ByVal still shares the caller's collection and the ids reach it for
        ''' use after the commit.
        ''' </summary>
        Private Sub DeleteOldDuctText(Editor As Editor,
                                      Trans As Transaction,
                                      ByVal Erased As ObjectIdCollection,
                                      DuctLineList As List(Of _DuctLine),
                                      ByVal DuctTextHeight As Double,
                                      WorkArea As SolAreaBox)

            Dim DuctTextList As New List(Of _DuctText)
            Dim TextEntityList As List(Of Entity) = _SolSelection.GetTextList(Editor, Trans, WorkArea, "-####", DuctTextHeight)

            For Each Entity As Entity In TextEntityList
                Dim DuctText As New _DuctText(Entity)
                DuctTextList.Add(DuctText)
            Next

            If DuctTextList.Count > 0 Then

                Dim DeleteCount As Integer = 0

                For Each DuctLine As _DuctLine In DuctLineList

                    ' GetDuctTextAtDuctLine removes matched texts from DuctTextList, so a text
                    ' touched by two lines is erased and recorded only once.
                    Dim ObjectIdList As List(Of _DuctText) =
                    GetDuctTextAtDuctLine(DuctTextList, DuctLine)

                    If ObjectIdList Is Nothing Then Continue For

                    For Each Info As _DuctText In ObjectIdList

                        Dim ObjectId As ObjectId = Info.ObjectId

                        ' Fetching by id with ForWrite gives a writable object for Erase whatever
                        ' mode the text was first opened in within this transaction.
                        CType(Trans.GetObject(ObjectId, OpenMode.ForWrite), DBText).Erase()
                        DeleteCount += 1
                        Erased.Add(ObjectId)

                    Next

                Next

            End If

        End Sub

        ''' <summary>
        ''' Tests each remaining text against every segment of the line; a text matches when the
        ''' segment crosses its box or either segment end lies inside it. Returns Nothing rather
        ''' than an empty list when nothing matches, which the caller checks.
        ''' </summary>
        Private Function GetDuctTextAtDuctLine(DuctTextList As List(Of _DuctText),
                                               DuctLine As _DuctLine) As List(Of _DuctText)

            Dim ReturnList As New List(Of _DuctText)

            Dim DuctLinePoints() As Point3d = DuctLine.GetPointArray
            Dim PointsEndIndex As Integer = DuctLinePoints.Length - 1

            ' Walking the indexes downward lets RemoveAt drop a matched text without shifting the
            ' texts still to be checked.
            For DuctTextIndex As Integer = DuctTextList.Count - 1 To 0 Step -1 '문자들

                Dim DuctText As _DuctText = DuctTextList(DuctTextIndex)
                Dim TextMinPoint As Point3d = DuctText.MinPoint
                Dim TextMaxPoint As Point3d = DuctText.MaxPoint

                ' A line with fewer than two points has no segments, so this loop never runs and
                ' no text matches it.
                For LineIndex As Integer = 1 To PointsEndIndex

                    Dim LineMinPoint As Point3d = DuctLinePoints(LineIndex - 1)
                    Dim LineMaxPoint As Point3d = DuctLinePoints(LineIndex)

                    If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(TextMinPoint, TextMaxPoint, LineMinPoint, LineMaxPoint) OrElse
                       RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(TextMinPoint, TextMaxPoint, LineMinPoint) OrElse
                       RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(TextMinPoint, TextMaxPoint, LineMaxPoint) Then
                        ReturnList.Add(DuctText)
                        ' After a match the segment loop stops; removing the text keeps later
                        ' lines from erasing or recording the same id a second time.
                        DuctTextList.RemoveAt(DuctTextIndex)
                        Exit For
                    End If

                Next

            Next

            If ReturnList.Count = 0 Then Return Nothing Else Return ReturnList

        End Function

        ''' <summary>
        ''' Returns Nothing for any non-OK status or an empty set, which the caller treats as
        ''' nothing to do.
        ''' </summary>
        Private Function GetDuctPolylineUserSelection(Editor As Editor) As SelectionSet

            ' Code -4 entries are the filter's logical grouping operators, and '#' in a layer
            ' pattern matches one digit, so only lightweight polylines on layers named with a dash
            ' plus four digits pass.
            Dim FilterList() As TypedValue = {
            New TypedValue(-4, "<and"),
            New TypedValue(DxfCode.LayerName, "-####"),
            New TypedValue(DxfCode.Start, "LWPolyline"),
            New TypedValue(-4, "and>")}

            Dim PromptSelectionOptions As New PromptSelectionOptions()
            PromptSelectionOptions.MessageForAdding = vbLf & "'-####'레이어 폴리선 선택: "

            Dim Filter As New SelectionFilter(FilterList)
            Dim Result As PromptSelectionResult = Editor.GetSelection(PromptSelectionOptions, Filter)

            If Result.Status <> PromptStatus.OK Then Return Nothing
            If Result.Value.Count = 0 Then Return Nothing

            Return Result.Value

        End Function

        Private Function GetUserSelResultForDuctDraw(Editor As Editor) As PromptSelectionResult

            ' The OR admits Insert objects only on '-####' layers but LWPolyline and Text on any
            ' layer; the Text name matches single-line DBText, not MText.
            Dim FilterList() As TypedValue = {
            New TypedValue(-4, "<or"),
            New TypedValue(-4, "<and"),
            New TypedValue(DxfCode.LayerName, "-####"),
            New TypedValue(DxfCode.Start, "Insert"),
            New TypedValue(-4, "and>"),
            New TypedValue(DxfCode.Start, "LWPolyline"),
            New TypedValue(DxfCode.Start, "Text"),
            New TypedValue(-4, "or>")}

            Dim PromptSelectionOptions As New PromptSelectionOptions()
            PromptSelectionOptions.MessageForAdding = vbLf & "블록(-####), 폴리선, 문자 선택: "

            Dim Filter As New SelectionFilter(FilterList)
            ' The raw result is returned so DuctDraw can tell a cancelled prompt from an empty
            ' selection.
            Return Editor.GetSelection(PromptSelectionOptions, Filter)

        End Function

        ''' <summary>
        ''' Builds a 2-by-2 box centered on the text's insertion Position, in drawing units; height
        ''' and extents are not used, so only a segment passing within 1 unit of that point on each
        ''' axis matches, as labels written at segment midpoints do while their polyline stays in
        ''' place.
        ''' </summary>
        Private Class _DuctText

            Public ObjectId As ObjectId
            Public MinPoint As Point3d
            Public MaxPoint As Point3d

            Public Sub New(Text As DBText)

                ObjectId = Text.ObjectId
                MinPoint = New Point3d(Text.Position.X - 1, Text.Position.Y - 1, Text.Position.Z)
                MaxPoint = New Point3d(Text.Position.X + 1, Text.Position.Y + 1, Text.Position.Z)

            End Sub

        End Class

        ''' <summary>
        ''' Pairs a label's insertion point with its formula text.
        ''' </summary>
        Private Class _DuctPoint

            Public Position As Point3d
            Public Text As String

            Public Sub New(Position As Point3d, Text As String)
                Me.Position = Position
                Me.Text = Text
            End Sub

        End Class

        ''' <summary>
        ''' Captures a polyline's points, size band and one formula label per segment when
        ''' constructed; nothing is recomputed if the polyline changes afterwards.
        ''' </summary>
        Private Class _DuctLine

            Private _BasePolyline As cPolyline
            Private _DuctPoints() As _DuctPoint

            Public ReadOnly Property DuctPoints() As _DuctPoint()
                Get
                    Return _DuctPoints
                End Get
            End Property

            Private _LayerName As String

            Public ReadOnly Property LayerName() As String
                Get
                    Return _LayerName
                End Get
            End Property

            Private _PolylineEditLayerName As String

            Public ReadOnly Property PolylineEditLayerName() As String
                Get
                    Return _PolylineEditLayerName
                End Get
            End Property

            Public Function GetPointArray() As Point3d()
                Return _BasePolyline.GetPointArray()
            End Function

            ''' <summary>
            ''' 덕트 라인의 정보
            ''' </summary>
            Public Sub New(Polyline As Polyline)

                _BasePolyline = New cPolyline(Polyline)

                SetLayerName(Polyline)

                Dim Points() As Point3d = _BasePolyline.GetPointArray

                Dim PointsEndIndex As Integer = Points.Length - 1

                Dim DuctPointList As New List(Of _DuctPoint)

                ' For n points there are n-1 segments; with zero or one point the list stays empty
                ' and the ReDim to -1 below yields a zero-length array, so no labels are written.
                For LineIndex As Integer = 1 To PointsEndIndex

                    Dim Start01 As Point3d = Points(LineIndex - 1)
                    Dim End01 As Point3d = Points(LineIndex)

                    Dim Point00 As Point3d = Start01.GetCenter2d(End01)
                    ' Lengths are measured in 2D, divided by Unit.Length and rounded to three
                    ' decimals, with halves rounding away from zero.
                    Dim LineLength As Double = Math.Round(Start01.GetLineLength2d(End01) / Unit.Length, 3, MidpointRounding.AwayFromZero)

                    ' The label multiplies the rectangle's perimeter by the segment length: width
                    ' 0.4 and thickness 0.3 after dividing by Unit.Length, on a segment of 2.5,
                    ' give "(0.4+0.3)*2*2.5".
                    Dim Text As String = "(" & Math.Round(Polyline.ConstantWidth / Unit.Length, 3, MidpointRounding.AwayFromZero) & "+" & Math.Round(Polyline.Thickness / Unit.Length, 3, MidpointRounding.AwayFromZero) & ")*2*" & LineLength

                    Dim DuctPoint As New _DuctPoint(Point00, Text)
                    DuctPointList.Add(DuctPoint)

                Next

                ReDim _DuctPoints(DuctPointList.Count - 1)
                DuctPointList.CopyTo(_DuctPoints)

            End Sub

            ''' <summary>
            ''' Bands use the larger of width and thickness, compared as raw values without dividing
            ''' by Unit.Length, with inclusive upper bounds of 450, 750, 1500 and 2250 and a fifth
            ''' band above; 400 by 600 gives 600, the second band, layers '-0012' and '-0002'.
            ''' </summary>
            Private Sub SetLayerName(Polyline As Polyline)

                Dim Width As Double = Polyline.ConstantWidth
                Dim Height As Double = Polyline.Thickness
                Dim DuctSize As Double = Math.Max(Width, Height)

                If DuctSize <= 450 Then
                    _LayerName = "-0011"
                    _PolylineEditLayerName = "-0001"
                ElseIf DuctSize > 450 AndAlso DuctSize <= 750 Then
                    _LayerName = "-0012"
                    _PolylineEditLayerName = "-0002"
                ElseIf DuctSize > 750 AndAlso DuctSize <= 1500 Then
                    _LayerName = "-0013"
                    _PolylineEditLayerName = "-0003"
                ElseIf DuctSize > 1500 AndAlso DuctSize <= 2250 Then
                    _LayerName = "-0014"
                    _PolylineEditLayerName = "-0004"
                Else
                    _LayerName = "-0015"
                    _PolylineEditLayerName = "-0005"
                End If

            End Sub
        End Class

        ''' <summary>
        ''' Count starts at 1 because an instance is created on a key's first occurrence; AddCount
        ''' handles each repeat.
        ''' </summary>
        Private Class _DuctInfoText

            Public Text As String
            Public Count As Integer

            Public Sub New(Text As String)
                Me.Text = Text
                Count = 1
            End Sub

            Public Sub AddCount()
                Count += 1
            End Sub

        End Class

    End Class

End Namespace
