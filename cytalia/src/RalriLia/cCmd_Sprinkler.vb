' Assigns pipe-size layers to sprinkler pipe lines in the active drawing. The constructor builds a
' head-count-to-size table from the chosen size list. Make collects the selected lines and head
' blocks, keyed by endpoints rounded to two decimals. It finds where a line on another "-####"
' layer touches a "-0001" line, and from there TraceLoop walks the connected "-0001" network
' depth-first. Make then walks the collected segments back from the far ends, counting heads and
' mapping each count to a size through GetSize. It moves each line onto layer "-" plus the
' four-digit size, and all changes commit in one transaction.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin
Namespace RalriLia
    Class cCmd_Sprinkler

        ''' <summary>
        ''' Chooses the size list: UserConfig reads it from configuration, Fix1 uses FixedValue1,
        ''' and any other value falls through to FixedValue2.
        ''' </summary>
        Public Enum SprinklerType
            UserConfig = 1
            Fix1 = 2
            Fix2 = 3
        End Enum

        ''' <summary>
        ''' Maps each rounded endpoint to every "-0001" line that ends there; Make rebuilds it on
        ''' each run and TraceLoop reads it, so it must be filled before tracing.
        ''' </summary>
        Private _LineDict As Dictionary(Of Point3d, _LineList)
        ''' <summary>
        ''' Size returned for any head count above _HeadCountMax; taken from the last entry of the
        ''' size list.
        ''' </summary>
        Private _SizeMax As Integer
        ''' <summary>
        ''' Highest head count with an entry in _SizeMapDict, or -1 when the list has a single entry
        ''' so that every count maps to _SizeMax.
        ''' </summary>
        Private _HeadCountMax As Integer
        ''' <summary>
        ''' Head count to pipe size for every count from 0 up to the HeadCount of the second-to-last
        ''' list entry.
        ''' </summary>
        Private _SizeMapDict As Dictionary(Of Integer, Integer)
        Private _SprinklerConfig As New Config.SprinklerSize
        '소스 좌표는 기존 캐드 이런저런 이유로 소숫점 1~3자리 차이날 경우가 있을 수 있다.
        '폐곡선을 찾기위해 소숫점 2째 자리 반올림 처리한다.
        Private Shared Function GetPoint3dRound2(Point As Point3d) As Point3d
            ' Z is dropped, so ends that differ only in elevation land on the same key; e.g.
            ' (12.3456, 7.001, 5) becomes (12.35, 7, 0).
            Dim X As Double = Math.Round(Point.X, 2, MidpointRounding.AwayFromZero)
            Dim Y As Double = Math.Round(Point.Y, 2, MidpointRounding.AwayFromZero)
            Return New Point3d(X, Y, 0)
        End Function
        ''' <summary>
        ''' The table is built once here, so an instance keeps the mapping of the type it was
        ''' created with.
        ''' </summary>
        Sub New(ByVal SprinklerType As SprinklerType)
            '지정 비교 수 이상은 마직막 사이즈로 제한 함
            SetSizeMap(SprinklerType)
        End Sub
        Private Sub SetSizeMap(SprinklerType As SprinklerType)
            If _SizeMapDict Is Nothing Then
                _SizeMapDict = New Dictionary(Of Integer, Integer)
            End If
            Dim List As List(Of Config.SprinklerSize.SprinkerItem)
            Select Case SprinklerType
                Case SprinklerType.UserConfig
                    List = _SprinklerConfig.ReadConfig
                Case SprinklerType.Fix1
                    List = _SprinklerConfig.FixedValue1
                Case Else
                    List = _SprinklerConfig.FixedValue2
            End Select

            Dim Max As Integer = List.Count - 1
            Dim i As Integer
            Dim z As Integer
            Dim PreHeadCount As Integer = 0
            ' With a single entry no map is built, and -1 makes every count exceed _HeadCountMax.
            If Max = 0 Then
                _SizeMax = List(0).Size
                _HeadCountMax = -1
            Else
                ' Each entry but the last fills counts from the end of the previous range up to
                ' its own HeadCount; e.g. entries (HeadCount 2, size 25), (3, 32), (last, 40) give
                ' 0–2→25 and 3→32, with _HeadCountMax 3 and _SizeMax 40, so GetSize(5) returns 40.
                ' The last entry's HeadCount is not read.
                For i = 0 To Max
                    Dim Item = List(i)
                    If i = Max Then
                        '마지막 사이즈 일때
                        _SizeMax = Item.Size
                    Else
                        For z = PreHeadCount To Item.HeadCount
                            _SizeMapDict.Add(z, Item.Size)
                            _HeadCountMax = z
                        Next
                        ' After the For loop z is one past Item.HeadCount, so the next range
                        ' starts just above it without repeating a key.
                        PreHeadCount = z
                    End If
                Next
            End If

        End Sub
        Public Sub Make()
            Dim ED As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim CmdName As String = "스프링클러 레이어 번호 만들기"
            Admin.AutoCad.Editor.WriteMessage(ED, CmdName)
            Dim DWG As Database
            DWG = ED.Document.Database
            ' Layer creation and reassignments reach the drawing only at Commit; the Finally
            ' disposes the transaction, also when the selection is cancelled and the method exits
            ' early.
            Dim TR As Transaction = DWG.TransactionManager.StartTransaction()
            Dim Count As Integer = 0

            Try
                Dim Sset As SelectionSet = GetSelection_BlockLineAndPolyline(ED)
                If Sset Is Nothing Then
                    Exit Sub
                End If
                ' Only the presence of a head block at a rounded point matters; the first block at
                ' a point is kept and later ones there are skipped.
                Dim BlockDict As New Dictionary(Of Point3d, _Block)
                ' Endpoints of selected lines on any "-####" layer other than "-0001", used only
                ' to find start points.
                Dim KeySpinklerSourceDict As New Dictionary(Of Point3d, _LineList)
                _LineDict = New Dictionary(Of Point3d, _LineList)

                Dim Enty As Entity
                For Each Item As SelectedObject In Sset
                    Enty = TR.GetObject(Item.ObjectId, OpenMode.ForRead)
                    Select Case True
                        Case TypeOf Enty Is Line
                            Dim tLine As Line = Enty
                            Dim kLines() As Point3d = {GetPoint3dRound2(tLine.StartPoint), GetPoint3dRound2(tLine.EndPoint)}
                            ' "-0001" lines form the network to be sized; each is registered under
                            ' both rounded ends so TraceLoop can find neighbours from either end.
                            If tLine.Layer = "-0001" Then
                                For Idx = 0 To 1
                                    If _LineDict.ContainsKey(kLines(Idx)) Then
                                        _LineDict.Item(kLines(Idx)).Add(New _Line(tLine))
                                    Else
                                        _LineDict.Add(kLines(Idx), New _LineList(kLines(Idx), New _Line(tLine)))
                                    End If
                                Next
                            Else
                                For Idx = 0 To 1
                                    If KeySpinklerSourceDict.ContainsKey(kLines(Idx)) Then
                                        KeySpinklerSourceDict.Item(kLines(Idx)).Add(New _Line(tLine))
                                    Else
                                        KeySpinklerSourceDict.Add(kLines(Idx), New _LineList(kLines(Idx), New _Line(tLine)))
                                    End If
                                Next
                            End If
                        Case TypeOf Enty Is BlockReference
                            Dim tBlock As BlockReference = Enty
                            Dim P As Point3d = GetPoint3dRound2(tBlock.Position)
                            If BlockDict.ContainsKey(P) = False Then
                                BlockDict.Add(P, New _Block(tBlock))
                            End If


                    End Select

                Next

                ' 스프링 헤더의 시작 점을 찾아 List에 추가 한다.
                Dim List As New List(Of Point3d)
                ' A start point is an end of a non-"-0001" line that is also an end of a "-0001"
                ' line; each point appears once because dictionary keys are unique.
                For Each Line As _LineList In KeySpinklerSourceDict.Values
                    Dim P As Point3d = Line.Position
                    If _LineDict.ContainsKey(P) Then
                        List.Add(P)
                    End If
                Next
                KeySpinklerSourceDict.Clear()
                ' Opened for write so CreateLayer can add new size layers.
                Dim LayerTable As LayerTable = TR.GetObject(DWG.LayerTableId, OpenMode.ForWrite)


                For Each Item As Point3d In List
                    Dim LineList As _LineList = _LineDict.Item(Item)
                    ' Each "-0001" line leaving a start point is traced and sized separately.
                    For Each pLine As _Line In LineList.Lines
                        Dim BeforePoint As Point3d
                        Dim FindPoint As Point3d
                        ' Orients the start line so BeforePoint is at the start point and
                        ' FindPoint at its other end.
                        If pLine.Point(0).Equals(Item) Then
                            BeforePoint = pLine.Point(0)
                            FindPoint = pLine.Point(1)
                        Else
                            BeforePoint = pLine.Point(1)
                            FindPoint = pLine.Point(0)
                        End If
                        ' Points already reached on this trace; BeforePoint is added only if it
                        ' differs, which matters when both rounded ends coincide. Each start line
                        ' gets its own set, so a line reachable from two start lines is sized
                        ' twice and the later pass sets its layer.
                        Dim FindPointDict As New Dictionary(Of Point3d, Boolean)

                        FindPointDict.Add(FindPoint, True)
                        If FindPointDict.ContainsKey(BeforePoint) = False Then
                            FindPointDict.Add(BeforePoint, True)
                        End If
                        Dim FindPointList As New List(Of _Point)
                        ' The start line is recorded first, so the reverse loop handles it last
                        ' and it gets the total head count.
                        FindPointList.Add(New _Point(pLine, FindPoint, False, False))
                        TraceLoop(FindPointDict, FindPointList, pLine, BeforePoint, FindPoint, False)
                        Dim BranchNumber As Integer = 0
                        Dim NumberOfHead As Integer = 0 '헤드 수량
                        ' Walks the depth-first list backwards, so far ends are counted before the
                        ' segments feeding them. Example: start line L1 to junction J, branch A to
                        ' head HA, main B to head HB gives L1, A, B; backwards B counts head 1 →
                        ' GetSize(1), A has branch count 1 and total 2 → GetSize(1) then resets,
                        ' L1 gets GetSize(2).
                        For i = FindPointList.Count - 1 To 0 Step -1
                            Dim pPoint As _Point = FindPointList(i)
                            Dim Size As Integer

                            ' A head counts when a block sits at the segment's far end.
                            If BlockDict.ContainsKey(pPoint.Position) Then
                                ' Branch heads raise both the branch count and the total, so the
                                ' run upstream of the junction includes them.
                                If pPoint.IsBranch Then
                                    BranchNumber += 1
                                    NumberOfHead += 1
                                    Size = GetSize(BranchNumber)
                                    ' IsBranchEnd marks the branch's first segment at the
                                    ' junction, the last one reached backwards, so the counter
                                    ' starts fresh for the next branch.
                                    If pPoint.IsBranchEnd Then
                                        BranchNumber = 0
                                    End If


                                Else
                                    NumberOfHead += 1
                                    Size = GetSize(NumberOfHead)
                                End If
                            Else
                                ' Segments without a head take the size of the count reached so
                                ' far.
                                If pPoint.IsBranch Then
                                    Size = GetSize(BranchNumber)
                                    If pPoint.IsBranchEnd Then
                                        BranchNumber = 0
                                    End If


                                Else
                                    Size = GetSize(NumberOfHead)
                                End If
                            End If
                            ' Size 25 gives layer "-0025", which still matches the "-####"
                            ' selection filter.
                            Dim LayerName As String = "-" & Format(Size, "0000")
                            Dim Color As Integer = Admin.AutoCad.Layer.GetLayerColorIndexByMod6(Size)
                            Admin.AutoCad.Layer.CreateLayer(TR, DWG, LayerTable, LayerName, Color)
                            Dim Line As Line = TR.GetObject(pPoint.ObjectId, OpenMode.ForWrite)
                            Line.Layer = LayerName
                            ' Counts reassignments, so a line sized twice counts twice.
                            Count += 1
                        Next

                    Next
                Next
                TR.Commit()
                ED.WriteMessage(vbLf & CmdName & " 완료! (" & Count.ToString & " 개)")
            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(ED, CmdName, ex)
            Finally
                TR.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Counts above _HeadCountMax get _SizeMax; any other count must be a key of _SizeMapDict,
        ''' whose keys start at 0.
        ''' </summary>
        Private Function GetSize(Count As Integer) As Integer
            If _HeadCountMax < Count Then
                Return _SizeMax
            Else
                Return _SizeMapDict.Item(Count)
            End If
        End Function

        ''' <summary>
        ''' Depth-first walk from FindPoint, reached over BeforeLine from BeforePoint, appending one
        ''' _Point per newly reached line end; recursion depth grows with the length of a run.
        ''' </summary>
        Private Sub TraceLoop(FindPointDict As Dictionary(Of Point3d, Boolean), FindPointList As List(Of _Point), BeforeLine As _Line, BeforePoint As Point3d, FindPoint As Point3d, IsBranch As Boolean)
            Dim FindLines As New List(Of _Line)
            ' FindPoint is always an end of a "-0001" line, so its key exists.
            Dim LineList As _LineList = _LineDict.Item(FindPoint)
            For Each pLine As _Line In LineList.Lines
                ' Skips the line just arrived on; every other line meeting here is a candidate.
                If pLine.ObjectId.Equals(BeforeLine.ObjectId) = False Then

                    Dim NextPoint As Point3d
                    If pLine.Point(0).Equals(FindPoint) Then
                        NextPoint = pLine.Point(1)
                    Else
                        NextPoint = pLine.Point(0)
                    End If

                    pLine.FindingAngle = Common.AutoCad.Geometry.GetAngle(BeforePoint, FindPoint, NextPoint)
                    FindLines.Add(pLine)
                End If
            Next

            ' Candidates are ordered by the value GetAngle returns for BeforePoint, FindPoint and
            ' NextPoint; the last, highest-valued one continues the current run and the others
            ' become branches.
            FindLines.Sort(Function(a, b) a.FindingAngle.CompareTo(b.FindingAngle))
            Dim LinesCountOk As Boolean = (FindLines.Count > 1)
            Dim FindLinesLastIndex As Integer = FindLines.Count - 1
            For i = 0 To FindLinesLastIndex

                Dim pLine As _Line = FindLines(i)
                Dim NextPoint As Point3d
                If pLine.Point(0).Equals(FindPoint) Then
                    NextPoint = pLine.Point(1)
                Else
                    NextPoint = pLine.Point(0)
                End If
                ' A line whose far end was already reached, as when it closes a loop, is neither
                ' recorded nor followed, which ends recursion on cycles.
                If FindPointDict.ContainsKey(NextPoint) = False Then
                    FindPointDict.Add(NextPoint, True)

                    Dim LineIsBranch As Boolean
                    Dim LineIsBranchEnd As Boolean = False
                    ' Once on a branch every line below inherits IsBranch without IsBranchEnd, so
                    ' side lines off a branch share its counter.
                    If IsBranch Then
                        LineIsBranch = IsBranch
                    Else
                        ' A branch needs a real split, more than one candidate, and excludes the
                        ' continuing line; IsBranchEnd marks the first segment of a new branch.
                        LineIsBranch = LinesCountOk AndAlso i <> FindLinesLastIndex
                        If LineIsBranch Then LineIsBranchEnd = True
                    End If
                    pLine.IsBranch = LineIsBranch
                    FindPointList.Add(New _Point(pLine, NextPoint, LineIsBranch, LineIsBranchEnd))
                    ' Recursing before the next candidate makes the list preorder: a branch's
                    ' whole subtree comes before the continuing line.
                    TraceLoop(FindPointDict, FindPointList, pLine, FindPoint, NextPoint, LineIsBranch)
                End If

            Next

        End Sub

        ''' <summary>
        ''' 점 위치
        ''' </summary>
        ''' <remarks></remarks>
        Private Class _Point
            ''' <summary>
            ''' ObjectId is the line to move to a size layer; Position is its end away from the
            ''' start along the trace, where a head block is looked up.
            ''' </summary>
            Public ObjectId As ObjectId
            Public Position As Point3d
            Public IsBranch As Boolean
            Public IsBranchEnd As Boolean

            Public Sub New(Line As _Line, FindPoint As Point3d, IsBranch As Boolean, IsBranchEnd As Boolean)
                Me.ObjectId = Line.ObjectId
                Me.Position = FindPoint
                Me.IsBranch = IsBranch
                Me.IsBranchEnd = IsBranchEnd
            End Sub
        End Class
        Private Class _Block
            Public LayerName As String
            Public Sub New(ByVal Block As BlockReference)
                LayerName = Block.Layer
            End Sub
        End Class
        Private Class _Line
            Public ObjectId As ObjectId
            Public LayerName As String
            ''' <summary>
            ''' Both ends are rounded like the dictionary keys, so Equals comparisons against keys
            ''' match.
            ''' </summary>
            Public Point(1) As Point3d
            ''' <summary>
            ''' Written by TraceLoop each time the line is a candidate, then used for sorting.
            ''' </summary>
            Public FindingAngle As Double
            Public IsBranch As Boolean

            Public Sub New(Line As Line)
                With Line
                    ObjectId = .ObjectId
                    LayerName = .Layer
                    Point(0) = GetPoint3dRound2(.StartPoint)
                    Point(1) = GetPoint3dRound2(.EndPoint)
                End With
            End Sub


        End Class

        Private Class _LineList
            ''' <summary>
            ''' All "-0001" lines sharing one rounded end.
            ''' </summary>
            Public Lines As List(Of _Line)
            Public Position As Point3d '_Line의 Point 중 하나(코드 이해용 메모)
            Public Sub New(Position As Point3d, tLine As _Line)
                Lines = New List(Of _Line)
                Lines.Add(tLine)
                Me.Position = Position
            End Sub

            Public Sub Add(tLine As _Line)
                Lines.Add(tLine)
            End Sub
        End Class
        Private Function GetSelection_BlockLineAndPolyline(Editor As Editor) As SelectionSet

            ' Selects Lines on any layer named "-" plus four digits, or entities with block name
            ' "-Sol-E1" on such a layer; "#" matches a single digit in the wildcard.
            Dim FilterArr() As TypedValue = {New TypedValue(DxfCode.Operator, "<or"),
                       New TypedValue(DxfCode.Operator, "<and"),
                        New TypedValue(DxfCode.LayerName, "-####"),
                        New TypedValue(DxfCode.Start, "Line"),
                       New TypedValue(DxfCode.Operator, "and>"),
                        New TypedValue(DxfCode.Operator, "<and"),
                            New TypedValue(DxfCode.LayerName, "-####"),
                            New TypedValue(DxfCode.BlockName, "-Sol-E1"),
                       New TypedValue(DxfCode.Operator, "and>"),
                      New TypedValue(DxfCode.Operator, "or>")}

            Dim Filter As New SelectionFilter(FilterArr)
            Dim PromptSelectionOptions As New PromptSelectionOptions
            PromptSelectionOptions.MessageForAdding = vbLf & " 솔타입 선, 솔타입 블록(이름:-Sol-E1) 선택: "
            Dim SelSetResult As PromptSelectionResult = Editor.GetSelection(PromptSelectionOptions, Filter)

            ' A cancelled or empty selection returns Nothing, which Make treats as nothing to do.
            If SelSetResult.Status <> PromptStatus.OK Then
                Return Nothing
            End If

            Dim SelSet As SelectionSet = SelSetResult.Value

            If SelSet.Count = 0 Then
                Return Nothing
            End If

            Return SelSet
        End Function

        Private Structure SizeMapItem
            Public Count As Integer
            Public Size As Integer
        End Structure

    End Class
End Namespace
