' Reassigns the layers of selected LINE entities that sit on layers named with a hyphen and four
' digits, treating layer numbers up to _BASELINE_MAXNUMBER as base lines and higher numbers as
' pipes. AutoSizeChange collects a filtered selection and passes the IDs to
' AutoSizeChange_AtLockDocument. That method wraps each line in _Line, links lines whose ends
' meet, and records each point where two pipes meet as a _JunctionPoint holding its widest-angle
' pair and a branch line. From every junction, TraceLoop walks outward through the linked lines,
' giving base continuations the layer of the run or of the branch. Visited lines live in the
' shared _TracedLines set, which is cleared before each junction's walk, and all edits run in one
' transaction committed at the end.
Option Strict On
Option Explicit On
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.Geometry

Imports cytalia.Common
Imports cytalia.Admin
Imports Blocks = cytalia.Common.AutoCad.Block
Imports Line_BK = cytalia.Common.AutoCad.Line
Imports Pline = cytalia.Common.AutoCad.Polyline
Imports Geometry = cytalia.Common.AutoCad.Geometry

Namespace RalriLia
    Friend Class cCmd_PipeSize

        ''' <summary>
        ''' Layer numbers from 0 up to this value mark base lines and any larger number marks a
        ''' pipe, e.g. layer "-0009" is Base and "-0010" is Pipe.
        ''' </summary>
        Const _BASELINE_MAXNUMBER As Integer = 9

        ''' <summary>
        ''' Lines already visited during the current junction's walk. Membership uses reference
        ''' identity because _Line does not override Equals, and the set is cleared per junction, so
        ''' one base line can be relayered by several walks and the last write wins.
        ''' </summary>
        Private _TracedLines As HashSet(Of _Line) = New HashSet(Of _Line)

        ''' <summary>
        ''' Interactive entry: prints the header, asks for lines and passes their IDs on with
        ''' IsDescription False so the header is not printed twice. A cancelled or empty prompt does
        ''' nothing.
        ''' </summary>
        Public Sub AutoSizeChange()

            Dim Editor As Editor = DocumentManager.MdiActiveDocument.Editor
            Dim CmdName As String = "설비 배관규격 자동 바꾸기"

            Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)

            Dim Database As Database = Editor.Document.Database


            Dim ENT_Selection As SelectionSet = GetUserSelection_Line(Editor)

            If ENT_Selection Is Nothing = False Then

                Dim LIST_ID As List(Of ObjectId) = New List(Of ObjectId)

                For Each ENT As SelectedObject In ENT_Selection
                    LIST_ID.Add(ENT.ObjectId)
                Next

                AutoSizeChange_AtLockDocument(LIST_ID, False)

            End If
        End Sub


        ''' <summary>
        ''' Does all the work inside a document lock and one transaction, so other code can call it
        ''' with a list of LINE IDs. An ID that is not a Line makes the cast throw into the Catch,
        ''' and nothing is committed.
        ''' </summary>
        Public Sub AutoSizeChange_AtLockDocument(ByVal LineList As List(Of ObjectId), ByVal IsDescription As Boolean)

            Dim Editor As Editor = DocumentManager.MdiActiveDocument.Editor
            Dim CmdName As String = "설비 배관규격 자동 바꾸기"

            If IsDescription Then
                Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)
            End If


            Dim Database As Database = Editor.Document.Database

            Using Lock As DocumentLock = Editor.Document.LockDocument

                Using ts As Transaction = Database.TransactionManager.StartTransaction

                    Try

                        Dim List_Line1 As List(Of _Line) = New List(Of _Line)
                        Dim Line As Line

                        For Each ID As ObjectId In LineList
                            ' Lines are opened read-only; TraceLoop upgrades only the ones it
                            ' relayers.
                            Line = CType(ts.GetObject(ID, OpenMode.ForRead), Line)
                            List_Line1.Add(New _Line(Line))
                        Next

                        If List_Line1.Count = 0 Then
                            Editor.WriteMessage(vbLf & CmdName & " - 작업 선이 없습니다")
                            ' Returning here leaves the transaction uncommitted, so disposing it
                            ' aborts it, which is harmless because nothing has changed yet.
                            Exit Sub
                        End If

                        '접합점 찾기
                        Dim JunctionPoints As Dictionary(Of Point3d, _JunctionPoint) = New Dictionary(Of Point3d, _JunctionPoint)

                        Dim List_Line2(List_Line1.Count - 1) As _Line
                        List_Line1.CopyTo(List_Line2)

                        Dim MaxLineCount As Integer = List_Line1.Count - 1

                        ' Each unordered pair is compared once because i2 starts after i1, and
                        ' each pair checks all four end combinations, so n lines cost about
                        ' n*(n-1)/2 pair checks.
                        For i1 As Integer = 0 To MaxLineCount

                            Dim StandardLine As _Line = List_Line2(i1)

                            For i2 As Integer = i1 + 1 To MaxLineCount

                                Dim CheckLine As _Line = List_Line2(i2)

                                For i3 As Integer = 0 To 1

                                    Dim StandardPoint As Point3d = StandardLine.Points(i3)
                                    ' Index of the standard line's far end: 0 becomes 1 and 1
                                    ' becomes 0.
                                    Dim Standard_ID_Reverse As Integer = Math.Abs(i3 - 1)

                                    For i4 As Integer = 0 To 1

                                        Dim CheckPoint As Point3d = CheckLine.Points(i4)
                                        Dim Check_ID_Reverse As Integer = Math.Abs(i4 - 1)

                                        If IsPointEqals(StandardPoint, CheckPoint) AndAlso
                                                IsLikeLine(StandardLine, CheckLine) Then

                                            ' Passing the far-end index files a neighbour touching
                                            ' Points(0) under StartFindList and one touching
                                            ' Points(1) under EndFindList, e.g. i3 = 0 gives
                                            ' Standard_ID_Reverse = 1, which AddFindLine puts in
                                            ' StartFindList.
                                            StandardLine.AddFindLine(CheckLine, Standard_ID_Reverse)
                                            CheckLine.AddFindLine(StandardLine, Check_ID_Reverse)

                                            'BaseLine 은 제외
                                            If StandardLine.LineType = _LineType.Pipe AndAlso CheckLine.LineType = _LineType.Pipe Then

                                                ' Junction keys are rounded to four decimals with Z
                                                ' dropped, so pipe ends that differ only slightly
                                                ' usually share one dictionary entry.
                                                Dim MapPoint As Point3d = StandardPoint

                                                MapPoint = Round4Point(MapPoint)

                                                ' The angle at the shared point between the two far
                                                ' ends lets _JunctionPoint decide which pair forms
                                                ' the through run and which pipe is the branch.
                                                Dim Angle As Double = Geometry.GetAngle(StandardLine.Points(Standard_ID_Reverse), MapPoint,
                                                                                        CheckLine.Points(Check_ID_Reverse))

                                                If JunctionPoints.ContainsKey(MapPoint) Then
                                                    JunctionPoints(MapPoint).AddLines(StandardLine, CheckLine, Angle)
                                                Else
                                                    JunctionPoints.Add(MapPoint, New _JunctionPoint(StandardLine, CheckLine,
                                                                                                    MapPoint, Angle))
                                                End If

                                            End If
                                        End If

                                    Next
                                Next
                            Next
                        Next

                        '접합점의 T축 설정
                        For Each Point As Point3d In JunctionPoints.Keys

                            ' Each junction starts with an empty visited set, so walks from
                            ' different junctions may cross the same base lines.
                            _TracedLines.Clear()
                            Dim JunctionPoint As _JunctionPoint = JunctionPoints(Point)
                            ' StraightLayer holds the branch (TLine) layer, or an empty string
                            ' when the junction has no branch; TraceLoop then skips all
                            ' second-widest relayering.
                            Dim StraightLayer As String = If(JunctionPoint.TLine Is Nothing, "", JunctionPoint.TLine.LayerName)

                            '직선 레이어 설정 후 점 탐색 재귀
                            For i1 As Integer = 0 To 1

                                ' Each line of the widest pair is walked away from the junction,
                                ' starting at its far end and carrying its own layer as the
                                ' straight layer.
                                Dim StraightLine As _Line = JunctionPoint.MaxAngleLine(i1)

                                If StraightLine Is Nothing = False Then

                                    If IsPointEqals(Point, StraightLine.Points(0)) Then
                                        TraceLoop(StraightLine,
                                                  StraightLine.Points(1),
                                                  StraightLine.LayerName,
                                                  StraightLayer)
                                    Else
                                        TraceLoop(StraightLine,
                                                  StraightLine.Points(0),
                                                  StraightLine.LayerName,
                                                  StraightLayer)
                                    End If

                                End If
                            Next

                            'T축 레이어 설정 후 점 탐색 재귀
                            Dim TLine As _Line = JunctionPoint.TLine

                            ' The branch is walked with its own layer as both straight and branch
                            ' layer, so every base line reached from it takes the branch's layer.
                            If TLine Is Nothing = False Then
                                If IsPointEqals(Point, TLine.Points(0)) Then
                                    TraceLoop(TLine,
                                                TLine.Points(1),
                                                StraightLayer,
                                                StraightLayer)
                                Else
                                    TraceLoop(TLine,
                                                TLine.Points(0),
                                                StraightLayer,
                                                StraightLayer)
                                End If
                            End If

                        Next


                        ' Counts lines flagged by TraceLoop; a line relayered more than once still
                        ' counts once.
                        Dim ModifyCount As Integer

                        For Each L As _Line In List_Line2
                            If L.IsModified Then ModifyCount += 1
                        Next

                        ts.Commit()

                        Editor.WriteMessage(vbLf & CmdName & " 완료! (" & ModifyCount.ToString & " 개)")

                    Catch ex As System.Exception
                        ' The error is reported and the transaction is disposed without Commit, so
                        ' layer changes made so far are rolled back.
                        Admin.AutoCad.Editor.WriteMessageError(Editor, CmdName, ex)

                    End Try

                End Using

            End Using
        End Sub


        ''' <summary>
        ''' Wraps one LINE with its endpoints, its layer-derived type and the neighbours touching
        ''' each end. The main scan fills the neighbour lists through AddFindLine, and TraceLoop
        ''' reads them.
        ''' </summary>
        Private Class _Line

            Public Line As Line
            Public Points(1) As Point3d
            Public ObjectId As ObjectId

            Public ReadOnly Property LineType As _LineType
            Public ReadOnly Property LayerName As String
            Public ReadOnly Property StartFindList As List(Of cCmd_PipeSize._Line)
            Public ReadOnly Property EndFindList As List(Of cCmd_PipeSize._Line)

            Private _LayerNumber As Integer

            Public Sub New(ByVal Line As Line)

                _StartFindList = New List(Of cCmd_PipeSize._Line)
                _EndFindList = New List(Of cCmd_PipeSize._Line)

                Me.Line = Line
                Me.ObjectId = Line.ObjectId

                Points(0) = Line.StartPoint
                Points(1) = Line.EndPoint

                _LayerName = Line.Layer

                LineType = GetLineType(_LayerName)

            End Sub

            Public IsModified As Boolean

            ''' <summary>
            ''' Index names this line's far end, not the touching end: 1 files the neighbour under
            ''' StartFindList, and any other value files it under EndFindList.
            ''' </summary>
            Public Sub AddFindLine(ByVal Line As _Line, ByVal Index As Integer)

                If Index = 1 Then
                    StartFindList.Add(Line)
                Else
                    EndFindList.Add(Line)
                End If

            End Sub

            Private Function GetLineType(ByVal LayerName As String) As _LineType

                ' Drops the first character and parses the rest, e.g. "-0012" gives 12 and so
                ' Pipe. A remainder that is not an integer makes Convert.ToInt32 throw.
                _LayerNumber = Convert.ToInt32(LayerName.Remove(0, 1))

                If _LayerNumber <= _BASELINE_MAXNUMBER Then Return _LineType.Base Else Return _LineType.Pipe

            End Function

        End Class

        Private Enum _LineType
            Base
            Pipe
        End Enum

        ''' <summary>
        ''' 2개 이상 가질수 있음
        ''' </summary>
        Private Class _JunctionPoint

            Public FindPoint As Point3d
            Public MaxAngleLine(1) As _Line
            Public MaxAngle As Double

            Public TLine As _Line

            Public Sub New(ByVal Line1 As _Line, ByVal Line2 As _Line,
                           ByVal Point As Point3d, ByVal Angle As Double)

                FindPoint = Point

                AddLines(Line1, Line2, Angle)

            End Sub


            ''' <summary>
            ''' Keeps the widest pair in MaxAngleLine and makes TLine a line outside that pair.
            ''' Because MaxAngle = Nothing compares against 0, a stored angle of 0 counts as unset.
            ''' Example with pipes A, B and C: (A,C) at 90 is stored first; (A,B) at 180 replaces it
            ''' and C, absent from the new pair, becomes TLine; a later (B,C) at 90 keeps the pair
            ''' and sets TLine to C again.
            ''' </summary>
            Public Sub AddLines(ByVal Line1 As _Line, ByVal Line2 As _Line, ByVal Angle As Double)

                If MaxAngle = Nothing Then
                    MaxAngle = Angle
                    MaxAngleLine(0) = Line1
                    MaxAngleLine(1) = Line2
                Else
                    If MaxAngle < Angle Then


                        For i1 As Integer = 0 To 1
                            If Line1.ObjectId.Equals(MaxAngleLine(i1).ObjectId) = False AndAlso
                                                                Line2.ObjectId.Equals(MaxAngleLine(i1).ObjectId) = False Then
                                TLine = MaxAngleLine(i1)
                            End If
                        Next

                        MaxAngle = Angle
                        MaxAngleLine(0) = Line1
                        MaxAngleLine(1) = Line2

                    Else
                        ' When the new pair is not wider, whichever of its lines is outside the
                        ' current pair becomes TLine; if both are outside, the second one wins.
                        For Each L As _Line In {Line1, Line2}
                            If L.ObjectId.Equals(MaxAngleLine(0).ObjectId) = False AndAlso
                                    L.ObjectId.Equals(MaxAngleLine(1).ObjectId) = False Then
                                TLine = L
                            End If
                        Next
                    End If
                End If

            End Sub

        End Class

#Region " Object Function "

        ''' <summary>
        ''' Two base lines link only when they share a layer, while any pair involving a pipe always
        ''' links, so walks move along one base layer and across pipes.
        ''' </summary>
        Private Function IsLikeLine(ByVal Line1 As _Line, ByVal Line2 As _Line) As Boolean

            If Line1.LineType = _LineType.Base AndAlso Line2.LineType = _LineType.Base Then
                Return Line1.LayerName = Line2.LayerName
            Else
                Return True
            End If

        End Function

        ''' <summary>
        ''' Compares only X and Y and ignores Z; both differences must be under 0.0001.
        ''' </summary>
        Private Function IsPointEqals(ByVal Point1 As Point3d, ByVal Point2 As Point3d) As Boolean
            Dim X As Double = Math.Abs(Point1.X - Point2.X)
            Dim Y As Double = Math.Abs(Point1.Y - Point2.Y)

            'mm
            Return X < 0.0001 AndAlso Y < 0.0001
        End Function

        ''' <summary>
        ''' 반올림 정밀도 맞추기
        ''' </summary>
        Private Function Round4Point(ByVal Point As Point3d) As Point3d
            ' Setting Z to 0 keeps the dictionary key consistent with IsPointEqals, which also
            ' ignores Z, e.g. (3.14159, 2.0, 5) becomes (3.1416, 2.0, 0).
            Return New Point3d(Round4(Point.X), Round4(Point.Y), 0)
        End Function

        Private Function Round4(ByVal d As Double) As Double
            Return Math.Round(d, 4, MidpointRounding.AwayFromZero)
        End Function

        ''' <summary>
        ''' Walks from Line out of its NextPoint end. The widest-angle neighbour there, if it is a
        ''' base line, gets StraightLayerName and is walked from its far end. The second widest base
        ''' neighbour gets TLayerName when that name is not empty. A pipe neighbour is never
        ''' relayered, and the walk stops there.
        ''' </summary>
        Private Sub TraceLoop(ByVal Line As _Line, ByVal NextPoint As Point3d, ByVal StraightLayerName As String, ByVal TLayerName As String)

            Dim MaxAngle As Double = Nothing
            Dim MaxAngleLine As _Line = Nothing
            Dim SecondMaxAngleLine As _Line = Nothing
            Dim SecondMaxAngle As Double = Nothing

            ' HashSet.Add returns False for a line already visited, which stops cycles within one
            ' junction's walk.
            If _TracedLines.Add(Line) = False Then Exit Sub

            ' The check uses the tolerance, so any NextPoint that is not near Points(0) selects
            ' EndFindList.
            Dim LineList As List(Of cCmd_PipeSize._Line) = If(IsPointEqals(NextPoint, Line.Points(0)), Line.StartFindList, Line.EndFindList)

            For Each CheckLine As cCmd_PipeSize._Line In LineList

                ' Collects the far ends of Line and CheckLine, meaning the endpoints not at
                ' NextPoint, with duplicates removed by exact equality. If both far ends are
                ' exactly equal, only Raw(0) is filled and Raw(1) keeps its default origin.
                Dim StandardPointList As Dictionary(Of Point3d, Boolean) = New Dictionary(Of Point3d, Boolean)

                For i3 As Integer = 0 To 1
                    If IsPointEqals(NextPoint, Line.Points(i3)) = False _
                        AndAlso StandardPointList.ContainsKey(Line.Points(i3)) = False Then

                        StandardPointList.Add(Line.Points(i3), True)
                    End If
                Next

                For i3 As Integer = 0 To 1
                    If IsPointEqals(NextPoint, CheckLine.Points(i3)) = False _
                        AndAlso StandardPointList.ContainsKey(CheckLine.Points(i3)) = False Then

                        StandardPointList.Add(CheckLine.Points(i3), True)
                    End If
                Next

                Dim Index As Integer = -1
                Dim Raw(1) As Point3d

                For Each P As Point3d In StandardPointList.Keys
                    Index += 1
                    Raw(Index) = P
                Next

                ' The angle at NextPoint between the two far ends ranks how well CheckLine
                ' continues Line.
                Dim Angle As Double = Geometry.GetAngle(Raw(0), NextPoint, Raw(1))

                ' Nothing for a Double is 0, so this branch also runs while the stored maximum is
                ' still 0.
                If MaxAngle = Nothing Then
                    MaxAngle = Angle
                    MaxAngleLine = CheckLine
                Else
                    ' SecondMaxAngleLine keeps the second widest neighbour.
                    If MaxAngle < Angle Then
                        SecondMaxAngleLine = MaxAngleLine
                        SecondMaxAngle = MaxAngle
                        MaxAngle = Angle
                        MaxAngleLine = CheckLine
                    ElseIf SecondMaxAngleLine Is Nothing OrElse SecondMaxAngle < Angle Then
                        SecondMaxAngleLine = CheckLine
                        SecondMaxAngle = Angle
                    End If
                End If

            Next


            ' Only a base line is relayered and followed; if the widest neighbour is a pipe, the
            ' straight walk stops here.
            If MaxAngleLine Is Nothing = False Then
                If MaxAngleLine.LineType = _LineType.Base Then
                    ' The line was opened ForRead, so it must be upgraded within the same
                    ' transaction before its layer can be set.
                    If MaxAngleLine.Line.IsWriteEnabled = False Then MaxAngleLine.Line.UpgradeOpen()
                    ' IsModified is set only when the layer actually changes, so lines that
                    ' already had the target layer are not counted.
                    If MaxAngleLine.Line.Layer <> StraightLayerName Then
                        MaxAngleLine.Line.Layer = StraightLayerName
                        MaxAngleLine.IsModified = True
                    End If

                    If IsPointEqals(NextPoint, MaxAngleLine.Points(0)) Then
                        TraceLoop(MaxAngleLine, MaxAngleLine.Points(1), StraightLayerName, TLayerName)
                    Else
                        TraceLoop(MaxAngleLine, MaxAngleLine.Points(0), StraightLayerName, TLayerName)
                    End If
                End If

            End If

            ' This runs in addition to the widest-neighbour step, so one call can start two
            ' further walks; from here on the branch layer is passed as both layers.
            If TLayerName.Length > 0 AndAlso
                SecondMaxAngleLine Is Nothing = False AndAlso
                SecondMaxAngleLine.LineType = _LineType.Base Then

                If SecondMaxAngleLine.Line.IsWriteEnabled = False Then SecondMaxAngleLine.Line.UpgradeOpen()
                If SecondMaxAngleLine.Line.Layer <> TLayerName Then
                    SecondMaxAngleLine.Line.Layer = TLayerName
                    SecondMaxAngleLine.IsModified = True
                End If

                If IsPointEqals(NextPoint, SecondMaxAngleLine.Points(0)) Then
                    TraceLoop(SecondMaxAngleLine, SecondMaxAngleLine.Points(1), TLayerName, TLayerName)
                Else
                    TraceLoop(SecondMaxAngleLine, SecondMaxAngleLine.Points(0), TLayerName, TLayerName)
                End If
            End If

        End Sub


        ''' <summary>
        ''' Prompts for LINE entities whose layer is a hyphen followed by four digits, the form
        ''' GetLineType parses. Returns Nothing on cancel, error or an empty selection.
        ''' </summary>
        Private Function GetUserSelection_Line(ByRef Editor As Editor) As SelectionSet

            Dim FilterList(3) As TypedValue

            FilterList(0) = New TypedValue(DxfCode.Operator, "<and") '&
            FilterList(1) = New TypedValue(DxfCode.LayerName, "-####") '레이어 명
            FilterList(2) = New TypedValue(DxfCode.Start, "Line") '원형
            FilterList(3) = New TypedValue(DxfCode.Operator, "and>") '&

            Dim SelectionFIlter As SelectionFilter = New SelectionFilter(FilterList)
            Dim SelectionOptions As PromptSelectionOptions = New PromptSelectionOptions

            SelectionOptions.MessageForAdding = vbLf & " 솔타입 선 선택: "

            Dim SelRes As PromptSelectionResult = Editor.GetSelection(SelectionOptions, SelectionFIlter)

            If SelRes.Status <> PromptStatus.OK Then
                GetUserSelection_Line = Nothing
            ElseIf SelRes.Value.Count = 0 Then
                GetUserSelection_Line = Nothing
            Else
                GetUserSelection_Line = SelRes.Value
            End If

        End Function

#End Region

    End Class
End Namespace
