' Models rectangular windows, their text labels, 2D boxes and text grids that are built from
' AutoCAD drawing entities. Window records a rectangle's size from Rule.GetHoriVert and its offset
' from a parent outline, and can draw new closed rectangles of that size at a chosen point.
' WindowText wraps a DBText, and its shared functions return clones of the labels whose geometry
' crosses given cPolylines, each clone moved to that polyline's layer and tagged with an entry
' value read through ExtDict. BoundingBox2D keeps a min/max pair and recomputes its centre, size
' and sides after every change, for overlap and containment tests. DBTextTable and TextTable fill
' a grid of cells supplied by the caller by matching text positions to cell rectangles.
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Admin.AutoCad
    ''' <summary>
    ''' IsBox is False only for the parent-relative constructor, and only that constructor sets
    ''' BaseMinPoint, ParentMinPoint and MinPoint. The other two constructors leave these at their
    ''' default values.
    ''' </summary>
    Friend Class Window
        Public BasePolyline As Polyline
        Public BaseMinPoint As Point3d
        Public ParentMinPoint As Point3d
        Public ReadOnly LayerName As String
        Private _IsBox As Boolean
        Private _Entry As String
        Private _MinPoint As Point3d
        Private _HoriOrLong As Double
        Private _VertOrShort As Double
        Private _Area As Double
        Public ReadOnly Property IsBox As Boolean
            Get
                Return _IsBox
            End Get
        End Property
        Public Property Entry As String
            Get
                Return _Entry
            End Get
            Set(value As String)
                _Entry = value
            End Set
        End Property
        Public Property MinPoint As Point3d
            Get
                Return _MinPoint
            End Get
            Set(value As Point3d)
                _MinPoint = value
            End Set
        End Property
        Public Property HoriOrLong As Double
            Get
                Return _HoriOrLong
            End Get
            Set(value As Double)
                _HoriOrLong = value
            End Set
        End Property
        Public Property VertOrShort As Double
            Get
                Return _VertOrShort
            End Get
            Set(value As Double)
                _VertOrShort = value
            End Set
        End Property
        Public ReadOnly Property Area As Double
            Get
                Return _Area
            End Get
        End Property
        Public Sub New(Entry As String, ParentPolyline As Polyline, WindowPolyline As Polyline)
            Me._IsBox = False
            Dim WindowMinPoint As Point3d = WindowPolyline.GeometricExtents.MinPoint
            Dim ParentPolylineMinPoint As Point3d = ParentPolyline.GeometricExtents.MinPoint
            Me.BasePolyline = WindowPolyline
            Me.LayerName = WindowPolyline.Layer
            Me.BaseMinPoint = WindowMinPoint
            Me.ParentMinPoint = ParentPolylineMinPoint
            Me.Entry = Entry
            ' The relative offset subtracts the parent's lower-left extent in X and Y and keeps
            ' the window's own Z. For example, a window min of (110, 205, 0) inside a parent min
            ' of (100, 200, 0) gives MinPoint (10, 5, 0).
            Me.MinPoint = New Point3d(WindowMinPoint.X - ParentPolylineMinPoint.X, WindowMinPoint.Y - ParentPolylineMinPoint.Y, WindowMinPoint.Z)
            Dim HoriVert As [Structure].HoriVert = Rule.GetHoriVert(WindowPolyline)
            Me.HoriOrLong = HoriVert.Hori
            Me.VertOrShort = HoriVert.Vert
            ' Area here is the polyline's real area, not Hori times Vert, so it can differ from
            ' the product when the outline is not a plain rectangle.
            Me._Area = WindowPolyline.Area
        End Sub
        ''' <summary>
        ''' This is a box with no geometry: BasePolyline stays Nothing and MinPoint stays at the
        ''' origin. Area is the product of the sides, so Hori 1.2 and Vert 0.8 give 0.96.
        ''' </summary>
        Public Sub New(Entry As String, Hori As Double, Vert As Double, LayerName As String)
            MyBase.New()
            Me._IsBox = True
            Me.LayerName = LayerName
            Me.Entry = Entry
            Me.HoriOrLong = Hori
            Me.VertOrShort = Vert
            Me._Area = Hori * Vert
        End Sub
        ''' <summary>
        ''' This builds the window from an outline alone, with no parent, so all three min-point
        ''' fields stay at their defaults and Entry is empty rather than Nothing.
        ''' </summary>
        Public Sub New(WindowPolyline As Polyline)
            Me._IsBox = True
            Me.BasePolyline = WindowPolyline
            Me.LayerName = WindowPolyline.Layer
            Me.Entry = String.Empty
            Dim HoriVert As [Structure].HoriVert = Rule.GetHoriVert(WindowPolyline)
            Me.HoriOrLong = HoriVert.Hori
            Me.VertOrShort = HoriVert.Vert
            Me._Area = WindowPolyline.Area
        End Sub
        ''' <summary>
        ''' Point is taken as the top-left corner, and the vertices run right and then down. Point
        ''' (0, 10) with Hori 4 and Vert 2 gives (0,10), (4,10), (4,8), (0,8).
        ''' </summary>
        Public Function GetNewPolylineByInsertPoint(Point As Point3d) As Polyline
            Dim Polyline As New Polyline
            Polyline.AddVertexAt(0, New Point2d(Point.X, Point.Y), 0, 0, 0)
            Polyline.AddVertexAt(1, New Point2d(Point.X + HoriOrLong, Point.Y), 0, 0, 0)
            Polyline.AddVertexAt(2, New Point2d(Point.X + HoriOrLong, Point.Y - VertOrShort), 0, 0, 0)
            Polyline.AddVertexAt(3, New Point2d(Point.X, Point.Y - VertOrShort), 0, 0, 0)
            Polyline.Closed = True
            ' The insert-point variant puts the new rectangle on the window's layer.
            Polyline.Layer = LayerName
            Return Polyline
        End Function
        ''' <summary>
        ''' Point is taken as the bottom-left corner, and the vertices run up first and then right.
        ''' Point (0, 0) with Hori 4 and Vert 2 gives (0,0), (0,2), (4,2), (4,0). Unlike the
        ''' insert-point variant, no layer is assigned here.
        ''' </summary>
        Public Function GetNewPolylineByMinPoint(Point As Point3d) As Polyline
            Dim Polyline As New Polyline
            Polyline.AddVertexAt(0, New Point2d(Point.X, Point.Y), 0, 0, 0)
            Polyline.AddVertexAt(1, New Point2d(Point.X, Point.Y + VertOrShort), 0, 0, 0)
            Polyline.AddVertexAt(2, New Point2d(Point.X + HoriOrLong, Point.Y + VertOrShort), 0, 0, 0)
            Polyline.AddVertexAt(3, New Point2d(Point.X + HoriOrLong, Point.Y), 0, 0, 0)
            Polyline.Closed = True
            Return Polyline
        End Function
    End Class
    ''' <summary>
    ''' TextString and Position are copied when the object is built, so later changes to the wrapped
    ''' DBText are not seen through these two properties. TextEntity still refers to the entity
    ''' itself.
    ''' </summary>
    Public Class WindowText
        Private _ObjectId As ObjectId
        Private _TextEntity As DBText
        Public ReadOnly LayerName As String
        Private _Entry As String
        Private _TextString As String
        Private _Position As Point3d
        Private _TextBoxPoints() As Point3d
        Public Property ObjectId() As ObjectId
            Get
                Return _ObjectId
            End Get
            Set(ByVal Value As ObjectId)
                _ObjectId = Value
            End Set
        End Property
        Public Property TextEntity As DBText
            Get
                Return _TextEntity
            End Get
            Set(value As DBText)
                _TextEntity = value
            End Set
        End Property
        Public Property Entry As String
            Get
                Return _Entry
            End Get
            Set(value As String)
                _Entry = value
            End Set
        End Property
        Public Property TextString As String
            Get
                Return _TextString
            End Get
            Set(value As String)
                _TextString = value
            End Set
        End Property
        Public Property Position As Point3d
            Get
                Return _Position
            End Get
            Set(value As Point3d)
                _Position = value
            End Set
        End Property
        Public ReadOnly Property TextBoxPoints As Point3d()
            Get
                Return GetTextBoxPoints()
            End Get
        End Property
        ''' <summary>
        ''' The text box corners are computed on first use through Geometry.GetTextBoxPoints and
        ''' then reused from _TextBoxPoints on every later call.
        ''' </summary>
        Private Function GetTextBoxPoints() As Point3d()
            If (Me._TextBoxPoints Is Nothing) Then
                Me._TextBoxPoints = Geometry.GetTextBoxPoints(Me.TextEntity)
            End If
            Return Me._TextBoxPoints
        End Function
        Public Sub New(Text As DBText, Entry As String)
            Me.ObjectId = Text.ObjectId
            Me.TextEntity = Text
            Me.LayerName = Text.Layer
            Me.Entry = Entry
            Me.TextString = Text.TextString
            Me.Position = Text.Position
        End Sub
        ''' <summary>
        ''' A text must pass two tests to be kept: IntersectWith must return at least one point, and
        ''' then Geometry.IsIntersectAngleRect must accept its text box. Texts with a blank
        ''' TextString are skipped. A text that passes for two polylines is added twice, once per
        ''' polyline, as two separate clones.
        ''' </summary>
        Public Shared Function GetIntersectWindowTextList(Trans As Transaction, CPolylineList As List(Of RalriLia.cPolyline), WindowTextList As List(Of DBText)) As List(Of WindowText)
            Dim IntersectWindowTextList As New List(Of WindowText)
            For Each Text As DBText In WindowTextList
                If String.IsNullOrWhiteSpace(Text.TextString) = False Then
                    ' The text box depends only on the text, so it is computed once per text
                    ' before the loop over polylines.
                    Dim TextBoxPoints() As Point3d = Geometry.GetTextBoxPoints(Text)
                    For Each CPolyline As RalriLia.cPolyline In CPolylineList
                        Dim Point3dCollection As New Point3dCollection()
                        ' The intersection points are computed in the text's plane. An empty
                        ' collection skips the more costly rectangle test.
                        CPolyline.BasePolyline.IntersectWith(Text, Intersect.OnBothOperands, Text.GetPlane, Point3dCollection, Nothing, Nothing)
                        If Point3dCollection.Count > 0 Then
                            If Geometry.IsIntersectAngleRect(TextBoxPoints, CPolyline) Then
                                ' The clone takes the polyline's layer so that the text stored in
                                ' the drawing keeps its own layer.
                                Dim NewText As DBText = Text.Clone
                                NewText.Layer = CPolyline.BasePolyline.Layer
                                ' The entry value is read from the text in the drawing, not from
                                ' the clone, through the caller's transaction.
                                IntersectWindowTextList.Add(New WindowText(NewText, Admin.AutoCad.ExtDict.GetEntityValue_Entry(Trans, Text)))
                            End If
                        End If
                    Next
                End If
            Next
            Return IntersectWindowTextList
        End Function
        ''' <summary>
        ''' This overload tests one polyline against WindowText objects that already exist, and it
        ''' returns an empty list when the polyline is Nothing. It uses each object's cached
        ''' TextBoxPoints. It reads Entry again from the wrapped entity instead of copying
        ''' WindowText.Entry.
        ''' </summary>
        Public Shared Function GetIntersectWindowTextList(Trans As Transaction, CPolyline As RalriLia.cPolyline, WindowTextList As List(Of WindowText)) As List(Of WindowText)
            Dim IntersectWindowTextList As New List(Of WindowText)
            If CPolyline Is Nothing Then
                Return IntersectWindowTextList
            End If
            For Each WindowText As WindowText In WindowTextList
                If String.IsNullOrWhiteSpace(WindowText.TextString) = False Then
                    Dim Point3dCollection As New Point3dCollection()
                    CPolyline.BasePolyline.IntersectWith(WindowText.TextEntity, Intersect.OnBothOperands, WindowText.TextEntity.GetPlane, Point3dCollection, Nothing, Nothing)
                    If Point3dCollection.Count > 0 Then
                        If Geometry.IsIntersectAngleRect(WindowText.TextBoxPoints, CPolyline) Then
                            Dim NewText As DBText = WindowText.TextEntity.Clone
                            NewText.Layer = CPolyline.BasePolyline.Layer
                            IntersectWindowTextList.Add(New WindowText(NewText, Admin.AutoCad.ExtDict.GetEntityValue_Entry(Trans, WindowText.TextEntity)))
                        End If
                    End If
                End If
            Next
            Return IntersectWindowTextList
        End Function
    End Class
    ''' <summary>
    ''' MinPoint is expected to be the lower-left corner and MaxPoint the upper-right corner,
    ''' because width and height are plain differences and would come out negative if the corners
    ''' were swapped. Every constructor and Move call the three Set methods, which read only the
    ''' corners, so their order does not matter.
    ''' </summary>
    Public Class BoundingBox2D
        Private _MinPoint As yaong.Drawing.Point2D
        Private _MaxPoint As yaong.Drawing.Point2D
        Private _Width As Double
        Private _Height As Double
        Private _Left As Double
        Private _Top As Double
        Private _Right As Double
        Private _Bottom As Double
        Private _Center As yaong.Drawing.Point2D
        Private _HeightHalf As Double
        Private _WidthHalf As Double
        Public ReadOnly Property MinPoint() As yaong.Drawing.Point2D
            Get
                Return _MinPoint
            End Get
        End Property
        Public ReadOnly Property MaxPoint() As yaong.Drawing.Point2D
            Get
                Return _MaxPoint
            End Get
        End Property
        Public ReadOnly Property Width() As Double
            Get
                Return _Width
            End Get
        End Property
        Public ReadOnly Property Height() As Double
            Get
                Return _Height
            End Get
        End Property
        Public ReadOnly Property Left() As Double
            Get
                Return _Left
            End Get
        End Property
        Public ReadOnly Property Top() As Double
            Get
                Return _Top
            End Get
        End Property
        Public ReadOnly Property Right() As Double
            Get
                Return _Right
            End Get
        End Property
        Public ReadOnly Property Bottom() As Double
            Get
                Return _Bottom
            End Get
        End Property
        Public ReadOnly Property Center() As yaong.Drawing.Point2D
            Get
                Return _Center
            End Get
        End Property
        Public ReadOnly Property HeightHalf() As Double
            Get
                Return _HeightHalf
            End Get
        End Property
        Public ReadOnly Property WidthHalf() As Double
            Get
                Return _WidthHalf
            End Get
        End Property
        Sub New(MinPoint As yaong.Drawing.Point2D, MaxPoint As yaong.Drawing.Point2D)
            _MinPoint = MinPoint
            _MaxPoint = MaxPoint
            SetCenter()
            SetSize()
            SetSide()
        End Sub
        ''' <summary>
        ''' MaxPoint is MinPoint plus the size, so min (2, 3) with size 4 x 5 gives max (6, 8) and
        ''' centre (4, 5.5).
        ''' </summary>
        Sub New(MinPoint As yaong.Drawing.Point2D, Size As yaong.Drawing.SizeD)
            _MinPoint = MinPoint
            _MaxPoint = New yaong.Drawing.Point2D(_MinPoint.X + Size.Width, _MinPoint.Y + Size.Height)
            SetCenter()
            SetSize()
            SetSide()
        End Sub
        ''' <summary>
        ''' Only X and Y of the extents are kept, and Z is dropped.
        ''' </summary>
        Sub New(Extents As Extents3d)
            _MinPoint = New yaong.Drawing.Point2D(Extents.MinPoint.X, Extents.MinPoint.Y)
            _MaxPoint = New yaong.Drawing.Point2D(Extents.MaxPoint.X, Extents.MaxPoint.Y)
            SetCenter()
            SetSize()
            SetSide()
        End Sub
        ''' <summary>
        ''' Both corners shift by the same amount, so the size stays the same and only the centre
        ''' and sides change.
        ''' </summary>
        Public Sub Move(X As Double, Y As Double)
            _MinPoint.X += X
            _MinPoint.Y += Y
            _MaxPoint.X += X
            _MaxPoint.Y += Y
            SetCenter()
            SetSize()
            SetSide()
        End Sub
        ''' <summary>
        ''' The centre is the min corner plus half of each extent. Min (0, 0) and max (4, 2) give
        ''' halves of 2 and 1 and a centre of (2, 1).
        ''' </summary>
        Private Sub SetCenter()
            _WidthHalf = (_MaxPoint.X - _MinPoint.X) / 2
            _HeightHalf = (_MaxPoint.Y - _MinPoint.Y) / 2
            _Center = New yaong.Drawing.Point2D(_MinPoint.X + _WidthHalf, _MinPoint.Y + _HeightHalf)
        End Sub
        Private Sub SetSize()
            _Width = _MaxPoint.X - _MinPoint.X
            _Height = _MaxPoint.Y - _MinPoint.Y
        End Sub
        ''' <summary>
        ''' The Y axis points up, so Top is the max Y and Bottom is the min Y.
        ''' </summary>
        Private Sub SetSide()
            _Left = _MinPoint.X
            _Right = _MaxPoint.X
            _Top = _MaxPoint.Y
            _Bottom = _MinPoint.Y
        End Sub
        ''' <summary>
        ''' Both axes use closed intervals, so boxes that only touch at an edge count as
        ''' overlapping. For example, X spans [0,2] and [2,4] overlap.
        ''' </summary>
        Public Function IntersectsWith(BoundingBox As BoundingBox2D) As Boolean
            Return (_MaxPoint.X >= BoundingBox.MinPoint.X) AndAlso (_MinPoint.X <= BoundingBox.MaxPoint.X) AndAlso (_MaxPoint.Y >= BoundingBox.MinPoint.Y) AndAlso (_MinPoint.Y <= BoundingBox.MaxPoint.Y)
        End Function
        ''' <summary>
        ''' Returns Nothing when the boxes do not overlap; otherwise it takes the larger of the two
        ''' mins and the smaller of the two maxes. [0,4]x[0,4] with [2,6]x[1,3] gives (2,1)-(4,3).
        ''' Boxes that touch give a box of zero width or zero height.
        ''' </summary>
        Public Function Intersect(BoundingBox As BoundingBox2D) As BoundingBox2D
            If Not IntersectsWith(BoundingBox) Then
                Return Nothing
            End If
            Dim X1 As Double = If(_MinPoint.X < BoundingBox.MinPoint.X, BoundingBox.MinPoint.X, _MinPoint.X)
            Dim Y1 As Double = If(_MinPoint.Y < BoundingBox.MinPoint.Y, BoundingBox.MinPoint.Y, _MinPoint.Y)
            Dim X2 As Double = If(_MaxPoint.X < BoundingBox.MaxPoint.X, _MaxPoint.X, BoundingBox.MaxPoint.X)
            Dim Y2 As Double = If(_MaxPoint.Y < BoundingBox.MaxPoint.Y, _MaxPoint.Y, BoundingBox.MaxPoint.Y)
            Return New BoundingBox2D(
            New yaong.Drawing.Point2D(X1, Y1),
            New yaong.Drawing.Point2D(X2, Y2)
        )
        End Function
        ''' <summary>
        ''' A segment counts as crossing when either endpoint lies inside the box, borders included,
        ''' or when it crosses one of the four edges. The edges are tested clockwise from the top,
        ''' and the first hit returns.
        ''' </summary>
        Public Function IntersectsWithLine(Point1 As yaong.Drawing.Point2D, Point2 As yaong.Drawing.Point2D) As Boolean
            If Me.Contains(Point1) Then
                Return True
            End If
            If Me.Contains(Point2) Then
                Return True
            End If
            If IsLineIntersectLine(_Left, _Top, _Right, _Top, Point1.X, Point1.Y, Point2.X, Point2.Y) Then
                Return True
            End If
            If IsLineIntersectLine(_Right, _Top, _Right, _Bottom, Point1.X, Point1.Y, Point2.X, Point2.Y) Then
                Return True
            End If
            If IsLineIntersectLine(_Right, _Bottom, _Left, _Bottom, Point1.X, Point1.Y, Point2.X, Point2.Y) Then
                Return True
            End If
            If IsLineIntersectLine(_Left, _Bottom, _Left, _Top, Point1.X, Point1.Y, Point2.X, Point2.Y) Then
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' This is a parametric segment test. C is the 2D cross product of the two direction
        ''' vectors, and C = 0 means parallel or collinear, which is always reported as no
        ''' intersection. G is the position along the second segment (A1,B1)-(A2,B2), and H is the
        ''' position along the first; both must lie in [0,1], so touching at an endpoint counts.
        ''' </summary>
        Private Function IsLineIntersectLine(X1 As Double, Y1 As Double, X2 As Double, Y2 As Double, A1 As Double, B1 As Double, A2 As Double, B2 As Double) As Boolean
            Dim VX1 As Double = X2 - X1
            Dim VY1 As Double = Y2 - Y1
            Dim VX2 As Double = A2 - A1
            Dim VY2 As Double = B2 - B1
            Dim C As Double = VX2 * VY1 - VY2 * VX1
            If C = 0 Then
                'Parallel
                Return False
            End If
            Dim AC As Double = VX1 * (B1 - Y1) + VY1 * (X1 - A1)
            Dim BC As Double = VX2 * (Y1 - B1) + VY2 * (A1 - X1)
            Dim G As Double = AC / C
            Dim H As Double = BC / (VY2 * VX1 - VX2 * VY1)
            ' Example: the first segment (0,0)-(2,0) and the second (1,-1)-(1,1) give C = -4, AC =
            ' -2, BC = 2 and a denominator of 4, so G = 0.5 and H = 0.5, which is a hit.
            If G >= 0 AndAlso G <= 1 AndAlso H >= 0 AndAlso H <= 1 Then
                'All conditionals are true.
                Return True
            End If
            'Outside boundry.
            Return False
        End Function
        ''' <summary>
        ''' Points on the border count as inside.
        ''' </summary>
        Public Function Contains(X As Double, Y As Double) As Boolean
            Return _MinPoint.X <= X AndAlso _MinPoint.Y <= Y AndAlso _MaxPoint.X >= X AndAlso _MaxPoint.Y >= Y
        End Function
        Public Function Contains(Point As yaong.Drawing.Point2D) As Boolean
            Return _MinPoint.X <= Point.X AndAlso _MinPoint.Y <= Point.Y AndAlso _MaxPoint.X >= Point.X AndAlso _MaxPoint.Y >= Point.Y
        End Function
        ''' <summary>
        ''' Returns True only when the other box lies wholly within this one, borders included, so a
        ''' box contains an identical box.
        ''' </summary>
        Public Function Contains(BoundingBox As BoundingBox2D) As Boolean
            Dim x1 = _MaxPoint.X
            Dim x2 = BoundingBox.MinPoint.X
            Dim x3 = _MinPoint.X
            Dim x4 = BoundingBox.MaxPoint.X
            Dim y1 = _MaxPoint.Y
            Dim y2 = BoundingBox.MinPoint.Y
            Dim y3 = _MinPoint.Y
            Dim y4 = BoundingBox.MaxPoint.Y
            Return (x1 >= x2 AndAlso x3 <= x4 AndAlso y1 >= y2 AndAlso y3 <= y4) AndAlso (x3 <= x2 AndAlso x4 <= x1 AndAlso y3 <= y2 AndAlso y4 <= y1)
        End Function
        ''' <summary>
        ''' The rectangle is built from the min corner plus the cached width and height.
        ''' </summary>
        Public Function GetRectangleD() As yaong.Drawing.RectangleD
            Return New yaong.Drawing.RectangleD(_MinPoint.X, _MinPoint.Y, _Width, _Height)
        End Function
    End Class
    ''' <summary>
    ''' Width and Height use absolute differences, but Contains compares against MinPoint and
    ''' MaxPoint directly, so a point can only match when MinPoint is the lower-left corner.
    ''' </summary>
    Public Class DBTextCell
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Private _Width As Double
        Private _Height As Double
        Public Row As Integer
        Public Col As Integer
        Public LayerName As String
        Public LayerColorIndex As Integer
        Public DBText As DBText
        Public ReadOnly Property Width() As Double
            Get
                Return _Width
            End Get
        End Property
        Public ReadOnly Property Height() As Double
            Get
                Return _Height
            End Get
        End Property
        Public Sub New(MinPoint As Point3d, MaxPoint As Point3d)
            Me.MinPoint = MinPoint
            Me.MaxPoint = MaxPoint
            _Width = Math.Abs(MaxPoint.X - MinPoint.X)
            _Height = Math.Abs(MaxPoint.Y - MinPoint.Y)
        End Sub
        Public Function Contains(Point As Point3d) As Boolean
            Return MinPoint.X <= Point.X AndAlso MinPoint.Y <= Point.Y AndAlso MaxPoint.X >= Point.X AndAlso MaxPoint.Y >= Point.Y
        End Function
    End Class
    ''' <summary>
    ''' Every cell in Cells up to Rows x Cols must already exist, because each one is passed to
    ''' SetBoxText and then read.
    ''' </summary>
    Public Class DBTextTable
        Public Cells(,) As DBTextCell
        Public Rows As Integer
        Public Cols As Integer
        Public NumberCol As Integer
        Public Sub New(Cells(,) As DBTextCell, Rows As Integer, Cols As Integer, TextList As List(Of DBText))
            Me.Cells = Cells
            Me.Rows = Rows
            Me.Cols = Cols
            Me.NumberCol = -1
            ' A column qualifies as the number column when every one of its cells is empty or
            ' numeric, so an all-blank column also qualifies. A later qualifying column overwrites
            ' an earlier one, so NumberCol ends as the rightmost one, or -1 when there is none.
            For Col = 0 To Cols - 1
                Dim NumberCount As Integer = 0
                For Row = 0 To Rows - 1
                    SetBoxText(Cells(Row, Col), TextList)
                    If Cells(Row, Col).DBText Is Nothing OrElse Cells(Row, Col).DBText.TextString.Trim.Length = 0 Then
                        NumberCount = NumberCount + 1
                    Else
                        If IsNumeric(Cells(Row, Col).DBText.TextString) Then
                            NumberCount = NumberCount + 1
                        End If
                    End If
                Next
                If NumberCount = Rows Then 'Alle Felder eine Zahl
                    Me.NumberCol = Col
                End If
            Next
            ' Blank cells in the number column take the text of the nearest non-blank cell with a
            ' lower row index, so a number spans the rows below it. Blank cells before the first
            ' number stay Nothing.
            If NumberCol <> -1 Then
                Dim CurrentNumberText As DBText = Nothing
                For Row = 0 To Rows - 1
                    If Cells(Row, NumberCol).DBText Is Nothing OrElse Cells(Row, NumberCol).DBText.TextString.Trim.Length = 0 Then
                        Cells(Row, NumberCol).DBText = CurrentNumberText
                    Else
                        CurrentNumberText = Cells(Row, NumberCol).DBText
                    End If
                Next
            End If
        End Sub
        ''' <summary>
        ''' The first text in list order whose insertion position lies in the cell wins. Texts are
        ''' not removed, so one text can fill several overlapping cells. A cell with no match keeps
        ''' whatever DBText it already had.
        ''' </summary>
        Private Sub SetBoxText(Cell As DBTextCell, TextList As List(Of DBText))
            For t As Integer = 0 To TextList.Count - 1
                If Cell.Contains(TextList(t).Position) Then
                    Cell.DBText = TextList(t)
                    Exit Sub
                End If
            Next
        End Sub
    End Class
    ''' <summary>
    ''' X and Y are rounded to four decimals, away from zero at exact midpoints, and Z is forced to
    ''' 0. This makes endpoints that differ only by tiny amounts compare equal; for example, 3.14159
    ''' becomes 3.1416.
    ''' </summary>
    Friend Class SimpleLine
        Private Const _Dec As Integer = 4
        Public Point1 As Point3d
        Public Point2 As Point3d
        Public Sub New(Point1 As Point3d, Point2 As Point3d)
            Me.Point1 = New Point3d(Math.Round(Point1.X, _Dec, MidpointRounding.AwayFromZero), Math.Round(Point1.Y, _Dec, MidpointRounding.AwayFromZero), 0)
            Me.Point2 = New Point3d(Math.Round(Point2.X, _Dec, MidpointRounding.AwayFromZero), Math.Round(Point2.Y, _Dec, MidpointRounding.AwayFromZero), 0)
        End Sub
    End Class
    ''' <summary>
    ''' The geometry is the same as DBTextCell, but the cell holds a joined string instead of a
    ''' DBText reference.
    ''' </summary>
    Friend Class TextCell
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Private _Width As Double
        Private _Height As Double
        Public Row As Integer
        Public Col As Integer
        Public LayerName As String
        Public LayerColorIndex As Integer
        Public Text As String
        Public ReadOnly Property Width() As Double
            Get
                Return _Width
            End Get
        End Property
        Public ReadOnly Property Height() As Double
            Get
                Return _Height
            End Get
        End Property
        Public Sub New(MinPoint As Point3d, MaxPoint As Point3d)
            Me.MinPoint = MinPoint
            Me.MaxPoint = MaxPoint
            _Width = Math.Abs(MaxPoint.X - MinPoint.X)
            _Height = Math.Abs(MaxPoint.Y - MinPoint.Y)
        End Sub
        Public Function Contains(Point As Point3d) As Boolean
            Return MinPoint.X <= Point.X AndAlso MinPoint.Y <= Point.Y AndAlso MaxPoint.X >= Point.X AndAlso MaxPoint.Y >= Point.Y
        End Function
    End Class
    ''' <summary>
    ''' Cells are visited column by column, top to bottom by index. SetBoxText removes every matched
    ''' item from the caller's TextList, so a text that falls in overlapping cells goes only to the
    ''' first cell visited, and the caller's list loses all matched items.
    ''' </summary>
    Friend Class TextTable
        Public Cells(,) As TextCell
        Public Rows As Integer
        Public Cols As Integer
        Public Sub New(Cells(,) As TextCell, Rows As Integer, Cols As Integer, TextList As List(Of PositionText))
            Me.Cells = Cells
            Me.Rows = Rows
            Me.Cols = Cols
            Dim ConvertVarText As New Common.Text.ConvertVarText
            For Col = 0 To Cols - 1
                For Row = 0 To Rows - 1
                    SetBoxText(Cells(Row, Col), TextList)
                    ' Every cell's text, including an empty one, is passed through
                    ' ConvertVarText.GetVarNameOrValue, and the result replaces it.
                    Dim VarText As String = ConvertVarText.GetVarNameOrValue(Cells(Row, Col).Text)
                    Cells(Row, Col).Text = VarText
                Next
            Next
        End Sub
        Private Sub SetBoxText(Cell As TextCell, TextList As List(Of PositionText))
            Dim RemoveIndexList As New List(Of Integer)
            Dim PositionTextList As New List(Of PositionText)
            For t As Integer = 0 To TextList.Count - 1
                ' Only an empty TextString is excluded; whitespace-only text still counts and is
                ' consumed.
                If Cell.Contains(TextList(t).Position) AndAlso TextList(t).TextString.Length <> 0 Then
                    PositionTextList.Add(TextList(t))
                    RemoveIndexList.Add(t)
                End If
            Next
            ' The indices are removed from highest to lowest so that earlier removals do not shift
            ' the ones still pending. With indices 1 and 4, index 4 is removed first.
            For r As Integer = RemoveIndexList.Count - 1 To 0 Step -1
                TextList.RemoveAt(RemoveIndexList(r))
            Next
            If PositionTextList.Count = 0 Then
                Cell.Text = ""
                Exit Sub
            End If
            If PositionTextList.Count > 1 Then
                ' Pieces are sorted left to right by X, and pieces with exactly equal X are sorted
                ' top to bottom by descending Y. "A" at (5,10), "B" at (2,10) and "C" at (5,12)
                ' become "B C A".
                PositionTextList.Sort(Function(a As PositionText, b As PositionText)
                                          If a.Position.X = b.Position.X Then
                                              Return 0 - a.Position.Y.CompareTo(b.Position.Y)
                                          Else
                                              Return a.Position.X.CompareTo(b.Position.X)
                                          End If
                                      End Function)
            End If
            Dim Texts(PositionTextList.Count - 1) As String
            For i As Integer = 0 To PositionTextList.Count - 1
                Texts(i) = PositionTextList(i).TextString
            Next
            ' The sorted pieces are joined with a single space between them.
            Cell.Text = Join(Texts, " ")
        End Sub
    End Class
End Namespace
