' Declares nested data types for the block command: a private structure that groups a layer name,
' its tail, a closed flag and numeric measurements, plus an Integer-backed enum of structural
' member kinds.
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.SolFunc
Imports Autodesk.AutoCAD.DatabaseServices
Imports cytalia.Sol_Declare.modFunctions

Namespace RalriLia
    Partial Friend Class cCmd_MakeSanBlock

        Partial Private Class _StructList

            ''' <summary>
            ''' As a Structure, assigning it or passing it ByVal copies all fields, so edits to a
            ''' copy leave the original unchanged.
            ''' </summary>
            Private Structure _ADDVARTEMPSTRU
                Public Layer As String
                Public LayerTail As String
                Public Closed As Boolean
                Public Area As Double
                Public MaxLength As Double
                Public MinLength As Double
                Public Length As Double
                Public Thickness As Double
                Public ConstantWidth As Double
                Public Width As Double
                Public Height As Double
            End Structure

        End Class

#Region "(DATA) SECTION OF MACRO FUNCTIONS"

        ''' <summary>
        ''' Types of all structural members
        ''' </summary>
        ''' <remarks></remarks>
        Private Enum _ENUM_STRUCTTYPE As Integer
            ''' <summary>
            ''' An uninitialized enum variable holds zero, so an unset member type reads as None.
            ''' </summary>
            None = 0
            Pillar = 1
            Girder = 2
            Slab = 3
            Wall = 4
            OtherItem = 5
        End Enum
#End Region

    End Class
End Namespace
