' Stand-in for the AutoCAD .NET API (not AutoCAD itself): Entity (layer, colour, linetype, lineweight, visibility,
' extents, transforms, intersections, explode), Extents3d, Scale3d and the entity enums.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Colors

Namespace Autodesk.AutoCAD.Geometry
    Public Structure Scale3d
        Public ReadOnly X As Double, Y As Double, Z As Double
        Public Sub New(factor As Double)
            X = factor : Y = factor : Z = factor
        End Sub
        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub
    End Structure
End Namespace

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum Intersect
        OnBothOperands = 0
        ExtendThis = 1
        ExtendArgument = 2
        ExtendBoth = 3
    End Enum

    Public Enum LineWeight
        LineWeight000 = 0 : LineWeight005 = 5 : LineWeight009 = 9 : LineWeight013 = 13 : LineWeight015 = 15 : LineWeight018 = 18
        LineWeight020 = 20 : LineWeight025 = 25 : LineWeight030 = 30 : LineWeight035 = 35 : LineWeight040 = 40 : LineWeight050 = 50
        LineWeight053 = 53 : LineWeight060 = 60 : LineWeight070 = 70 : LineWeight080 = 80 : LineWeight090 = 90 : LineWeight100 = 100
        LineWeight106 = 106 : LineWeight120 = 120 : LineWeight140 = 140 : LineWeight158 = 158 : LineWeight200 = 200 : LineWeight211 = 211
        ByLayer = -1 : ByBlock = -2 : ByLineWeightDefault = -3
    End Enum

    Public Structure Extents3d
        Private _min As Point3d, _max As Point3d
        Public Sub New(min As Point3d, max As Point3d)
            _min = min : _max = max
        End Sub
        Public ReadOnly Property MinPoint As Point3d
            Get
                Return _min
            End Get
        End Property
        Public ReadOnly Property MaxPoint As Point3d
            Get
                Return _max
            End Get
        End Property
        Public Sub AddPoint(p As Point3d)
            _min = New Point3d(Math.Min(_min.X, p.X), Math.Min(_min.Y, p.Y), Math.Min(_min.Z, p.Z))
            _max = New Point3d(Math.Max(_max.X, p.X), Math.Max(_max.Y, p.Y), Math.Max(_max.Z, p.Z))
        End Sub
        Public Sub AddExtents(e As Extents3d)
            AddPoint(e.MinPoint) : AddPoint(e.MaxPoint)
        End Sub
        Public Shared Operator =(a As Extents3d, b As Extents3d) As Boolean
            Return a._min = b._min AndAlso a._max = b._max
        End Operator
        Public Shared Operator <>(a As Extents3d, b As Extents3d) As Boolean
            Return Not a = b
        End Operator
        Public Overrides Function Equals(o As Object) As Boolean
            Return TypeOf o Is Extents3d AndAlso Me = CType(o, Extents3d)
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return _min.GetHashCode() Xor _max.GetHashCode()
        End Function
        Public Overrides Function ToString() As String
            Return "(" & _min.ToString() & "," & _max.ToString() & ")"
        End Function
    End Structure

    ''' <summary>Base of all drawable objects of a drawing.</summary>
    Public MustInherit Class Entity
        Inherits DBObject

        Friend _layer As String = "0", _color As Color = Color.FromColorIndex(ColorMethod.ByLayer, 256)
        Friend _linetype As String = "ByLayer", _lineWeight As LineWeight = LineWeight.ByLayer
        Friend _visible As Boolean = True

        ''' <summary>A new entity starts on the current layer of the working database, as in the host program.</summary>
        Protected Sub New()
            Dim w = HostApplicationServices.WorkingDatabase
            If w IsNot Nothing AndAlso Not w.Clayer.IsNull Then _layer = RecName(w.Clayer)
        End Sub

        ''' <summary>Outline pieces in world XY: used for extents and intersections.</summary>
        Friend MustOverride Function Segs() As List(Of Seg)
        ''' <summary>Moves, rotates, scales or mirrors the geometry itself.</summary>
        Friend MustOverride Sub Transform(m As Matrix3d)

        Friend Function Db() As Database
            Return If(Database, HostApplicationServices.WorkingDatabase)
        End Function
        Friend Shared Function RecName(id As ObjectId) As String
            If id.IsNull Then Return Nothing
            Return CType(id.Obj, SymbolTableRecord).Name
        End Function
        Friend Shared Function RecId(tableId As ObjectId, name As String) As ObjectId
            If tableId.IsNull OrElse String.IsNullOrEmpty(name) Then Return ObjectId.Null
            Dim t = CType(tableId.Obj, SymbolTable)
            Return If(t.Has(name), t(name), ObjectId.Null)
        End Function

        Public Property Layer As String
            Get
                Return _layer
            End Get
            Set(value As String)
                ' Any name is stored, even one with no record in the layer table, and LayerId then
                ' gives ObjectId.Null. AutoCAD instead throws eKeyNotFound when the layer is not
                ' in the database.
                _layer = value
            End Set
        End Property
        Public Property LayerId As ObjectId
            Get
                Dim d = Db() : Return If(d Is Nothing, ObjectId.Null, RecId(d.LayerTableId, _layer))
            End Get
            Set(value As ObjectId)
                _layer = RecName(value)
            End Set
        End Property
        Public Property Color As Color
            Get
                Return _color
            End Get
            Set(value As Color)
                _color = value
            End Set
        End Property
        Public Property ColorIndex As Integer
            Get
                Return _color.ColorIndex
            End Get
            Set(value As Integer)
                _color = Color.FromColorIndex(If(value = 256, ColorMethod.ByLayer, If(value = 0, ColorMethod.ByBlock, ColorMethod.ByAci)), CShort(value))
            End Set
        End Property
        Public Property Linetype As String
            Get
                Return _linetype
            End Get
            Set(value As String)
                _linetype = value
            End Set
        End Property
        Public Property LinetypeId As ObjectId
            Get
                Dim d = Db() : Return If(d Is Nothing, ObjectId.Null, RecId(d.LinetypeTableId, _linetype))
            End Get
            Set(value As ObjectId)
                _linetype = RecName(value)
            End Set
        End Property
        Public Property LineWeight As LineWeight
            Get
                Return _lineWeight
            End Get
            Set(value As LineWeight)
                _lineWeight = value
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value
            End Set
        End Property

        ''' <summary>Current layer, colour, linetype and lineweight of the (working) database.</summary>
        Public Sub SetDatabaseDefaults()
            SetDatabaseDefaults(Db())
        End Sub
        ''' <summary>
        ''' This stub takes only the layer and the linetype from the database, plus whatever a
        ''' subclass adds in SetDefaults. AutoCAD's SetDatabaseDefaults also applies the current
        ''' colour, lineweight, linetype scale and plot style.
        ''' </summary>
        Public Sub SetDatabaseDefaults(db As Database)
            If db Is Nothing Then Return
            If Not db.Clayer.IsNull Then _layer = RecName(db.Clayer)
            If Not db.Celtype.IsNull Then _linetype = RecName(db.Celtype)
            SetDefaults(db)
        End Sub
        Friend Overridable Sub SetDefaults(db As Database)
        End Sub
        Friend Sub SetPropertiesFrom(e As Entity)
            _layer = e._layer : _color = e._color : _linetype = e._linetype : _lineWeight = e._lineWeight : _visible = e._visible
        End Sub

        Public Overridable ReadOnly Property GeometricExtents As Extents3d
            Get
                Return SegOps.Extents(Segs())
            End Get
        End Property
        Public Sub TransformBy(transform As Matrix3d)
            Me.Transform(transform)
        End Sub
        ''' <summary>Pieces the entity breaks into (EXPLODE); the entity itself stays.</summary>
        Public Overridable Sub Explode(entitySet As DBObjectCollection)
            Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.NotApplicable)
        End Sub
        ''' <summary>Intersection points, computed in the XY plane of the world (the drawing's plane).</summary>
        Public Sub IntersectWith(entityPointer As Entity, intersectType As Intersect, points As Point3dCollection, thisGraphicSystemMarker As IntPtr, otherGraphicSystemMarker As IntPtr)
            ' Intersections are computed only in the world XY plane, and both graphic system
            ' markers are ignored. AutoCAD computes the intersections in 3D and uses the markers
            ' to pick subentities.
            For Each p In SegOps.CrossAll(ExtSegs(intersectType = Intersect.ExtendThis OrElse intersectType = Intersect.ExtendBoth),
                                          entityPointer.ExtSegs(intersectType = Intersect.ExtendArgument OrElse intersectType = Intersect.ExtendBoth), False, False)
                points.Add(p)
            Next
        End Sub
        Public Sub IntersectWith(entityPointer As Entity, intersectType As Intersect, projectionPlane As Plane, points As Point3dCollection, thisGraphicSystemMarker As IntPtr, otherGraphicSystemMarker As IntPtr)
            ' The projection plane is ignored here. In AutoCAD, both entities are first projected
            ' onto that plane and their apparent intersections are returned.
            IntersectWith(entityPointer, intersectType, points, thisGraphicSystemMarker, otherGraphicSystemMarker)
        End Sub
        ''' <summary>Pieces for intersecting; extended: lines unbounded, arcs full circles, open end pieces of chains prolonged.</summary>
        Friend Overridable Function ExtSegs(extend As Boolean) As List(Of Seg)
            Dim l = Segs()
            If Not extend OrElse l.Count = 0 OrElse Not TypeOf Me Is Curve OrElse CType(Me, Curve).Closed Then Return l
            l = l.Select(Function(s) s.Copy()).ToList()
            ' the end pieces are prolonged: lines past their open end, arcs to full circles
            Dim f = l(0), e = l(l.Count - 1)
            If f.IsArc Then f.Sw = Math.Sign(f.Sw) * 2 * Math.PI Else f.Kind = If(l.Count = 1, 2, 3)
            If e.IsArc Then e.Sw = Math.Sign(e.Sw) * 2 * Math.PI Else If l.Count > 1 Then e.Kind = 1
            Return l
        End Function
        Public Function GetPlane() As Plane
            ' This stub always returns a horizontal plane at the entity's elevation with the Z
            ' axis as its normal. AutoCAD returns the plane the entity actually lies in.
            Return New Plane(New Point3d(0, 0, EntElevation()), Vector3d.ZAxis)
        End Function
        Friend Overridable Function EntElevation() As Double
            Return 0
        End Function
        ''' <summary>The database a clone was made from (symbol records it names are carried over by MapIds).</summary>
        Friend _cloneSrc As Database
        Public Overrides Function Clone() As Object
            Dim c = CType(MyBase.Clone(), Entity) : c._cloneSrc = Database : Return c
        End Function
        Friend Overrides Sub MapIds(map As Func(Of ObjectId, ObjectId))
            MyBase.MapIds(map)
            If _cloneSrc Is Nothing OrElse _cloneSrc Is Database Then Return
            MapRecs(_cloneSrc, map)
        End Sub
        Friend Overridable Sub MapRecs(src As Database, map As Func(Of ObjectId, ObjectId))
            map(RecId(src.LayerTableId, _layer)) : map(RecId(src.LinetypeTableId, _linetype))
        End Sub
        ''' <summary>Extents, or Nothing for an entity without any.</summary>
        Public ReadOnly Property Bounds As Extents3d?
            Get
                Try
                    Return GeometricExtents
                Catch ex As Autodesk.AutoCAD.Runtime.Exception
                    Return Nothing
                End Try
            End Get
        End Property
        ''' <summary>Takes over all data of another entity of the same type (deep copy; own identity kept).</summary>
        Public Sub CopyFrom(source As Autodesk.AutoCAD.Runtime.RXObject)
            If source.GetType() IsNot [GetType]() Then Throw New Autodesk.AutoCAD.Runtime.Exception(Autodesk.AutoCAD.Runtime.ErrorStatus.NotThatKindOfClass)
            Dim c = CType(source, Entity).Clone(), t = [GetType]()
            While t IsNot GetType(DBObject)
                For Each fi In t.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.DeclaredOnly)
                    fi.SetValue(Me, fi.GetValue(c))
                Next
                t = t.BaseType
            End While
        End Sub
        ''' <summary>Name of the block (space) holding the entity.</summary>
        Public ReadOnly Property BlockName As String
            Get
                Return If(TryCast(OwnerId.Obj, BlockTableRecord)?.Name, "")
            End Get
        End Property
        ''' <summary>The COM wrapper of the entity.</summary>
        Public ReadOnly Property AcadObject As Object
            Get
                Return New Autodesk.AutoCAD.Interop.Common.AcadEntity(Me)
            End Get
        End Property
        ''' <summary>
        ''' This method and the two highlighting methods below have empty bodies. In AutoCAD they
        ''' flag the entity's graphics for redraw and show or clear its highlight in the drawing
        ''' editor.
        ''' </summary>
        Public Sub RecordGraphicsModified(setModified As Boolean)
        End Sub
        Public Sub Highlight()
        End Sub
        Public Sub Unhighlight()
        End Sub

        Friend Overrides Sub WriteFields(f As DwgFiler)
            If _layer <> "0" Then f.Write("layer", _layer)
            If Not _color.IsByLayer Then f.Write("color", If(_color.ColorMethod = ColorMethod.ByColor, "rgb:" & _color.Red & "," & _color.Green & "," & _color.Blue, CStr(_color.ColorIndex)))
            If Not String.Equals(_linetype, "ByLayer", StringComparison.OrdinalIgnoreCase) Then f.Write("linetype", _linetype)
            If _lineWeight <> LineWeight.ByLayer Then f.Write("lweight", CInt(_lineWeight))
            If Not _visible Then f.Write("visible", False)
            MyBase.WriteFields(f)
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            _layer = f.Str("layer", "0")
            Dim c = f.Str("color")
            If c IsNot Nothing AndAlso c.StartsWith("rgb:", StringComparison.OrdinalIgnoreCase) Then
                Dim v = c.Substring(4).Split(","c)
                _color = Color.FromRgb(CByte(v(0)), CByte(v(1)), CByte(v(2)))
            ElseIf c IsNot Nothing Then
                ColorIndex = CInt(c)
            End If
            _linetype = f.Str("linetype", "ByLayer")
            _lineWeight = CType(f.Int("lweight", -1), LineWeight)
            _visible = f.Bool("visible", True)
        End Sub
    End Class

End Namespace
