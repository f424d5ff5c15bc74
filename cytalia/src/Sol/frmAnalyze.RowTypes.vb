' Holds the row-level data types for the analysis form. An enum classifies drawing entities and
' gives each kind a display label. A row record is built from one entity inside an open
' transaction, along with a read-only code set record and a variable/sequence pair. The row
' constructor reads the entity's identity, layer, extension dictionary data, bounding extents and
' type-specific measurements. Helper functions then divide those measurements by the Unit factors
' and round them to three decimals.
Imports System.ComponentModel
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.AutoCad.ExtDict
Imports cytalia.Common
Imports cytalia.Common.AutoCad
Imports cytalia.Common.AutoCad.Util
Imports cytalia.Common.AutoCad.Geometry
Imports C1.Win.C1FlexGrid
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity
Imports Unit = cytalia.Common.AutoCad.Unit
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line

Namespace Sol
Partial Public Class frmAnalyze
    Inherits System.Windows.Forms.Form

#Region "Property/변수선언"
    ''' <summary>
    ''' The Description attributes hold the Korean display labels for each kind. Other is the
    ''' fallback for any entity the row constructor does not match.
    ''' </summary>
    Private Enum EntityType
        <Description("선")> Line
        <Description("폴리선")> Polyline
        <Description("호")> Arc
        <Description("원")> Circle
        <Description("타원")> Ellipse
        <Description("블록참조")> Blockreference
        <Description("해치")> Hatch
        <Description("문자")> Text
        <Description("여러 줄 문자")> MText
        <Description("기타")> Other
    End Enum

    ''' <summary>
    ''' Copies the values of one entity into fields when it is constructed, so later edits to the
    ''' entity are not reflected in the row.
    ''' </summary>
    Private Class _RowValue
        Public ObjectId As ObjectId
        Public Handle As Handle
        Public LayerName As String
        Public EntityName As String
        Public EntityType As EntityType
        Public EntityNumber As Integer
        Public LeftTopPoint As Point3d
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public Center As Point3d
        ''' <summary>
        ''' The measurement fields stay at zero for entity types that do not set them. For example,
        ''' an open polyline leaves _Area at 0.
        ''' </summary>
        Private _Length As Double

        Private _Area As Double
        Public Text As String
        Private _Thickness As Double

        Private _ConstantWidth As Double

        Private _Entry As String
        Private _ExtensionDict As Dictionary(Of String, KeyValue)


        ''' <summary>
        ''' Trans must be the open transaction in which Entity was read, because the extension
        ''' dictionary lookups use it. EntityNumber starts at 1 for a single entity.
        ''' </summary>
        Public Sub New(Entity As Entity, Trans As Transaction)
            ObjectId = Entity.ObjectId
            Handle = Entity.Handle
            LayerName = Entity.Layer
            EntityNumber = 1

            ' The Entry value is read on its own, and the rest of the extension dictionary is
            ' fetched without it.
            _Entry = ExtDict.GetEntityValue_Entry(Trans, Entity)
            _ExtensionDict = ExtDict.GetEntityDictWithoutEntry(Trans, Entity)

            Dim PointRect As Extents3d = GeometryExtentsBestFit(Entity)
            MinPoint = PointRect.MinPoint
            MaxPoint = PointRect.MaxPoint
            Center = GetCenter2d(MinPoint, MaxPoint)
            ' The top-left corner pairs the minimum X with the maximum Y at Z 0. For example,
            ' extents (0,0)-(10,5) give (0,5).
            LeftTopPoint = New Point3d(MinPoint.X, MaxPoint.Y, 0)

            EntityName = Entity.GetRXClass.DxfName
            ' Select Case True idiom: the first Case whose TypeOf test is True runs, and an entity
            ' matching none of them becomes Other.
            Dim Flag As Boolean = True
            Select Case Flag
                Case TypeOf Entity Is Line
                    EntityType = EntityType.Line
                    With CType(Entity, Line)
                        _Length = .Length
                        _Thickness = .Thickness
                    End With
                Case TypeOf Entity Is Polyline
                    EntityType = EntityType.Polyline
                    With CType(Entity, Polyline)
                        _Length = .Length
                        ' Area is read only for closed polylines, so open ones keep zero.
                        If .Closed Then _Area = .Area
                        _Thickness = .Thickness
                        _ConstantWidth = .ConstantWidth
                    End With
                Case TypeOf Entity Is Arc
                    EntityType = EntityType.Arc
                    With CType(Entity, Arc)
                        _Length = .Length
                        _Thickness = .Thickness
                    End With
                Case TypeOf Entity Is Circle
                    EntityType = EntityType.Circle
                    With CType(Entity, Circle)
                        ' For circles, the circumference is stored as the length.
                        _Length = .Circumference
                        _Area = .Area
                        _Thickness = .Thickness
                    End With
                Case TypeOf Entity Is Ellipse
                    EntityType = EntityType.Ellipse
                    With CType(Entity, Ellipse)
                        ' The length comes from GetLengthByEllipse rather than an entity property.
                        ' Thickness is not read, so it stays zero.
                        _Length = GetLengthByEllipse(CType(Entity, Ellipse))
                        _Area = .Area

                    End With

                ' Block references record only their type. Length, area and thickness remain zero.
                Case TypeOf Entity Is BlockReference
                    EntityType = EntityType.Blockreference
                    With CType(Entity, BlockReference)
                    End With

                Case TypeOf Entity Is Hatch
                    EntityType = EntityType.Hatch
                    With CType(Entity, Hatch)
                        _Area = .Area
                    End With
                Case TypeOf Entity Is DBText
                    EntityType = EntityType.Text
                    With CType(Entity, DBText)
                        Text = .TextString
                        _Thickness = .Thickness
                    End With
                Case TypeOf Entity Is MText
                    EntityType = EntityType.MText
                    With CType(Entity, MText)
                        ' MText.Text gives the plain text without formatting codes, while DBText
                        ' uses TextString.
                        Text = .Text
                    End With
                Case Else
                    EntityType = EntityType.Other
            End Select
        End Sub

        ''' <summary>
        ''' Divides by Unit.Area, then rounds to three decimals with halves rounded away from zero.
        ''' For example, a quotient of 12.3456 becomes 12.346.
        ''' </summary>
        Private Function ConvertArea(Area As Double) As Double
            Return Math.Round(Area / Unit.Area, 3, MidpointRounding.AwayFromZero)
        End Function

        ''' <summary>
        ''' Same rounding as ConvertArea, but the divisor is Unit.Length.
        ''' </summary>
        Private Function ConvertLength(Length As Double) As Double
            Return Math.Round(Length / Unit.Length, 3, MidpointRounding.AwayFromZero)
        End Function

        ''' <summary>
        ''' Multiplies Area by the thickness converted through Unit.Length, then rounds to three
        ''' decimals. A zero thickness yields 0.
        ''' </summary>
        Private Function ConvertCubic() As Double
            Return Math.Round(Area * (_Thickness / Unit.Length), 3, MidpointRounding.AwayFromZero)
        End Function
    End Class

    ''' <summary>
    ''' Immutable record: every field is set once in the constructor and exposed only through
    ''' read-only properties.
    ''' </summary>
    Private Class _CodeSet
        Private _ConstKind As String
        Public ReadOnly Property ConstKind As String
            Get
                Return _ConstKind
            End Get
        End Property

        Private _Code As String
        Public ReadOnly Property Code As String
            Get
                Return _Code
            End Get
        End Property

        Private _Name As String
        Public ReadOnly Property Name As String
            Get
                Return _Name
            End Get
        End Property

        Private _Size As String
        Public ReadOnly Property Size As String
            Get
                Return _Size
            End Get
        End Property

        Private _Unit As String
        Public ReadOnly Property Unit As String
            Get
                Return _Unit
            End Get
        End Property

        Private _Value As Double
        Public ReadOnly Property Value As Double
            Get
                Return _Value
            End Get
        End Property

        Public Sub New(ConstKind As String, Code As String, Name As String, Size As String, Unit As String, Value As String)
            _ConstKind = ConstKind
            _Code = Code
            _Name = Name
            _Size = Size
            _Unit = Unit
            ' CDbl parses using the current culture and throws on an empty or non-numeric string,
            ' so construction fails for bad input.
            _Value = CDbl(Value)
        End Sub
    End Class

    ''' <summary>
    ''' Pairs a variable name with a sequence number. Both fields are public and can be changed
    ''' after construction.
    ''' </summary>
    Private Class _SeqVar
        Public Var As String
        Public Seq As Integer

        Public Sub New(Var As String, Seq As Integer)
            Me.Var = Var
            Me.Seq = Seq
        End Sub
    End Class
#End Region

End Class
End Namespace
