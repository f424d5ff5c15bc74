' Builds slab records for area take-off from closed polylines, circles and ellipses that the user
' picks in the active AutoCAD drawing. A public entry point prompts with an entity-type and layer
' filter, keeps entities on layers accepted by Layer.IsSolTypeLayer, and wraps each in a Slab.
' Each Slab reads its rounded area, thickness, layer and extension-dictionary values, and the
' slabs are then sorted by descending area. Grouping nests each slab that lies inside a larger one
' as that slab's child, builds the parent's subtraction formula and net area, and reorders the
' top-level slabs by layer, entry and area. Only top-level slabs are returned; children are
' reached through Children.
Imports System.Text
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.Sol
Imports cytalia.RalriLia

Namespace Admin.AutoCad.AutoDraw

Friend Class Slab
    ''' <summary>
    ''' Records which constructor built the slab; the three kinds differ in which measurements get
    ''' filled in.
    ''' </summary>
    Private Enum SlabType
        Polyline
        Circle
        Ellipse
    End Enum

    Private _ItemType As SlabType
    ''' <summary>
    ''' Geometry wrapper built from the source entity; it supplies the centroid, bounding-box
    ''' corners, bulge points and the point-in-shape test that grouping relies on.
    ''' </summary>
    Private _CPolyline As cPolyline

    ''' <summary>
    ''' Gross area of the outline, divided by Common.AutoCad.Unit.Area and rounded to DecPoint
    ''' places.
    ''' </summary>
    Private _Area As Decimal
    ''' <summary>
    ''' Net area from evaluating AreaFormula, i.e. gross area minus the children's areas; it stays 0
    ''' until SetFormulaWithChild runs.
    ''' </summary>
    Private _AreaValue As Decimal
    Private _AreaFormula As String
    Private _Thickness As Decimal

    ''' <summary>
    ''' Only the polyline constructor computes these; circles and ellipses leave both at 0.
    ''' </summary>
    Private _LongSide As Decimal
    Private _ShortSide As Decimal

    Private _Layer As String
    Private _Entry As String   'SOLEXTENSION에 있는 값
    ''' <summary>
    ''' Extension-dictionary values other than the entry, looked up by GetValue.
    ''' </summary>
    Public ExtensionVars As Dictionary(Of String, ExtDict.KeyValue)

    ''' <summary>
    ''' Filled only by Grouping: a top-level slab lists the slabs inside it, and IsChild marks a
    ''' slab already claimed so it is neither claimed twice nor used as a container.
    ''' </summary>
    Private _Children As List(Of Slab)
    Private _IsChild As Boolean

    Private _Centroid As Point3d

    Private Property ItemType As SlabType
        Get
            Return _ItemType
        End Get
        Set(value As SlabType)
            _ItemType = value
        End Set
    End Property
    Public ReadOnly Property CPolyline As cPolyline
        Get
            Return _CPolyline
        End Get
    End Property
    Public ReadOnly Property Area As Decimal
        Get
            Return _Area
        End Get
    End Property
    Public ReadOnly Property AreaValue As Decimal
        Get
            Return _AreaValue
        End Get
    End Property
    Public ReadOnly Property AreaFormula As String
        Get
            Return _AreaFormula
        End Get
    End Property
    Public ReadOnly Property Thickness As Decimal
        Get
            Return _Thickness
        End Get
    End Property
    Public ReadOnly Property LongSide As Decimal
        Get
            Return _LongSide
        End Get
    End Property
    Public ReadOnly Property ShortSide As Decimal
        Get
            Return _ShortSide
        End Get
    End Property
    Public ReadOnly Property Layer As String
        Get
            Return _Layer
        End Get
    End Property
    Public ReadOnly Property Entry As String
        Get
            Return _Entry
        End Get
    End Property

    Public Property Children As List(Of Slab)
        Get
            Return _Children
        End Get
        Set(value As List(Of Slab))
            _Children = value
        End Set
    End Property
    Public Property IsChild As Boolean
        Get
            Return _IsChild
        End Get
        Set(value As Boolean)
            _IsChild = value
        End Set
    End Property

    Public ReadOnly Property Centroid As Point3d
        Get
            Return _Centroid
        End Get
    End Property

    ''' <summary>
    ''' Rounding uses AwayFromZero, so with DecPoint 0 a converted area of 2.5 becomes 3 rather than
    ''' the banker's 2.
    ''' </summary>
    Public Sub New(ByVal Trans As Transaction _
                       , ByVal Polyline As Polyline _
                       , ByVal DecPoint As Integer)
        Me.ItemType = SlabType.Polyline

        _CPolyline = New cPolyline(Polyline)
        _Centroid = CPolyline.GetCentroid
        _Area = Math.Round(Polyline.Area / Common.AutoCad.Unit.Area, DecPoint, MidpointRounding.AwayFromZero)
        '장단변
        Dim firsthorizontal As Double = Common.AutoCad.Util.GetHorizontal(Polyline)
        Dim firstvertical As Double = Common.AutoCad.Util.GetVertical(Polyline)
        Dim firstarea As Double = Polyline.Area
        Dim longsideforunit As Double = LongSide
        Dim shortsideforunit As Double = ShortSide
        ' Horizontal and vertical extents plus the raw, unconverted area go in, and the two locals
        ' are read back afterwards as the long and short side; before the call LongSide and
        ' ShortSide still hold 0.
        Rule.GetLongShortSideForUnit(firsthorizontal, firstvertical, firstarea, longsideforunit, shortsideforunit)
        _ShortSide = shortsideforunit
        _LongSide = longsideforunit

        ' Thickness is divided by the length unit, not the area unit.
        _Thickness = Math.Round(Polyline.Thickness / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)

        AddPropShared(Trans, Polyline)
    End Sub

    Public Sub New(ByVal Trans As Transaction _
                       , ByVal Circle As Circle _
                       , ByVal DecPoint As Integer)
        Me.ItemType = SlabType.Circle

        _CPolyline = New cPolyline(Circle)
        _Centroid = CPolyline.GetCentroid
        _Area = Math.Round(Circle.Area / Common.AutoCad.Unit.Area, DecPoint, MidpointRounding.AwayFromZero)
        _Thickness = Math.Round(Circle.Thickness / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)

        AddPropShared(Trans, Circle)
    End Sub
    Public Sub New(ByVal Trans As Transaction _
                       , ByVal Ellipse As Ellipse _
                       , ByVal DecPoint As Integer)
        Me.ItemType = SlabType.Ellipse

        _CPolyline = New cPolyline(Ellipse)
        _Centroid = CPolyline.GetCentroid
        _Area = Math.Round(Ellipse.Area / Common.AutoCad.Unit.Area, DecPoint, MidpointRounding.AwayFromZero)
        ' Set to 0 directly; unlike the other two constructors nothing is read from the entity for
        ' thickness.
        _Thickness = 0

        AddPropShared(Trans, Ellipse)
    End Sub

    ''' <summary>
    ''' Common tail of every constructor: it reads layer and extension data inside the caller's
    ''' transaction and starts an empty child list, which Grouping needs before it adds children.
    ''' </summary>
    Private Sub AddPropShared(ByVal Trans As Transaction _
                                  , ByVal Entity As Autodesk.AutoCAD.DatabaseServices.Entity)
        _Layer = Entity.Layer
        _Entry = ExtDict.GetEntityValue_Entry(Trans, Entity)
        Me.ExtensionVars = ExtDict.GetEntityDictWithoutEntry(Trans, Entity)

        Me.Children = New List(Of Slab)
    End Sub
    ''' <summary>
    ''' Builds a subtraction expression from the gross area and the children, merging equal child
    ''' areas into a multiplication. For example, area 100 with children 10, 10 and 5 gives
    ''' "100-10*2-5", which gCalc evaluates to 75 before rounding to DecPoint places. With no
    ''' children the formula is just the gross area.
    ''' </summary>
    Public Sub SetFormulaWithChild(ByVal DecPoint As Integer)
        ' Keys are child areas converted to Double, so children merge only when their rounded
        ' areas match exactly.
        Dim dic As New Dictionary(Of Double, Integer)
        For Each Child As Slab In Me.Children
            If dic.ContainsKey(Child.Area) Then
                dic(Child.Area) += 1
            Else
                dic.Add(Child.Area, 1)
            End If
        Next

        Dim formula As New StringBuilder
        formula.Append(CDbl(Me.Area))
        For Each kvp As KeyValuePair(Of Double, Integer) In dic
            Dim formula_unit As String
            If kvp.Value = 1 Then
                formula_unit = kvp.Key
            Else
                formula_unit = kvp.Key & "*" & kvp.Value
            End If

            If formula.Length > 0 Then
                formula.Append("-")
            End If
            formula.Append(formula_unit)
        Next
        _AreaFormula = formula.ToString
        _AreaValue = Math.Round(SolGlobal.gCalc.Evaluate(_AreaFormula), DecPoint, MidpointRounding.AwayFromZero)
    End Sub
    ''' <summary>
    ''' Looks up Var among the extension values read when the slab was built.
    ''' </summary>
    Public Function GetValue(ByVal Var As String) As String
        Return ExtDict.GetValue(Me.ExtensionVars, Var)
    End Function

    ''' <summary>
    ''' Prompts for polylines only; a cancelled or empty selection yields an empty list rather than
    ''' Nothing.
    ''' </summary>
    Public Shared Function GetListByPolyline(ByVal Trans As Transaction _
                                                 , ByVal DecPoint As Integer) As List(Of Slab)
        Dim Sels As SelectionSet = GetUserSelectionPolyline()
        If Sels Is Nothing Then
            Return New List(Of Slab)
        Else
            Return GetListByPolyline(Trans, Sels, DecPoint)
        End If
    End Function
    ''' <summary>
    ''' Like GetListByPolyline but also accepts circles and ellipses; polylines still have to be
    ''' closed, while circles and ellipses are taken as they are.
    ''' </summary>
    Public Shared Function GetListByAll(ByVal Trans As Transaction _
                                            , ByVal DecPoint As Integer) As List(Of Slab)
        Dim CUTPolylines As SelectionSet = GetUserSelectionAll()
        If CUTPolylines Is Nothing Then
            Return New List(Of Slab)
        Else
            Dim li As New List(Of Slab)
            Try
                For Each Entity As SelectedObject In CUTPolylines
                    Dim AcEntity As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(Entity.ObjectId, OpenMode.ForRead)
                    ' The selection filter already restricts layers by wildcard; IsSolTypeLayer
                    ' narrows them further.
                    If Global.cytalia.Admin.AutoCad.Layer.IsSolTypeLayer(AcEntity.Layer) Then
                        Select Case True
                            Case TypeOf AcEntity Is Polyline
                                Dim Polyline As Polyline = AcEntity
                                If Polyline.Closed Then
                                    li.Add(New Slab(Trans, Polyline, DecPoint))
                                End If
                            Case TypeOf AcEntity Is Circle
                                li.Add(New Slab(Trans, DirectCast(AcEntity, Circle), DecPoint))
                            Case TypeOf AcEntity Is Ellipse
                                li.Add(New Slab(Trans, DirectCast(AcEntity, Ellipse), DecPoint))
                        End Select
                    End If
                Next

                ' Grouping needs descending area order, because only an earlier slab may claim
                ' later ones.
                li.Sort(Function(a, b)
                            Return -a.Area.CompareTo(b.Area)
                        End Function)  '면적 내림차순으로
                Return Grouping(li, DecPoint)
            Catch ex As Exception
                Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbLf & ex.Message)
                Return New List(Of Slab)
            End Try

        End If
    End Function
    ''' <summary>
    ''' Overload used once a selection set is in hand; entities other than closed polylines are
    ''' ignored.
    ''' </summary>
    Public Shared Function GetListByPolyline(ByVal Trans As Transaction _
                                                 , ByVal Sels As SelectionSet _
                                                 , ByVal DecPoint As Integer) As List(Of Slab)
        Dim li As New List(Of Slab)
        Try
            For Each Entity As SelectedObject In Sels
                Dim AcEntity As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(Entity.ObjectId, OpenMode.ForRead)
                If Global.cytalia.Admin.AutoCad.Layer.IsSolTypeLayer(AcEntity.Layer) AndAlso TypeOf AcEntity Is Polyline Then
                    Dim Polyline As Polyline = DirectCast(AcEntity, Polyline)
                    If Polyline.Closed Then
                        li.Add(New Slab(Trans, Polyline, DecPoint))
                    End If
                End If
            Next

            li.Sort(Function(a, b)
                        Return -a.Area.CompareTo(b.Area)
                    End Function)  '면적 내림차순으로
            Return Grouping(li, DecPoint)
        Catch ex As Exception
            Application.DocumentManager.MdiActiveDocument.Editor.WriteMessage(vbLf & ex.Message)
            Return New List(Of Slab)
        End Try
    End Function

    ''' <summary>
    ''' Walks the descending list once: each unclaimed slab claims every later unclaimed slab it
    ''' contains. A claimed slab is never a container, so nesting stays one level deep. With A (100)
    ''' enclosing B (50) enclosing C (10), A claims B and also C, giving A the formula "100-50-10".
    ''' </summary>
    Private Shared Function Grouping(ByVal SlabAreaDescList As List(Of Slab) _
                                         , ByVal DecPoint As Integer) As List(Of Slab)
        Dim iEnd As Integer = SlabAreaDescList.Count - 1
        For i As Integer = 0 To iEnd
            Dim Slab1 As Slab = SlabAreaDescList.Item(i)
            If Not Slab1.IsChild Then
                For j As Integer = i + 1 To iEnd
                    Dim Slab2 As Slab = SlabAreaDescList.Item(j)
                    If Not Slab2.IsChild AndAlso IsContain(Slab1, Slab2) Then
                        Slab2.IsChild = True
                        Slab1.Children.Add(Slab2)
                    End If
                Next
            End If
        Next

        ' Only unclaimed slabs are returned, and each gets its formula and net area computed here.
        Dim li As New List(Of Slab)
        For Each Slab1 As Slab In SlabAreaDescList
            If Not Slab1.IsChild Then
                Slab1.SetFormulaWithChild(DecPoint)
                li.Add(Slab1)
            End If
        Next
        'SOLAREAENTRY 값에 따라 재정렬
        li.Sort(Function(a, b)
                    ' Sort keys are layer name, then entry, then area descending within the same
                    ' entry.
                    If a.Layer = b.Layer Then
                        If a.Entry = b.Entry Then
                            Return -a.Area.CompareTo(b.Area)
                        Else
                            Return a.Entry.CompareTo(b.Entry)
                        End If
                    Else
                        Return a.Layer.CompareTo(b.Layer)
                    End If
                End Function)

        Return li
    End Function
    ''' <summary>
    ''' Runs the cheap tests first. A smaller area, or a bounding box that does not enclose Small's
    ''' box, rejects at once; only then are Small's bulge points tested against Big's outline. Equal
    ''' areas pass the first test.
    ''' </summary>
    Private Shared Function IsContain(ByVal Big As Slab _
                                          , ByVal Small As Slab) As Boolean
        If Big.Area < Small.Area Then Return False
        Dim BigRectangleMinPoint As Point3d = Big.CPolyline.GetRectangleMinPoint
        Dim BigRectangleMaxPoint As Point3d = Big.CPolyline.GetRectangleMaxPoint

        Dim SmallRectangleMinPoint As Point3d = Small.CPolyline.GetRectangleMinPoint
        Dim SmallRectangleMaxPoint As Point3d = Small.CPolyline.GetRectangleMaxPoint

        If Not RalriLia.RalriLiaGeometry.gfIsContainBoxBox(BigRectangleMinPoint, BigRectangleMaxPoint _
                                              , SmallRectangleMinPoint, SmallRectangleMaxPoint) Then
            Return False
        End If
        Return Big.CPolyline.IsContain(Small.CPolyline.GetBulgePointArray)
    End Function

    ''' <summary>
    ''' Returns Nothing on cancel or an empty pick. The filter ANDs a layer-name wildcard with the
    ''' LWPolyline entity type, so old-style heavyweight polylines are not offered.
    ''' </summary>
    Private Shared Function GetUserSelectionPolyline() As SelectionSet
        Dim ed As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim SelFilter As New List(Of TypedValue) From {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.LayerName, "-####"),
            New TypedValue(DxfCode.Start, "LWPolyline"),
            New TypedValue(DxfCode.Operator, "and>")
        }
        Dim Point As New PromptSelectionOptions With {
            .MessageForAdding = vbLf & "'-####' 레이어 폴리선 선택: "
        }
        Dim filter As New SelectionFilter(SelFilter.ToArray)
        Dim PromptSelection As PromptSelectionResult = ed.GetSelection(Point, filter)
        If PromptSelection.Status <> PromptStatus.OK Then
            Return Nothing
        ElseIf PromptSelection.Value.Count = 0 Then
            Return Nothing
        End If
        Return PromptSelection.Value
    End Function
    Private Shared Function GetUserSelectionAll() As SelectionSet
        Dim ed As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        ' Nested operators: the layer wildcard must match, and the entity type must be one of
        ' LWPolyline, Circle or Ellipse.
        Dim SelFilter As New List(Of TypedValue) From {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.LayerName, "-####"),
            New TypedValue(DxfCode.Operator, "<or"),
            New TypedValue(DxfCode.Start, "LWPolyline"),
            New TypedValue(DxfCode.Start, "Circle"),
            New TypedValue(DxfCode.Start, "Ellipse"),
            New TypedValue(DxfCode.Operator, "or>"),
            New TypedValue(DxfCode.Operator, "and>")
        }
        Dim Point As New PromptSelectionOptions With {
            .MessageForAdding = vbLf & "'-####' 레이어 폴리선/원/타원 선택: "
        }
        Dim filter As New SelectionFilter(SelFilter.ToArray)
        Dim PromptSelection As PromptSelectionResult = ed.GetSelection(Point, filter)
        If PromptSelection.Status <> PromptStatus.OK Then
            Return Nothing
        ElseIf PromptSelection.Value.Count = 0 Then
            Return Nothing
        End If
        Return PromptSelection.Value
    End Function
End Class
End Namespace
