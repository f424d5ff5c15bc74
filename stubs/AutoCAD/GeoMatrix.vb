' Stand-in for the AutoCAD .NET API (not AutoCAD itself): Geometry Matrix3d (4x4 real math), CoordinateSystem3d, Plane.
Namespace Autodesk.AutoCAD.Geometry

    Public Structure CoordinateSystem3d
        Public ReadOnly Origin As Point3d, Xaxis As Vector3d, Yaxis As Vector3d
        Public Sub New(origin As Point3d, xAxis As Vector3d, yAxis As Vector3d)
            Me.Origin = origin : Me.Xaxis = xAxis : Me.Yaxis = yAxis
        End Sub
        Public ReadOnly Property Zaxis As Vector3d
            Get
                Return Xaxis.CrossProduct(Yaxis).GetNormal()
            End Get
        End Property
    End Structure

    Public Class Plane
        Public ReadOnly Property PointOnPlane As Point3d
        Public ReadOnly Property Normal As Vector3d
        Public Sub New(origin As Point3d, normal As Vector3d)
            PointOnPlane = origin : Me.Normal = normal.GetNormal()
        End Sub
        ''' <summary>Plane axes by the arbitrary axis rule (X axis from the normal).</summary>
        Public Function GetCoordinateSystem() As CoordinateSystem3d
            Dim n = Normal
            Dim ax = If(Math.Abs(n.X) < 1 / 64 AndAlso Math.Abs(n.Y) < 1 / 64, Vector3d.YAxis.CrossProduct(n), Vector3d.ZAxis.CrossProduct(n)).GetNormal()
            Return New CoordinateSystem3d(PointOnPlane, ax, n.CrossProduct(ax).GetNormal())
        End Function
    End Class

    Public Structure Matrix3d
        Private _m As Double()   ' row-major 4x4, Nothing = identity

        Public Sub New(data As Double())
            _m = CType(data.Clone(), Double())
        End Sub

        Default Public ReadOnly Property Item(row As Integer, col As Integer) As Double
            Get
                If _m Is Nothing Then Return If(row = col, 1.0, 0.0)
                Return _m(row * 4 + col)
            End Get
        End Property
        Public Function ElementAt(row As Integer, col As Integer) As Double
            Return Item(row, col)
        End Function
        Public Function ToArray() As Double()
            Dim a(15) As Double
            For i = 0 To 15 : a(i) = Item(i \ 4, i Mod 4) : Next
            Return a
        End Function

        Public Shared ReadOnly Property Identity As Matrix3d
            Get
                Return New Matrix3d({1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1, 0, 0, 0, 0, 1})
            End Get
        End Property
        Public Shared Function Displacement(v As Vector3d) As Matrix3d
            Return New Matrix3d({1, 0, 0, v.X, 0, 1, 0, v.Y, 0, 0, 1, v.Z, 0, 0, 0, 1})
        End Function
        ''' <summary>Counter-clockwise rotation (right hand) about an axis through center.</summary>
        Public Shared Function Rotation(angle As Double, axis As Vector3d, center As Point3d) As Matrix3d
            Dim u = axis.GetNormal(), c = Math.Cos(angle), s = Math.Sin(angle), t = 1 - c
            Dim x = u.X, y = u.Y, z = u.Z
            Dim r As New Matrix3d({t * x * x + c, t * x * y - s * z, t * x * z + s * y, 0,
                                   t * x * y + s * z, t * y * y + c, t * y * z - s * x, 0,
                                   t * x * z - s * y, t * y * z + s * x, t * z * z + c, 0,
                                   0, 0, 0, 1})
            Return Displacement(center.GetAsVector()) * r * Displacement(center.GetAsVector().Negate())
        End Function
        Private Shared Function FromAxes(o As Point3d, x As Vector3d, y As Vector3d, z As Vector3d) As Matrix3d
            Return New Matrix3d({x.X, y.X, z.X, o.X, x.Y, y.Y, z.Y, o.Y, x.Z, y.Z, z.Z, o.Z, 0, 0, 0, 1})
        End Function
        Public Shared Function PlaneToWorld(normal As Vector3d) As Matrix3d
            Return PlaneToWorld(New Plane(Point3d.Origin, normal))
        End Function
        Public Shared Function PlaneToWorld(pl As Plane) As Matrix3d
            Dim cs = pl.GetCoordinateSystem()
            Return FromAxes(cs.Origin, cs.Xaxis, cs.Yaxis, cs.Zaxis)
        End Function
        Public Shared Function WorldToPlane(pl As Plane) As Matrix3d
            Return PlaneToWorld(pl).Inverse()
        End Function

        Public ReadOnly Property Translation As Vector3d
            Get
                Return New Vector3d(Item(0, 3), Item(1, 3), Item(2, 3))
            End Get
        End Property
        Public ReadOnly Property CoordinateSystem3d As CoordinateSystem3d
            Get
                Return New CoordinateSystem3d(New Point3d(Item(0, 3), Item(1, 3), Item(2, 3)),
                                              New Vector3d(Item(0, 0), Item(1, 0), Item(2, 0)), New Vector3d(Item(0, 1), Item(1, 1), Item(2, 1)))
            End Get
        End Property
        Public Function IsEqualTo(m As Matrix3d) As Boolean
            For i = 0 To 15
                If Math.Abs(Item(i \ 4, i Mod 4) - m(i \ 4, i Mod 4)) > Tolerance.Global.EqualVector Then Return False
            Next
            Return True
        End Function
        ''' <summary>Gauss-Jordan inverse of the 4x4 matrix.</summary>
        Public Function Inverse() As Matrix3d
            Dim a(3, 7) As Double
            For r = 0 To 3
                For c = 0 To 3 : a(r, c) = Item(r, c) : Next
                a(r, 4 + r) = 1
            Next
            For c = 0 To 3
                Dim p = c
                For r = c + 1 To 3
                    If Math.Abs(a(r, c)) > Math.Abs(a(p, c)) Then p = r
                Next
                If a(p, c) = 0 Then Throw New Runtime.Exception(Runtime.ErrorStatus.InvalidInput, "singular matrix")
                For k = 0 To 7
                    Dim t = a(c, k) : a(c, k) = a(p, k) : a(p, k) = t
                Next
                Dim d = a(c, c)
                For k = 0 To 7 : a(c, k) /= d : Next
                For r = 0 To 3
                    If r <> c AndAlso a(r, c) <> 0 Then
                        Dim f = a(r, c)
                        For k = 0 To 7 : a(r, k) -= f * a(c, k) : Next
                    End If
                Next
            Next
            Dim res(15) As Double
            For i = 0 To 15 : res(i) = a(i \ 4, 4 + i Mod 4) : Next
            Return New Matrix3d(res)
        End Function

        Public Shared Operator *(a As Matrix3d, b As Matrix3d) As Matrix3d
            Dim res(15) As Double
            For r = 0 To 3
                For c = 0 To 3
                    Dim s = 0.0
                    For k = 0 To 3 : s += a(r, k) * b(k, c) : Next
                    res(r * 4 + c) = s
                Next
            Next
            Return New Matrix3d(res)
        End Operator
        Public Shared Operator *(m As Matrix3d, p As Point3d) As Point3d
            Dim w = m(3, 0) * p.X + m(3, 1) * p.Y + m(3, 2) * p.Z + m(3, 3)
            If w = 0 Then w = 1
            Return New Point3d((m(0, 0) * p.X + m(0, 1) * p.Y + m(0, 2) * p.Z + m(0, 3)) / w,
                               (m(1, 0) * p.X + m(1, 1) * p.Y + m(1, 2) * p.Z + m(1, 3)) / w,
                               (m(2, 0) * p.X + m(2, 1) * p.Y + m(2, 2) * p.Z + m(2, 3)) / w)
        End Operator
        Public Shared Operator *(m As Matrix3d, v As Vector3d) As Vector3d
            Return New Vector3d(m(0, 0) * v.X + m(0, 1) * v.Y + m(0, 2) * v.Z,
                                m(1, 0) * v.X + m(1, 1) * v.Y + m(1, 2) * v.Z,
                                m(2, 0) * v.X + m(2, 1) * v.Y + m(2, 2) * v.Z)
        End Operator
        Public Shared Operator =(a As Matrix3d, b As Matrix3d) As Boolean
            Return a.IsEqualTo(b)
        End Operator
        Public Shared Operator <>(a As Matrix3d, b As Matrix3d) As Boolean
            Return Not a.IsEqualTo(b)
        End Operator
        Public Overrides Function Equals(o As Object) As Boolean
            Return TypeOf o Is Matrix3d AndAlso Me = CType(o, Matrix3d)
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return Translation.GetHashCode()
        End Function
        Public Overrides Function ToString() As String
            Return "(" & String.Join(",", ToArray()) & ")"
        End Function
    End Structure

End Namespace
