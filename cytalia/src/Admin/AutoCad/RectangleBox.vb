' Holds an axis-aligned box as two corner points, taken either from a polyline's geometric extents
' or given directly, and derives width, height and two dividing lines from them. The line builders
' pass pairs of corners to GetCenter2d, join the two results with a new Line and place it on the
' given layer.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Common.AutoCad.Geometry
Imports System
Namespace Admin.AutoCad
Public Class RectangleBox
    Friend MinPoint As Point3d
    Friend MaxPoint As Point3d
    Public Sub New(Polyline As Polyline)
        Try
            With Polyline.GeometricExtents
                MinPoint = .MinPoint
                MaxPoint = .MaxPoint
            End With
        Catch ex As Exception
            ' Any failure reading the extents is rethrown as a plain System.Exception with a fixed
            ' message, and the inner exception is not kept.
            Throw New System.Exception("Extents를 얻을 수 없는 폴리선입니다.")
        End Try
    End Sub
    Public Sub New(MinPoint As Point3d, MaxPoint As Point3d)
        Me.MinPoint = MinPoint
        Me.MaxPoint = MaxPoint
    End Sub
    ''' <summary>
    ''' True only when both corners are exactly equal, so a box of zero width but nonzero height is
    ''' not null.
    ''' </summary>
    Public Function IsNull() As Boolean
        Return MinPoint.Equals(MaxPoint)
    End Function
    ''' <summary>
    ''' pt1/pt2 are the top-left and bottom-left corners and pt3/pt4 the top-right and bottom-right,
    ''' so the line runs from the left side's result to the right side's.
    ''' </summary>
    Public Function GetHorizontalLine(LayerName As String) As Autodesk.AutoCAD.DatabaseServices.Line
        Dim pt1 As New Point3d(MinPoint.X, MaxPoint.Y, MinPoint.Z)
        Dim pt2 As Point3d = MinPoint
        Dim pt3 As Point3d = MaxPoint
        Dim pt4 As New Point3d(MaxPoint.X, MinPoint.Y, MaxPoint.Z)
        Dim p1 As Point3d = GetCenter2d(pt1, pt2)
        Dim p2 As Point3d = GetCenter2d(pt3, pt4)
        Dim ln As New Autodesk.AutoCAD.DatabaseServices.Line(p1, p2)
        ln.Layer = LayerName
        Return ln
    End Function
    ''' <summary>
    ''' Same four corners regrouped: top-left with top-right, bottom-left with bottom-right, so the
    ''' line joins the top edge's result to the bottom edge's.
    ''' </summary>
    Public Function GetVerticalLine(LayerName As String) As Autodesk.AutoCAD.DatabaseServices.Line
        Dim pt1 As New Point3d(MinPoint.X, MaxPoint.Y, MinPoint.Z)
        Dim pt2 As Point3d = MaxPoint
        Dim pt3 As Point3d = MinPoint
        Dim pt4 As New Point3d(MaxPoint.X, MinPoint.Y, MaxPoint.Z)
        Dim p1 As Point3d = GetCenter2d(pt1, pt2)
        Dim p2 As Point3d = GetCenter2d(pt3, pt4)
        Dim ln As New Autodesk.AutoCAD.DatabaseServices.Line(p1, p2)
        ln.Layer = LayerName
        Return ln
    End Function
    ''' <summary>
    ''' Not negative when MinPoint holds the smaller X; corners (0,0) and (10,4) give 10 here and 4
    ''' from GetVert.
    ''' </summary>
    Public Function GetHori() As Double
        Return MaxPoint.X - MinPoint.X
    End Function
    Public Function GetVert() As Double
        Return MaxPoint.Y - MinPoint.Y
    End Function
End Class
End Namespace
