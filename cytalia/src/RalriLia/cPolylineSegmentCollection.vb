Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
''' <summary>
''' 타원(Ellipse)을 호 세그먼트들로 나누어 폴리선으로 만든다.
''' 타원 매개변수를 같은 간격으로 나누고, 각 구간은 시작/가운데/끝 세 점을 지나는 호(Bulge)로 한다.
''' </summary>
Public Class cPolylineSegmentCollection

    ''' <summary>한 바퀴(2π)를 나누는 구간 수</summary>
    Private Const _SegmentsPerTurn As Integer = 32

    ''' <summary>
    ''' Entry i of _Points and entry i of _Bulges form polyline vertex i, so the constructor always
    ''' adds to both lists together.
    ''' </summary>
    Private ReadOnly _Points As New List(Of Point2d)
    Private ReadOnly _Bulges As New List(Of Double)

    Public Sub New(ByVal Ellipse As Ellipse)
        Dim StartParam As Double = Ellipse.StartParam
        Dim EndParam As Double = Ellipse.EndParam
        ' A wrapped arc is unwrapped by adding a full turn. With StartParam 5 and EndParam 1, the
        ' end becomes about 7.28, so the sweep is about 2.28 radians.
        If EndParam <= StartParam Then EndParam += Math.PI * 2
        ' There are 32 segments per full turn, rounded up, and never fewer than 2. A half turn
        ' gives 16 segments, and a very small arc still gives 2.
        Dim Count As Integer = Math.Max(2, CInt(Math.Ceiling((EndParam - StartParam) / (Math.PI * 2) * _SegmentsPerTurn)))
        Dim Stp As Double = (EndParam - StartParam) / Count
        For i As Integer = 0 To Count - 1
            Dim P0 As Point2d = GetPoint(Ellipse, StartParam + Stp * i)
            Dim Pm As Point2d = GetPoint(Ellipse, StartParam + Stp * (i + 0.5))
            Dim P1 As Point2d = GetPoint(Ellipse, StartParam + Stp * (i + 1))
            Dim Chord As Double = P0.GetDistanceTo(P1)
            ' Cross divided by Chord is the distance from Pm to the chord. Dividing that by half
            ' the chord gives the bulge size. The sign is negated, so the bulge is negative when
            ' Pm lies left of P0 to P1. A zero chord gives a straight segment.
            Dim Cross As Double = (P1.X - P0.X) * (Pm.Y - P0.Y) - (P1.Y - P0.Y) * (Pm.X - P0.X)
            _Points.Add(P0)
            ' Bulge = 2 * 처짐 / 현 길이, 반시계방향이면 +
            _Bulges.Add(If(Chord = 0, 0, -2 * Cross / (Chord * Chord)))
        Next
        ' 닫히지 않은 타원호는 끝점을 더한다
        If Not Ellipse.Closed Then
            ' Only an open arc gets this closing vertex, with bulge 0. A closed ellipse ends on
            ' its last computed segment.
            _Points.Add(GetPoint(Ellipse, EndParam))
            _Bulges.Add(0)
        End If
    End Sub

    Private Shared Function GetPoint(ByVal Ellipse As Ellipse, ByVal Param As Double) As Point2d
        ' Z is dropped. A Param of 0 gives Center plus MajorAxis.
        Dim P As Point3d = Ellipse.Center + Ellipse.MajorAxis * Math.Cos(Param) + Ellipse.MinorAxis * Math.Sin(Param)
        Return New Point2d(P.X, P.Y)
    End Function

    Public Function ToPolyline() As Polyline
        Dim Poly As New Polyline
        For i As Integer = 0 To _Points.Count - 1
            ' Vertices are inserted in list order, with zero start and end widths.
            Poly.AddVertexAt(i, _Points(i), _Bulges(i), 0, 0)
        Next
        Return Poly
    End Function

End Class
End Namespace
