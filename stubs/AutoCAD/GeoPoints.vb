' Stand-in for the AutoCAD .NET API (not AutoCAD itself): Geometry points and vectors (Point2d, Point3d, Vector2d, Vector3d), Tolerance.
Namespace Autodesk.AutoCAD.Geometry

    Public Class Tolerance
        Private _v As Double, _p As Double
        Public Sub New(equalVector As Double, equalPoint As Double)
            _v = equalVector : _p = equalPoint
        End Sub
        Public ReadOnly Property EqualVector As Double
            Get
                Return _v
            End Get
        End Property
        Public ReadOnly Property EqualPoint As Double
            Get
                Return _p
            End Get
        End Property
        Public Shared Property [Global] As New Tolerance(0.000000000001, 0.0000000001)
    End Class

    Public Structure Point3d
        Public ReadOnly X As Double, Y As Double, Z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub
        Public Shared ReadOnly Property Origin As Point3d
            Get
                Return New Point3d(0, 0, 0)
            End Get
        End Property
        Default Public ReadOnly Property Item(i As Integer) As Double
            Get
                Return If(i = 0, X, If(i = 1, Y, Z))
            End Get
        End Property
        Public Function DistanceTo(p As Point3d) As Double
            Return (p - Me).Length
        End Function
        Public Function GetVectorTo(p As Point3d) As Vector3d
            Return p - Me
        End Function
        Public Function GetAsVector() As Vector3d
            Return New Vector3d(X, Y, Z)
        End Function
        Public Function IsEqualTo(p As Point3d) As Boolean
            Return IsEqualTo(p, Tolerance.Global)
        End Function
        Public Function IsEqualTo(p As Point3d, tol As Tolerance) As Boolean
            Return DistanceTo(p) <= tol.EqualPoint
        End Function
        Public Function TransformBy(m As Matrix3d) As Point3d
            Return m * Me
        End Function
        Public Function RotateBy(angle As Double, axis As Vector3d, center As Point3d) As Point3d
            Return Matrix3d.Rotation(angle, axis, center) * Me
        End Function
        Public Shared Operator +(p As Point3d, v As Vector3d) As Point3d
            Return New Point3d(p.X + v.X, p.Y + v.Y, p.Z + v.Z)
        End Operator
        Public Shared Operator -(p As Point3d, v As Vector3d) As Point3d
            Return New Point3d(p.X - v.X, p.Y - v.Y, p.Z - v.Z)
        End Operator
        Public Shared Operator -(a As Point3d, b As Point3d) As Vector3d
            Return New Vector3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
        End Operator
        Public Shared Operator =(a As Point3d, b As Point3d) As Boolean
            Return a.IsEqualTo(b)
        End Operator
        Public Shared Operator <>(a As Point3d, b As Point3d) As Boolean
            Return Not a.IsEqualTo(b)
        End Operator
        Public Overrides Function Equals(o As Object) As Boolean
            Return TypeOf o Is Point3d AndAlso Me = CType(o, Point3d)
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return X.GetHashCode() Xor (Y.GetHashCode() << 1) Xor (Z.GetHashCode() << 2)
        End Function
        Public Overrides Function ToString() As String
            Return "(" & X.ToString() & "," & Y.ToString() & "," & Z.ToString() & ")"
        End Function
    End Structure

    Public Structure Point2d
        Public ReadOnly X As Double, Y As Double
        Public Sub New(x As Double, y As Double)
            Me.X = x : Me.Y = y
        End Sub
        Public Function DistanceTo(p As Point2d) As Double
            Return (p - Me).Length
        End Function
        Public Function GetDistanceTo(p As Point2d) As Double
            Return (p - Me).Length
        End Function
        Public Function IsEqualTo(p As Point2d) As Boolean
            Return IsEqualTo(p, Tolerance.Global)
        End Function
        Public Function IsEqualTo(p As Point2d, tol As Tolerance) As Boolean
            Return DistanceTo(p) <= tol.EqualPoint
        End Function
        Public Shared Operator +(p As Point2d, v As Vector2d) As Point2d
            Return New Point2d(p.X + v.X, p.Y + v.Y)
        End Operator
        Public Shared Operator -(p As Point2d, v As Vector2d) As Point2d
            Return New Point2d(p.X - v.X, p.Y - v.Y)
        End Operator
        Public Shared Operator -(a As Point2d, b As Point2d) As Vector2d
            Return New Vector2d(a.X - b.X, a.Y - b.Y)
        End Operator
        Public Shared Operator =(a As Point2d, b As Point2d) As Boolean
            Return a.IsEqualTo(b)
        End Operator
        Public Shared Operator <>(a As Point2d, b As Point2d) As Boolean
            Return Not a.IsEqualTo(b)
        End Operator
        Public Overrides Function Equals(o As Object) As Boolean
            Return TypeOf o Is Point2d AndAlso Me = CType(o, Point2d)
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return X.GetHashCode() Xor (Y.GetHashCode() << 1)
        End Function
        Public Overrides Function ToString() As String
            Return "(" & X.ToString() & "," & Y.ToString() & ")"
        End Function
    End Structure

    Public Structure Vector3d
        Public ReadOnly X As Double, Y As Double, Z As Double
        Public Sub New(x As Double, y As Double, z As Double)
            Me.X = x : Me.Y = y : Me.Z = z
        End Sub
        Public Shared ReadOnly Property XAxis As New Vector3d(1, 0, 0)
        Public Shared ReadOnly Property YAxis As New Vector3d(0, 1, 0)
        Public Shared ReadOnly Property ZAxis As New Vector3d(0, 0, 1)
        Public ReadOnly Property Length As Double
            Get
                Return Math.Sqrt(X * X + Y * Y + Z * Z)
            End Get
        End Property
        Public ReadOnly Property LengthSqrd As Double
            Get
                Return X * X + Y * Y + Z * Z
            End Get
        End Property
        Public Function GetNormal() As Vector3d
            Dim l = Length
            Return If(l = 0, Me, Me / l)
        End Function
        Public Function Negate() As Vector3d
            Return New Vector3d(-X, -Y, -Z)
        End Function
        Public Function DotProduct(v As Vector3d) As Double
            Return X * v.X + Y * v.Y + Z * v.Z
        End Function
        Public Function CrossProduct(v As Vector3d) As Vector3d
            Return New Vector3d(Y * v.Z - Z * v.Y, Z * v.X - X * v.Z, X * v.Y - Y * v.X)
        End Function
        Public Function IsEqualTo(v As Vector3d) As Boolean
            Return IsEqualTo(v, Tolerance.Global)
        End Function
        Public Function IsEqualTo(v As Vector3d, tol As Tolerance) As Boolean
            Return (Me - v).Length <= tol.EqualVector
        End Function
        Public Function TransformBy(m As Matrix3d) As Vector3d
            Return m * Me
        End Function
        Public Function MultiplyBy(f As Double) As Vector3d
            Return New Vector3d(X * f, Y * f, Z * f)
        End Function
        Public Function DivideBy(f As Double) As Vector3d
            Return New Vector3d(X / f, Y / f, Z / f)
        End Function
        Public Shared Operator +(a As Vector3d, b As Vector3d) As Vector3d
            Return New Vector3d(a.X + b.X, a.Y + b.Y, a.Z + b.Z)
        End Operator
        Public Shared Operator -(a As Vector3d, b As Vector3d) As Vector3d
            Return New Vector3d(a.X - b.X, a.Y - b.Y, a.Z - b.Z)
        End Operator
        Public Shared Operator *(a As Vector3d, f As Double) As Vector3d
            Return a.MultiplyBy(f)
        End Operator
        Public Shared Operator /(a As Vector3d, f As Double) As Vector3d
            Return a.DivideBy(f)
        End Operator
        Public Shared Operator =(a As Vector3d, b As Vector3d) As Boolean
            Return a.IsEqualTo(b)
        End Operator
        Public Shared Operator <>(a As Vector3d, b As Vector3d) As Boolean
            Return Not a.IsEqualTo(b)
        End Operator
        Public Overrides Function Equals(o As Object) As Boolean
            Return TypeOf o Is Vector3d AndAlso Me = CType(o, Vector3d)
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return X.GetHashCode() Xor (Y.GetHashCode() << 1) Xor (Z.GetHashCode() << 2)
        End Function
        Public Overrides Function ToString() As String
            Return "(" & X.ToString() & "," & Y.ToString() & "," & Z.ToString() & ")"
        End Function
    End Structure

    ''' <summary>
    ''' Vector2d here has subtraction but no addition operator, unlike AutoCAD's Vector2d, which
    ''' also defines a + operator for two vectors.
    ''' </summary>
    Public Structure Vector2d
        Public ReadOnly X As Double, Y As Double
        Public Sub New(x As Double, y As Double)
            Me.X = x : Me.Y = y
        End Sub
        Public ReadOnly Property Length As Double
            Get
                Return Math.Sqrt(X * X + Y * Y)
            End Get
        End Property
        ''' <summary>Angle from the X axis, 0..2PI</summary>
        Public ReadOnly Property Angle As Double
            Get
                Dim a = Math.Atan2(Y, X)
                Return If(a < 0, a + 2 * Math.PI, a)
            End Get
        End Property
        Public Function GetNormal() As Vector2d
            Dim l = Length
            Return If(l = 0, Me, New Vector2d(X / l, Y / l))
        End Function
        Public Function DotProduct(v As Vector2d) As Double
            Return X * v.X + Y * v.Y
        End Function
        Public Function GetAngleTo(v As Vector2d) As Double
            Return Math.Abs(Math.Atan2(X * v.Y - Y * v.X, DotProduct(v)))
        End Function
        ''' <summary>
        ''' Only the global tolerance is used here; AutoCAD also offers an IsEqualTo overload that
        ''' takes a Tolerance argument.
        ''' </summary>
        Public Function IsEqualTo(v As Vector2d) As Boolean
            Return (Me - v).Length <= Tolerance.Global.EqualVector
        End Function
        Public Function MultiplyBy(f As Double) As Vector2d
            Return New Vector2d(X * f, Y * f)
        End Function
        Public Shared Operator -(a As Vector2d, b As Vector2d) As Vector2d
            Return New Vector2d(a.X - b.X, a.Y - b.Y)
        End Operator
        Public Shared Operator *(a As Vector2d, f As Double) As Vector2d
            Return a.MultiplyBy(f)
        End Operator
        Public Shared Operator /(a As Vector2d, f As Double) As Vector2d
            Return New Vector2d(a.X / f, a.Y / f)
        End Operator
        Public Shared Operator =(a As Vector2d, b As Vector2d) As Boolean
            Return a.IsEqualTo(b)
        End Operator
        Public Shared Operator <>(a As Vector2d, b As Vector2d) As Boolean
            Return Not a.IsEqualTo(b)
        End Operator
        Public Overrides Function Equals(o As Object) As Boolean
            Return TypeOf o Is Vector2d AndAlso Me = CType(o, Vector2d)
        End Function
        Public Overrides Function GetHashCode() As Integer
            Return X.GetHashCode() Xor (Y.GetHashCode() << 1)
        End Function
        Public Overrides Function ToString() As String
            Return "(" & X.ToString() & "," & Y.ToString() & ")"
        End Function
    End Structure

End Namespace
