' Places and repositions structural symbol texts in the active drawing, for entities on four
' layers that the code's own comments label as columns, girders, slabs and retaining walls. Run
' asks the user to select elements of one kind or of several kinds. For each element it erases any
' existing symbol text sitting at the element's computed insert point and writes a new text there,
' all inside one transaction committed once after the loop. RunTextMove instead matches existing
' girder and wall symbols to selected polylines and moves each one onto its polyline's quarter
' point. The nested item classes share the transaction, the current-space record and an
' ObjectIdCollection of erased ids, which both commands pass to ReclaimMemory only after
' committing.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
''' <summary>
''' Reads its one setting, the text height, once at construction, so a new instance picks up a
''' changed file value while an existing instance keeps the old height.
''' </summary>
Friend Class cCmd_WriteSymbolText
    ''' <summary>
    ''' Height given to every symbol text that Run writes; RunTextMove only moves texts and leaves
    ''' their height alone.
    ''' </summary>
    Private _Entry_TextHeight As Double
    Public Sub New()
        Dim strValue As String = ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
        ' An empty value falls back to 200. The string is then converted implicitly to Double on
        ' the next line, so a non-numeric setting makes the constructor throw.
        If strValue.Length = 0 Then strValue = 200
        _Entry_TextHeight = strValue
    End Sub
    ''' <summary>
    ''' Chooses which element kinds Run selects, which symbol color its replacement list is drawn
    ''' from, and which count it reports. All covers columns, girders and slabs but not walls, as
    ''' both its selection filter and its final message show.
    ''' </summary>
    Public Enum WriteKindOption
        All
        Pillar
        Girder
        Slab
        Wall
    End Enum
    ''' <summary>
    ''' Moves existing girder and wall symbol texts to the quarter point of the polyline they lie
    ''' on. Returns False when either selection is cancelled or empty, when no text is found, or on
    ''' any exception; in those cases nothing is committed, so disposing the transaction discards
    ''' any changes.
    ''' </summary>
    Public Function RunTextMove() As Boolean
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim msg As String = "보, 옹벽 부호 이동(1/4 지점)"
        Admin.AutoCad.Editor.WriteMessage(Editor, msg)
        Dim Db As Database = Editor.Document.Database
        ' The transaction is started before the prompts so every later GetObject call and every
        ' move share it.
        Dim Trans As Transaction = Db.TransactionManager.StartTransaction
        Try
            '건물선택
            Dim GirderWallSelSet As SelectionSet = GetGirderWallByUser(Editor)
            If GirderWallSelSet Is Nothing Then Return False
            ' Candidate symbols are collected without a prompt, by a crossing window over the
            ' current screen area, so only symbols in view can be matched or moved.
            Dim SymbolSelSet As SelectionSet = GetSymbolsByGirderWallColorAtScreen(Editor)
            If SymbolSelSet Is Nothing Then Return False
            Dim Count As Integer
            '부호정보
            Dim SymbolTextList As New List(Of _SymbolText)
            For Each SelObj As SelectedObject In SymbolSelSet
                ' Anything the wildcard type filter admits that is not a DBText is skipped by the
                ' TryCast.
                Dim DBText As DBText = TryCast(Trans.GetObject(SelObj.ObjectId, OpenMode.ForWrite), DBText)
                If DBText Is Nothing Then Continue For
                SymbolTextList.Add(New _SymbolText(DBText))
            Next
            If SymbolTextList.Count = 0 Then Return False
            'Edit
            Dim Btr As BlockTableRecord = Trans.GetObject(Db.CurrentSpaceId, OpenMode.ForWrite)
            Dim Erased As New ObjectIdCollection
            For Each SelObj As SelectedObject In GirderWallSelSet
                Dim Entity As Entity = Trans.GetObject(SelObj.ObjectId, OpenMode.ForWrite)
                Select Case Entity.Layer
                    Case "-0003"
                        '보
                        Dim Girder As New _Girder(Entity, Editor, Trans, Btr, Erased, "G1")
                        If Girder.IsErrorItem = True Then Continue For
                        Dim SymbolText As _SymbolText = Girder.GetSymbolText(SymbolTextList)
                        If SymbolText Is Nothing Then Continue For
                        Dim DBText As DBText = Trans.GetObject(SymbolText.ObjectId, OpenMode.ForWrite)
                        Dim pt As Autodesk.AutoCAD.Geometry.Point3d = DBText.Position

                        ' A symbol already at the quarter point is neither rewritten nor counted,
                        ' so Count reports only texts actually moved.
                        If pt.Equals(Girder.QuarterPoint) = True Then Continue For
                        DBText.Position = Girder.QuarterPoint
                        Count += 1
                    Case "-0005"
                        '옹벽
                        Dim Wall As New _Wall(Entity, Editor, Trans, Btr, Erased, "W1")
                        If Wall.IsErrorItem = True Then Continue For
                        Dim SymbolText As _SymbolText = Wall.GetSymbolText(SymbolTextList)
                        If SymbolText Is Nothing = False Then
                            Dim DBText As DBText = Trans.GetObject(SymbolText.ObjectId, OpenMode.ForWrite)
                            Dim pt As Autodesk.AutoCAD.Geometry.Point3d = DBText.Position
                            If pt.Equals(Wall.QuarterPoint) = True Then Continue For
                            DBText.Position = Wall.QuarterPoint
                            Count += 1
                        End If
                End Select
            Next
            ' The commit comes before ReclaimMemory, which receives the collected ids only once
            ' the erasures are final.
            Trans.Commit()
            [Erase].ReclaimMemory(Editor, Erased)
            Editor.WriteMessage(vbLf & msg & " 완료! (" & Count.ToString & " 개)")
            Return True
        Catch ex As Exception
            ' Any exception leaves the transaction uncommitted, so the Finally disposal discards
            ' every move made so far.
            Admin.AutoCad.Editor.WriteMessageError(Editor, msg, ex)
            Return False
        Finally
            Trans.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Writes a symbol text at each selected element's insert point. That text is WriteText for
    ''' every element, or, when WriteText is empty, the default code C1, G1, S1 or W1 for the
    ''' element's kind. Returns False if the selection is cancelled or empty, or if a failure occurs
    ''' outside the per-entity handler; per-entity failures are logged and the remaining work is
    ''' still committed.
    ''' </summary>
    Public Function Run(WriteKind As WriteKindOption, WriteText As String) As Boolean
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        ' The document lock is held for the whole operation, covering the prompts, the transaction
        ' and the final message.
        Using Editor.Document.LockDocument
            Common.AutoCad.Version.SetFocusToDwgView()
            Dim WriteKindText As String = ""
            Select Case WriteKind
                Case WriteKindOption.All : WriteKindText = "기둥/보/슬래브부호 뿌리기"
                Case WriteKindOption.Pillar : WriteKindText = "기둥부호 뿌리기"
                Case WriteKindOption.Girder : WriteKindText = "보부호 뿌리기"
                Case WriteKindOption.Slab : WriteKindText = "슬래브부호 뿌리기"
                Case WriteKindOption.Wall : WriteKindText = "옹벽부호 뿌리기"
            End Select
            Admin.AutoCad.Editor.WriteMessage(Editor, WriteKindText)
            Dim Db As Database = Editor.Document.Database
            Dim Trans As Transaction = Db.TransactionManager.StartTransaction
            Try
                '건물선택
                Dim SelSet As SelectionSet = GetStructAllByUser(Editor, WriteKind)
                If SelSet Is Nothing Then Return False
                Dim Layer As LayerTable = Trans.GetObject(Db.LayerTableId, OpenMode.ForWrite)
                ' The symbol layer must exist before WriteText assigns new texts to it, so it is
                ' created before the loop.
                Admin.AutoCad.Layer.CreateLayer(Trans, Db, Layer, "!솔부호")
                Dim SolSelect As New SolSelect
                Dim TextList As List(Of DBText) = Nothing
                ' Existing symbols that may be replaced are chosen by color index, matching the
                ' ColorIndex each item class gives its own texts: 2 for columns, 3 for girders, 4
                ' for slabs and 5 for walls. For All, GetSolSymbolList is called with Nothing in
                ' place of a color list.
                Select Case WriteKind
                    Case WriteKindOption.All : TextList = SolSelect.GetSolSymbolList(Editor, Trans, Nothing)
                    Case WriteKindOption.Pillar : TextList = SolSelect.GetSolSymbolColorList(Editor, Trans, {2})
                    Case WriteKindOption.Girder : TextList = SolSelect.GetSolSymbolColorList(Editor, Trans, {3})
                    Case WriteKindOption.Slab : TextList = SolSelect.GetSolSymbolColorList(Editor, Trans, {4})
                    Case WriteKindOption.Wall : TextList = SolSelect.GetSolSymbolColorList(Editor, Trans, {5})
                End Select

                ' An element is counted only after its text is written, so skipped or failed
                ' elements are left out of the counts.
                Dim pCount As Integer, gCount As Integer, sCount As Integer, wCount As Integer
                Dim Btr As BlockTableRecord = Trans.GetObject(Db.CurrentSpaceId, OpenMode.ForWrite)
                ' An empty WriteText selects each kind's default code; any other text is written
                ' verbatim on every element regardless of kind.
                Dim IsSymbolCreate As Boolean = WriteText.Length = 0
                Dim ErrorLog As New Common.IO.CadErrorLog(WriteKindText)
                ' Collects the ids of arcs, circles and ellipses replaced by polylines, plus the
                ' symbol texts removed by EraseText, for ReclaimMemory after the commit.
                Dim Erased As New ObjectIdCollection
                For Each SelObj As SelectedObject In SelSet
                    Dim Entity As Entity = Trans.GetObject(SelObj.ObjectId, OpenMode.ForWrite)
                    ' Each entity has its own handler, so a failing element is logged against that
                    ' entity and the loop goes on; whatever was already done for that element
                    ' inside this transaction is kept.
                    Try
                        Select Case Entity.Layer
                            Case "-0002"
                                '기둥
                                Dim Polyline As Polyline = Entity
                                If Polyline.Closed = False Then Continue For
                                Dim Piller As New _Piller(Polyline, Editor, Trans, Btr, Erased, If(IsSymbolCreate, "C1", WriteText))
                                ' Erasing before writing means a rerun replaces the symbol at the
                                ' same spot instead of stacking a second one. EraseText also
                                ' removes matched texts from TextList, so later elements don't see
                                ' them.
                                Piller.EraseText(TextList)
                                Piller.WriteText(_Entry_TextHeight)
                                pCount += 1
                            Case "-0003"
                                '보
                                Dim Girder As New _Girder(Entity, Editor, Trans, Btr, Erased, If(IsSymbolCreate, "G1", WriteText))
                                ' Degenerate geometry sets IsErrorItem, and such elements are
                                ' skipped silently, neither logged nor counted.
                                If Girder.IsErrorItem = True Then Continue For
                                Girder.EraseText(TextList)
                                Girder.WriteText(_Entry_TextHeight)
                                gCount += 1
                            Case "-0004"
                                '슬래브
                                Dim Slab As New _Slab(Entity, Editor, Trans, Btr, Erased, If(IsSymbolCreate, "S1", WriteText))
                                If Slab.IsErrorItem = True Then Continue For
                                Slab.EraseText(TextList)
                                Slab.WriteText(_Entry_TextHeight)
                                sCount += 1
                            Case "-0005"
                                '옹벽
                                Dim Wall As New _Wall(Entity, Editor, Trans, Btr, Erased, If(IsSymbolCreate, "W1", WriteText))
                                If Wall.IsErrorItem = True Then Continue For
                                Wall.EraseText(TextList)
                                Wall.WriteText(_Entry_TextHeight)
                                wCount += 1
                        End Select

                    Catch ex As Exception
                        ErrorLog.Append(Entity, ex.Message)
                    End Try
                Next
                ' Committed even when some elements failed, so the successful ones are kept.
                Trans.Commit()
                [Erase].ReclaimMemory(Editor, Erased)
                Dim countText As String = ""
                Select Case WriteKind
                    Case WriteKindOption.All
                        ' No wall count appears here because the All selection filter never admits
                        ' the wall layer.
                        countText = "(기둥: " & pCount & ", 보: " & gCount & ", 슬래브: " & sCount & ")"
                    Case WriteKindOption.Pillar
                        countText = "(" & pCount & ")"
                    Case WriteKindOption.Girder
                        countText = "(" & gCount & ")"
                    Case WriteKindOption.Slab
                        countText = "(" & sCount & ")"
                    Case WriteKindOption.Wall
                        countText = "(" & wCount & ")"
                End Select
                Editor.WriteMessage(vbLf & WriteKindText & " 완료! " & countText)
                ' The log is shown only if some element failed, and is cleared afterwards.
                If ErrorLog.IsError = True Then
                    ErrorLog.ShowLogByNotePad()
                    ErrorLog.Clear()
                End If
                Return True
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, WriteKindText, ex)
                Return False
            Finally
                Trans.Dispose()
            End Try
        End Using
    End Function
    ''' <summary>
    ''' Prompts with a filter built from DXF group codes: -4 brackets the logical operators, 8 is
    ''' the layer name and 0 the entity type. A column must be an LWPolyline on its layer; girders
    ''' and walls accept LWPolylines or arcs; slabs accept LWPolylines, circles or ellipses. Returns
    ''' Nothing when the prompt isn't OK or nothing was picked.
    ''' </summary>
    Private Function GetStructAllByUser(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor, WriteKind As WriteKindOption) As SelectionSet
        Dim filter As Autodesk.AutoCAD.EditorInput.SelectionFilter
        Dim Filters As TypedValue()
        Dim ops As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions
        filter = Nothing
        Select Case WriteKind
            ' All joins the column, girder and slab clauses under one outer <or.
            Case WriteKindOption.All
                Filters = {New TypedValue(-4, "<or"),
                       New TypedValue(-4, "<and"),
                       New TypedValue(8, "-0002"),
                       New TypedValue(0, "LWPolyline"),
                       New TypedValue(-4, "and>"),
                       New TypedValue(-4, "<and"),
                       New TypedValue(8, "-0003"),
                       New TypedValue(-4, "<or"),
                       New TypedValue(0, "LWPolyline"),
                       New TypedValue(0, "Arc"),
                       New TypedValue(-4, "or>"),
                       New TypedValue(-4, "and>"),
                       New TypedValue(-4, "<and"),
                       New TypedValue(8, "-0004"),
                       New TypedValue(-4, "<or"),
                       New TypedValue(0, "LWPolyline"),
                       New TypedValue(0, "Circle"),
                       New TypedValue(0, "Ellipse"),
                       New TypedValue(-4, "or>"),
                       New TypedValue(-4, "and>"),
                       New TypedValue(-4, "or>")}
                filter = New SelectionFilter(Filters)
                ops.MessageForAdding = vbLf & "기둥, 보, 슬래브 선택: "
            Case WriteKindOption.Pillar
                Filters = {
                       New TypedValue(-4, "<and"),
                       New TypedValue(8, "-0002"),
                       New TypedValue(0, "LWPolyline"),
                       New TypedValue(-4, "and>")}
                filter = New SelectionFilter(Filters)
                ops.MessageForAdding = vbLf & "기둥 선택: "
            Case WriteKindOption.Girder
                Filters = {
                       New TypedValue(-4, "<and"),
                       New TypedValue(8, "-0003"),
                       New TypedValue(-4, "<or"),
                       New TypedValue(0, "LWPolyline"),
                       New TypedValue(0, "Arc"),
                       New TypedValue(-4, "or>"),
                       New TypedValue(-4, "and>")}
                filter = New SelectionFilter(Filters)
                ops.MessageForAdding = vbLf & "보 선택: "
            Case WriteKindOption.Slab
                Filters = {
                       New TypedValue(-4, "<and"),
                       New TypedValue(8, "-0004"),
                       New TypedValue(-4, "<or"),
                       New TypedValue(0, "LWPolyline"),
                       New TypedValue(0, "Circle"),
                       New TypedValue(0, "Ellipse"),
                       New TypedValue(-4, "or>"),
                       New TypedValue(-4, "and>")}
                filter = New SelectionFilter(Filters)
                ops.MessageForAdding = vbLf & "슬래브 선택: "
            Case WriteKindOption.Wall
                Filters = {
                       New TypedValue(-4, "<and"),
                       New TypedValue(8, "-0005"),
                       New TypedValue(-4, "<or"),
                       New TypedValue(0, "LWPolyline"),
                       New TypedValue(0, "Arc"),
                       New TypedValue(-4, "or>"),
                       New TypedValue(-4, "and>")}
                filter = New SelectionFilter(Filters)
                ops.MessageForAdding = vbLf & "옹벽 선택: "
        End Select
        Dim res As PromptSelectionResult
        res = Editor.GetSelection(ops, filter)
        If res.Status <> PromptStatus.OK Then Return Nothing
        If res.Value.Count = 0 Then Return Nothing
        Return res.Value
    End Function
    ''' <summary>
    ''' Unlike Run's girder and wall filters, this one accepts no arcs, only LWPolylines on either
    ''' layer. It returns Nothing on cancel or an empty pick, like the other prompt.
    ''' </summary>
    Private Function GetGirderWallByUser(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
        Dim filter As Autodesk.AutoCAD.EditorInput.SelectionFilter
        Dim Filters As TypedValue()
        Dim ops As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions
        Filters = {New TypedValue(-4, "<and"),
                       New TypedValue(-4, "<or"),
                       New TypedValue(8, "-0005"),
                       New TypedValue(8, "-0003"),
                       New TypedValue(-4, "or>"),
                       New TypedValue(0, "LWPolyline"),
                       New TypedValue(-4, "and>")}
        filter = New SelectionFilter(Filters)
        ops.MessageForAdding = vbLf & "보/옹벽 선택: "
        Dim res As PromptSelectionResult
        res = Editor.GetSelection(ops, filter)
        If res.Status <> PromptStatus.OK Then Return Nothing
        If res.Value.Count = 0 Then Return Nothing
        Return res.Value
    End Function
    ''' <summary>
    ''' Selects without a prompt: texts on the symbol layer whose color code (group 62) is 3 or 5,
    ''' the ColorIndex values that _Girder and _Wall give their symbols. The crossing window spans
    ''' the screen area from GetCADScreenSize, so anything outside the current view is ignored.
    ''' </summary>
    Private Function GetSymbolsByGirderWallColorAtScreen(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
        Dim filter As Autodesk.AutoCAD.EditorInput.SelectionFilter
        Dim Filters As TypedValue()
        Filters = {New TypedValue(-4, "<and"),
                   New TypedValue(8, "!솔부호"),
                   New TypedValue(0, "*Text"),
                   New TypedValue(-4, "<or"),
                   New TypedValue(62, 3),
                   New TypedValue(62, 5),
                   New TypedValue(-4, "or>"),
                   New TypedValue(-4, "and>")}
        filter = New SelectionFilter(Filters)
        Dim ABox As Admin.AutoCad.SolAreaBox = Util.GetCADScreenSize(Editor)
        Dim res As PromptSelectionResult
        res = Editor.SelectCrossingWindow(ABox.MinPoint, ABox.MaxPoint, filter)
        If res.Status <> PromptStatus.OK Then Return Nothing
        If res.Value.Count = 0 Then Return Nothing
        Return res.Value
    End Function

    ''' <summary>
    ''' Detached snapshot of a DBText, so that matching works on stored positions; the position is
    ''' taken at construction and is not refreshed when the text is later moved.
    ''' </summary>
    Private Class _SymbolText
        Public ObjectId As Autodesk.AutoCAD.DatabaseServices.ObjectId
        Public Position As Point3d
        Public PositionMinPoint As Point3d
        Public PositionMaxPoint As Point3d
        Public Sub New(DBText As DBText)
            ObjectId = DBText.ObjectId
            Position = DBText.Position
            ' Builds a square 0.0002 units wide centered on the position, the same margin
            ' EraseText uses around an insert point.
            PositionMinPoint = New Point3d(Position.X - 0.0001, Position.Y - 0.0001, Position.Z)
            PositionMaxPoint = New Point3d(Position.X + 0.0001, Position.Y + 0.0001, Position.Z)
        End Sub
    End Class

    ''' <summary>
    ''' Base for the item kinds. Subclass constructors fill the shared references and compute
    ''' InsertPoint, ColorIndex and, for girders and walls, QuarterPoint; WriteText and EraseText
    ''' then work from InsertPoint. IsErrorItem is set when the source geometry is degenerate, and
    ''' callers check it before using any point.
    ''' </summary>
    Private Class _StructItem
        Public IsErrorItem As Boolean
        Public ColorIndex As Integer
        Public TextString As String
        Public InsertPoint As Point3d
        Public QuarterPoint As Point3d
        Public Editor As Autodesk.AutoCAD.EditorInput.Editor
        Public Trans As Transaction
        Public BlockRecord As BlockTableRecord
        Public Erased As ObjectIdCollection
        Public Sub New()
        End Sub
        ''' <summary>
        ''' Creates the text on the symbol layer with this item's color at InsertPoint. Appending it
        ''' to the block record and then registering it with the transaction makes the new text part
        ''' of the committed changes.
        ''' </summary>
        Public Sub WriteText(TextHeight As Double)
            Dim DBText As New DBText
            DBText.TextString = TextString
            DBText.Layer = "!솔부호"
            DBText.Height = TextHeight
            DBText.ColorIndex = ColorIndex
            DBText.Position = InsertPoint
            BlockRecord.AppendEntity(DBText)
            Trans.AddNewlyCreatedDBObject(DBText, True)
        End Sub
        ''' <summary>
        ''' Erases every text in EraseList whose position falls within 0.0001 units of InsertPoint
        ''' in X and Y. For InsertPoint (100, 50), a text at (100.00005, 50) is erased and one at
        ''' (100.001, 50) is kept. Iterating from the end lets RemoveAt drop matches without
        ''' skipping the next entry; the erased ids go to Erased for ReclaimMemory.
        ''' </summary>
        Public Sub EraseText(EraseList As List(Of DBText))
            Dim MinPoint As New Point3d(InsertPoint.X - 0.0001, InsertPoint.Y - 0.0001, InsertPoint.Z)
            Dim MaxPoint As New Point3d(InsertPoint.X + 0.0001, InsertPoint.Y + 0.0001, InsertPoint.Z)
            For i As Integer = EraseList.Count - 1 To 0 Step -1
                Dim DBText As DBText = EraseList(i)
                If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(MinPoint, MaxPoint, DBText.Position) = True Then
                    Erased.Add(DBText.ObjectId)
                    DBText.UpgradeOpen()
                    DBText.Erase()
                    EraseList.RemoveAt(i)
                End If
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Column item with color index 2, anchored at the lower-right corner of the polyline's
    ''' extents: extents from (0, 0) to (400, 600) give an insert point of (400, 0). It sets no
    ''' QuarterPoint.
    ''' </summary>
    Private Class _Piller
        Inherits _StructItem
        Public Sub New(Polyline As Polyline, Editor As Autodesk.AutoCAD.EditorInput.Editor, Trans As Transaction, BlockRecord As BlockTableRecord, Erased As ObjectIdCollection, Text As String)
            Me.Editor = Editor
            Me.Trans = Trans
            Me.BlockRecord = BlockRecord
            Me.Erased = Erased
            ColorIndex = 2
            TextString = Text
            With Polyline
                InsertPoint = New Point3d(.GeometricExtents.MaxPoint.X, .GeometricExtents.MinPoint.Y, .GeometricExtents.MinPoint.Z)
            End With
        End Sub
    End Class

    ''' <summary>
    ''' Girder item built on a cPolyline. An arc or open ellipse is first converted to a polyline
    ''' that takes the original's place in the current space. The text goes to the point returned by
    ''' GetPercentOnPoint(0.493), and QuarterPoint comes from GetQuarterOnPoint. Zero-length input,
    ''' a zero-area ellipse or a closed ellipse sets IsErrorItem and leaves every point unset.
    ''' </summary>
    Private Class _Girder
        Inherits _StructItem
        Private BasePolyline As cPolyline
        Public Sub New(Entity As Entity, Editor As Autodesk.AutoCAD.EditorInput.Editor, Trans As Transaction, BlockRecord As BlockTableRecord, Erased As ObjectIdCollection, Text As String)
            Me.Editor = Editor
            Me.Trans = Trans
            Me.BlockRecord = BlockRecord
            Me.Erased = Erased
            TextString = Text
            Select Case True
                Case TypeOf Entity Is Polyline
                    If CType(Entity, Polyline).Length = 0 Then
                        IsErrorItem = True
                        Exit Sub
                    End If
                    NewPolyline(Entity)
                Case TypeOf Entity Is Arc
                    If CType(Entity, Arc).Length = 0 Then
                        IsErrorItem = True
                        Exit Sub
                    End If
                    NewArc(Entity)
                Case TypeOf Entity Is Ellipse
                    If CType(Entity, Ellipse).Area = 0 Then
                        IsErrorItem = True
                        Exit Sub
                    End If
                    ' Closed ellipses are rejected here, while _Slab accepts only closed ones, so
                    ' ellipses are split between the two kinds.
                    If CType(Entity, Ellipse).Closed = True Then
                        IsErrorItem = True
                        Exit Sub
                    End If
                    NewEllipse(Entity)
            End Select
        End Sub
        Private Sub NewPolyline(Polyline As Polyline)
            BasePolyline = New cPolyline(Polyline)
            ColorIndex = 3
            InsertPoint = BasePolyline.GetPercentOnPoint(0.493)
            QuarterPoint = BasePolyline.GetQuarterOnPoint()
        End Sub
        Private Sub NewArc(Arc As Arc)
            ' The polyline is added to the current space and registered with the transaction
            ' before cPolyline reads it. The arc is then erased and its id recorded, so the
            ' polyline replaces it in the drawing.
            Dim Polyline As Polyline = Common.AutoCad.Geometry.ConvertToPolyline(Arc)
            BlockRecord.AppendEntity(Polyline)
            Trans.AddNewlyCreatedDBObject(Polyline, True)
            NewPolyline(Polyline)
            Dim ArcId As Autodesk.AutoCAD.DatabaseServices.ObjectId = Arc.ObjectId
            Arc.Erase()
            Erased.Add(ArcId)
        End Sub
        Private Sub NewEllipse(Ellipse As Ellipse)
            Dim Polyline As Polyline = Common.AutoCad.Geometry.ConvertToPolyline(Ellipse)
            BlockRecord.AppendEntity(Polyline)
            Trans.AddNewlyCreatedDBObject(Polyline, True)
            NewPolyline(Polyline)
            Dim EllipseId As Autodesk.AutoCAD.DatabaseServices.ObjectId = Ellipse.ObjectId
            Ellipse.Erase()
            Erased.Add(EllipseId)
        End Sub
        ''' <summary>
        ''' Linear scan that returns the first snapshot lying on the base polyline according to
        ''' cPolyline.IsOnPoint. List order decides when several qualify, and Nothing means none
        ''' does.
        ''' </summary>
        Public Function GetSymbolText(SymbolTextList As List(Of _SymbolText)) As _SymbolText
            For Each SymbolText As _SymbolText In SymbolTextList
                If BasePolyline.IsOnPoint(SymbolText.Position) = True Then Return SymbolText
            Next
            Return Nothing
        End Function
    End Class

    ''' <summary>
    ''' Slab item with color index 4, whose text goes at the centroid of the base polyline; circles
    ''' and closed ellipses are first replaced by polylines, as in _Girder. A zero-length polyline,
    ''' a zero-radius circle, or a zero-area or open ellipse sets IsErrorItem. QuarterPoint is never
    ''' set.
    ''' </summary>
    Private Class _Slab
        Inherits _StructItem
        Private BasePolyline As cPolyline
        Public Sub New(Entity As Entity, Editor As Autodesk.AutoCAD.EditorInput.Editor, Trans As Transaction, BlockRecord As BlockTableRecord, Erased As ObjectIdCollection, Text As String)
            Me.Editor = Editor
            Me.Trans = Trans
            Me.BlockRecord = BlockRecord
            Me.Erased = Erased
            TextString = Text
            Select Case True
                Case TypeOf Entity Is Polyline
                    If CType(Entity, Polyline).Length = 0 Then
                        IsErrorItem = True
                        Exit Sub
                    End If
                    NewPolyline(Entity)
                Case TypeOf Entity Is Circle
                    If CType(Entity, Circle).Radius = 0 Then
                        IsErrorItem = True
                        Exit Sub
                    End If
                    NewCircle(Entity)
                Case TypeOf Entity Is Ellipse
                    If CType(Entity, Ellipse).Area = 0 Then
                        IsErrorItem = True
                        Exit Sub
                    End If
                    If CType(Entity, Ellipse).Closed = False Then
                        IsErrorItem = True
                        Exit Sub
                    End If
                    NewEllipse(Entity)
            End Select
        End Sub
        Private Sub NewPolyline(Polyline As Polyline)
            BasePolyline = New cPolyline(Polyline)
            ColorIndex = 4
            InsertPoint = BasePolyline.GetCentroid()
        End Sub
        Private Sub NewCircle(Circle As Circle)
            Dim Polyline As Polyline = Common.AutoCad.Geometry.ConvertToPolyline(Circle)
            BlockRecord.AppendEntity(Polyline)
            Trans.AddNewlyCreatedDBObject(Polyline, True)
            NewPolyline(Polyline)
            Dim CircleId As Autodesk.AutoCAD.DatabaseServices.ObjectId = Circle.ObjectId
            Circle.Erase()
            Erased.Add(CircleId)
        End Sub
        Private Sub NewEllipse(Ellipse As Ellipse)
            Dim Polyline As Polyline = Common.AutoCad.Geometry.ConvertToPolyline(Ellipse)
            BlockRecord.AppendEntity(Polyline)
            Trans.AddNewlyCreatedDBObject(Polyline, True)
            NewPolyline(Polyline)
            Dim EllipseId As Autodesk.AutoCAD.DatabaseServices.ObjectId = Ellipse.ObjectId
            Ellipse.Erase()
            Erased.Add(EllipseId)
        End Sub
    End Class

    ''' <summary>
    ''' Wall item that reuses all of the girder geometry handling. The base constructor assigns
    ''' color index 3 through NewPolyline, so ColorIndex has to be overwritten with 5 after
    ''' MyBase.New returns; otherwise wall symbols would take the girder color and be picked up as
    ''' girder texts.
    ''' </summary>
    Private Class _Wall
        Inherits _Girder
        Public Sub New(Entity As Entity, Editor As Autodesk.AutoCAD.EditorInput.Editor, Trans As Transaction, BlockRecord As BlockTableRecord, Erased As ObjectIdCollection, Text As String)
            MyBase.New(Entity, Editor, Trans, BlockRecord, Erased, Text)
            ColorIndex = 5
        End Sub
    End Class

End Class
End Namespace
