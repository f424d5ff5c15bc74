' Stand-in for the AutoCAD .NET API (not AutoCAD itself): symbol tables and their records (blocks, layers, text styles,
' linetypes, dimension styles, views, UCSs, registered applications, viewports).
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.GraphicsInterface
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    ''' <summary>A table of named records; enumerates the ids of its records (names compare case-insensitively).</summary>
    Public MustInherit Class SymbolTable
        Inherits DBObject
        Implements IEnumerable
        Friend Records As New List(Of ObjectId)

        Private Function Find(name As String) As ObjectId
            For Each r In Records
                If Not r.Obj.IsErased AndAlso String.Equals(CType(r.Obj, SymbolTableRecord).Name, name, StringComparison.OrdinalIgnoreCase) Then Return r
            Next
            Return ObjectId.Null
        End Function
        Public Function Has(name As String) As Boolean
            Return Not Find(name).IsNull
        End Function
        Public Function Has(id As ObjectId) As Boolean
            Return Records.Contains(id) AndAlso Not id.IsErased
        End Function
        Default Public ReadOnly Property Item(name As String) As ObjectId
            Get
                Dim r = Find(name)
                If r.IsNull Then Throw New Runtime.Exception(ErrorStatus.KeyNotFound)
                Return r
            End Get
        End Property
        ''' <summary>
        ''' No open-mode check is made here, whereas AutoCAD throws eNotOpenForWrite when Add is
        ''' called on a symbol table opened only for read.
        ''' </summary>
        Public Function Add(value As SymbolTableRecord) As ObjectId
            If Has(value.Name) Then Throw New Runtime.Exception(ErrorStatus.DuplicateRecordName)
            Database.AddObject(value, ObjectId)
            Records.Add(value.ObjectId)
            Return value.ObjectId
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Records.Where(Function(i) Not i.IsErased).ToList().GetEnumerator()
        End Function
        Friend Overrides Sub AddOwned(o As DBObject, f As DwgFiler)
            If Not Records.Contains(o.ObjectId) Then Records.Add(o.ObjectId)
        End Sub
        Friend Overrides Sub RemoveOwned(id As ObjectId)
            Records.Remove(id)
        End Sub
        Friend Overrides Function DefaultOwnerId(db As Database) As ObjectId
            Return ObjectId.Null
        End Function
    End Class

    Public MustInherit Class SymbolTableRecord
        Inherits DBObject
        Private _name As String = ""
        ''' <summary>A name holding one of &lt;&gt;/\":;?*|,=` is refused (eInvalidInput), as AutoCAD does; a block's may start
        ''' with * (*Model_Space, *Paper_Space, anonymous *U…). A drawing file's names are taken as they are.</summary>
        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                Dim n = If(value, "")
                If TypeOf Me Is BlockTableRecord AndAlso n.StartsWith("*") Then n = n.Substring(1)
                If n.IndexOfAny("<>/\"":;?*|,=`".ToCharArray()) >= 0 Then Throw New Runtime.Exception(ErrorStatus.InvalidInput)
                _name = value
            End Set
        End Property
        Friend Overrides Sub WriteFields(f As DwgFiler)
            f.Write("name", Name)
            MyBase.WriteFields(f)
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            _name = f.Str("name", _name)
        End Sub
        Friend Overrides Function DefaultOwnerId(db As Database) As ObjectId
            Return db.TableIdFor(Me)
        End Function
    End Class

    Public Class BlockTable
        Inherits SymbolTable
    End Class

    ''' <summary>A block definition (model/paper space too): enumerates the ids of its entities.</summary>
    Public Class BlockTableRecord
        Inherits SymbolTableRecord
        Implements IEnumerable
        Public Const ModelSpace As String = "*Model_Space"
        Friend Entities As New List(Of ObjectId)
        Public Property Origin As Point3d = Point3d.Origin
        ''' <summary>No preview image is kept in the stand-in's drawings.</summary>
        Public ReadOnly Property HasPreviewIcon As Boolean
            Get
                Return PreviewIcon IsNot Nothing
            End Get
        End Property
        Public Property PreviewIcon As System.Drawing.Bitmap

        ''' <summary>
        ''' No open-for-write check is made on the block record either, unlike AutoCAD, which throws
        ''' eNotOpenForWrite when the record was opened only for read.
        ''' </summary>
        Public Function AppendEntity(entity As Entity) As ObjectId
            If Database Is Nothing Then Throw New Runtime.Exception(ErrorStatus.NoDatabase)
            Database.AddObject(entity, ObjectId)
            Entities.Add(entity.ObjectId)
            Return entity.ObjectId
        End Function
        Public Function GetEnumerator() As BlockTableRecordEnumerator
            Return New BlockTableRecordEnumerator(Entities.Where(Function(i) Not i.IsErased).ToList())
        End Function
        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
        Public ReadOnly Property IsLayout As Boolean
            Get
                Return Name.StartsWith("*Model_Space", StringComparison.OrdinalIgnoreCase) OrElse Name.StartsWith("*Paper_Space", StringComparison.OrdinalIgnoreCase)
            End Get
        End Property
        Public ReadOnly Property IsAnonymous As Boolean
            Get
                Return Name.StartsWith("*") AndAlso Not IsLayout
            End Get
        End Property
        ''' <summary>The block references (in any block) that point at this definition.</summary>
        Public Function GetBlockReferenceIds(directOnly As Boolean, forceValidity As Boolean) As ObjectIdCollection
            ' Both arguments are ignored, so only references whose own BlockTableRecord is this
            ' record are collected. AutoCAD, with directOnly False, also returns references that
            ' reach this block through other blocks.
            Dim r As New ObjectIdCollection()
            If Database Is Nothing Then Return r
            For Each o In Database.Objects.Values
                Dim br = TryCast(o, BlockReference)
                If br IsNot Nothing AndAlso Not br.IsErased AndAlso br.BlockTableRecord = ObjectId Then r.Add(br.ObjectId)
            Next
            Return r
        End Function
        Friend Overrides Sub AddOwned(o As DBObject, f As DwgFiler)
            If Not Entities.Contains(o.ObjectId) Then Entities.Add(o.ObjectId)
        End Sub
        Friend Overrides Sub RemoveOwned(id As ObjectId)
            Entities.Remove(id)
        End Sub
        Public Overrides Function Clone() As Object
            Dim c = CType(MyBase.Clone(), BlockTableRecord)
            c.Entities = New List(Of ObjectId)(Entities)   ' translated to the copies by MapIds
            Return c
        End Function
        Friend Overrides Sub MapIds(map As Func(Of ObjectId, ObjectId))
            MyBase.MapIds(map)
            Entities = Entities.Select(map).ToList()
        End Sub
        Friend Overrides Function OwnedIds() As List(Of ObjectId)
            Dim r = MyBase.OwnedIds()
            r.AddRange(Entities)
            Return r
        End Function
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f)
            If Origin <> Point3d.Origin Then f.Write("origin", Origin)
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            Origin = f.Pt3("origin")
        End Sub
    End Class

    ''' <summary>Walks the entity ids of a block (those erased at its start left out).</summary>
    Public Class BlockTableRecordEnumerator
        Implements IEnumerator, IDisposable
        Private ReadOnly _ids As List(Of ObjectId)
        Private _i As Integer = -1
        Friend Sub New(ids As List(Of ObjectId))
            _ids = ids
        End Sub
        Public ReadOnly Property Current As ObjectId
            Get
                Return _ids(_i)
            End Get
        End Property
        Private ReadOnly Property Current1 As Object Implements IEnumerator.Current
            Get
                Return Current
            End Get
        End Property
        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            _i += 1 : Return _i < _ids.Count
        End Function
        Public Sub Reset() Implements IEnumerator.Reset
            _i = -1
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class LayerTable
        Inherits SymbolTable
    End Class

    Public Class LayerTableRecord
        Inherits SymbolTableRecord
        Public Property Color As Color = Color.FromColorIndex(ColorMethod.ByAci, 7)
        Public Property IsOff As Boolean
        Public Property IsFrozen As Boolean
        Public Property IsLocked As Boolean
        Public Property Description As String = ""
        Public Property LineWeight As LineWeight = LineWeight.ByLineWeightDefault
        Private _lt As ObjectId
        ''' <summary>Linetype; Continuous when not set.</summary>
        Public Property LinetypeObjectId As ObjectId
            Get
                If _lt.IsNull AndAlso Database IsNot Nothing Then Return SymbolUtilityServices.GetLinetypeContinuousId(Database)
                Return _lt
            End Get
            Set(value As ObjectId)
                _lt = value
            End Set
        End Property
        Friend Overrides Sub MapIds(map As Func(Of ObjectId, ObjectId))
            MyBase.MapIds(map)
            _lt = map(_lt)
        End Sub
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f)
            f.Write("color", ColorText(Color))
            If IsOff Then f.Write("off", True)
            If IsFrozen Then f.Write("frozen", True)
            If IsLocked Then f.Write("locked", True)
            If Description <> "" Then f.Write("description", Description)
            If LineWeight <> LineWeight.ByLineWeightDefault Then f.Write("lineweight", CInt(LineWeight))
            If Not _lt.IsNull Then f.Write("linetype", CType(_lt.Obj, SymbolTableRecord).Name)
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            If f.Has("color") Then Color = ParseColor(f.Str("color"))
            IsOff = f.Bool("off") : IsFrozen = f.Bool("frozen") : IsLocked = f.Bool("locked")
            Description = f.Str("description", "")
            LineWeight = CType(f.Int("lineweight", CInt(LineWeight.ByLineWeightDefault)), LineWeight)
            If f.Has("linetype") Then _lt = f.RecordByName(f.Database.LinetypeTableId, f.Str("linetype"))
        End Sub
        ''' <summary>Colour as text: an index ("7", 256 ByLayer, 0 ByBlock) or "rgb:r,g,b" (as entities write it).</summary>
        Friend Shared Function ColorText(c As Color) As String
            If c.ColorMethod = ColorMethod.ByColor Then Return "rgb:" & c.Red & "," & c.Green & "," & c.Blue
            Return c.ColorIndex.ToString()
        End Function
        Friend Shared Function ParseColor(s As String) As Color
            Dim a = s.Replace("rgb:", "").Split(","c)
            If a.Length = 3 Then Return Color.FromRgb(CByte(a(0)), CByte(a(1)), CByte(a(2)))
            Dim i = CShort(a(0))
            Return Color.FromColorIndex(If(i = 256, ColorMethod.ByLayer, If(i = 0, ColorMethod.ByBlock, ColorMethod.ByAci)), i)
        End Function
    End Class

    Public Class TextStyleTable
        Inherits SymbolTable
    End Class

    Public Class TextStyleTableRecord
        Inherits SymbolTableRecord
        Public Property Font As New FontDescriptor("", False, False, 0, 0)
        Friend Overrides Sub WriteFields(f As DwgFiler)
            MyBase.WriteFields(f)
            If Font.TypeFace <> "" Then f.Write("typeface", Font.TypeFace)
            If Font.Bold Then f.Write("bold", True)
            If Font.Italic Then f.Write("italic", True)
        End Sub
        Friend Overrides Sub ReadFields(f As DwgFiler)
            MyBase.ReadFields(f)
            Font = New FontDescriptor(f.Str("typeface", ""), f.Bool("bold"), f.Bool("italic"), 0, 0)
        End Sub
    End Class

    Public Class LinetypeTable
        Inherits SymbolTable
    End Class

    ''' <summary>
    ''' Carries only a name in this stub. AutoCAD's linetype record also holds the dash pattern
    ''' (PatternLength, NumDashes and the like), which nothing here provides.
    ''' </summary>
    Public Class LinetypeTableRecord
        Inherits SymbolTableRecord
    End Class

    ''' <summary>A view: what the editor's GetCurrentView hands back (kept in no table here).</summary>
    Public Class ViewTableRecord
        Inherits SymbolTableRecord
        Public Property CenterPoint As Point2d
        Public Property Height As Double = 100
        Public Property Width As Double = 100
        Public Property Target As Point3d = Point3d.Origin
        Public Property ViewDirection As Vector3d = Vector3d.ZAxis
        Public Property ViewTwist As Double
    End Class

End Namespace

Namespace Autodesk.AutoCAD.GraphicsInterface

    ''' <summary>The font of a text style (kept here with TextStyleTableRecord.Font, its only user).</summary>
    Public Structure FontDescriptor
        Public Sub New(typeface As String, bold As Boolean, italic As Boolean, characterSet As Integer, pitchAndFamily As Integer)
            Me.TypeFace = typeface : Me.Bold = bold : Me.Italic = italic : Me.CharacterSet = characterSet : Me.PitchAndFamily = pitchAndFamily
        End Sub
        Public ReadOnly Property TypeFace As String
        Public ReadOnly Property Bold As Boolean
        Public ReadOnly Property Italic As Boolean
        Public ReadOnly Property CharacterSet As Integer
        Public ReadOnly Property PitchAndFamily As Integer
    End Structure

End Namespace
