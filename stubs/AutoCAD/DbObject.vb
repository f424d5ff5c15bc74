' Stand-in for the AutoCAD .NET API (not AutoCAD itself): DBObject, ObjectId, Handle, OpenMode and the id/object collections.
Imports Autodesk.AutoCAD.Runtime

Namespace Autodesk.AutoCAD.DatabaseServices

    Public Enum OpenMode
        ForRead = 0
        ForWrite = 1
        ForNotify = 2
    End Enum

    Public Structure Handle
        Public ReadOnly Value As Long
        Public Sub New(value As Long)
            Me.Value = value
        End Sub
        Public Overrides Function ToString() As String
            Return Value.ToString("X")
        End Function
    End Structure

    ''' <summary>Identifies an object of a database: holds the object itself.</summary>
    Public Structure ObjectId
        Friend ReadOnly Obj As DBObject
        Friend Sub New(o As DBObject)
            Obj = o
        End Sub
        Public Shared ReadOnly Property Null As ObjectId
            Get
                Return New ObjectId()
            End Get
        End Property
        Public ReadOnly Property IsNull As Boolean
            Get
                Return Obj Is Nothing
            End Get
        End Property
        Public ReadOnly Property IsValid As Boolean
            Get
                Return Obj IsNot Nothing AndAlso Obj.Database IsNot Nothing
            End Get
        End Property
        Public ReadOnly Property IsErased As Boolean
            Get
                Return Obj IsNot Nothing AndAlso Obj.IsErased
            End Get
        End Property
        Public ReadOnly Property Handle As Handle
            Get
                Return If(Obj Is Nothing, New Handle(0), Obj.Handle)
            End Get
        End Property
        Public ReadOnly Property Database As Database
            Get
                Return If(Obj Is Nothing, Nothing, Obj.Database)
            End Get
        End Property
        Public ReadOnly Property ObjectClass As RXClass
            Get
                Return If(Obj Is Nothing, Nothing, RXObject.GetClass(Obj.GetType()))
            End Get
        End Property
        Public Function GetObject(mode As OpenMode, Optional openErased As Boolean = False, Optional forceOpenOnLockedLayer As Boolean = False) As DBObject
            Return Transaction.OpenObject(Me, mode, openErased)
        End Function
        Public Overrides Function Equals(o As Object) As Boolean
            Return TypeOf o Is ObjectId AndAlso CType(o, ObjectId).Obj Is Obj
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return If(Obj Is Nothing, 0, System.Runtime.CompilerServices.RuntimeHelpers.GetHashCode(Obj))
        End Function
        Public Overrides Function ToString() As String
            Return "(" & Handle.Value.ToString() & ")"
        End Function
        Public Shared Operator =(a As ObjectId, b As ObjectId) As Boolean
            Return a.Obj Is b.Obj
        End Operator
        Public Shared Operator <>(a As ObjectId, b As ObjectId) As Boolean
            Return a.Obj IsNot b.Obj
        End Operator
    End Structure

    ''' <summary>Base of everything stored in a Database.</summary>
    Public MustInherit Class DBObject
        Inherits Autodesk.AutoCAD.GraphicsInterface.Drawable

        Friend _db As Database
        Friend _handle As Long
        Friend _ownerId As ObjectId
        Friend _erased As Boolean
        Friend _write As Boolean
        Friend _xdata As New List(Of TypedValue)
        Friend _extDict As ObjectId

        Public ReadOnly Property ObjectId As ObjectId
            Get
                Return If(_db Is Nothing, ObjectId.Null, New ObjectId(Me))
            End Get
        End Property
        Public ReadOnly Property Id As ObjectId
            Get
                Return ObjectId
            End Get
        End Property
        Public ReadOnly Property Handle As Handle
            Get
                Return New Handle(_handle)
            End Get
        End Property
        Public ReadOnly Property Database As Database
            Get
                Return _db
            End Get
        End Property
        Public Property OwnerId As ObjectId
            Get
                Return _ownerId
            End Get
            Set(value As ObjectId)
                _ownerId = value
            End Set
        End Property
        Public ReadOnly Property IsErased As Boolean
            Get
                Return _erased
            End Get
        End Property
        Public ReadOnly Property IsWriteEnabled As Boolean
            Get
                Return _write OrElse _db Is Nothing
            End Get
        End Property
        Public Sub UpgradeOpen()
            _write = True
            KeepForUndo()
        End Sub
        ''' <summary>The running transaction keeps the state before a change, to put it back on Abort.</summary>
        Friend Sub KeepForUndo()
            If _db IsNot Nothing AndAlso _db.TransactionManager.TopTransaction IsNot Nothing Then _db.TransactionManager.TopTransaction.Keep(Me)
        End Sub
        Public Sub DowngradeOpen()
            _write = False
        End Sub
        Public Sub [Erase]()
            [Erase](True)
        End Sub
        Public Overridable Sub [Erase](erasing As Boolean)
            KeepForUndo()
            _erased = erasing
        End Sub

        ' ---------- extension dictionary ----------
        Public ReadOnly Property ExtensionDictionary As ObjectId
            Get
                Return _extDict
            End Get
        End Property
        Public Sub CreateExtensionDictionary()
            If Not _extDict.IsNull OrElse _db Is Nothing Then Return
            Dim d As New DBDictionary()
            _extDict = _db.AddObject(d, ObjectId)
        End Sub

        ''' <summary>A copy not in any database (entities override for a deep copy).</summary>
        Public Overridable Function Clone() As Object
            Dim c = CType(MemberwiseClone(), DBObject)
            c._db = Nothing : c._handle = 0 : c._ownerId = ObjectId.Null : c._erased = False
            c._extDict = ObjectId.Null : c._xdata = New List(Of TypedValue)(_xdata)
            Return c
        End Function

        ' ---------- hooks for the database and the drawing file ----------
        ''' <summary>Writes own fields (call MyBase first). Common: xdata as x&lt;code&gt;=value.</summary>
        Friend Overridable Sub WriteFields(f As DwgFiler)
            If Not _extDict.IsNull Then f.Write("xdict", _extDict)
            For Each tv In _xdata
                f.Write("x" & tv.TypeCode, TypedValue.ToText(tv))
            Next
        End Sub
        ''' <summary>Reads own fields (call MyBase first).</summary>
        Friend Overridable Sub ReadFields(f As DwgFiler)
            If f.Has("xdict") OrElse f.HandleMap Is Nothing Then _extDict = f.Id("xdict")   ' (no HandleMap: undo of a transaction)
            _xdata.Clear()
            For Each kv In f.Fields
                Dim code As Integer
                If kv.Key.Length > 1 AndAlso kv.Key(0) = "x"c AndAlso Integer.TryParse(kv.Key.Substring(1), code) Then _xdata.Add(TypedValue.FromText(code, kv.Value, f))
            Next
        End Sub
        ''' <summary>Owner when the file names none: model space (symbol records, dictionaries and others override).</summary>
        Friend Overridable Function DefaultOwnerId(db As Database) As ObjectId
            Return SymbolUtilityServices.GetBlockModelSpaceId(db)
        End Function
        ''' <summary>Called when an object read from a file names this object as its owner
        ''' (block records append entities; a block reference takes its attributes...).</summary>
        Friend Overridable Sub AddOwned(o As DBObject, f As DwgFiler)
        End Sub
        ''' <summary>Called when a new object owned by this one is removed again (transaction aborted).</summary>
        Friend Overridable Sub RemoveOwned(id As ObjectId)
        End Sub
        ''' <summary>Objects this one owns (copied along by deep cloning; call MyBase and add).</summary>
        Friend Overridable Function OwnedIds() As List(Of ObjectId)
            Return If(_extDict.IsNull, New List(Of ObjectId), New List(Of ObjectId) From {_extDict})
        End Function
        ''' <summary>Translates the ids this object refers to after a deep clone (call MyBase).</summary>
        Friend Overridable Sub MapIds(map As Func(Of ObjectId, ObjectId))
            If Not _extDict.IsNull Then _extDict = map(_extDict)
        End Sub
    End Class

    Public Class ObjectIdCollection
        Inherits System.Collections.ObjectModel.Collection(Of ObjectId)
        Implements IDisposable
        Public Sub New()
        End Sub
        Public Sub New(ids As ObjectId())
            For Each i In If(ids, {})
                Add(i)
            Next
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Enum SubentityType
        Null = 0
    End Enum

    Public Structure SubentityId
        Public Sub New(type As SubentityType, index As IntPtr)
            Me.Type = type
        End Sub
        Public ReadOnly Property Type As SubentityType
    End Structure

    ''' <summary>A path of nested objects (outermost first) and a part of the last one.</summary>
    Public Class FullSubentityPath
        Private ReadOnly _ids As ObjectId()
        Public Sub New(objectIds As ObjectId(), subentId As SubentityId)
            _ids = objectIds
        End Sub
        Public Function GetObjectIds() As ObjectId()
            Return CType(_ids.Clone(), ObjectId())
        End Function
    End Class

    Public Class DBObjectCollection
        Inherits System.Collections.ObjectModel.Collection(Of DBObject)
        Implements IDisposable
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
