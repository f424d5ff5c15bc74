' Stand-in for the AutoCAD .NET API (not AutoCAD itself): Geometry collections (Point3dCollection, DoubleCollection, IntegerCollection).
Namespace Autodesk.AutoCAD.Geometry

    Public Class Point3dCollection
        Inherits List(Of Point3d)
        Public Sub New()
        End Sub
        Public Sub New(points As Point3d())
            MyBase.New(points)
        End Sub
    End Class

    Public Class DoubleCollection
        Inherits List(Of Double)
        Public Sub New()
        End Sub
        Public Sub New(values As Double())
            MyBase.New(values)
        End Sub
    End Class

    Public Class IntegerCollection
        Inherits List(Of Integer)
        Public Sub New()
        End Sub
    End Class

End Namespace
