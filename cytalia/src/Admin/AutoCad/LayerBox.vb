' Holds one layer's data: its name, an entry string, a numeric amount, a set of 2D bounding boxes
' and a list of Window objects. All five values come in through the single constructor.
' AreaOrLength is read-only and can only be set there, while the other four stay writable
' afterwards.
Imports Autodesk.AutoCAD.Geometry

Namespace Admin.AutoCad

Friend Class LayerBox

    Private _Layer As String
    Private _Entry As String
    Private _AreaOrLength As Double
    ''' <summary>
    ''' The array and list are stored as the references passed in, not as copies, so later changes
    ''' made by the caller show up here.
    ''' </summary>
    Private _Boxs() As BoundingBox2D
    Private _WindowList As List(Of Window)

    Public Property Layer() As String
        Get
            Return _Layer
        End Get
        Set(ByVal value As String)
            _Layer = value
        End Set
    End Property

    Public Property [Entry]() As String
        Get
            Return _Entry
        End Get
        Set(ByVal value As String)
            _Entry = value
        End Set
    End Property

    Public ReadOnly Property AreaOrLength() As Double
        Get
            Return _AreaOrLength
        End Get
    End Property

    Public Property Boxs() As BoundingBox2D()
        Get
            Return _Boxs
        End Get
        Set(ByVal value As BoundingBox2D())
            _Boxs = value
        End Set
    End Property

    Public Property WindowList() As List(Of Window)
        Get
            Return _WindowList
        End Get
        Set(ByVal value As List(Of Window))
            _WindowList = value
        End Set
    End Property

    Public Sub New(ByVal Layer As String, ByVal [Entry] As String, ByVal AreaOrLength As Double, ByVal Boxs() As BoundingBox2D, ByVal WindowList As List(Of Window))
        Me.Layer = Layer
        Me.Entry = [Entry]
        ' Assigned straight to the field, because the AreaOrLength property has no setter.
        _AreaOrLength = AreaOrLength
        Me.Boxs = Boxs
        Me.WindowList = WindowList
    End Sub

End Class

End Namespace
