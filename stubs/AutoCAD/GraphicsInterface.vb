' Stand-in for the AutoCAD .NET API (not AutoCAD itself): GraphicsInterface namespace (Drawable, transient graphics that draw nothing).
Namespace Autodesk.AutoCAD.GraphicsInterface

    ''' <summary>Anything that can be drawn; the base of every database object.</summary>
    Public MustInherit Class Drawable
        Inherits Runtime.RXObject
    End Class

    ''' <summary>Draw context of a viewport (point monitor): nothing reaches a screen.</summary>
    Public Class ViewportDraw
        Public ReadOnly Property Viewport As New Viewport()
        Public ReadOnly Property Geometry As New Geometry()
    End Class

    Public Class Viewport
        ''' <summary>Screen pixels per drawing unit (plain state; 1 without a screen).</summary>
        Friend Property PixelsPerUnit As Double = 1
        Public Function GetNumPixelsInUnitSquare(point As Autodesk.AutoCAD.Geometry.Point3d) As Autodesk.AutoCAD.Geometry.Point2d
            Return New Autodesk.AutoCAD.Geometry.Point2d(PixelsPerUnit, PixelsPerUnit)
        End Function
    End Class

    ''' <summary>Geometry sink of a draw context: keeps what was drawn, shows nothing.</summary>
    Public Class Geometry
        Friend ReadOnly Drawn As New List(Of Drawable)
        Public Function Draw(value As Drawable) As Boolean
            Drawn.Add(value)
            Return True
        End Function
    End Class

    Public Enum TransientDrawingMode
        DirectTopmost = 1
    End Enum

    ''' <summary>Keeps the list of transients shown; there is no screen, so nothing is drawn.</summary>
    Public Class TransientManager
        Private Shared ReadOnly _current As New TransientManager()
        Private ReadOnly _items As New List(Of Drawable)
        Public Shared ReadOnly Property CurrentTransientManager As TransientManager
            Get
                Return _current
            End Get
        End Property
        Public Function AddTransient(d As Drawable, mode As TransientDrawingMode, subDrawingMode As Integer, viewportNumbers As Autodesk.AutoCAD.Geometry.IntegerCollection) As Boolean
            _items.Add(d)
            Return True
        End Function
        Public Function EraseTransient(d As Drawable, viewportNumbers As Autodesk.AutoCAD.Geometry.IntegerCollection) As Boolean
            Return _items.Remove(d)
        End Function
    End Class

End Namespace
