' Times four ways of deciding whether a line endpoint already has a marker within 30 units before
' a circle block is placed there. Run calls TestRun for strategies 1 to 4 in that order and prints
' each elapsed time with its comparison count. TestRun collects the endpoints of lines on layers
' named "-" plus four digits and the positions of existing "-Sol-E1" inserts, then creates the
' layer and circle block. Each endpoint with no stored point closer than 30 gets a block, and its
' point is added to the searched set so later endpoints see it. Each run commits its own
' transaction, so what one run inserts is already in the drawing when the next run selects.
Imports System.Threading
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace TestCommand.TestList
    Friend Class FastFindPoint
#Region " Field "
        Private Const _CircleRadius150 As Double = 150
        Private Const _CircleRadius100 As Double = 100
        ''' <summary>
        ''' Radius of the inserted circle; twice this value, 30, is passed to the point searcher.
        ''' </summary>
        Private Const _CircleRadius15 As Double = 15
        ''' <summary>
        ''' Overlap distance used by the sequential checks and _Block.IsContain; the test is
        ''' strictly less than, so a point exactly 30 away does not overlap.
        ''' </summary>
        Private Const _CircleLength30 As Double = 30
        Private Const _ReducerLength As Double = 100
        Private Const _ReducerMaxLength As Double = 100.1
        Private Const _Tolerance As Double = 0.01
        ''' <summary>
        ''' Decimal places used when building an endpoint key.
        ''' </summary>
        Private Const _RoundPoint As Integer = 2
#End Region

#Region " Test "
        Public Sub Run()
            Dim oEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim sMsg As String = "블록 중복 테스트"
            Admin.AutoCad.Editor.WriteMessage(oEditor, sMsg)

            ' Nothing gives 0 for an Integer; TestRun overwrites it through ByRef, but an early
            ' return before the count is reset leaves the previous run's value in the message.
            Dim SearchCount As Integer = Nothing
            Dim strTime As String
            Dim LapTimes As New List(Of String)

            strTime = TestRun(1, SearchCount)
            LapTimes.Add("Dict - " & strTime & "(" & SearchCount & ")")
            strTime = TestRun(2, SearchCount)
            LapTimes.Add("Dict Parallel - " & strTime & "(" & SearchCount & ")")
            strTime = TestRun(3, SearchCount)
            LapTimes.Add("Parallel - " & strTime & "(" & SearchCount & ")")
            strTime = TestRun(4, SearchCount)
            LapTimes.Add("Seq - " & strTime & "(" & SearchCount & ")")

            oEditor.WriteMessage($"{vbLf}Test Time: {String.Join(",", LapTimes)}")
        End Sub
        '테스트 실행
        Private Function TestRun(ByVal RunIndex As Int32, ByRef SearchCount As Integer) As String
            ' ResultCount is filled in two ways: strategies 3 and 4 add to it through ByRef on
            ' every comparison, while strategies 1 and 2 read it from the searcher after the loop.
            Dim ResultCount As Integer
            Dim oEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

            Dim LineAll As SelectionSet = GetLineAll(oEditor)
            ' With no matching lines there is nothing to test, so the run returns an empty time
            ' without opening a transaction.
            If LineAll Is Nothing Then Return String.Empty

            ' May be Nothing when no inserts exist; GetBlockPoints then returns an empty list, so
            ' every endpoint is checked against an empty set at first.
            Dim BlockAll As SelectionSet = GetPipeBlockAll(oEditor)
            Dim Database As Database = oEditor.Document.Database

            Dim Trans As Transaction = Database.TransactionManager.StartTransaction()
            Try
                Dim PointList As List(Of Point3d) = GetBlockPoints(Trans, BlockAll)
                Dim Lines As Dictionary(Of String, _Block) = GetLines(Trans, LineAll)

                'Add circle - 0.1초..
                Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)
                Admin.AutoCad.Layer.CreateLayer(Trans, Database, LayerTable, "-Sol-E1", 2)
                Dim CircleRadius As Double = _CircleRadius15
                Dim BlockId As ObjectId = Common.AutoCad.Block.NewCircleBlock(Trans, Database.BlockTableId, "-Sol-E1", CircleRadius)
                Dim curSpace As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)

                ' The timer starts here, so selection, reading the lines and creating the layer
                ' and block are not included in the lap time.
                SearchCount = 0
                Dim LapTime As New Common.Util.LapTime()
                LapTime.Start()
                ' The searcher is built from the existing block positions and 30, twice the circle
                ' radius.
                Dim PointSearcher As New Common.AutoCad.PointSearcher2d(PointList, CircleRadius * 2)
                For Each tBlock As _Block In Lines.Values
                    Dim EndPoint As Point3d = tBlock.Position
                    ' Strategies 1 and 2 query the point searcher; strategies 3 and 4 scan
                    ' PointList point by point. A hit skips the endpoint and no block is placed.
                    Select Case RunIndex
                        Case 1 : If PointSearcher.OverlapPoint(EndPoint) Then Continue For
                        Case 2 : If PointSearcher.OverlapPointParallel(EndPoint) Then Continue For
                        Case 3 : If OverlapPointBySeqParallelFor(PointList, EndPoint, ResultCount) Then Continue For
                        Case 4 : If OverlapPointBySeqFor(PointList, EndPoint, ResultCount) Then Continue For
                    End Select

                    Dim Block As New BlockReference(EndPoint, BlockId) With {.Layer = "-Sol-E1"}
                    curSpace.AppendEntity(Block)
                    Trans.AddNewlyCreatedDBObject(Block, True)

                    ' The new point goes into the structure that this strategy searches, so
                    ' endpoints that follow are tested against it: with endpoints (0,0) and (20,0)
                    ' and no existing blocks, (0,0) gets a block and (20,0) is skipped because 20
                    ' < 30.
                    Select Case RunIndex
                        Case 1, 2 : PointSearcher.Add(EndPoint)
                        Case 3, 4 : PointList.Add(EndPoint)
                    End Select
                Next

                Dim res As String = LapTime.EndTime()
                If RunIndex = 1 OrElse RunIndex = 2 Then ResultCount = PointSearcher.SearchCount

                ' The commit keeps the inserted blocks; the Finally block disposes the transaction
                ' on every path, so after an error nothing is committed.
                Trans.Commit()
                SearchCount = ResultCount
                Return res
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(oEditor, ex)
                Return String.Empty
            Finally
                Trans.Dispose()
            End Try
        End Function
        ''' <summary>
        ''' Linear scan that stops at the first point closer than 30. Each comparison adds 1 to
        ''' SearchCount, and an empty or Nothing list returns False without counting.
        ''' </summary>
        Private Function OverlapPointBySeqFor(ByVal PointList As List(Of Point3d), ByVal CheckPoint As Point3d, ByRef SearchCount As Integer) As Boolean
            If PointList Is Nothing OrElse PointList.Count = 0 Then Return False

            For Each tPoint As Point3d In PointList
                SearchCount += 1
                If Common.AutoCad.Geometry.GetLineLength2d(CheckPoint, tPoint) < _CircleLength30 Then Return True
            Next

            Return False
        End Function
        ''' <summary>
        ''' Parallel version of the linear scan: each iteration skips its work once res is set,
        ''' counts its comparison with Interlocked, and on a hit sets res and stops the loop.
        ''' Iterations already running may still finish, so the count can differ from the sequential
        ''' scan.
        ''' </summary>
        Private Function OverlapPointBySeqParallelFor(ByVal PointList As List(Of Point3d), ByVal CheckPoint As Point3d, ByRef SearchCount As Integer) As Boolean
            Dim res As Boolean = False
            Dim cnt As Int32 = 0

            Tasks.Parallel.ForEach(PointList, Sub(tPoint, LoopState)
                                            If res = False Then
                                                Interlocked.Add(cnt, 1)
                                                If Common.AutoCad.Geometry.GetLineLength2d(CheckPoint, tPoint) < _CircleLength30 Then
                                                    Interlocked.Exchange(res, True)

                                                    LoopState.Stop()
                                                End If
                                            End If
                                        End Sub)

            SearchCount += cnt
            Return res
        End Function
        ''' <summary>
        ''' Applies the Double overload to X and Y and sets Z to 0.
        ''' </summary>
        Private Function RoundPlus100(ByVal Point As Point3d) As Point3d
            Return New Point3d(RoundPlus100(Point.X), RoundPlus100(Point.Y), 0)
        End Function
        Private Function RoundPlus100(ByVal Value As Double) As Double
            ' Converts the value to Decimal and passes it to Common.MathF.Round with -2 and the
            ' Normal mode.
            Return Common.MathF.Round(New Decimal(Value), -2, Common.MathF.RoundMode.Normal)
        End Function
        ''' <summary>
        ''' Reads the insertion point of each selected block reference; no selection gives an empty
        ''' list.
        ''' </summary>
        Private Function GetBlockPoints(ByVal Trans As Transaction, ByVal Sels As SelectionSet) As List(Of Point3d)
            Dim PointList As New List(Of Point3d)

            If Sels Is Nothing Then Return PointList

            For Each Id As ObjectId In Sels.GetObjectIds()
                Dim tPipe As BlockReference = Trans.GetObject(Id, OpenMode.ForRead)
                PointList.Add(tPipe.Position)
            Next

            Return PointList
        End Function

        ''' <summary>
        ''' Both ends of each line become _Block entries keyed by coordinates rounded to two
        ''' decimals. The first entry for a key wins, so (10.004, 5) and (10.001, 5) both give
        ''' "10|5" and are stored once.
        ''' </summary>
        Private Function GetLines(ByVal Trans As Transaction, ByVal Sels As SelectionSet) As Dictionary(Of String, _Block)
            Dim Lines As New Dictionary(Of String, _Block)
            If Sels Is Nothing Then Return Lines

            For Each Id As ObjectId In Sels.GetObjectIds()
                Dim ln As Line = Trans.GetObject(Id, OpenMode.ForRead)

                Dim ss As New _Block(ln.StartPoint)
                If Lines.ContainsKey(ss.Key) = False Then
                    Lines.Add(ss.Key, ss)
                End If
                Dim ee As New _Block(ln.EndPoint)
                If Lines.ContainsKey(ee.Key) = False Then
                    Lines.Add(ee.Key, ee)
                End If
            Next

            Return Lines
        End Function

        Private Overloads Function GetLineAll(ByRef Editor As Editor) As SelectionSet
            ' In a selection filter "#" matches one digit, so this picks Line entities on layers
            ' named "-" followed by four digits.
            Dim tFilter As TypedValue() = {New TypedValue(DxfCode.Operator, "<and"),
                                           New TypedValue(DxfCode.LayerName, "-####"),
                                           New TypedValue(DxfCode.Start, "Line"),
                                           New TypedValue(DxfCode.Operator, "and>")}
            Dim tFilterSelectFilter As SelectionFilter = New SelectionFilter(tFilter)
            Dim res As PromptSelectionResult = Editor.SelectAll(tFilterSelectFilter)

            '선택이 완료 되지않으면
            If Not res.Status = PromptStatus.OK Then Return Nothing
            ' Nothing is returned both for a failed selection and an empty one, and TestRun stops
            ' in either case.
            If res.Value.Count = 0 Then Return Nothing

            Return res.Value
        End Function

        Private Overloads Function GetPipeBlockAll(ByRef Editor As Editor) As SelectionSet
            ' Selects block references whose block name is "-Sol-E1".
            Dim tFilter As TypedValue() = {New TypedValue(DxfCode.Operator, "<and"),
                                           New TypedValue(DxfCode.Start, "Insert"),
                                           New TypedValue(DxfCode.BlockName, "-Sol-E1"),
                                           New TypedValue(DxfCode.Operator, "and>")}
            Dim tFilterSelectFilter As SelectionFilter = New SelectionFilter(tFilter)
            Dim res As PromptSelectionResult = Editor.SelectAll(tFilterSelectFilter)

            '선택이 완료 되지않으면
            If Not res.Status = PromptStatus.OK Then Return Nothing
            If res.Value.Count = 0 Then Return Nothing

            Return res.Value
        End Function
#End Region

#Region " Temp Class "
        ''' <summary>
        ''' One candidate endpoint and its key: X and Y rounded to two places, halves away from
        ''' zero, joined by "|", so (3.125, 0.5) gives "3.13|0.5".
        ''' </summary>
        Private Class _Block
            Public Position As Point3d
            Public Key As String
            Public Sub New(Position As Point3d)
                Me.Position = Position
                Me.Key = CStr(Math.Round(Position.X, _RoundPoint, MidpointRounding.AwayFromZero)) & "|" & CStr(Math.Round(Position.Y, _RoundPoint, MidpointRounding.AwayFromZero))
            End Sub
            Public Overloads Function IsContain(ByVal BlockArea As _Block) As Boolean
                ' True when the two positions are closer than 30 in the XY plane.
                Return Common.AutoCad.Geometry.GetLineLength2d(Me.Position, BlockArea.Position) < _CircleLength30
            End Function
        End Class
#End Region
    End Class
End Namespace
