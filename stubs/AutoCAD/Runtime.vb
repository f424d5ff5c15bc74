' Stand-in for the AutoCAD .NET API (not AutoCAD itself): Runtime namespace (command attributes, flags, extension application, exception, wrappers, RX classes, progress meter).
Namespace Autodesk.AutoCAD.Runtime

    <Flags>
    Public Enum CommandFlags
        Modal = 0
        UsePickSet = 2
        Redraw = 4
        Session = 2097152
    End Enum

    <AttributeUsage(AttributeTargets.Method, AllowMultiple:=True)>
    Public NotInheritable Class CommandMethodAttribute
        Inherits Attribute
        Public ReadOnly Property GlobalName As String
        Public ReadOnly Property Flags As CommandFlags
        Public Sub New(globalName As String)
            Me.New(globalName, CommandFlags.Modal)
        End Sub
        Public Sub New(globalName As String, flags As CommandFlags)
            Me.GlobalName = globalName : Me.Flags = flags
        End Sub
    End Class

    Public Interface IExtensionApplication
        Sub Initialize()
        Sub Terminate()
    End Interface

    Public Enum ErrorStatus
        OK = 0
        NotApplicable = 2
        InvalidInput = 3
        InvalidIndex = 6
        KeyNotFound = 7
        NullObjectId = 10
        InvalidExtents = 19
        DegenerateGeometry = 25
        WasErased = 85
        DuplicateRecordName = 139
        FileNotFound = 196
        NoDatabase = 257
        NotThatKindOfClass = 324
    End Enum

    Public Class Exception
        Inherits System.Exception
        Public ReadOnly Property ErrorStatus As ErrorStatus
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
        Public Sub New(status As ErrorStatus)
            Me.New(status, "e" & status.ToString())
        End Sub
        Public Sub New(status As ErrorStatus, message As String)
            MyBase.New(message)
            ErrorStatus = status
        End Sub
    End Class

    Public MustInherit Class DisposableWrapper
        Implements IDisposable
        Public ReadOnly Property IsDisposed As Boolean
        ''' <summary>
        ''' Dispose here only sets the flag and frees nothing, unlike AutoCAD's wrapper, which
        ''' deletes or closes the unmanaged object it wraps.
        ''' </summary>
        Public Overridable Sub Dispose() Implements IDisposable.Dispose
            _IsDisposed = True
        End Sub
    End Class

    Public MustInherit Class RXObject
        Inherits DisposableWrapper
        Public Shared Function GetClass(type As Type) As RXClass
            Return RXClass.For(type)
        End Function
        Public Function GetRXClass() As RXClass
            Return RXClass.For(Me.GetType())
        End Function
    End Class

    ''' <summary>Run-time class of a stand-in type: Name (class name) and DxfName (drawing type name).</summary>
    Public Class RXClass
        Inherits RXObject
        Private Shared ReadOnly _cache As New Dictionary(Of Type, RXClass)
        Private Shared ReadOnly _dxf As New Dictionary(Of String, String)(StringComparer.Ordinal) From {
            {"Polyline", "LWPOLYLINE"}, {"Polyline2d", "POLYLINE"}, {"Polyline3d", "POLYLINE"}, {"DBText", "TEXT"}, {"BlockReference", "INSERT"},
            {"DBPoint", "POINT"}, {"AttributeReference", "ATTRIB"}, {"AttributeDefinition", "ATTDEF"}, {"BlockTableRecord", "BLOCK_RECORD"},
            {"LayerTableRecord", "LAYER"}, {"TextStyleTableRecord", "STYLE"}, {"LinetypeTableRecord", "LTYPE"}, {"DimStyleTableRecord", "DIMSTYLE"},
            {"ViewTableRecord", "VIEW"}, {"UcsTableRecord", "UCS"}, {"RegAppTableRecord", "APPID"}, {"DBDictionary", "DICTIONARY"},
            {"RotatedDimension", "DIMENSION"}, {"AlignedDimension", "DIMENSION"}, {"Solid3d", "3DSOLID"}, {"Face", "3DFACE"}, {"Table", "ACAD_TABLE"},
            {"MLeader", "MULTILEADER"}, {"RasterImage", "IMAGE"}, {"Xrecord", "XRECORD"}}
        Private ReadOnly _type As Type
        Private Sub New(t As Type)
            _type = t
        End Sub
        Friend Shared Function [For](t As Type) As RXClass
            SyncLock _cache
                Dim c As RXClass = Nothing
                If Not _cache.TryGetValue(t, c) Then c = New RXClass(t) : _cache(t) = c
                Return c
            End SyncLock
        End Function
        ''' <summary>
        ''' The name is always "AcDb" plus the .NET type name, so DBText gives AcDbDBText and
        ''' Polyline2d gives AcDbPolyline2d, while AutoCAD names those classes AcDbText and
        ''' AcDb2dPolyline.
        ''' </summary>
        Public ReadOnly Property Name As String
            Get
                Return "AcDb" & _type.Name
            End Get
        End Property
        Public ReadOnly Property DxfName As String
            Get
                Dim d As String = Nothing
                Return If(_dxf.TryGetValue(_type.Name, d), d, _type.Name.ToUpperInvariant())
            End Get
        End Property
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    ''' <summary>Progress meter of a long job: shows nothing, keeps its count.</summary>
    Public Class ProgressMeter
        Inherits DisposableWrapper
        Private _limit As Integer, _position As Integer
        Public Sub Start()
            _position = 0
        End Sub
        Public Sub Start(displayString As String)
            _position = 0
        End Sub
        Public Sub SetLimit(max As Integer)
            _limit = max
        End Sub
        Public Sub MeterProgress()
            _position += 1
        End Sub
        Public Sub [Stop]()
        End Sub
    End Class

End Namespace
