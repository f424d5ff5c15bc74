' Stand-in for the AutoCAD .NET API (not AutoCAD itself): EditorInput prompt options, prompt results, PromptStatus,
' SelectionSet/SelectedObject, SelectionFilter and the monitor/drag types the plug-in names.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Autodesk.AutoCAD.EditorInput

    Public Enum PromptStatus
        None = 5000
        OK = 5100
        Keyword = -5005
        Cancel = -5002
        [Error] = -5001
    End Enum

    Public Enum SamplerStatus
        OK = 0
        NoChange = 1
        Cancel = 2
    End Enum

    Public Delegate Function DragCallback(currentPoint As Point3d, ByRef transform As Matrix3d) As SamplerStatus

    ' ---------------- options ----------------
    Public MustInherit Class PromptOptions
        Public Property Message As String
        Protected Sub New(message As String)
            Me.Message = message
        End Sub
    End Class

    Public Class PromptCornerOptions
        Inherits PromptOptions
        Public Property BasePoint As Point3d
        Public Property UseDashedLine As Boolean
        Public Sub New(message As String, basePoint As Point3d)
            MyBase.New(message)
            Me.BasePoint = basePoint
        End Sub
    End Class

    Public Class PromptPointOptions
        Inherits PromptCornerOptions
        Public Property UseBasePoint As Boolean
        Public Property AllowArbitraryInput As Boolean
        Public Sub New(message As String)
            MyBase.New(message, Point3d.Origin)
        End Sub
    End Class

    Public Class PromptEntityOptions
        Inherits PromptOptions
        Friend RejectMessage As String
        Friend ReadOnly Allowed As New List(Of KeyValuePair(Of Type, Boolean))
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
        Public Sub SetRejectMessage(message As String)
            RejectMessage = message
        End Sub
        ''' <summary>
        ''' AutoCAD throws when AddAllowedClass is called before SetRejectMessage, but this stub
        ''' records the class in any order, so a missing SetRejectMessage call goes unnoticed.
        ''' </summary>
        Public Sub AddAllowedClass(type As Type, exactMatch As Boolean)
            Allowed.Add(New KeyValuePair(Of Type, Boolean)(type, exactMatch))
        End Sub
        Friend Function IsAllowed(t As Type) As Boolean
            Return Allowed.Count = 0 OrElse Allowed.Any(Function(a) If(a.Value, t Is a.Key, a.Key.IsAssignableFrom(t)))
        End Function
    End Class

    Public Class PromptNestedEntityOptions
        Inherits PromptOptions
        Public Property NonInteractivePickPoint As Point3d
        Public Property UseNonInteractivePickPoint As Boolean
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptStringOptions
        Inherits PromptOptions
        Public Property AllowSpaces As Boolean
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptIntegerOptions
        Inherits PromptOptions
        Public Property AllowZero As Boolean = True
        Public Property AllowNegative As Boolean = True
        Public Property LowerLimit As Integer = Integer.MinValue
        Public Property UpperLimit As Integer = Integer.MaxValue
        Friend HasDefault As Boolean
        Private _default As Integer
        ''' <summary>The value an Enter gives; it is shown as &lt;value&gt; in the prompt.</summary>
        Public Property DefaultValue As Integer
            Get
                Return _default
            End Get
            Set(value As Integer)
                ' Assigning a value here is enough to turn the default on. In AutoCAD, the default
                ' takes effect only once UseDefaultValue is also set to True.
                _default = value : HasDefault = True
            End Set
        End Property
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PromptSelectionOptions
        Inherits PromptOptions
        Public Property MessageForAdding As String
        Public Property MessageForRemoval As String
        Public Property SingleOnly As Boolean
        Public Sub New()
            MyBase.New("")
        End Sub
    End Class

    ' ---------------- results ----------------
    Public Class PromptResult
        Public ReadOnly Property Status As PromptStatus
        Public ReadOnly Property StringResult As String
        Friend Sub New(status As PromptStatus, stringResult As String)
            Me.Status = status
            Me.StringResult = stringResult
        End Sub
    End Class

    Public Class PromptPointResult
        Inherits PromptResult
        Public ReadOnly Property Value As Point3d
        Friend Sub New(status As PromptStatus, value As Point3d, Optional stringResult As String = "")
            MyBase.New(status, stringResult)
            Me.Value = value
        End Sub
    End Class

    Public Class PromptIntegerResult
        Inherits PromptResult
        Public ReadOnly Property Value As Integer
        Friend Sub New(status As PromptStatus, value As Integer, Optional stringResult As String = "")
            MyBase.New(status, stringResult)
            Me.Value = value
        End Sub
    End Class

    Public Class PromptEntityResult
        Inherits PromptResult
        Public ReadOnly Property ObjectId As ObjectId
        Public ReadOnly Property PickedPoint As Point3d
        Friend Sub New(status As PromptStatus, id As ObjectId, picked As Point3d, Optional stringResult As String = "")
            MyBase.New(status, stringResult)
            ObjectId = id
            PickedPoint = picked
        End Sub
    End Class

    Public Class PromptNestedEntityResult
        Inherits PromptEntityResult
        Friend Sub New(status As PromptStatus, id As ObjectId, picked As Point3d)
            MyBase.New(status, id, picked)
        End Sub
    End Class

    Public Class PromptEntityResultEventArgs
        Inherits EventArgs
    End Class

    Public Class PromptSelectionResult
        Public ReadOnly Property Status As PromptStatus
        Public ReadOnly Property Value As SelectionSet
        Friend Sub New(status As PromptStatus, value As SelectionSet)
            Me.Status = status
            Me.Value = value
        End Sub
    End Class

    ' ---------------- selection ----------------
    Public Class SelectedObject
        Public ReadOnly Property ObjectId As ObjectId
        Friend Sub New(id As ObjectId)
            ObjectId = id
        End Sub
    End Class

    Public Class SelectionSet
        Implements ICollection
        Private ReadOnly _items As New List(Of SelectedObject)
        Friend Sub New(items As IEnumerable(Of SelectedObject))
            _items.AddRange(items)
        End Sub
        Public Shared Function FromObjectIds(ids As ObjectId()) As SelectionSet
            Return New SelectionSet(ids.Select(Function(i) New SelectedObject(i)))
        End Function
        Public ReadOnly Property Count As Integer Implements ICollection.Count
            Get
                Return _items.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As SelectedObject
            Get
                Return _items(index)
            End Get
        End Property
        Public Function GetObjectIds() As ObjectId()
            Return _items.Select(Function(s) s.ObjectId).ToArray()
        End Function
        Public Sub CopyTo(array As Array, index As Integer) Implements ICollection.CopyTo
            CType(_items, ICollection).CopyTo(array, index)
        End Sub
        Public ReadOnly Property IsSynchronized As Boolean Implements ICollection.IsSynchronized
            Get
                Return False
            End Get
        End Property
        Public ReadOnly Property SyncRoot As Object Implements ICollection.SyncRoot
            Get
                Return Me
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function
    End Class

    Public Class SelectionFilter
        Private ReadOnly _values As TypedValue()
        Public Sub New(value As TypedValue())
            _values = If(value, New TypedValue() {})
        End Sub
        Public Function GetFilter() As TypedValue()
            Return CType(_values.Clone(), TypedValue())
        End Function
    End Class

    ' ---------------- point monitor ----------------
    Public Class InputPointContext
        Public ReadOnly Property ComputedPoint As Point3d
        Public ReadOnly Property RawPoint As Point3d
        Public ReadOnly Property DrawContext As New Autodesk.AutoCAD.GraphicsInterface.ViewportDraw
        Private ReadOnly _picked As FullSubentityPath()
        Friend Sub New(point As Point3d, picked As FullSubentityPath())
            ComputedPoint = point
            ' RawPoint always equals ComputedPoint here. In AutoCAD, the computed point can differ
            ' from the raw cursor point once object snap, ortho or similar adjustments apply.
            RawPoint = point
            _picked = picked
        End Sub
        Public Function GetPickedEntities() As FullSubentityPath()
            Return _picked
        End Function
    End Class

    Public Class PointMonitorEventArgs
        Inherits EventArgs
        Public ReadOnly Property Context As InputPointContext
        Friend ReadOnly ToolTip As New System.Text.StringBuilder
        Friend Sub New(context As InputPointContext)
            Me.Context = context
        End Sub
        Public Sub AppendToolTipText(value As String)
            ToolTip.Append(value)
        End Sub
    End Class

    Public Delegate Sub PointMonitorEventHandler(sender As Object, e As PointMonitorEventArgs)

End Namespace
