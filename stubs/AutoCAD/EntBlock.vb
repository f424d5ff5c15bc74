' Stand-in for the AutoCAD .NET API (not AutoCAD itself): BlockReference (insert of a block definition: transform,
' extents and explode from the definition's entities), AttributeDefinition, Solid (2D filled quad), Solid3d (a prism:
' a closed profile extruded along Z, with its volume, surface area and extents).
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Class BlockReference
        Inherits Entity
        Friend _pos As Point3d, _rot As Double, _scale As New Scale3d(1), _btr As ObjectId, _blockName As String
        Friend _normal As Vector3d = Vector3d.ZAxis
        Public Sub New()
        End Sub
        Public Sub New(position As Point3d, blockTableRecord As ObjectId)
            _pos = position : _btr = blockTableRecord
        End Sub
        Public Property Position As Point3d
            Get
                Return _pos
            End Get
            Set(value As Point3d)
                _pos = value
            End Set
        End Property
        Public Property Rotation As Double
            Get
                Return _rot
            End Get
            Set(value As Double)
                _rot = value - Math.Floor(value / (2 * Math.PI)) * 2 * Math.PI ' kept within [0, 2π)
            End Set
        End Property
        Public Property ScaleFactors As Scale3d
            Get
                Return _scale
            End Get
            Set(value As Scale3d)
                _scale = value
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
        ''' <summary>The block definition (resolved by name when read from a file before the block).</summary>
        Public Property BlockTableRecord As ObjectId
            Get
                If _btr.IsNull AndAlso _blockName IsNot Nothing AndAlso Db() IsNot Nothing Then _btr = RecId(Db().BlockTableId, _blockName)
                Return _btr
            End Get
            Set(value As ObjectId)
                _btr = value
            End Set
        End Property
        Public ReadOnly Property Name As String
            Get
                Dim id = BlockTableRecord : Return If(id.IsNull, _blockName, RecName(id))
            End Get
        End Property
        ''' <summary>Block coordinates to world: minus the block origin, scaled, turned, moved to Position.</summary>
        Public ReadOnly Property BlockTransform As Matrix3d
            Get
                Dim o = If(Def() Is Nothing, Point3d.Origin, Def().Origin)
                Dim sc = New Matrix3d(New Double() {_scale.X, 0, 0, 0, 0, _scale.Y, 0, 0, 0, 0, _scale.Z, 0, 0, 0, 0, 1})
                ' The rotation is always about world Z, and the stored Normal takes no part in
                ' this matrix, while AutoCAD's BlockTransform also applies the reference's normal.
                ' A reference with a non-Z normal is therefore placed as if its normal were +Z.
                Return Matrix3d.Displacement(_pos - Point3d.Origin) * Matrix3d.Rotation(_rot, Vector3d.ZAxis, Point3d.Origin) * sc * Matrix3d.Displacement(Point3d.Origin - o)
            End Get
        End Property
        ''' <summary>Unit conversion from the block's units to the drawing's: the stand-in keeps one unit.</summary>
        Public ReadOnly Property UnitFactor As Double
            Get
                Return 1
            End Get
        End Property
        ''' <summary>Extents from the definition's entities as placed (GeometricExtents is computed the same way here).</summary>
        Public Function GeometryExtentsBestFit() As Extents3d
            Return GeometricExtents
        End Function
        Public Function GeometryExtentsBestFit(parentXform As Matrix3d) As Extents3d
            Dim e = CType(Clone(), BlockReference) : e.Transform(parentXform) : Return e.GeometricExtents
        End Function
        Private Function Def() As BlockTableRecord
            Dim id = BlockTableRecord : Return If(id.IsNull, Nothing, TryCast(id.Obj, BlockTableRecord))
        End Function
        ''' <summary>Copies of the definition's entities placed by BlockTransform.</summary>
        Friend Function Placed() As List(Of Entity)
            Dim l As New List(Of Entity), d = Def()
            If d Is Nothing Then Return l
            Dim m = BlockTransform
            For Each id As ObjectId In d
                Dim e = TryCast(id.Obj, Entity)
                If e Is Nothing OrElse TypeOf e Is AttributeDefinition Then Continue For
                Dim c = CType(e.Clone(), Entity) : c.Transform(m) : l.Add(c)
            Next
            Return l
        End Function
        Public Overrides Sub Explode(entitySet As DBObjectCollection)
            For Each e In Placed() : entitySet.Add(e) : Next
        End Sub
        Public Overrides ReadOnly Property GeometricExtents As Extents3d
            Get
                Dim ext As New Extents3d, has = False
                For Each e In Placed()
                    Try
                        Dim x = e.GeometricExtents
                        If has Then ext.AddExtents(x) Else ext = x : has = True
                    Catch ex As Autodesk.AutoCAD.Runtime.Exception
                    End Try
                Next
                If Not has Then Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.InvalidExtents)
                Return ext
            End Get
        End Property
        ''' <summary>Intersections are taken with the outline of the block's extents box.</summary>
        Friend Overrides Function Segs() As List(Of Seg)
            Try
                Dim e = GeometricExtents, a = e.MinPoint, b = e.MaxPoint
                Return SegOps.Box(a, New Point3d(b.X, a.Y, a.Z), New Point3d(b.X, b.Y, a.Z), New Point3d(a.X, b.Y, a.Z))
            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Return New List(Of Seg)
            End Try
        End Function
        Friend Overrides Function EntElevation() As Double
            Return _pos.Z
        End Function
        Friend Overrides Sub Transform(m As Matrix3d)
            Dim sc = Seg.ScaleOf(m), sg = Seg.DetSign(m)
            _rot = TextGeo.TurnedAngle(_rot, m) : _pos = _pos.TransformBy(m)
            _scale = New Scale3d(_scale.X * sc, _scale.Y * sc * sg, _scale.Z * sc)
        End Sub
        Friend Overrides Sub MapIds(map As Func(Of ObjectId, ObjectId))
            MyBase.MapIds(map)
            _btr = map(_btr)
        End Sub
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f)
            f.Write("block", Name) : f.Write("pos", _pos)
            If _rot <> 0 Then f.Write("rotation", _rot * 180 / Math.PI)
            If _scale.X <> 1 OrElse _scale.Y <> 1 OrElse _scale.Z <> 1 Then f.Write("scale", New Point3d(_scale.X, _scale.Y, _scale.Z))
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            _blockName = f.Str("block") : _btr = ObjectId.Null : _pos = f.Pt3("pos") : _rot = f.Dbl("rotation") * Math.PI / 180
            Dim s = f.Str("scale")
            If s Is Nothing Then
                _scale = New Scale3d(1)
            ElseIf s.Contains(",") Then
                Dim p = DwgFiler.ParsePt3(s) : _scale = New Scale3d(p.X, p.Y, If(s.Split(","c).Length > 2, p.Z, p.X))
            Else
                _scale = New Scale3d(DwgFiler.ToD(s))
            End If
        End Sub
    End Class

    ''' <summary>Attribute definition of a block (a text with a tag); only counted and skipped here.</summary>
    Public Class AttributeDefinition
        Inherits DBText
        Public Property Tag As String = ""
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f)
            f.Write("tag", Tag)
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            Tag = f.Str("tag", "")
        End Sub
    End Class

    ''' <summary>2D filled solid: corners in the order 1, 2, 4, 3 round its outline (3 corners: a triangle).</summary>
    Public Class Solid
        Inherits Entity
        Private _p(3) As Point3d
        Public Sub New()
        End Sub
        Public Sub New(pointer1 As Point3d, pointer2 As Point3d, pointer3 As Point3d, pointer4 As Point3d)
            _p = {pointer1, pointer2, pointer3, pointer4}
        End Sub
        Public Overrides Function Clone() As Object
            Dim c = CType(MyBase.Clone(), Solid) : c._p = CType(_p.Clone(), Point3d()) : Return c
        End Function
        Friend Overrides Function Segs() As List(Of Seg)
            Return SegOps.Box(_p(0), _p(1), _p(3), _p(2))
        End Function
        Friend Overrides Sub Transform(m As Matrix3d)
            For i = 0 To 3 : _p(i) = _p(i).TransformBy(m) : Next
        End Sub
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f)
            f.Write("pts", _p.AsEnumerable())
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            Dim l = f.Pts3("pts")
            While l.Count < 4 AndAlso l.Count > 0 : l.Add(l(l.Count - 1)) : End While
            If l.Count > 0 Then _p = l.Take(4).ToArray()
        End Sub
    End Class

    Public Structure Solid3dMassProperties
        Public Volume As Double, Centroid As Point3d
    End Structure

    ''' <summary>3D solid as a prism: a closed profile (XY points) at Z = base, extruded by Height along +Z.</summary>
    Public Class Solid3d
        Inherits Entity
        Friend _profile As New List(Of Point2d), _z As Double, _height As Double
        Public Sub New()
        End Sub
        Public Overrides Function Clone() As Object
            Dim c = CType(MyBase.Clone(), Solid3d) : c._profile = New List(Of Point2d)(_profile) : Return c
        End Function
        Private Function ProfileArea() As Double
            Dim a = 0.0
            For i = 0 To _profile.Count - 1
                Dim p = _profile(i), q = _profile((i + 1) Mod _profile.Count)
                a += (p.X * q.Y - q.X * p.Y) / 2
            Next
            Return Math.Abs(a)
        End Function
        ''' <summary>Areas of the faces: bottom, top, then one side a profile edge.</summary>
        Friend Function FaceAreas() As List(Of Double)
            Dim l As New List(Of Double) From {ProfileArea(), ProfileArea()}
            For i = 0 To _profile.Count - 1
                l.Add(_profile(i).DistanceTo(_profile((i + 1) Mod _profile.Count)) * Math.Abs(_height))
            Next
            Return l
        End Function
        Public ReadOnly Property Area As Double
            Get
                Return FaceAreas().Sum()
            End Get
        End Property
        Public ReadOnly Property MassProperties As Solid3dMassProperties
            Get
                Dim cx = 0.0, cy = 0.0
                ' The centroid's X and Y are the plain mean of the profile vertices, not the area
                ' centroid that AutoCAD reports. For a square the two agree. For an L-shaped
                ' profile they differ, because the inner corner vertex pulls the mean toward it.
                If _profile.Count > 0 Then cx = _profile.Average(Function(p) p.X) : cy = _profile.Average(Function(p) p.Y)
                Return New Solid3dMassProperties With {.Volume = ProfileArea() * Math.Abs(_height), .Centroid = New Point3d(cx, cy, _z + _height / 2)}
            End Get
        End Property
        Friend Overrides Function Segs() As List(Of Seg)
            Return SegOps.Box(_profile.Select(Function(p) New Point3d(p.X, p.Y, _z)).ToArray())
        End Function
        Public Overrides ReadOnly Property GeometricExtents As Extents3d
            Get
                Dim e = MyBase.GeometricExtents
                e.AddPoint(New Point3d(e.MinPoint.X, e.MinPoint.Y, _z + _height))
                Return e
            End Get
        End Property
        Friend Overrides Sub Transform(m As Matrix3d)
            ' Only X and Y of each transformed profile point are kept, so the solid stays a prism
            ' extruded along Z, unlike an AutoCAD solid, which can be turned freely. For example,
            ' turning 90° about X sends (x, y, 0) to (x, 0, y), so the profile collapses onto y =
            ' 0 and Height becomes 0.
            _profile = _profile.Select(Function(p) New Point3d(p.X, p.Y, _z).TransformBy(m)).Select(Function(p) New Point2d(p.X, p.Y)).ToList()
            Dim z0 = New Point3d(0, 0, _z).TransformBy(m), z1 = New Point3d(0, 0, _z + _height).TransformBy(m)
            _z = z0.Z : _height = z1.Z - z0.Z
        End Sub
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f)
            f.Write("profile", _profile) : f.Write("z", _z) : f.Write("height", _height)
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            _profile = f.Pts2("profile") : _z = f.Dbl("z") : _height = f.Dbl("height")
        End Sub
    End Class

End Namespace
