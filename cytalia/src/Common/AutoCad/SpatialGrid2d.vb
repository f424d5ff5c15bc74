' Keeps items in a uniform square grid on the XY plane, so that point or box queries return only
' items registered in the cells they touch. Add turns a point or box into integer cell indices and
' appends the item to the list of each covered cell, creating lists as needed. GetCandidates
' raises a query counter and gathers items from the covered cells. A stamp per item records the
' last query that returned it, so an item spread over several cells is returned once per query.
' Results are coarse candidates: Z is ignored and items are not tested against the exact query
' box.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Common.AutoCad

''' <summary>XY 평면 AABB Uniform Grid</summary>
Friend Class SpatialGrid2d(Of T)

  ''' <summary>그리드 셀 인덱스</summary>
  Private Structure _Cell
    Implements IEquatable(Of _Cell)

    Public X As Integer
    Public Y As Integer

    Public Sub New(X As Integer, Y As Integer)
      Me.X = X
      Me.Y = Y
    End Sub

    Public Overloads Function Equals(other As _Cell) As Boolean Implements IEquatable(Of _Cell).Equals

      Return X = other.X AndAlso Y = other.Y
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean

      Return TypeOf obj Is _Cell AndAlso Equals(DirectCast(obj, _Cell))
    End Function

    Public Overrides Function GetHashCode() As Integer

      ' Mixes X and Y so that cells such as (1,2) and (2,1) usually hash apart.
      Return X * 397 Xor Y
    End Function
  End Structure

  Private ReadOnly _CellSize As Double

  Private ReadOnly _Grid As Dictionary(Of _Cell, List(Of T))
  Private ReadOnly _Stamp As Dictionary(Of T, Integer)

  ''' <summary>
  ''' Grows by one per GetCandidates call; AppendCell compares it with each item's stamp to tell
  ''' whether the item was already added in this call.
  ''' </summary>
  Private _Query As Integer

  Public Sub New(CellSize As Double)
    ' A zero, negative or tiny size falls back to 1.0, which keeps CellIndex from dividing by
    ' zero.
    If CellSize <= 1.0E-07 Then CellSize = 1.0
    _CellSize = CellSize
    _Grid = New Dictionary(Of _Cell, List(Of T))()
    _Stamp = New Dictionary(Of T, Integer)()
  End Sub

  '''<summary>범위로 아이템 추가</summary>
  Public Sub Add(Item As T, MinPoint As Point3d, MaxPoint As Point3d)
    ' Taking min and max lets the two corners be passed in either order.
    Dim MinX = CellIndex(Math.Min(MinPoint.X, MaxPoint.X))
    Dim MinY = CellIndex(Math.Min(MinPoint.Y, MaxPoint.Y))
    Dim MaxX = CellIndex(Math.Max(MinPoint.X, MaxPoint.X))
    Dim MaxY = CellIndex(Math.Max(MinPoint.Y, MaxPoint.Y))

    For X = MinX To MaxX
      For Y = MinY To MaxY
        AddToCell(New _Cell(X, Y), Item)
      Next Y
    Next X
  End Sub

  ''' <summary>객체 범위로 아이템 추가</summary>
  Public Sub Add(Item As T, Extents As Extents3d)
    Add(Item, Extents.MinPoint, Extents.MaxPoint)
  End Sub

  ''' <summary>점으로 아이템 추가</summary>
  Public Sub Add(Item As T, Point As Point3d)
    AddToCell(New _Cell(CellIndex(Point.X), CellIndex(Point.Y)), Item)
  End Sub

  ''' <summary>점에 해당하는 후보 객체 취득</summary>
  Public Function GetCandidates(Point As Point3d) As List(Of T)
    _Query += 1

    Dim Result = New List(Of T)()
    AppendCell(New _Cell(CellIndex(Point.X), CellIndex(Point.Y)), Result)

    Return Result
  End Function

  ''' <summary>범위 를 가지는 객체표시 후보 취득</summary>
  Public Function GetCandidates(MinPoint As Point3d, MaxPoint As Point3d) As List(Of T)
    _Query += 1

    Dim Result = New List(Of T)()

    Dim MinX = CellIndex(Math.Min(MinPoint.X, MaxPoint.X))
    Dim MinY = CellIndex(Math.Min(MinPoint.Y, MaxPoint.Y))
    Dim MaxX = CellIndex(Math.Max(MinPoint.X, MaxPoint.X))
    Dim MaxY = CellIndex(Math.Max(MinPoint.Y, MaxPoint.Y))

    For X = MinX To MaxX
      For Y = MinY To MaxY
        AppendCell(New _Cell(X, Y), Result)
      Next
    Next

    Return Result
  End Function

  ''' <summary>셀단위 아이템 추가</summary>
  Private Sub AddToCell(Cell As _Cell, Item As T)
    Dim Bucket As List(Of T) = Nothing
    If Not _Grid.TryGetValue(Cell, Bucket) Then
      Bucket = New List(Of T)()
      _Grid.Add(Cell, Bucket)
    End If

    Bucket.Add(Item)
  End Sub

  ''' <summary>셀단위 조회 및 중복제거</summary>
  Private Sub AppendCell(Cell As _Cell, Result As List(Of T))
    Dim Bucket As List(Of T) = Nothing
    If Not _Grid.TryGetValue(Cell, Bucket) Then Exit Sub

    For Each _Item In Bucket
      Dim PreviousQuery As Integer
      ' 최초 진입하거나 최근 조회가 아닌 경우
      If Not _Stamp.TryGetValue(_Item, PreviousQuery) OrElse PreviousQuery <> _Query Then
        _Stamp.Item(_Item) = _Query
        Result.Add(_Item)
      End If
    Next

  End Sub

  ''' <summary>셀 인덱스 반환</summary>
  Private Function CellIndex(Value As Double) As Integer

    ' Floor keeps negative values in their own cell: with size 10, -3 gives -1 and 25 gives 2,
    ' whereas truncation would put -3 into cell 0 with 3.
    Return CInt(Math.Floor(Value / _CellSize))
  End Function

End Class

End Namespace
