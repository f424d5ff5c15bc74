' Lets a user pick closed polylines (and, for rebar work, text and block references) in the active
' AutoCAD drawing and arranges them into parent/child groups by containment. Each entry point
' prompts with a selection filter, reads the picked entities in a transaction and wraps closed
' polylines. It sorts the wrappers by area, largest first, and passes them to Grouping, which
' returns only the top-level shapes with their nested shapes in Children. RectPolygon can also
' attach rebar-info text and blocks to shapes by bounding box before grouping. Polygon also builds
' an area formula string from each parent and its children.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.RalriLia

Namespace Admin.AutoCad
''' <summary>
''' Container for the nested Rect, RectPolygon and Polygon types; it holds no state of its own.
''' </summary>
Friend Class GroupPolygon
    ''' <summary>
    ''' Axis-aligned rectangle used only as a candidate region when GetInnerPoint looks for open
    ''' space inside a parent shape.
    ''' </summary>
    Public Class Rect
        Public ReadOnly Property MinPoint As Point3d
        Public ReadOnly Property MaxPoint As Point3d
        ''' <summary>
        ''' Smaller of width and height. GetInnerPoint ranks candidate regions by it, so a wide but
        ''' thin strip scores low.
        ''' </summary>
        Public ReadOnly Property MinHoriVert As Double
        Public Sub New(MinPoint As Point3d, MaxPoint As Point3d)
            Me.MinPoint = MinPoint
            Me.MaxPoint = MaxPoint

            Dim Horizontal As Double = MaxPoint.X - MinPoint.X
            Dim Vertical As Double = MaxPoint.Y - MinPoint.Y
            ' Width and height come straight from the corners with no Abs, so a MaxPoint left of
            ' or below MinPoint gives a negative value that sorts last.
            _MinHoriVert = Math.Min(Horizontal, Vertical)
        End Sub
    End Class

    ''' <summary>
    ''' Closed polyline wrapper whose bounds, area and layer are captured once at construction;
    ''' Grouping fills Children and IsChild, and AttachRebarInfoText fills the rebar lists.
    ''' </summary>
    Public Class RectPolygon
        Public Property DBObject As DBObject
        Public CPolyline As cPolyline
        Public ReadOnly Property Area As Double
        Public ReadOnly Property Layer As String
        Public ReadOnly Property MinPoint As Point3d
        Public ReadOnly Property MaxPoint As Point3d
        Public Property Children As List(Of RectPolygon)
        ''' <summary>
        ''' Set by Grouping once a larger polygon is found to contain this one; callers use it to
        ''' drop nested shapes from the result.
        ''' </summary>
        Public IsChild As Boolean
        ''' <summary>
        ''' Location of the last rebar-info text attached to this shape; it stays at the default
        ''' point if no text falls inside.
        ''' </summary>
        Public Property RebarHatchPoint As Point3d
        Public Property RebarInfoList As List(Of PointText)
        Public Property RebarInfoBlockList As List(Of BlockReference)
        Public Sub New(Polyline As Polyline)
            Me.DBObject = Polyline
            Me.CPolyline = New cPolyline(Polyline)

            _Area = Polyline.Area
            _Layer = Polyline.Layer

            Me.Children = New List(Of RectPolygon)
            Me.RebarInfoList = New List(Of PointText)
            Me.RebarInfoBlockList = New List(Of BlockReference)

            ' MinPoint and MaxPoint are the entity bounds at construction time, and Contains and
            ' GetInnerPoint rely on them.
            With Common.AutoCad.Entity.GetBounds(Polyline)
                _MinPoint = .MinPoint
                _MaxPoint = .MaxPoint
            End With
        End Sub

        ''' <summary>
        ''' Returns False only in one case: there is exactly one child and its area is not smaller
        ''' than this shape's area. For example, a 100-area parent with one 100-area child gives
        ''' False, while no children or two children give True.
        ''' </summary>
        Public Function IsThereWall() As Boolean
            If Me.Children Is Nothing OrElse Me.Children.Count = 0 Then
                IsThereWall = True
                Exit Function
            ElseIf Me.Children.Count > 1 Then
                IsThereWall = True
                Exit Function
            End If

            ' Strict greater-than, so equal areas count as no wall.
            IsThereWall = (Me.Area > Me.Children(0).Area)
        End Function

        ''' <summary>
        ''' Finds a point inside the shape that lies clear of its children. Without children it
        ''' returns the centre of the bounding box. Otherwise it builds one candidate strip above
        ''' each child and one strip to the right of the rightmost child, then returns the centre of
        ''' the strip whose shorter side is largest.
        ''' </summary>
        Public Function GetInnerPoint() As Point3d
            If Me.Children Is Nothing OrElse Me.Children.Count = 0 Then
                GetInnerPoint = Common.AutoCad.Geometry.GetCenter2d(MinPoint, MaxPoint)
                Exit Function
            End If

            Dim RectList As New List(Of Rect)
            ' Starts at the parent's left edge, so if no child reaches further right, the
            ' right-hand strip covers the whole parent.
            Dim TempMaxX As Double = Me.MinPoint.X

            For i As Integer = 0 To Me.Children.Count - 1
                With Me.Children(i)
                    ' The strip spans the child's horizontal extent and runs from the child's top
                    ' edge up to the parent's top edge.
                    Dim TempMinPoint As New Point3d(.MinPoint.X, .MaxPoint.Y, .MinPoint.Z)
                    Dim TempMaxPoint As New Point3d(.MaxPoint.X, Me.MaxPoint.Y, Me.MaxPoint.Z)
                    RectList.Add(New Rect(TempMinPoint, TempMaxPoint))

                    If TempMaxX < .MaxPoint.X Then
                        TempMaxX = .MaxPoint.X
                    End If
                End With
            Next

            ' Worked example: parent (0,0)-(10,10) with one child (0,0)-(4,4). The strip above the
            ' child is (0,4)-(4,10), with a smaller side of 4. The right strip is (4,0)-(10,10),
            ' with a smaller side of 6. The right strip wins and the result is the centre (7,5).
            RectList.Add(New Rect(New Point3d(TempMaxX, Me.MinPoint.Y, Me.MinPoint.Z), Me.MaxPoint))

            If RectList.Count > 1 Then
                ' Descending sort by MinHoriVert puts the roomiest strip at index 0. The list
                ' always holds at least the right-hand strip, so Item(0) exists.
                RectList.Sort(Function(a, b) (-1 * a.MinHoriVert.CompareTo(b.MinHoriVert)))
            End If

            With RectList.Item(0)
                GetInnerPoint = Common.AutoCad.Geometry.GetCenter2d(.MinPoint, .MaxPoint)
            End With
        End Function

        ''' <summary>
        ''' The point is tested against the bounding-box corners, not the polyline outline, so a
        ''' point in a concave notch can still count as inside.
        ''' </summary>
        Public Function Contains(Point As Point3d) As Boolean
            Return RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(Me.MinPoint, Me.MaxPoint, Point)
        End Function


        ''' <summary>
        ''' Prompts for polylines, rebar texts and rebar blocks. It attaches each text and block to
        ''' the smallest shape whose bounding box holds it, then groups the shapes. Only top-level
        ''' shapes that received at least one text are returned. Any failure, a cancelled prompt, or
        ''' a selection with no rebar-info text gives an empty list.
        ''' </summary>
        Public Shared Function GetListAttachRebarInfoText() As List(Of RectPolygon)
            Dim Sels As SelectionSet = GetUserSelection()

            If Sels Is Nothing Then Return New List(Of RectPolygon)

            Dim Trans As Transaction = Application.DocumentManager.MdiActiveDocument.Editor.Document.Database.TransactionManager.StartTransaction
            Try
                Dim EntList As New List(Of RectPolygon)
                Dim RebarInfoTextList As New List(Of PointText)
                Dim RebarrInfoBlockList As New List(Of BlockReference)

                ' Select Case on a True flag runs only the first Case whose type test is True, so
                ' each entity is classified once.
                For Each Sel As SelectedObject In Sels
                    Dim Ent As Autodesk.AutoCAD.DatabaseServices.Entity = CType(Trans.GetObject(Sel.ObjectId, OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)
                    Dim IsCond As Boolean = True

                    Select Case IsCond
                        Case TypeOf Ent Is Polyline
                            Dim pLine As Polyline = CType(Trans.GetObject(Sel.ObjectId, OpenMode.ForRead), Polyline)
                            ' Open polylines are ignored; only closed ones can become containers.
                            If pLine.Closed Then EntList.Add(New RectPolygon(pLine))

                        Case TypeOf Ent Is DBText
                            RebarInfoTextList.Add(New PointText(CType(Ent, DBText)))

                        Case TypeOf Ent Is BlockReference
                            Dim BlockRef As BlockReference = CType(Ent, BlockReference)
                            RebarrInfoBlockList.Add(BlockRef)

                            ' Texts inside a block are added to the text pool, so a block
                            ' contributes both itself and its texts.
                            Dim BlockTextList As List(Of PointText) = Common.AutoCad.Block.GetPointTextList(Trans, BlockRef)
                            If Not BlockTextList.Count = 0 Then
                                RebarInfoTextList.AddRange(BlockTextList)
                            End If
                    End Select
                Next

                Dim RebarInfoList As List(Of PointText) = RectPolygon.GetRebarInfoTextList(RebarInfoTextList)
                ' If no text passes the Rebar.IsRebarInfoText check, the method returns no shapes
                ' at all, even if polylines were picked.
                If RebarInfoList.Count = 0 Then Return New List(Of RectPolygon)

                ' Largest-first order is required by Grouping. It also lets AttachRebarInfoText
                ' walk from the end and so visit the smallest shapes first.
                EntList.Sort(Function(a, b) (-1 * a.Area.CompareTo(b.Area)))

                ' Attachment runs before Grouping, so a text inside a nested shape goes to that
                ' child. A parent whose only texts fell inside its children ends up with an empty
                ' RebarInfoList and is filtered out below.
                RectPolygon.AttachRebarInfoText(EntList, RebarInfoList, RebarrInfoBlockList)

                Return RectPolygon.Grouping(EntList).Where(Function(a) (Not a.IsChild AndAlso a.RebarInfoList.Count > 0)).ToList()
            Catch ex As Exception
                Return New List(Of RectPolygon)
            Finally
                ' The transaction is only read from and is disposed without a commit; this runs on
                ' both the success and the failure path.
                Trans.Dispose()
            End Try
        End Function


        ''' <summary>
        ''' Keeps only the texts whose TextString passes Rebar.IsRebarInfoText, preserving input
        ''' order.
        ''' </summary>
        Private Shared Function GetRebarInfoTextList(TextList As List(Of PointText)) As List(Of PointText)
            GetRebarInfoTextList = New List(Of PointText)

            For Each Txt In TextList
                If Rebar.IsRebarInfoText(Txt.TextString) Then GetRebarInfoTextList.Add(Txt)
            Next
        End Function

        ''' <summary>
        ''' Hands out texts and blocks to shapes by bounding-box containment. Each item is removed
        ''' from its pool once claimed, so it belongs to at most one shape. The shape list must be
        ''' sorted by descending area for the smallest-first walk to hold.
        ''' </summary>
        Private Shared Sub AttachRebarInfoText(RectAreaDescList As List(Of RectPolygon), RebarInfoTextList As List(Of PointText), RebarInfoBlockList As List(Of BlockReference))
            ' Walking backwards through an area-descending list visits the smallest shapes first,
            ' so nested boxes claim their items before their enclosing boxes see them.
            For i As Integer = RectAreaDescList.Count - 1 To 0 Step -1
                With RectAreaDescList.Item(i)
                    For c As Integer = RebarInfoTextList.Count - 1 To 0 Step -1
                        With RebarInfoTextList.Item(c)
                            Dim RebarPoint As New Point3d(.X, .Y, 0)

                            If RectAreaDescList.Item(i).Contains(RebarPoint) Then
                                RectAreaDescList.Item(i).RebarInfoList.Add(RebarInfoTextList.Item(c))
                                ' Overwritten on each match. The inner loop runs backwards, so the
                                ' point kept is that of the lowest-index matching text.
                                RectAreaDescList.Item(i).RebarHatchPoint = RebarPoint

                                ' Removing at index c is safe inside a backward loop because the
                                ' indexes still to visit are lower.
                                RebarInfoTextList.RemoveAt(c)
                            End If
                        End With
                    Next

                    ' Blocks are matched by their insertion Position alone, checked against the
                    ' bounding box.
                    For b As Integer = RebarInfoBlockList.Count - 1 To 0 Step -1
                        With RebarInfoBlockList.Item(b)
                            If RectAreaDescList.Item(i).Contains(RebarInfoBlockList.Item(b).Position) Then
                                RectAreaDescList.Item(i).RebarInfoBlockList.Add(RebarInfoBlockList.Item(b))

                                RebarInfoBlockList.RemoveAt(b)
                            End If
                        End With
                    Next

                End With
            Next
        End Sub


        ''' <summary>
        ''' Prompts for closed polylines on sol-type layers and returns them grouped by containment,
        ''' top-level shapes only, with nested shapes in Children. No rebar data is attached. A
        ''' cancel or any exception returns an empty list.
        ''' </summary>
        Public Shared Function GetSolTypeList() As List(Of RectPolygon)
            Dim EntList As New List(Of RectPolygon)
            Dim Sels As SelectionSet = GetUserSelectionSolType()

            If Sels Is Nothing Then Return EntList

            Dim Trans As Transaction = Application.DocumentManager.MdiActiveDocument.Editor.Document.Database.TransactionManager.StartTransaction
            Try
                For Each Sel As SelectedObject In Sels
                    Dim Ent As Autodesk.AutoCAD.DatabaseServices.Entity = CType(Trans.GetObject(Sel.ObjectId, OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)

                    Select Case True
                        ' The selection filter already limits layers to the '-####' pattern;
                        ' IsSolTypeLayer applies the layer check again in code.
                        Case Admin.AutoCad.Layer.IsSolTypeLayer(Ent.Layer) AndAlso TypeOf Ent Is Polyline
                            Dim pLine As Polyline = CType(Trans.GetObject(Sel.ObjectId, OpenMode.ForRead), Polyline)
                            If pLine.Closed Then EntList.Add(New RectPolygon(pLine))
                    End Select
                Next

                EntList.Sort(Function(a, b) (-1 * a.Area.CompareTo(b.Area)))

                Return RectPolygon.Grouping(EntList)
            Catch ex As Exception
                Return New List(Of RectPolygon)
            Finally
                Trans.Dispose()
            End Try
        End Function

        ''' <summary>
        ''' Expects the list sorted by descending area, so each shape is only tested as a container
        ''' for later, no-larger shapes. A shape already marked as a child is never used as a
        ''' container. As a result, all shapes nested at any depth attach directly to the first
        ''' top-level shape that contains them. For example, A contains B, which contains C: both B
        ''' and C become children of A.
        ''' </summary>
        Private Shared Function Grouping(PolygonAreaDescList As List(Of RectPolygon)) As List(Of RectPolygon)
            For i As Integer = 0 To PolygonAreaDescList.Count - 1
                Dim Big As RectPolygon = PolygonAreaDescList.Item(i)

                ' Skipping children as containers keeps nesting one level deep.
                If Big.IsChild Then Continue For

                For k As Integer = i + 1 To PolygonAreaDescList.Count - 1
                    Dim Small As RectPolygon = PolygonAreaDescList.Item(k)
                    If Small.IsChild Then Continue For

                    If RectPolygon.IsContain(Big, Small) Then
                        Small.IsChild = True
                        Big.Children.Add(Small)
                    End If
                Next
            Next
            ' Only top-level shapes are returned; nested ones stay reachable through their
            ' parent's Children.
            Dim List As New List(Of RectPolygon)
            For Each X In PolygonAreaDescList
                If X.IsChild = False Then List.Add(X)
            Next

            ' Output order is by layer name ascending, then by area descending within a layer.
            List.Sort(Function(a, b)
                          If Not a.Layer = b.Layer Then Return a.Layer.CompareTo(b.Layer)
                          Return -1 * a.Area.CompareTo(b.Area)
                      End Function)

            Return List
        End Function

        ''' <summary>
        ''' Three-stage test, cheapest check first. A larger area rules out containment. Next the
        ''' rectangle corners from GetRectangleMinPoint and GetRectangleMaxPoint must nest. Last,
        ''' cPolyline.IsContain gets the final say on the small shape's bulge point array.
        ''' </summary>
        Private Shared Function IsContain(Big As RectPolygon, Small As RectPolygon) As Boolean
            If Big.Area < Small.Area Then Return False

            Dim BMinPoint As Point3d = Big.CPolyline.GetRectangleMinPoint
            Dim BMaxPoint As Point3d = Big.CPolyline.GetRectangleMaxPoint
            Dim SMinPoint As Point3d = Small.CPolyline.GetRectangleMinPoint
            Dim SMaxPoint As Point3d = Small.CPolyline.GetRectangleMaxPoint

            If Not RalriLia.RalriLiaGeometry.gfIsContainBoxBox(BMinPoint, BMaxPoint, SMinPoint, SMaxPoint) Then Return False

            Return Big.CPolyline.IsContain(Small.CPolyline.GetBulgePointArray)
        End Function

        ''' <summary>
        ''' Builds a filter equal to: an LWPolyline on any layer; or Text on a layer matching
        ''' '-####' or named '-Sol-E1'; or an Insert on a '-####' layer. DXF code 0 is the entity
        ''' type, 8 is the layer and -4 wraps the logical groups. In AutoCAD wildcards '#' matches
        ''' one digit. Returns Nothing when the prompt is cancelled or selects nothing.
        ''' </summary>
        Private Shared Function GetUserSelection() As SelectionSet
            Dim oEditor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim TypedValueList As New List(Of TypedValue)

            ' The outer '<or' group is never combined with anything else; the closing tags must
            ' pair up in the order listed or the filter is rejected.
            TypedValueList.Add(New TypedValue(-4, "<or"))
            TypedValueList.Add(New TypedValue(0, "LWPolyline"))
            TypedValueList.Add(New TypedValue(-4, "<or"))
            TypedValueList.Add(New TypedValue(-4, "<and"))
            TypedValueList.Add(New TypedValue(-4, "<or"))
            TypedValueList.Add(New TypedValue(8, "-####"))
            TypedValueList.Add(New TypedValue(8, "-Sol-E1"))
            TypedValueList.Add(New TypedValue(-4, "or>"))
            TypedValueList.Add(New TypedValue(0, "Text"))
            TypedValueList.Add(New TypedValue(-4, "and>"))
            TypedValueList.Add(New TypedValue(-4, "<and"))
            TypedValueList.Add(New TypedValue(8, "-####"))
            TypedValueList.Add(New TypedValue(0, "Insert"))
            TypedValueList.Add(New TypedValue(-4, "and>"))
            TypedValueList.Add(New TypedValue(-4, "or>"))
            TypedValueList.Add(New TypedValue(-4, "or>"))

            Dim PromptOptions As New PromptSelectionOptions With {
                .MessageForAdding = Constants.vbLf & "'-Sol-E1', '-####' 문자, '-####' 블록, 폴리선 선택: "}

            Dim SelFilt As New SelectionFilter(TypedValueList.ToArray)

            Dim PromptRes As PromptSelectionResult = oEditor.GetSelection(PromptOptions, SelFilt)
            ' The status check comes first, so Value is only read when the prompt succeeded.
            If Not PromptRes.Status = PromptStatus.OK OrElse PromptRes.Value.Count = 0 Then Return Nothing

            Return PromptRes.Value
        End Function

        ''' <summary>
        ''' Filter for LWPolylines on layers matching '-####' only; it returns Nothing on cancel or
        ''' an empty selection, like GetUserSelection.
        ''' </summary>
        Private Shared Function GetUserSelectionSolType() As SelectionSet
            Dim oEditor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim TypedValueList As New List(Of TypedValue)
            TypedValueList.Add(New TypedValue(-4, "<and"))
            TypedValueList.Add(New TypedValue(8, "-####"))
            TypedValueList.Add(New TypedValue(0, "LWPolyline"))
            TypedValueList.Add(New TypedValue(-4, "and>"))

            Dim PromptOptions As New PromptSelectionOptions With {
                .MessageForAdding = Constants.vbLf & "'-####' 레이어 폴리선 선택: "}

            Dim SelFilt As New SelectionFilter(TypedValueList.ToArray)

            Dim PromptRes As PromptSelectionResult = oEditor.GetSelection(PromptOptions, SelFilt)
            If Not PromptRes.Status = PromptStatus.OK OrElse PromptRes.Value.Count = 0 Then Return Nothing

            Return PromptRes.Value
        End Function
    End Class

    ''' <summary>
    ''' Closed polyline on a sol-type layer, with area and thickness converted by the
    ''' Common.AutoCad.Unit factors and rounded. It carries an entry value read from the extension
    ''' dictionary and, after grouping, an area formula made from its children.
    ''' </summary>
    Public Class Polygon
        Public CPolyline As cPolyline
        Public ReadOnly Property Area As Double
        ''' <summary>
        ''' Set only by SetFormula, which Grouping calls for top-level polygons; it stays Nothing
        ''' for children.
        ''' </summary>
        Public ReadOnly Property FormulaArea As String
        Public ReadOnly Property Thickness As Double
        Public ReadOnly Property LongSide As Double
        Public ReadOnly Property ShortSide As Double
        Public ReadOnly Property Layer As String
        Public ReadOnly Property Entry As String
        Public Property Children As List(Of Polygon)
        Public Property IsChild As Boolean
        Public ReadOnly Property Centroid As Point3d

        Public Sub New(Polyline As Polyline, Entry As String)
            Me.CPolyline = New cPolyline(Polyline)
            _Centroid = Me.CPolyline.GetCentroid

            ' Rounded to 3 decimals, away from zero, after unit conversion. Children with the same
            ' rounded area therefore merge into one term in SetFormula.
            _Area = Math.Round(Polyline.Area / Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero)
            Dim Horizontal As Double = Common.AutoCad.Util.GetHorizontal(Polyline)
            Dim Vertical As Double = Common.AutoCad.Util.GetVertical(Polyline)
            Dim Area As Double = Polyline.Area
            ' Long and short sides come from horizontal and vertical extents plus the raw,
            ' unconverted area, and Rule writes them into the two backing fields by reference.
            Rule.GetLongShortSideForUnit(Horizontal, Vertical, Area, _LongSide, _ShortSide)

            _Thickness = Math.Round(Polyline.Thickness / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

            _Layer = Polyline.Layer

            _Entry = Entry
            Me.Children = New List(Of Polygon)
        End Sub

        ''' <summary>
        ''' Builds the parent area followed by one '-' term per distinct child area, with a '*count'
        ''' suffix when an area repeats. For example, area 12.5 with children 2, 2 and 1.5 gives
        ''' "12.5-2*2-1.5", with terms in the dictionary's enumeration order. With no children it is
        ''' just "12.5".
        ''' </summary>
        Public Sub SetFormula()
            Dim FormulaList As New Dictionary(Of Double, Integer)

            For Each Child As Polygon In Me.Children
                ' Children are counted by their rounded Area value, so two children differing only
                ' beyond 3 decimals share a key.
                If FormulaList.ContainsKey(Child.Area) Then
                    FormulaList(Child.Area) += 1
                Else
                    FormulaList.Add(Child.Area, 1)
                End If
            Next

            Dim SB As New Text.StringBuilder
            SB.Append(CStr(Me.Area))

            For Each Pair As KeyValuePair(Of Double, Integer) In FormulaList
                Dim Formula As String

                If Pair.Value = 1 Then
                    Formula = Pair.Key
                Else
                    Formula = Pair.Key & "*" & Pair.Value
                End If

                ' The builder already holds the parent area, so every child term is preceded by
                ' '-'.
                If SB.Length > 0 Then SB.Append("-")
                SB.Append(Formula)
            Next

            _FormulaArea = SB.ToString
        End Sub

        ''' <summary>
        ''' Reads the given selection in the caller's transaction and does not dispose it. Each
        ''' closed polyline on a sol-type layer becomes a Polygon with its entry value from ExtDict.
        ''' The result is grouped top-level polygons with formulas set; any exception returns an
        ''' empty list.
        ''' </summary>
        Public Shared Function GetList(Trans As Transaction, Sels As SelectionSet) As List(Of Polygon)
            Dim EntList As New List(Of Polygon)

            Try
                For Each Sel As SelectedObject In Sels
                    Dim Ent As Autodesk.AutoCAD.DatabaseServices.Entity = CType(Trans.GetObject(Sel.ObjectId, OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)

                    Select Case True
                        Case Admin.AutoCad.Layer.IsSolTypeLayer(Ent.Layer) AndAlso TypeOf Ent Is Polyline
                            Dim pLine As Polyline = CType(Ent, Polyline)
                            If pLine.Closed Then EntList.Add(New Polygon(pLine, ExtDict.GetEntityValue_Entry(Trans, pLine)))
                    End Select

                Next

                ' Descending area order is a precondition of Grouping.
                EntList.Sort(Function(a, b) (-1 * a.Area.CompareTo(b.Area)))

                Return Grouping(EntList)
            Catch ex As Exception
                Return New List(Of Polygon)
            End Try
        End Function

        ''' <summary>
        ''' Convenience overload that prompts with the '-####' LWPolyline filter first and returns
        ''' an empty list if the user cancels or picks nothing.
        ''' </summary>
        Public Shared Function GetList(Trans As Transaction) As List(Of Polygon)
            Dim Sels As SelectionSet = GetUserSelection()

            If Sels Is Nothing Then Return New List(Of Polygon)

            Return GetList(Trans, Sels)
        End Function

        ''' <summary>
        ''' Same one-level containment grouping as RectPolygon.Grouping: the list must be
        ''' area-descending and nested shapes at any depth attach to their outermost container.
        ''' </summary>
        Private Shared Function Grouping(PolygonAreaDescList As List(Of Polygon)) As List(Of Polygon)
            For i As Integer = 0 To PolygonAreaDescList.Count - 1
                Dim Big As Polygon = PolygonAreaDescList.Item(i)

                If Big.IsChild Then Continue For

                For k As Integer = i + 1 To PolygonAreaDescList.Count - 1
                    Dim Small As Polygon = PolygonAreaDescList.Item(k)
                    If Small.IsChild Then Continue For

                    If Polygon.IsContain(Big, Small) Then
                        Small.IsChild = True
                        Big.Children.Add(Small)
                    End If
                Next
            Next

            Dim List As New List(Of Polygon)

            For Each X In PolygonAreaDescList
                If X.IsChild = False Then
                    ' SetFormula runs only after the nested loops, so every child is already
                    ' attached when the formula is built.
                    X.SetFormula()
                    List.Add(X)
                End If
            Next

            ' Ordered by layer, then entry, then area descending.
            List.Sort(Function(a, b) If(Not a.Layer = b.Layer, a.Layer.CompareTo(b.Layer), If(Not a.Entry = b.Entry, a.Entry.CompareTo(b.Entry), -1 * a.Area.CompareTo(b.Area))))

            Return List
        End Function

        ''' <summary>
        ''' Same three-stage test as RectPolygon.IsContain: area first, then rectangle corners, then
        ''' cPolyline.IsContain on the small shape's bulge points. The area comparison here uses the
        ''' rounded, unit-converted areas.
        ''' </summary>
        Private Shared Function IsContain(Big As Polygon, Small As Polygon) As Boolean
            If Big.Area < Small.Area Then Return False

            Dim BMinPoint As Point3d = Big.CPolyline.GetRectangleMinPoint
            Dim BMaxPoint As Point3d = Big.CPolyline.GetRectangleMaxPoint
            Dim SMinPoint As Point3d = Small.CPolyline.GetRectangleMinPoint
            Dim SMaxPoint As Point3d = Small.CPolyline.GetRectangleMaxPoint
            If Not RalriLia.RalriLiaGeometry.gfIsContainBoxBox(BMinPoint, BMaxPoint, SMinPoint, SMaxPoint) Then Return False

            Return Big.CPolyline.IsContain(Small.CPolyline.GetBulgePointArray)
        End Function

        ''' <summary>
        ''' Single-condition filter (LWPolyline on a '-####' layer) wrapped in an '&lt;and' group.
        ''' It returns Nothing when the prompt status is not OK or the selection is empty.
        ''' </summary>
        Private Shared Function GetUserSelection() As SelectionSet
            Dim oEditor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim TypedValueList As New List(Of TypedValue)

            TypedValueList.Add(New TypedValue(-4, "<and"))
            TypedValueList.Add(New TypedValue(8, "-####"))
            TypedValueList.Add(New TypedValue(0, "LWPolyline"))
            TypedValueList.Add(New TypedValue(-4, "and>"))

            Dim PromptOptions As New PromptSelectionOptions With {
                .MessageForAdding = Constants.vbLf & "'-####' 레이어 폴리선 선택: "}

            Dim SelFilt As New SelectionFilter(TypedValueList.ToArray)

            Dim PromptRes As PromptSelectionResult = oEditor.GetSelection(PromptOptions, SelFilt)
            If Not PromptRes.Status = PromptStatus.OK OrElse PromptRes.Value.Count = 0 Then Return Nothing

            Return PromptRes.Value
        End Function
    End Class
End Class
End Namespace
