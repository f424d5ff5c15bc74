' Stand-in for SlimDX (not SlimDX): the math types the viewer computes with (Vector3, Matrix, BoundingBox) and SlimDXException.
Namespace SlimDX

    ''' <summary>
    ''' Holds only the three components and exact equality, while SlimDX's Vector3 also has
    ''' arithmetic operators and methods such as Length, Normalize and Dot, which this structure
    ''' does not offer.
    ''' </summary>
    Public Structure Vector3
        Public X As Single, Y As Single, Z As Single

        Public Sub New(X As Single, Y As Single, Z As Single)
            Me.X = X : Me.Y = Y : Me.Z = Z
        End Sub

        Public Shared Operator =(A As Vector3, B As Vector3) As Boolean
            Return A.X = B.X AndAlso A.Y = B.Y AndAlso A.Z = B.Z
        End Operator

        Public Shared Operator <>(A As Vector3, B As Vector3) As Boolean
            Return Not A = B
        End Operator
    End Structure

    ''' <summary>A row-major 4x4 matrix for row vectors (v * M), translation in the fourth row.</summary>
    Public Structure Matrix
        Public M11 As Single, M12 As Single, M13 As Single, M14 As Single
        Public M21 As Single, M22 As Single, M23 As Single, M24 As Single
        Public M31 As Single, M32 As Single, M33 As Single, M34 As Single
        Public M41 As Single, M42 As Single, M43 As Single, M44 As Single

        Public Shared ReadOnly Property Identity As Matrix
            Get
                Return New Matrix With {.M11 = 1, .M22 = 1, .M33 = 1, .M44 = 1}
            End Get
        End Property

        Public Shared Function Translation(Amount As Vector3) As Matrix
            Dim M = Identity
            M.M41 = Amount.X : M.M42 = Amount.Y : M.M43 = Amount.Z
            Return M
        End Function

        Public Shared Function Scaling(Scale As Vector3) As Matrix
            Return New Matrix With {.M11 = Scale.X, .M22 = Scale.Y, .M33 = Scale.Z, .M44 = 1}
        End Function

        Private Function Cell(r As Integer, c As Integer) As Single
            Select Case r * 4 + c
                Case 0 : Return M11
                Case 1 : Return M12
                Case 2 : Return M13
                Case 3 : Return M14
                Case 4 : Return M21
                Case 5 : Return M22
                Case 6 : Return M23
                Case 7 : Return M24
                Case 8 : Return M31
                Case 9 : Return M32
                Case 10 : Return M33
                Case 11 : Return M34
                Case 12 : Return M41
                Case 13 : Return M42
                Case 14 : Return M43
                Case Else : Return M44
            End Select
        End Function

        Public Shared Operator *(A As Matrix, B As Matrix) As Matrix
            Dim V(15) As Single
            For r As Integer = 0 To 3
                For c As Integer = 0 To 3
                    V(r * 4 + c) = A.Cell(r, 0) * B.Cell(0, c) + A.Cell(r, 1) * B.Cell(1, c) + A.Cell(r, 2) * B.Cell(2, c) + A.Cell(r, 3) * B.Cell(3, c)
                Next
            Next
            Return New Matrix With {.M11 = V(0), .M12 = V(1), .M13 = V(2), .M14 = V(3), .M21 = V(4), .M22 = V(5), .M23 = V(6), .M24 = V(7),
                                    .M31 = V(8), .M32 = V(9), .M33 = V(10), .M34 = V(11), .M41 = V(12), .M42 = V(13), .M43 = V(14), .M44 = V(15)}
        End Operator
    End Structure

    ''' <summary>
    ''' SlimDX's BoundingBox also has Contains and FromPoints, but only Merge and Intersects exist
    ''' here.
    ''' </summary>
    Public Structure BoundingBox
        Public Minimum As Vector3, Maximum As Vector3

        Public Sub New(Minimum As Vector3, Maximum As Vector3)
            Me.Minimum = Minimum : Me.Maximum = Maximum
        End Sub

        ''' <summary>The smallest box holding both.</summary>
        Public Shared Function Merge(Box1 As BoundingBox, Box2 As BoundingBox) As BoundingBox
            Return New BoundingBox(New Vector3(Math.Min(Box1.Minimum.X, Box2.Minimum.X), Math.Min(Box1.Minimum.Y, Box2.Minimum.Y), Math.Min(Box1.Minimum.Z, Box2.Minimum.Z)),
                                   New Vector3(Math.Max(Box1.Maximum.X, Box2.Maximum.X), Math.Max(Box1.Maximum.Y, Box2.Maximum.Y), Math.Max(Box1.Maximum.Z, Box2.Maximum.Z)))
        End Function

        ''' <summary>True when the boxes overlap or touch on every axis.</summary>
        Public Shared Function Intersects(Box1 As BoundingBox, Box2 As BoundingBox) As Boolean
            Return Box1.Maximum.X >= Box2.Minimum.X AndAlso Box1.Minimum.X <= Box2.Maximum.X AndAlso
                   Box1.Maximum.Y >= Box2.Minimum.Y AndAlso Box1.Minimum.Y <= Box2.Maximum.Y AndAlso
                   Box1.Maximum.Z >= Box2.Minimum.Z AndAlso Box1.Minimum.Z <= Box2.Maximum.Z
        End Function
    End Structure

    Public Class SlimDXException
        Inherits Exception
        Public Sub New(Message As String)
            MyBase.New(Message)
        End Sub
    End Class

End Namespace
