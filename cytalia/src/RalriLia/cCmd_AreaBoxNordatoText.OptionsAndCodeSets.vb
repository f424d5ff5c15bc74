' Declares an output option enumeration and small data-holder classes that have public fields and
' no behavior. Two of them pair a list of _SanCodeSet with a string-to-integer dictionary. Their
' empty constructors create neither collection, so callers must assign both before use.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
Partial Class cCmd_AreaBoxNordatoText

    ''' <summary>
    ''' Members number from zero in declaration order, Basic 0 through Construct 5, so inserting a
    ''' member shifts every later value.
    ''' </summary>
    Enum ExcelOption
        Basic

        A4

        Complex
        ComplexPerColorIndex
        ComplexPerEntry

        Construct
    End Enum

    Private Class _CodeSet
        Public Code As String
        Public Name As String
        Public Size As String
        Public Unit As String
    End Class

    Private Class _DicCodeSet
        Public Code As String
        Public Name As String
        Public Size As String
        Public Unit As String
        ''' <summary>
        ''' Unset Decimal fields read as 0, and unset String fields read as Nothing.
        ''' </summary>
        Public Price1 As Decimal
        Public Price2 As Decimal
        Public Price3 As Decimal

        Public SanQty As Decimal
        Public ItemPremium As Decimal
    End Class

    Private Class _SanCodeSet

        Public Sub New()
        End Sub

        Public Code As String
        Public SanQty As Decimal
    End Class

    Private Class _SanList
        Public Sub New()
        End Sub
        Public List As List(Of _SanCodeSet)
        Public Hash As Dictionary(Of String, Integer)
    End Class

    Private Class _KindPerList
        Public Sub New()
        End Sub
        Public KindText As String
        Public List As List(Of _SanCodeSet)
        Public Hash As Dictionary(Of String, Integer)
    End Class

    Private Class _Level
        ''' <summary>
        ''' Me is required because the parameters share the fields' names and would otherwise shadow
        ''' them.
        ''' </summary>
        Public Sub New(ColorIndex As Integer, Entry As String, LevelCount As Integer)
            Me.ColorIndex = ColorIndex
            Me.Entry = Entry
            Me.LevelCount = LevelCount
        End Sub

        Public ColorIndex As Integer
        Public Entry As String
        Public LevelCount As Integer
    End Class

End Class

End Namespace
