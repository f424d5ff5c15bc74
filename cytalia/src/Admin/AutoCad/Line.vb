' Stores a segment as a layer name plus start and end 3D points, with a Done flag that callers can
' set. It can be built from raw points, a database Line or a database Polyline. For a polyline
' only its two end points are kept, and any vertices in between are dropped. GetPolyline turns the
' stored segment back into a new two-vertex polyline on the same layer.
Imports Autodesk.AutoCAD.Geometry

Namespace Admin.AutoCad

Friend Class Line

    Private _StartPoint As Point3d
    Private _EndPoint As Point3d
    ''' <summary>
    ''' No constructor sets this, so every new instance starts as False.
    ''' </summary>
    Private _Done As Boolean
    Private _Layer As String

    Public Property StartPoint() As Point3d
        Get
            Return _StartPoint
        End Get
        Set(ByVal value As Point3d)
            _StartPoint = value
        End Set
    End Property

    Public Property EndPoint() As Point3d
        Get
            Return _EndPoint
        End Get
        Set(ByVal value As Point3d)
            _EndPoint = value
        End Set
    End Property

    Public Property [Done]() As Boolean
        Get
            Return _Done
        End Get
        Set(ByVal value As Boolean)
            _Done = value
        End Set
    End Property

    Public Property [Layer]() As String
        Get
            Return _Layer
        End Get
        Set(ByVal value As String)
            _Layer = value
        End Set
    End Property

    Public Sub New(ByVal Layer As String, ByVal StartPoint As Point3d, ByVal EndPoint As Point3d)
        Me.Layer = Layer
        Me.StartPoint = StartPoint
        Me.EndPoint = EndPoint
    End Sub

    Public Sub New(ByVal Line As Autodesk.AutoCAD.DatabaseServices.Line)
        Me.Layer = Line.Layer
        Me.StartPoint = Line.StartPoint
        Me.EndPoint = Line.EndPoint
    End Sub

    ''' <summary>
    ''' Only the end points are copied, so a bent polyline becomes the straight chord between its
    ''' ends.
    ''' </summary>
    Public Sub New(ByVal Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline)
        Me.Layer = Polyline.Layer
        Me.StartPoint = Polyline.StartPoint
        Me.EndPoint = Polyline.EndPoint
    End Sub


    ''' <summary>
    ''' The returned polyline is newly created and is not added to any database here.
    ''' </summary>
    Public Function GetPolyline() As Autodesk.AutoCAD.DatabaseServices.Polyline

        Dim Line As New Autodesk.AutoCAD.DatabaseServices.Polyline

        With Line

            ' Z is dropped, because polyline vertices are 2D points. Bulge and both widths are
            ' zero, so the vertices are joined by a straight segment of zero width.
            .AddVertexAt(0, New Point2d(StartPoint.X, StartPoint.Y), 0, 0, 0)
            .AddVertexAt(1, New Point2d(EndPoint.X, EndPoint.Y), 0, 0, 0)

            .Layer = Me.Layer

        End With

        Return Line

    End Function

End Class

End Namespace
