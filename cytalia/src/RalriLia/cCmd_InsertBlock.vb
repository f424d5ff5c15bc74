' Inserts copies of picked block references along picked lines and lightweight polylines, all
' inside one transaction per command. Run places every picked block, in name order, one after
' another along each line. SetStepOnMovePoint walks the segments to find each next point, and
' IsIntersect tests a padded Box around the block against every box placed so far; on overlap the
' point is pushed further along by a fixed step. Run_AddOne instead puts one copy of the first
' picked block at one centre point per line. Both use the pickfirst selection when present,
' otherwise prompt through the layer-filtered helpers, and commit only after every line is done.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Common.AutoCad
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
    '선(폴리라인, 라인...)에 블록 삽입
    Friend Class cCmd_InsertBlock

        '--------------------------------
        '기본값
        Private Const DEF_BETWEEN As Double = 10
        '--------------------------------

        '객체 박스
        Private Class Box
            ''' <summary>
            ''' Padded axis-aligned rectangle used only for overlap tests. Position is the point the
            ''' rectangle is currently tied to, so Move can shift MinPoint and MaxPoint by the same
            ''' offset.
            ''' </summary>
            Public Position As Point3d
            Public MinPoint As Point3d
            Public MaxPoint As Point3d
            ''' <summary>
            ''' Half of the block's smaller extent side; Run uses it as this block's share of the
            ''' spacing along the line.
            ''' </summary>
            Public MinLength As Double

            ''' <summary>
            ''' Example: extents 8 wide and 4 tall give MinLength 2 and a padding of 1 on every
            ''' side, so the stored rectangle is 10 by 6 around the block's current insertion point.
            ''' </summary>
            Public Sub New(ByRef BlockReference As BlockReference)
                With BlockReference
                    Position = .Position
                    Dim ext As Extents3d = GeometryExtentsBestFit(BlockReference)
                    Dim minP As Point3d = ext.MinPoint
                    Dim maxP As Point3d = ext.MaxPoint

                    Dim w As Double = maxP.X - minP.X
                    Dim h As Double = maxP.Y - minP.Y
                    MinLength = Math.Min(w, h) / 2
                    Dim adjustSize As Double = MinLength / 2

                    MinPoint = New Point3d(minP.X - adjustSize, minP.Y - adjustSize, minP.Z)
                    MaxPoint = New Point3d(maxP.X + adjustSize, maxP.Y + adjustSize, maxP.Z)
                End With
            End Sub

            ''' <summary>
            ''' Translates the rectangle by the offset from the old Position to the new one.
            ''' Example: moving from (0,0) to (5,3) gives deltas -5 and -3, so both corners move by
            ''' +5 and +3.
            ''' </summary>
            Public Sub Move(Position As Point3d)
                Dim deltaX As Double = Me.Position.X - Position.X
                Dim deltaY As Double = Me.Position.Y - Position.Y
                Me.Position = Position

                Dim newMin As New Point3d(MinPoint.X - deltaX, MinPoint.Y - deltaY, MinPoint.Z)
                Dim newMax As New Point3d(MaxPoint.X - deltaX, MaxPoint.Y - deltaY, MaxPoint.Z)
                MinPoint = newMin
                MaxPoint = newMax
            End Sub

        End Class

        Public Sub New()
        End Sub

        '--------------------------------
        '선택한 여러 선에, 여러 블록을 삽입
        '--------------------------------
        Public Sub Run()

            ' Opens every entity through one transaction. Any Exit Sub inside Try still reaches
            ' Finally, which disposes it uncommitted, so nothing is added.
            Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim Database As Database = Editor.Document.Database
            Dim Tran As Transaction = Database.TransactionManager.StartTransaction

            Dim mCommand_Title As String = "선(폴리라인, 라인)에 블록 삽입"
            Admin.AutoCad.Editor.WriteMessage(Editor, mCommand_Title)

            Try
                '--------------------------------
                '선(폴리라인, 라인)선택
                Dim SelectionPolyline As SelectionSet
                ' Zero-length array, so the line loop does nothing if it is never filled.
                Dim IDs(0 To -1) As ObjectId
                ' A status of OK means objects were already selected before the command; only
                ' those are used and no line prompt is shown.
                Dim psr As PromptSelectionResult = Editor.SelectImplied
                If psr.Status = PromptStatus.OK Then
                    Dim TempSelectionSet As SelectionSet = psr.Value
                    If TempSelectionSet Is Nothing Then Exit Sub
                    Dim TempSelectionList As New List(Of ObjectId)
                    For Each soItem As SelectedObject In TempSelectionSet
                        Dim TempEntity As Entity = Tran.GetObject(soItem.ObjectId, OpenMode.ForRead)
                        Select Case True
                            ' Entities other than Polyline and Line in the pickfirst set are
                            ' silently dropped.
                            Case TypeOf TempEntity Is Polyline, TypeOf TempEntity Is Line
                                TempSelectionList.Add(TempEntity.ObjectId)
                        End Select
                    Next
                    If TempSelectionList.Count = 0 Then Exit Sub
                    ReDim IDs(0 To TempSelectionList.Count - 1)
                    TempSelectionList.CopyTo(IDs)
                Else
                    ' No pickfirst set, so the user is prompted; the filter there already limits
                    ' the result to lines and lightweight polylines.
                    SelectionPolyline = GetSelectionPolyline(Editor)
                    If SelectionPolyline Is Nothing Then Exit Sub
                    IDs = SelectionPolyline.GetObjectIds
                End If

                '삽입 블록 선택
                Dim SelectionBlock As SelectionSet = GetSelectionBlock(Editor)
                If SelectionBlock Is Nothing Then Exit Sub
                ' Holds the last index, not the count, and is used as the upper bound of both
                ' block loops.
                Dim BlockCount As Integer = SelectionBlock.Count - 1

                '--------------------------------
                '선택한 블록 데이터화
                Dim BoxAll As New List(Of Box)()

                Dim BlockReferenceAll As New List(Of BlockReference)
                For i As Integer = 0 To BlockCount
                    ' The originals are only read and serve as templates; only clones are added to
                    ' the drawing.
                    BlockReferenceAll.Add(Tran.GetObject(SelectionBlock(i).ObjectId, OpenMode.ForRead))
                Next
                '블록 이름으로 정렬
                If BlockReferenceAll.Count > 1 Then
                    ' Blocks are placed in name order, whatever order they were picked in.
                    BlockReferenceAll.Sort(Function(a, b) a.Name.CompareTo(b.Name))
                End If

                '--------------------------------
                '현재 도면
                Dim BTR As BlockTableRecord = Tran.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)

                ' Counts only blocks actually appended, for the completion message.
                Dim CreateCount As Integer = 0

                ' IsFirst, CurrentIndex and LengthAll start over for each line, but BoxAll is
                ' kept, so blocks on one line also avoid blocks placed on earlier lines.
                For Each ObjectID_Line As ObjectId In IDs
                    Dim TempEntity As Entity = Tran.GetObject(ObjectID_Line, OpenMode.ForRead)
                    Dim Polyline As cPolyline = Nothing
                    Select Case True
                        Case TypeOf TempEntity Is Polyline
                            Polyline = New cPolyline(CType(TempEntity, Polyline))
                        Case TypeOf TempEntity Is Line
                            Polyline = New cPolyline(CType(TempEntity, Line))
                    End Select

                    Dim VertexMaxIndex As Integer = Polyline.GetPointCount - 1

                    Dim CurrentIndex As Integer = 0
                    Dim CurrentRadian As Double
                    Dim CurrentPoint As Point3d
                    Dim IsFirst As Boolean = True

                    ' Distance to walk before the next block: the previous block's MinLength plus
                    ' the current one's.
                    Dim LengthAll As Double = 0
                    For BlockIndex As Integer = 0 To BlockCount
                        ' A fresh copy of the template that is moved and appended; the template
                        ' itself stays unchanged.
                        Dim BlockReference As BlockReference = BlockReferenceAll(BlockIndex).Clone
                        Dim NewBox As New Box(BlockReference)
                        ' Example: previous MinLength 2 and current MinLength 3 make a step of 5.
                        ' For the first block on a line, the step is just its own MinLength.
                        LengthAll += NewBox.MinLength

                        ' If the line ends before the step is reached, the rest of the blocks are
                        ' skipped for this line only.
                        If Not SetStepOnMovePoint(IsFirst, Polyline, CurrentIndex, CurrentPoint, CurrentRadian, LengthAll) Then
                            GoTo Final
                        End If

                        Do
                            '현재 포인트로 이동
                            NewBox.Move(CurrentPoint)

                            ' On overlap with any placed box, the point moves on by DEF_BETWEEN
                            ' (10 units) and the test repeats until it is clear or the line runs
                            ' out.
                            If IsIntersect(BoxAll, NewBox) = True Then
                                If SetStepOnMovePoint(IsFirst, Polyline, CurrentIndex, CurrentPoint, CurrentRadian, DEF_BETWEEN) = True Then
                                    Continue Do
                                Else
                                    GoTo Final
                                End If
                            End If
                            Exit Do
                        Loop

                        ' Recorded before insertion so later blocks, on this line and the
                        ' following ones, test against it.
                        BoxAll.Add(NewBox)

                        '블록 이동 및 생성
                        BlockReference.Position = CurrentPoint
                        BTR.AppendEntity(BlockReference)
                        Tran.AddNewlyCreatedDBObject(BlockReference, True)
                        CreateCount += 1
                        '--------------------------------
                        LengthAll = NewBox.MinLength '컬렉션에 추가될 블록의 길이
                    Next
' Target of the GoTo jumps: abandons the remaining blocks for the current line and continues with
' the next line.
Final:
                Next
                '--------------------------------
                Tran.Commit()
                ' Reached only after Commit, so the count matches the blocks really added.
                Editor.WriteMessage($"{vbLf}{mCommand_Title} 완료! ({CreateCount}개)")
            Catch ex As Exception
                ' Any exception lands here before Commit, and Finally disposes the transaction,
                ' discarding every block appended so far.
                Admin.AutoCad.Editor.WriteMessageError(Editor, mCommand_Title, ex)
            Finally
                Tran.Dispose()
            End Try
        End Sub

        '--------------------------------
        '선(폴리라인, 라인...)에 블록 삽입(한개)
        '--------------------------------
        Public Function Run_AddOne() As Boolean

            ' Returns True only after committing; cancelled selection, no usable line or an
            ' exception gives False with nothing added.
            Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim Database As Database = Editor.Document.Database
            Dim Tran As Transaction = Database.TransactionManager.StartTransaction

            Dim mCommand_Title As String = "선(폴리라인, 라인)에 블록 삽입(한개)"
            Admin.AutoCad.Editor.WriteMessage(Editor, mCommand_Title)

            Try
                '--------------------------------
                '선(폴리라인, 라인)선택
                Dim SelectionPolyline As SelectionSet
                Dim IDs(0 To -1) As ObjectId
                Dim psr As PromptSelectionResult = Editor.SelectImplied
                If psr.Status = PromptStatus.OK Then
                    Dim TempSelectionSet As SelectionSet = psr.Value
                    If TempSelectionSet Is Nothing Then Return False
                    Dim TempSelectionList As New List(Of ObjectId)
                    For Each soItem As SelectedObject In TempSelectionSet
                        Dim TempEntity As Entity = Tran.GetObject(soItem.ObjectId, OpenMode.ForRead)
                        Select Case True
                            Case TypeOf TempEntity Is Polyline, TypeOf TempEntity Is Line
                                TempSelectionList.Add(TempEntity.ObjectId)
                        End Select
                    Next
                    If TempSelectionList.Count = 0 Then Return False
                    ReDim IDs(0 To TempSelectionList.Count - 1)
                    TempSelectionList.CopyTo(IDs)
                Else
                    SelectionPolyline = GetSelectionPolyline(Editor)
                    If SelectionPolyline Is Nothing Then Return False
                    IDs = SelectionPolyline.GetObjectIds
                End If

                '삽입 블록 선택
                Dim SelectionBlock As SelectionSet = GetSelectionBlock(Editor)
                If SelectionBlock Is Nothing Then Return False

                '--------------------------------
                '선택한 블록 데이터화
                Dim Br As BlockReference = Tran.GetObject(SelectionBlock.Item(0).ObjectId, OpenMode.ForRead)

                '--------------------------------
                '현재 도면
                Dim BTR As BlockTableRecord = Tran.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)

                Dim CreateCount As Integer = 0

                For Each ObjectID_Line As ObjectId In IDs
                    Dim TempEntity As Entity = Tran.GetObject(ObjectID_Line, OpenMode.ForRead)
                    Dim CenterPoint As Point3d
                    Select Case True
                        Case TypeOf TempEntity Is Polyline
                            Dim _Polyline As New cPolyline(CType(TempEntity, Polyline))
                            ' The placement point for a polyline comes from cPolyline; for a Line
                            ' it is the midpoint of its two end points.
                            CenterPoint = _Polyline.GetCenterOnPointAtMostLength()

                        Case TypeOf TempEntity Is Line
                            Dim _Line As Line = TempEntity
                            CenterPoint = GetCenter2d(_Line.StartPoint, _Line.EndPoint)

                    End Select
                    '블록생성
                    Dim NewBr As BlockReference = Br.Clone
                    ' Every line gets exactly one copy, so the count equals the number of
                    ' processed lines.
                    NewBr.Position = CenterPoint
                    BTR.AppendEntity(NewBr)
                    Tran.AddNewlyCreatedDBObject(NewBr, True)

                    CreateCount += 1
                Next
                '--------------------------------
                Tran.Commit()
                Editor.WriteMessage($"{vbLf}{mCommand_Title} 완료! ({CreateCount}개)")
                Return True
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, mCommand_Title, ex)
                Return False
            Finally
                Tran.Dispose()
            End Try
        End Function

        '--------------------------------
        '간격별 해당할 위치
        '--------------------------------
        Private Function SetStepOnMovePoint(ByRef IsFirst As Boolean, ByRef Polyline As cPolyline, ByRef CurrentIndex As Integer, ByRef CurrentPoint As Point3d, ByRef CurrentRadian As Double, MoveLength As Double) As Boolean
            ' Moves CurrentPoint forward by MoveLength along the polyline, starting at segment
            ' CurrentIndex, and updates CurrentIndex and CurrentRadian through ByRef.
            ' CurrentRadian holds the angle on an arc, 0 on a line. Returns False when the
            ' polyline ends before the distance is covered.
            Dim Poly As Polyline = Polyline.BasePolyline
            '꼭지점 개수-1
            Dim MaxIndex As Integer = Poly.NumberOfVertices - 1

            ' Running length walked in this call, starting at 0.
            Dim temp As Double
            ' Segment types other than Line and Arc add no length and are passed over.
            For TempIndex As Integer = CurrentIndex To MaxIndex

                ' Only the segment that already holds CurrentPoint is measured from CurrentPoint;
                ' later segments, and the first call on a line, go to the Else branch and count
                ' whole segments.
                If IsFirst = False AndAlso TempIndex = CurrentIndex Then
                    Select Case Poly.GetSegmentType(TempIndex)
                        Case SegmentType.Line
                            Dim segment As LineSegment3d = Poly.GetLineSegmentAt(TempIndex)

                            ' Length still left on this segment, from the current point to its end
                            ' vertex.
                            Dim TempStepLength As Double = GetLineLength2d(CurrentPoint, segment.EndPoint)
                            temp += TempStepLength
                            Dim countLength As Double = temp - MoveLength
                            ' Strictly greater: if the distance ends exactly on a vertex, the walk
                            ' goes on, and the point is found at distance 0 on the next segment,
                            ' or False is returned if there is none.
                            If countLength > 0 Then
                                ' Example: MoveLength 5 with 3 left on this segment gives -2, so
                                ' the walk goes on. A next segment of 10 gives a total of 13 and
                                ' an excess of 8, so the point is 2 into that segment.
                                Dim TempLength As Double = TempStepLength - countLength
                                '새로운 포인트를 구한다.
                                CurrentPoint = gfGetLineOnDistancePoint(CurrentPoint, segment.EndPoint, TempLength)
                                CurrentIndex = TempIndex
                                ' Lines carry no angle, so a later arc measures from its own start
                                ' point again.
                                CurrentRadian = 0
                                Return True
                            End If

                        Case SegmentType.Arc
                            Dim arcs As CircularArc3d = Poly.GetArcSegmentAt(TempIndex)
                            ' The remaining sweep is the arc's end angle minus the sweep already
                            ' used from the start point to CurrentPoint.
                            Dim StartRadian As Double = GetRadianFromDegree(GetAngleCAD(arcs.Center, arcs.StartPoint))
                            ' A clockwise arc, with negative bulge, has its angle difference
                            ' flipped. The difference is then wrapped into 0 to 2π, so the result
                            ' is the sweep already used, whatever side of zero the angles fall on.
                            Dim usedRadian As Double = CurrentRadian - StartRadian
                            If Poly.GetBulgeAt(TempIndex) < 0 Then usedRadian *= -1
                            usedRadian = usedRadian Mod (2 * Math.PI)
                            If usedRadian < 0 Then usedRadian += 2 * Math.PI
                            ' Example: arc starting at 30°, current point at 75°, sweep 90°
                            ' counterclockwise: used 45°, so 45° of the sweep is left.
                            Dim radian As Double = arcs.EndAngle - usedRadian

                            Dim TempStepLength As Double = GetArcLengthByRadian(arcs.Radius, radian)
                            temp += TempStepLength
                            Dim countLength As Double = temp - MoveLength
                            If countLength > 0 Then
                                Dim TempLength As Double = TempStepLength - countLength

                                ' Converts the distance into an angle by the same fraction.
                                ' Example: 90° left on radius 10 is a length of about 15.7; a step
                                ' of 5 gives 90° × 5/15.7, about 0.5 rad.
                                Dim tempRadian As Double = radian * (TempLength / TempStepLength)
                                If Poly.GetBulgeAt(TempIndex) < 0 Then
                                    tempRadian *= -1
                                End If
                                ' The new angle is measured from CurrentRadian, which is still the
                                ' current point's angle, and the new point is computed in the
                                ' arc's plane at the centre's Z.
                                tempRadian += CurrentRadian
                                Dim newRadian As Double = tempRadian
                                CurrentPoint = New Point3d(arcs.Center.X + Math.Cos(newRadian) * arcs.Radius, arcs.Center.Y + Math.Sin(newRadian) * arcs.Radius, arcs.Center.Z)
                                CurrentIndex = TempIndex
                                CurrentRadian = newRadian
                                Return True
                            End If
                    End Select
                Else
                    ' After this, later calls treat the segment at CurrentIndex as partly used.
                    IsFirst = False
                    Select Case Poly.GetSegmentType(TempIndex)
                        Case SegmentType.Line
                            Dim segment As LineSegment3d = Poly.GetLineSegmentAt(TempIndex)

                            ' Whole segment length, because the walk enters this segment at its
                            ' start vertex.
                            Dim TempStepLength As Double = segment.Length
                            temp += TempStepLength
                            Dim countLength As Double = temp - MoveLength
                            If countLength > 0 Then
                                Dim TempLength As Double = TempStepLength - countLength
                                '새로운 포인트를 구한다.
                                CurrentPoint = gfGetLineOnDistancePoint(segment.StartPoint, segment.EndPoint, TempLength)
                                CurrentIndex = TempIndex
                                CurrentRadian = 0
                                Return True
                            End If

                        Case SegmentType.Arc
                            Dim arcs As CircularArc3d = Poly.GetArcSegmentAt(TempIndex)
                            ' EndAngle is used as the full sweep of the segment.
                            Dim radian As Double = arcs.EndAngle

                            Dim TempStepLength As Double = GetArcLengthByRadian(arcs.Radius, radian)
                            temp += TempStepLength
                            Dim countLength As Double = temp - MoveLength
                            If countLength > 0 Then
                                Dim TempLength As Double = TempStepLength - countLength
                                Dim tempRadian As Double = radian * (TempLength / TempStepLength)
                                Dim bulge As Double = Poly.GetBulgeAt(TempIndex)

                                ' On a fresh arc, the angle is counted from the start point's
                                ' angle, turning clockwise when the bulge is negative.
                                Dim StartRadian As Double = GetRadianFromDegree(GetAngleCAD(arcs.Center, arcs.StartPoint))
                                If bulge < 0 Then
                                    tempRadian *= -1
                                End If
                                tempRadian += StartRadian
                                Dim newRadian As Double = tempRadian
                                CurrentPoint = New Point3d(arcs.Center.X + Math.Cos(newRadian) * arcs.Radius, arcs.Center.Y + Math.Sin(newRadian) * arcs.Radius, arcs.Center.Z)
                                CurrentIndex = TempIndex
                                CurrentRadian = newRadian
                                Return True
                            End If
                    End Select
                End If
            Next

            ' The distance runs past the last vertex; the caller treats this as the end of the
            ' line.
            Return False
        End Function

        '--------------------------------
        '박스가 겹치는지 확인
        '--------------------------------
        Private Function IsIntersect(ByRef BoxAll As List(Of Box), CheckBox As Box) As Boolean
            ' True as soon as any stored box is reported as overlapping; an empty list gives
            ' False.
            For Each ab As Box In BoxAll
                If gfIsIntersectBoxBox(ab.MinPoint, ab.MaxPoint, CheckBox.MinPoint, CheckBox.MaxPoint) Then
                    Return True
                End If
            Next
            Return False
        End Function

        '라인선택
        Private Function GetSelectionPolyline(ByRef Editor As Editor) As SelectionSet
            ' Standard DXF filter codes: -4 groups the conditions, 8 matches the layer name
            ' pattern and 0 the entity type. LWPolyline is the DXF name of the Polyline class.
            Dim selectionFilterArray As TypedValue() = New TypedValue() {New TypedValue(-4, "<and"),
                                                                         New TypedValue(8, "-####"),
                                                                         New TypedValue(-4, "<or"),
                                                                         New TypedValue(0, "Line"),
                                                                         New TypedValue(0, "LWPolyline"),
                                                                         New TypedValue(-4, "or>"),
                                                                         New TypedValue(-4, "and>")}
            Dim selectionFilter As SelectionFilter = New SelectionFilter(selectionFilterArray)
            Dim promptEntOpts As PromptSelectionOptions = New PromptSelectionOptions()
            promptEntOpts.MessageForAdding = vbLf & "'-####'레이어 라인, 폴리라인 선택: "

            Dim promptResult As PromptSelectionResult = Editor.GetSelection(promptEntOpts, selectionFilter)

            ' Cancel, an error, or an empty selection all give Nothing, which the callers treat as
            ' stopping the command.
            If promptResult.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf promptResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return promptResult.Value
            End If
        End Function

        '백지도 블럭선택
        Private Function GetSelectionBlock(ByRef Editor As Editor) As SelectionSet
            ' Same layer pattern as the line prompt, but only block references (DXF type Insert)
            ' can be picked.
            Dim selectionFilterArray As TypedValue() = New TypedValue() {New TypedValue(-4, "<and"), New TypedValue(8, "-####"), New TypedValue(0, "Insert"), New TypedValue(-4, "and>")}
            Dim selectionFilter As SelectionFilter = New SelectionFilter(selectionFilterArray)
            Dim promptEntOpts As PromptSelectionOptions = New PromptSelectionOptions()
            promptEntOpts.MessageForAdding = vbLf & "'-####'레이어 블록 선택: "

            Dim promptResult As PromptSelectionResult = Editor.GetSelection(promptEntOpts, selectionFilter)

            If promptResult.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf promptResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return promptResult.Value
            End If
        End Function

        '현재도면의 모든 블록(한개이상)
        Private Function GetSelectionBlockAll(ByRef Editor As Editor) As SelectionSet
            ' Takes every block reference in the drawing, on any layer, without prompting; no
            ' result also gives Nothing.
            Dim selectionFilterArray As TypedValue() = New TypedValue() {New TypedValue(-4, "<and"), New TypedValue(0, "Insert"), New TypedValue(-4, "and>")}
            Dim selectionFilter As SelectionFilter = New SelectionFilter(selectionFilterArray)
            Dim promptResult As PromptSelectionResult = Editor.SelectAll(selectionFilter)

            If promptResult.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf promptResult.Value.Count = 0 Then
                Return Nothing
            Else
                Return promptResult.Value
            End If
        End Function

    End Class
End Namespace
