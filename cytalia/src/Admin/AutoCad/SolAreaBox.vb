' Builds rectangular work areas from polylines in the active AutoCAD drawing and answers which
' area holds a given point. Polylines are read in a transaction into SolAreaBox instances holding
' their extents, polyline area, an entry string read through ExtDict and, in two paths, a label
' from a text whose box touches the polyline's top edge. GetMinBoxList sorts these by area, flags
' as IsMinBox the boxes that enclose no later box, returns only those, and prefixes each label
' with the labels of the boxes around it. SetFlowHeightDictionary can then map objects inside
' "-Sol-FH" polylines to that polyline's entry, which GetEntryDouble prefers over the box entry.
' FindBox and GetBoxEntry scan only IsMinBox boxes, while SelectWorkArea builds a box from two
' picked corners instead.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Common.AutoCad
Imports cytalia.Common.AutoCad.Geometry
Imports cytalia.Common.AutoCad.Selection
Imports cytalia.RalriLia
Imports cytalia.RalriLia.RalriLiaGeometry
Namespace Admin.AutoCad
''' <summary>
''' An axis-aligned rectangle given by two corners, plus the label, entry string, area and selection
''' mode that the lookups and selections below read.
''' </summary>
Public Class SolAreaBox

    ''' <summary>
    ''' Label text; after GetMinBoxList it holds the labels of every enclosing box followed by this
    ''' box's own label.
    ''' </summary>
    Public Text As String
    ''' <summary>
    ''' Lower-left corner. The polyline paths take it from GeometricExtents and GetWorkArea orders
    ''' the picked points, so it is never above or right of MaxPoint on either axis.
    ''' </summary>
    Public MinPoint As Point3d
    Public MaxPoint As Point3d
    ''' <summary>
    ''' Left and Bottom read MinPoint, so they change whenever MinPoint is reassigned.
    ''' </summary>
    Public ReadOnly Property Left As Double
        Get
            Return MinPoint.X
        End Get
    End Property
    Public ReadOnly Property Bottom As Double
        Get
            Return MinPoint.Y
        End Get
    End Property
    Private _Entry As String
    Private _Area As Double
    ''' <summary>
    ''' Only the three-argument constructor sets this, and GetWorkArea uses that constructor; boxes
    ''' from the other constructors keep the enum's default.
    ''' </summary>
    Public SelectionMode As PolygonSelectionMode

    Public Property Entry As String
        Set(value As String)
            Me._Entry = value
        End Set
        Get
            Return Me._Entry
        End Get
    End Property

    ''' <summary>
    ''' Polyline area in the polyline paths and 0 for boxes built without one; GetMinBoxList sorts
    ''' by it and FindMinAreaBox uses it to pick the smallest box.
    ''' </summary>
    Public Property Area As Double
        Set(value As Double)
            Me._Area = value
        End Set
        Get
            Return Me._Area
        End Get
    End Property

    Public IsMinBox As Boolean 'model에서 가장 작은 사각박스임

    'AutoCAD Select Polygon으로 작업 영역 설정시 사용됨
    Public Sub New(ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d, ByVal SelectionMode As PolygonSelectionMode)
        ' Chains to the five-argument constructor with empty entry and text and zero area, then
        ' stores the mode, which that constructor does not set.
        Me.New(MinPoint, MaxPoint, String.Empty, String.Empty, 0)
        Me.SelectionMode = SelectionMode
    End Sub

    Public Sub New(ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d)
        Me.New(MinPoint, MaxPoint, String.Empty, String.Empty, 0)
    End Sub

    Public Sub New(ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d, ByVal Entry As String)
        Me.New(MinPoint, MaxPoint, Entry, String.Empty, 0)
    End Sub

    Public Sub New(ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d, ByVal Entry As String, ByVal Text As String)
        Me.New(MinPoint, MaxPoint, Entry, Text, 0)
    End Sub

    Public Sub New(ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d, ByVal Entry As String, ByVal Text As String, ByVal Area As Double)

        Me.MinPoint = MinPoint
        Me.MaxPoint = MaxPoint
        Me.Entry = Entry
        Me.Text = Text
        Me.Area = Area
        ' Every box starts flagged as minimal, so FindBox and GetBoxEntry accept boxes that never
        ' went through GetMinBoxList; GetMinBoxList recomputes the flag.
        Me.IsMinBox = True

    End Sub

    ''' <summary>
    ''' Bounds are inclusive and Z is ignored: for a box from (0,0) to (10,5), the point (10,2,7)
    ''' counts as inside.
    ''' </summary>
    Public Function IsContain(Point As Point3d) As Boolean

        Return (Me.MinPoint.X <= Point.X AndAlso Me.MinPoint.Y <= Point.Y AndAlso
            Me.MaxPoint.X >= Point.X AndAlso Me.MaxPoint.Y >= Point.Y)

    End Function

    ''' <summary>
    ''' Stays Nothing until SetFlowHeightDictionary finds "-Sol-FH" polylines inside this box; keys
    ''' are the objects found inside those polylines.
    ''' </summary>
    Public FlowHeightDict As Dictionary(Of ObjectId, String)

    ''' <summary>
    ''' Uses the flow-height entry recorded for ObjectId when there is one, and otherwise the box's
    ''' own Entry, then parses that text as a number.
    ''' </summary>
    Public Function GetEntryDouble(ObjectId As ObjectId) As Double

        Dim strEntry As String

        If Me.FlowHeightDict Is Nothing Then
            strEntry = Me.Entry
        Else
            If Me.FlowHeightDict.ContainsKey(ObjectId) Then
                strEntry = Me.FlowHeightDict(ObjectId)
            Else
                strEntry = Me.Entry
            End If
        End If


        Dim dblEntry As Double

        ' The TryParse result is ignored: text that does not parse, such as an empty entry, leaves
        ' dblEntry at 0, so an unreadable entry and a real zero give the same result.
        Double.TryParse(strEntry, dblEntry)

        Return dblEntry

    End Function

    ''' <summary>
    ''' Pairs each polyline with the first text whose box touches the polyline's top edge, drops
    ''' polylines without such a text and repeated extents, then keeps only the minimal boxes and
    ''' fills their flow-height maps.
    ''' </summary>
    Public Shared Function GetSanAreaBoxList(Trans As Transaction) As List(Of SolAreaBox)

        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        Dim SanAreaBoxList As New List(Of SolAreaBox)

        Try

            ' If gfGetText returns no selection set, no polylines are read and an empty list is
            ' returned.
            Dim SelSet As SelectionSet = RalriLia.mAutoCADSelection.gfGetText(Editor, "!솔영역")

            If SelSet Is Nothing Then
                Return SanAreaBoxList
            End If

            Dim TextBoxList As New List(Of SolAreaBox)
            Dim SanBoxList As SelectionSet
            Dim nCntA As Integer = SelSet.Count - 1
            For iCnt As Integer = 0 To nCntA
                ' The result of GetObject is cast to DBText; an object of another type makes the
                ' cast throw, and the Catch then returns the list built so far.
                Dim Text As DBText = Trans.GetObject(SelSet(iCnt).ObjectId, OpenMode.ForRead)
                TextBoxList.Add(New SolAreaBox(Text.GeometricExtents.MinPoint,
                                   Text.GeometricExtents.MaxPoint, String.Empty, Text.TextString))
            Next

            SanBoxList = RalriLia.mAutoCADSelection.gfGetPolyline(Editor, "!솔영역", New Integer() {170, 70})

            If SanBoxList Is Nothing Then
                Return SanAreaBoxList
            End If


            Dim nCntB = SanBoxList.Count - 1

            Dim LayerDic As New Dictionary(Of String, SolAreaBox)
            For Each SelObj As SelectedObject In SanBoxList
                Dim Polyline As Polyline = Trans.GetObject(SelObj.ObjectId, OpenMode.ForRead)
                Dim strEntry As String = ExtDict.GetEntityValue_Entry(Trans, Polyline)
                Dim EntBxExt As Extents3d = Polyline.GeometricExtents
                ' The segment runs along the polyline's top edge, from (MinX, MaxY) to (MaxX,
                ' MaxY) at Z 0, so only a text touching that edge labels the box.
                Dim TextIndex As Integer = IntersectTextAndLine(New Point3d(EntBxExt.MinPoint.X, EntBxExt.MaxPoint.Y, 0), New Point3d(EntBxExt.MaxPoint.X, EntBxExt.MaxPoint.Y, 0), TextBoxList)

                If TextIndex >= 0 Then
                    Dim Box As New SolAreaBox(EntBxExt.MinPoint, EntBxExt.MaxPoint, strEntry, TextBoxList(TextIndex).Text, Polyline.Area)
                    ' Extents rounded to two decimals form the key, so a polyline whose extents
                    ' match an earlier one after rounding is skipped and the first one stays.
                    Dim strBoxKey As String = GetBoxKeyString(Box)
                    If LayerDic.ContainsKey(strBoxKey) = False Then
                        LayerDic.Add(strBoxKey, Box)
                        SanAreaBoxList.Add(Box)
                    End If
                End If

            Next

            LayerDic.Clear()
            LayerDic = Nothing
            TextBoxList.Clear()
            TextBoxList = Nothing

            ' GetMinBoxList sorts SanAreaBoxList in place by descending area and returns a new
            ' list that holds only the minimal boxes.
            Dim MinAreaBoxList As List(Of SolAreaBox) = GetMinBoxList(SanAreaBoxList)

            SetFlowHeightDictionary(Editor, Trans, MinAreaBoxList)

            Return MinAreaBoxList

        Catch ex As Exception
            ' On failure the unfiltered boxes are returned without flow-height maps; if the
            ' failure happened after GetMinBoxList ran, that list is already sorted by area.
            Return SanAreaBoxList
        End Try


    End Function

    ''' <summary>
    ''' Joins the four corner coordinates, rounded half away from zero to two decimals, with "|".
    ''' For example, a box from (1.234, 5.678) to (9.1, 2) gives "1.23|5.68|9.1|2".
    ''' </summary>
    Private Shared Function GetBoxKeyString(ByVal Box As SolAreaBox) As String

        Dim nRound As Integer = 2

        Return Math.Round(Box.MinPoint.X, nRound, MidpointRounding.AwayFromZero) & "|" & Math.Round(Box.MinPoint.Y, nRound, MidpointRounding.AwayFromZero) & "|" &
                Math.Round(Box.MaxPoint.X, nRound, MidpointRounding.AwayFromZero) & "|" & Math.Round(Box.MaxPoint.Y, nRound, MidpointRounding.AwayFromZero)

    End Function

    ''' <summary>
    ''' Matches polylines to texts like GetSanAreaBoxList, but keeps every matched polyline,
    ''' duplicates included, and does no minimal-box filtering or flow-height mapping.
    ''' </summary>
    Public Shared Function GetDependentBoxList(ByVal Trans As Transaction) As List(Of SolAreaBox)

        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        Dim DependentList As New List(Of SolAreaBox)


        Try
            Dim SelSet As SelectionSet = RalriLia.mAutoCADSelection.gfGetText(Editor, "!솔영역")

            If SelSet Is Nothing Then
                Return DependentList
            End If

            Dim TextBoxList As New List(Of SolAreaBox)
            Dim SanBoxList As SelectionSet
            Dim nCntA As Integer = SelSet.Count - 1
            For iCnt As Integer = 0 To nCntA
                Dim Text As DBText = Trans.GetObject(SelSet(iCnt).ObjectId, OpenMode.ForRead)
                TextBoxList.Add(New SolAreaBox(Text.GeometricExtents.MinPoint,
                                   Text.GeometricExtents.MaxPoint, String.Empty, Text.TextString))
            Next

            SanBoxList = RalriLia.mAutoCADSelection.gfGetPolyline(Editor, "!솔영역", New Integer() {170, 70})

            If SanBoxList Is Nothing Then
                Return DependentList
            End If


            Dim nCntB = SanBoxList.Count - 1

            For iCnt As Integer = 0 To nCntB
                Dim Polyline As Polyline = Trans.GetObject(SanBoxList(iCnt).ObjectId, OpenMode.ForRead)
                Dim strEntry As String = ExtDict.GetEntityValue_Entry(Trans, Polyline)
                ' Extents are read again from GeometricExtents for each coordinate, and the
                ' top-edge segment is the same as in GetSanAreaBoxList.
                Dim TextIndex As Integer = IntersectTextAndLine(New Point3d(Polyline.GeometricExtents.MinPoint.X, Polyline.GeometricExtents.MaxPoint.Y, 0), New Point3d(Polyline.GeometricExtents.MaxPoint.X, Polyline.GeometricExtents.MaxPoint.Y, 0), TextBoxList)

                If TextIndex >= 0 Then
                    Dim Box As New SolAreaBox(Polyline.GeometricExtents.MinPoint, Polyline.GeometricExtents.MaxPoint, strEntry,
                                              TextBoxList.Item(TextIndex).Text, Polyline.Area)
                    DependentList.Add(Box)
                End If

            Next

            Return DependentList

        Catch ex As Exception
            Return DependentList
        End Try

    End Function

    ''' <summary>
    ''' Uses its own transaction and reads no texts, so every box's Text is empty. It returns only
    ''' the minimal boxes and, when UseFlexHeight is True, fills their flow-height maps.
    ''' </summary>
    Public Shared Function GetDependentBoxListOnly(ByVal UseFlexHeight As Boolean) As List(Of SolAreaBox)

        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim Db As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database

        Dim DependentList As New List(Of SolAreaBox)

        ' The transaction only reads objects and is disposed in Finally without a commit, which
        ' also covers the early return when no polylines are selected.
        Dim TRx As Transaction = Db.TransactionManager.StartTransaction
        Try

            Dim SanBoxList As SelectionSet = RalriLia.mAutoCADSelection.gfGetPolyline(Editor, "!솔영역", New Integer() {170, 70})

            If SanBoxList Is Nothing Then
                Return DependentList
            End If

            Dim nCntB = SanBoxList.Count - 1

            For iCnt As Integer = 0 To nCntB
                Dim Polyline As Polyline = TRx.GetObject(SanBoxList(iCnt).ObjectId, OpenMode.ForRead)
                Dim strEntry As String = ExtDict.GetEntityValue_Entry(TRx, Polyline)
                Dim Box As New SolAreaBox(Polyline.GeometricExtents.MinPoint, Polyline.GeometricExtents.MaxPoint, strEntry, String.Empty, Polyline.Area)
                DependentList.Add(Box)
            Next

            Dim MinAreaBoxList As List(Of SolAreaBox) = GetMinBoxList(DependentList)

            If UseFlexHeight Then
                SetFlowHeightDictionary(Editor, TRx, MinAreaBoxList)
            End If

            Return MinAreaBoxList

        Catch ex As Exception
            ' On failure DependentList is returned with all boxes, not only the minimal ones; it
            ' may already be re-sorted by GetMinBoxList.
            Return DependentList
        Finally
            TRx.Dispose()
        End Try


    End Function

    ''' <summary>
    ''' The view in effect before the loop is set back after all polygon selections. An area with no
    ''' flow-height polygons keeps FlowHeightDict as Nothing, so GetEntryDouble falls back to Entry.
    ''' An object inside two flow-height polygons of one area keeps the entry of the polygon
    ''' handled last.
    ''' </summary>
    Private Shared Sub SetFlowHeightDictionary(Editor As Autodesk.AutoCAD.EditorInput.Editor, Trans As Transaction, SolAeraList As List(Of SolAreaBox))

        ' The view is captured before the loop because the area and polygon selections run while
        ' it is in effect, and it is set back once they are done.
        Using VT As ViewTableRecord = Editor.GetCurrentView
            For Each Area As SolAreaBox In SolAeraList
                Dim FlowHeightList As SelectionSet = GetFlowHeightList(Editor, Trans, Area)
                If FlowHeightList Is Nothing Then
                    Continue For
                End If

                ' The dictionary is created as soon as the area has any "-Sol-FH" polyline. If
                ' none of those polylines holds objects, it stays empty and GetEntryDouble still
                ' falls back to Entry.
                Area.FlowHeightDict = New Dictionary(Of ObjectId, String)
                For Each obj As SelectedObject In FlowHeightList
                    Dim Poly As Polyline = Trans.GetObject(obj.ObjectId, OpenMode.ForRead)
                    ' Selects the objects inside this flow-height polygon; a polygon whose
                    ' selection fails or finds nothing adds no keys.
                    Dim FlowHeightItemList As SelectionSet = GetFlowHeightItemList(Editor, Trans, Poly)
                    If FlowHeightItemList Is Nothing Then
                        Continue For
                    End If

                    Dim strEntry As String = ExtDict.GetEntityValue_Entry(Trans, Poly)
                    For Each item As SelectedObject In FlowHeightItemList
                        Area.FlowHeightDict(item.ObjectId) = strEntry
                    Next
                Next

            Next
            Editor.SetCurrentView(VT)
        End Using

    End Sub
    ''' <summary>
    ''' Window-selects, over the area's rectangle, LWPolyline entities on layer "-Sol-FH", with both
    ''' conditions joined by an AND group. Any status other than OK, including finding nothing,
    ''' yields Nothing.
    ''' </summary>
    Private Shared Function GetFlowHeightList(Editor As Autodesk.AutoCAD.EditorInput.Editor, Trans As Transaction, Area As SolAreaBox) As SelectionSet

        Dim TypVals As New List(Of TypedValue)
        TypVals.Add(New TypedValue(DxfCode.Operator, "<and"))
        TypVals.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
        TypVals.Add(New TypedValue(DxfCode.LayerName, "-Sol-FH"))
        TypVals.Add(New TypedValue(DxfCode.Operator, "and>"))

        Dim Result As PromptSelectionResult =
            Geometry.SelectByArea(Editor, False, Area, PolygonSelectionMode.Window, TypVals.ToArray)

        If Result.Status <> PromptStatus.OK Then
            Return Nothing
        End If

        Return Result.Value
    End Function

    ''' <summary>
    ''' Window-selects objects inside the polygon with an empty filter, so entities of any type or
    ''' layer count. Any status other than OK yields Nothing.
    ''' </summary>
    Private Shared Function GetFlowHeightItemList(Editor As Autodesk.AutoCAD.EditorInput.Editor, Trans As Transaction, Polygon As Polyline) As SelectionSet

        Dim Result As PromptSelectionResult =
            Common.AutoCad.Selection.SelectByPolygon(Editor, False, Polygon, PolygonSelectionMode.Window, {})

        If Result.Status <> PromptStatus.OK Then
            Return Nothing
        End If

        Return Result.Value
    End Function
    ''' <summary>
    ''' Picks the box with the smallest Area among those gfIsContainBoxPoint reports as holding the
    ''' point. Because the comparison is strict, a tie keeps the earlier box: areas 50, 20, 20 that
    ''' all hold the point give index 1.
    ''' </summary>
    Public Shared Function FindMinAreaBox(ByVal BoxList As List(Of SolAreaBox), ByVal CheckPoint As Point3d) As SolAreaBox

        Dim nIndex As Integer = -1
        Dim dblArea As Double
        For iCnt As Integer = 0 To BoxList.Count - 1
            Dim TemBox As SolAreaBox = BoxList(iCnt)
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(TemBox.MinPoint, TemBox.MaxPoint, CheckPoint) Then
                If nIndex = -1 Then
                    nIndex = iCnt
                    dblArea = TemBox.Area
                Else
                    If dblArea > TemBox.Area Then
                        nIndex = iCnt
                        dblArea = TemBox.Area
                    End If
                End If
            End If
        Next

        If nIndex = -1 Then
            Return Nothing
        Else
            ' Returns a new box that copies only the corners; Entry, Text and Area are empty or
            ' zero, IsMinBox is True, and the caller cannot identify the list item it came from.
            Dim Box As New SolAreaBox(BoxList.Item(nIndex).MinPoint, BoxList.Item(nIndex).MaxPoint, String.Empty)
            Return Box
        End If

    End Function
    ''' <summary>
    ''' Same search as the single-point overload, with the test made by the gfIsContainBoxPoint
    ''' overload that takes the point array.
    ''' </summary>
    Public Shared Function FindMinAreaBox(ByVal BoxList As List(Of SolAreaBox), ByVal CheckPoints As Point3d()) As SolAreaBox


        Dim nIndex As Integer = -1
        Dim dblArea As Double
        For iCnt As Integer = 0 To BoxList.Count - 1
            Dim TemBox As SolAreaBox = BoxList(iCnt)
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(TemBox.MinPoint, TemBox.MaxPoint, CheckPoints) Then
                If nIndex = -1 Then
                    nIndex = iCnt
                    dblArea = TemBox.Area
                Else
                    If dblArea > TemBox.Area Then
                        nIndex = iCnt
                        dblArea = TemBox.Area
                    End If
                End If
            End If
        Next

        If nIndex = -1 Then
            Return Nothing
        Else
            Dim Box As New SolAreaBox(BoxList.Item(nIndex).MinPoint, BoxList.Item(nIndex).MaxPoint, String.Empty)
            Return Box
        End If

    End Function
    ''' <summary>
    ''' Returns the numeric entry of the first IsMinBox box, in list order, whose inclusive bounds
    ''' hold FindPoint. An empty list, no match or an entry that does not parse all return 0.
    ''' </summary>
    Public Shared Function GetBoxEntry(ByVal BoxList As List(Of SolAreaBox), ByVal FindPoint As Point3d, ObjectId As ObjectId) As Double

        If BoxList.Count = 0 Then
            Return 0
        End If

        For Each Box As SolAreaBox In BoxList
            ' If minimal boxes overlap, list order decides which entry is used.
            If Box.IsMinBox AndAlso Box.IsContain(FindPoint) Then
                Return Box.GetEntryDouble(ObjectId)
            End If
        Next

        Return 0
    End Function

    ''' <summary>
    ''' Returns the first IsMinBox box in list order whose inclusive bounds hold the point, or
    ''' Nothing.
    ''' </summary>
    Public Shared Function FindBox(ByVal BoxList As List(Of SolAreaBox), ByVal FindPoint As Point3d) As SolAreaBox

        If BoxList.Count = 0 Then
            Return Nothing
        End If

        For Each Box As SolAreaBox In BoxList
            If Box.IsMinBox AndAlso Box.IsContain(FindPoint) Then
                Return Box
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Same as the List overload for any sequence; Count here is the LINQ extension, so a sequence
    ''' that is not a collection is enumerated once for the count and again in the loop.
    ''' </summary>
    Public Shared Function FindBox(ByVal BoxList As IEnumerable(Of SolAreaBox), ByVal FindPoint As Point3d) As SolAreaBox

        If BoxList.Count = 0 Then
            Return Nothing
        End If

        For Each Box As SolAreaBox In BoxList
            If Box.IsMinBox AndAlso Box.IsContain(FindPoint) Then
                Return Box
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the index of the first text box, in list order, that gfIsIntersectBoxLine reports as
    ''' crossing the segment or that holds either endpoint of the segment, and -1 when none matches.
    ''' </summary>
    Private Shared Function IntersectTextAndLine(ByVal sPoint1 As Point3d, ByVal sPoint2 As Point3d, ByVal TextBoxList As List(Of SolAreaBox)) As Integer

        Dim nCnt As Integer = TextBoxList.Count - 1
        For iCnt As Integer = 0 To nCnt
            Dim gBox As SolAreaBox = TextBoxList(iCnt)
            If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(gBox.MinPoint, gBox.MaxPoint,
                                                   sPoint1, sPoint2) Then
                Return iCnt
            Else
                ' The endpoint tests are checked after the intersection test, so a text box
                ' holding an endpoint still matches when gfIsIntersectBoxLine does not report it.
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(gBox.MinPoint, gBox.MaxPoint,
                                                      sPoint1) Then
                    Return iCnt
                ElseIf RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(gBox.MinPoint, gBox.MaxPoint,
                                                          sPoint2) Then
                    Return iCnt
                End If
            End If

        Next

        Return -1

    End Function

    ''' <summary>
    ''' Flags, returns and relabels the minimal boxes. The Sort mutates the caller's list and its
    ''' box objects, because List(Of T).Sort works in place and the boxes are reference types.
    ''' </summary>
    Private Shared Function GetMinBoxList(ByRef sKindBoxs As List(Of SolAreaBox)) As List(Of SolAreaBox)

        ' Negating CompareTo sorts by descending area, so every later box has an area no larger
        ' than the current one, and only those later boxes are tested for containment.
        sKindBoxs.Sort(Function(A As SolAreaBox, B As SolAreaBox) A.Area.CompareTo(B.Area) * -1)

        Dim nCnt As Integer = sKindBoxs.Count - 1
        For ikCnt As Integer = 0 To nCnt
            Dim Box As SolAreaBox = sKindBoxs(ikCnt)
            Box.IsMinBox = True
            For jkCnt As Integer = ikCnt + 1 To nCnt
                Dim fBox As SolAreaBox = sKindBoxs(jkCnt)
                ' A box stops being minimal as soon as gfIsContainBoxBox_Round holds with it as
                ' the first pair and any later, smaller-or-equal box as the second.
                If gfIsContainBoxBox_Round(Box.MinPoint, Box.MaxPoint, fBox.MinPoint, fBox.MaxPoint) = True Then
                    Box.IsMinBox = False
                    Exit For
                End If
            Next
            sKindBoxs(ikCnt) = Box
        Next

        Dim MinKindBoxs As List(Of SolAreaBox) = New List(Of SolAreaBox)

        ' For each minimal box, every non-minimal box that passes gfIsContainBoxBox_Round with it
        ' as the second pair is gathered as one of its enclosing boxes.
        For ikCnt As Integer = 0 To nCnt
            If sKindBoxs(ikCnt).IsMinBox Then
                Dim gBoxs As List(Of SolAreaBox) = New List(Of SolAreaBox)
                Dim sBox As SolAreaBox = sKindBoxs(ikCnt)
                gBoxs.Add(sBox)
                For jkCnt As Integer = 0 To nCnt
                    If sKindBoxs(jkCnt).IsMinBox = False Then
                        Dim fBox As SolAreaBox = sKindBoxs(jkCnt)
                        If gfIsContainBoxBox_Round(fBox.MinPoint, fBox.MaxPoint, sBox.MinPoint, sBox.MaxPoint) Then
                            gBoxs.Add(fBox)
                        End If
                    End If
                Next

                ' Largest box first, so labels are joined from outside to inside. For example, an
                ' outer "A" of area 100, a middle "B" of area 40 and a minimal "C" of area 10 give
                ' Text "ABC". List.Sort is unstable, so the order of equal areas is not fixed.
                gBoxs.Sort(Function(A As SolAreaBox, B As SolAreaBox) A.Area.CompareTo(B.Area) * -1)
                Dim nBoxsCnt As Integer = gBoxs.Count - 1
                Dim strAreaName As String = gBoxs.Item(0).Text
                For kkCnt As Integer = 1 To nBoxsCnt
                    strAreaName = strAreaName & gBoxs.Item(kkCnt).Text
                Next
                sBox.Text = strAreaName
                ' Non-minimal boxes are not returned; their labels survive only inside the Text of
                ' the minimal boxes they enclose.
                MinKindBoxs.Add(sBox)
            End If
        Next

        Return MinKindBoxs

    End Function
    Public Shared Function GetWorkAreasUseFlexHeight() As SolAreaBox()
        Return GetWorkAreas(True)
    End Function
    Public Shared Function GetWorkAreas() As SolAreaBox()
        Return GetWorkAreas(False)
    End Function
    ''' <summary>
    ''' Returns Nothing rather than an empty array when no boxes are found, so callers must test for
    ''' Nothing.
    ''' </summary>
    Private Shared Function GetWorkAreas(UseFlexHeight As Boolean) As SolAreaBox()
        Dim SolAreaBoxList As List(Of SolAreaBox) = SolAreaBox.GetDependentBoxListOnly(UseFlexHeight)
        If SolAreaBoxList.Count = 0 Then
            Return Nothing
        End If
        Return SolAreaBoxList.ToArray
    End Function

    ''' <summary>
    ''' Asks for a first point and then an opposite corner, with a rubber-band rectangle drawn from
    ''' the first point. Cancelling either prompt, or any other status that is not OK, returns
    ''' Nothing.
    ''' </summary>
    Public Shared Function SelectWorkArea(Editor As Autodesk.AutoCAD.EditorInput.Editor, CommandDescription As String) As SolAreaBox

        Dim pPro As New PromptPointOptions(vbLf & CommandDescription & " - 사각영역을 지정하세요!")

        Dim PtRes As PromptPointResult
        PtRes = Editor.GetPoint(pPro)

        If PtRes.Status <> PromptStatus.OK Then
            Return Nothing
        End If

        Dim StartPoint As Point3d = PtRes.Value

        Dim pCor As New PromptCornerOptions(vbLf & CommandDescription & " - 반대 구석 지정", StartPoint)

        Dim pCorRes = Editor.GetCorner(pCor)

        If pCorRes.Status <> PromptStatus.OK Then
            Return Nothing
        End If

        Dim EndPoint As Point3d = pCorRes.Value

        Return GetWorkArea(StartPoint, EndPoint)

    End Function

    ''' <summary>
    ''' Orders the two corners into min and max per axis, using StartPoint.Z for both, and picks the
    ''' selection mode from the direction of the pick.
    ''' </summary>
    Private Shared Function GetWorkArea(ByVal StartPoint As Point3d, ByVal EndPoint As Point3d) As SolAreaBox


        ' For example, start (10,5) and end (2,8) give min (2,5) and max (10,8).
        Dim minPoint As Point3d = New Point3d(
                                              If(StartPoint.X < EndPoint.X,
                                                                          StartPoint.X,
                                                                          EndPoint.X),
                                                                          If(StartPoint.Y < EndPoint.Y, StartPoint.Y, EndPoint.Y),
                                                                          StartPoint.Z)

        Dim maxPoint As Point3d = New Point3d(
                                              If(StartPoint.X > EndPoint.X,
                                                 StartPoint.X,
                                                 EndPoint.X),
                                                 If(StartPoint.Y > EndPoint.Y, StartPoint.Y, EndPoint.Y),
                                                 StartPoint.Z)

        Dim SelectionMode As PolygonSelectionMode


        ' A pick from left to right gives Window and any other pick gives Crossing, as in
        ' AutoCAD's own rectangle selection; equal X values count as Crossing.
        If StartPoint.X < EndPoint.X Then
            SelectionMode = PolygonSelectionMode.Window
        Else
            SelectionMode = PolygonSelectionMode.Crossing
        End If

        Return New SolAreaBox(minPoint, maxPoint, SelectionMode)

    End Function

    ''' <summary>
    ''' Reloads the minimal boxes without flow-height maps and returns the first whose inclusive
    ''' bounds hold the point, complete with Entry and Area, or Nothing when none does.
    ''' </summary>
    Public Shared Function GetWorkArea(InSidePoint As Point3d) As SolAreaBox

        Dim SolAreaBoxList As List(Of SolAreaBox) = SolAreaBox.GetDependentBoxListOnly(False)

        If SolAreaBoxList.Count = 0 Then
            Return Nothing
        End If

        For Each Area As SolAreaBox In SolAreaBoxList
            If Area.IsContain(InSidePoint) Then
                Return Area
            End If
        Next
        Return Nothing
    End Function

End Class
End Namespace
