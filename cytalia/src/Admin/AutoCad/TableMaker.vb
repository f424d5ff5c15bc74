' Module-wide table settings: read-only array size limits of 12 in X and 17 in Y, a new-block
' counter starting at 1, a record pairing symbol entities with two corner coordinates, and the
' search modes.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports acApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports err = AcadErr
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.Common
Imports cytalia.Common.AutoCad
Imports cytalia.Common.AutoCad.Geometry
Namespace Admin.AutoCad


Module TableMaker
    Structure RectangleSymbol
        Dim Symbols As List(Of Autodesk.AutoCAD.DatabaseServices.Entity)
        Dim R1C1_X As Double
        Dim R1C1_Y As Double
        Dim R2C2_X As Double
        Dim R2C2_Y As Double
    End Structure
    ''' <summary>
    ''' These backing fields are only read through the properties below.
    ''' </summary>
    Private _XMaxArraySize As Integer = 12
    Private _YMaxArraySize As Integer = 17
    Public ReadOnly Property XMaxArraySize As Integer
        Get
            Return _XMaxArraySize
        End Get
    End Property
    Public ReadOnly Property YMaxArraySize As Integer
        Get
            Return _YMaxArraySize
        End Get
    End Property

    Private _NewBlockCount As Integer = 1

    Public Enum SearchMode
        RowColumn
        GridSet
        XLines
    End Enum
End Module
End Namespace
