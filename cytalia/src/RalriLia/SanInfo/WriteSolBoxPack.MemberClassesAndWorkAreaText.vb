' Collects the drawing objects inside a work area and wraps them in small record classes for
' structural members, windows, texts and variable or formula rows. GetItemClassification runs a
' window selection over the work area, opens each hit through the shared _Trans transaction, and
' appends it to one of the caller's lists chosen by entity type and layer name. The record classes
' read their geometry in their constructors and convert lengths and areas through the cytalia unit
' helpers. The three height filters and the colour filter then narrow text lists into new lists
' without changing their input.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Imports cytalia.RalriLia.RalriLiaGlobal

Imports Autodesk.AutoCAD.Colors
Imports Ac = Autodesk.AutoCAD.Internal

Namespace RalriLia.SanInfo
Partial Class WriteSolBoxPack


#Region "변수"
#End Region '//변수

#Region "객체 선언"
    ''' <summary>
    ''' Holds the corners of the extents that GeometryExtentsBestFit returns for a block reference;
    ''' only the two corners are kept, not the reference itself.
    ''' </summary>
    Private Class _Block

        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public Sub New(ByRef BlockReference As BlockReference)
            Dim Extents As Extents3d

            Extents = cytalia.Common.AutoCad.Geometry.GeometryExtentsBestFit(BlockReference)
            MinPoint = Extents.MinPoint
            MaxPoint = Extents.MaxPoint

        End Sub

    End Class
    ''' <summary>
    ''' Stores a segment's two end points, each with a square tolerance window of 0.0001 in X and Y
    ''' around it, plus a list for intersection points that starts empty. For Point1 (10, 20, 0) the
    ''' window runs from (9.9999, 19.9999, 0) to (10.0001, 20.0001, 0); Z is copied unchanged, so
    ''' the window is flat.
    ''' </summary>
    Private Class _DeckLine

        Public Point1 As Point3d
        Private _Point1MinPoint As Point3d
        Public Property Point1MinPoint() As Point3d
            Get
                Return _Point1MinPoint
            End Get
            Set(ByVal value As Point3d)
                _Point1MinPoint = value
            End Set
        End Property
        Private _Point1MaxPoint As Point3d
        Public Property Point1MaxPoint() As Point3d
            Get
                Return _Point1MaxPoint
            End Get
            Set(ByVal value As Point3d)
                _Point1MaxPoint = value
            End Set
        End Property
        Public Point2 As Point3d
        Private _Point2MinPoint As Point3d
        Public Property Point2MinPoint() As Point3d
            Get
                Return _Point2MinPoint
            End Get
            Set(ByVal value As Point3d)
                _Point2MinPoint = value
            End Set
        End Property
        Private _Point2MaxPoint As Point3d
        Public Property Point2MaxPoint() As Point3d
            Get
                Return _Point2MaxPoint
            End Get
            Set(ByVal value As Point3d)
                _Point2MaxPoint = value
            End Set
        End Property
        ''' <summary>
        ''' Created with the object, so callers can add crossings without a null check; the
        ''' constructor never fills it.
        ''' </summary>
        Public CrossPointList As List(Of Point3d) = New List(Of Point3d)
        Public Sub New(ByVal Point1 As Point3d, ByVal Point2 As Point3d)

            Me.Point1 = Point1
            Me.Point2 = Point2

            ' The windows are derived only here; assigning Point1 or Point2 later does not move
            ' them, so the matching Min and Max properties must be reset as well.
            Me.Point1MinPoint = New Point3d(Point1.X - 0.0001, Point1.Y - 0.0001, Point1.Z)
            Me.Point1MaxPoint = New Point3d(Point1.X + 0.0001, Point1.Y + 0.0001, Point1.Z)
            Me.Point2MinPoint = New Point3d(Point2.X - 0.0001, Point2.Y - 0.0001, Point2.Z)
            Me.Point2MaxPoint = New Point3d(Point2.X + 0.0001, Point2.Y + 0.0001, Point2.Z)

        End Sub

    End Class
    ''' <summary>
    ''' One variable row made of five strings; nothing here checks or parses them.
    ''' </summary>
    Private Class _Var
        Public Var As String
        Public Name As String
        Public Func As String
        Public Formula As String
        Public Layer As String
        ''' <summary>
        ''' Copies all five fields from sVar, which must not be Nothing; because strings are
        ''' immutable, assigning a field on either row afterwards does not affect the other.
        ''' </summary>
        Public Sub SetVar(ByVal sVar As _Var)

            Var = sVar.Var
            Name = sVar.Name
            Func = sVar.Func
            Formula = sVar.Formula
            Layer = sVar.Layer

        End Sub
    End Class
    ''' <summary>
    ''' Thin wrapper that only forwards the polyline to the cPolyline base; the subclasses read it
    ''' back through BasePolyline.
    ''' </summary>
    Private Class _Window
        Inherits cPolyline
        Public Sub New(ByRef Polyline As Polyline)
            MyBase.New(Polyline)
        End Sub
    End Class
    ''' <summary>
    ''' Pairs each code string with a value computed from the polyline: area, length and the two
    ''' side values.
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
            With Me.BasePolyline
                A0000 = "A0000"
                ' Area and length go through the admin unit helpers, so the stored values are in
                ' the units those helpers return, not raw drawing units.
                A0000Value = cytalia.Admin.AutoCad.Unit.GetArea(.Area)
                G0000 = "G0000"
                G0000Value = cytalia.Admin.AutoCad.Unit.GetLength(.Length)
                M0000 = "M0000"
                N0000 = "N0000"
                ' M0000Value and N0000Value are passed as the last two arguments after the
                ' horizontal and vertical measures and the raw area; nothing else in this
                ' constructor assigns them, so they keep their default 0 unless that call writes
                ' them.
                cytalia.Admin.Rule.GetLongShortSideForUnit(cytalia.Common.AutoCad.Util.GetHorizontal(Me.BasePolyline), cytalia.Common.AutoCad.Util.GetVertical(Me.BasePolyline), .Area, M0000Value, N0000Value)
            End With
        End Sub
    End Class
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
            With Me.BasePolyline
                A0000 = "A0000"
                ' Treats Length times Thickness as the area, divides by the common area unit and
                ' rounds to three decimals with AwayFromZero, so a midpoint in the fourth decimal
                ' rounds outward rather than to even.
                A0000Value = Math.Round(.Length * .Thickness / cytalia.Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero)
                G0000 = "G0000"
                ' Perimeter of a Length by Thickness rectangle: a length of 5000 and a thickness
                ' of 200 give (5000 + 200) * 2 = 10400 drawing units before the division by the
                ' common length unit.
                G0000Value = Math.Round((.Length + .Thickness) * 2 / cytalia.Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                X0000 = "X0000"
                ' X0000Value comes from the admin length helper, whereas Y0000Value and the two
                ' values above divide by cytalia.Common.AutoCad.Unit directly with explicit
                ' rounding.
                X0000Value = cytalia.Admin.AutoCad.Unit.GetLength(.Length)
                Y0000 = "Y0000"
                Y0000Value = Math.Round(.Thickness / cytalia.Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

            End With
        End Sub
    End Class
    ''' <summary>
    ''' Snapshot of a DBText: its position, text, layer and a 2 by 2 search box centred on the
    ''' position; a text at (50, 80, 0) gets the box (49, 79, 0) to (51, 81, 0).
    ''' </summary>
    Private Class _T0000
        Public Position As Point3d
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public Text As String
        Public LayerName As String
        Public Sub New(ByRef DBText As DBText)

            With DBText
                Me.Position = .Position
                Me.MinPoint = New Point3d(Me.Position.X - 1, Me.Position.Y - 1, Me.Position.Z)
                Me.MaxPoint = New Point3d(Me.Position.X + 1, Me.Position.Y + 1, Me.Position.Z)
                Me.Text = .TextString
                Me.LayerName = .Layer
            End With

        End Sub
    End Class
    ''' <summary>
    ''' One formula row held as seven strings; FormulaValue and FormulaCalcValue are strings too, so
    ''' any arithmetic on them must parse them first.
    ''' </summary>
    Private Class _Formula
        Public Code As String
        Public Entry As String
        Public Part As String
        Public Name As String
        Public Formula As String
        Public FormulaValue As String
        Public FormulaCalcValue As String

        ''' <summary>
        ''' Copies every field from sFormula, which must not be Nothing.
        ''' </summary>
        Public Sub SetFomula(ByVal sFormula As _Formula)
            Me.Code = sFormula.Code
            Me.Entry = sFormula.Entry
            Me.Part = sFormula.Part
            Me.Name = sFormula.Name
            Me.Formula = sFormula.Formula
            Me.FormulaValue = sFormula.FormulaValue
            Me.FormulaCalcValue = sFormula.FormulaCalcValue
        End Sub
    End Class
    ''' <summary>
    ''' Records a polyline's id, layer and vertex list. For a closed polyline the start point is
    ''' appended again, so a closed four-vertex outline yields five points whose first and last
    ''' match, and consecutive pairs cover every edge including the closing one. Arc bulges are not
    ''' kept; only the vertices are.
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

                If .Closed Then PointList.Add(.StartPoint)

            End With
        End Sub
    End Class
    ''' <summary>
    ''' Keeps the polyline reference alongside its raw area, read at construction, so a list of
    ''' these can be ordered by area without reading each polyline again.
    ''' </summary>
    Private Class _SlabSortItem
        Public Polyline As Polyline
        Public Area As Double
        Public Sub New(ByRef Polyline As Polyline)

            Me.Polyline = Polyline
            Me.Area = Polyline.Area

        End Sub
    End Class
    ''' <summary>
    ''' Base record for pillars, girders, slabs and walls. Only ObjectId is set here; the variable
    ''' lists, the dictionary, the formula list and the width fields start as Nothing or 0 and must
    ''' be created or assigned before use, while the four text fields start as empty strings.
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
        Public VarListDict As Dictionary(Of String, String)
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

        Public Sub New(ByVal Polyline As Polyline)
            MyBase.New(Polyline)
            ObjectId = Polyline.ObjectId
        End Sub

    End Class
    ''' <summary>
    ''' Named group of variables and formulas whose collections are created in the constructor, so a
    ''' new instance is ready to be filled; ListName stays Nothing until assigned.
    ''' </summary>
    Private Class _VarList
        Public ListName As String
        Public VarList As List(Of _Var)
        ''' <summary>
        ''' Adding an existing key to a Dictionary throws, so duplicate keys must be checked before
        ''' insertion.
        ''' </summary>
        Public VarListHash As Dictionary(Of String, String)
        Public FormulaList As List(Of _Formula)

        Public Sub New()
            Me.VarList = New List(Of _Var)
            Me.VarListHash = New Dictionary(Of String, String)
            Me.FormulaList = New List(Of _Formula)
        End Sub
    End Class
    ''' <summary>
    ''' Keeps only the end points of a Line, so the record does not depend on the entity or its
    ''' transaction after construction.
    ''' </summary>
    Private Class _StructLine
        Public StartPoint As Point3d
        Public EndPoint As Point3d

        Public Sub New(ByVal Line As Line)
            With Line
                StartPoint = .StartPoint
                EndPoint = .EndPoint
            End With
        End Sub
    End Class
    ''' <summary>
    ''' Pillar record whose insertion point is the corner of its extents at maximum X and minimum Y:
    ''' extents from (0, 0, 0) to (400, 600, 0) give (400, 0, 0).
    ''' </summary>
    Private Class _Pillar
        Inherits _StructItem
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        ''' <summary>
        ''' SlabList is not created here and stays Nothing until assigned.
        ''' </summary>
        Public SlabList As List(Of Integer)
        Public StructLineCrossPoint As Point3d

        Public Sub New(ByVal Polyline As Polyline)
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
    ''' Girder record built from a polyline's start and end points; the contact, neighbour and
    ''' right-angle integer fields start at -1 until code elsewhere sets them, and the Double fields
    ''' start at 0.
    ''' </summary>
    Private Class _Girder
        Inherits _StructItem
        Public MinPoint As Point3d
        Public MaxPoint As Point3d

        Public Angle As Double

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

        Public Sub New(ByVal Polyline As Polyline)
            MyBase.New(Polyline)
            With Polyline

                StructType = _ENUM_STRUCTTYPE.Girder
                ConstantWidth = .ConstantWidth

                ' Min and Max come only from the start and end points, so intermediate vertices
                ' affect neither them nor Angle.
                MinPoint = RalriLia.RalriLiaGeometry.gfPoint3dMinRound4(.StartPoint, .EndPoint)
                MaxPoint = RalriLia.RalriLiaGeometry.gfPoint3dMaxRound4(.StartPoint, .EndPoint)
                ' Angle is measured from MinPoint to MaxPoint rather than from the start point to
                ' the end point.
                Angle = cytalia.Common.AutoCad.Geometry.GetAngle(MinPoint, MaxPoint)


                ' Places the insertion point at the fraction 0.493 passed to the inherited
                ' GetPercentOnPoint; the wall constructor uses the same value.
                Me.InsertPoint = Me.GetPercentOnPoint(0.493)
                ' Length is converted with the admin helper, unlike ConstantWidth, which stays in
                ' raw drawing units.
                Me.Length = cytalia.Admin.AutoCad.Unit.GetLength(.Length)
            End With
        End Sub
    End Class
    ''' <summary>
    ''' Slab record holding its bounding-box size, converted area and centroid; the Deck fields are
    ''' not set here.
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
        Public Sub New(ByVal Polyline As Polyline)

            MyBase.New(Polyline)
            With Polyline
                StructType = _ENUM_STRUCTTYPE.Slab

                ' _Slab keeps no extents fields, so these corners are local and only feed
                ' RectWidth and RectHeight.
                Dim MinPoint As Point3d
                Dim MaxPoint As Point3d
                MinPoint = .GeometricExtents.MinPoint
                MaxPoint = .GeometricExtents.MaxPoint
                ' Extents from X 0 to 3000 give 3000 divided by the common length unit, rounded to
                ' three decimals away from zero; the height uses Y in the same way.
                RectWidth = Math.Round((MaxPoint.X - MinPoint.X) / cytalia.Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                RectHeight = Math.Round((MaxPoint.Y - MinPoint.Y) / cytalia.Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                Area = cytalia.Admin.AutoCad.Unit.GetArea(.Area)

            End With

            ' Called after MyBase.New has received the polyline, so the inherited GetCentroid runs
            ' only once the base holds it.
            InsertPoint = GetCentroid()

        End Sub
    End Class
    ''' <summary>
    ''' Wall record that mirrors _Girder: the same corner, angle, insertion-point and length
    ''' handling, with wall contacts in place of girder ones and no SlabList.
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

        Public Sub New(ByVal Polyline As Polyline)
            MyBase.New(Polyline)

            With Polyline
                StructType = _ENUM_STRUCTTYPE.Wall

                ConstantWidth = .ConstantWidth
                MinPoint = RalriLia.RalriLiaGeometry.gfPoint3dMinRound4(.StartPoint, .EndPoint)
                MaxPoint = RalriLia.RalriLiaGeometry.gfPoint3dMaxRound4(.StartPoint, .EndPoint)
                Angle = cytalia.Common.AutoCad.Geometry.GetAngle(MinPoint, MaxPoint)

                InsertPoint = Me.GetPercentOnPoint(0.493)

                Length = cytalia.Admin.AutoCad.Unit.GetLength(.Length)

            End With

        End Sub
    End Class
    ''' <summary>
    ''' Pairs a list of variable groups with a string-to-integer dictionary; neither is created
    ''' here.
    ''' </summary>
    Private Class _VarMasterClass

        Public VarDicList As List(Of _VarList)
        Public VarDicListHash As Dictionary(Of String, Integer)
    End Class
    ''' <summary>
    ''' Like _T0000 but without the layer: stores the text and a box one unit on each side of its
    ''' position.
    ''' </summary>
    Private Class _SolE1Text
        Public Position As Point3d
        Public PositionMin As Point3d
        Public PositionMax As Point3d

        Public Text As String

        Public Sub New(ByVal Text As DBText)
            Me.Text = Text.TextString
            With Text
                Me.Position = .Position
                PositionMin = New Point3d(Me.Position.X - 1, Me.Position.Y - 1, Me.Position.Z)
                PositionMax = New Point3d(Me.Position.X + 1, Me.Position.Y + 1, Me.Position.Z)
            End With
        End Sub


    End Class
#End Region

    ''' <summary>
    ''' Selects every object inside WorkArea and appends each one to the caller's list that matches
    ''' its type and layer. The lists are appended to and never cleared, so calling twice with the
    ''' same lists duplicates entries. Returns 0 if the selection fails or yields no set, otherwise
    ''' the number of selected objects, which includes those that matched no list.
    ''' </summary>
    Public Function GetItemClassification(ByVal Editor As Editor, _
                                    ByVal WorkArea As Admin.AutoCad.SolAreaBox, _
                                    ByVal SymbolAllList As List(Of DBText), _
                                    ByVal SolZeroAllList As List(Of DBText), _
                                    ByVal SolTypeAllList As List(Of DBText), _
                                    ByVal SolE1AllList As List(Of DBText), _
                                    ByVal SolWDAllList As List(Of DBText), _
                                    ByVal PillarPolylineAllList As List(Of Polyline), _
                                    ByVal GirderPolylineAllList As List(Of Polyline), _
                                    ByVal SlabPolylineAllList As List(Of Polyline), _
                                    ByVal WallPolylineAllList As List(Of Polyline), _
                                    ByVal OtherPolylineAllList As List(Of Polyline), _
                                    ByVal SolWDPolylineAllList As List(Of Polyline), _
                                    ByVal StructLineAllList As List(Of Line), _
                                    ByVal SolE1BlockReferenceAllList As List(Of BlockReference)) As Integer


        Dim ii As Integer = 0

        Dim PromptSelectionResult As PromptSelectionResult


        ' Uses the Window polygon mode with an empty TypedValue filter, so no DXF filter narrows
        ' what the area picks up.
        PromptSelectionResult = Admin.AutoCad.Geometry.SelectByArea( _
                                     Editor, _
                                     False, _
                                     WorkArea, _
                                     cytalia.Common.AutoCad.Selection.PolygonSelectionMode.Window, _
                                     New TypedValue() {})


        ' A selection with any status other than OK ends here with 0, before _Trans is touched.
        If PromptSelectionResult.Status <> PromptStatus.OK Then Return 0

        Dim SelectionSet As Autodesk.AutoCAD.EditorInput.SelectionSet
        SelectionSet = PromptSelectionResult.Value
        If SelectionSet Is Nothing Then Return 0

        For Each SS_Item As Autodesk.AutoCAD.EditorInput.SelectedObject In SelectionSet
            ' _Trans must already hold an open transaction when this runs. Every selected object
            ' is opened ForRead, because this method only reads the objects and sorts them into
            ' lists.
            Dim dbObject As Object = _Trans.GetObject(SS_Item.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
            Dim Entiry As Autodesk.AutoCAD.DatabaseServices.Entity
            Entiry = dbObject
            Dim sLayerName As String = Entiry.Layer
            ' Counted before classification, so the return value covers objects that land in no
            ' list.
            ii = ii + 1

            ' Select Case True takes the first matching TypeOf branch; entities of any other type
            ' are counted but not stored.
            Select Case True


                Case TypeOf Entiry Is DBText

                    Select Case sLayerName

                        ' Layer names are compared as exact strings; a text on any other layer
                        ' falls through to IsSolTypeLayer.
                        Case "!솔부호"
                            SymbolAllList.Add(Entiry)

                        Case "-Sol-E1"
                            SolE1AllList.Add(Entiry)

                        Case "-Sol-WD"
                            SolWDAllList.Add(Entiry)


                        Case "-0000"
                            SolZeroAllList.Add(Entiry)

                        Case Else
                            If Admin.AutoCad.Layer.IsSolTypeLayer(sLayerName) Then
                                SolTypeAllList.Add(Entiry)
                            End If

                    End Select

                Case TypeOf Entiry Is Polyline
                    Select Case sLayerName

                        Case "-0002"
                            PillarPolylineAllList.Add(Entiry)

                        Case "-0003"
                            GirderPolylineAllList.Add(Entiry)

                        Case "-0004"
                            SlabPolylineAllList.Add(Entiry)

                        Case "-0005"
                            WallPolylineAllList.Add(Entiry)

                        ' The -Sol-WD layer feeds two lists: texts go to SolWDAllList above, and
                        ' polylines come here.
                        Case "-Sol-WD"
                            SolWDPolylineAllList.Add(Entiry)

                        ' Polylines on the remaining layers go to OtherPolylineAllList only when
                        ' IsSolTypeLayer accepts the layer; the rest are dropped.
                        Case Else
                            If Admin.AutoCad.Layer.IsSolTypeLayer(sLayerName) Then
                                OtherPolylineAllList.Add(Entiry)
                            End If

                    End Select

                ' Lines are kept whatever their layer.
                Case TypeOf Entiry Is Line

                    StructLineAllList.Add(Entiry)

                Case TypeOf Entiry Is BlockReference
                    ' Only block references on -Sol-E1 are kept; all others are skipped.
                    Select Case sLayerName

                        Case "-Sol-E1"
                            SolE1BlockReferenceAllList.Add(Entiry)
                    End Select

            End Select
        Next

        Return ii

    End Function

#Region "작업영역 내부 텍스트 목록 리턴"
    ''' <summary>
    ''' Returns a new list of the texts whose Height equals _TextHeightEntry exactly and leaves the
    ''' input list as it is. Walking from the last index down puts the result in reverse input
    ''' order: matching texts A, B, C come back as C, B, A.
    ''' </summary>
    Private Function GetWorkAreaInDBTextWD(ByVal TextList As List(Of DBText)) As List(Of DBText)

        Dim FilterList As New List(Of DBText)

        For i As Integer = TextList.Count - 1 To 0 Step -1

            Dim WDText As DBText = TextList(i)

            ' Exact Double comparison, so a height that differs from the field only by rounding is
            ' not kept.
            If WDText.Height = _TextHeightEntry Then

                FilterList.Add(WDText)
            End If

        Next

        Return FilterList
    End Function
    ''' <summary>
    ''' Same reverse walk as above, keeping texts whose Height is exactly 200.
    ''' </summary>
    Private Function GetWorkAreaInDBTextE1(ByVal TextList As List(Of DBText)) As List(Of DBText)

        Dim FilterList As New List(Of DBText)

        For i As Integer = TextList.Count - 1 To 0 Step -1

            Dim E1Text As DBText = TextList(i)

            If E1Text.Height = 200 Then
                FilterList.Add(E1Text)
            End If

        Next

        Return FilterList
    End Function
    ''' <summary>
    ''' Same reverse walk, keeping texts whose Height equals _TextHeightElement.
    ''' </summary>
    Private Function GetWorkAreaInDBTextSolType(ByVal TextList As List(Of DBText)) As List(Of DBText)

        Dim FilterList As New List(Of DBText)

        For i As Integer = TextList.Count - 1 To 0 Step -1

            Dim SolTypeText As DBText = TextList(i)

            If SolTypeText.Height = _TextHeightElement Then
                FilterList.Add(SolTypeText)

            End If

        Next

        Return FilterList

    End Function
#End Region

#Region "삭제 안함"


#Region "작업영역 내부 텍스트 목록 리턴"
    ''' <summary>
    ''' Keeps texts by their colour index according to WorkKindOption, returning a new list in
    ''' reverse order and leaving the input unchanged; an option without a Case here returns an
    ''' empty list.
    ''' </summary>
    Private Function GetWorkAreaInDBTextNoRemove(ByVal TextList As List(Of DBText),
                                                 ByVal WorkKindOption As gENUM_MAKESANBLOCK) As List(Of DBText)

        Dim FilterList As New List(Of DBText)

        Select Case WorkKindOption

            Case gENUM_MAKESANBLOCK.Pillar_Girder_Slab_Wall

                For i As Integer = TextList.Count - 1 To 0 Step -1

                    Dim sDBText As DBText = TextList(i)

                    ' ColorIndex is the entity's own colour, so a text set to ByLayer (256) or
                    ' ByBlock (0) matches no case here, even if its layer uses one of these
                    ' colours.
                    Select Case sDBText.ColorIndex

                        ' This option accepts the union of the sets used by the other options: 2,
                        ' 3, 4 and 5.
                        Case 2, 3, 4, 5
                            FilterList.Add(sDBText)

                    End Select

                Next
            Case gENUM_MAKESANBLOCK.Wall

                For i As Integer = TextList.Count - 1 To 0 Step -1

                    Dim sDBText As DBText = TextList(i)

                    Select Case sDBText.ColorIndex

                        Case 5
                            FilterList.Add(sDBText)

                    End Select

                Next
            Case gENUM_MAKESANBLOCK.Girder_Slab

                For i As Integer = TextList.Count - 1 To 0 Step -1

                    Dim sDBText As DBText = TextList(i)

                    Select Case sDBText.ColorIndex

                        ' A text with colour 5 is dropped under this option, while Pillar_Wall
                        ' keeps it.
                        Case 4, 3
                            FilterList.Add(sDBText)

                    End Select

                Next

            Case gENUM_MAKESANBLOCK.Pillar_Wall

                For i As Integer = TextList.Count - 1 To 0 Step -1

                    Dim sDBText As DBText = TextList(i)

                    Select Case sDBText.ColorIndex

                        ' Colour 3 and colour 4 texts are dropped here, although Girder_Slab keeps
                        ' them.
                        Case 2, 5
                            FilterList.Add(sDBText)

                    End Select

                Next

        End Select

        Return FilterList
    End Function
#End Region
#End Region

#Region "삭제"

#End Region

End Class
End Namespace
