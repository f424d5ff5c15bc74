' Edits and draws line work in the active AutoCAD drawing. It merges two selected lines into one,
' draws short connector lines from marked blocks to nearby blocks or circle and arc centers, and
' moves blocks onto the layer of the block box they sit in. It also chains picked insertion or
' center points with lines, and extends and merges pipe lines toward blocks, arcs and circles.
' Each public command prompts through a private selection helper with a layer and type filter,
' then passes the object ids to an _AtLockDocument routine that locks the document, works inside
' one transaction and commits only at the end. The nested classes hold per-run geometry: _Line
' tracks a line's ordered ends and which ends are locked, _Target describes an arc or circle, and
' the comparers fix the processing order. ConcatBlockAndLines_AtLockDocument must load
' _ConcatLimitDistance before ConcatCenterPoint_ArcAndCircle reads it.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Common.AutoCad.Geometry
Imports AcadApplication = Autodesk.AutoCAD.ApplicationServices.Core.Application

Namespace RalriLia
''' <summary>
''' Carries only one piece of state between calls, _ConcatLimitDistance; every command fetches the
''' active document's editor again and builds its own transaction.
''' </summary>
Friend Class cCmd_ConcatLine
    ''' <summary>
    ''' Minimum spacing IsAblePoint enforces when collecting picked points: a new point within 30
    ''' units (inclusive) of one already kept is ignored, so picking the same block twice, or two
    ''' blocks 20 units apart, yields a single point.
    ''' </summary>
    Private Const _PointDistance As Double = 30.0

#Region "Line And Polyline (헤드 캡 선, 관부속 번호 바꾸기, 설비배관그리기)"


    ''' <summary>
    ''' Turns two selected lines or open polylines on one layer into a single entity spanning their
    ''' two farthest-apart endpoints; one entity is reshaped and the other erased. Every early Exit
    ''' Sub leaves the Using block without Commit, so disposing the transaction discards the whole
    ''' run, and exceptions are reported through WriteMessageError instead of propagating.
    ''' </summary>
    Public Sub ConcatLineToLineNoCondition()
        Dim Editor As Editor = AcadApplication.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName As String = "두 선을 한 선으로 만들기"

        'COMMAND 입력
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

        'Transaction의 생성
        Using Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
            Try

                'SELECT
                Dim SelectionSet As SelectionSet = GetUserSelection_LineAndPolyline(Editor)
                ' The helper returns Nothing for a cancelled or empty prompt. Exactly two entities
                ' are required because the endpoint pairing below compares just two lines.
                If (SelectionSet Is Nothing) Then
                    Exit Sub
                ElseIf (SelectionSet.Count <> 2) Then
                    Editor.WriteMessage(vbLf & CommandName & " - 두 선만 선택할 수 있습니다")
                    Exit Sub
                End If

                '라인 정보로 변환
                Dim SourceLine(1) As _Line, ArrayCount As Integer = -1
                ' A closed polyline ends the command with a message.
                For Each Item As SelectedObject In SelectionSet
                    Dim Line As Entity = Trans.GetObject(Item.ObjectId, OpenMode.ForRead)
                    ' ArrayCount starts at -1 so the first increment targets slot 0; the count
                    ' check above keeps it at most 1, matching the two-slot array.
                    ArrayCount += 1
                    Select Case True
                        ' The selection filter admits only Line and LWPolyline, so these two cases
                        ' are the ones reached. A polyline keeps its whole vertex list, and only
                        ' its first and last vertices are moved later.
                        Case TypeOf (Line) Is Line
                            SourceLine(ArrayCount) = New _Line(CType(Line, Line))
                        Case TypeOf (Line) Is Polyline
                            Dim ModifyLine As Polyline = Line
                            If Not ModifyLine.Closed Then
                                SourceLine(ArrayCount) = New _Line(ModifyLine)
                            Else
                                Editor.WriteMessage(vbLf & CommandName & " - 닫힌 폴리선은 연결할 수 없습니다")
                                Exit Sub
                            End If
                    End Select
                Next

                '두개의 선이 같은 레이어에 존재하는지 검사
                If SourceLine(0).LayerName <> SourceLine(1).LayerName Then
                    Editor.WriteMessage(vbLf & CommandName & " - 두 선의 레이어가 다릅니다")
                    Exit Sub
                End If

                '수정할 라인 파악(폴리라인이 앞에 오도록 한다)
                If (SourceLine(0).IsPolyline = False) AndAlso (SourceLine(1).IsPolyline = True) Then
                    ' When exactly one of the two is a polyline it is moved into slot 0, so the
                    ' polyline survives with its layer, properties and interior vertices, and the
                    ' plain line is the one erased; with two lines or two polylines the entity
                    ' already in slot 0 is kept.
                    Dim Line As _Line = SourceLine(0)
                    SourceLine(0) = SourceLine(1)
                    SourceLine(1) = Line
                End If

                '거리 구하기
                Dim DistanceArray(3) As Double
                ' Index layout of the four endpoint distances: 0 = first Min to second Min, 1 =
                ' first Min to second Max, 2 = first Max to second Min, 3 = first Max to second
                ' Max. ModifyPolyline and ModifyLine decode the chosen index with this same
                ' layout.
                DistanceArray(0) = GetLineLength2d(SourceLine(0).MinPoint, SourceLine(1).MinPoint)
                DistanceArray(1) = GetLineLength2d(SourceLine(0).MinPoint, SourceLine(1).MaxPoint)
                DistanceArray(2) = GetLineLength2d(SourceLine(0).MaxPoint, SourceLine(1).MinPoint)
                DistanceArray(3) = GetLineLength2d(SourceLine(0).MaxPoint, SourceLine(1).MaxPoint)

                ' Picks the pair of outer endpoints, since the largest of the four distances joins
                ' the two ends that are not adjacent. For distances 12, 20, 2 and 10 the index is
                ' 1, so the result runs from the first entity's MinPoint to the second's MaxPoint
                ' and the 2-unit gap between the inner ends disappears. The strict comparison
                ' keeps the lower index on a tie.
                Dim MaxDistance As Double = DistanceArray(0), MaxDistanceIndex As Integer = 0
                For ArrayIndex As Integer = 1 To 3
                    If (MaxDistance < DistanceArray(ArrayIndex)) Then
                        MaxDistance = DistanceArray(ArrayIndex)
                        MaxDistanceIndex = ArrayIndex
                    End If
                Next

                '폴리선, 라인 변환
                Dim EraseList As New ObjectIdCollection
                ' Only the second entity is erased; the first is reopened for write and reshaped
                ' in place, so its ObjectId, layer and other properties carry over to the merged
                ' result.
                EraseList.Add(SourceLine(1).ObjectId)
                If (SourceLine(0).IsPolyline = True) Then
                    ' Trans.GetObject returns a DBObject that VB converts to the parameter type on
                    ' the call; slot 0 holds a polyline exactly when IsPolyline is set, so each
                    ' branch receives the matching type.
                    Me.ModifyPolyline(Trans.GetObject(SourceLine(0).ObjectId, OpenMode.ForWrite), SourceLine, MaxDistanceIndex)
                Else
                    Me.ModifyLine(Trans.GetObject(SourceLine(0).ObjectId, OpenMode.ForWrite), SourceLine, MaxDistanceIndex)
                End If

                '불필요한 객체 삭제
                Common.AutoCad.Erase.ObjectIds(Editor, Trans, EraseList)
                Common.AutoCad.Erase.ReclaimMemory(Editor, EraseList)

                'Transaction의 종료
                Trans.Commit()

                'COMMAND 종료
                Admin.AutoCad.Editor.WriteMessageComplete(Editor, CommandName)

            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)
            End Try

        End Using 'Transaction 종료

    End Sub

    ''' <summary>
    ''' Moves the polyline's first vertex to StartPoint and its last vertex to EndPoint, using the
    ''' pair MaxDistanceIndex selects. Only X and Y are used because lightweight polyline vertices
    ''' are 2D.
    ''' </summary>
    Private Sub ModifyPolyline(ByVal ModifyLine As Polyline, ByVal Line() As _Line, ByVal MaxDistanceIndex As Integer)
        Dim StartPoint As Point3d, EndPoint As Point3d

        Select Case MaxDistanceIndex
            Case 0
                StartPoint = Line(0).MinPoint
                EndPoint = Line(1).MinPoint
            Case 1
                StartPoint = Line(0).MinPoint
                EndPoint = Line(1).MaxPoint
            Case 2
                StartPoint = Line(0).MaxPoint
                EndPoint = Line(1).MinPoint
            Case 3
                StartPoint = Line(0).MaxPoint
                EndPoint = Line(1).MaxPoint
        End Select

        ModifyLine.SetPointAt(0, New Point2d(StartPoint.X, StartPoint.Y))
        ' NumberOfVertices - 1 addresses the last vertex whatever the vertex count, so a polyline
        ' with bends keeps every interior vertex and only its outer ends change.
        ModifyLine.SetPointAt(ModifyLine.NumberOfVertices - 1, New Point2d(EndPoint.X, EndPoint.Y))

    End Sub

    ''' <summary>
    ''' Same index decoding as ModifyPolyline, applied to a plain line. The start becomes an outer
    ''' end of the first entity and the end an outer end of the second, so the line's direction
    ''' afterwards follows that order rather than its original direction.
    ''' </summary>
    Private Sub ModifyLine(ByVal ModifyLine As Line, ByVal Line() As _Line, ByVal MaxDistanceIndex As Integer)
        Select Case MaxDistanceIndex
            Case 0
                ModifyLine.StartPoint = Line(0).MinPoint
                ModifyLine.EndPoint = Line(1).MinPoint
            Case 1
                ModifyLine.StartPoint = Line(0).MinPoint
                ModifyLine.EndPoint = Line(1).MaxPoint
            Case 2
                ModifyLine.StartPoint = Line(0).MaxPoint
                ModifyLine.EndPoint = Line(1).MinPoint
            Case 3
                ModifyLine.StartPoint = Line(0).MaxPoint
                ModifyLine.EndPoint = Line(1).MaxPoint
        End Select

    End Sub

#End Region

#Region "Hat Cap Line (헤드캡 선 그리기)"


    ''' <summary>
    ''' Prompts for head cap blocks, circles, arcs and existing connector lines, copies the ids into
    ''' a list and runs the shared drawing routine with IsDescription False, because the banner was
    ''' already printed here.
    ''' </summary>
    Public Sub DrawHeadCapLine()    '개별로 사용하지 않은 함수이다. 로직 확인용 함수
        Dim Editor As Editor = AcadApplication.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName As String = "헤드 캡 선 그리기"

        'COMMAND 입력
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

        'SELECT
        Dim SelectionSet As SelectionSet = GetSelection_BlockLineAtHeadCap(Editor)
        If (SelectionSet Is Nothing) Then
            Exit Sub
        Else
            Dim ObjectIdList As New List(Of ObjectId)
            For Each SelectedItem As SelectedObject In SelectionSet
                ObjectIdList.Add(SelectedItem.ObjectId)
            Next

            DrawHeadCapLine_AtLockDocument(ObjectIdList, False)
        End If

    End Sub

    ''' <summary>
    ''' Draws connector lines on layer -0001 from every block on layer -9999 to each block, circle
    ''' or arc center within the configured distance that shares its X or Y value. A connector is
    ''' skipped when its endpoint key matches a selected line or one already queued. IsDescription
    ''' only decides whether the banner is printed, and the document lock is what permits database
    ''' writes when the call does not come from a command context.
    ''' </summary>
    Public Sub DrawHeadCapLine_AtLockDocument(ByVal ObjectIdList As List(Of ObjectId), ByVal IsDescription As Boolean)
        Dim Editor As Editor = AcadApplication.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName As String = "헤드 캡 선 그리기"

        'COMMAND 입력
        If (IsDescription) Then
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)
        End If

        Dim Database As Database = Editor.Document.Database

        'LOCK DOWN
        Using Editor.Document.LockDocument
            'Transaction의 생성
            Using Trans As Transaction = Database.TransactionManager.StartTransaction
                Try
                    'Dictionary 생성
                    Dim Dic As New Dictionary(Of String, Boolean)

                    Dim IncludePoints As New List(Of Point3d)
                    Dim ExcludePoints As New List(Of Point3d)

                    For Each ObjectIdOne As ObjectId In ObjectIdList
                        Dim Obj As Entity = Trans.GetObject(ObjectIdOne, OpenMode.ForWrite)
                        Select Case True
                            ' Blocks on layer -9999 are connector sources. Blocks on any other
                            ' layer and every circle and arc center are targets, so a circle or
                            ' arc never starts a connector.
                            Case TypeOf (Obj) Is BlockReference
                                Dim Block As BlockReference = Obj
                                If (Block.Layer = "-9999") Then
                                    IncludePoints.Add(Block.Position)
                                Else
                                    ExcludePoints.Add(Block.Position)
                                End If
                            Case TypeOf (Obj) Is Circle
                                Dim Circle As Circle = Obj
                                ExcludePoints.Add(Circle.Center)
                            Case TypeOf (Obj) Is Arc
                                Dim Arc As Arc = Obj
                                ExcludePoints.Add(Arc.Center)
                            Case TypeOf (Obj) Is Line
                                Dim ModifyLine As Line = Obj
                                ' Selected lines are only registered in Dic under the same key
                                ' format the new connectors use, never used as endpoints, so
                                ' rerunning the command over the same area does not draw a
                                ' connector twice.
                                Dim NewLine As New _RightLine(ModifyLine.StartPoint, ModifyLine.EndPoint)
                                If Not (Dic.ContainsKey(NewLine.Key)) Then
                                    Dic.Add(NewLine.Key, True)
                                End If
                        End Select
                    Next

                    ' Without at least one source and one target no connector can exist, so the
                    ' run ends with a zero count. Leaving through Exit Sub disposes the
                    ' uncommitted transaction and the drawing stays untouched.
                    If (IncludePoints.Count = 0) OrElse (ExcludePoints.Count = 0) Then
                        Editor.WriteMessage(vbLf & CommandName & " 완료! (0 개)")
                        Exit Sub
                    End If

                    Dim AddLineList As New List(Of _RightLine)

                    'Check Include Point & ExcludePoints
                    Dim IncludePointList(IncludePoints.Count - 1) As Point3d
                    Dim ExcludePointList(ExcludePoints.Count - 1) As Point3d

                    IncludePoints.CopyTo(IncludePointList)
                    ExcludePoints.CopyTo(ExcludePointList)

                    ' Read from the VB registry settings with 1000 as the fallback. CDbl throws on
                    ' a non-numeric stored value, and the Catch reports that as a command error.
                    Dim LineDistance As Double = CDbl(GetSetting(AppName:="SOLNETAPI", Section:="Config", Key:="HeadCapConcat_Offset", Default:=1000.0))

                    For Each IncludePoint In IncludePointList
                        For Each ExcludePoint In ExcludePointList
                            ' A pair qualifies only when both tests pass: within LineDistance, and
                            ' EqualValue on X or on Y. With the default 1000, a target 800 units
                            ' straight above a source qualifies, one 700 across and 700 up fails
                            ' the axis test, and one 1200 straight to the right fails the distance
                            ' test.
                            If GetLineLength2d(IncludePoint, ExcludePoint) <= LineDistance Then '선 거리는 정할 수 있는 항목(기본 1000)
                                If (EqualValue(IncludePoint.X, ExcludePoint.X)) Or (EqualValue(IncludePoint.Y, ExcludePoint.Y)) Then
                                    Dim NewLine As New _RightLine(IncludePoint, ExcludePoint)
                                    ' The same segment found again, for example from a second
                                    ' block at the same spot or from a selected line, is skipped
                                    ' by its key, so each connector is drawn at most once per run.
                                    If Not (Dic.ContainsKey(NewLine.Key)) Then
                                        Dic.Add(NewLine.Key, True)
                                        AddLineList.Add(NewLine)
                                    End If
                                End If
                            End If

                        Next
                    Next

                    If AddLineList.Count < 1 Then
                        Editor.WriteMessage(vbLf & CommandName & " 완료! (0 개)")
                        Exit Sub
                    End If

                    '생성시킬 선정보를 선을 만든다 ---------------------------------------------------------
                    Dim BlockTableRecod As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
                    Dim LayoutTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)
                    Call Admin.AutoCad.Layer.CreateLayer(Trans, Database, LayoutTable, "-0001", 1)

                    Dim AddLineCount As Integer
                    For Each LineInfo In AddLineList
                        ' Endpoints come from the _RightLine ordering, so each new line starts at
                        ' whichever point gfIsRightLine placed first.
                        Dim AddLine As New Line(LineInfo.MinPoint, LineInfo.MaxPoint)
                        AddLine.Layer = "-0001"
                        BlockTableRecod.AppendEntity(AddLine)
                        Trans.AddNewlyCreatedDBObject(AddLine, True)
                        AddLineCount += 1
                    Next

                    '작업종료
                    Trans.Commit()

                    'COMMAND 종료
                    Editor.WriteMessage(vbLf & CommandName & " 완료! (" & AddLineCount.ToString & " 개)")

                Catch ex As Exception
                    Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)
                End Try

            End Using 'Transaction 종료
        End Using '도면 LOCK

    End Sub

#End Region

#Region "Relay Format Change (관부속 번호 바꾸기)"

    ''' <summary>
    ''' Prompts for blocks on digit-pattern layers and on -Sol-E1 and forwards their ids with
    ''' IsDescription False, since the banner is already printed here.
    ''' </summary>
    Public Sub ChangePipeAttachLayerInBlock()    '개별로 사용하지 않은 함수이다. 로직 확인용 함수
        Dim Editor As Editor = AcadApplication.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName As String = "블록 안의 관부속 번호 바꾸기"

        'COMMAND 입력
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

        'SELECT
        Dim SelectionSet As SelectionSet = GetUserSelection_BlockE1Block(Editor)
        If (SelectionSet Is Nothing) Then
            Exit Sub
        Else
            Dim ObjectIdList As New List(Of ObjectId)
            For Each SelectedItem As SelectedObject In SelectionSet
                ObjectIdList.Add(SelectedItem.ObjectId)
            Next

            ChangePipeAttachLayerInBlock_AtLockDocument(ObjectIdList, False)
        End If

    End Sub

    ''' <summary>
    ''' Gives each -Sol-E1 block the layer of another selected block whose box, per
    ''' cBlock.IsContainBox, contains the -Sol-E1 block's position. Every containing pair is applied
    ''' in turn, so a -Sol-E1 block inside two boxes is counted twice and ends with the layer of the
    ''' box met later in the id list. A block outside every box keeps its layer.
    ''' </summary>
    Public Sub ChangePipeAttachLayerInBlock_AtLockDocument(ByVal ObjectIdList As List(Of ObjectId), ByVal IsDescription As Boolean)
        Dim Editor As Editor = AcadApplication.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName As String = "블록 안의 관부속 번호 바꾸기"

        'COMMAND 입력
        If (IsDescription) Then
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)
        End If

        Dim Database As Database = Editor.Document.Database

        'LOCK DOWN
        Using Editor.Document.LockDocument
            'Transaction의 생성
            Using Trans As Transaction = Database.TransactionManager.StartTransaction
                Try

                    Dim List_NumBlock As New List(Of cBlock)
                    Dim List_E1BlockList As New List(Of cBlock)

                    For Each ObjectIdOne As ObjectId In ObjectIdList
                        Dim Obj As Entity = Trans.GetObject(ObjectIdOne, OpenMode.ForWrite)
                        ' Non-block ids are ignored. Any block whose layer is not exactly -Sol-E1
                        ' becomes a box to test against.
                        If (TypeOf (Obj) Is BlockReference) Then
                            Dim Block As BlockReference = Obj
                            If (Block.Layer = "-Sol-E1") Then
                                List_E1BlockList.Add(New cBlock(Block))
                            Else
                                List_NumBlock.Add(New cBlock(Block))
                            End If

                        End If
                    Next

                    '하나라도 누락되면 그냥 끝
                    If (List_E1BlockList.Count = 0) OrElse (List_NumBlock.Count = 0) Then
                        Editor.WriteMessage(vbLf & "변경할 블록이 없습니다")
                        Exit Sub
                    End If

                    Dim NumBlockArray(List_NumBlock.Count - 1) As cBlock, E1BlockArray(List_E1BlockList.Count - 1) As cBlock
                    List_E1BlockList.CopyTo(E1BlockArray)
                    List_NumBlock.CopyTo(NumBlockArray)

                    Dim OverlapCount As Integer = 0
                    For Each NumBlock In NumBlockArray
                        For Each E1Block In E1BlockArray
                            If NumBlock.IsContainBox(E1Block.Position) Then
                                E1Block.BaseBlock.UpgradeOpen()
                                E1Block.BaseBlock.Layer = NumBlock.BaseBlock.Layer
                                ' OverlapCount counts matching pairs, not distinct blocks changed,
                                ' and it is the number the completion message shows.
                                OverlapCount += 1
                            End If
                        Next

                    Next
                    Trans.Commit()

                    'COMMAND 종료
                    Editor.WriteMessage(vbLf & CommandName & " 완료! (" & OverlapCount.ToString & " 개)")

                Catch ex As Exception
                    Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)
                End Try
            End Using
        End Using

    End Sub

#End Region

#Region "Make Line At Block(설비 기초선 만들기 - 그린거 같음)"

    ' Block(Inerset) 선택 후 설비 기초선 그리기{cLine}
    Public Sub MakeLineAtBlock()
        ' Repeats until the user cancels. Each round collects at least two -Sol-E1 block
        ' positions, sorts them, links each point to its nearest unused neighbour and draws those
        ' links on the current layer. DrawnLineCount is declared before the NewRun label and is
        ' not reset after a successful round, so each round's message reports the total since the
        ' command started.
        Dim Editor As Editor = AcadApplication.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName As String = "설비 배관 그리기"
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

        Dim DrawnLineCount As Integer
        Dim Database As Database = Editor.Document.Database

        Dim PointComparer As New _PointLeftTop_Sorter

NewRun:
        ' Each round gets its own transaction and commits it before jumping back, so rounds
        ' already drawn stay when a later prompt is cancelled. Cancelling mid-round exits through
        ' the Using and drops only that round's picks.
        Using Trans As Transaction = Database.TransactionManager.StartTransaction
            Try
                Dim Point_List As New List(Of _Point)

                Dim Select_BlockArcCircle As SelectionSet
                ' SingleOnly ends each prompt after one selection pass, so the loop prompts again
                ' until at least two points more than 30 units apart are held. A window pick can
                ' bring in more than two at once.
                Do
                    Select_BlockArcCircle = GetUserSelection_BlockNameSolE1(Editor)
                    If (Select_BlockArcCircle Is Nothing) Then Exit Sub

                    For Each SelectionSetOne As SelectedObject In Select_BlockArcCircle

                        Dim Entity_E1 As Entity = Trans.GetObject(SelectionSetOne.ObjectId, OpenMode.ForRead)

                        Select Case True
                            Case TypeOf (Entity_E1) Is BlockReference
                                Dim BLock As BlockReference = Entity_E1
                                Dim Position As Point3d = BLock.Position
                                If (IsAblePoint(Point_List, Position)) Then
                                    Point_List.Add(New _Point(Position))
                                End If
                        End Select

                    Next

                Loop While Point_List.Count < 2

                ' Sorting fixes the linking order: smaller rounded X first and, for equal X,
                ' larger Y first.
                Point_List.Sort(PointComparer)

                Dim SimpleLineList As New List(Of _SimpleLine)

                ' Each point links to the closest point not yet marked Used and is then marked
                ' itself, so a point starts at most one link. For A(0,0), B(100,0) and C(150,0), A
                ' links to B. B then links to C because A is used, and C finds no unused partner
                ' (-1), so three points give two lines.
                For Each PointOne In Point_List

                    Dim NearIndex As Integer = GetPointIndexMinDictance(Point_List, PointOne.Position)

                    If (NearIndex <> -1) Then
                        PointOne.Used = True

                        SimpleLineList.Add(New _SimpleLine(PointOne.Position, Point_List(NearIndex).Position))
                    End If

                Next

                '블록 생성
                Dim TableRecord As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
                ' New lines take the layer that is current when the round draws, not the layer of
                ' the picked blocks.
                Dim CurrentLayerName As String = Common.AutoCad.LayerTool.GetCurrentLayer()

                For Each LineOne In SimpleLineList
                    Dim NewLine As New Line(LineOne.Point(0), LineOne.Point(1))
                    NewLine.Layer = CurrentLayerName

                    TableRecord.AppendEntity(NewLine)
                    Trans.AddNewlyCreatedDBObject(NewLine, True)

                    DrawnLineCount += 1
                Next

                Trans.Commit()
            Catch ex As Exception
                ' On failure the count is zeroed so the Finally block prints no completion
                ' message, and Exit Sub ends the command instead of reaching the jump back to
                ' NewRun.
                DrawnLineCount = 0
                Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)

                Exit Sub
            Finally
                If (DrawnLineCount > 0) Then
                    Editor.WriteMessage(vbLf & CommandName & " 완료! (" & DrawnLineCount.ToString & " 개)")
                End If
            End Try
        End Using

        ' The Using has already disposed this round's transaction, so the next round starts with a
        ' fresh transaction and an empty point list.
        GoTo NewRun

    End Sub


    ' Arc, Circle, Insert 선택시 설비 기초선 그리기 -Arc, Circle, Insert의 중심점순으로 그려준다.
    Public Sub MakeLineAtBlockArcCircle()
        ' Works in rounds exactly like MakeLineAtBlock. The difference is the source of points:
        ' any block reference gives its insertion point, arcs and circles give their centers, and
        ' the single-pick filter restricts neither layer nor block name.
        Dim Editor As Editor = AcadApplication.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName As String = "설비 기초선 만들기"
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

        Dim DrawnLineCount As Integer
        Dim Database As Database = Editor.Document.Database

        Dim PointComparer As New _PointLeftTop_Sorter

NewRun:
        Using Trans As Transaction = Database.TransactionManager.StartTransaction
            Try
                Dim Point_List As New List(Of _Point)

                Dim Select_BlockArcCircle As SelectionSet

                Do
                    Select_BlockArcCircle = GetUserSelection_BlockArcCircle(Editor)
                    If (Select_BlockArcCircle Is Nothing) Then Exit Sub

                    For Each SelectionSetOne As SelectedObject In Select_BlockArcCircle

                        Dim Entity_E1 As Entity = Trans.GetObject(SelectionSetOne.ObjectId, OpenMode.ForRead)

                        Dim Position As Point3d
                        ' Position is assigned in every accepted case, and Case Else moves to the
                        ' next item before the unset value could be used.
                        Select Case True
                            Case TypeOf (Entity_E1) Is BlockReference
                                Dim BLock As BlockReference = Entity_E1

                                Position = BLock.Position
                            Case TypeOf (Entity_E1) Is Arc

                                Dim BLock As Arc = Entity_E1

                                Position = BLock.Center
                            Case TypeOf (Entity_E1) Is Circle

                                Dim BLock As Circle = Entity_E1

                                Position = BLock.Center

                            Case Else
                                Continue For
                        End Select
                        If (IsAblePoint(Point_List, Position)) Then
                            Point_List.Add(New _Point(Position))
                        End If

                    Next

                Loop While Point_List.Count < 2

                Point_List.Sort(PointComparer)

                Dim SimpleLineList As New List(Of _SimpleLine)

                For Each PointOne In Point_List

                    Dim NearIndex As Integer = GetPointIndexMinDictance(Point_List, PointOne.Position)

                    If (NearIndex <> -1) Then
                        PointOne.Used = True
                        SimpleLineList.Add(New _SimpleLine(PointOne.Position, Point_List(NearIndex).Position))
                    End If

                Next

                '블록 생성
                Dim TableRecord As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
                Dim CurrentLayerName As String = Common.AutoCad.LayerTool.GetCurrentLayer()

                For Each LineOne In SimpleLineList
                    Dim NewLine As New Line(LineOne.Point(0), LineOne.Point(1))
                    NewLine.Layer = CurrentLayerName

                    TableRecord.AppendEntity(NewLine)
                    Trans.AddNewlyCreatedDBObject(NewLine, True)

                    DrawnLineCount += 1
                Next
                Trans.Commit()
            Catch ex As Exception
                DrawnLineCount = 0
                Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)

                Exit Sub
            Finally
                If (DrawnLineCount > 0) Then
                    Editor.WriteMessage(vbLf & CommandName & " 완료! (" & DrawnLineCount.ToString & " 개)")
                End If
            End Try
        End Using

        GoTo NewRun

    End Sub


#Region "Extend Sub"

    ''' <summary>
    ''' Returns False when the candidate lies within _PointDistance (inclusive) of any kept point,
    ''' so near-duplicates are dropped; an empty list accepts any point. With (0,0) kept, (30,0) is
    ''' rejected and (31,0) accepted.
    ''' </summary>
    Private Function IsAblePoint(ByRef PointList As List(Of _Point), ByVal Point As Point3d) As Boolean

        For Each PointOne In PointList

            If (GetLineLength2d(PointOne.Position, Point) <= _PointDistance) Then '선 거리 정할 수 있는 항목 30

                Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Returns the index of the closest point that is not Used and whose position differs from the
    ''' given one under Point3d.Equals, or -1 when none qualifies. Distance starts at
    ''' Double.MaxValue so the first candidate always wins, and the strict comparison keeps the
    ''' earlier index on ties, which after sorting is the one that sorts first.
    ''' </summary>
    Private Function GetPointIndexMinDictance(ByRef PointList As List(Of _Point), ByVal Point As Point3d) As Integer
        Dim Distance As Double = Double.MaxValue, Index As Integer = -1

        For ListIndex = 0 To PointList.Count - 1

            Dim PointOne As _Point = PointList(ListIndex)

            ' Skipping the point's own position keeps a point from linking to itself, and skipping
            ' Used points keeps links from running back to a point that already started one.
            If (PointOne.Used = False) AndAlso Not (Point.Equals(PointOne.Position)) Then
                Dim NewDistance As Double = GetLineLength2d(Point, PointOne.Position)

                If (NewDistance < Distance) Then
                    Distance = NewDistance
                    Index = ListIndex
                End If
            End If
        Next

        Return Index
    End Function

#End Region

#End Region

#Region "Concat Block And Lines(설비 라인 자동 그리기)"

    '선택된 블록에 자동으로 선을 그려주는 기능
    '블록 자체는 수정하지않지만, 블록의 벡터대로 수정해줍니다.

    Public Sub ConcatBlockAndLines()
        ' Prompts once for lines, polylines, arcs, circles and blocks on digit-pattern layers and
        ' passes their ids on with IsDescription False; a cancelled or empty prompt does nothing.
        Dim Editor As Editor = AcadApplication.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName As String = "설비 라인 자동 그리기"
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

        Dim ObjSelect As SelectionSet = GetUserSelection_BlockArcCircleLinePolyline(Editor)

        If (ObjSelect IsNot Nothing) Then

            Dim ObjectIdList As New List(Of ObjectId)
            For Each SelectedItem As SelectedObject In ObjSelect
                ObjectIdList.Add(SelectedItem.ObjectId)
            Next

            ' The list built here is the one the routine later shrinks as lines are merged away.
            ConcatBlockAndLines_AtLockDocument(ObjectIdList, False)

        End If

    End Sub

    ''' <summary>
    ''' Largest gap that lines are stretched across. It is loaded from the LineConcat_Offset setting
    ''' (default 400) at the start of each ConcatBlockAndLines_AtLockDocument run and read by
    ''' ConcatCenterPoint_ArcAndCircle, which therefore depends on that load having happened first.
    ''' </summary>
    Private _ConcatLimitDistance As Double

    ''' <summary>
    ''' Tidies the selected pipe lines in stages inside one transaction. Ends touching a block are
    ''' locked, free ends are pulled onto nearby arc or circle centers, and lines grouped by layer
    ''' and geometry are stretched across small gaps. Touching lines are then merged except at
    ''' block, arc or circle centers, and stub lines are added at arcs. After the transaction
    ''' closes, cCmd_SplitLine runs over ObjectIdList, which by then lacks the ids of merged-away
    ''' lines; the list is the caller's object, so the caller sees those removals too.
    ''' </summary>
    Public Sub ConcatBlockAndLines_AtLockDocument(ByVal ObjectIdList As List(Of ObjectId), ByVal IsDescription As Boolean)
        Dim Editor As Editor = AcadApplication.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName As String = "설비 라인 자동 그리기"

        'COMMAND 입력
        If (IsDescription) Then
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)
        End If

        Dim Database As Database = Editor.Document.Database

        'LOCK DOWN
        Using Editor.Document.LockDocument

            'Transaction의 생성
            Using Trans As Transaction = Database.TransactionManager.StartTransaction

                Try

                    '도면 확인 단계 전 측지값 (선 길이 이하일 경우 연장)
                    _ConcatLimitDistance = CDbl(GetSetting(AppName:="SOLNETAPI", Section:="Config", Key:="LineConcat_Offset", Default:=400))

                    'Dictionary 생성
                    Dim RoundDic As New Dictionary(Of Point3d, Boolean)

                    '블록, 라인객체 구하고
                    Dim List_Block As New List(Of cBlock), List_BlockTarget As New List(Of _Target)

                    Dim List_LineObject As New List(Of cLine)
                    For Each ObjectIdOne As ObjectId In ObjectIdList
                        Dim Obj As Entity = Trans.GetObject(ObjectIdOne, OpenMode.ForWrite)

                        Select Case True
                            Case TypeOf (Obj) Is Line
                                Dim tmp As New cLine(CType(Obj, Line))
                                List_LineObject.Add(tmp)
                            Case TypeOf (Obj) Is Polyline
                                Dim tmp As Polyline = Obj
                                ' Only open two-vertex polylines are taken, because the write-back
                                ' later addresses vertices 0 and 1 as the two ends. Other
                                ' polylines are left out without a message.
                                If tmp.Closed = False AndAlso tmp.NumberOfVertices = 2 Then
                                    List_LineObject.Add(New cLine(tmp))
                                End If
                            Case TypeOf (Obj) Is Arc
                                Dim Target As New _Target(CType(Obj, Arc))
                                List_BlockTarget.Add(Target)

                                ' Rounded centers of blocks, arcs and circles go into RoundDic,
                                ' and the merge stage refuses to join lines at any of these
                                ' points, so the break at such a center survives. Keys are rounded
                                ' by gfRound4Point2d so later lookups rounded the same way match;
                                ' the stored Boolean is never read.
                                Dim Position As Point3d = RalriLia.RalriLiaGeometry.gfRound4Point2d(Target.Position)

                                If Not (RoundDic.ContainsKey(Position)) Then
                                    RoundDic.Add(Position, True)
                                End If
                            Case TypeOf (Obj) Is Circle
                                Dim Target As New _Target(CType(Obj, Circle))
                                List_BlockTarget.Add(Target)

                                Dim Position As Point3d = RalriLia.RalriLiaGeometry.gfRound4Point2d(Target.Position)

                                If Not (RoundDic.ContainsKey(Position)) Then
                                    RoundDic.Add(Position, True)
                                End If
                            Case TypeOf (Obj) Is BlockReference
                                Dim BlockInfo As New cBlock(CType(Obj, BlockReference))
                                List_Block.Add(BlockInfo)

                                Dim Position As Point3d = RalriLia.RalriLiaGeometry.gfRound4Point2d(BlockInfo.Position)
                                If Not (RoundDic.ContainsKey(Position)) Then
                                    RoundDic.Add(Position, True)
                                End If
                        End Select
                    Next

                    ' With no lines there is nothing to extend or merge. Leaving here also skips
                    ' the split step that follows the transaction.
                    If (List_LineObject.Count = 0) Then
                        Editor.WriteMessage(vbLf & CommandName & " - 선,폴리선이 없습니다")
                        Exit Sub
                    End If

                    '라인 배열 생성
                    Dim cLines As cLine() = New cLine(List_LineObject.Count - 1) {}

                    List_LineObject.CopyTo(cLines)

                    'BLOCK 확인(새로운 선이 아닌 블록의 위치를 보고 선도 같은 위치에 맞추어 준다.)
                    If (List_Block.Count > 0) Then
                        ' Block stage: each block is tested against every line, so a line near two
                        ' blocks can be adjusted at both ends. The next stage reads each cLine's
                        ' IsModified, IsChangeStartPoint and IsChangeEndPoint to decide which
                        ' _Line ends are locked.
                        For Each BLock In List_Block
                            For Each LineOne In cLines
                                ' Either end inside the block's box qualifies the pair. The end
                                ' lying exactly on the block position is handled first; otherwise
                                ' ContactEntityOutlineToCenter picks the end, 0 for start and 1
                                ' for end, and any other result leaves the line alone.
                                If (BLock.IsContainBox(LineOne.StartPoint) OrElse BLock.IsContainBox(LineOne.EndPoint)) Then
                                    If (BLock.Position.Equals(LineOne.StartPoint)) Then
                                        If (LineOne.IsLine) Then
                                            LineOne.StartPoint = CType(LineOne.Entity, Line).StartPoint
                                        Else
                                            LineOne.StartPoint = CType(LineOne.Entity, Polyline).StartPoint
                                        End If
                                    ElseIf (BLock.Position.Equals(LineOne.EndPoint)) Then
                                        If (LineOne.IsLine) Then
                                            LineOne.EndPoint = CType(LineOne.Entity, Line).EndPoint
                                        Else
                                            LineOne.EndPoint = CType(LineOne.Entity, Polyline).EndPoint
                                        End If
                                    Else
                                        If (LineOne.IsLine) Then
                                            ' Lines and polylines take separate branches only
                                            ' because ContactEntityOutlineToCenter and the
                                            ' StartPoint and EndPoint reads need the concrete
                                            ' entity type.
                                            Dim Index As Integer = BLock.ContactEntityOutlineToCenter(CType(LineOne.Entity, Line))

                                            If (Index = 0) Then
                                                LineOne.StartPoint = CType(LineOne.Entity, Line).StartPoint
                                            ElseIf (Index = 1) Then
                                                LineOne.EndPoint = CType(LineOne.Entity, Line).EndPoint
                                            End If
                                        Else
                                            Dim Index As Integer = BLock.ContactEntityOutlineToCenter(CType(LineOne.Entity, Polyline))

                                            If (Index = 0) Then
                                                LineOne.StartPoint = CType(LineOne.Entity, Polyline).StartPoint
                                            ElseIf (Index = 1) Then
                                                LineOne.EndPoint = CType(LineOne.Entity, Polyline).EndPoint
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        Next
                    End If

                    '라인을 찾고 그 포인트를 찾는다.
                    '라인 배열 생성 후 갯수 및 정보 수집
                    Dim ConcatLines As _Line() = New _Line(List_LineObject.Count - 1) {}

                    ' Each cLine becomes a _Line at the same index, so ConcatLines stays aligned
                    ' with List_LineObject.
                    For i = 0 To List_LineObject.Count - 1
                        Dim LineTemp As cLine = List_LineObject(i)
                        Dim Item As _Line
                        If LineTemp.IsLine Then
                            Item = New _Line(CType(LineTemp.Entity, Line))
                        Else '폴리선
                            Item = New _Line(CType(LineTemp.Entity, Polyline))
                        End If
                        ' SetModifiedTrue forces a write-back for a line the block stage reported
                        ' as modified, even if neither end moves later.
                        If LineTemp.IsModified Then
                            Item.SetModifiedTrue()
                        End If
                        ' A changed start or end is mapped onto the _Line's Min or Max end:
                        ' comparing the point with gfPoint3dMinRound4 or gfPoint3dMaxRound4 of the
                        ' two ends tells which side it is. A locked end is skipped by the circle,
                        ' arc and gap stretching below.
                        If LineTemp.IsChangeStartPoint Then
                            '시작- 시작
                            If LineTemp.StartPoint.Equals(RalriLia.RalriLiaGeometry.gfPoint3dMinRound4(LineTemp.StartPoint, LineTemp.EndPoint)) Then
                                Item.MinPointTargetClosed = True
                            Else
                                Item.MaxPointTargetClosed = True
                            End If
                        End If
                        If LineTemp.IsChangeEndPoint Then
                            '끝 - 끝
                            If LineTemp.EndPoint.Equals(RalriLia.RalriLiaGeometry.gfPoint3dMaxRound4(LineTemp.StartPoint, LineTemp.EndPoint)) Then
                                Item.MaxPointTargetClosed = True
                            Else
                                Item.MinPointTargetClosed = True
                            End If
                        End If
                        ConcatLines(i) = Item
                    Next

                    '원, 호 확인
                    If List_BlockTarget.Count > 0 Then
                        '라인 연장
                        For Each Target In List_BlockTarget
                            ' Each arc or circle only records candidate centers on line ends, and
                            ' nothing moves until the loop below picks, per end, the nearest
                            ' center from all targets.
                            Call ConcatCenterPoint_ArcAndCircle(Target, ConcatLines)
                        Next

                        ' For an open end with candidates the nearest center wins, and ties keep
                        ' the one recorded first. The move is skipped when that center equals the
                        ' line's other end, since it would collapse the line to zero length; such
                        ' an end stays open. A moved end is locked so gap stretching leaves it on
                        ' the center.
                        For Each LineOne In ConcatLines

                            If (LineOne.MinPointTargetClosed = False) AndAlso (LineOne.MinPointTargetPositionList.Count > 0) Then

                                '연장 발생
                                Dim NearPoint As Point3d = LineOne.MinPointTargetPositionList(0)
                                Dim NearDistance As Double = GetLineLength2d(LineOne.MinPoint, NearPoint)

                                '가장 가까운 부분으로 연장 시킨다. 
                                For i = 1 To LineOne.MinPointTargetPositionList.Count - 1

                                    Dim Position As Point3d = LineOne.MinPointTargetPositionList(i)
                                    Dim Distance As Double = GetLineLength2d(LineOne.MinPoint, Position)

                                    If (NearDistance > Distance) Then

                                        '가까운 거리 찾음 - 교체
                                        NearDistance = Distance
                                        NearPoint = Position
                                    End If
                                Next

                                '끝점과 다르면 수정 발생
                                If Not EqualPoint2d(LineOne.MaxPoint, NearPoint) Then
                                    LineOne.MinPoint = NearPoint
                                    LineOne.MinPointTargetClosed = True
                                End If
                            End If

                            ' The Max end follows the same rule, checked against the Min end as it
                            ' stands after the move above.
                            If (LineOne.MaxPointTargetClosed = False) AndAlso (LineOne.MaxPointTargetPositionList.Count > 0) Then

                                '연장 발생
                                Dim NearPoint As Point3d = LineOne.MaxPointTargetPositionList(0)
                                Dim NearDistance As Double = GetLineLength2d(LineOne.MaxPoint, NearPoint)

                                '가장 가까운 부분으로 연장 시킨다. 
                                For i = 1 To LineOne.MaxPointTargetPositionList.Count - 1

                                    Dim Position As Point3d = LineOne.MaxPointTargetPositionList(i)
                                    Dim Distance As Double = GetLineLength2d(LineOne.MaxPoint, Position)

                                    If (NearDistance > Distance) Then
                                        '가까운 거리 찾음 - 교체
                                        NearDistance = Distance
                                        NearPoint = Position
                                    End If
                                Next

                                '끝점과 다르면 수정 발생
                                If Not EqualPoint2d(LineOne.MinPoint, NearPoint) Then
                                    LineOne.MaxPoint = NearPoint
                                    LineOne.MaxPointTargetClosed = True
                                End If
                            End If
                        Next
                    End If

                    '각각의 레이어 별로 추려낸다.
                    Dim LayerDic As New Dictionary(Of String, List(Of _Line))

                    For Each LineTemp In ConcatLines
                        ' Group key: the layer name plus the Xaxis, Yaxis and Bevel values
                        ' Changed_Point derived, each converted with CStr. Lines share a group
                        ' only when all four match exactly, and the values reflect ends already
                        ' moved onto centers.
                        Dim LayerName As String = LineTemp.LayerName & "|" & CStr(LineTemp.Xaxis) & "|" & CStr(LineTemp.Yaxis) & "|" & CStr(LineTemp.Bevel)
                        If LayerDic.ContainsKey(LayerName) Then
                            LayerDic(LayerName).Add(LineTemp)
                        Else
                            Dim LineList As New List(Of _Line)
                            LineList.Add(LineTemp)
                            LayerDic.Add(LayerName, LineList)
                        End If
                    Next

                    Dim Comparer As New _ComparerLine()

                    For Each LineList In LayerDic.Values
                        ' Sorting by rounded MinPoint then MaxPoint places neighbouring lines of a
                        ' group next to each other. The merge stage below reuses this same order
                        ' without sorting again.
                        LineList.Sort(Comparer)

                        ' Every group was created with one line, so LineList(0) always exists. Gap
                        ' stage: when the previous line's Max end and the next line's Min end are
                        ' both unlocked and the gap is above 0 and at most _ConcatLimitDistance,
                        ' the previous line is stretched onto the next one's Min end. With the
                        ' default 400, a gap of 250 closes and a gap of 500 stays.
                        Dim PrevLine As _Line = LineList(0)

                        For i = 1 To LineList.Count - 1
                            Dim CurrentLine As _Line = LineList(i)

                            If (PrevLine.MaxPointTargetClosed = False) AndAlso
                               (CurrentLine.MinPointTargetClosed = False) Then

                                ' Rounding the gap to 4 decimals makes ends that meet up to noise
                                ' count as 0. Those are not stretched here; they are left for the
                                ' merge stage.
                                Dim LookDistance As Double = Math.Round(GetLineLength2d(PrevLine.MaxPoint, CurrentLine.MinPoint), 4, MidpointRounding.AwayFromZero)

                                If (LookDistance <> 0 AndAlso LookDistance <= _ConcatLimitDistance) Then
                                    PrevLine.MaxPoint = CurrentLine.MinPoint
                                End If
                            End If

                            PrevLine = CurrentLine
                        Next

                    Next

                    '2차 연결
                    Dim EraseList As New ObjectIdCollection

                    ' Merge stage: touching neighbours (EqualPoint2d) are joined by extending the
                    ' previous line over the next and erasing the next. PrevLine does not advance
                    ' after a merge, so pieces 0–100, 100–200 and 200–300 collapse into one 0–300
                    ' line. With a block at 100, the first two stay apart, leaving 0–100 and
                    ' 100–300.
                    For Each LineList In LayerDic.Values
                        Dim PrevLine As _Line = LineList(0)

                        For i = 1 To LineList.Count - 1
                            Dim CurrentLine As _Line = LineList(i)

                            If (EqualPoint2d(PrevLine.MaxPoint, CurrentLine.MinPoint)) Then

                                ' RoundDic holds rounded keys, so the touch point is rounded the
                                ' same way before the lookup.
                                If RoundDic.ContainsKey(RalriLia.RalriLiaGeometry.gfRound4Point2d(PrevLine.MaxPoint)) Then
                                    PrevLine = CurrentLine
                                Else
                                    PrevLine.MaxPoint = CurrentLine.MaxPoint

                                    EraseList.Add(CurrentLine.ObjectId)
                                    ' Removing the id keeps cCmd_SplitLine from being handed an
                                    ' entity that has been erased.
                                    ObjectIdList.Remove(CurrentLine.ObjectId)
                                    CurrentLine.Deleted = True
                                End If
                            Else
                                PrevLine = CurrentLine
                            End If

                        Next
                    Next

                    '수정된 선 적용
                    For Each LineTemp In ConcatLines
                        ' Only surviving lines that changed are written back. A plain line gets
                        ' StartPoint at MinPoint and EndPoint at MaxPoint, which can reverse its
                        ' original direction.
                        If (LineTemp.Deleted = False) AndAlso (LineTemp.IsModified) Then
                            If LineTemp.IsPolyline Then
                                '폴리선
                                Dim ModifyObject As Polyline = Trans.GetObject(LineTemp.ObjectId, OpenMode.ForWrite)
                                ' Accepted polylines have exactly two vertices, so vertices 0 and
                                ' 1 are the two ends.
                                ModifyObject.SetPointAt(0, New Point2d(LineTemp.MinPoint.X, LineTemp.MinPoint.Y))
                                ModifyObject.SetPointAt(1, New Point2d(LineTemp.MaxPoint.X, LineTemp.MaxPoint.Y))
                            Else
                                '라인
                                Dim ModifyObject As Line = Trans.GetObject(LineTemp.ObjectId, OpenMode.ForWrite)
                                ModifyObject.StartPoint = LineTemp.MinPoint
                                ModifyObject.EndPoint = LineTemp.MaxPoint
                            End If

                        End If

                    Next

                    '쓸데없는 선 삭제
                    Call Common.AutoCad.Erase.ObjectIds(Editor, Trans, EraseList)

                    '원, 호에 선 생성
                    If (List_BlockTarget.Count > 0) Then
                        ' Stubs are considered for arcs only; circles never get one. The -0001
                        ' layer is ensured before any stub is assigned to it.
                        Dim BlockTableRecod As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
                        Dim LayoutTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)
                        Call Admin.AutoCad.Layer.CreateLayer(Trans, Database, LayoutTable, "-0001", 1)
                        For Each Target In List_BlockTarget
                            If (Target.IsArc) Then
                                '호일 경우에만 추가 유무 검토
                                Dim NewLineInfo As _Line = Me.pfAddLine_AtArc(Target, ConcatLines)
                                If Not (NewLineInfo Is Nothing) Then
                                    '선 추가
                                    Dim NewLine As New Line(NewLineInfo.MinPoint, NewLineInfo.MaxPoint)

                                    NewLine.Layer = "-0001"
                                    BlockTableRecod.AppendEntity(NewLine)
                                    Trans.AddNewlyCreatedDBObject(NewLine, True)
                                End If
                            End If
                        Next
                    End If

                    'Dictionary 종료
                    For Each LineList In LayerDic.Values
                        LineList.Clear()
                    Next
                    LayerDic.Clear()

                    'Transaction의 종료
                    Trans.Commit()

                    '불필요한 객체 삭제
                    Common.AutoCad.Erase.ReclaimMemory(Editor, EraseList)

                Catch ex As Exception
                    Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)

                End Try
            End Using
        End Using

        '이하 블록 나누기 추가 ----------------------------

        Try

            ' Runs after both Using blocks have closed, so the split works in a separate step on
            ' the ids left after merging. It also runs when the main stage reported an error, and
            ' the completion message prints only if the split succeeds.
            Dim SplitLine As New cCmd_SplitLine
            SplitLine.SplitLineByBlockArcCircle_AtLockDocument(ObjectIdList)

            Admin.AutoCad.Editor.WriteMessageComplete(Editor, CommandName)

        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)

        End Try

    End Sub


#Region "Extend Sub"
    ''' <summary>
    ''' Records which line ends should be pulled to one arc or circle center. An end on the center
    ''' (rounded distance 0) is locked. An unlocked end within _ConcatLimitDistance or the radius
    ''' qualifies only if both ends of its line give the same GetAngle from the center, i.e. the
    ''' line points straight at it. Per angle only the nearest qualifying end is kept, so of two
    ''' lines on one ray only the closer is extended.
    ''' </summary>
    Private Sub ConcatCenterPoint_ArcAndCircle(ByVal Target As _Target, ByRef Lines() As _Line)
        Dim DistanceDic As New Dictionary(Of Double, _DistanceItem)
        '원 중점에 가장 가까운 부분의 길이 구하기
        For i = 0 To Lines.Length - 1
            Dim Line As _Line = Lines(i)
            '거리 구하기

            Dim MinDistance As Double = Math.Round(GetLineLength2d(Target.Position, Line.MinPoint), 4, MidpointRounding.AwayFromZero)
            ' Both distances are rounded to 4 decimals, so an end lying on the center up to
            ' rounding counts as exactly 0.
            Dim MaxDistance As Double = Math.Round(GetLineLength2d(Target.Position, Line.MaxPoint), 4, MidpointRounding.AwayFromZero)

            '원 중앙에 있을 경우 이후 확인 중단
            If MinDistance = 0 Then
                Line.MinPointTargetClosed = True
            Else
                '대상이 이미 연결 되어 있으면 연장 불가
                If (Line.MinPointTargetClosed = False) Then

                    '원 반경 or 연장 거리 이하일 경우에만 검토
                    If (MinDistance <= _ConcatLimitDistance) OrElse (MinDistance <= Target.Radius) Then

                        'Minpoint 에 대한 중앙 각도
                        Dim CenterAngle_MinPoint As Double = GetAngle(Target.Position, Line.MinPoint)
                        Dim CenterAngle_MaxPoint As Double = GetAngle(Target.Position, Line.MaxPoint)

                        ' The two angles are compared exactly, without rounding, so any tiny
                        ' difference between them rules the line out.
                        If (CenterAngle_MinPoint = CenterAngle_MaxPoint) Then
                            '동일 각도이다 - 원의 중앙에서 바라다 보는 시작 지점과 끝점의 각도 값
                            Dim NewDistanceItem As New _DistanceItem(MinDistance, i, True)

                            ' DistanceDic is keyed by that angle. A new entry replaces the stored
                            ' one only when strictly nearer, so on equal distances the line met
                            ' first stays.
                            If (DistanceDic.ContainsKey(CenterAngle_MinPoint)) Then
                                If DistanceDic(CenterAngle_MinPoint).Distance > NewDistanceItem.Distance Then
                                    DistanceDic(CenterAngle_MinPoint) = NewDistanceItem
                                End If
                            Else
                                DistanceDic.Add(CenterAngle_MinPoint, NewDistanceItem)
                            End If
                        End If
                    End If
                End If
            End If

            If (MaxDistance = 0) Then
                Line.MaxPointTargetClosed = True
            Else
                '대상이 이미 연결 되어 있으면 연장 불가
                If (Line.MaxPointTargetClosed = False) Then

                    '원 반경 or 연장 거리 이하일 경우에만 검토
                    If (MaxDistance <= _ConcatLimitDistance) OrElse (MaxDistance <= Target.Radius) Then

                        'Minpoint 에 대한 중앙 각도
                        Dim CenterAngle_MinPoint As Double = GetAngle(Target.Position, Line.MinPoint)
                        Dim CenterAngle_MaxPoint As Double = GetAngle(Target.Position, Line.MaxPoint)

                        If CenterAngle_MinPoint = CenterAngle_MaxPoint Then
                            '동일 각도이다 - 원의 중앙에서 바라다 보는 시작 지점과 끝점의 각도 값
                            Dim NewDistanceItem As New _DistanceItem(MaxDistance, i, False)

                            ' The Max end is stored under the Min end's angle, equal here by the
                            ' check above. The two ends of one line therefore compete for one key,
                            ' and only the nearer end gets the center.
                            If (DistanceDic.ContainsKey(CenterAngle_MinPoint)) Then
                                If DistanceDic(CenterAngle_MinPoint).Distance > NewDistanceItem.Distance Then
                                    DistanceDic(CenterAngle_MinPoint) = NewDistanceItem
                                End If
                            Else
                                DistanceDic.Add(CenterAngle_MinPoint, NewDistanceItem)
                            End If
                        End If
                    End If
                End If
            End If

        Next

        ' Each winning end receives this target's center in its candidate list; the caller later
        ' chooses among the centers gathered from all targets.
        For Each Angle In DistanceDic.Keys
            Dim Item As _DistanceItem = DistanceDic(Angle)
            If (Item.IsStart) Then
                Lines(Item.Index).MinPointTargetPositionList.Add(Target.Position)
            Else
                Lines(Item.Index).MaxPointTargetPositionList.Add(Target.Position)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns a 200-unit stub from the arc center, or Nothing. It gathers the distinct rounded
    ''' outward angles of surviving lines with an end on the center. Exactly two are needed, one
    ''' equal to ArcOpenAngle and one perpendicular to it, and the stub points opposite the
    ''' perpendicular one. For ArcOpenAngle 0 with lines at 0 and 90 the stub heads toward 270, and
    ''' with 0 and 270 it heads toward 90.
    ''' </summary>
    Private Function pfAddLine_AtArc(ByVal Target As _Target, ByRef Lines() As _Line) As _Line
        Dim PointAtRound4 As Point3d = RalriLia.RalriLiaGeometry.gfRound4Point2d(Target.Position)
        Dim RoundPoint As Point3d

        Dim FindAngles As New List(Of Double)
        Dim AngleDic As New Dictionary(Of Double, Boolean)

        For i = 0 To Lines.Length - 1
            Dim Line As _Line = Lines(i)

            ' Deleted lines were merged into a neighbour, and their stale endpoints must not count
            ' as directions leaving the center.
            If Line.Deleted = False Then
                RoundPoint = RalriLia.RalriLiaGeometry.gfRound4Point2d(Line.MinPoint)

                If (PointAtRound4.Equals(RoundPoint)) Then
                    ' The angle runs from the center outward to the far end, so lines leaving in
                    ' one direction share one entry in AngleDic.
                    Dim Angle As Double = Math.Round(GetAngle(RoundPoint, Line.MaxPoint), 4)

                    If Not (AngleDic.ContainsKey(Angle)) Then
                        FindAngles.Add(Angle)
                        AngleDic.Add(Angle, True)
                    End If
                End If

                RoundPoint = RalriLia.RalriLiaGeometry.gfRound4Point2d(Line.MaxPoint)

                If (PointAtRound4.Equals(RoundPoint)) Then
                    Dim Angle As Double = Math.Round(GetAngle(RoundPoint, Line.MinPoint), 4)

                    If Not (AngleDic.ContainsKey(Angle)) Then
                        FindAngles.Add(Angle)
                        AngleDic.Add(Angle, True)
                    End If

                End If

                ' A third direction means more than two lines already meet at the center, so the
                ' scan stops and no stub is made.
                If (FindAngles.Count > 2) Then Return Nothing
            End If
        Next

        ' Fewer than two directions also yields no stub.
        If (FindAngles.Count <> 2) Then

            Return Nothing

        Else

            Dim Using_CenterAngle As Boolean = False
            Dim Using_CenterAnglePerpendicularX As Boolean = False
            Dim VerticalAngle As Double
            For i = 0 To 1
                Dim FindAngle As Double = FindAngles(i)
                ' Both sides were rounded to 4 decimals before this exact comparison. Mod 360
                ' keeps the perpendicular directions within a full turn, so for ArcOpenAngle 300
                ' they are 30 and 210.
                If FindAngle = Target.ArcOpenAngle Then
                    Using_CenterAngle = True
                ElseIf FindAngle = ((Target.ArcOpenAngle + 90) Mod 360) OrElse
                       FindAngle = ((Target.ArcOpenAngle + 270) Mod 360) Then
                    VerticalAngle = FindAngle
                    Using_CenterAnglePerpendicularX = True
                End If
            Next

            If (Using_CenterAngle) AndAlso (Using_CenterAnglePerpendicularX) Then

                ' The stub direction is the perpendicular line's angle turned by 180. The layer
                ' name passed here only labels the returned _Line; the caller sets the new
                ' entity's layer itself.
                Dim NewAngle As Double = (VerticalAngle + 180) Mod 360
                Dim newPosition As Point3d = RalriLia.RalriLiaGeometry.gfGetMovePoint(Target.Position, NewAngle, 200)

                Return New _Line(Target.Position, newPosition, "-0001")
            Else

                Return Nothing
            End If

        End If

    End Function

#End Region

#End Region

#Region "COMMON SELECT"

    ''' <summary>
    ''' [선 + 블록 + 원 + 호] 선, 블록, 원, 호 를 선택합니다.
    ''' </summary>
    ''' <param name="Editor"></param>
    ''' <returns></returns>
    Private Function GetSelection_BlockLineAtHeadCap(ByRef Editor As Editor) As SelectionSet
        '선택 객체의 종류 설정
        Dim TypeList() As TypedValue = {New TypedValue(-4, "<or"),  'Or 연산시작
                                        New TypedValue(-4, "<and"),
                                            New TypedValue(DxfCode.LayerName, "-0001"), New TypedValue(DxfCode.Start, "Line"), '선선택
                                        New TypedValue(-4, "and>"),
                                        New TypedValue(-4, "<and"),
                                            New TypedValue(DxfCode.Start, "Insert"),       '블록선택
                                            New TypedValue(-4, "<or"),
                                                New TypedValue(DxfCode.LayerName, "-####"), New TypedValue(DxfCode.LayerName, "-Sol-E1"),
                                            New TypedValue(-4, "or>"),
                                        New TypedValue(-4, "and>"),
                                        New TypedValue(-4, "<and"),
                                            New TypedValue(-4, "<or"),
                                                New TypedValue(DxfCode.Start, "Circle"), New TypedValue(DxfCode.Start, "Arc"),
                                            New TypedValue(-4, "or>"),
                                            New TypedValue(DxfCode.LayerName, "-####"),
                                        New TypedValue(-4, "and>"),
                                        New TypedValue(-4, "or>")}  'Or 연산 종료

        ' The filter accepts three groups, opened and closed by the -4 operator codes. These are
        ' lines on layer -0001, block references (Insert) on a layer matching -#### (in AutoCAD
        ' wildcards # stands for one digit) or on -Sol-E1, and circles or arcs on a -#### layer.
        ' Blocks on -9999 fit that pattern, which is how connector sources reach
        ' DrawHeadCapLine_AtLockDocument.
        Dim Filter As New SelectionFilter(TypeList)

        'Prompt Option 생성
        Dim PO As New PromptSelectionOptions

        PO.MessageForAdding = vbLf & " 솔타입/-Sol-E1 블록, 선(-0001) 선택: "

        'Selection. PromptResult 결과 처리
        Dim Result As PromptSelectionResult = Editor.GetSelection(PO, Filter)

        ' A cancelled prompt, an error status or an empty pick all come back as Nothing, which
        ' every caller treats as the signal to stop.
        If (Result.Status <> PromptStatus.OK) Then
            Return Nothing
        ElseIf (Result.Value.Count = 0) Then
            Return Nothing
        Else
            Return Result.Value
        End If
    End Function


    ''' <summary>
    ''' [블록 + 원 + 호]  블록, 원, 호 를 선택한다.
    ''' </summary>
    ''' <param name="Editor"></param>
    ''' <returns></returns>
    Private Function GetUserSelection_BlockArcCircle(ByRef Editor As Editor) As SelectionSet
        '선택 객체의 종류 설정
        Dim TypeList() As TypedValue = {New TypedValue(-4, "<or"),  'Or 연산시작
                                            New TypedValue(DxfCode.Start, "Insert"),
                                            New TypedValue(DxfCode.Start, "Arc"),
                                            New TypedValue(DxfCode.Start, "Circle"),
                                        New TypedValue(-4, "or>")}  'Or 연산 종료

        ' No layer restriction here. SingleOnly ends the prompt after one selection pass, and
        ' MakeLineAtBlockArcCircle relies on that to add points one prompt at a time.
        Dim Filter As New SelectionFilter(TypeList)

        'Prompt Option 생성
        Dim PO As New PromptSelectionOptions

        PO.MessageForAdding = vbLf & " 블록,호,원 선택: "
        PO.SingleOnly = True

        'Selection. PromptResult 결과 처리
        Dim Result As PromptSelectionResult = Editor.GetSelection(PO, Filter)
        If (Result.Status <> PromptStatus.OK) Then
            Return Nothing
        ElseIf (Result.Value.Count = 0) Then
            Return Nothing
        Else
            Return Result.Value
        End If

    End Function

    ''' <summary>
    ''' [선 + 폴리선 + 호 + 원 + 블록] 선, 폴리선, 호, 원, 블록을 선택한다.
    ''' </summary>
    ''' <param name="Editor"></param>
    ''' <returns></returns>
    Private Function GetUserSelection_BlockArcCircleLinePolyline(ByRef Editor As Editor) As SelectionSet
        '선택 객체의 종류 설정
        Dim TypeList() As TypedValue = {New TypedValue(-4, "<and"), New TypedValue(DxfCode.LayerName, "-####"),
                                        New TypedValue(-4, "<or"),
                                            New TypedValue(DxfCode.Start, "Line"),
                                            New TypedValue(DxfCode.Start, "LWPolyline"),
                                            New TypedValue(DxfCode.Start, "Arc"),
                                            New TypedValue(DxfCode.Start, "Circle"),
                                            New TypedValue(DxfCode.Start, "Insert"),
                                            New TypedValue(-4, "or>"),
                                        New TypedValue(-4, "and>")}

        ' Every listed type must also sit on a -#### layer. LWPolyline selects lightweight
        ' polylines, which open as Polyline objects.
        Dim Filter As New SelectionFilter(TypeList)

        'Prompt Option 생성
        Dim PO As New PromptSelectionOptions

        PO.MessageForAdding = vbLf & " 솔타입 선,폴리선,호,원,블록 선택: "

        'Selection. PromptResult 결과 처리
        Dim Result As PromptSelectionResult = Editor.GetSelection(PO, Filter)

        If (Result.Status <> PromptStatus.OK) Then
            Return Nothing
        ElseIf (Result.Value.Count = 0) Then
            Return Nothing
        Else
            Return Result.Value
        End If

    End Function

    ''' <summary>
    ''' [선, 폴리선] 선, 폴리선를 선택합니다.
    ''' </summary>
    ''' <param name="Editor"></param>
    ''' <returns></returns>
    Private Function GetUserSelection_LineAndPolyline(ByRef Editor As Editor) As SelectionSet
        '선택 객체의 종류 설정
        Dim TypeList() As TypedValue = {New TypedValue(-4, "<and"), New TypedValue(DxfCode.LayerName, "-####"),
                                        New TypedValue(-4, "<or"),
                                            New TypedValue(DxfCode.Start, "Line"),
                                            New TypedValue(DxfCode.Start, "LWPolyline"),
                                        New TypedValue(-4, "or>"),
                                        New TypedValue(-4, "and>")}

        ' Limits selection to lines and lightweight polylines on -#### layers;
        ' ConcatLineToLineNoCondition then requires exactly two of them.
        Dim Filter As New SelectionFilter(TypeList)

        'Prompt Option 생성
        Dim PO As New PromptSelectionOptions

        PO.MessageForAdding = vbLf & " 솔타입 선,폴리선 선택: "

        'Selection. PromptResult 결과 처리
        Dim Result As PromptSelectionResult = Editor.GetSelection(PO, Filter)

        If (Result.Status <> PromptStatus.OK) Then
            Return Nothing
        ElseIf (Result.Value.Count = 0) Then
            Return Nothing
        Else
            Return Result.Value
        End If

    End Function

    Private Function GetUserSelection_BlockLine(ByRef Editor As Editor) As SelectionSet
        '선택 객체의 종류 설정
        Dim TypeList() As TypedValue = {New TypedValue(-4, "<and"), New TypedValue(DxfCode.LayerName, "-####"),
                                        New TypedValue(-4, "<or"),
                                            New TypedValue(DxfCode.Start, "Line"),
                                            New TypedValue(DxfCode.Start, "LWPolyline"),
                                        New TypedValue(-4, "or>"),
                                        New TypedValue(-4, "and>")}

        ' Applies the same layer and type filter and prompt as GetUserSelection_LineAndPolyline,
        ' so it returns lines and lightweight polylines only.
        Dim Filter As New SelectionFilter(TypeList)

        'Prompt Option 생성
        Dim PO As New PromptSelectionOptions

        PO.MessageForAdding = vbLf & " 솔타입 선,폴리선 선택: "

        'Selection. PromptResult 결과 처리
        Dim Result As PromptSelectionResult = Editor.GetSelection(PO, Filter)

        If (Result.Status <> PromptStatus.OK) Then
            Return Nothing
        ElseIf (Result.Value.Count = 0) Then
            Return Nothing
        Else
            Return Result.Value
        End If

    End Function


    Private Function GetUserSelection_BlockE1Block(ByRef Editor As Editor) As SelectionSet
        '선택 객체의 종류 설정
        Dim TypeList() As TypedValue = {New TypedValue(-4, "<and"),
                                        New TypedValue(-4, "<or"), New TypedValue(DxfCode.LayerName, "-####"), New TypedValue(DxfCode.LayerName, "-Sol-E1"),
                                        New TypedValue(-4, "or>"),
                                        New TypedValue(DxfCode.Start, "Insert"),
                                        New TypedValue(-4, "and>")}

        ' Block references only, on either a -#### layer or -Sol-E1; the caller separates the two
        ' groups by layer name.
        Dim Filter As New SelectionFilter(TypeList)

        'Prompt Option 생성
        Dim PO As New PromptSelectionOptions

        PO.MessageForAdding = vbLf & " 솔타입 블록, '-Sol-E1'블록 선택: "

        'Selection. PromptResult 결과 처리
        Dim Result As PromptSelectionResult = Editor.GetSelection(PO, Filter)
        If (Result.Status <> PromptStatus.OK) Then
            Return Nothing
        ElseIf (Result.Value.Count = 0) Then
            Return Nothing
        Else
            Return Result.Value
        End If

    End Function


    Private Function GetUserSelection_BlockNameSolE1(ByRef Editor As Editor) As SelectionSet
        '선택 객체의 종류 설정
        Dim TypeList() As TypedValue = {New TypedValue(-4, "<and"), New TypedValue(DxfCode.Start, "Insert"),
                                        New TypedValue(DxfCode.BlockName, "-Sol-E1"),
                                        New TypedValue(-4, "and>")}

        ' Filters on the block name (DxfCode.BlockName), not the layer, so any insert of the
        ' -Sol-E1 definition qualifies whatever layer it is on. SingleOnly makes MakeLineAtBlock
        ' prompt once per pass.
        Dim Filter As New SelectionFilter(TypeList)

        'Prompt Option 생성
        Dim PO As New PromptSelectionOptions

        PO.MessageForAdding = vbLf & "블록(명칭: -Sol-E1) 선택: "
        PO.SingleOnly = True

        'Selection. PromptResult 결과 처리
        Dim Result As PromptSelectionResult = Editor.GetSelection(PO, Filter)

        If (Result.Status <> PromptStatus.OK) Then
            Return Nothing
        ElseIf (Result.Value.Count = 0) Then
            Return Nothing
        Else
            Return Result.Value
        End If

    End Function

#End Region

#Region "Class"
    ''' <summary>
    ''' Best candidate for one angle around a target: the rounded distance, the index of the line in
    ''' the array, and whether the Min end (IsStart True) or the Max end is meant.
    ''' </summary>
    Private Class _DistanceItem
        Public Distance As Double
        Public Index As Integer
        Public IsStart As Boolean

        Public Sub New(ByVal Distance As Double, ByVal Index As Integer, ByVal IsStart As Boolean)
            Me.Distance = Distance
            Me.Index = Index
            Me.IsStart = IsStart
        End Sub
    End Class

    ''' <summary>
    ''' Orders lines by MinPoint X, then MinPoint Y, then MaxPoint X and Y. Each value is rounded to
    ''' 4 decimals away from zero, so coordinates differing only past that precision sort as equal.
    ''' Order reverses the result, and the shown code never changes it from ascending.
    ''' </summary>
    Private Class _ComparerLine
        Implements IComparer(Of _Line)
        Private OrderofSort As SortOrder = SortOrder.Ascending
        Friend Function Compare(ByVal a As _Line, ByVal b As _Line) As Integer Implements IComparer(Of _Line).Compare
            Dim Result As Integer

            If (Round4(a.MinPoint.X) < Round4(b.MinPoint.X)) Then
                Result = -1
            ElseIf (Round4(a.MinPoint.X) > Round4(b.MinPoint.X)) Then
                Result = 1
            ElseIf (Round4(a.MinPoint.Y) < Round4(b.MinPoint.Y)) Then
                Result = -1
            ElseIf (Round4(a.MinPoint.Y) > Round4(b.MinPoint.Y)) Then
                Result = 1
            ElseIf (Round4(a.MaxPoint.X) < Round4(b.MaxPoint.X)) Then
                Result = -1
            ElseIf (Round4(a.MaxPoint.X) > Round4(b.MaxPoint.X)) Then
                Result = 1
            ElseIf (Round4(a.MaxPoint.Y) < Round4(b.MaxPoint.Y)) Then
                Result = -1
            ElseIf (Round4(a.MaxPoint.Y) > Round4(b.MaxPoint.Y)) Then
                Result = 1
            Else
                Result = 0
            End If

            If (OrderofSort = SortOrder.Ascending) Then
                Return Result
            Else
                Return -Result
            End If

        End Function

        Public Property Order As SortOrder
            Get
                Return OrderofSort
            End Get
            Set(value As SortOrder)
                OrderofSort = value
            End Set
        End Property

        Private Function Round4(ByVal d As Double) As Double
            Return Math.Round(d, 4, MidpointRounding.AwayFromZero)
        End Function
    End Class

    ''' <summary>
    ''' Orders points by rounded X ascending and, for equal X, by rounded Y descending, so a
    ''' vertical column is visited from the top down; Z is ignored.
    ''' </summary>
    Private Class _PointLeftTop_Sorter
        Implements IComparer(Of _Point)
        Friend Function Compare(ByVal x As _Point, ByVal y As _Point) As Integer Implements IComparer(Of _Point).Compare
            Dim PointX As Point3d = GetPoint3dRound4(x.Position)
            Dim PointY As Point3d = GetPoint3dRound4(y.Position)

            '선 아래쪽 정렬
            If (PointX.X < PointY.X) Then
                Return -1
            ElseIf (PointX.X > PointY.X) Then
                Return 1
            ElseIf (PointX.Y > PointY.Y) Then
                Return -1
            ElseIf (PointX.Y < PointY.Y) Then
                Return 1
            Else
                Return 0
            End If
        End Function

        Private Function GetPoint3dRound4(ByVal Point As Point3d) As Point3d
            'Round
            Return New Point3d(Math.Round(Point.X, 4, MidpointRounding.AwayFromZero),
                               Math.Round(Point.Y, 4, MidpointRounding.AwayFromZero), 0)
        End Function

    End Class

    ''' <summary>
    ''' Used marks a point that has already started a link, so GetPointIndexMinDictance skips it
    ''' afterwards.
    ''' </summary>
    Private Class _Point
        Public Position As Point3d
        Public Used As Boolean

        Public Sub New(ByVal Point As Point3d)
            Me.Position = Point
        End Sub
    End Class

    ''' <summary>
    ''' Describes an arc or circle a line end may be pulled toward. For an arc, ArcOpenAngle is the
    ''' rounded angle from the center toward GetCenter2d of its start and end points. A circle
    ''' leaves that angle at 0 and IsArc False, so stubs are only ever made at arcs.
    ''' </summary>
    Private Class _Target
        Private _IsArc As Boolean
        Private _ArcOpenAngle As Double
        Private _Radius As Double

        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public Position As Point3d

        Public ReadOnly Property IsArc As Boolean
            Get
                Return _IsArc
            End Get
        End Property

        Public ReadOnly Property ArcOpenAngle As Double
            Get
                Return _ArcOpenAngle
            End Get
        End Property

        Public ReadOnly Property Radius As Double
            Get
                Return _Radius
            End Get
        End Property

        Public Sub New(ByVal Arc As Arc)
            _IsArc = True

            With Arc
                Me.MinPoint = .GeometricExtents.MinPoint
                Me.MaxPoint = .GeometricExtents.MaxPoint
                Me.Position = .Center
                Me._Radius = .Radius

                ' ArcOpenAngle is rounded with Math.Round's default mode, the same call
                ' pfAddLine_AtArc uses on line angles, so the exact comparison there can match.
                Dim CenterOne As Point3d = GetCenter2d(.StartPoint, .EndPoint)
                Me._ArcOpenAngle = Math.Round(GetAngle(.Center, CenterOne), 4)

            End With
        End Sub

        Public Sub New(ByVal Circle As Circle)
            With Circle
                Me.MinPoint = .GeometricExtents.MinPoint
                Me.MaxPoint = .GeometricExtents.MaxPoint
                Me.Position = .Center

                Me._Radius = .Radius
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Connector candidate with ordered endpoints and a text Key built from them. gfIsRightLine
    ''' decides which argument becomes MinPoint, and Dic uses the Key to detect duplicates.
    ''' </summary>
    Private Class _RightLine
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public Key As String

        Public Sub New(ByVal Point1 As Point3d, ByVal Point2 As Point3d)
            If (RalriLia.RalriLiaGeometry.gfIsRightLine(Point1, Point2)) Then
                Me.MinPoint = Point1
                Me.MaxPoint = Point2
            Else
                Me.MinPoint = Point2
                Me.MaxPoint = Point1
            End If

            RalriLia.RalriLiaGeometry.gfRound4Point2d(Point1)
            RalriLia.RalriLiaGeometry.gfRound4Point2d(Point2)

            ' The Key concatenates the full-precision coordinates in Min then Max order, so two
            ' segments match only when those coordinates convert to identical text.
            Me.Key = Me.MinPoint.X & "|" & Me.MinPoint.Y &
                     "|" & Me.MaxPoint.X & "|" & Me.MaxPoint.Y
        End Sub
    End Class

    ''' <summary>
    ''' Plain pair of endpoints for the linking commands: Point(0) is the point that started the
    ''' link and Point(1) its nearest partner.
    ''' </summary>
    Private Class _SimpleLine
        Public Point() As Point3d

        Public Sub New(ByVal Point1 As Point3d, ByVal Point2 As Point3d)
            ReDim Point(1)
            Me.Point(0) = Point1
            Me.Point(1) = Point2
        End Sub
    End Class

    ''' <summary>
    ''' Working copy of a straight line or a polyline taken by its start and end during
    ''' concatenation. Constructors store rounded Min and Max ends and the derived values without
    ''' raising IsModified. Afterwards only an actual change through the MinPoint or MaxPoint
    ''' setters, or SetModifiedTrue, marks the line for write-back. The TargetClosed flags lock
    ''' ends, and Deleted marks a line merged into a neighbour.
    ''' </summary>
    Private Class _Line
        '라인 메크로를 추적하기 위해서 사용
        Public Polyline As Polyline

        ''' <summary>
        ''' Candidate centers for each end, filled by ConcatCenterPoint_ArcAndCircle; the nearest
        ''' one is chosen afterwards.
        ''' </summary>
        Public MinPointTargetPositionList As New List(Of Point3d)
        Public MaxPointTargetPositionList As New List(Of Point3d)

        Private _Deleted As Boolean

        Private _ObjectId As ObjectId
        Private _IsPolyline As Boolean
        Private _IsModified As Boolean
        Private _MinPointTargetClosed As Boolean
        Private _MaxPointTargetClosed As Boolean
        Private _LayerName As String

        Private _MinPoint As Point3d
        Private _MaxPoint As Point3d
        Private _Angle As Double
        Private _Bevel As Double
        Private _Yaxis As Double
        Private _Xaxis As Double

        Public Property Deleted As Boolean
            Get
                Return _Deleted
            End Get
            Set(value As Boolean)
                _Deleted = value
            End Set
        End Property

        Public ReadOnly Property ObjectId As ObjectId
            Get
                Return _ObjectId
            End Get
        End Property

        Public ReadOnly Property IsPolyline As Boolean
            Get
                Return _IsPolyline
            End Get
        End Property

        Public ReadOnly Property IsModified As Boolean
            Get
                Return _IsModified
            End Get
        End Property

        Public Property MinPointTargetClosed As Boolean
            Get
                Return _MinPointTargetClosed
            End Get

            Set(value As Boolean)
                _MinPointTargetClosed = value
            End Set
        End Property

        Public Property MaxPointTargetClosed As Boolean
            Get
                Return _MaxPointTargetClosed
            End Get

            Set(value As Boolean)
                _MaxPointTargetClosed = value
            End Set
        End Property

        Public ReadOnly Property LayerName As String
            Get
                Return _LayerName
            End Get
        End Property

        ''' <summary>
        ''' The equality check means assigning the same point neither recomputes the derived values
        ''' nor marks the line modified. A real change refreshes Angle, Bevel, Xaxis and Yaxis,
        ''' which the grouping key reads.
        ''' </summary>
        Public Property MinPoint As Point3d
            Get
                Return _MinPoint
            End Get
            Set(value As Point3d)
                If Not _MinPoint.Equals(value) Then
                    'Set New Line
                    _MinPoint = value

                    'Calculated Line Info
                    Call Changed_Point()

                    'Set Modified Point
                    _IsModified = True
                End If

            End Set
        End Property

        Public Property MaxPoint As Point3d
            Get
                Return _MaxPoint
            End Get
            Set(value As Point3d)
                If Not _MaxPoint.Equals(value) Then
                    'Set New Line
                    _MaxPoint = value

                    'Calculated Line Info
                    Call Changed_Point()

                    'Set Modified Point
                    _IsModified = True
                End If

            End Set
        End Property

        Public ReadOnly Property Angle As Double
            Get
                Return _Angle
            End Get
        End Property

        Public ReadOnly Property Bevel As Double
            Get
                Return _Bevel
            End Get
        End Property

        Public ReadOnly Property Yaxis As Double
            Get
                Return _Yaxis
            End Get
        End Property

        Public ReadOnly Property Xaxis As Double
            Get
                Return _Xaxis
            End Get
        End Property

        Public Sub New(ByVal Line As Line)
            With Line
                Me._ObjectId = .ObjectId
                Me._LayerName = .Layer
                Me._MinPoint = RalriLia.RalriLiaGeometry.gfPoint3dMinRound4(.StartPoint, .EndPoint)
                Me._MaxPoint = RalriLia.RalriLiaGeometry.gfPoint3dMaxRound4(.StartPoint, .EndPoint)

                '계산값 노출
                Call Changed_Point()
            End With

        End Sub

        ''' <summary>
        ''' Keeps the Polyline reference and reads only its StartPoint and EndPoint.
        ''' ConcatLineToLineNoCondition also passes longer open polylines, whose interior vertices
        ''' then play no part in MinPoint or MaxPoint.
        ''' </summary>
        Public Sub New(ByVal Polyline As Polyline)
            Me._IsPolyline = True
            Me.Polyline = Polyline

            'Line의 경우과 동일하게 처리
            With Polyline
                Me._ObjectId = .ObjectId
                Me._LayerName = .Layer
                Me._MinPoint = RalriLia.RalriLiaGeometry.gfPoint3dMinRound4(.StartPoint, .EndPoint)
                Me._MaxPoint = RalriLia.RalriLiaGeometry.gfPoint3dMaxRound4(.StartPoint, .EndPoint)

                '계산값 노출
                Call Changed_Point()
            End With

        End Sub

        ''' <summary>
        ''' Builds a detached line with no ObjectId, used for the arc stub; the caller reads only
        ''' its endpoints.
        ''' </summary>
        Public Sub New(ByVal StartPoint As Point3d, ByVal EndPoint As Point3d, ByVal LayerName As String)

            Me._LayerName = LayerName
            Me._MinPoint = RalriLia.RalriLiaGeometry.gfPoint3dMinRound4(StartPoint, EndPoint)
            Me._MaxPoint = RalriLia.RalriLiaGeometry.gfPoint3dMaxRound4(StartPoint, EndPoint)

            '계산값 노출
            Call Changed_Point()
        End Sub


        ''' <summary>
        ''' Refreshes Bevel, Xaxis and Yaxis through gsSetYInterceptAndTilt, and the angle from Min
        ''' to Max rounded to 4 decimals. Every constructor and every endpoint change goes through
        ''' here.
        ''' </summary>
        Private Sub Changed_Point()

            RalriLia.RalriLiaGeometry.gsSetYInterceptAndTilt(_MinPoint, _MaxPoint, _Bevel, _Xaxis, _Yaxis)
            Me._Angle = Math.Round(GetAngle(_MinPoint, _MaxPoint), 4, MidpointRounding.AwayFromZero)

        End Sub

        ''' <summary>
        ''' Marks the line for write-back without moving either end, for a line whose cLine reported
        ''' a modification.
        ''' </summary>
        Public Sub SetModifiedTrue()
            Me._IsModified = True
        End Sub
    End Class
#End Region

End Class
End Namespace
