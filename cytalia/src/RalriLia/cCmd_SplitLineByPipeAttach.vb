' Splits AutoCAD lines at the insertion points of fitting blocks that lie on them, working either
' from an interactive selection or from lists of object ids passed in by a caller. Both entry
' points wrap each line in a _Line that keeps its id and ordered end points, and wrap each block
' in a _Block that keeps its position plus two short diagonal test segments. Every line is tested
' against every block, and each hit records the block position on that line; the recorded points
' are then sorted by X and then by Y. Each hit line is shortened to its first piece, and clones
' are appended for the remaining pieces, all inside one transaction that is committed only after
' the last line is processed.
Imports cytalia.Admin.AutoCad.Editor
Imports cytalia.Common.AutoCad.Geometry

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace RalriLia
''' <summary>
''' 설비 관부속 유니크 블록
''' </summary>
''' <remarks>
''' 기존 커스텀개체 >> 블록개체로 개선함에 따라 코드를 수정하려다가 아예 재개발함
''' 
''' 블록의 좌표를 기준으로 전환함
''' 
''' 블록이 교차하는 라인에 대한 좌표들을 큰값두개 작은값두개를 선택한다
''' > 좌표 4개에서 작은값 2개와 큰값 2개로 배열만든다
''' > 두좌표는 라인의 길이가되고 두좌표는 교차할 좌표가 된다
''' > 첫번째 라인의 길이에 좌표를 설정한뒤 그사이 좌표에 라인을 자른 라인을 생성한다.
''' </remarks>
Friend Class cCmd_SplitLineByPipeAttach
    ''' <summary>
    ''' Interactive entry point: prompts for lines and blocks, pairs them, and rewrites each line
    ''' that has at least one attached block as a chain of consecutive segments.
    ''' </summary>
    Public Sub SplitLine()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CurrentCmdName As String = "설비 관부속으로 선 분할하기"
        WriteMessage(Editor, CurrentCmdName)

        Dim db As Database = Editor.Document.Database
        Dim SelectionSet As SelectionSet = GetUserSelectBlockAndLine(Editor)

        ' A cancelled prompt or an empty selection both yield Nothing from
        ' GetUserSelectBlockAndLine, so the command ends without opening a transaction.
        If SelectionSet Is Nothing = False Then
            Dim trans As Transaction

            trans = db.TransactionManager.StartTransaction
            Try
                Dim BlockList As List(Of _Block) = New List(Of _Block)
                Dim LineList As List(Of _Line) = New List(Of _Line)

                For Each SS As SelectedObject In SelectionSet
                    Dim Ent As Entity = trans.GetObject(SS.ObjectId, OpenMode.ForWrite)
                    ' Only Line and BlockReference entities are kept; any other type that passes
                    ' the filter is skipped silently.
                    Select Case True
                        Case TypeOf Ent Is Line
                            Dim sLine As _Line = New _Line(CType(Ent, Line))
                            LineList.Add(sLine)

                        Case TypeOf Ent Is BlockReference
                            Dim Block As BlockReference = CType(Ent, BlockReference)
                            Dim sBlock As _Block = New _Block(Block.Position)
                            BlockList.Add(sBlock)

                    End Select
                Next

                ' Returning here skips Commit, so the Finally block disposes an uncommitted
                ' transaction and the drawing is left unchanged.
                If LineList.Count = 0 Then
                    Editor.WriteMessage($"{vbLf}{CurrentCmdName} - 라인이 없습니다")
                    Return
                End If

                If BlockList.Count = 0 Then
                    Editor.WriteMessage($"{vbLf}{CurrentCmdName} - 블록이 없습니다")
                    Return
                End If

                ' The blocks are copied into a fixed array for the pairing loop; the list itself
                ' is no longer needed afterwards.
                Dim EBlocks() As _Block = {}
                ReDim EBlocks(BlockList.Count - 1)
                BlockList.CopyTo(EBlocks)
                BlockList.Clear()

                ' Every line is checked against every block, so a single block can attach its
                ' position to several lines, and one line can collect several block positions.
                For Each _L As _Line In LineList
                    For Each EB As _Block In EBlocks
                        If EB.IsIntersect(_L) Then
                            _L.AttatchBlockPoint(EB.Position)
                        End If
                    Next
                Next

                ' New segments go into the current space, which need not be the space that owns
                ' the original line.
                Dim SpaceID As ObjectId = db.CurrentSpaceId
                Dim Space As BlockTableRecord = trans.GetObject(SpaceID, OpenMode.ForWrite)

                Dim EachCount As Integer
                Dim LoopCount As Integer
                For Each _L As _Line In LineList

                    ' Reading this property sorts the attached points; it returns Nothing when no
                    ' block hit this line, and such lines are left untouched.
                    Dim bPoints() As Point3d = _L.AttchedBlockPoints
                    If bPoints Is Nothing = False Then

                        EachCount += 1
                        Dim PointList As List(Of Point3d) = New List(Of Point3d)

                        ' The chain runs MinPoint, then the sorted block positions, then MaxPoint;
                        ' with two blocks this gives four points and three segments.
                        PointList.Add(_L.MinPoint)
                        For Each p As Point3d In bPoints
                            PointList.Add(p)
                        Next
                        PointList.Add(_L.MaxPoint)

                        Dim RawLine As Line = trans.GetObject(_L.ObjectId, OpenMode.ForWrite)

                        Dim pSPoint As Point3d = PointList(0)

                        ' Each pass turns the pair (previous point, current point) into one
                        ' segment, so n points produce n-1 segments and LoopCount grows by n-1.
                        For iL As Integer = 1 To PointList.Count - 1

                            Dim pEPoint As Point3d = PointList(iL)
                            LoopCount += 1

                            ' The first segment reuses the original entity so that its ObjectId
                            ' survives, and only the later segments are new objects.
                            If iL = 1 Then
                                RawLine.StartPoint = pSPoint
                                RawLine.EndPoint = pEPoint
                            Else
                                ' Cloning the original line lets each new segment keep that line's
                                ' properties before its end points are replaced.
                                Dim NewLine As Line = RawLine.Clone
                                NewLine.StartPoint = pSPoint
                                NewLine.EndPoint = pEPoint
                                Space.AppendEntity(NewLine)
                                trans.AddNewlyCreatedDBObject(NewLine, True)
                            End If

                            ' The end of this segment becomes the start of the next one, which
                            ' keeps the pieces contiguous with no gaps.
                            pSPoint = pEPoint
                        Next
                    End If
                Next

                LineList.Clear()
                BlockList.Clear()
                EBlocks = Nothing

                trans.Commit()

                ' EachCount is the number of lines that were split, and LoopCount is the total
                ' number of segments written, counting the reused originals.
                Editor.WriteMessage($"{vbLf}{CurrentCmdName} 완료! ({EachCount.ToString} - {LoopCount.ToString} 개)")

            Catch ex As Exception
                ' The error is only reported; the transaction is never committed here, so any
                ' partial edits are discarded when it is disposed.
                WriteMessageError(Editor, CurrentCmdName, ex)

            Finally
                trans.Dispose()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Non-interactive variant: the caller supplies the line and block ids directly, and the
    ''' splitting steps are the same as in SplitLine.
    ''' </summary>
    Public Sub SplitLine_AtCallQATool(LineList As List(Of ObjectId), BlockList As List(Of ObjectId))
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CurrentCmdName As String = "설비 관부속으로 선 분할하기"
        WriteMessage(Editor, CurrentCmdName)

        Dim db As Database = Editor.Document.Database
        ' The explicit document lock lets this method write to the drawing when it is called from
        ' outside a command context.
        Using Lock As DocumentLock = Editor.Document.LockDocument
            Dim trans As Transaction

            trans = db.TransactionManager.StartTransaction
            Try
                Dim LineObjList As List(Of _Line) = New List(Of _Line)

                For Each Oid As ObjectId In LineList
                    ' Each id must open as a Line; otherwise the conversion throws, the Catch
                    ' reports the error, and nothing is committed.
                    Dim Line As Line = trans.GetObject(Oid, OpenMode.ForWrite)
                    LineObjList.Add(New _Line(Line))
                Next

                If LineObjList.Count = 0 Then
                    Editor.WriteMessage($"{vbLf}{CurrentCmdName} - 라인이 없습니다")
                    Return
                End If

                Dim BlockObjList As List(Of _Block) = New List(Of _Block)
                For Each Oid As ObjectId In BlockList
                    ' The same applies to the block ids, which must open as BlockReference; only
                    ' their positions are used.
                    Dim Block As BlockReference = trans.GetObject(Oid, OpenMode.ForWrite)
                    BlockObjList.Add(New _Block(Block.Position))
                Next

                If BlockObjList.Count = 0 Then
                    Editor.WriteMessage($"{vbLf}{CurrentCmdName} - 블록이 없습니다")
                    Return
                End If

                Dim EBlocks() As _Block = {}
                ReDim EBlocks(BlockObjList.Count - 1)
                BlockObjList.CopyTo(EBlocks)
                BlockObjList.Clear()

                For Each _L As _Line In LineObjList
                    For Each EB As _Block In EBlocks
                        If EB.IsIntersect(_L) Then
                            _L.AttatchBlockPoint(EB.Position)
                        End If
                    Next
                Next

                Dim Space As BlockTableRecord = trans.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)

                Dim EachCount As Integer
                Dim LoopCount As Integer
                For Each _L As _Line In LineObjList

                    Dim bPoints() As Point3d = _L.AttchedBlockPoints
                    If bPoints Is Nothing = False Then

                        EachCount += 1
                        Dim PointList As List(Of Point3d) = New List(Of Point3d)

                        PointList.Add(_L.MinPoint)
                        For Each p As Point3d In bPoints
                            PointList.Add(p)
                        Next
                        PointList.Add(_L.MaxPoint)

                        Dim RawLine As Line = trans.GetObject(_L.ObjectId, OpenMode.ForWrite)

                        Dim pSPoint As Point3d = PointList(0)

                        For iL As Integer = 1 To PointList.Count - 1

                            Dim pEPoint As Point3d = PointList(iL)
                            LoopCount += 1

                            If iL = 1 Then
                                RawLine.StartPoint = pSPoint
                                RawLine.EndPoint = pEPoint
                            Else
                                Dim NewLine As Line = RawLine.Clone
                                NewLine.StartPoint = pSPoint
                                NewLine.EndPoint = pEPoint
                                Space.AppendEntity(NewLine)
                                trans.AddNewlyCreatedDBObject(NewLine, True)
                            End If

                            pSPoint = pEPoint
                        Next
                    End If
                Next

                LineObjList.Clear()
                BlockObjList.Clear()
                EBlocks = Nothing

                trans.Commit()

                Editor.WriteMessage($"{vbLf}{CurrentCmdName} 완료! ({EachCount.ToString} - {LoopCount.ToString} 개)")

            Catch ex As Exception
                WriteMessageError(Editor, CurrentCmdName, ex)

            Finally
                trans.Dispose()

            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Prompts the user for a filtered selection and returns Nothing on cancel or when nothing was
    ''' picked, so the caller needs only one check.
    ''' </summary>
    Private Function GetUserSelectBlockAndLine(ByRef Editor As Editor) As SelectionSet
        ' The filter ORs two AND groups: entity type Line on a layer matching the layer pattern
        ' (DXF 8), or entity type Insert whose block name (DXF 2) is the given name.
        Dim filList As TypedValue() = New TypedValue() {
            New TypedValue(DxfCode.Operator, "<or"),
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(8, "-####"),
            New TypedValue(0, "Line"),
            New TypedValue(DxfCode.Operator, "and>"),
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(0, "Insert"),
            New TypedValue(2, "-Sol-E1"),
            New TypedValue(DxfCode.Operator, "and>"),
            New TypedValue(DxfCode.Operator, "or>")}

        Dim selectionFilter As SelectionFilter = New SelectionFilter(filList)
        Dim appPrompt As PromptSelectionOptions = New PromptSelectionOptions
        appPrompt.MessageForAdding = vbLf & " 선(-####)과 블록(-Sol-E1) 선택: "

        Dim appRes As PromptSelectionResult = Editor.GetSelection(appPrompt, selectionFilter)
        If appRes.Status <> PromptStatus.OK Then Return Nothing
        If appRes.Value.Count = 0 Then Return Nothing
        Return appRes.Value
    End Function

    ''' <summary>
    ''' Orders points by X and then by Y after rounding both to four decimals, so that nearly equal
    ''' coordinates compare as equal.
    ''' </summary>
    Private Class _ComparerPoint3d
        Implements IComparer(Of Point3d)

        Friend Function Compare(a As Point3d, b As Point3d) As Integer Implements System.Collections.Generic.IComparer(Of Point3d).Compare
            Dim Result As Integer

            If Round4(a.X) < Round4(b.X) Then
                Result = -1
            ElseIf Round4(a.X) > Round4(b.X) Then
                Result = 1
            Else
                If Round4(a.Y) < Round4(b.Y) Then
                    Result = -1
                ElseIf Round4(a.Y) > Round4(b.Y) Then
                    Result = 1
                Else
                    ' Z is never compared, so two points that differ only in height are treated as
                    ' the same position.
                    Return 0
                End If
            End If

            Return Result
        End Function
        ''' <summary>
        ''' Rounding uses AwayFromZero, so for example 1.23455 rounds to 1.2346 rather than to the
        ''' even digit.
        ''' </summary>
        Private Function Round4(d As Double) As Double
            Return Math.Round(d, 4, MidpointRounding.AwayFromZero)
        End Function
    End Class

    ''' <summary>
    ''' Holds one line's id, its two end points ordered by the gf helpers, and the block positions
    ''' attached to it.
    ''' </summary>
    Private Class _Line
        Public ObjectId As ObjectId
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Private _Sorter As _ComparerPoint3d = New _ComparerPoint3d

        ''' <summary>
        ''' This list stays Nothing until the first attach, so the property reports "no blocks"
        ''' without allocating a list.
        ''' </summary>
        Private _AttchedBlockPointList As List(Of Point3d)
        Public ReadOnly Property AttchedBlockPoints As Point3d()
            Get
                If _AttchedBlockPointList Is Nothing Then Return Nothing
                If _AttchedBlockPointList.Count = 0 Then Return Nothing

                If _AttchedBlockPointList.Count > 1 Then
                    ' The sort runs in place on the stored list each time the property is read,
                    ' and the result is returned as a fresh array copy.
                    _AttchedBlockPointList.Sort(_Sorter)
                End If

                Dim PointList() As Point3d = {}
                ReDim PointList(_AttchedBlockPointList.Count - 1)
                _AttchedBlockPointList.CopyTo(PointList)

                Return PointList
            End Get
        End Property

        Sub New(Line As Line)
            ObjectId = Line.ObjectId
            MinPoint = gfPoint3dMinRound4(Line.StartPoint, Line.EndPoint)
            MaxPoint = gfPoint3dMaxRound4(Line.StartPoint, Line.EndPoint)
        End Sub

        ''' <summary>
        ''' Used by _Block to build test segments that have no database object, so ObjectId stays at
        ''' its default value.
        ''' </summary>
        Sub New(Point1 As Point3d, Point2 As Point3d)
            MinPoint = gfPoint3dMinRound4(Point1, Point2)
            MaxPoint = gfPoint3dMaxRound4(Point1, Point2)
        End Sub

        ''' <summary>
        ''' Positions are appended without any duplicate check, so every block that matches adds its
        ''' own entry.
        ''' </summary>
        Public Sub AttatchBlockPoint(BlockPosition As Point3d)
            If _AttchedBlockPointList Is Nothing Then
                _AttchedBlockPointList = New List(Of Point3d)
            End If
            _AttchedBlockPointList.Add(BlockPosition)
        End Sub
    End Class

    ''' <summary>
    ''' Represents a fitting block by its insertion point and an X of two diagonals used for hit
    ''' testing against lines.
    ''' </summary>
    Private Class _Block
        Public Position As Point3d
        Private Line1 As _Line
        Private Line2 As _Line

        Sub New(Position As Point3d)
            Dim ex As Double = Position.X
            Dim ey As Double = Position.Y
            Dim ez As Double = Position.Z

            Me.Position = Position
            ' For a block at (10,5) the diagonals run from (9,4) to (11,6) and from (9,6) to
            ' (11,4), so a line passing within that 2 by 2 square through the crossing is
            ' detected.
            Me.Line1 = New _Line(New Point3d(ex - 1.0, ey - 1.0, ez), New Point3d(ex + 1.0, ey + 1.0, ez))
            Me.Line2 = New _Line(New Point3d(ex - 1.0, ey + 1.0, ez), New Point3d(ex + 1.0, ey - 1.0, ez))
        End Sub

        Public Function IsIntersect(Line As _Line) As Boolean
            ' A block sitting on either end of a line is not counted as a hit, which keeps the
            ' line from being split into a segment of zero length at its own end.
            If EqualPoint2d(Position, Line.MinPoint) OrElse EqualPoint2d(Position, Line.MaxPoint) Then
                Return False
            Else
                ' The second diagonal is tested only when the first one misses, so a line that
                ' runs parallel to one diagonal can still be caught by the other.
                If gfIsIntersectLineLine(Line1.MinPoint, Line1.MaxPoint, Line.MinPoint, Line.MaxPoint) Then
                    Return True
                Else
                    If gfIsIntersectLineLine(Line2.MinPoint, Line2.MaxPoint, Line.MinPoint, Line.MaxPoint) Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End If
        End Function
    End Class

End Class
End Namespace
