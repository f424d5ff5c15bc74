Imports Autodesk.AutoCAD.Geometry

Namespace Common.AutoCad
    ''' <summary>
    ''' 점 목록에서 거리 Range 미만(2D)의 점이 있는지 빠르게 찾는다. 점은 Range 크기의 격자 칸에 나누어 두고,
    ''' 찾을 때는 주변 3x3 칸의 점만 거리 비교한다.
    ''' </summary>
    Friend Class PointSearcher2d

        ''' <summary>
        ''' Answers whether any stored point lies closer than Range in 2D to a query point. Points
        ''' are bucketed by X and Y into square cells of side Range. Because a match must be closer
        ''' than Range, it can only sit in the query's own cell or one of the eight around it, so
        ''' only those 3x3 buckets are compared. Points come in through the constructor or Add.
        ''' OverlapPoint and OverlapPointParallel both add their comparisons to SearchCount.
        ''' </summary>
        Private ReadOnly _Range As Double
        Private ReadOnly _Grid As New Dictionary(Of KeyValuePair(Of Long, Long), List(Of Point3d))
        Private _SearchCount As Integer

        '''<summary>거리 비교 횟수</summary>
        Public ReadOnly Property SearchCount As Integer
            Get
                Return _SearchCount
            End Get
        End Property

        Public Sub New(ByVal PointList As List(Of Point3d), ByVal Range As Double)
            ' A zero or negative Range becomes 1.0, which also keeps CellIndex from dividing by
            ' zero.
            _Range = If(Range > 0, Range, 1.0)
            For Each Point As Point3d In PointList
                Add(Point)
            Next
        End Sub

        Private Function CellIndex(ByVal Value As Double) As Long
            ' Floor, rather than truncation, gives negative coordinates their own cells. With
            ' Range 2, X = -0.5 falls in cell -1 and X = 0.5 falls in cell 0.
            Return CLng(Math.Floor(Value / _Range))
        End Function

        Public Sub Add(ByVal Point As Point3d)
            Dim Key As New KeyValuePair(Of Long, Long)(CellIndex(Point.X), CellIndex(Point.Y))
            Dim Bucket As List(Of Point3d) = Nothing
            If Not _Grid.TryGetValue(Key, Bucket) Then
                Bucket = New List(Of Point3d)
                _Grid.Add(Key, Bucket)
            End If
            Bucket.Add(Point)
        End Sub

        Private Function GetCandidates(ByVal Point As Point3d) As List(Of Point3d)
            Dim Result As New List(Of Point3d)
            Dim CX As Long = CellIndex(Point.X), CY As Long = CellIndex(Point.Y)
            For X As Long = CX - 1 To CX + 1
                For Y As Long = CY - 1 To CY + 1
                    Dim Bucket As List(Of Point3d) = Nothing
                    If _Grid.TryGetValue(New KeyValuePair(Of Long, Long)(X, Y), Bucket) Then Result.AddRange(Bucket)
                Next
            Next
            Return Result
        End Function

        '''<summary>거리 Range 미만의 점이 있으면 True</summary>
        Public Function OverlapPoint(ByVal Point As Point3d) As Boolean
            For Each Candidate As Point3d In GetCandidates(Point)
                _SearchCount += 1
                ' The test is strict, so a point exactly Range away does not count. The loop stops
                ' at the first match, so SearchCount can stay below the number of candidates.
                If Geometry.GetLineLength2d(Point, Candidate) < _Range Then Return True
            Next
            Return False
        End Function

        '''<summary>OverlapPoint 와 같으나 후보를 병렬로 비교한다</summary>
        Public Function OverlapPointParallel(ByVal Point As Point3d) As Boolean
            Dim Candidates As List(Of Point3d) = GetCandidates(Point)
            Threading.Interlocked.Add(_SearchCount, Candidates.Count)
            Return Candidates.AsParallel.Any(Function(Candidate) Geometry.GetLineLength2d(Point, Candidate) < _Range)
        End Function
    End Class

    ''' <summary>PointSearcher2d 와 같다 (거리 Range 미만의 점 찾기)</summary>
    Friend Class PointSeeker2d
        Inherits PointSearcher2d

        Public Sub New(ByVal PointList As List(Of Point3d), ByVal Range As Double)
            MyBase.New(PointList, Range)
        End Sub
    End Class
End Namespace
