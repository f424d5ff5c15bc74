' Stand-in for the AutoCAD .NET API (not AutoCAD itself): Polyline (lightweight polyline: 2D vertices with bulges
' and widths at an elevation), SegmentType.
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum SegmentType
        Line = 0
        Arc = 1
        Coincident = 2
        Point = 3
        Empty = 4
    End Enum

    Public Class Polyline
        Inherits Curve
        Friend Class Vtx
            Friend X, Y, Bulge, SW, EW As Double
        End Class
        Friend _v As New List(Of Vtx)
        Private _closed As Boolean, _elev As Double, _thickness As Double, _normal As Vector3d = Vector3d.ZAxis

        Public Sub New()
        End Sub
        Public Overrides Function Clone() As Object
            Dim c = CType(MyBase.Clone(), Polyline)
            c._v = _v.Select(Function(x) New Vtx With {.X = x.X, .Y = x.Y, .Bulge = x.Bulge, .SW = x.SW, .EW = x.EW}).ToList()
            Return c
        End Function

        ''' <summary>
        ''' The point is built from X, Y and the elevation alone, ignoring Normal, so GetPoint3dAt
        ''' and every piece stay in a plane parallel to XY; AutoCAD's GetPoint3dAt returns the world
        ''' point in the plane the normal defines.
        ''' </summary>
        Private Function P3(i As Integer) As Point3d
            Return New Point3d(_v(i).X, _v(i).Y, _elev)
        End Function
        Private Function Pieces() As Integer
            Return If(_v.Count < 2, If(_v.Count = 1, 1, 0), If(_closed, _v.Count, _v.Count - 1))
        End Function
        Private Function Piece(i As Integer) As Seg
            Return Seg.Bulged(P3(i), P3((i + 1) Mod _v.Count), _v(i).Bulge)
        End Function
        Friend Overrides Function Segs() As List(Of Seg)
            Dim l As New List(Of Seg)
            For i = 0 To Pieces() - 1 : l.Add(Piece(i)) : Next
            Return l
        End Function
        Friend Overrides Function SubCurve(p0 As Double, p1 As Double) As Curve
            Dim pl As New Polyline With {._elev = _elev, ._normal = _normal, ._thickness = _thickness}
            Dim n = Pieces(), e = If(p1 <= p0, p1 + n, p1), cur = p0, k = 0, t1 = 0.0
            Do
                k = CInt(Math.Floor(cur)) : If k >= e Then k -= 1
                Dim nb = Math.Min(k + 1, e), t0 = cur - k, s = Piece(k Mod n), a = s.PointAt(t0)
                t1 = nb - k
                pl._v.Add(New Vtx With {.X = a.X, .Y = a.Y, .Bulge = If(s.IsArc, Math.Tan(s.Sw * (t1 - t0) / 4), 0), .SW = _v(k Mod n).SW, .EW = _v(k Mod n).EW})
                cur = nb
            Loop While cur < e - 0.000000001
            Dim q = Piece(k Mod n).PointAt(t1)
            pl._v.Add(New Vtx With {.X = q.X, .Y = q.Y})
            Return pl
        End Function
        ''' <summary>
        ''' Normal is left unchanged here and each vertex's Z is dropped except the first, which
        ''' becomes the elevation, so a transform that tilts the plane flattens the polyline;
        ''' AutoCAD carries the normal along with the transform.
        ''' </summary>
        Friend Overrides Sub Transform(m As Matrix3d)
            Dim sg = Seg.DetSign(m), sc = Seg.ScaleOf(m), first = True
            For i = 0 To _v.Count - 1
                Dim p = P3(i).TransformBy(m)
                _v(i).X = p.X : _v(i).Y = p.Y : _v(i).Bulge *= sg : _v(i).SW *= sc : _v(i).EW *= sc
                If first Then _elev = p.Z : first = False
            Next
        End Sub
        Public Overrides Sub Explode(entitySet As DBObjectCollection)
            For Each s In Segs()
                Dim c = Curve.SegToCurve(s) : c.SetPropertiesFrom(Me) : entitySet.Add(c)
            Next
        End Sub

        Public ReadOnly Property NumberOfVertices As Integer
            Get
                Return _v.Count
            End Get
        End Property
        Public Overrides Property Closed As Boolean
            Get
                Return _closed
            End Get
            Set(value As Boolean)
                _closed = value
            End Set
        End Property
        Public Property Elevation As Double
            Get
                Return _elev
            End Get
            Set(value As Double)
                _elev = value
            End Set
        End Property
        Public Property Normal As Vector3d
            Get
                Return _normal
            End Get
            Set(value As Vector3d)
                _normal = value
            End Set
        End Property
        Public Property Thickness As Double
            Get
                Return _thickness
            End Get
            Set(value As Double)
                _thickness = value
            End Set
        End Property
        ''' <summary>The width of all pieces when they share one (else 0); setting gives every vertex that width.</summary>
        Public Property ConstantWidth As Double
            Get
                If _v.Count = 0 Then Return 0
                Dim w = _v(0).SW
                Return If(_v.All(Function(x) x.SW = w AndAlso x.EW = w), w, 0)
            End Get
            Set(value As Double)
                For Each x In _v : x.SW = value : x.EW = value : Next
            End Set
        End Property
        Public ReadOnly Property Length As Double
            Get
                Return SegOps.ChainLength(Segs())
            End Get
        End Property
        Public ReadOnly Property HasBulges As Boolean
            Get
                Return _v.Any(Function(x) x.Bulge <> 0)
            End Get
        End Property
        Friend ReadOnly Property HasWidth As Boolean
            Get
                Return _v.Any(Function(x) x.SW <> 0 OrElse x.EW <> 0)
            End Get
        End Property
        Friend Overrides Function EntElevation() As Double
            Return _elev
        End Function

        Private Sub Check(index As Integer)
            If index < 0 OrElse index >= _v.Count Then Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidIndex)
        End Sub
        Public Sub AddVertexAt(index As Integer, pt As Point2d, bulge As Double, startWidth As Double, endWidth As Double)
            If index < 0 OrElse index > _v.Count Then Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidIndex)
            _v.Insert(index, New Vtx With {.X = pt.X, .Y = pt.Y, .Bulge = bulge, .SW = startWidth, .EW = endWidth})
        End Sub
        Public Sub RemoveVertexAt(index As Integer)
            Check(index) : _v.RemoveAt(index)
        End Sub
        Public Function GetPoint2dAt(index As Integer) As Point2d
            Check(index) : Return New Point2d(_v(index).X, _v(index).Y)
        End Function
        Public Function GetPoint3dAt(index As Integer) As Point3d
            Check(index) : Return P3(index)
        End Function
        Public Sub SetPointAt(index As Integer, pt As Point2d)
            Check(index) : _v(index).X = pt.X : _v(index).Y = pt.Y
        End Sub
        Public Function GetBulgeAt(index As Integer) As Double
            Check(index) : Return _v(index).Bulge
        End Function
        Public Sub SetBulgeAt(index As Integer, bulge As Double)
            Check(index) : _v(index).Bulge = bulge
        End Sub
        Public Function GetStartWidthAt(index As Integer) As Double
            Check(index) : Return _v(index).SW
        End Function
        Public Function GetEndWidthAt(index As Integer) As Double
            Check(index) : Return _v(index).EW
        End Function
        Public Sub SetStartWidthAt(index As Integer, startWidth As Double)
            Check(index) : _v(index).SW = startWidth
        End Sub
        Public Sub SetEndWidthAt(index As Integer, endWidth As Double)
            Check(index) : _v(index).EW = endWidth
        End Sub
        Public Function GetSegmentType(index As Integer) As SegmentType
            Check(index)
            If _v.Count = 1 Then Return SegmentType.Point
            If index = _v.Count - 1 AndAlso Not _closed Then Return SegmentType.Empty
            Dim q = _v((index + 1) Mod _v.Count)
            If Math.Abs(q.X - _v(index).X) < 0.0000000001 AndAlso Math.Abs(q.Y - _v(index).Y) < 0.0000000001 Then Return SegmentType.Coincident
            Return If(_v(index).Bulge <> 0, SegmentType.Arc, SegmentType.Line)
        End Function
        Public Function GetLineSegmentAt(index As Integer) As LineSegment3d
            If GetSegmentType(index) <> SegmentType.Line AndAlso GetSegmentType(index) <> SegmentType.Coincident Then Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidIndex)
            Return New LineSegment3d(P3(index), P3((index + 1) Mod _v.Count))
        End Function
        Public Function GetLineSegment2dAt(index As Integer) As LineSegment2d
            Dim s = GetLineSegmentAt(index)
            Return New LineSegment2d(GetPoint2dAt(index), GetPoint2dAt((index + 1) Mod _v.Count))
        End Function
        Public Function GetArcSegmentAt(index As Integer) As CircularArc3d
            If GetSegmentType(index) <> SegmentType.Arc Then Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidIndex)
            Dim s = Piece(index)
            Return New CircularArc3d(s.PointAt(0), s.PointAt(0.5), s.PointAt(1))
        End Function

        ''' <summary>Whether pt lies on piece index.</summary>
        Public Function OnSegmentAt(index As Integer, pt2d As Point2d, value As Double) As Boolean
            Check(index)
            If index >= Pieces() Then Return False
            Dim s = Piece(index), t = s.ClosestT(pt2d.X, pt2d.Y), q = s.PointAt(t)
            Return Math.Abs(q.X - pt2d.X) < 0.0000000001 AndAlso Math.Abs(q.Y - pt2d.Y) < 0.0000000001
        End Function
        ''' <summary>Takes the geometry and properties of a 2D polyline; with transferId this polyline takes its place
        ''' (handle, owner, extension data) in the database and the old one is gone.</summary>
        Public Sub ConvertFrom(entity As Entity, transferId As Boolean)
            Dim p2 = CType(entity, Polyline2d), c = CType(p2._pl.Clone(), Polyline)
            _v = c._v : _closed = c._closed : _elev = c._elev : SetPropertiesFrom(p2)
            If Not transferId OrElse p2.Database Is Nothing Then Return
            Dim db = p2.Database, owner = TryCast(p2.OwnerId.Obj, BlockTableRecord)
            _db = db : _handle = p2._handle : _ownerId = p2._ownerId : _write = True : _xdata = p2._xdata : _extDict = p2._extDict
            db.Objects(_handle) = Me
            If owner IsNot Nothing Then
                Dim i = owner.Entities.IndexOf(p2.ObjectId)
                If i >= 0 Then owner.Entities(i) = ObjectId
            End If
            p2._db = Nothing : p2._erased = True
        End Sub
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f)
            f.Write("pts", _v.Select(Function(x) New Point2d(x.X, x.Y)))
            If HasBulges Then f.Write("bulges", _v.Select(Function(x) x.Bulge))
            If HasWidth Then f.Write("swidths", _v.Select(Function(x) x.SW)) : f.Write("ewidths", _v.Select(Function(x) x.EW))
            If _closed Then f.Write("closed", True)
            If _elev <> 0 Then f.Write("elevation", _elev)
            If _thickness <> 0 Then f.Write("thickness", _thickness)
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            Dim pts = f.Pts2("pts"), b = f.Doubles("bulges"), sw = f.Doubles("swidths"), ew = f.Doubles("ewidths")
            _v.Clear()
            For i = 0 To pts.Count - 1
                _v.Add(New Vtx With {.X = pts(i).X, .Y = pts(i).Y, .Bulge = If(i < b.Length, b(i), 0), .SW = If(i < sw.Length, sw(i), 0), .EW = If(i < ew.Length, ew(i), 0)})
            Next
            _closed = f.Bool("closed") : _elev = f.Dbl("elevation") : _thickness = f.Dbl("thickness")
        End Sub
    End Class

End Namespace
