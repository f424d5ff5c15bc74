' Stand-in for the AutoCAD .NET API (not AutoCAD itself): Geometry collections (Point3dCollection, Point2dCollection, DoubleCollection, IntegerCollection, Vector3dCollection).
Namespace Autodesk.AutoCAD.Geometry

    Public Class Point3dCollection
        Inherits List(Of Point3d)
        Public Sub New()
        End Sub
        Public Sub New(points As Point3d())
            MyBase.New(points)
        End Sub
        Public Overloads Function Add(p As Point3d) As Integer
            MyBase.Add(p)
            Return Count - 1
        End Function
    End Class

    Public Class Point2dCollection
        Inherits List(Of Point2d)
        Public Sub New()
        End Sub
        Public Sub New(points As Point2d())
            MyBase.New(points)
        End Sub
        Public Overloads Function Add(p As Point2d) As Integer
            MyBase.Add(p)
            Return Count - 1
        End Function
    End Class

    Public Class Vector3dCollection
        Inherits List(Of Vector3d)
        Public Sub New()
        End Sub
        Public Sub New(vectors As Vector3d())
            MyBase.New(vectors)
        End Sub
    End Class

    Public Class DoubleCollection
        Inherits List(Of Double)
        Public Sub New()
        End Sub
        Public Sub New(values As Double())
            MyBase.New(values)
        End Sub
        Public Overloads Function Add(v As Double) As Integer
            MyBase.Add(v)
            Return Count - 1
        End Function
    End Class

    Public Class IntegerCollection
        Inherits List(Of Integer)
        Public Sub New()
        End Sub
        Public Sub New(values As Integer())
            MyBase.New(values)
        End Sub
        Public Overloads Function Add(v As Integer) As Integer
            MyBase.Add(v)
            Return Count - 1
        End Function
    End Class

End Namespace
