' Defines the helper record types for cCmd_MakeSanBlock and the _StructList class, which runs the
' block calculation over entities collected from the drawing. Pillar, girder, slab and wall
' polylines are wrapped in _StructItem subclasses, and each constructor precomputes its extents,
' an insert point and unit-converted sizes. Windows, texts, blocks and lines get lighter wrappers.
' _StructList keeps all of this in private lists. MakeStruct opens the dictionary database, builds
' a fresh code table and runs a fixed sequence of passes over that shared state. On success it
' publishes _RealIndexList and _List through WriteIndexList and WriteList.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Imports Microsoft.Office.Interop.Access.Dao
Imports Microsoft.Win32

Imports cytalia.Common
Imports cytalia.Common.AutoCad
Imports cytalia.Common.Database
Imports cytalia.Common.Utility
Imports cytalia.Sol.Utility
Imports cytalia.Admin.Rule
Imports cytalia.Sol.SolDatabase

Imports System.Math
Imports System.Windows.Forms

Imports cytalia.RalriLia.mSol_MakeSanBlock

Namespace RalriLia
Partial Friend Class cCmd_MakeSanBlock

    ''' <summary>
    ''' Reads one "&lt;part&gt; name [code]" entry. It looks for the first "&lt;", then the first
    ''' "&gt;" after it, then the first "[" after that, then the first "]" after that. It returns
    ''' {part, name, code}, each trimmed and upper-cased. It returns Nothing if any delimiter is
    ''' missing or if part or code is empty. Example: " &lt;a&gt; Beam [b1 ]" gives {"A", "BEAM",
    ''' "B1"}. Text after "]" is ignored. sText must not be Nothing, because IndexOf is called on it
    ''' directly.
    ''' </summary>
    Public Function GetFormulaTextParse(sText As String) As String()
        Dim iPartStart As Integer = sText.IndexOf("<")
        If iPartStart = -1 Then
            Return Nothing
        End If

        Dim iPartEnd As Integer = sText.IndexOf(">", iPartStart)
        If iPartEnd = -1 Then
            Return Nothing
        End If

        ' The part is taken strictly between "<" and ">", so both delimiters are left out.
        Dim sPart As String = sText.Substring(iPartStart + 1, iPartEnd - iPartStart - 1).Trim().ToUpper()
        If sPart.Length = 0 Then
            Return Nothing
        End If

        ' The search starts at ">", so a "[" that appears before the part is never taken as the
        ' code start.
        Dim iCodeStart As Integer = sText.IndexOf("[", iPartEnd)
        If iCodeStart = -1 Then
            Return Nothing
        End If

        Dim iCodeEnd As Integer = sText.IndexOf("]", iCodeStart)
        If iCodeEnd = -1 Then
            Return Nothing
        End If

        ' The name is whatever lies between ">" and "[". It is not checked, so an empty name is
        ' accepted: "<A>[B]" gives {"A", "", "B"}.
        Dim sName As String = sText.Substring(iPartEnd + 1, iCodeStart - iPartEnd - 1).Trim().ToUpper()
        Dim sCode As String = sText.Substring(iCodeStart + 1, iCodeEnd - iCodeStart - 1).Trim().ToUpper()
        If sCode.Length = 0 Then
            Return Nothing
        End If

        Return New String() {sPart, sName, sCode}
    End Function

#Region "Class _Block"
    ''' <summary>
    ''' Keeps only the two corners of the extents that GeometryExtentsBestFit returns for the block
    ''' reference; the reference itself is not stored.
    ''' </summary>
    Private Class _Block
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public Sub New(ByRef BlockReference As BlockReference)
            Dim oExtents3d As Extents3d = GeometryExtentsBestFit(BlockReference)
            MinPoint = oExtents3d.MinPoint
            MaxPoint = oExtents3d.MaxPoint

        End Sub

    End Class
#End Region

    ''' <summary>
    ''' A segment whose two ends each get a tiny square box, used for point matching with a
    ''' tolerance. Each box reaches 0.0001 either side of the point in X and Y, and Z is left as it
    ''' is. Example: an end at (10, 5) gets the box (9.9999, 4.9999)–(10.0001, 5.0001).
    ''' CrossPointList starts empty.
    ''' </summary>
    Private Class _DeckLine
        Public Point1 As Point3d
        Public Point1MinPoint As Point3d
        Public Point1MaxPoint As Point3d
        Public Point2 As Point3d
        Public Point2MinPoint As Point3d
        Public Point2MaxPoint As Point3d
        Public CrossPointList As New List(Of Point3d)

        Public Sub New(Point1 As Point3d, Point2 As Point3d)
            Me.Point1 = Point1
            Me.Point2 = Point2

            Point1MinPoint = New Point3d(Point1.X - 0.0001, Point1.Y - 0.0001, Point1.Z)
            Point1MaxPoint = New Point3d(Point1.X + 0.0001, Point1.Y + 0.0001, Point1.Z)

            Point2MinPoint = New Point3d(Point2.X - 0.0001, Point2.Y - 0.0001, Point2.Z)
            Point2MaxPoint = New Point3d(Point2.X + 0.0001, Point2.Y + 0.0001, Point2.Z)
        End Sub
    End Class

    ''' <summary>
    ''' Plain record for one variable entry: its variable code, name, function, formula and layer.
    ''' </summary>
    Private Class _Var
        Public Var As String
        Public Name As String
        Public Func As String
        Public Formula As String
        Public Layer As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies the five fields one by one, so this instance keeps its own identity. Later
        ''' reassigning a field on either object does not affect the other.
        ''' </summary>
        Public Sub SetVar(sVar As _Var)
            Var = sVar.Var
            Name = sVar.Name
            Func = sVar.Func
            Formula = sVar.Formula
            Layer = sVar.Layer
        End Sub
    End Class

    ''' <summary>
    ''' Window outline held through the cPolyline base; it adds no members of its own.
    ''' </summary>
    Private Class _Window
        Inherits cPolyline

        Public Sub New(ByRef Polyline As Polyline)
            MyBase.New(Polyline)
        End Sub
    End Class

    ''' <summary>
    ''' Slab-type window that stores four fixed code names next to their values, all computed once
    ''' at construction.
    ''' </summary>
    Private Class _WindowSlab
        Inherits _Window

        Public A0000 As String
        Public G0000 As String
        Public M0000 As String
        Public N0000 As String
        Public A0000Value As Double
        Public G0000Value As Double
        Public M0000Value As Double
        Public N0000Value As Double

        Public Sub New(ByRef Polyline As Polyline)
            MyBase.New(Polyline)
            With BasePolyline
                A0000 = "A0000"
                ' Area and length are converted to display units by Admin.AutoCad.Unit before they
                ' are stored.
                A0000Value = Admin.AutoCad.Unit.GetArea(.Area)
                G0000 = "G0000"
                G0000Value = Admin.AutoCad.Unit.GetLength(.Length)
                M0000 = "M0000"
                N0000 = "N0000"
                ' M0000Value and N0000Value are handed to GetLongShortSideForUnit together with
                ' the horizontal and vertical sizes and the area. No other line in this
                ' constructor sets them.
                Admin.Rule.GetLongShortSideForUnit(Common.AutoCad.Util.GetHorizontal(BasePolyline), Common.AutoCad.Util.GetVertical(BasePolyline), .Area, M0000Value, N0000Value)
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Girder-type window that treats the polyline as a band whose length is .Length and whose
    ''' width is .Thickness. Each value is rounded to three decimals with midpoints going away from
    ''' zero.
    ''' </summary>
    Private Class _WindowGirder
        Inherits _Window

        Public A0000 As String
        Public G0000 As String
        Public X0000 As String
        Public Y0000 As String
        Public A0000Value As Double
        Public G0000Value As Double
        Public X0000Value As Double
        Public Y0000Value As Double

        Public Sub New(ByRef Polyline As Polyline)
            MyBase.New(Polyline)
            With BasePolyline
                A0000 = "A0000"
                ' Band area is length times thickness divided by the area unit. For example, with
                ' Length 3000, Thickness 200 and Unit.Area 1,000,000, the result is 0.6.
                A0000Value = Round(.Length * .Thickness / Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero)
                G0000 = "G0000"
                ' Rectangle perimeter is 2 × (length + thickness) in length units. With the same
                ' numbers and Unit.Length 1000, this gives (3000 + 200) × 2 / 1000 = 6.4.
                G0000Value = Round((.Length + .Thickness) * 2 / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                X0000 = "X0000"
                X0000Value = Admin.AutoCad.Unit.GetLength(.Length)
                Y0000 = "Y0000"
                ' With the same numbers, Y0000Value is 200 / 1000 = 0.2.
                Y0000Value = Round(.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Snapshot of a text entity: its position, string and layer, plus a 2 × 2 square centred on
    ''' the position that serves as a hit box.
    ''' </summary>
    Private Class _T0000
        Public Position As Point3d
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public Text As String
        Public LayerName As String

        Public Sub New(ByRef DBText As DBText)
            With DBText
                Position = .Position
                ' The box reaches one drawing unit either side in X and Y; Z stays at the text's
                ' own elevation.
                MinPoint = New Point3d(Position.X - 1, Position.Y - 1, Position.Z)
                MaxPoint = New Point3d(Position.X + 1, Position.Y + 1, Position.Z)
                Text = .TextString
                LayerName = .Layer
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Plain record for one formula line: code, entry, part, name, the formula, its value text and
    ''' its calculated value text.
    ''' </summary>
    Private Class _Formula
        Public Code As String
        Public Entry As String
        Public Part As String
        Public Name As String
        Public Formula As String
        Public FormulaValue As String
        Public FormulaCalcValue As String

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies all seven fields from another instance, so the two objects share values but stay
        ''' separate.
        ''' </summary>
        Public Sub SetFomula(sFormula As _Formula)
            Code = sFormula.Code
            Entry = sFormula.Entry
            Part = sFormula.Part
            Name = sFormula.Name
            Formula = sFormula.Formula
            FormulaValue = sFormula.FormulaValue
            FormulaCalcValue = sFormula.FormulaCalcValue
        End Sub
    End Class

    ''' <summary>
    ''' Records a polyline's id, layer and vertex positions. Only vertex points are stored; bulge
    ''' arcs between them are not.
    ''' </summary>
    Private Class _PolylineItem
        Public ObjectId As ObjectId
        Public PointList As List(Of Point3d)
        Public LayerName As String

        Public Sub New(ByRef Polyline As Polyline)
            ObjectId = Polyline.ObjectId
            PointList = New List(Of Point3d)
            LayerName = Polyline.Layer
            With Polyline
                For i As Integer = 0 To .NumberOfVertices - 1
                    PointList.Add(.GetPoint3dAt(i))
                Next
                ' For a closed polyline the start point is added again so the list forms a closed
                ' ring. A closed square with 4 vertices therefore yields 5 points.
                If .Closed Then
                    PointList.Add(.StartPoint)
                End If
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Pairs a polyline with the area read at construction, so sorting by Area does not query the
    ''' entity again.
    ''' </summary>
    Private Class _SlabSortItem
        Public Polyline As Polyline
        Public Area As Double
        Public Sub New(ByRef Polyline As Polyline)
            Me.Polyline = Polyline
            Area = Polyline.Area
        End Sub
    End Class

    ''' <summary>
    ''' Common base for pillar, girder, slab and wall items. The constructor sets only ObjectId. The
    ''' list and dictionary fields stay Nothing until they are assigned, and the four text fields
    ''' start as empty strings.
    ''' </summary>
    Private Class _StructItem
        Inherits cPolyline

        Public ObjectId As ObjectId
        Public StructType As _ENUM_STRUCTTYPE
        Public Text As String
        Public SymbolEntry As String
        Public IsVarReg As Boolean
        Public InsertPoint As Point3d
        Public AddVarList As List(Of _Var)
        Public VarList As List(Of _Var)
        Public VarListHash As Dictionary(Of String, String)
        Public FormulaList As List(Of _Formula)
        Public VarNameWidth As Double
        Public VarFormulaValueWidth As Double
        Public FormulaPartWidth As Double
        Public FormulaNameWidth As Double
        Public FormulaFormulaValueWidth As Double
        Public FormulaFormulaCalcValueWidth As Double
        Public TextE1 As String = ""
        Public TextWD As String = ""
        Public Entry As String = ""
        Public AddVar_Entry As String = ""

        Public Sub New(Polyline As Polyline)
            MyBase.New(Polyline)
            ObjectId = Polyline.ObjectId
        End Sub
    End Class

    ''' <summary>
    ''' Named group of variables and formulas. Unlike _StructItem, it creates its lists and
    ''' dictionary at construction, so they are usable straight away.
    ''' </summary>
    Private Class _VarList
        Public ListName As String
        Public VarList As New List(Of _Var)
        Public VarListHash As New Dictionary(Of String, String)
        Public FormulaList As New List(Of _Formula)

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' Copies the start and end points of a Line so the entity itself need not stay open.
    ''' </summary>
    Private Class _StructLine

        Public StartPoint As Point3d
        Public EndPoint As Point3d
        Public Sub New(Line As Line)
            With Line
                StartPoint = .StartPoint
                EndPoint = .EndPoint
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Pillar item whose insert point is the lower-right corner of its geometric extents. Example:
    ''' extents (0, 0)–(400, 600) give the insert point (400, 0).
    ''' </summary>
    Private Class _Pillar
        Inherits _StructItem

        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public SlabList As List(Of Integer)
        Public StructLineCrossPoint As Point3d

        Public Sub New(Polyline As Polyline)
            MyBase.New(Polyline)
            With Polyline
                StructType = _ENUM_STRUCTTYPE.Pillar
                MinPoint = .GeometricExtents.MinPoint
                MaxPoint = .GeometricExtents.MaxPoint
                InsertPoint = New Point3d(MaxPoint.X, MinPoint.Y, MinPoint.Z)
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Girder item built from the polyline's start and end points. The angle is measured from
    ''' MinPoint to MaxPoint, so it does not depend on which way the polyline was drawn.
    ''' </summary>
    Private Class _Girder
        Inherits _StructItem

        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public Angle As Double
        ''' <summary>
        ''' The neighbour index fields all start at -1, a value no list index can take, so an unset
        ''' link can be told apart from index 0.
        ''' </summary>
        Public GirderContactLeft As Integer = -1
        Public GirderContactRight As Integer = -1
        Public GirderContactLeftHalfLength As Double
        Public GirderContactRightHalfLength As Double
        Public GirderLeft As Integer = -1
        Public GirderRight As Integer = -1
        Public GirderRAngleLeft As Integer = -1
        Public GirderRAngleRight As Integer = -1
        Public SlabList As List(Of Integer)
        Public PillarLeft As Integer = -1
        Public PillarRight As Integer = -1
        Public PillarContactLeft As Integer = -1
        Public PillarContactRight As Integer = -1
        Public PillarContactLeftHalfLength As Double
        Public PillarContactRightHalfLength As Double
        Public Length As Double
        Public HDL As Double
        Public HDR As Double
        Public HD As Double
        Public ConstantWidth As Double
        Public RefInLeft As Double
        Public RefInRight As Double
        Public RefIn As Double
        Public RefOutLeft As Double
        Public RefOutRight As Double
        Public RefOut As Double

        Public Sub New(Polyline As Polyline)
            MyBase.New(Polyline)
            With Polyline
                StructType = _ENUM_STRUCTTYPE.Girder
                ConstantWidth = .ConstantWidth
                MinPoint = RalriLia.RalriLiaGeometry.gfPoint3dMinRound4(.StartPoint, .EndPoint)
                MaxPoint = RalriLia.RalriLiaGeometry.gfPoint3dMaxRound4(.StartPoint, .EndPoint)
                Angle = Common.AutoCad.Geometry.GetAngle(MinPoint, MaxPoint)
                ' The label insert point is taken at fraction 0.493 along the polyline through the
                ' inherited GetPercentOnPoint.
                InsertPoint = GetPercentOnPoint(0.493)
                Length = Admin.AutoCad.Unit.GetLength(.Length)
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Slab item whose bounding-box width and height come from the geometric extents, divided by
    ''' the length unit and rounded to three decimals. The Deck fields are left at zero here.
    ''' </summary>
    Private Class _Slab
        Inherits _StructItem

        Public DeckArea As Double
        Public DeckLong As Double
        Public DeckShort As Double
        Public DeckRectWidth As Double
        Public DeckRectHeight As Double
        Public RectWidth As Double
        Public RectHeight As Double
        Public Area As Double

        Public Sub New(Polyline As Polyline)
            MyBase.New(Polyline)
            With Polyline
                StructType = _ENUM_STRUCTTYPE.Slab
                Dim oMinPoint As Point3d = .GeometricExtents.MinPoint
                Dim oMaxPoint As Point3d = .GeometricExtents.MaxPoint
                ' Example: extents 0 to 4500 in X with Unit.Length 1000 give RectWidth 4.5.
                RectWidth = Round((oMaxPoint.X - oMinPoint.X) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                RectHeight = Round((oMaxPoint.Y - oMinPoint.Y) / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Area = Admin.AutoCad.Unit.GetArea(.Area)
                ' The label goes at the centroid that the base class computes, not at an extents
                ' corner.
                InsertPoint = GetCentroid()
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Wall item set up the same way as _Girder: min/max points, angle, insert point at 0.493 and
    ''' unit length. Its contact fields also start at -1.
    ''' </summary>
    Private Class _Wall
        Inherits _StructItem

        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public Angle As Double
        Public Length As Double
        Public WallContactLeft As Integer = -1
        Public WallContactRight As Integer = -1
        Public WallContactLeftHalfLength As Double
        Public WallContactRightHalfLength As Double
        Public WallRAngleLeft As Integer = -1
        Public WallRAngleRight As Integer = -1
        Public PillarLeft As Integer = -1
        Public PillarRight As Integer = -1
        Public PillarContactLeft As Integer = -1
        Public PillarContactRight As Integer = -1
        Public PillarContactLeftHalfLength As Double
        Public PillarContactRightHalfLength As Double
        Public HDL As Double
        Public HDR As Double
        Public HD As Double
        Public ConstantWidth As Double
        Public RefInLeft As Double
        Public RefInRight As Double
        Public RefIn As Double
        Public RefOutLeft As Double
        Public RefOutRight As Double
        Public RefOut As Double

        Public Sub New(Polyline As Polyline)
            MyBase.New(Polyline)
            With Polyline
                StructType = _ENUM_STRUCTTYPE.Wall
                ConstantWidth = .ConstantWidth
                MinPoint = RalriLia.RalriLiaGeometry.gfPoint3dMinRound4(.StartPoint, .EndPoint)
                MaxPoint = RalriLia.RalriLiaGeometry.gfPoint3dMaxRound4(.StartPoint, .EndPoint)
                Angle = Common.AutoCad.Geometry.GetAngle(MinPoint, MaxPoint)
                InsertPoint = GetPercentOnPoint(0.493)
                Length = Admin.AutoCad.Unit.GetLength(.Length)
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Holds a list of variable groups and a string-to-integer dictionary. The constructor
    ''' allocates neither, so both stay Nothing until assigned.
    ''' </summary>
    Private Class _VarMaster
        Public VarDicList As List(Of _VarList)
        Public VarDicListHash As Dictionary(Of String, Integer)

        Public Sub New()
        End Sub
    End Class

    ''' <summary>
    ''' E1 text snapshot: its string and position, plus a square hit box one unit either side of the
    ''' position.
    ''' </summary>
    Private Class _SolE1Text
        Public Position As Point3d
        Public PositionMin As Point3d
        Public PositionMax As Point3d
        Public Text As String
        Public Sub New(Text As DBText)
            Me.Text = Text.TextString
            Position = Text.Position
            PositionMin = New Point3d(Position.X - 1, Position.Y - 1, Position.Z)
            PositionMax = New Point3d(Position.X + 1, Position.Y + 1, Position.Z)
        End Sub
    End Class

    ''' <summary>
    ''' WD text snapshot built the same way as _SolE1Text: string, position and a one-unit square
    ''' hit box.
    ''' </summary>
    Private Class _SolWDText
        Public Position As Point3d
        Public PositionMin As Point3d
        Public PositionMax As Point3d
        Public Text As String
        Public Sub New(Text As DBText)
            Me.Text = Text.TextString
            Position = Text.Position
            PositionMin = New Point3d(Position.X - 1, Position.Y - 1, Position.Z)
            PositionMax = New Point3d(Position.X + 1, Position.Y + 1, Position.Z)
        End Sub
    End Class

    ' 기둥 보 ,옹벽 슬래브
#Region "Class _StructList"

    Partial Private Class _StructList

        Private _WriteIndexList As List(Of Integer)
        ''' <summary>
        ''' Set at the end of a successful MakeStruct to the same list instance as _RealIndexList,
        ''' so it is a reference, not a copy.
        ''' </summary>
        Public Property WriteIndexList As List(Of Integer)
            Get
                Return _WriteIndexList
            End Get
            Set(value As List(Of Integer))
                _WriteIndexList = value
            End Set
        End Property

        Private _WriteList As List(Of _StructItem)
        ''' <summary>
        ''' Set on success to the _List instance itself, so it shares every item object with this
        ''' class.
        ''' </summary>
        Public Property WriteList As List(Of _StructItem)
            Get
                Return _WriteList
            End Get
            Set(value As List(Of _StructItem))
                _WriteList = value
            End Set
        End Property

        Private _Editor As Editor
        Private _Trans As Transaction

        ''' <summary>
        ''' _List gathers every struct item. The type-specific lists below hold integers rather than
        ''' item objects.
        ''' </summary>
        Dim _List As New List(Of _StructItem)

        Dim _RealIndexList As New List(Of Integer)

        Dim _PillarList As New List(Of Integer)
        Dim _GirderList As New List(Of Integer)
        Dim _SlabList As New List(Of Integer)
        Dim _WallList As New List(Of Integer)

        Dim _StructLineList As New List(Of _StructLine)

        Dim _WindowList As New List(Of _Window)
        Dim _WindowSlabList As New List(Of Integer)
        Dim _WindowGirderList As New List(Of Integer)

        Dim _Text0000List As New List(Of _T0000)
        Dim _TextList As New List(Of _T0000)

        Dim _SolTypePolylineList As New List(Of _PolylineItem)

        Dim _Block_SolE1_List As New List(Of _Block)

        Dim _SolE1TextList As New List(Of _SolE1Text)

        Dim _SolWDTextList As New List(Of _SolWDText)

        ''' <summary>
        ''' Set to Count - 1 after collection, so an empty list gives -1.
        ''' </summary>
        Dim _ListBound As Integer
        Dim _RealListBound As Integer

        Dim _SizeTextObjectIds() As ObjectId

        ''' <summary>
        ''' Not allocated at declaration. MakeStruct calls SetObjectIdHash before any other pass.
        ''' </summary>
        Dim _ObjectIdHash As Dictionary(Of ObjectId, Integer)

        Dim _VarMaster As New _VarMaster

        ''' <summary>
        ''' These recordsets come in through the constructor. MakeStruct does not close them; it
        ''' closes only the dictionary database and recordset it opens itself.
        ''' </summary>
        Dim _ListRS As Recordset
        Dim _VarRS As Recordset
        Dim _ForRS As Recordset

        Dim _IsPart As Boolean
        Dim _Entry_TextHeight As Double
        Dim _NordaToTextHeight As Double
        Dim _ElementTextHeight As Double

        ''' <summary>
        ''' Open only while MakeStruct runs: opened at its start and closed in its error handler or
        ''' its Finally block.
        ''' </summary>
        Dim _SanDicDB As Microsoft.Office.Interop.Access.Dao.Database
        Dim _SanDicRS As Recordset
        ''' <summary>
        ''' Replaced with an empty dictionary on each MakeStruct call, so no codes carry over
        ''' between runs.
        ''' </summary>
        Dim _SanCodeHash As Dictionary(Of String, String)

        Dim _DeckLineList As List(Of _DeckLine)

        Dim _DeckDistanceMax As Double

        ''' <summary>
        ''' The search offset and half the search width are read once, in the constructor.
        ''' </summary>
        Dim _FindOffsetGirder As Double
        Dim _FindOffsetGirderHalfWidth As Double

        Dim _SanBlockQtyDecPoint As Integer

        ''' <summary>
        ''' Stores the caller's editor, transaction, recordsets, text heights and quantity
        ''' precision, then reads two numbers from the per-user settings through GetSetting.
        ''' </summary>
        Public Sub New(IsPart As Boolean, ByRef Editor As Editor, ByRef Trans As Transaction, ByRef ListRS As Recordset, ByRef VarRS As Recordset, ByRef ForRS As Recordset, SizeTextObjectIds() As ObjectId, Entry_TextHeight As Double, NordaToTextHeight As Double, ElementTextHeight As Double, SanBlockQtyDecPoint As Integer)
            _IsPart = IsPart
            _Editor = Editor
            _Trans = Trans
            _ListRS = ListRS
            _VarRS = VarRS
            _ForRS = ForRS
            _SizeTextObjectIds = SizeTextObjectIds
            _Entry_TextHeight = Entry_TextHeight
            _NordaToTextHeight = NordaToTextHeight
            _ElementTextHeight = ElementTextHeight

            _SanBlockQtyDecPoint = SanBlockQtyDecPoint

            Dim SettingText As String
            ' GetSetting returns the given default when the key is absent. Val parses leading
            ' digits and returns 0 for text with no leading number, so "300mm" becomes 300 and
            ' "abc" becomes 0.
            SettingText = GetSetting("SOLNETAPI", "Config", "Find_Offset_Girder", 2000)
            _FindOffsetGirder = Val(SettingText)

            SettingText = GetSetting("SOLNETAPI", "Config", "Find_Offset_GirderWidth", 2)
            Dim GirderWidthSetting As Double
            GirderWidthSetting = Val(SettingText)

            ' Only half the configured width is kept. With the default of 2,
            ' _FindOffsetGirderHalfWidth is 1.
            _FindOffsetGirderHalfWidth = GirderWidthSetting / 2
        End Sub

        ''' <summary>
        ''' Runs the whole calculation. It returns False when no dictionary file is found, when the
        ''' upgrade or open fails, when no real items are collected, or when any pass throws. It
        ''' returns True only after every pass has finished and the results have been published.
        ''' </summary>
        Public Function MakeStruct(Trans As Transaction, IsNotDel As Boolean) As Boolean
            Dim SanDicFileName As String = gfGetSanDicFile()

            ' An empty file name ends the run before anything is opened or allocated.
            If SanDicFileName.Length = 0 Then
                Return False
            End If

            Try
                ' The database is opened only after gfUpgradeSanEntryDicDB reports success on the
                ' same file.
                If Not gfUpgradeSanEntryDicDB(SanDicFileName) Then
                    Return False
                End If
                _SanDicDB = MDB.DaoDBEngine.OpenDatabase(SanDicFileName)
                _SanDicRS = _SanDicDB.OpenRecordset("사전")
                ' DAO lets a recordset's Index be set only on a table-type recordset, which
                ' OpenRecordset gives for a local table by default.
                _SanDicRS.Index = "요소색상"
            Catch ex As System.Exception
                ' This Try has no Finally, so the handler itself closes whichever objects were
                ' opened, recordset first and database second, before it reports the error.
                If _SanDicRS IsNot Nothing Then
                    _SanDicRS.Close()
                    _SanDicRS = Nothing
                End If
                If _SanDicDB IsNot Nothing Then
                    _SanDicDB.Close()
                    _SanDicDB = Nothing
                End If
                MessageBox.Show(ex.Message, "산출사전 열기!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try

            _SanCodeHash = New Dictionary(Of String, String)

            Dim oProgressMeter As Common.AutoCad.ProgressMeter = Nothing
            Try
                ' The ObjectId dictionary is built before the meter starts and before old blocks
                ' are deleted or new items are collected.
                SetObjectIdHash()

                oProgressMeter = New Common.AutoCad.ProgressMeter
                ' The limit of 8 matches the eight MeterProgress calls on the full successful
                ' path.
                oProgressMeter.SetLimit(8)
                ' With IsNotDel True, the deletion step and its meter caption are skipped and
                ' existing blocks stay in place.
                If Not IsNotDel Then
                    oProgressMeter.Start("(1/3) 산출박스 작성...(기존데이타 삭제)")
                    DelOldBlockAll()
                End If

                oProgressMeter.Start("(2/3) 산출박스 작성...(생성/계산)")

                oProgressMeter.MeterProgress()

                SetAllStruct()

                SetAllWindow()

                SetAllText()

                ' The bound is fixed here, after all three collection passes, and is not updated
                ' if _List grows later.
                _ListBound = _List.Count - 1

                oProgressMeter.MeterProgress()

                SetVarMaster()

                ' If no real items were collected, the meter is stopped and disposed here. The
                ' Finally block below still closes the dictionary.
                If _RealIndexList.Count = 0 Then
                    oProgressMeter.Stop()
                    oProgressMeter.Dispose()
                    Return False
                End If

                oProgressMeter.MeterProgress()

                ' Sorting comes before the bound and before every later pass, so those passes see
                ' the indexes in ascending order.
                _RealIndexList.Sort()
                _RealListBound = _RealIndexList.Count - 1

                StructAroundCheck()

                SetVarMaster_Extend()

                Pillar_StructLine_Calc()

                HD_Calc()

                Ref_In_Out_Calc()

                MakeVarList()

                ' MakeDeckLine runs directly before MakeDeckLineArea, and both run after
                ' MakeVarList.
                MakeDeckLine()
                MakeDeckLineArea()

                oProgressMeter.MeterProgress()

                MakeAddVarList()

                oProgressMeter.MeterProgress()

                MakeFormulaList()

                oProgressMeter.MeterProgress()

                RefVarCalc()

                oProgressMeter.MeterProgress()

                FormulaRepace()

                oProgressMeter.MeterProgress()

                oProgressMeter.Stop()
                oProgressMeter.Dispose()

                ' Results are published only on this path. On any False return, both properties
                ' keep whatever values they had before.
                WriteIndexList = _RealIndexList
                WriteList = _List

                Return True

            Catch ex As System.Exception
                ' The exception is not rethrown or shown; the caller sees only False.
                If oProgressMeter IsNot Nothing Then
                    oProgressMeter.Stop()
                    oProgressMeter.Dispose()
                End If
                Return False
            Finally
                ' Runs on every exit from this Try, including both early returns, so the
                ' dictionary never stays open after MakeStruct returns.
                If _SanDicRS IsNot Nothing Then
                    _SanDicRS.Close()
                    _SanDicRS = Nothing
                End If
                If _SanDicDB IsNot Nothing Then
                    _SanDicDB.Close()
                    _SanDicDB = Nothing
                End If
            End Try

        End Function

    End Class
#End Region

End Class
End Namespace
