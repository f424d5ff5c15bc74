' Builds pillar records from a user selection in which closed polylines and circles are outlines
' and open polylines and lines are rebars. GetList converts each entity, sorts the outlines by
' area descending and gives every outline its horizontal and vertical rebar totals. Grouping then
' places each smaller outline that lies inside a larger one among that larger one's Children. Only
' the top-level outlines are returned, each with area and length formulas from SetFormula, sorted
' by layer, Entry and length. Children and IsChild are the state that Grouping writes and
' SetFormula and the final filter read.
Namespace Admin.AutoCad.AutoDraw
Friend Class Pillar
#Region "Type Set"
    Private Enum PillarType
        Polyline
        Circle
    End Enum
    Private Property ItemType As PillarType
#End Region

#Region "Property"
    '물리 속성
    Public ReadOnly Property CPolyline As RalriLia.cPolyline
    Public ReadOnly Property Area As Decimal
    Public ReadOnly Property Length As Decimal
    ''' <summary>
    ''' Per-segment lengths for a polyline, or only the circumference for a circle; SetFormula
    ''' builds the length formula from these.
    ''' </summary>
    Public ReadOnly Property Lengths As Decimal()
    Public ReadOnly Property Thickness As Decimal

    '해당 형상을 구별하는 속성
    Public ReadOnly Property Layer As String
    Public ReadOnly Property Entry As String

    '자식항목
    Public Property Children As List(Of Pillar)

    '포함 목록에 들었는가?
    Public Property IsChild As Boolean

    Public ReadOnly Property Centroid As Autodesk.AutoCAD.Geometry.Point3d

    '공식
    Public ReadOnly Property FormulaArea As String
    Public ReadOnly Property FormulaLength As String

    '철근
    Public ReadOnly Property SumRebarHori As Decimal
    Public ReadOnly Property SumRebarVert As Decimal

#End Region


    Private ExtensionVars As Dictionary(Of String, ExtDict.KeyValue)
    ''' <summary>
    ''' Area is divided by the area unit and lengths by the length unit, each rounded to DecPoint
    ''' places away from zero.
    ''' </summary>
    Sub New(Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline, DecPoint As Integer)
        ItemType = PillarType.Polyline
        CPolyline = New RalriLia.cPolyline(Polyline)
        Area = Math.Round(Polyline.Area / Common.AutoCad.Unit.Area, DecPoint, MidpointRounding.AwayFromZero)
        Length = Math.Round(Polyline.Length / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)
        Lengths = CPolyline.GetSegmentPerLengthArray(DecPoint)
        Centroid = CPolyline.GetCentroid

        Thickness = Math.Round(Polyline.Thickness / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)

        AddPropShared(Trans, Polyline)
    End Sub

    ''' <summary>
    ''' A circle counts as a one-segment outline, so its length formula is just the rounded
    ''' circumference.
    ''' </summary>
    Sub New(Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, Circle As Autodesk.AutoCAD.DatabaseServices.Circle, DecPoint As Integer)
        ItemType = PillarType.Circle
        CPolyline = New RalriLia.cPolyline(Circle)
        Area = Math.Round(Circle.Area / Common.AutoCad.Unit.Area, DecPoint, MidpointRounding.AwayFromZero)
        Length = Math.Round(Circle.Circumference / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)
        Lengths = {Length}
        Centroid = Circle.Center

        Thickness = Math.Round(Circle.Thickness / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)

        AddPropShared(Trans, Circle)
    End Sub

    ''' <summary>
    ''' Shared by both constructors; assigns the read-only Layer and Entry through their backing
    ''' fields and keeps the remaining extension values.
    ''' </summary>
    Private Sub AddPropShared(Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, Entity As Autodesk.AutoCAD.DatabaseServices.Entity)
        _Layer = Entity.Layer
        _Entry = ExtDict.GetEntityValue_Entry(Trans, Entity)
        ExtensionVars = ExtDict.GetEntityDictWithoutEntry(Trans, Entity)

        Children = New List(Of Pillar)
    End Sub

    Public Function GetValue(Var As String) As String
        Return ExtDict.GetValue(ExtensionVars, Var)
    End Function

    ''' <summary>
    ''' A line counts only when both its end points test as inside this outline, so one crossing the
    ''' boundary is ignored. Each length is the 2D distance, scaled and rounded before it is summed.
    ''' A line whose end Y values compare equal is horizontal; any other, diagonals included, goes
    ''' to the vertical total. The totals replace earlier ones, and each outline tests every line on
    ''' its own, so one line can be counted for several outlines.
    ''' </summary>
    Public Sub AttachRebar(Rebars() As Line, DecPoint As Integer)
        Dim SumHori As Decimal
        Dim SumVert As Decimal
        For Each a As Line In Rebars
            If CPolyline.IsContain(a.StartPoint) = False Then Continue For
            If CPolyline.IsContain(a.EndPoint) = False Then Continue For

            Dim lineLen As Decimal = Math.Round(Common.AutoCad.Geometry.GetLineLength2d(a.StartPoint, a.EndPoint) / Common.AutoCad.Unit.Length, DecPoint, MidpointRounding.AwayFromZero)
            If Common.AutoCad.Geometry.EqualValue(a.StartPoint.Y, a.EndPoint.Y) = True Then
                SumHori += lineLen
            Else
                SumVert += lineLen
            End If
        Next

        _SumRebarHori = SumHori
        _SumRebarVert = SumVert

    End Sub

    ''' <summary>
    ''' The area formula is this area minus each distinct child area, repeats written as area*count:
    ''' area 10 with children 2, 2 and 1 gives 10-2*2-1. The length formula joins distinct segment
    ''' lengths with +, so segments 3, 4, 3, 4 give 3*2+4*2. Terms follow the dictionaries'
    ''' enumeration order, and numbers become text by implicit conversion.
    ''' </summary>
    Public Sub SetFormula()
        '면적 공식
        Dim PolygonDictArea As New Dictionary(Of Double, Integer)
        For Each a As Pillar In Children
            If PolygonDictArea.ContainsKey(a.Area) Then
                PolygonDictArea(a.Area) += 1
            Else
                PolygonDictArea.Add(a.Area, 1)
            End If
        Next
        Dim BuilderArea As New System.Text.StringBuilder
        ' The own area goes in first, so the builder is never empty and every child term gets a
        ' minus sign; with no children the formula is the area alone.
        BuilderArea.Append(CDbl(Area))
        For Each a As KeyValuePair(Of Double, Integer) In PolygonDictArea
            Dim Value As String

            Select Case a.Value
                Case 1 : Value = a.Key
                Case Else : Value = a.Key & "*" & a.Value
            End Select

            If BuilderArea.Length > 0 Then BuilderArea.Append("-")
            BuilderArea.Append(Value)
        Next
        _FormulaArea = BuilderArea.ToString

        '길이 공식
        Dim PolygonDictLength As New Dictionary(Of Decimal, Integer)
        For Each b In Lengths
            If PolygonDictLength.ContainsKey(b) Then
                PolygonDictLength(b) += 1
            Else
                PolygonDictLength.Add(b, 1)
            End If
        Next

        Dim BuilderLength As New Text.StringBuilder
        For Each a In PolygonDictLength
            Dim Value As String
            Select Case a.Value
                Case 1 : Value = a.Key
                Case Else : Value = a.Key & "*" & a.Value
            End Select

            If BuilderLength.Length > 0 Then BuilderLength.Append("+")
            BuilderLength.Append(Value)
        Next
        _FormulaLength = BuilderLength.ToString
    End Sub

#Region "Shared Function"
    ''' <summary>
    ''' Returns an empty list when the user cancels or selects nothing.
    ''' </summary>
    Public Shared Function GetList(Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, DecPoint As Integer) As List(Of Pillar)
        Dim Result As Autodesk.AutoCAD.EditorInput.SelectionSet = GetUserSelection()
        If Result Is Nothing Then
            GetList = New List(Of Pillar)
        Else
            GetList = GetList(Trans, Result, DecPoint)
        End If
    End Function

    ''' <summary>
    ''' Closed polylines and circles become outlines, while open polylines and lines are wrapped as
    ''' rebars. Other types, and entities failing the layer check, are skipped.
    ''' </summary>
    Public Shared Function GetList(Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, Sels As Autodesk.AutoCAD.EditorInput.SelectionSet, DecPoint As Integer) As List(Of Pillar)
        Dim Polygons As New List(Of Pillar)
        Dim Rebars As New List(Of Line)

        Try
            For Each SelObj As Autodesk.AutoCAD.EditorInput.SelectedObject In Sels
                Dim CadEntity As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(SelObj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

                If Global.cytalia.Admin.AutoCad.Layer.IsSolTypeLayer(CadEntity.Layer) = False Then Continue For

                Select Case True
                    Case TypeOf CadEntity Is Autodesk.AutoCAD.DatabaseServices.Polyline
                        Dim Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline = CadEntity
                        If Polyline.Closed = False Then
                            Rebars.Add(New Line(Polyline))
                            Continue For
                        End If

                        Dim Entry As String = ExtDict.GetEntityValue_Entry(Trans, Polyline)
                        Polygons.Add(New Pillar(Trans, Polyline, DecPoint))

                    Case TypeOf CadEntity Is Autodesk.AutoCAD.DatabaseServices.Line
                        Dim Line As Autodesk.AutoCAD.DatabaseServices.Line = CadEntity
                        Rebars.Add(New Line(Line))


                    Case TypeOf CadEntity Is Autodesk.AutoCAD.DatabaseServices.Circle
                        Dim Circle As Autodesk.AutoCAD.DatabaseServices.Circle = CadEntity
                        Dim Entry As String = ExtDict.GetEntityValue_Entry(Trans, Circle)
                        Polygons.Add(New Pillar(Trans, Circle, DecPoint))

                End Select
            Next

            ' Grouping needs this order: a container must come before anything it can hold,
            ' because only later items are tested as its children.
            Polygons.Sort(Function(a, b)
                              Return -a.Area.CompareTo(b.Area)
                          End Function)

            ' Rebars are attached before grouping, so child outlines get totals as well as the
            ' top-level ones.
            AttachRebar(Polygons, Rebars.ToArray, DecPoint)
            Return Grouping(Polygons)
        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Nesting stays one level deep: with A containing B containing C, A is tested first and takes
    ''' both B and C, so B is then skipped as a container. SetFormula runs only for the top-level
    ''' outlines returned.
    ''' </summary>
    Private Shared Function Grouping(PolygonAreaDescList As List(Of Pillar)) As List(Of Pillar)

        For a As Integer = 0 To PolygonAreaDescList.Count - 1
            Dim Big As Pillar = PolygonAreaDescList.Item(a)   ' 큰 객체
            If Big.IsChild = True Then Continue For

            For b As Integer = a + 1 To PolygonAreaDescList.Count - 1
                Dim Small As Pillar = PolygonAreaDescList.Item(b)  '작은 객체
                If Small.IsChild = True Then Continue For

                If IsContain(Big, Small) = True Then
                    Small.IsChild = True
                    Big.Children.Add(Small)
                End If
            Next
        Next

        Dim MainList As New List(Of Pillar)
        For Each a As Pillar In PolygonAreaDescList
            If a.IsChild = True Then Continue For
            a.SetFormula()
            MainList.Add(a)
        Next
        MainList.Sort(Function(a, b)
                          If a.Layer = b.Layer Then
                              If a.Entry = b.Entry Then
                                  Return -a.Length.CompareTo(b.Length)
                              Else
                                  Return (a.Entry).CompareTo(b.Entry)
                              End If
                          Else
                              Return (a.Layer).CompareTo(b.Layer)
                          End If
                      End Function)

        Return MainList
    End Function

    ''' <summary>
    ''' Cheapest tests first: a larger small area rules containment out (equal areas pass), then the
    ''' two bounding boxes go through the box test, and only then are the small outline's bulge
    ''' points tested against the big outline.
    ''' </summary>
    Private Shared Function IsContain(Big As Pillar, Small As Pillar) As Boolean
        If Big.Area < Small.Area Then Return False
        Dim BigMinPoint As Autodesk.AutoCAD.Geometry.Point3d = Big.CPolyline.GetRectangleMinPoint
        Dim BigMaxPoint As Autodesk.AutoCAD.Geometry.Point3d = Big.CPolyline.GetRectangleMaxPoint
        Dim SmallMinPoint As Autodesk.AutoCAD.Geometry.Point3d = Small.CPolyline.GetRectangleMinPoint
        Dim SmallMaxPoint As Autodesk.AutoCAD.Geometry.Point3d = Small.CPolyline.GetRectangleMaxPoint
        If RalriLia.RalriLiaGeometry.gfIsContainBoxBox(BigMinPoint, BigMaxPoint, SmallMinPoint, SmallMaxPoint) = False Then Return False
        Return Big.CPolyline.IsContain(Small.CPolyline.GetBulgePointArray)
    End Function

    ''' <summary>
    ''' Every outline, children included, receives the full rebar array.
    ''' </summary>
    Private Shared Sub AttachRebar(PolygonAreaDescList As List(Of Pillar), Rebars() As Line, DecPoint As Integer)
        For Each a As Pillar In PolygonAreaDescList
            a.AttachRebar(Rebars, DecPoint)
        Next
    End Sub

    Private Shared Function GetUserSelection() As Autodesk.AutoCAD.EditorInput.SelectionSet
        Dim Ed As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        ' Layer wildcard AND any one of LWPolyline, Circle or Line; the <or ... or> group is
        ' nested inside the <and ... and> group.
        Dim SelTypes As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue) From {
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "-####"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<or"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "LWPolyline"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Circle"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Line"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "or>"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>")
            }
        Dim PromptOption As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions() With {
            .MessageForAdding = vbLf & "'-####' 레이어 폴리선/원/선 선택: "
        }
        Dim SelFilter As New Autodesk.AutoCAD.EditorInput.SelectionFilter(SelTypes.ToArray())
        Dim PromptResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Ed.GetSelection(PromptOption, SelFilter)

        '성공아니면 빈값
        If PromptResult.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then Return Nothing
        '개체 없으면 빈값.
        If PromptResult.Value.Count = 0 Then Return Nothing

        GetUserSelection = PromptResult.Value
    End Function
#End Region
End Class
End Namespace
