' Declares private helper types nested in WriteSolBoxPack: a record of a DBText's string and
' insertion point with a small box around that point, a classification of structural member kinds,
' and a structure grouping a layer name with geometric measures.
Imports Autodesk.AutoCAD

Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.DatabaseServices.Filters
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Namespace RalriLia.SanInfo
Partial Friend Class WriteSolBoxPack

    Private Class _SolWDText

        Public Position As Geometry.Point3d
        Public PositionMin As Geometry.Point3d
        Public PositionMax As Geometry.Point3d

        Public Text As String

        Public Sub New(ByVal Text As DBText)
            Me.Text = Text.TextString
            Me.Position = Text.Position
            ' The box reaches 1 unit out on each side in X and Y only, keeping Z, so a point (10,
            ' 5, 0) gives (9, 4, 0) to (11, 6, 0).
            Me.PositionMin = New Geometry.Point3d(Me.Position.X - 1, Me.Position.Y - 1, Me.Position.Z)
            Me.PositionMax = New Geometry.Point3d(Me.Position.X + 1, Me.Position.Y + 1, Me.Position.Z)
        End Sub

    End Class

    Private Enum _ENUM_STRUCTTYPE
        ''' <summary>
        ''' None is 0, so it is the value of any field of this type that has not been assigned.
        ''' </summary>
        None = 0
        Pillar = 1
        Girder = 2
        Slab = 3
        Wall = 4
        OtherItem = 5
    End Enum

    Private Structure _ADDVARTEMPSTRU
        Dim Layer As String
        Dim LayerTail As String
        Dim Closed As Boolean
        Dim Area As Double
        Dim MaxLength As Double
        Dim MinLength As Double
        Dim Length As Double
        Dim Thickness As Double
        Dim ConstantWidth As Double
        Dim Width As Double
        Dim Height As Double
    End Structure

End Class
End Namespace
