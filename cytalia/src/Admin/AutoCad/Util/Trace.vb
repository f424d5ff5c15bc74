' Orders a set of AutoCAD lines into one connected run and finds the "-Sol-E1" block references
' that sit on the run's open ends. LineOrder wraps each line with rounded end points, starts from
' the first line and calls the recursive TraceLoop. TraceLoop follows lines meeting a line's far
' end depth-first and queues lines meeting its near end as branches, which LineOrder traces in
' later rounds. Each line is removed from the shared work list once claimed, so it is placed only
' once, and end points never marked used become the end points. FindEndBlock matches those points
' against block positions rounded by the same Round, so equal keys line up.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace Admin.AutoCad.Util
    Public Class Trace
        ''' <summary>
        ''' Distance allowed between two points still counted as the same point in the 2D
        ''' comparisons that pass it.
        ''' </summary>
        Private Const _Tolerance As Double = 0.01
        ''' <summary>
        ''' Decimal places kept by Round; line ends and block positions both go through it so they
        ''' can be compared and used as dictionary keys.
        ''' </summary>
        Private Const _RoundPoint As Integer = 2

        ''' <summary>
        ''' Tracing state for one source line; TraceLoop fills StartPoint, EndPoint, Distance, Angle
        ''' and the used flags as the line is claimed.
        ''' </summary>
        Private Class _Line
            Public Line As Autodesk.AutoCAD.DatabaseServices.Line
            Private _Point1 As Point3d
            Private _Point2 As Point3d
            Private _IndexKey As Integer
            Private _Distance As Double
            Private _Angle As Double
            Private _StartPoint As Point3d
            Private _EndPoint As Point3d
            ''' <summary>
            ''' 1 when the line was found at the far end of the line being traced, 0 when at its
            ''' near end; 1 puts it on the straight run, 0 makes it a branch.
            ''' </summary>
            Private _FindByEndPoint As Integer
            ''' <summary>
            ''' An end still False after tracing touches no other line and is reported as an end
            ''' point.
            ''' </summary>
            Private _Point1Used As Boolean
            Private _Point2Used As Boolean

            Public ReadOnly Property Point1 As Point3d
                Get
                    Return _Point1
                End Get
            End Property

            Public ReadOnly Property Point2 As Point3d
                Get
                    Return _Point2
                End Get
            End Property

            Public ReadOnly Property IndexKey As Integer
                Get
                    Return _IndexKey
                End Get
            End Property

            Public Property Distance As Double
                Get
                    Return _Distance
                End Get
                Set(value As Double)
                    _Distance = value
                End Set
            End Property

            Public Property Angle As Double
                Get
                    Return _Angle
                End Get
                Set(value As Double)
                    _Angle = value
                End Set
            End Property

            Public Property StartPoint As Point3d
                Get
                    Return _StartPoint
                End Get
                Set(value As Point3d)
                    _StartPoint = value
                End Set
            End Property

            Public Property EndPoint As Point3d
                Get
                    Return _EndPoint
                End Get
                Set(value As Point3d)
                    _EndPoint = value
                End Set
            End Property

            Public Property FindByEndPoint As Integer
                Get
                    Return _FindByEndPoint
                End Get
                Set(value As Integer)
                    _FindByEndPoint = value
                End Set
            End Property

            Public Property Point1Used As Boolean
                Get
                    Return _Point1Used
                End Get
                Set(value As Boolean)
                    _Point1Used = value
                End Set
            End Property

            Public Property Point2Used As Boolean
                Get
                    Return _Point2Used
                End Get
                Set(value As Boolean)
                    _Point2Used = value
                End Set
            End Property

            Public Sub New(Line As Autodesk.AutoCAD.DatabaseServices.Line, IndexKey As Integer)
                Me.Line = Line
                ' Rounding here lets later exact comparisons such as the one in TraceLoop match
                ' ends that differ only past the second decimal.
                _Point1 = Trace.Round(Line.StartPoint)
                _Point2 = Trace.Round(Line.EndPoint)
                _IndexKey = IndexKey
            End Sub
        End Class

        ''' <summary>
        ''' LineList must hold at least one line, since element 0 is read unguarded. Lines that
        ''' never connect to the traced network stay in the work list and are not added to
        ''' OrderedLineList. EndBlockPointList may be Nothing when only the order is wanted.
        ''' </summary>
        Public Sub LineOrder(LineList As List(Of Autodesk.AutoCAD.DatabaseServices.Line), EndBlockPointList As List(Of Point3d), OrderedLineList As List(Of Autodesk.AutoCAD.DatabaseServices.Line))
            Dim _LineList As New List(Of _Line)
            Dim _CurrentLine As _Line

            For Index As Integer = 0 To LineList.Count - 1
                Dim Line = LineList(Index)
                _LineList.Add(New _Line(Line, Index))
            Next

            _CurrentLine = _LineList(0)
            'ลบเส้นออกจากลิสต์
            _LineList.RemoveAt(0)

            'ตรวจจุดปลาย 
            Dim Point1Used = False
            Dim Point2Used = False
            For Each ItemLine In _LineList
                ' Only one end is credited per line: if an item matches Point1, Point2 is not
                ' checked against that same item.
                If Common.AutoCad.Geometry.EqualPoint2d(_CurrentLine.Point1, ItemLine.Point1, _Tolerance) OrElse Common.AutoCad.Geometry.EqualPoint2d(_CurrentLine.Point1, ItemLine.Point2, _Tolerance) Then
                    Point1Used = True
                ElseIf Common.AutoCad.Geometry.EqualPoint2d(_CurrentLine.Point2, ItemLine.Point1, _Tolerance) OrElse Common.AutoCad.Geometry.EqualPoint2d(_CurrentLine.Point2, ItemLine.Point2, _Tolerance) Then
                    Point2Used = True
                Else
                    ' No shared end, so a line crossing exactly at one of the first line's ends
                    ' also counts as touching it.
                    Dim Point = Round(RalriLia.RalriLiaGeometry.gfGetIntersectLineLine(_CurrentLine.Point1, _CurrentLine.Point2, ItemLine.Point1, ItemLine.Point2))
                    If Common.AutoCad.Geometry.EqualPoint2d(Point, _CurrentLine.Point1, _Tolerance) Then
                        Point1Used = True
                    ElseIf Common.AutoCad.Geometry.EqualPoint2d(Point, _CurrentLine.Point2, _Tolerance) Then
                        Point2Used = True
                    End If
                End If
            Next

            Dim LineStraight As New List(Of _Line) From {_CurrentLine} 'เก็บเส้นชุดแรก
            Dim LineBranch As List(Of _Line)
            ' If no other line touches either end, the first line alone is the path and both its
            ' ends are open ends.
            If Point1Used OrElse Point2Used Then
                Dim PointStartTrace As Point3d
                ' The trace starts at the free end, so TraceLoop treats the connected end as the
                ' far end and walks toward the rest of the network. For example, if only Point1
                ' touches another line, the trace starts at Point2.
                If Point1Used Then '์แหล่งปลายสาย
                    PointStartTrace = _CurrentLine.Point2
                Else
                    PointStartTrace = _CurrentLine.Point1
                End If

                LineBranch = New List(Of _Line)
                ' Each round traces the branches found in the previous round; it ends when a round
                ' yields no new branch.
                Do
                    TraceLoop(_LineList, _CurrentLine, PointStartTrace, LineStraight, LineBranch)

                    If LineBranch.Count = 0 Then
                        Exit Do
                    End If
                    ' Reversing makes branches found last, deepest in the run, get traced first.
                    LineBranch.Reverse()

                    ' The branch list is copied and cleared because TraceLoop adds to it; adding
                    ' to a list while For Each walks it would throw.
                    Dim ary(LineBranch.Count - 1) As _Line
                    LineBranch.CopyTo(ary)
                    LineBranch.Clear()
                    For Each tmpline In ary
                        LineStraight.Add(tmpline)
                        ' A branch's StartPoint is where it meets the run, so tracing continues
                        ' from its other end, away from the junction.
                        TraceLoop(_LineList, tmpline, tmpline.StartPoint, LineStraight, LineBranch)
                    Next
                Loop

                For Each itemLine In LineStraight
                    OrderedLineList.Add(itemLine.Line)
                Next

                ' Ends are read only after every round, since later TraceLoop calls can still set
                ' the used flags.
                If Not EndBlockPointList Is Nothing Then
                    For Each itemLine In LineStraight
                        If Not itemLine.Point1Used Then
                            EndBlockPointList.Add(itemLine.Point1)
                        End If
                        If Not itemLine.Point2Used Then
                            EndBlockPointList.Add(itemLine.Point2)
                        End If
                    Next

                    For Each itemLine In LineBranch
                        If Not itemLine.Point1Used Then
                            EndBlockPointList.Add(itemLine.Point1)
                        End If
                        If Not itemLine.Point2Used Then
                            EndBlockPointList.Add(itemLine.Point2)
                        End If
                    Next
                End If
            Else
                ' An isolated first line is the whole result, and both of its ends count as end
                ' points.
                OrderedLineList.Add(_CurrentLine.Line)
                If Not EndBlockPointList Is Nothing Then
                    EndBlockPointList.AddRange({_CurrentLine.Point1, _CurrentLine.Point2})
                End If
            End If
        End Sub

        ''' <summary>
        ''' Claims every remaining line that touches CurrentLine, at a shared end or through an
        ''' intersection at one of CurrentLine's ends. Lines at the far end, the end opposite
        ''' StartPoint, are traced recursively into LineStraight. Lines at StartPoint are added to
        ''' LineBranch for the caller.
        ''' </summary>
        Private Sub TraceLoop(LineList As List(Of _Line), CurrentLine As _Line, StartPoint As Point3d, LineStraight As List(Of _Line), LineBranch As List(Of _Line))
            Dim PreviousPoint As Point3d
            ' The far end is the one that is not StartPoint; StartPoint is always one of the
            ' line's own rounded points, so exact equality works.
            If CurrentLine.Point1 = StartPoint Then
                PreviousPoint = CurrentLine.Point2
            Else
                PreviousPoint = CurrentLine.Point1
            End If

            Dim Lines As New List(Of _Line)
            ' Walking backward keeps RemoveAt from shifting lines not yet visited.
            For Index As Integer = LineList.Count - 1 To 0 Step -1
                Dim ItemLine = LineList(Index)

                Dim Point As New Point3d
                Dim Touches = True
                ' The checks test Point1 before Point2, so a line sharing both ends credits only
                ' Point1.
                If Common.AutoCad.Geometry.EqualPoint2d(CurrentLine.Point1, ItemLine.Point1) Then '00
                    Point = ItemLine.Point1
                    CurrentLine.Point1Used = True
                ElseIf Common.AutoCad.Geometry.EqualPoint2d(CurrentLine.Point1, ItemLine.Point2) Then '01
                    Point = ItemLine.Point2
                    CurrentLine.Point1Used = True
                ElseIf Common.AutoCad.Geometry.EqualPoint2d(CurrentLine.Point2, ItemLine.Point1) Then '11
                    Point = ItemLine.Point1
                    CurrentLine.Point2Used = True
                ElseIf Common.AutoCad.Geometry.EqualPoint2d(CurrentLine.Point2, ItemLine.Point2) Then '12
                    Point = ItemLine.Point2
                    CurrentLine.Point2Used = True
                Else
                    Point = Round(RalriLia.RalriLiaGeometry.gfGetIntersectLineLine(CurrentLine.Point1, CurrentLine.Point2, ItemLine.Point1, ItemLine.Point2))
                    If Common.AutoCad.Geometry.EqualPoint2d(Point, CurrentLine.Point1, _Tolerance) Then
                        CurrentLine.Point1Used = True
                    ElseIf Common.AutoCad.Geometry.EqualPoint2d(Point, CurrentLine.Point2, _Tolerance) Then
                        CurrentLine.Point2Used = True
                    Else
                        Touches = False
                    End If
                End If

                ' Touches is False when the line meets the current one at no end point.
                If Touches Then
                    ' Example: current (0,0)-(10,0) traced from (0,0). A line meeting at (10,0)
                    ' gets 1 and continues the run. A line meeting at (0,0) gets 0 and becomes a
                    ' branch.
                    ItemLine.FindByEndPoint = If(Common.AutoCad.Geometry.EqualPoint2d(PreviousPoint, Point, _Tolerance), 1, 0)
                    ' The item is oriented so StartPoint is the touching end and EndPoint the end
                    ' the trace continues from.
                    If Common.AutoCad.Geometry.EqualPoint2d(Point, ItemLine.Point1, _Tolerance) Then
                        ItemLine.StartPoint = ItemLine.Point1
                        ItemLine.EndPoint = ItemLine.Point2
                        ItemLine.Point1Used = True
                    ElseIf Common.AutoCad.Geometry.EqualPoint2d(Point, ItemLine.Point2, _Tolerance) Then
                        ItemLine.StartPoint = ItemLine.Point2
                        ItemLine.EndPoint = ItemLine.Point1
                        ItemLine.Point2Used = True
                    End If
                    ' Measured from the current line's trace start to the meeting point; it only
                    ' breaks ties between lines at equal angles.
                    ItemLine.Distance = Common.AutoCad.Geometry.GetLineLength2d(StartPoint, Point)
                    ' Angle at the meeting point between the current line's start and the item's
                    ' far end, as GetAngle returns it.
                    ItemLine.Angle = Common.AutoCad.Geometry.GetAngle(StartPoint, Point, ItemLine.EndPoint)
                    Lines.Add(ItemLine)

                    ' Removing the claimed line means no later call can collect it again.
                    LineList.RemoveAt(Index)
                End If
            Next

            ' Sort order: far-end lines (1) first, then larger angle first, then greater distance
            ' first when angles are equal.
            Lines.Sort(Function(a As _Line, b As _Line)
                           If a.FindByEndPoint = b.FindByEndPoint Then
                               If a.Angle = b.Angle Then '2 เส้นอยู่เส้นเดียวกัน
                                   Return (-1 * a.Distance.CompareTo(b.Distance))
                               Else '2 เส้นเป็นเส้นแยก
                                   Return (-1 * a.Angle.CompareTo(b.Angle))
                               End If
                           Else
                               Return (-1 * a.FindByEndPoint.CompareTo(b.FindByEndPoint))
                           End If
                       End Function)

            Dim CheckAddBranch = False
            For Each Item In Lines
                ' Once any line goes to branches, every later line does too. Because of the sort,
                ' this sends all far-end lines to be traced and all near-end lines to LineBranch.
                Dim CheckTrace = If(CheckAddBranch, False, (Not Item.FindByEndPoint = 0))

                If CheckTrace Then
                    LineStraight.Add(Item)
                    TraceLoop(LineList, Item, Item.StartPoint, LineStraight, LineBranch)
                Else
                    CheckAddBranch = True
                    LineBranch.Add(Item)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Returns one block per end point that has a block at the same rounded position, so
        ''' repeated end points give repeated blocks. The returned objects are opened through Trans
        ''' and belong to it.
        ''' </summary>
        Public Function FindEndBlock(Editor As Autodesk.AutoCAD.EditorInput.Editor, Trans As Transaction, EndBlockPointList As List(Of Point3d)) As List(Of BlockReference)
            Dim BlockDict = GetBlockDict(Editor, Trans)
            Dim BlockList As New List(Of BlockReference)

            If EndBlockPointList.Count = 0 Then Return BlockList

            For Each Point In EndBlockPointList
                If BlockDict.ContainsKey(Point) Then
                    BlockList.Add(BlockDict(Point))
                End If
            Next

            Return BlockList
        End Function

        ''' <summary>
        ''' Maps each matching block's rounded insertion point to the block; when two blocks share a
        ''' position, the first one selected is kept.
        ''' </summary>
        Private Function GetBlockDict(Editor As Autodesk.AutoCAD.EditorInput.Editor, Trans As Transaction) As Dictionary(Of Point3d, BlockReference)
            Dim Dict As New Dictionary(Of Point3d, BlockReference)
            Dim PickSet = GetSelectAllSolE1Block(Editor)
            If PickSet Is Nothing Then Return Dict

            For Each Obj As SelectedObject In PickSet
                ' Opened read-only in the caller's transaction; the selection filter admits only
                ' block inserts, so the cast holds.
                Dim BlockRef As BlockReference = Trans.GetObject(Obj.ObjectId, OpenMode.ForRead)
                Dim BlockPoint = Round(BlockRef.Position)

                If Not Dict.ContainsKey(BlockPoint) Then
                    Dict.Add(BlockPoint, BlockRef)
                End If
            Next

            Return Dict
        End Function

        Private Function GetSelectAllSolE1Block(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
            ' Selection filter that keeps only block references (Insert entities) whose block name
            ' is "-Sol-E1".
            Dim Params() As TypedValue = {
                                      New TypedValue(DxfCode.Operator, "<and"),
                                        New TypedValue(DxfCode.BlockName, "-Sol-E1"),
                                        New TypedValue(DxfCode.Start, "Insert"),
                                      New TypedValue(DxfCode.Operator, "and>")
                                      }
            Dim Filter As New SelectionFilter(Params)
            Dim SelResult As PromptSelectionResult = Editor.SelectAll(Filter)

            ' A failed or cancelled selection and an empty one both yield Nothing, which
            ' GetBlockDict treats as no blocks.
            If SelResult.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf SelResult.Value.Count = 0 Then
                Return Nothing
            End If

            Return SelResult.Value
        End Function

        Public Shared Function Round(Point As Point3d) As Point3d
            Return New Point3d(Round(Point.X), Round(Point.Y), Round(Point.Z))
        End Function

        ''' <summary>
        ''' Midpoints round away from zero: 0.125 becomes 0.13, not 0.12 as banker's rounding would
        ''' give, and -0.125 becomes -0.13.
        ''' </summary>
        Public Shared Function Round(Value As Double) As Double
            Return Math.Round(Value, _RoundPoint, MidpointRounding.AwayFromZero)
        End Function

    End Class
End Namespace
