' Stand-in for the AutoCAD .NET API (not AutoCAD itself): the in-memory drawing Database, transactions,
' HostApplicationServices, SymbolUtilityServices and deep cloning (IdMapping).
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum FileOpenMode
        OpenForReadAndAllShare = 3
    End Enum

    Public Enum DwgVersion
        Current = 0
    End Enum

    Partial Public Class Database
        Inherits RXObject

        Friend ReadOnly Objects As New SortedDictionary(Of Long, DBObject)
        Friend NextHandle As Long = 1
        Private ReadOnly _tm As TransactionManager

        ''' <summary>
        ''' Both arguments are ignored and the default tables and records are always built, unlike
        ''' AutoCAD, where a database made with buildDefaultDrawing False starts empty for
        ''' ReadDwgFile to fill.
        ''' </summary>
        Public Sub New(buildDefaultDrawing As Boolean, noDocument As Boolean)
            _tm = New TransactionManager(Me)
            BuildDefaults()
        End Sub

        ''' <summary>Tables, layer 0, model/paper space, Standard style, the three linetypes, named objects dictionary.</summary>
        Friend Sub BuildDefaults()
            Objects.Clear() : NextHandle = 1
            BlockTableId = AddObject(New BlockTable(), ObjectId.Null)
            LayerTableId = AddObject(New LayerTable(), ObjectId.Null)
            TextStyleTableId = AddObject(New TextStyleTable(), ObjectId.Null)
            LinetypeTableId = AddObject(New LinetypeTable(), ObjectId.Null)
            NamedObjectsDictionaryId = AddObject(New DBDictionary(), ObjectId.Null)
            Dim lt = CType(LinetypeTableId.Obj, SymbolTable)
            For Each n In {"ByBlock", "ByLayer", "Continuous"}
                lt.Add(New LinetypeTableRecord With {.Name = n})
            Next
            Dim l0 As New LayerTableRecord With {.Name = "0"}
            CType(LayerTableId.Obj, SymbolTable).Add(l0)
            Dim st As New TextStyleTableRecord With {.Name = "Standard"}
            CType(TextStyleTableId.Obj, SymbolTable).Add(st)
            Dim bt = CType(BlockTableId.Obj, SymbolTable)
            CurrentSpaceId = bt.Add(New BlockTableRecord With {.Name = BlockTableRecord.ModelSpace})
            bt.Add(New BlockTableRecord With {.Name = "*Paper_Space"})
            Clayer = l0.ObjectId : Textstyle = st.ObjectId : Celtype = lt("ByLayer")
        End Sub

        ''' <summary>Puts an object into this database with a new handle (or its own if free) and the given owner
        ''' (a running transaction takes it out again if it is aborted).</summary>
        Friend Function AddObject(o As DBObject, ownerId As ObjectId, Optional handle As Long = 0) As ObjectId
            If handle <= 0 OrElse Objects.ContainsKey(handle) Then handle = NextHandle
            NextHandle = Math.Max(NextHandle, handle + 1)
            o._db = Me : o._handle = handle : o._ownerId = ownerId : o._write = True
            Objects(handle) = o
            If _tm IsNot Nothing AndAlso _tm.TopTransaction IsNot Nothing Then _tm.TopTransaction.NewObjects.Add(o)
            Return o.ObjectId
        End Function
        ''' <summary>Takes a new object out again (transaction aborted).</summary>
        Friend Sub RemoveObject(o As DBObject)
            If o._db IsNot Me Then Return
            If Not o._ownerId.IsNull Then o._ownerId.Obj.RemoveOwned(o.ObjectId)
            Objects.Remove(o._handle)
            o._db = Nothing
        End Sub

        ' ---------- tables and header ----------
        Public ReadOnly Property TransactionManager As TransactionManager
            Get
                Return _tm
            End Get
        End Property
        Public Property BlockTableId As ObjectId
        Public Property LayerTableId As ObjectId
        Public Property TextStyleTableId As ObjectId
        Public Property LinetypeTableId As ObjectId
        Public Property NamedObjectsDictionaryId As ObjectId
        Public Property CurrentSpaceId As ObjectId
        Public Property Clayer As ObjectId
        Public Property Textstyle As ObjectId
        Public Property Celtype As ObjectId
        Public Property LineWeightDisplay As Boolean
        Public Property Lunits As Integer = 2
        Public Property Filename As String = ""

        ''' <summary>Extents of the model space entities (computed).</summary>
        Public ReadOnly Property Extmin As Point3d
            Get
                Dim e = ModelExtents() : Return If(e Is Nothing, New Point3d(1.0E+20, 1.0E+20, 1.0E+20), e(0))
            End Get
        End Property
        Public ReadOnly Property Extmax As Point3d
            Get
                Dim e = ModelExtents() : Return If(e Is Nothing, New Point3d(-1.0E+20, -1.0E+20, -1.0E+20), e(1))
            End Get
        End Property
        Private Function ModelExtents() As Point3d()
            Dim r As Point3d() = Nothing
            For Each id As ObjectId In CType(SymbolUtilityServices.GetBlockModelSpaceId(Me).Obj, BlockTableRecord)
                Dim ext As Extents3d
                Try
                    ext = CType(id.Obj, Entity).GeometricExtents
                Catch ex As System.Exception
                    Continue For
                End Try
                If r Is Nothing Then
                    r = {ext.MinPoint, ext.MaxPoint}
                Else
                    r(0) = New Point3d(Math.Min(r(0).X, ext.MinPoint.X), Math.Min(r(0).Y, ext.MinPoint.Y), Math.Min(r(0).Z, ext.MinPoint.Z))
                    r(1) = New Point3d(Math.Max(r(1).X, ext.MaxPoint.X), Math.Max(r(1).Y, ext.MaxPoint.Y), Math.Max(r(1).Z, ext.MaxPoint.Z))
                End If
            Next
            Return r
        End Function

        ' ---------- handles ----------
        Public Function TryGetObjectId(objHandle As Handle, ByRef id As ObjectId) As Boolean
            Dim o As DBObject = Nothing
            If Objects.TryGetValue(objHandle.Value, o) Then id = o.ObjectId : Return True
            id = ObjectId.Null : Return False
        End Function
        ''' <summary>
        ''' createIfNotFound and identifier are ignored, so an unknown handle always throws here,
        ''' whereas AutoCAD can make a new id for it when createIfNotFound is True.
        ''' </summary>
        Public Function GetObjectId(createIfNotFound As Boolean, objHandle As Handle, identifier As Integer) As ObjectId
            Dim id As ObjectId
            If TryGetObjectId(objHandle, id) Then Return id
            Throw New Runtime.Exception(ErrorStatus.InvalidInput, "eUnknownHandle")
        End Function

        ''' <summary>
        ''' Does nothing in this stub; in AutoCAD it frees the memory held by the given erased
        ''' objects.
        ''' </summary>
        Public Sub ReclaimMemoryFromErasedObjects(ids As ObjectIdCollection)
        End Sub
        ''' <summary>
        ''' Does nothing in this stub; in AutoCAD it reads the rest of the drawing file into memory
        ''' and closes the file when closeFile is True.
        ''' </summary>
        Public Sub CloseInput(closeFile As Boolean)
        End Sub

        ' ---------- cloning ----------
        ''' <summary>Copies the objects (with what they own: extension dictionaries, dictionary entries, attributes...)
        ''' into the owner; the mapping gets a pair for every copy (primary = the ids given).</summary>
        Public Sub DeepCloneObjects(identifiers As ObjectIdCollection, ownerId As ObjectId, mapping As IdMapping, deferXlation As Boolean)
            Dim made As New List(Of DBObject)
            For Each id In identifiers
                Dim c = CloneTree(id.Obj, ownerId, mapping, made, True)
                ownerId.Obj.AddOwned(c, Nothing)
            Next
            For Each c In made
                c.MapIds(Function(i) Translate(i, mapping))
            Next
        End Sub
        Friend Function CloneTree(o As DBObject, ownerId As ObjectId, mapping As IdMapping, made As List(Of DBObject), primary As Boolean) As DBObject
            Dim c = CType(o.Clone(), DBObject)
            c._extDict = o._extDict
            AddObject(c, ownerId)
            mapping.Add(New IdPair(o.ObjectId, c.ObjectId, True, primary, True))
            made.Add(c)
            For Each child In o.OwnedIds()
                If Not child.IsNull AndAlso Not child.IsErased Then CloneTree(child.Obj, c.ObjectId, mapping, made, False)
            Next
            Return c
        End Function
        ''' <summary>An id as seen from this database: a clone made now, the same object, or (from another database)
        ''' the same-named symbol record here (copied over when missing).</summary>
        Friend Function Translate(id As ObjectId, mapping As IdMapping) As ObjectId
            If id.IsNull Then Return id
            Dim p As IdPair = Nothing
            If mapping.Index.TryGetValue(id, p) Then Return p.Value
            If id.Database Is Me OrElse id.Database Is Nothing Then Return id
            Dim rec = TryCast(id.Obj, SymbolTableRecord)
            Dim table = If(rec Is Nothing, Nothing, TryCast(TableIdFor(rec).Obj, SymbolTable))
            If table Is Nothing Then Return ObjectId.Null
            If table.Has(rec.Name) Then Return table(rec.Name)
            Dim made As New List(Of DBObject)
            Dim c = CloneTree(rec, table.ObjectId, mapping, made, False)
            table.AddOwned(c, Nothing)
            For Each m In made
                m.MapIds(Function(i) Translate(i, mapping))
            Next
            Return c.ObjectId
        End Function
        Friend Function TableIdFor(rec As SymbolTableRecord) As ObjectId
            Select Case True
                Case TypeOf rec Is BlockTableRecord : Return BlockTableId
                Case TypeOf rec Is LayerTableRecord : Return LayerTableId
                Case TypeOf rec Is TextStyleTableRecord : Return TextStyleTableId
                Case TypeOf rec Is LinetypeTableRecord : Return LinetypeTableId
                Case Else : Return ObjectId.Null   ' a view: kept in no table here
            End Select
        End Function
    End Class

    ''' <summary>Result of DeepCloneObjects: pairs of source id (Key) and copy (Value).</summary>
    Public Class IdMapping
        Inherits RXObject
        Implements IEnumerable
        Friend ReadOnly Pairs As New List(Of IdPair)
        Friend ReadOnly Index As New Dictionary(Of ObjectId, IdPair)
        Friend Sub Add(p As IdPair)
            Pairs.Add(p) : Index(p.Key) = p
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Pairs.GetEnumerator()
        End Function
    End Class

    Public Class IdPair
        Public Sub New(key As ObjectId, value As ObjectId, isCloned As Boolean, isPrimary As Boolean, isOwnerXlated As Boolean)
            Me.Key = key : Me.Value = value : Me.IsCloned = isCloned : Me.IsPrimary = isPrimary : Me.IsOwnerXlated = isOwnerXlated
        End Sub
        Public ReadOnly Property Key As ObjectId
        Public ReadOnly Property Value As ObjectId
        Public ReadOnly Property IsCloned As Boolean
        Public ReadOnly Property IsPrimary As Boolean
        Public ReadOnly Property IsOwnerXlated As Boolean
    End Class

    ''' <summary>Groups changes: objects added through it leave the database again unless it is committed.</summary>
    Public Class Transaction
        Inherits RXObject
        Friend ReadOnly NewObjects As New List(Of DBObject)
        ''' <summary>State of the objects opened for write, as they were before (put back on Abort).</summary>
        Friend ReadOnly Saved As New Dictionary(Of DBObject, Tuple(Of DwgFiler, Boolean))
        ''' <summary>Entries of the dictionaries opened for write, as they were before (their file lines do not hold them).</summary>
        Friend ReadOnly SavedEntries As New Dictionary(Of DBDictionary, List(Of DBDictionaryEntry))
        Private ReadOnly _tm As TransactionManager
        Private _done As Boolean
        Friend Sub New(tm As TransactionManager)
            _tm = tm
        End Sub
        Friend Shared Function OpenObject(id As ObjectId, mode As OpenMode, openErased As Boolean) As DBObject
            If id.IsNull Then Throw New Runtime.Exception(ErrorStatus.NullObjectId)
            If id.Obj.IsErased AndAlso Not openErased Then Throw New Runtime.Exception(ErrorStatus.WasErased)
            If mode = OpenMode.ForWrite Then id.Obj.UpgradeOpen()
            Return id.Obj
        End Function
        ''' <summary>Keeps the state of an object about to change (once per transaction).</summary>
        Friend Sub Keep(o As DBObject)
            If o.Database Is Nothing OrElse Saved.ContainsKey(o) Then Return
            Dim f As New DwgFiler With {.Database = o.Database}
            o.WriteFields(f)
            Saved(o) = Tuple.Create(f, o._erased)
            If TypeOf o Is DBDictionary Then SavedEntries(CType(o, DBDictionary)) = New List(Of DBDictionaryEntry)(CType(o, DBDictionary).Entries)
        End Sub
        Public Overridable Function GetObject(id As ObjectId, mode As OpenMode) As DBObject
            Return OpenObject(id, mode, False)
        End Function
        Public Overridable Function GetObject(id As ObjectId, mode As OpenMode, openErased As Boolean) As DBObject
            Return OpenObject(id, mode, openErased)
        End Function
        ''' <summary>
        ''' forceOpenOnLockedLayer is ignored and layer locks are never checked, whereas AutoCAD
        ''' refuses to open an entity on a locked layer for write unless it is True.
        ''' </summary>
        Public Overridable Function GetObject(id As ObjectId, mode As OpenMode, openErased As Boolean, forceOpenOnLockedLayer As Boolean) As DBObject
            Return OpenObject(id, mode, openErased)
        End Function
        ''' <summary>Objects are tracked when they enter the database (AppendEntity, Add, SetAt...); one not yet in it goes in with no owner.</summary>
        Public Overridable Sub AddNewlyCreatedDBObject(obj As DBObject, add As Boolean)
            If Not add Then
                NewObjects.Remove(obj)
                If obj.Database IsNot Nothing Then obj.Database.RemoveObject(obj)
                Return
            End If
            If obj.Database Is Nothing Then _tm.Database.AddObject(obj, ObjectId.Null)
        End Sub
        Public Overridable Sub Commit()
            If _done Then Return
            _done = True
            Dim outer = _tm.Pop(Me)
            If outer Is Nothing Then Return
            outer.NewObjects.AddRange(NewObjects)
            For Each kv In Saved
                If Not outer.Saved.ContainsKey(kv.Key) Then outer.Saved(kv.Key) = kv.Value
            Next
            For Each kv In SavedEntries
                If Not outer.SavedEntries.ContainsKey(kv.Key) Then outer.SavedEntries(kv.Key) = kv.Value
            Next
        End Sub
        Public Overridable Sub Abort()
            If _done Then Return
            _done = True
            _tm.Pop(Me)
            For i = NewObjects.Count - 1 To 0 Step -1
                If NewObjects(i).Database IsNot Nothing Then NewObjects(i).Database.RemoveObject(NewObjects(i))
            Next
            For Each kv In Saved
                If kv.Key.Database Is Nothing Then Continue For
                kv.Key._erased = kv.Value.Item2
                Try
                    kv.Key.ReadFields(kv.Value.Item1)
                Catch ex As System.Exception
                End Try
            Next
            For Each kv In SavedEntries
                kv.Key.Entries = kv.Value
            Next
        End Sub
        Public Overrides Sub Dispose()
            Abort()
            MyBase.Dispose()
        End Sub
    End Class

    Public Class TransactionManager
        Inherits RXObject
        Friend ReadOnly Database As Database
        Private ReadOnly _stack As New List(Of Transaction)
        Friend Sub New(db As Database)
            Database = db
        End Sub
        Public Function StartTransaction() As Transaction
            Dim t As New Transaction(Me)
            _stack.Add(t)
            Return t
        End Function
        ''' <summary>Removes t from the stack; returns the transaction that now is on top.</summary>
        Friend Function Pop(t As Transaction) As Transaction
            _stack.Remove(t)
            Return TopTransaction
        End Function
        Friend ReadOnly Property TopTransaction As Transaction
            Get
                Return If(_stack.Count = 0, Nothing, _stack(_stack.Count - 1))
            End Get
        End Property
    End Class

    Public Class HostApplicationServices
        Private Shared _working As Database
        ''' <summary>
        ''' The getter makes a default database on first use when none has been set, whereas AutoCAD
        ''' returns the database its host has made current.
        ''' </summary>
        Public Shared Property WorkingDatabase As Database
            Get
                If _working Is Nothing Then _working = New Database(True, True)
                Return _working
            End Get
            Set(value As Database)
                _working = value
            End Set
        End Property
    End Class

    Public NotInheritable Class SymbolUtilityServices
        Public Const LinetypeByBlockName As String = "ByBlock"
        Public Shared Function GetBlockModelSpaceId(db As Database) As ObjectId
            Return CType(db.BlockTableId.Obj, BlockTable)(BlockTableRecord.ModelSpace)
        End Function
        Friend Shared Function GetLinetypeContinuousId(db As Database) As ObjectId
            Return CType(db.LinetypeTableId.Obj, LinetypeTable)("Continuous")
        End Function
    End Class

End Namespace
