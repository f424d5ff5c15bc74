' Writes calculation label texts beside CAD entities in the active drawing and removes the older
' labels they replace. Each labelling command opens one transaction and collects existing label
' texts of one layer and an exact height into a spatial grid. It then wraps each selected entity
' in an _Item subclass, which works out the label point, rotation, label strings and the old
' labels it claims. Finally it erases the claimed texts, appends new DBText objects and commits.
' The grid, the list of delete texts and the dictionary of claimed ObjectIds are instance fields
' passed to every item constructor, so the first item that matches an old label claims it and
' later items skip it. TextPlus, TextPlusChange and TextSum instead join, replace or count
' selected text strings without using items.
Imports cytalia.Common.IO
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Application = Autodesk.AutoCAD.ApplicationServices.Core.Application

Namespace RalriLia
''' <summary>
''' One instance carries the delete-text grid and claimed-id dictionary between its calls; nothing
''' in this class clears them, so entries added by one command call remain for any later call on the
''' same instance.
''' </summary>
Class cCmd_WriteText

#Region "Member Variables"

    ''' <summary>
    ''' Set by every command from its stored setting before anything is selected or written; the
    ''' labelling commands use the same value both as the exact height filter for old labels and as
    ''' the height of new labels.
    ''' </summary>
    Private _TEXTHEIGHT As Double
    ''' <summary>
    ''' Receives every _DELETETEXT registered through AddDeleteText, in registration order,
    ''' alongside the grid that the items actually query.
    ''' </summary>
    Private _DeleteTextList As New List(Of _DELETETEXT)
    ''' <summary>
    ''' Keys are ObjectIds of old labels already claimed by some item; the value is always 0 and
    ''' only key presence matters. Every item constructor adds the ids it claims here, which keeps
    ''' any old label from being assigned to two items.
    ''' </summary>
    Private _DeleteObjectIdsHash As New Dictionary(Of ObjectId, Integer)
    ''' <summary>
    ''' Indexes old labels by insertion position so each item queries only nearby candidates instead
    ''' of scanning every old label. The shared cell size is initialised before any instance exists,
    ''' so it already holds 300 when this instance initialiser runs.
    ''' </summary>
    Private _DeleteTextGrid As New cytalia.Common.AutoCad.SpatialGrid2d(Of _DELETETEXT)(_GridCellSize)
    ''' <summary>
    ''' Grid cell edge length in drawing units, used only when the grid field is constructed.
    ''' </summary>
    Private Shared ReadOnly _GridCellSize As Double = 300.0
    ''' <summary>
    ''' Set and read only by SolE1: True keeps each item's own colour on the written label, False
    ''' forces colour 255.
    ''' </summary>
    Private _IsApplyColor As Boolean

    ''' <summary>
    ''' Kind letters: each is the first character of the EntryText its item class writes. SanSymbol
    ''' and SanSymbolEx compare the first character of WriteText against these to choose which
    ''' entity kinds get labels, and EraseKindText compares an old label's first character against
    ''' the item's Kind.
    ''' </summary>
    Private Const _ItemKindPolygon As Char = "G"c
    Private Const _ItemKindPolyline As Char = "P"c
    Private Const _ItemKindLine As Char = "L"c
    Private Const _ItemKindArc As Char = "A"c
    Private Const _ItemKindCircle As Char = "C"c
    Private Const _ItemKindEllipse As Char = "E"c
    Private Const _ItemKindBlock As Char = "B"c
    Private Const _ItemKindHatch As Char = "H"c
    Private Const _ItemKindText As Char = "T"c

#Region "산출부호 쓰기 변수"

    ''' <summary>
    ''' Shared by SanSymbol and SanSymbolEx instead of locals; each call overwrites all three, and
    ''' the transaction is disposed in that call's Finally block.
    ''' </summary>
    Private _Editor As Editor
    Private _CadDB As Database
    Private _Trans As Transaction

#End Region

#End Region

    ''' <summary>
    ''' Registers an old label in both the list and the grid. The grid is keyed by the text's
    ''' Position, so later lookups find it by location only.
    ''' </summary>
    Private Sub AddDeleteText(ByVal DeleteText As _DELETETEXT)

        _DeleteTextList.Add(DeleteText)
        _DeleteTextGrid.Add(DeleteText, DeleteText.Position)

    End Sub

    ''' <summary>
    ''' Labels entities on four-digit layers with their length or area, prefixed by a caption looked
    ''' up by colour from "-Sol-E1" texts in the same selection. Returns False when nothing is
    ''' selected or an exception aborts the transaction.
    ''' </summary>
    Public Function SolE1(ByVal IsApplyColor As Boolean) As Boolean

        'Editor를 취득 한다
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        ' Stored in a field so the write loop below can read it; no other method uses it.
        _IsApplyColor = IsApplyColor

        'Command Name
        Dim CommandName As String = "'-Sol-E1' 문자 쓰기(확장)(색상)"

        '작업 실행 Message
        cytalia.Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

        ' Everything below runs in this one transaction; it is committed only on the success path,
        ' so every early Return or exception leaves the drawing unchanged when Finally disposes
        ' it.
        Dim CadDB As Database = Editor.Document.Database
        Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction()

        Try

            'Select
            Dim SelectionSet As SelectionSet = GetSelection_Run(Editor)
            ' Returning here skips Commit, so disposing the transaction in Finally discards it.
            If SelectionSet Is Nothing Then Return False

            '문자 속성 
            Dim TextHeight As String = Admin.AutoCad.ExtDict.GetFileValue("SOLE1WRITE_SOLBIMTEXT_HEIGHT")
            ' The setting arrives as a string; an empty value becomes "10", which the next line
            ' converts to the Double 10.0. A stored value of "25" gives 25.0.
            If TextHeight.Length = 0 Then TextHeight = CStr(10.0)
            _TEXTHEIGHT = TextHeight

            'Select - 속성 문자
            Dim TextSelectionSet As SelectionSet = GetTextSelection(Editor, "-Sol-BIM", _TEXTHEIGHT)
            If TextSelectionSet IsNot Nothing Then
                For Each SelectedObject As SelectedObject In TextSelectionSet
                    ' Read access is enough because _DELETETEXT copies only the ObjectId and
                    ' Position.
                    Dim Text As DBText = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)
                    Dim DelText As New _DELETETEXT(Text)
                    AddDeleteText(DelText)
                Next
            End If

            '레이어 테이블
            Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)

            '레이어 생성
            cytalia.Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, LayerTable, "-Sol-BIM", 256)

            ' Collects per-entity failures from the loop so one bad entity is reported instead of
            ' aborting the whole command.
            Dim CadErrorLog As New CadErrorLog(CommandName)
            ' Maps a colour index to the caption text of the first "-Sol-E1" text seen with that
            ' colour; the write loop uses it to build each label's prefix.
            Dim HashLayer As New Dictionary(Of Integer, String)
            Dim ItemList As New List(Of _Item)

            ' Entities are opened for write because the _DBText constructor may change and restore
            ' a text's rotation while measuring it.
            For Each SelectedObject As SelectedObject In SelectionSet

                '객체
                Dim Entity As Entity = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForWrite)

                '레이어에 따른 처리
                Dim LayerName As String = Entity.Layer

                ' Texts on "-Sol-E1" act as captions only; they get no label and are never erased
                ' by this command.
                If LayerName = "-Sol-E1" Then

                    '문자 추가
                    Dim Text As DBText = Entity

                    Dim ColorIndex As Integer = Text.ColorIndex

                    ' The first caption per colour wins. If captions "A" and then "B" both have
                    ' colour 1, items with colour 1 get "<A>" and "B" is ignored; "first" follows
                    ' the selection set's order.
                    If HashLayer.ContainsKey(ColorIndex) = False Then
                        HashLayer.Add(ColorIndex, Text.TextString)
                    End If

                Else

                    ' The per-entity Try lets an exception from an item constructor, such as a
                    ' geometry call failing, be logged while the remaining entities are still
                    ' processed.
                    Try

                        '종류에 따른 처리
                        Select Case True

                            ' Select Case True tests each Case in order and takes the first whose
                            ' TypeOf check is True; an entity matching none of them gets no item.
                            Case TypeOf Entity Is Polyline

                                Dim Polyline As Polyline = CType(Entity, Polyline)
                                ' Zero-length entities are skipped before an item is built, so
                                ' they get no label and claim no old labels; any old label on them
                                ' stays in the drawing.
                                If Polyline.Length = 0 Then Continue For

                                ' A closed polyline is labelled by area at its centroid, an open
                                ' one by length along its path.
                                If Polyline.Closed Then

                                    Dim Item As New _Polygon(Polyline, _DeleteTextGrid, _DeleteObjectIdsHash)
                                    ItemList.Add(Item)

                                Else

                                    Dim Item As New _Polyline(Polyline, _DeleteTextGrid, _DeleteObjectIdsHash)
                                    ItemList.Add(Item)

                                End If

                            ' Line, arc, circle and ellipse each have a degenerate-size guard;
                            ' block references, hatches and texts below have none.
                            Case TypeOf Entity Is Line

                                Dim Line As Line = CType(Entity, Line)
                                If Line.Length = 0 Then Continue For

                                Dim Item As New _Line(Line, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                            Case TypeOf Entity Is Arc

                                Dim Arc As Arc = CType(Entity, Arc)
                                If Arc.Length = 0 Then Continue For

                                Dim Item As New _Arc(Arc, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                            Case TypeOf Entity Is Circle

                                Dim Circle As Circle = CType(Entity, Circle)
                                If Circle.Radius = 0 Then Continue For

                                Dim Item As New _Circle(Circle, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                            Case TypeOf Entity Is Ellipse

                                Dim Ellipse As Ellipse = CType(Entity, Ellipse)
                                If Ellipse.MajorRadius = 0 Then Continue For

                                Dim Item As New _Ellipse(Ellipse, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                            ' Block references are labelled with a count of 1 at the centre of
                            ' their extents.
                            Case TypeOf Entity Is BlockReference

                                Dim Block As BlockReference = CType(Entity, BlockReference)

                                Dim Item As New _Block(Block, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                            Case TypeOf Entity Is Hatch

                                Dim Hatch As Hatch = CType(Entity, Hatch)

                                Dim Item As New _HATCH(Hatch, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                            ' A text on a four-digit layer is labelled with its own content,
                            ' placed after its end.
                            Case TypeOf Entity Is DBText

                                Dim Text As DBText = CType(Entity, DBText)

                                Dim Item As New _DBText(Text, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                        End Select

                    Catch ex As Exception

                        ' Only the message is kept; the entity produced no item, so none of its
                        ' old labels are erased.
                        CadErrorLog.Append(Entity, ex.Message)

                    End Try

                End If

            Next

            '지울 객체 ObjectId
            Dim EraseObjectIds As New ObjectIdCollection
            ' Labels go into the current space, model or paper, whichever the database reports as
            ' current.
            Dim BlockRecord As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)

            ' Counts items written, not old labels erased.
            Dim Count As Integer = 0

            'Delete 산출부호 문자 및 문자 쓰기
            For Each Item As _Item In ItemList

                ' Erasing comes before writing, and new labels are never added to the grid, so a
                ' label written in this loop cannot be erased by a later item. EraseObjectIds
                ' accumulates across all items and is handed to ReclaimMemory after the commit.
                Item.EraseText(Trans, EraseObjectIds)

                Dim ColorIndex As Integer = Item.ColorIndex

                Dim sKind As String
                ' An item whose colour has no caption gets the literal prefix "<A^B>".
                If HashLayer.ContainsKey(ColorIndex) Then

                    sKind = "<" + HashLayer.Item(ColorIndex) + ">"

                Else

                    sKind = "<A^B>"

                End If

                ' With colour applied, a colour-3 entity gets a colour-3 label; otherwise every
                ' label gets colour 255.
                Dim ColorIndexItem As Integer = If(_IsApplyColor, ColorIndex, 255)

                '문자 쓰기
                Item.WriteSymbolText(Trans, BlockRecord, sKind, _TEXTHEIGHT, ColorIndexItem)

                Count += 1

            Next

            ' Commit must come before ReclaimMemory so the erasures are final when the ids are
            ' passed on.
            Trans.Commit()

            '메모리 해제
            cytalia.Common.AutoCad.Erase.ReclaimMemory(Editor, EraseObjectIds)

            ' Reports the item count after the commit, so the number matches what is now in the
            ' drawing.
            Editor.WriteMessage(vbLf & CommandName & " 완료! (" & Count & ")")

            ' Logged entity failures are shown only after the successful commit; they do not undo
            ' the labels written for other entities.
            If CadErrorLog.IsError Then
                CadErrorLog.ShowLogByNotePad()
                CadErrorLog.Clear()
            End If

            Return True

        Catch ex As Exception

            ' Any exception outside the per-entity Try lands here; the transaction is not
            ' committed, so no label is written and no old label erased.
            Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)
            Return False

        Finally

            Trans.Dispose()

        End Try

    End Function

#Region "산출부호 쓰기"

    ''' <summary>
    ''' Labels the entities found in WorkArea and stores the written string on each new label
    ''' through SetEntityEntryValue. An empty WriteText labels every kind with its own EntryText;
    ''' otherwise only entities whose kind letter equals the first character of WriteText are
    ''' labelled, and each gets WriteText verbatim.
    ''' </summary>
    Public Function SanSymbol(ByVal WorkArea As Admin.AutoCad.SolAreaBox, ByVal WriteText As String) As Boolean

        _Editor = Application.DocumentManager.MdiActiveDocument.Editor

        ' The document lock is held for the whole body and released by End Using even when an
        ' early Return leaves the Try.
        Using _Editor.Document.LockDocument

            '초점을 도면창으로
            Common.AutoCad.Version.SetFocusToDwgView()

            '명령 시작 메시지
            Dim CommandName As String = "산출부호 쓰기"
            _Editor.WriteMessage(vbLf & CommandName)

            '문자 속성 
            Dim TextHeight As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            ' Assigning 200.0 to a String stores "200", which the next line converts back to a
            ' Double.
            If TextHeight.Length = 0 Then TextHeight = 200.0
            _TEXTHEIGHT = TextHeight

            _CadDB = _Editor.Document.Database
            ' This transaction is committed only at the end of the success path; every Return
            ' False before that leaves it uncommitted for Finally to dispose.
            _Trans = _CadDB.TransactionManager.StartTransaction()

            Try

                Dim CadErrorLog As New CadErrorLog(CommandName)

                Dim SolSelect As New Admin.AutoCad.SolSelect

                ' An empty list means nothing to label in the area; returning False here skips
                ' layer creation and all writing.
                Dim EntityList As List(Of Entity) = SolSelect.GetSolKnownTypeList(_Editor, _Trans, WorkArea)
                If EntityList.Count = 0 Then Return False

                '레이어 테이블
                Dim LayerTable As LayerTable = _Trans.GetObject(_CadDB.LayerTableId, OpenMode.ForWrite)

                '레이어 생성
                cytalia.Admin.AutoCad.Layer.CreateLayer(_Trans, _CadDB, LayerTable, "!솔부호", 256)

                '전체 삭제 모드
                Dim SwitchAll As Boolean = (WriteText.Length = 0)

                ' Collects existing texts on "!솔부호" with the current label height inside WorkArea;
                ' only these can be claimed and erased by the items built below.
                Dim TextList As List(Of Entity) = SolSelect.GetTextList(_Editor, _Trans, WorkArea, "!솔부호", _TEXTHEIGHT)

                If TextList.Count > 0 Then

                    Dim ProgressMeter As New cytalia.Common.AutoCad.ProgressMeter()
                    ProgressMeter.SetLimit(TextList.Count)
                    ProgressMeter.Start(CommandName + " - 삭제할 산출 부호 수집...")

                    For Each Entity As Entity In TextList
                        ProgressMeter.MeterProgress()
                        ' Each entry is cast to DBText, so GetTextList is expected to return text
                        ' entities only.
                        AddDeleteText(New _DELETETEXT(CType(Entity, DBText)))
                    Next

                    ProgressMeter.Stop()
                    ProgressMeter.Dispose()

                End If

                Dim ItemList As New List(Of _Item)

                Dim ProgressMeter_SelectedList As New cytalia.Common.AutoCad.ProgressMeter()
                ProgressMeter_SelectedList.SetLimit(EntityList.Count)
                ProgressMeter_SelectedList.Start(CommandName + " - 객체별 산출 부호 준비...")
                ' The inner Try only stops and disposes the progress meter before rethrowing, so a
                ' failure outside the per-entity Try still reaches the outer Catch with the meter
                ' closed.
                Try

                For Each Entity As Entity In EntityList

                    ProgressMeter_SelectedList.MeterProgress()

                    ' Each entity is upgraded to write access before its item is built.
                    Entity.UpgradeOpen()

                    Try

                        '종류에 따른 처리
                        Select Case True

                            Case TypeOf Entity Is Polyline

                                Dim Polyline As Polyline = CType(Entity, Polyline)
                                If Polyline.Length = 0 Then Continue For

                                If Polyline.Closed Then

                                    ' Example: WriteText "G12" keeps only closed polylines; with
                                    ' WriteText "P12" this branch skips them and only open
                                    ' polylines, in the Else branch, get items.
                                    If SwitchAll = False AndAlso WriteText.StartsWith(_ItemKindPolygon) = False Then Continue For

                                    Dim Item As New _Polygon(Polyline, _DeleteTextGrid, _DeleteObjectIdsHash)
                                    ItemList.Add(Item)

                                Else

                                    If SwitchAll = False AndAlso WriteText.StartsWith(_ItemKindPolyline) = False Then Continue For

                                    Dim Item As New _Polyline(Polyline, _DeleteTextGrid, _DeleteObjectIdsHash)
                                    ItemList.Add(Item)

                                End If

                            Case TypeOf Entity Is Line

                                ' The kind filter runs before the zero-length guard here, while in
                                ' the polyline branch above the guard runs first; either way the
                                ' entity is skipped.
                                If SwitchAll = False AndAlso WriteText.StartsWith(_ItemKindLine) = False Then Continue For

                                Dim Line As Line = CType(Entity, Line)
                                If Line.Length = 0 Then Continue For

                                Dim Item As New _Line(Line, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                            Case TypeOf Entity Is Arc

                                If SwitchAll = False AndAlso WriteText.StartsWith(_ItemKindArc) = False Then Continue For

                                Dim Arc As Arc = CType(Entity, Arc)
                                If Arc.Length = 0 Then Continue For

                                Dim Item As New _Arc(Arc, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                            Case TypeOf Entity Is Circle

                                If SwitchAll = False AndAlso WriteText.StartsWith(_ItemKindCircle) = False Then Continue For

                                Dim Circle As Circle = CType(Entity, Circle)
                                If Circle.Radius = 0 Then Continue For

                                Dim Item As New _Circle(Circle, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                            Case TypeOf Entity Is Ellipse

                                If SwitchAll = False AndAlso WriteText.StartsWith(_ItemKindEllipse) = False Then Continue For

                                Dim Ellipse As Ellipse = CType(Entity, Ellipse)
                                If Ellipse.MajorRadius = 0 Then Continue For

                                Dim Item As New _Ellipse(Ellipse, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                            ' Block references and hatches have no size guard; any one passing the
                            ' kind filter becomes an item.
                            Case TypeOf Entity Is BlockReference

                                If SwitchAll = False AndAlso WriteText.StartsWith(_ItemKindBlock) = False Then Continue For

                                Dim Block As BlockReference = CType(Entity, BlockReference)

                                Dim Item As New _Block(Block, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                            Case TypeOf Entity Is Hatch

                                If SwitchAll = False AndAlso WriteText.StartsWith(_ItemKindHatch) = False Then Continue For

                                Dim Hatch As Hatch = CType(Entity, Hatch)

                                Dim Item As New _HATCH(Hatch, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                            Case TypeOf Entity Is DBText

                                If SwitchAll = False AndAlso WriteText.StartsWith(_ItemKindText) = False Then Continue For

                                Dim Text As DBText = CType(Entity, DBText)

                                Dim Item As New _DBText(Text, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                        End Select

                    Catch ex As Exception

                        ' Logged the same way as in SolE1: the failing entity gets no item, and
                        ' the loop continues.
                        CadErrorLog.Append(Entity, ex.Message)

                    End Try

                Next
                Catch
                    ProgressMeter_SelectedList.Stop()
                    ProgressMeter_SelectedList.Dispose()
                    Throw
                End Try

                ProgressMeter_SelectedList.Stop()
                ProgressMeter_SelectedList.Dispose()

                '지울 객체 ObjectId
                Dim EraseObjectIds As New ObjectIdCollection
                ' Opened only after the item loop, so selection and measurement happen before the
                ' current space is opened for write.
                Dim BlockRecord As BlockTableRecord = _Trans.GetObject(_CadDB.CurrentSpaceId, OpenMode.ForWrite)

                Dim ProgressMeter_Item As New cytalia.Common.AutoCad.ProgressMeter()

                ProgressMeter_Item.SetLimit(ItemList.Count)
                ProgressMeter_Item.Start(CommandName + " - 도면에 쓰기...")

                Dim Count As Integer = 0

                'Delete 산출부호 문자 및 문자 쓰기
                For Each Item As _Item In ItemList

                    ProgressMeter_Item.MeterProgress()

                    ' In all-kinds mode every old label an item claimed is erased. With a specific
                    ' WriteText, only claimed labels starting with the item's Kind letter go, so
                    ' labels of other kinds near the entity survive.
                    If SwitchAll = True Then

                        Item.EraseText(_Trans, EraseObjectIds)

                    Else

                        Item.EraseKindText(_Trans, EraseObjectIds)

                    End If

                    '문자 쓰기
                    Item.WriteSymbolTextAndEntry(_Trans, BlockRecord, _TEXTHEIGHT, WriteText)

                    Count += 1

                Next

                ProgressMeter_Item.Stop()
                ProgressMeter_Item.Dispose()

                ' Committed only after every item is processed; an exception in the write loop
                ' reaches the Catch below with nothing committed.
                _Trans.Commit()

                '메모리 해제
                cytalia.Common.AutoCad.Erase.ReclaimMemory(_Editor, EraseObjectIds)

                _Editor.WriteMessage(vbLf & CommandName & " 완료! (" & Count & ")")

                If CadErrorLog.IsError Then
                    CadErrorLog.ShowLogByNotePad()
                    CadErrorLog.Clear()
                End If

                Return True

            Catch ex As Exception

                ' Only the message is shown here, not the stack details that WriteMessageError
                ' gives in the other commands.
                _Editor.WriteMessage(vbLf & CommandName & " 오류! " & ex.Message)
                Return False

            Finally

                _Trans.Dispose()

            End Try

        End Using

    End Function

#End Region

#Region "산출부호 쓰기(확장)"

    ''' <summary>
    ''' Same labelling rules as SanSymbol, with two differences: the label layer is created before
    ''' the entity search, and no old labels from WorkArea are registered. Items can therefore claim
    ''' only labels already in this instance's grid from earlier calls.
    ''' </summary>
    Public Function SanSymbolEx(ByVal WorkArea As Admin.AutoCad.SolAreaBox, ByVal WriteText As String) As Boolean

        _Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Using _Editor.Document.LockDocument

            '초점을 도면창으로
            Common.AutoCad.Version.SetFocusToDwgView()

            '명령 시작 메시지
            Dim CommandName As String = "산출부호 쓰기"
            _Editor.WriteMessage(vbLf & CommandName)

            '문자 속성 
            Dim TextHeight As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            If TextHeight.Length = 0 Then TextHeight = 200.0
            _TEXTHEIGHT = TextHeight

            _CadDB = _Editor.Document.Database
            _Trans = _CadDB.TransactionManager.StartTransaction()

            Try

                '레이어 테이블
                Dim LayerTable As LayerTable = _Trans.GetObject(_CadDB.LayerTableId, OpenMode.ForWrite)

                '레이어 생성
                cytalia.Admin.AutoCad.Layer.CreateLayer(_Trans, _CadDB, LayerTable, "!솔부호", 256)

                Dim CadErrorLog As New CadErrorLog(CommandName)
                Dim SolSelect As New Admin.AutoCad.SolSelect
                'selected list
                Dim EntityList As List(Of Entity) = SolSelect.GetSolKnownTypeList(_Editor, _Trans, WorkArea)
                ' Returning here leaves the layer created above uncommitted, so Finally discards
                ' it along with the transaction.
                If EntityList.Count = 0 Then Return False

                '전체 삭제 모드
                Dim SwitchAll As Boolean = (WriteText.Length = 0)

                Dim ItemList As New List(Of _Item)
                Dim ProgressMeter_SelectedList As New cytalia.Common.AutoCad.ProgressMeter()
                ProgressMeter_SelectedList.SetLimit(EntityList.Count)
                ProgressMeter_SelectedList.Start(CommandName + " - 객체별 산출 부호 준비...")

                ' Unlike SanSymbol, this loop has no inner Try, so an exception outside the
                ' per-entity handler reaches the outer Catch without the progress meter being
                ' stopped.
                For Each Entity As Entity In EntityList

                    ProgressMeter_SelectedList.MeterProgress()

                    Entity.UpgradeOpen()

                    Try

                        '종류에 따른 처리
                        Select Case True

                            Case TypeOf Entity Is Polyline

                                Dim Polyline As Polyline = CType(Entity, Polyline)
                                If Polyline.Length = 0 Then Continue For

                                If Polyline.Closed Then

                                    If SwitchAll = False AndAlso WriteText.StartsWith(_ItemKindPolygon) = False Then Continue For

                                    Dim Item As New _Polygon(Polyline, _DeleteTextGrid, _DeleteObjectIdsHash)
                                    ItemList.Add(Item)

                                Else

                                    If SwitchAll = False AndAlso WriteText.StartsWith(_ItemKindPolyline) = False Then Continue For

                                    Dim Item As New _Polyline(Polyline, _DeleteTextGrid, _DeleteObjectIdsHash)
                                    ItemList.Add(Item)

                                End If

                            Case TypeOf Entity Is Line

                                If SwitchAll = False AndAlso WriteText.StartsWith(_ItemKindLine) = False Then Continue For

                                Dim Line As Line = CType(Entity, Line)
                                If Line.Length = 0 Then Continue For

                                Dim Item As New _Line(Line, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                            Case TypeOf Entity Is Arc

                                If SwitchAll = False AndAlso WriteText.StartsWith(_ItemKindArc) = False Then Continue For

                                Dim Arc As Arc = CType(Entity, Arc)
                                If Arc.Length = 0 Then Continue For

                                Dim Item As New _Arc(Arc, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                            Case TypeOf Entity Is Circle

                                If SwitchAll = False AndAlso WriteText.StartsWith(_ItemKindCircle) = False Then Continue For

                                Dim Circle As Circle = CType(Entity, Circle)
                                If Circle.Radius = 0 Then Continue For

                                Dim Item As New _Circle(Circle, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                            Case TypeOf Entity Is Ellipse

                                If SwitchAll = False AndAlso WriteText.StartsWith(_ItemKindEllipse) = False Then Continue For

                                Dim Ellipse As Ellipse = CType(Entity, Ellipse)
                                If Ellipse.MajorRadius = 0 Then Continue For

                                Dim Item As New _Ellipse(Ellipse, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                            Case TypeOf Entity Is BlockReference

                                If SwitchAll = False AndAlso WriteText.StartsWith(_ItemKindBlock) = False Then Continue For

                                Dim Block As BlockReference = CType(Entity, BlockReference)

                                Dim Item As New _Block(Block, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                            Case TypeOf Entity Is Hatch

                                If SwitchAll = False AndAlso WriteText.StartsWith(_ItemKindHatch) = False Then Continue For

                                Dim Hatch As Hatch = CType(Entity, Hatch)

                                Dim Item As New _HATCH(Hatch, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                            Case TypeOf Entity Is DBText

                                If SwitchAll = False AndAlso WriteText.StartsWith(_ItemKindText) = False Then Continue For

                                Dim Text As DBText = CType(Entity, DBText)

                                Dim Item As New _DBText(Text, _DeleteTextGrid, _DeleteObjectIdsHash)
                                ItemList.Add(Item)

                        End Select

                    Catch ex As Exception

                        CadErrorLog.Append(Entity, ex.Message)

                    End Try

                Next

                ProgressMeter_SelectedList.Stop()
                ProgressMeter_SelectedList.Dispose()

                '지울 객체 ObjectId
                Dim EraseObjectIds As New ObjectIdCollection
                Dim BlockRecord As BlockTableRecord = _Trans.GetObject(_CadDB.CurrentSpaceId, OpenMode.ForWrite)

                Dim ProgressMeter_Item As New cytalia.Common.AutoCad.ProgressMeter()
                ProgressMeter_Item.SetLimit(ItemList.Count)
                ProgressMeter_Item.Start(CommandName + " - 도면에 쓰기...")

                Dim Count As Integer = 0

                'Delete 산출부호 문자 및 문자 쓰기
                For Each Item As _Item In ItemList

                    ProgressMeter_Item.MeterProgress()

                    ' Same erase rule as SanSymbol: all claimed labels when WriteText is empty,
                    ' otherwise only those starting with the item's Kind letter.
                    If SwitchAll = True Then

                        Item.EraseText(_Trans, EraseObjectIds)

                    Else

                        Item.EraseKindText(_Trans, EraseObjectIds)

                    End If

                    '문자 쓰기
                    Item.WriteSymbolTextAndEntry(_Trans, BlockRecord, _TEXTHEIGHT, WriteText)

                    Count += 1

                Next

                ProgressMeter_Item.Stop()
                ProgressMeter_Item.Dispose()

                _Trans.Commit()

                '메모리 해제
                cytalia.Common.AutoCad.Erase.ReclaimMemory(_Editor, EraseObjectIds)

                _Editor.WriteMessage(vbLf & CommandName & " 완료! (" & Count & ")")

                If CadErrorLog.IsError Then
                    CadErrorLog.ShowLogByNotePad()
                    CadErrorLog.Clear()
                End If

                Return True

            Catch ex As Exception

                _Editor.WriteMessage(vbLf & CommandName & " 오류! " & ex.Message)

                Return False

            Finally

                _Trans.Dispose()

            End Try

        End Using

    End Function

#End Region

#Region "산출부호 문자만 쓰기"

    ''' <summary>
    ''' Relabels selected texts on four-digit layers with their EntryText, such as "T1234" for a
    ''' text on layer "-1234", after erasing every "!솔부호" label of the configured height that each
    ''' text claims.
    ''' </summary>
    Public Function SanSymbolTextOnly() As Boolean

        'Editor를 취득 한다
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        'Command Name
        Dim CommandName As String = "문자 산출부호 쓰기"

        '작업 실행 Message
        cytalia.Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

        Dim CadDB As Database = Editor.Document.Database
        Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction()

        Try

            'Select
            Dim SelectionSet As SelectionSet = GetSelection_RunSymbolWrite_TextOnly(Editor)
            ' Cancelled or empty selection returns False before the height is read; the
            ' transaction is discarded in Finally.
            If SelectionSet Is Nothing Then Return False

            '문자 속성 
            Dim TextHeight As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            If TextHeight.Length = 0 Then TextHeight = 200.0
            _TEXTHEIGHT = TextHeight

            'Select - 속성 문자
            Dim TextSelectionSet As SelectionSet = GetTextSelection(Editor, "!솔부호", _TEXTHEIGHT)
            If TextSelectionSet IsNot Nothing Then
                For Each SelectedObject As SelectedObject In TextSelectionSet
                    Dim Text As DBText = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)
                    Dim DelText As New _DELETETEXT(Text)
                    AddDeleteText(DelText)
                Next
            End If

            '레이어 테이블
            Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)

            '레이어 생성
            cytalia.Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, LayerTable, "!솔부호", 256)

            Dim ItemList As New List(Of _Item)

            ' The selection filter admits only text entities, so the direct cast to DBText on the
            ' next line holds for every selected object.
            For Each SelectedObject As SelectedObject In SelectionSet

                '객체
                Dim Text As DBText = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForWrite)

                ' Each text gets its item without a size or kind check, and no per-entity error
                ' log exists here, so one failing constructor aborts the whole command.
                Dim Item As New _DBText(Text, _DeleteTextGrid, _DeleteObjectIdsHash)
                ItemList.Add(Item)

            Next

            '지울 객체 ObjectId
            Dim EraseObjectIds As New ObjectIdCollection
            Dim BlockRecord As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)

            Dim Count As Integer = 0

            'Delete 산출부호 문자 및 문자 쓰기
            For Each Item As _Item In ItemList

                ' Every claimed label is erased regardless of its first letter, as in all-kinds
                ' mode.
                Item.EraseText(Trans, EraseObjectIds)

                '문자 쓰기
                Item.WriteSymbolTextAndEntry(Trans, BlockRecord, _TEXTHEIGHT, "")

                Count += 1

            Next

            Trans.Commit()

            '메모리 해제
            cytalia.Common.AutoCad.Erase.ReclaimMemory(Editor, EraseObjectIds)

            Editor.WriteMessage(vbLf & CommandName & " 완료! (" & Count & ")")

            Return True

        Catch ex As Exception

            Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)
            Return False

        Finally

            Trans.Dispose()

        End Try

    End Function

#End Region

#Region "블럭/라인 문자 쓰기"

    ''' <summary>
    ''' Writes only the numeric Value of each selected line, open polyline, arc, circle, ellipse or
    ''' block reference. IsSameLayer puts that number on the entity's own layer instead of "!솔부호".
    ''' </summary>
    Public Function BlockAndLine(ByVal IsSameLayer As Boolean) As Boolean

        'Editor를 취득 한다
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        'Command Name
        Dim CommandName As String = "블록/라인 문자 쓰기" + If(IsSameLayer, "(같은 레이어로 생성)", "")

        '작업 실행 Message
        cytalia.Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

        Dim CadDB As Database = Editor.Document.Database
        Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction()

        Try

            'Select
            Dim SelectionSet As SelectionSet = GetSelection_RunTextWrite(Editor)
            If SelectionSet Is Nothing Then Return False

            '문자 속성 
            Dim TextHeight As String = Admin.AutoCad.ExtDict.GetFileValue("BLOCKANDLINE_TEXTHEIGHT")
            If TextHeight.Length = 0 Then TextHeight = 200.0
            _TEXTHEIGHT = TextHeight

            'Select - 속성 문자
            Dim TextSelectionSet As SelectionSet = GetTextSelection(Editor, "!솔부호", _TEXTHEIGHT)
            If TextSelectionSet IsNot Nothing Then
                For Each SelectedObject As SelectedObject In TextSelectionSet
                    Dim Text As DBText = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)
                    Dim DelText As New _DELETETEXT(Text)
                    AddDeleteText(DelText)
                Next
            End If

            '레이어 테이블
            Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)

            '레이어 생성
            cytalia.Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, LayerTable, "!솔부호", 256)

            Dim CadErrorLog As New CadErrorLog(CommandName)
            Dim ItemList As New List(Of _Item)

            For Each SelectedObject As SelectedObject In SelectionSet

                '객체
                Dim Entity As Entity = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForWrite)

                Try

                    '종류에 따른 처리
                    Select Case True

                        Case TypeOf Entity Is Polyline

                            Dim Polyline As Polyline = CType(Entity, Polyline)
                            If Polyline.Length = 0 Then Continue For
                            ' Closed polylines are skipped entirely here, so they neither get a
                            ' value nor claim old labels.
                            If Polyline.Closed Then Continue For

                            Dim Item As New _Polyline(Polyline, _DeleteTextGrid, _DeleteObjectIdsHash)
                            ItemList.Add(Item)

                        Case TypeOf Entity Is Line

                            Dim Line As Line = CType(Entity, Line)
                            If Line.Length = 0 Then Continue For

                            Dim Item As New _Line(Line, _DeleteTextGrid, _DeleteObjectIdsHash)
                            ItemList.Add(Item)

                        Case TypeOf Entity Is Arc

                            Dim Arc As Arc = CType(Entity, Arc)
                            If Arc.Length = 0 Then Continue For

                            Dim Item As New _Arc(Arc, _DeleteTextGrid, _DeleteObjectIdsHash)
                            ItemList.Add(Item)

                        Case TypeOf Entity Is Circle

                            Dim Circle As Circle = CType(Entity, Circle)
                            If Circle.Radius = 0 Then Continue For

                            Dim Item As New _Circle(Circle, _DeleteTextGrid, _DeleteObjectIdsHash)
                            ItemList.Add(Item)

                        Case TypeOf Entity Is Ellipse

                            Dim Ellipse As Ellipse = CType(Entity, Ellipse)
                            If Ellipse.MajorRadius = 0 Then Continue For

                            Dim Item As New _Ellipse(Ellipse, _DeleteTextGrid, _DeleteObjectIdsHash)
                            ItemList.Add(Item)

                        Case TypeOf Entity Is BlockReference

                            Dim Block As BlockReference = CType(Entity, BlockReference)

                            Dim Item As New _Block(Block, _DeleteTextGrid, _DeleteObjectIdsHash)
                            ItemList.Add(Item)

                    End Select

                Catch ex As Exception

                    CadErrorLog.Append(Entity, ex.Message)

                End Try

            Next

            '지울 객체 ObjectId
            Dim EraseObjectIds As New ObjectIdCollection
            Dim BlockRecord As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)

            Dim Count As Integer = 0

            'Delete 산출부호 문자 및 문자 쓰기
            For Each Item As _Item In ItemList

                Item.EraseText(Trans, EraseObjectIds)

                '문자 쓰기
                Item.WriteText(Trans, BlockRecord, _TEXTHEIGHT, IsSameLayer)

                Count += 1

            Next

            Trans.Commit()

            '메모리 해제
            cytalia.Common.AutoCad.Erase.ReclaimMemory(Editor, EraseObjectIds)

            Editor.WriteMessage(vbLf & CommandName & " 완료! (" & Count & ")")

            If CadErrorLog.IsError Then
                CadErrorLog.ShowLogByNotePad()
                CadErrorLog.Clear()
            End If

            Return True

        Catch ex As Exception

            Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)
            Return False

        Finally

            Trans.Dispose()

        End Try

    End Function

#End Region

#Region "문자 더해서 쓰기"

    ''' <summary>
    ''' Joins the contents of the selected texts with "+" and writes the result as one new text on
    ''' "!솔부호" at a picked point. The selected texts are left unchanged.
    ''' </summary>
    Public Function TextPlus() As Boolean

        'Editor를 취득 한다
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        'Command Name
        Dim CommandName As String = "문자 더해서 쓰기"

        '작업 실행 Message
        cytalia.Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

        Dim CadDB As Database = Editor.Document.Database
        Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction()

        Try

            'Select
            Dim SelectionSet As SelectionSet = GetSelection_RunTextPlusWrite(Editor)
            If SelectionSet Is Nothing Then Return False

            '문자 속성 
            _TEXTHEIGHT = GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100")

            '삽입점
            Dim PromptPointOptions As New PromptPointOptions(vbLf & " 삽입점을 선택하세요!")
            Dim PromptPointResult As PromptPointResult = Editor.GetPoint(PromptPointOptions)
            ' Cancelling the point prompt returns False before anything is written.
            If PromptPointResult.Status <> PromptStatus.OK Then Return False
            Dim InsertPoint As Point3d = PromptPointResult.Value

            '문자
            Dim Text As String = ""

            For Each SelectedObject As SelectedObject In SelectionSet

                '객체
                Dim Entity As Entity = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)

                ' The filter admits only text entities, so this cast holds for every selected
                ' object.
                Dim TextOne As DBText = CType(Entity, DBText)

                ' Spaces are removed and letters uppercased before joining: texts "a b" and "c" in
                ' selection order produce "+AB+C", which becomes "AB+C" after the leading "+" is
                ' dropped.
                Dim TextReplace As String = TextOne.TextString.Replace(" ", "").ToUpper
                Text = Text + "+" + TextReplace

            Next

            If Text.Length > 0 Then Text = Text.Remove(0, 1)

            ' Still empty only when the one selected text held nothing but spaces; with two or
            ' more texts at least one "+" remains.
            If Text.Length = 0 Then Return False

            Dim NewText As New DBText
            Dim BlockRecord As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)

            '레이어 테이블
            Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
            '레이어 생성
            cytalia.Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, LayerTable, "!솔부호", 256)

            NewText.TextString = Text
            NewText.Layer = "!솔부호"
            ' The height comes from the registry setting read above, not from the setting the
            ' labelling commands use.
            NewText.Height = _TEXTHEIGHT
            NewText.ColorIndex = gCAD_COLOR_BYLAYER
            NewText.Position = InsertPoint

            ' The new text must be appended to the block record and then registered with the
            ' transaction, or it would not be saved on commit.
            BlockRecord.AppendEntity(NewText)
            Trans.AddNewlyCreatedDBObject(NewText, True)

            Trans.Commit()

            cytalia.Admin.AutoCad.Editor.WriteMessageComplete(Editor, CommandName)

            Return True

        Catch ex As Exception

            cytalia.Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)
            Return False

        Finally

            Trans.Dispose()

        End Try

    End Function


    ''' <summary>
    ''' Builds the same "+"-joined string as TextPlus, then asks for one existing text and replaces
    ''' its content with that string.
    ''' </summary>
    Public Function TextPlusChange() As Boolean

        'Editor를 취득 한다
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        'Command Name
        Dim CommandName As String = "문자 더해서 바꾸기"

        '작업 실행 Message
        cytalia.Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

        Dim CadDB As Database = Editor.Document.Database
        Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction()

        Try

            'Selects
            Dim SelectionSet As SelectionSet = GetSelection_RunTextPlusWrite(Editor)
            If SelectionSet Is Nothing Then Return False

            '문자 속성 
            Dim TextHeight As String = Admin.AutoCad.ExtDict.GetFileValue("BLOCKANDLINE_TEXTHEIGHT")
            If TextHeight.Length = 0 Then TextHeight = 200.0
            ' The height is read and stored here, but nothing below this point uses it.
            _TEXTHEIGHT = TextHeight

            '대상 문자
            Dim Text As String = ""

            For Each SelectedObject As SelectedObject In SelectionSet

                '객체
                Dim Entity As Entity = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)

                Dim TextOne As DBText = CType(Entity, DBText)

                Dim TextReplace As String = TextOne.TextString.Replace(" ", "").ToUpper
                Text = Text + "+" + TextReplace

            Next

            If Text.Length > 0 Then Text = Text.Remove(0, 1)
            If Text.Length = 0 Then Return False

            ' The target is picked after the join, so the target may also be one of the source
            ' texts.
            Dim PromptEntityResult As PromptEntityResult = Common.AutoCad.Selection.GetTextSingleEntity(Editor)
            If PromptEntityResult.Status <> PromptStatus.OK Then Return False

            Dim ToText As DBText = Trans.GetObject(PromptEntityResult.ObjectId, OpenMode.ForWrite)

            ' Only the content changes; the target keeps its layer, height, position and colour.
            ToText.TextString = Text

            Trans.Commit()

            cytalia.Admin.AutoCad.Editor.WriteMessageComplete(Editor, CommandName)

            Return True

        Catch ex As Exception

            cytalia.Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)
            Return False

        Finally

            Trans.Dispose()

        End Try

    End Function

#End Region

#Region "Select Filter"

    ''' <summary>
    ''' The filter accepts either an entity on a layer matching "-####" whose type is one of the
    ''' listed DXF types, or a text on the layer "-Sol-E1". In AutoCAD wildcards "#" matches one
    ''' digit, so "-1234" matches and "-12A4" or "-123" do not.
    ''' </summary>
    Private Function GetSelection_Run(ByVal Editor As Editor) As SelectionSet

        Dim TypedValues() As TypedValue = {
            New TypedValue(-4, "<or"),
            New TypedValue(-4, "<and"),
            New TypedValue(8, "-####"),
            New TypedValue(-4, "<or"),
            New TypedValue(0, "LWPolyline"),
            New TypedValue(0, "Line"),
            New TypedValue(0, "Arc"),
            New TypedValue(0, "Circle"),
            New TypedValue(0, "Ellipse"),
            New TypedValue(0, "Text"),
            New TypedValue(0, "Hatch"),
            New TypedValue(0, "Insert"),
            New TypedValue(-4, "or>"),
            New TypedValue(-4, "and>"),
            New TypedValue(-4, "<and"),
            New TypedValue(8, "-Sol-E1"),
            New TypedValue(0, "Text"),
            New TypedValue(-4, "and>"),
            New TypedValue(-4, "or>")
        }

        Dim SelFilter As New SelectionFilter(TypedValues)
        Dim PromptSelectionResult As PromptSelectionResult = Editor.GetSelection(SelFilter)

        ' A cancelled prompt and an empty result both return Nothing, which every caller checks
        ' before going on.
        If PromptSelectionResult.Status <> PromptStatus.OK Then Return Nothing
        If PromptSelectionResult.Value.Count = 0 Then Return Nothing

        Return PromptSelectionResult.Value

    End Function

    ''' <summary>
    ''' Accepts only single-line texts on four-digit layers such as "-1234".
    ''' </summary>
    Private Function GetSelection_RunSymbolWrite_TextOnly(ByVal Editor As Editor) As SelectionSet

        Dim TypedValues() As TypedValue = {
            New TypedValue(-4, "<and"),
            New TypedValue(8, "-####"),
            New TypedValue(0, "Text"),
            New TypedValue(-4, "and>")
        }

        Dim SelFilter As New SelectionFilter(TypedValues)
        Dim PromptSelectionResult As PromptSelectionResult = Editor.GetSelection(SelFilter)

        If PromptSelectionResult.Status <> PromptStatus.OK Then Return Nothing
        If PromptSelectionResult.Value.Count = 0 Then Return Nothing

        Return PromptSelectionResult.Value

    End Function

    ''' <summary>
    ''' Same four-digit layer rule as GetSelection_Run, with texts and hatches left out of the type
    ''' list.
    ''' </summary>
    Private Function GetSelection_RunTextWrite(ByVal Editor As Editor) As SelectionSet

        Dim TypedValues() As TypedValue = {
            New TypedValue(-4, "<and"),
            New TypedValue(8, "-####"),
            New TypedValue(-4, "<or"),
            New TypedValue(0, "LWPolyline"),
            New TypedValue(0, "Line"),
            New TypedValue(0, "Arc"),
            New TypedValue(0, "Circle"),
            New TypedValue(0, "Ellipse"),
            New TypedValue(0, "Insert"),
            New TypedValue(-4, "or>"),
            New TypedValue(-4, "and>")
        }

        Dim SelFilter As New SelectionFilter(TypedValues)
        Dim PromptSelectionResult As PromptSelectionResult = Editor.GetSelection(SelFilter)

        If PromptSelectionResult.Status <> PromptStatus.OK Then Return Nothing
        If PromptSelectionResult.Value.Count = 0 Then Return Nothing

        Return PromptSelectionResult.Value

    End Function

    ''' <summary>
    ''' Accepts texts on any layer.
    ''' </summary>
    Private Function GetSelection_RunTextPlusWrite(ByVal Editor As Editor) As SelectionSet

        Dim TypedValues() As TypedValue = {
            New TypedValue(0, "Text")
        }

        Dim SelFilter As New SelectionFilter(TypedValues)
        Dim PromptSelectionResult As PromptSelectionResult = Editor.GetSelection(SelFilter)

        If PromptSelectionResult.Status <> PromptStatus.OK Then Return Nothing
        If PromptSelectionResult.Value.Count = 0 Then Return Nothing

        Return PromptSelectionResult.Value

    End Function

    ''' <summary>
    ''' Builds an AND filter of layer name, entity type and exact text height, then searches the
    ''' whole drawing without prompting the user.
    ''' </summary>
    Private Function GetTextSelection(ByVal Editor As Editor, ByVal sLayerName As String, ByVal sTextHeight As Double) As SelectionSet

        Dim TypedValues As New List(Of TypedValue)

        TypedValues.Add(New TypedValue(-4, "<and"))
        TypedValues.Add(New TypedValue(8, sLayerName))
        TypedValues.Add(New TypedValue(0, "Text"))
        ' Group code 40 is the text height and is compared for equality, so a label 200.0001 high
        ' does not match a filter of 200.
        TypedValues.Add(New TypedValue(40, sTextHeight))
        TypedValues.Add(New TypedValue(-4, "and>"))

        Dim SelFilter As New SelectionFilter(TypedValues.ToArray)
        Dim PromptSelectionResult As PromptSelectionResult = Editor.SelectAll(SelFilter)

        If PromptSelectionResult.Status <> PromptStatus.OK Then Return Nothing
        If PromptSelectionResult.Value.Count = 0 Then Return Nothing

        Return PromptSelectionResult.Value

    End Function

#End Region

#Region "문자 집계"

    ''' <summary>
    ''' Counts how often each distinct text string occurs in the work area box found at a picked
    ''' point, then writes a sorted two-column table of string and count on "!임시텍스트" starting at
    ''' that point.
    ''' </summary>
    Public Sub TextSum()

        'Document를 취득 한다
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        'Command Name
        Dim CommandName As String = "문자 집계"

        '작업 실행 Message
        cytalia.Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

        Dim CadDB As Database = Editor.Document.Database
        Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction()

        Try

            '삽입점
            Dim PromptPointOptions As New PromptPointOptions(vbLf & " 삽입점을 선택하세요!")
            Dim PromptPointResult As PromptPointResult = Editor.GetPoint(PromptPointOptions)
            If PromptPointResult.Status <> PromptStatus.OK Then Return
            Dim InsertPoint As Point3d = PromptPointResult.Value

            '대상 영역 Box
            Dim WorkAreaBoxList As List(Of Admin.AutoCad.SolAreaBox) = Admin.AutoCad.SolAreaBox.GetDependentBoxList(Trans)
            ' The box is the one FindMinAreaBox returns for the picked point among the boxes
            ' GetDependentBoxList reads in this transaction.
            Dim WorkAreaBox As Admin.AutoCad.SolAreaBox = Admin.AutoCad.SolAreaBox.FindMinAreaBox(WorkAreaBoxList, InsertPoint)
            If WorkAreaBox Is Nothing Then
                Editor.WriteMessage(vbLf & CommandName & " - 작업 영역이 없습니다.")
                ' Committing here just ends the transaction normally; nothing has been written
                ' yet.
                Trans.Commit()
                Return
            End If

            Dim BlockRecord As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
            Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)

            '작업 대상 Text list
            Dim SolSelect As New Admin.AutoCad.SolSelect()
            ' The candidate texts are those GetTextList returns for the chosen box; the loop below
            ' casts each one to DBText.
            Dim EntityList As List(Of Entity) = SolSelect.GetTextList(Editor, Trans, WorkAreaBox)
            If EntityList.Count = 0 Then
                Editor.WriteMessage(vbLf & CommandName & " - 작업 할 내용이 없습니다.")
                Trans.Commit()
                Return
            End If

            '문자별 숫자 Hash
            Dim HashTextInteger As New Dictionary(Of String, Integer)

            For Each Text As DBText In EntityList

                ' Strings are counted by exact match, so "A" and "a" are separate rows, and a text
                ' with trailing spaces differs from one without.
                If HashTextInteger.ContainsKey(Text.TextString) Then
                    HashTextInteger(Text.TextString) += 1
                Else
                    HashTextInteger.Add(Text.TextString, 1)
                End If

            Next

            '문자 List
            Dim TextList As New List(Of String)
            TextList.AddRange(HashTextInteger.Keys)
            ' Sort uses the default string comparer, so row order follows the current culture's
            ' ordering.
            TextList.Sort()

            Const TextHeight As Double = 200.0

            ' Creates the output layer with colour 255 before any row is written onto it.
            Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, LayerTable, "!임시텍스트", 255)

            Dim StyleRecordId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
            ' Character width for the chosen style at height 200; the column layout below is built
            ' from it.
            Dim TextWidth As Double = Admin.AutoCad.SolTextStyle.GetWidth(TextHeight, StyleRecordId)

            Dim TextLengthMax As Double = 0

            For Each Text As String In TextList
                ' Estimated drawn length of a string is gfLenH of the string times the character
                ' width; the largest estimate sets where the count column starts.
                Dim TextLength As Double = Prinevik.PrinevikGeneral.gfLenH(Text) * TextWidth
                If TextLength > TextLengthMax Then TextLengthMax = TextLength
            Next

            ' The count column starts one character width past the longest string: with width 150
            ' and a longest estimate of 900, counts go at InsertPoint.X + 1050.
            Dim MoveX As Double = InsertPoint.X + TextLengthMax + TextWidth

            Dim SumCount As Integer = 0

            For Each Text As String In TextList

                '문자
                Dim DBTextLeft As New DBText
                DBTextLeft.TextString = Text
                DBTextLeft.Layer = "!임시텍스트"
                DBTextLeft.Height = TextHeight
                DBTextLeft.Position = InsertPoint
                Common.AutoCad.Version.SetTextStyleId(DBTextLeft, StyleRecordId)
                BlockRecord.AppendEntity(DBTextLeft)
                Trans.AddNewlyCreatedDBObject(DBTextLeft, True)

                '수량
                Dim PointRight As New Point3d(
                        MoveX,
                        InsertPoint.Y,
                        InsertPoint.Z
                )

                Dim DBTextRight As New DBText
                DBTextRight.TextString = HashTextInteger(Text).ToString
                DBTextRight.Layer = "!임시텍스트"
                DBTextRight.Height = TextHeight
                DBTextRight.Position = PointRight
                Common.AutoCad.Version.SetTextStyleId(DBTextRight, StyleRecordId)
                BlockRecord.AppendEntity(DBTextRight)
                Trans.AddNewlyCreatedDBObject(DBTextRight, True)

                ' Rows step down by twice the text height, 400 units, so a third row starts 800
                ' below the picked point.
                InsertPoint = New Point3d(
                        InsertPoint.X,
                        InsertPoint.Y - (TextHeight * 2.0),
                        InsertPoint.Z
                )

                ' Counts rows written, which equals the number of distinct strings.
                SumCount += 1

            Next

            Trans.Commit()

            Editor.WriteMessage(vbLf & CommandName & " 완료! (" & SumCount.ToString & " 개)")

        Catch ex As Exception

            Editor.WriteMessage(vbLf & CommandName & vbLf & "오류! " & ex.Message)

        Finally

            Trans.Dispose()

        End Try

    End Sub

#End Region

#Region "Delete Text"

    ''' <summary>
    ''' Snapshot of an old label: only its ObjectId and insertion Position are kept, so no database
    ''' object stays open between collection and erasure.
    ''' </summary>
    Private Class _DELETETEXT

        Sub New(ByVal Text As DBText)

            ObjectId = Text.ObjectId
            Position = Text.Position

        End Sub

        Public ObjectId As ObjectId
        Public Position As Point3d

    End Class

    ''' <summary>
    ''' Base of all labelled-entity wrappers. Its constructor copies only layer and colour; each
    ''' subclass constructor fills the label point, label strings, claim box, Kind and claimed ids
    ''' before any writing method is called.
    ''' </summary>
    Private Class _Item

        Sub New(ByVal Entity As Entity)

            With Entity

                LayerName = .Layer
                ColorIndex = .ColorIndex

            End With

        End Sub

#Region "Member Variables"

        ''' <summary>
        ''' Entity colour index captured at construction; SolE1 uses it to find the caption and,
        ''' when colour is applied, as the label colour.
        ''' </summary>
        Friend ColorIndex As Integer
        ''' <summary>
        ''' Where the new label is placed; each subclass derives it differently, for example a point
        ''' 49.3% along a line or the centre of a block's extents.
        ''' </summary>
        Friend InsertPoint As Point3d
        ''' <summary>
        ''' Label rotation in radians; only WriteSymbolText applies it, while the other two writers
        ''' leave new texts unrotated.
        ''' </summary>
        Friend Rotation As Double
        ''' <summary>
        ''' "L" followed by the layer name minus its first character: layer "-1234" gives "L1234"
        ''' whatever the entity kind.
        ''' </summary>
        Friend LayerEntry As String
        ''' <summary>
        ''' Kind letter followed by the layer name minus its first character: a circle on "-1234"
        ''' gives "C1234".
        ''' </summary>
        Friend EntryText As String
        Friend Kind As Char
        ''' <summary>
        ''' LayerEntry plus the measured quantity in brackets, such as "L1234[12.346]"; SolE1 writes
        ''' it after a caption prefix.
        ''' </summary>
        Friend Text As String
        ''' <summary>
        ''' Corners of the box used for the grid query and, in most subclasses, for the claim test;
        ''' most subclasses set them to a 2×2 box centred on InsertPoint.
        ''' </summary>
        Friend MinPoint As Point3d
        Friend MaxPoint As Point3d
        ''' <summary>
        ''' Ids of old labels this item claimed; left as Nothing when it claimed none, which both
        ''' erase methods treat as nothing to do.
        ''' </summary>
        Friend EraseObjectIds() As ObjectId
        ''' <summary>
        ''' Quantity rounded to one decimal as text, or "1" for blocks; only WriteText uses it.
        ''' </summary>
        Friend Value As String
        Friend LayerName As String

#End Region

#Region ""

        ''' <summary>
        ''' Widens the item box by one unit on every side before asking the grid for candidates, so
        ''' a label sitting on the box edge is still returned. The exact claim test is left to each
        ''' subclass's GetEraseText.
        ''' </summary>
        Protected Function GetDeleteCandidatesByBox(ByVal Grid As Common.AutoCad.SpatialGrid2d(Of _DELETETEXT)) As List(Of _DELETETEXT)

            If Grid Is Nothing Then Return New List(Of _DELETETEXT)()

            Dim ExpandedMin As New Point3d(MinPoint.X - 1.0, MinPoint.Y - 1.0, MinPoint.Z)
            Dim ExpandedMax As New Point3d(MaxPoint.X + 1.0, MaxPoint.Y + 1.0, MaxPoint.Z)

            Return Grid.GetCandidates(ExpandedMin, ExpandedMax)

        End Function

        ''' <summary>
        ''' Writes the label used by SolE1: the caption prefix followed by Text on "-Sol-BIM",
        ''' rotated by Rotation. Example: prefix "&lt;AB&gt;" and Text "L1234[12.346]" give
        ''' "&lt;AB&gt;L1234[12.346]".
        ''' </summary>
        Public Sub WriteSymbolText(ByVal Trans As Transaction, ByVal BlockRecord As BlockTableRecord, ByVal WriteTextHead As String, ByVal TextHeight As Double, ByVal ColorIndex As Integer)

            Dim DBText As New DBText

            DBText.TextString = WriteTextHead & Text
            DBText.Layer = "-Sol-BIM"
            DBText.Height = TextHeight
            DBText.ColorIndex = ColorIndex
            DBText.Position = InsertPoint
            DBText.Rotation = Rotation

            BlockRecord.AppendEntity(DBText)
            Trans.AddNewlyCreatedDBObject(DBText, True)

        End Sub

        ''' <summary>
        ''' Writes an unrotated colour-255 label on "!솔부holds" when WriteText is empty it writes
        ''' EntryText, otherwise WriteText as given.
        ''' </summary>
        Public Sub WriteSymbolTextAndEntry(ByVal Trans As Transaction, ByVal BlockRecord As BlockTableRecord, ByVal TextHeight As Double, ByVal WriteText As String)

            Dim SymbolText As String = If(WriteText.Length = 0, EntryText, WriteText)

            Dim DBText As New DBText
            DBText.TextString = SymbolText
            DBText.Layer = "!솔부호"
            DBText.Height = TextHeight
            DBText.ColorIndex = 255
            DBText.Position = InsertPoint

            BlockRecord.AppendEntity(DBText)
            Trans.AddNewlyCreatedDBObject(DBText, True)

            ' Runs after AppendEntity and AddNewlyCreatedDBObject, so the new text already belongs
            ' to the database when the written string is attached to it.
            cytalia.Admin.AutoCad.ExtDict.SetEntityEntryValue(Trans, DBText, SymbolText)

        End Sub

        ''' <summary>
        ''' Writes only Value, with colour gCAD_COLOR_BYLAYER, on the entity's own layer or on
        ''' "!솔부호"; the label is not rotated.
        ''' </summary>
        Public Sub WriteText(ByVal Trans As Transaction, ByVal BlockRecord As BlockTableRecord, ByVal TextHeight As Double, ByVal IsSameLayer As Boolean)

            Dim DBText As New DBText
            With DBText
                .TextString = Value
                If IsSameLayer Then
                    .Layer = LayerName
                Else
                    .Layer = "!솔부호"
                End If
                .Height = TextHeight
                .ColorIndex = gCAD_COLOR_BYLAYER
                .Position = InsertPoint
            End With

            BlockRecord.AppendEntity(DBText)
            Trans.AddNewlyCreatedDBObject(DBText, True)

        End Sub

        ''' <summary>
        ''' Erases every claimed label not already in Erased and records it there. Erased is shared
        ''' across all items of one command, so no id is erased twice.
        ''' </summary>
        Public Sub EraseText(ByVal Trans As Transaction, ByVal Erased As ObjectIdCollection)

            If EraseObjectIds Is Nothing Then Return

            For Each EraseObjectId As ObjectId In EraseObjectIds
                If Erased.Contains(EraseObjectId) = False Then
                    ' The grid holds only texts, so each claimed id opens as a DBText.
                    CType(Trans.GetObject(EraseObjectId, OpenMode.ForWrite), DBText).Erase()
                    Erased.Add(EraseObjectId)
                End If
            Next

        End Sub

        ''' <summary>
        ''' 해당 종류의 문자만 Erase
        ''' </summary>
        Public Sub EraseKindText(ByVal Trans As Transaction, ByVal Erased As ObjectIdCollection)

            ' Opens each claimed label for read and erases it only when its content starts with
            ' this item's Kind letter. Labels that survive are not added to Erased, so another
            ' item could still check them.
            If EraseObjectIds Is Nothing Then Return

            For Each EraseObjectId As ObjectId In EraseObjectIds

                If Erased.Contains(EraseObjectId) = False Then

                    Dim Text As DBText = Trans.GetObject(EraseObjectId, OpenMode.ForRead)

                    ' Example: for a line item with Kind "L", an old label "L1234" is erased while
                    ' "T1234" is kept.
                    If Text.TextString.StartsWith(Kind) Then

                        ' Write access is requested only for texts that will actually be erased.
                        Text.UpgradeOpen()
                        Text.Erase()
                        Erased.Add(EraseObjectId)

                    End If

                End If

            Next

        End Sub

#End Region

    End Class

#Region "산출부호 - 선"

    ''' <summary>
    ''' Labels a straight line by its length, placed 49.3% of the way from its start point and
    ''' rotated along the line.
    ''' </summary>
    Private Class _Line
        Inherits _Item

        Sub New(ByVal Line As Line, _
               ByVal Grid As Common.AutoCad.SpatialGrid2d(Of _DELETETEXT),
               ByVal TextHash As Dictionary(Of ObjectId, Integer))

            MyBase.New(Line)

            Kind = _ItemKindLine

            With Line

                '영역 point
                MinPoint = RalriLia.RalriLiaGeometry.gfPoint3dMinRound4(.StartPoint, .EndPoint)
                MaxPoint = RalriLia.RalriLiaGeometry.gfPoint3dMaxRound4(.StartPoint, .EndPoint)
                ' The label point sits at the 0.493 fraction of the line measured from StartPoint.
                InsertPoint = RalriLia.RalriLiaGeometry.gfGetPointLineOnPercent(.StartPoint, .EndPoint, 0.493)
                ' The angle from MinPoint to MaxPoint, in degrees from GetAngleCAD, is converted
                ' to radians for DBText.Rotation.
                Rotation = Common.AutoCad.Geometry.GetRadianFromDegree(Common.AutoCad.Geometry.GetAngleCAD(MinPoint, MaxPoint))

                ' Remove(0, 1) drops the layer's first character: on layer "-1234", EntryText
                ' becomes "L1234", and with Length / Unit.Length = 12.34567, Text becomes
                ' "L1234[12.346]" and Value "12.3".
                EntryText = _ItemKindLine & .Layer.Remove(0, 1)
                LayerEntry = "L" & .Layer.Remove(0, 1)
                Text = LayerEntry & "[" & Math.Round(.Length / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero).ToString & "]"
                ' Uses the base class's widened box query; a line's box spans both end points, so
                ' long lines return many candidates, and the segment test below filters them.
                EraseObjectIds = GetEraseText(GetDeleteCandidatesByBox(Grid), TextHash)

                'Value
                Value = Math.Round(.Length / Common.AutoCad.Unit.Length, 1, MidpointRounding.AwayFromZero).ToString

            End With

        End Sub

        ''' <summary>
        ''' A candidate is claimed when gfIsIntersectBoxLine returns True for a 2×2 box around the
        ''' label position and the line's MinPoint/MaxPoint, and no earlier item has claimed it.
        ''' </summary>
        Private Function GetEraseText(ByVal TextList As List(Of _DELETETEXT),
                                      ByVal TextHash As Dictionary(Of ObjectId, Integer)) As ObjectId()

            Dim EraseIds As New List(Of ObjectId)

            For Each Text As _DELETETEXT In TextList

                Dim MinPoint As New Point3d(Text.Position.X - 1.0, Text.Position.Y - 1.0, Text.Position.Z)
                Dim MaxPoint As New Point3d(Text.Position.X + 1.0, Text.Position.Y + 1.0, Text.Position.Z)

                If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(MinPoint, MaxPoint, Me.MinPoint, Me.MaxPoint) _
                AndAlso TextHash.ContainsKey(Text.ObjectId) = False Then

                    EraseIds.Add(Text.ObjectId)
                    ' Recording the claim in the shared dictionary stops any later item, even one
                    ' of a different kind, from claiming the same label.
                    TextHash.Add(Text.ObjectId, 0)

                End If

            Next

            ' Returning Nothing rather than an empty array is what the erase methods check for.
            If EraseIds.Count = 0 Then Return Nothing

            ' VB array bounds are inclusive, so an upper bound of Count - 1 gives exactly Count
            ' elements for CopyTo.
            Dim IdArray(EraseIds.Count - 1) As ObjectId
            EraseIds.CopyTo(IdArray)

            Return IdArray

        End Function

    End Class

#End Region

#Region "산출부호 - 폴리선"

    ''' <summary>
    ''' Labels an open polyline by its length, placed 49.3% along its path through the cPolyline
    ''' wrapper and rotated to the local direction there.
    ''' </summary>
    Private Class _Polyline
        Inherits _Item

        Sub New(ByVal Polyline As Polyline,
                ByVal Grid As Common.AutoCad.SpatialGrid2d(Of _DELETETEXT),
                ByVal TextHash As Dictionary(Of ObjectId, Integer))

            MyBase.New(Polyline)

            Kind = _ItemKindPolyline

            Try

                ' BasePolyline is created before any geometry is read; the placement, the grid
                ' query and the claim test all go through it.
                BasePolyline = New cPolyline(Polyline)

                With Polyline

                    '영역 point
                    InsertPoint = BasePolyline.GetPercentOnPoint(0.493)

                    ' The two points returned for the 0.493 fraction are ordered into min/max
                    ' before taking the angle, so the rotation follows the local direction at the
                    ' label point.
                    Dim PercentBothPoints As Point3d() = BasePolyline.GetPercentBothPoint(0.493)

                    Dim TwoPoint1 As Point3d = RalriLia.RalriLiaGeometry.gfPoint3dMinRound4(PercentBothPoints(0), PercentBothPoints(1))
                    Dim TwoPoint2 As Point3d = RalriLia.RalriLiaGeometry.gfPoint3dMaxRound4(PercentBothPoints(0), PercentBothPoints(1))

                    Rotation = Common.AutoCad.Geometry.GetRadianFromDegree(Common.AutoCad.Geometry.GetAngleCAD(TwoPoint1, TwoPoint2))

                    EntryText = _ItemKindPolyline & .Layer.Remove(0, 1)
                    LayerEntry = "L" & .Layer.Remove(0, 1)
                    Text = LayerEntry & "[" & Math.Round(.Length / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero).ToString & "]"
                    ' Candidates come from the polyline's full bounding rectangle rather than a
                    ' small box around the label point.
                    EraseObjectIds = GetEraseText(GetDeleteCandidates(Grid), TextHash)

                    'Value
                    Value = Math.Round(.Length / Common.AutoCad.Unit.Length, 1, MidpointRounding.AwayFromZero).ToString

                End With

            Catch ex As Exception

                ' The exception goes unchanged to the caller's per-entity Catch, which logs it,
                ' and no item is created.
                Throw

            End Try

        End Sub

        Private BasePolyline As cPolyline
        Public Length As Double

        ''' <summary>
        ''' Returns an empty list when no grid is given, so the claim loop simply finds nothing.
        ''' </summary>
        Private Function GetDeleteCandidates(ByVal Grid As Common.AutoCad.SpatialGrid2d(Of _DELETETEXT)) As List(Of _DELETETEXT)

            If Grid Is Nothing Then Return New List(Of _DELETETEXT)()

            Return Grid.GetCandidates(BasePolyline.GetRectangleMinPoint(), BasePolyline.GetRectangleMaxPoint())

        End Function

        ''' <summary>
        ''' A candidate is claimed when BasePolyline.IsOnPoint returns True for its insertion
        ''' position and no earlier item claimed it.
        ''' </summary>
        Private Function GetEraseText(ByVal TextList As List(Of _DELETETEXT),
                                      ByVal TextHash As Dictionary(Of ObjectId, Integer)) As ObjectId()

            Dim EraseIds As New List(Of ObjectId)

            For Each Text As _DELETETEXT In TextList

                If BasePolyline.IsOnPoint(Text.Position) _
                AndAlso TextHash.ContainsKey(Text.ObjectId) = False Then

                    EraseIds.Add(Text.ObjectId)
                    TextHash.Add(Text.ObjectId, 0)

                End If

            Next

            If EraseIds.Count = 0 Then Return Nothing

            Dim IdArray(EraseIds.Count - 1) As ObjectId
            EraseIds.CopyTo(IdArray)

            Return IdArray

        End Function

    End Class

#End Region

#Region "산출부호 - Text"

    ''' <summary>
    ''' Labels an existing text with its own content, placed just past the end of that text along
    ''' its direction.
    ''' </summary>
    Private Class _DBText
        Inherits _Item

        Sub New(ByVal DBText As DBText,
                ByVal Grid As Common.AutoCad.SpatialGrid2d(Of _DELETETEXT),
                ByVal TextHash As Dictionary(Of ObjectId, Integer))

            MyBase.New(DBText)

            Kind = _ItemKindText

            With DBText

                ' The original rotation is saved first because the width is measured with the
                ' rotation temporarily set to zero.
                Rotation = .Rotation

                ' GeometricExtents of a rotated text is an axis-aligned box, so rotation is set to
                ' 0, the X span is taken as the true text length, and the rotation is restored.
                ' The text is changed inside the transaction but ends with its original value.
                If .Rotation <> 0.0 Then

                    .UpgradeOpen()
                    .Rotation = 0.0

                    Dim TextLength As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X

                    .Rotation = Rotation

                    ' The label point is the text's Position moved by the measured length along
                    ' its rotation: a text at (0,0) with rotation 0 and length 500 gives a label
                    ' at (500,0).
                    InsertPoint = RalriLia.RalriLiaGeometry.gfGetMovePointByRadianCAD(.Position, .Rotation, TextLength)

                Else

                    ' With no rotation the axis-aligned extents already give the true length, so
                    ' no temporary change is needed.
                    Dim TextLength As Double = .GeometricExtents.MaxPoint.X - .GeometricExtents.MinPoint.X

                    InsertPoint = RalriLia.RalriLiaGeometry.gfGetMovePointByRadianCAD(.Position, .Rotation, TextLength)

                End If

                ' The claim box is 2×2 units centred on the label point, so only old labels placed
                ' at almost the same spot match.
                MinPoint = New Point3d(InsertPoint.X - 1.0, InsertPoint.Y - 1.0, InsertPoint.Z)
                MaxPoint = New Point3d(InsertPoint.X + 1.0, InsertPoint.Y + 1.0, InsertPoint.Z)

                EntryText = _ItemKindText & .Layer.Remove(0, 1)
                LayerEntry = "L" & .Layer.Remove(0, 1)
                ' Spaces are removed and letters uppercased: content "ab c" on layer "-1234" gives
                ' Text "L1234[ABC]".
                Text = LayerEntry & "[" & .TextString.Replace(" ", "").ToUpper & "]"
                EraseObjectIds = GetEraseText(GetDeleteCandidatesByBox(Grid), TextHash)

            End With

        End Sub

        Private Function GetEraseText(ByVal TextList As List(Of _DELETETEXT),
                                      ByVal TextHash As Dictionary(Of ObjectId, Integer)) As ObjectId()

            Dim EraseIds As New List(Of ObjectId)

            For Each Text As _DELETETEXT In TextList

                Dim MinPoint As New Point3d(Text.Position.X - 1.0, Text.Position.Y - 1.0, Text.Position.Z)
                Dim MaxPoint As New Point3d(Text.Position.X + 1.0, Text.Position.Y + 1.0, Text.Position.Z)

                ' A candidate is claimed when gfIsContainBoxBox_Round returns True for the 2×2 box
                ' around its position and this item's 2×2 box, and no earlier item claimed it.
                If RalriLia.RalriLiaGeometry.gfIsContainBoxBox_Round(MinPoint, MaxPoint, Me.MinPoint, Me.MaxPoint) _
                AndAlso TextHash.ContainsKey(Text.ObjectId) = False Then

                    EraseIds.Add(Text.ObjectId)
                    TextHash.Add(Text.ObjectId, 0)

                End If

            Next

            If EraseIds.Count = 0 Then Return Nothing

            Dim IdArray(EraseIds.Count - 1) As ObjectId
            EraseIds.CopyTo(IdArray)

            Return IdArray

        End Function

    End Class

#End Region

#Region "산출부호 - Block"

    ''' <summary>
    ''' Labels a block reference with a fixed count of 1 at the centre of its best-fit extents.
    ''' </summary>
    Private Class _Block
        Inherits _Item

        Sub New(ByVal Block As BlockReference,
                ByVal Grid As Common.AutoCad.SpatialGrid2d(Of _DELETETEXT),
                ByVal TextHash As Dictionary(Of ObjectId, Integer))

            MyBase.New(Block)

            Kind = _ItemKindBlock

            ' The extents come from GeometryExtentsBestFit, so the label is centred on the block's
            ' drawn geometry rather than on its insertion point.
            Dim Extents As Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(Block)

            InsertPoint = Common.AutoCad.Geometry.GetCenter2d(Extents.MinPoint, Extents.MaxPoint)
            MinPoint = New Point3d(InsertPoint.X - 1.0, InsertPoint.Y - 1.0, InsertPoint.Z)
            MaxPoint = New Point3d(InsertPoint.X + 1.0, InsertPoint.Y + 1.0, InsertPoint.Z)

            EntryText = _ItemKindBlock & Block.Layer.Remove(0, 1)
            LayerEntry = "L" & Block.Layer.Remove(0, 1)
            ' Every block on layer "-1234" gets "L1234[1]", so blocks are counted rather than
            ' measured.
            Text = LayerEntry & "[1]"

            EraseObjectIds = GetEraseText(GetDeleteCandidatesByBox(Grid), TextHash)

            'Value
            Value = "1"

        End Sub

        ''' <summary>
        ''' Same claim test as for texts: an old label must sit at this block's extents centre
        ''' within the 2×2 boxes compared by gfIsContainBoxBox_Round.
        ''' </summary>
        Private Function GetEraseText(ByVal TextList As List(Of _DELETETEXT),
                                      ByVal TextHash As Dictionary(Of ObjectId, Integer)) As ObjectId()

            Dim EraseIds As New List(Of ObjectId)

            For Each Text As _DELETETEXT In TextList

                Dim MinPoint As New Point3d(Text.Position.X - 1.0, Text.Position.Y - 1.0, Text.Position.Z)
                Dim MaxPoint As New Point3d(Text.Position.X + 1.0, Text.Position.Y + 1.0, Text.Position.Z)

                If RalriLia.RalriLiaGeometry.gfIsContainBoxBox_Round(MinPoint, MaxPoint, Me.MinPoint, Me.MaxPoint) _
                AndAlso TextHash.ContainsKey(Text.ObjectId) = False Then

                    EraseIds.Add(Text.ObjectId)
                    TextHash.Add(Text.ObjectId, 0)

                End If

            Next

            If EraseIds.Count = 0 Then Return Nothing

            Dim IdArray(EraseIds.Count - 1) As ObjectId
            EraseIds.CopyTo(IdArray)

            Return IdArray

        End Function

    End Class

#End Region

#Region "산출부호 - Hatch"

    ''' <summary>
    ''' Labels a hatch with its area at the centre of its geometric extents.
    ''' </summary>
    Private Class _HATCH
        Inherits _Item

        Sub New(ByVal Hatch As Hatch,
                ByVal Grid As Common.AutoCad.SpatialGrid2d(Of _DELETETEXT),
                ByVal TextHash As Dictionary(Of ObjectId, Integer))

            MyBase.New(Hatch)

            Kind = _ItemKindHatch

            ' The extents centre can fall outside a concave hatch's filled region; the label is
            ' placed there regardless.
            With Hatch

                '영역 point
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(.GeometricExtents.MinPoint, .GeometricExtents.MaxPoint)
                MinPoint = New Point3d(InsertPoint.X - 1.0, InsertPoint.Y - 1.0, InsertPoint.Z)
                MaxPoint = New Point3d(InsertPoint.X + 1.0, InsertPoint.Y + 1.0, InsertPoint.Z)

                EntryText = _ItemKindHatch & .Layer.Remove(0, 1)
                LayerEntry = "L" & .Layer.Remove(0, 1)
                ' Area is divided by Unit.Area: with a ratio of 3.14159 on layer "-1234", Text
                ' becomes "L1234[3.142]" and Value "3.1".
                Text = LayerEntry & "[" & Math.Round(.Area / Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero).ToString & "]"
                EraseObjectIds = GetEraseText(GetDeleteCandidatesByBox(Grid), TextHash)

                'Value
                Value = Math.Round(.Area / Common.AutoCad.Unit.Area, 1, MidpointRounding.AwayFromZero).ToString

            End With

        End Sub

        ''' <summary>
        ''' An old label is claimed only when it sits within the small boxes around the hatch's
        ''' extents centre, not anywhere inside the hatch.
        ''' </summary>
        Private Function GetEraseText(ByVal TextList As List(Of _DELETETEXT),
                                      ByVal TextHash As Dictionary(Of ObjectId, Integer)) As ObjectId()

            Dim EraseIds As New List(Of ObjectId)

            For Each Text As _DELETETEXT In TextList

                Dim MinPoint As New Point3d(Text.Position.X - 1.0, Text.Position.Y - 1.0, Text.Position.Z)
                Dim MaxPoint As New Point3d(Text.Position.X + 1.0, Text.Position.Y + 1.0, Text.Position.Z)

                If RalriLia.RalriLiaGeometry.gfIsContainBoxBox_Round(MinPoint, MaxPoint, Me.MinPoint, Me.MaxPoint) _
                AndAlso TextHash.ContainsKey(Text.ObjectId) = False Then

                    EraseIds.Add(Text.ObjectId)
                    TextHash.Add(Text.ObjectId, 0)

                End If

            Next

            If EraseIds.Count = 0 Then Return Nothing

            Dim IdArray(EraseIds.Count - 1) As ObjectId
            EraseIds.CopyTo(IdArray)

            Return IdArray

        End Function

    End Class

#End Region

#Region "산출부호 - Polygon"

    ''' <summary>
    ''' Labels a closed polyline with its area at the centroid reported by cPolyline, and claims
    ''' every unclaimed old label that the polygon contains.
    ''' </summary>
    Private Class _Polygon
        Inherits _Item

        Sub New(ByVal Polygon As Polyline,
                ByVal Grid As Common.AutoCad.SpatialGrid2d(Of _DELETETEXT),
                ByVal TextHash As Dictionary(Of ObjectId, Integer))

            MyBase.New(Polygon)

            Kind = _ItemKindPolygon

            BasePolyline = New cPolyline(Polygon)

            ' GetCentroid supplies the label point, so the label follows the shape's centroid
            ' rather than the centre of its bounding box.
            With Polygon

                '영역 point
                InsertPoint = BasePolyline.GetCentroid
                MinPoint = New Point3d(InsertPoint.X - 1.0, InsertPoint.Y - 1.0, InsertPoint.Z)
                MaxPoint = New Point3d(InsertPoint.X + 1.0, InsertPoint.Y + 1.0, InsertPoint.Z)

                EntryText = _ItemKindPolygon & .Layer.Remove(0, 1)
                LayerEntry = "L" & .Layer.Remove(0, 1)
                Text = LayerEntry & "[" & Math.Round(.Area / Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero).ToString & "]"
                ' Candidates come from the polygon's bounding rectangle, wider than the 2×2 box
                ' around the centroid, because the claim test below covers the whole interior.
                EraseObjectIds = GetEraseText(GetDeleteCandidates(Grid), TextHash)

                'Value
                Value = Math.Round(.Area / Common.AutoCad.Unit.Area, 1, MidpointRounding.AwayFromZero).ToString

            End With

        End Sub

        Private BasePolyline As cPolyline

        ''' <summary>
        ''' Returns an empty list when no grid is given, so the claim loop finds nothing.
        ''' </summary>
        Private Function GetDeleteCandidates(ByVal Grid As Common.AutoCad.SpatialGrid2d(Of _DELETETEXT)) As List(Of _DELETETEXT)

            If Grid Is Nothing Then Return New List(Of _DELETETEXT)()

            Return Grid.GetCandidates(BasePolyline.GetRectangleMinPoint(), BasePolyline.GetRectangleMaxPoint())

        End Function

        ''' <summary>
        ''' A candidate is claimed when BasePolyline.IsContain returns True for its insertion
        ''' position and no earlier item claimed it, so one polygon can take several old labels
        ''' inside it.
        ''' </summary>
        Private Function GetEraseText(ByVal TextList As List(Of _DELETETEXT),
                                      ByVal TextHash As Dictionary(Of ObjectId, Integer)) As ObjectId()

            Dim EraseIds As New List(Of ObjectId)

            For Each Text As _DELETETEXT In TextList

                ' Because items are built in selection order, when polygons overlap the first
                ' polygon processed takes the shared labels.
                If BasePolyline.IsContain(Text.Position) _
                AndAlso TextHash.ContainsKey(Text.ObjectId) = False Then

                    EraseIds.Add(Text.ObjectId)
                    TextHash.Add(Text.ObjectId, 0)

                End If

            Next

            If EraseIds.Count = 0 Then Return Nothing

            Dim IdArray(EraseIds.Count - 1) As ObjectId
            EraseIds.CopyTo(IdArray)

            Return IdArray

        End Function

    End Class

#End Region

#Region "산출부호 - Arc"

    ''' <summary>
    ''' Labels an arc by its length, placed 49.3% along it via gfGetPointArcOnPercent; the label is
    ''' not rotated to follow the arc.
    ''' </summary>
    Private Class _Arc
        Inherits _Item

        Sub New(ByVal Arc As Arc,
                ByVal Grid As Common.AutoCad.SpatialGrid2d(Of _DELETETEXT),
                ByVal TextHash As Dictionary(Of ObjectId, Integer))

            MyBase.New(Arc)

            Kind = _ItemKindArc

            ' The claim box is only 2×2 around the label point, so old labels elsewhere on the arc
            ' are not claimed.
            With Arc

                '영역 point
                InsertPoint = RalriLia.RalriLiaGeometry.gfGetPointArcOnPercent(Arc, 0.493)
                MinPoint = New Point3d(InsertPoint.X - 1.0, InsertPoint.Y - 1.0, InsertPoint.Z)
                MaxPoint = New Point3d(InsertPoint.X + 1.0, InsertPoint.Y + 1.0, InsertPoint.Z)

                EntryText = _ItemKindArc & .Layer.Remove(0, 1)
                LayerEntry = "L" & .Layer.Remove(0, 1)
                ' Arc length divided by Unit.Length, rounded to three decimals for Text and one
                ' for Value, as for lines.
                Text = LayerEntry & "[" & Math.Round(.Length / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero).ToString & "]"
                EraseObjectIds = GetEraseText(GetDeleteCandidatesByBox(Grid), TextHash)

                'Value
                Value = Math.Round(.Length / Common.AutoCad.Unit.Length, 1, MidpointRounding.AwayFromZero).ToString

            End With

        End Sub

        Public Length As Double

        ''' <summary>
        ''' Same box-against-box claim as texts and blocks, comparing the candidate's 2×2 box with
        ''' the box around the arc's label point.
        ''' </summary>
        Private Function GetEraseText(ByVal TextList As List(Of _DELETETEXT),
                                      ByVal TextHash As Dictionary(Of ObjectId, Integer)) As ObjectId()

            Dim EraseIds As New List(Of ObjectId)

            For Each Text As _DELETETEXT In TextList

                Dim MinPoint As New Point3d(Text.Position.X - 1.0, Text.Position.Y - 1.0, Text.Position.Z)
                Dim MaxPoint As New Point3d(Text.Position.X + 1.0, Text.Position.Y + 1.0, Text.Position.Z)

                If RalriLia.RalriLiaGeometry.gfIsContainBoxBox_Round(MinPoint, MaxPoint, Me.MinPoint, Me.MaxPoint) _
                AndAlso TextHash.ContainsKey(Text.ObjectId) = False Then

                    EraseIds.Add(Text.ObjectId)
                    TextHash.Add(Text.ObjectId, 0)

                End If

            Next

            If EraseIds.Count = 0 Then Return Nothing

            Dim IdArray(EraseIds.Count - 1) As ObjectId
            EraseIds.CopyTo(IdArray)

            Return IdArray

        End Function

    End Class

#End Region

#Region "산출부호 - Circle"

    ''' <summary>
    ''' Labels a circle with its area at the centre of its geometric extents, which is the circle's
    ''' centre.
    ''' </summary>
    Private Class _Circle
        Inherits _Item

        Sub New(ByVal Circle As Circle,
                ByVal Grid As Common.AutoCad.SpatialGrid2d(Of _DELETETEXT),
                ByVal TextHash As Dictionary(Of ObjectId, Integer))

            MyBase.New(Circle)

            Kind = _ItemKindCircle

            ' Only an old label at the centre, within the 2×2 boxes, is claimed; labels elsewhere
            ' inside the circle stay.
            With Circle

                '영역 point
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(.GeometricExtents.MinPoint, .GeometricExtents.MaxPoint)
                MinPoint = New Point3d(InsertPoint.X - 1.0, InsertPoint.Y - 1.0, InsertPoint.Z)
                MaxPoint = New Point3d(InsertPoint.X + 1.0, InsertPoint.Y + 1.0, InsertPoint.Z)

                EntryText = _ItemKindCircle & .Layer.Remove(0, 1)
                LayerEntry = "L" & .Layer.Remove(0, 1)
                ' A circle's Area divided by Unit.Area: with a ratio of 78.53982 on layer "-5678",
                ' Text becomes "L5678[78.54]", since the trailing zero is dropped by ToString, and
                ' Value "78.5".
                Text = LayerEntry & "[" & Math.Round(.Area / Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero).ToString & "]"
                EraseObjectIds = GetEraseText(GetDeleteCandidatesByBox(Grid), TextHash)

                'Value
                Value = Math.Round(.Area / Common.AutoCad.Unit.Area, 1, MidpointRounding.AwayFromZero).ToString

            End With

        End Sub

        ''' <summary>
        ''' Same claim rule as arcs: a candidate is taken only when its 2×2 box passes
        ''' gfIsContainBoxBox_Round against the box at the centre.
        ''' </summary>
        Private Function GetEraseText(ByVal TextList As List(Of _DELETETEXT),
                                      ByVal TextHash As Dictionary(Of ObjectId, Integer)) As ObjectId()

            Dim EraseIds As New List(Of ObjectId)

            For Each Text As _DELETETEXT In TextList

                Dim MinPoint As New Point3d(Text.Position.X - 1.0, Text.Position.Y - 1.0, Text.Position.Z)
                Dim MaxPoint As New Point3d(Text.Position.X + 1.0, Text.Position.Y + 1.0, Text.Position.Z)

                If RalriLia.RalriLiaGeometry.gfIsContainBoxBox_Round(MinPoint, MaxPoint, Me.MinPoint, Me.MaxPoint) _
                AndAlso TextHash.ContainsKey(Text.ObjectId) = False Then

                    EraseIds.Add(Text.ObjectId)
                    TextHash.Add(Text.ObjectId, 0)

                End If

            Next

            If EraseIds.Count = 0 Then Return Nothing

            Dim IdArray(EraseIds.Count - 1) As ObjectId
            EraseIds.CopyTo(IdArray)

            Return IdArray

        End Function

    End Class

#End Region

#Region "산출부호 - Ellipse"

    ''' <summary>
    ''' Labels an ellipse with its area at the centre of its geometric extents.
    ''' </summary>
    Private Class _Ellipse
        Inherits _Item

        Sub New(ByVal Ellipse As Ellipse,
                ByVal Grid As Common.AutoCad.SpatialGrid2d(Of _DELETETEXT),
                ByVal TextHash As Dictionary(Of ObjectId, Integer))

            MyBase.New(Ellipse)

            Kind = _ItemKindEllipse

            ' For a full ellipse the extents centre is its centre; the 2×2 claim box there limits
            ' which old labels are taken.
            With Ellipse

                '영역 point
                InsertPoint = Common.AutoCad.Geometry.GetCenter2d(.GeometricExtents.MinPoint, .GeometricExtents.MaxPoint)
                MinPoint = New Point3d(InsertPoint.X - 1.0, InsertPoint.Y - 1.0, InsertPoint.Z)
                MaxPoint = New Point3d(InsertPoint.X + 1.0, InsertPoint.Y + 1.0, InsertPoint.Z)

                EntryText = _ItemKindEllipse & .Layer.Remove(0, 1)
                LayerEntry = "L" & .Layer.Remove(0, 1)
                ' Area rounded to three decimals in Text and one in Value, on the same
                ' layer-derived prefix as the other kinds.
                Text = LayerEntry & "[" & Math.Round(.Area / Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero).ToString & "]"
                EraseObjectIds = GetEraseText(GetDeleteCandidatesByBox(Grid), TextHash)

                'Value
                Value = Math.Round(.Area / Common.AutoCad.Unit.Area, 1, MidpointRounding.AwayFromZero).ToString

            End With

        End Sub

        ''' <summary>
        ''' A candidate is claimed only when its 2×2 box passes gfIsContainBoxBox_Round against the
        ''' box at the ellipse's extents centre and no earlier item claimed it.
        ''' </summary>
        Private Function GetEraseText(ByVal TextList As List(Of _DELETETEXT),
                                      ByVal TextHash As Dictionary(Of ObjectId, Integer)) As ObjectId()

            Dim EraseIds As New List(Of ObjectId)

            For Each Text As _DELETETEXT In TextList

                Dim MinPoint As New Point3d(Text.Position.X - 1.0, Text.Position.Y - 1.0, Text.Position.Z)
                Dim MaxPoint As New Point3d(Text.Position.X + 1.0, Text.Position.Y + 1.0, Text.Position.Z)

                If RalriLia.RalriLiaGeometry.gfIsContainBoxBox_Round(MinPoint, MaxPoint, Me.MinPoint, Me.MaxPoint) _
                AndAlso TextHash.ContainsKey(Text.ObjectId) = False Then

                    EraseIds.Add(Text.ObjectId)
                    TextHash.Add(Text.ObjectId, 0)

                End If

            Next

            If EraseIds.Count = 0 Then Return Nothing

            Dim IdArray(EraseIds.Count - 1) As ObjectId
            EraseIds.CopyTo(IdArray)

            Return IdArray

        End Function

    End Class

#End Region

#End Region

End Class
End Namespace
