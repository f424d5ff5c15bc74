' Extends Line with a length, the full list of points and, when built from a database entity, that
' entity plus a RalriLia.cPolyline built from it. The base class still keeps only the start and
' end points. Length and Points therefore carry the real shape, which is what matters for
' polylines.
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Common

Namespace Admin.AutoCad

Friend Class LineEx
    Inherits Line

    ''' <summary>
    ''' Stays Nothing when the instance is built from raw points, as does Entity.
    ''' </summary>
    Private _CPolyline As RalriLia.cPolyline
    Private _Entity As Autodesk.AutoCAD.DatabaseServices.Entity
    Private _Points() As Point3d
    Private _Length As Double

    Public Property CPolyline As RalriLia.cPolyline
        Get
            Return _CPolyline
        End Get
        Set(ByVal value As RalriLia.cPolyline)
            _CPolyline = value
        End Set
    End Property

    Public Property Entity As Autodesk.AutoCAD.DatabaseServices.Entity
        Get
            Return _Entity
        End Get
        Set(ByVal value As Autodesk.AutoCAD.DatabaseServices.Entity)
            _Entity = value
        End Set
    End Property

    Public Property Points As Point3d()
        Get
            Return _Points
        End Get
        Set(ByVal value As Point3d())
            _Points = value
        End Set
    End Property

    Public ReadOnly Property Length As Double
        Get
            Return _Length
        End Get
    End Property

    Public Sub New(ByVal Layer As String, ByVal StartPoint As Point3d, ByVal EndPoint As Point3d)
        MyBase.New(Layer, StartPoint, EndPoint)
        ' Straight-line distance, for example (0,0,0) to (3,4,0) gives 5.
        _Length = StartPoint.DistanceTo(EndPoint)
        Points = {StartPoint, EndPoint}
    End Sub

    Public Sub New(ByVal Line As Autodesk.AutoCAD.DatabaseServices.Line)
        MyBase.New(Line)
        CPolyline = New RalriLia.cPolyline(Line)
        Me.Entity = Line
        _Length = Line.Length
        ' StartPoint and EndPoint here are the values the base constructor has already copied from
        ' the Line.
        Points = {StartPoint, EndPoint}
    End Sub

    Public Sub New(ByVal Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline)
        MyBase.New(Polyline)
        CPolyline = New RalriLia.cPolyline(Polyline)
        Me.Entity = Polyline
        ' Measures the whole polyline, not the chord between its end points that the base class
        ' stores.
        _Length = Polyline.Length
        ' Takes every vertex from the cPolyline wrapper, rather than only the two end points.
        Points = CPolyline.GetPointArray
    End Sub

End Class

End Namespace
