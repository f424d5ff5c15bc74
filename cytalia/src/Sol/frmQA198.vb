' Groups the lines, arcs, circles and block references of the active drawing and moves each group
' onto a numbered layer that the user picks in a grid. The base form raises events that the
' handlers wired in the constructor answer. CaseLoadGrid selects the entities and keeps those on
' layers returned by FilterLayerList and, when a work area is chosen, inside its box. It groups
' their ObjectIds in _ObjectListDict under a text key and stores each key in its grid row's
' RowData. CaseRun and CaseGetSelectObjectIds read groups back through that RowData key, so a grid
' load must come first.
Imports System.Drawing
Imports cytalia.Prinevik.PrinevikGeneral
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Common.Windows.Form

Namespace Sol
Public Class frmQA198
    Inherits frmQAToolBase

    ''' <summary>
    ''' Each base-class stage (init, form size, options, grid setup, loading, run, selection) is
    ''' routed to a private handler here; stages whose handler is empty do nothing for this tool.
    ''' </summary>
    Sub New(CommandClassName As String)
        MyBase.New(CommandClassName)
        SetImageSizeScale(Me.Controls)
        AddHandler MyBase.CaseInit, AddressOf CaseInit
        AddHandler MyBase.CaseLoadFormSize, AddressOf CaseLoadFormSize
        AddHandler MyBase.CaseSaveFormSize, AddressOf CaseSaveFormSize
        AddHandler MyBase.CaseLoadOption, AddressOf CaseLoadOption
        AddHandler MyBase.CaseSaveOption, AddressOf CaseSaveOption
        AddHandler MyBase.CaseInitGrid, AddressOf CaseInitGrid
        AddHandler MyBase.CaseLoadGrid, AddressOf CaseLoadGrid
        AddHandler MyBase.CaseRun, AddressOf CaseRun
        AddHandler MyBase.CaseGetSelectObjectIds, AddressOf CaseGetSelectObjectIds
    End Sub

    ''' <summary>
    ''' Values 0 to 3 form the first field of every group key, and LoadGrid and Run turn that field
    ''' back into this enum.
    ''' </summary>
    Private Enum _EntityType
        Line
        Arc
        Circle
        Blockreference
    End Enum

    ''' <summary>
    ''' Display names in the same order as _EntityType, so an enum value indexes its own name
    ''' directly.
    ''' </summary>
    Private Shared _EntityTypeName() As String = {"선", "호", "원", "블록"}

    ''' <summary>
    ''' Group key to the ObjectIds in that group. It is filled by CaseLoadGrid and read by CaseRun
    ''' and CaseGetSelectObjectIds through the key kept in each row's RowData.
    ''' </summary>
    Private _ObjectListDict As Dictionary(Of String, List(Of ObjectId))

    Private Sub CaseInit(ByVal s As Object, ByVal e As EventArgs)
        mnuWorkAfterOption.Visible = False
        ' The tooltip shows _CONST_SELECT_LIMIT, the group size above which CaseGetSelectObjectIds
        ' hands back no ids.
        mnuOption_AutoSelect.ToolTipText = "선택 개수 한계 " & _CONST_SELECT_LIMIT & " 개"
    End Sub

    Private Sub CaseLoadFormSize(ByVal s As Object, ByVal e As EventArgs)
        psLoadFormSize(Me)
        ' After restoring the saved size and position, the form is moved back on screen if needed.
        EnsureVisible(Me)
    End Sub

    Private Sub CaseSaveFormSize(ByVal s As Object, ByVal e As EventArgs)
        psSaveFormSize(Me)
    End Sub

    Private Sub CaseLoadOption(ByVal s As Object, ByVal e As EventArgs)
    End Sub

    Private Sub CaseSaveOption(ByVal s As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' Redraw is off while the layout changes and is turned back on at the end. Columns 0 to 2 are
    ''' fixed, column 3 is the editable number cell and column 4 receives the changed count from
    ''' CaseRun.
    ''' </summary>
    Private Sub CaseInitGrid(ByVal s As Object, ByVal e As EventArgs)
        grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        grdList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSort
        grdList.ExtendLastCol = True

        grdList.Cols = 5
        grdList.Rows = 1
        grdList.FixedCols = 3
        grdList.FixedRows = 1
        ' Setting Rows back to FixedRows leaves only the header row.
        grdList.Rows = grdList.FixedRows

        grdList.ColAlignment(1) = 1
        grdList.ColAlignment(2) = 1
        grdList.ColAlignment(3) = 4
        grdList.ColAlignment(4) = 4

        grdList.TextMatrix(0, 1) = _CONST_LAYERDIVIDE
        grdList.TextMatrix(0, 2) = _CONST_PROP
        grdList.TextMatrix(0, 3) = _CONST_INPUTNUMBER
        grdList.TextMatrix(0, 4) = _CONST_RESULT

        grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
    End Sub

    Private Sub CaseLoadGrid(ByVal s As Object, ByVal e As EventArgs)
        ' The dictionary is reused across reloads and cleared, so groups from an earlier load
        ' cannot outlive it.
        If _ObjectListDict Is Nothing Then
            _ObjectListDict = New Dictionary(Of String, List(Of ObjectId))
        Else
            _ObjectListDict.Clear()
        End If
        ' The grid is emptied first, so an empty or failed selection leaves it with no data rows.
        grdList.Rows = grdList.FixedRows

        Dim UsedLayerDict As New Dictionary(Of String, Boolean)
        Dim ObjectList As New List(Of String)
        Dim ImageDict As New Dictionary(Of String, Image)

        Dim IsWholeDrawing As Boolean
        Dim SolAreaBoxBuffer As Admin.AutoCad.SolAreaBox

        Try
            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim SelectionSet As SelectionSet = GetSelectionLineArcCircleBlock(Editor)
            If SelectionSet Is Nothing Then
                Exit Sub
            End If

            gsStatus(Me, "준비...")
            ' Index 0 of the work-area list means the whole drawing; any other index maps to
            ' _SolAreaList at index minus one.
            If tscWorkArea.SelectedIndex = 0 Then
                IsWholeDrawing = True
                SolAreaBoxBuffer = Nothing
            Else
                With _SolAreaList(tscWorkArea.SelectedIndex - 1)
                    SolAreaBoxBuffer = New Admin.AutoCad.SolAreaBox(.MinPoint, .MaxPoint, String.Empty)
                End With
            End If

            Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database
            Using Transaction As Transaction = Database.TransactionManager.StartTransaction()
                Try
                    Dim LayerTable As LayerTable = Transaction.GetObject(Database.LayerTableId, OpenMode.ForRead)
                    ' Only entities whose layer is a key of this dictionary are grouped; the
                    ' others are passed over.
                    Dim LayerList As Dictionary(Of String, Boolean) = FilterLayerList(Transaction, LayerTable)
                    For Each Member As SelectedObject In SelectionSet
                        Dim Entity As Entity = Transaction.GetObject(Member.ObjectId, OpenMode.ForRead)
                        If LayerList.ContainsKey(Entity.Layer) Then
                            Dim Item As _Item
                            Try
                                ' Building an _Item reads geometric extents, which can throw; such
                                ' an entity is skipped rather than aborting the load.
                                Item = New _Item(Entity)
                            Catch ex As Exception
                                Continue For
                            End Try

                            ' IsWholeDrawing is True only for the whole-drawing choice, and OrElse then
                            ' skips the box test, so the Nothing buffer is never read. Otherwise
                            ' the item's box must lie inside the chosen area.
                            If IsWholeDrawing OrElse RalriLia.RalriLiaGeometry.gfIsContainBoxBox(SolAreaBoxBuffer.MinPoint, SolAreaBoxBuffer.MaxPoint, Item.MinPoint, Item.MaxPoint) Then
                                ' A key is the numeric type code, the type name and a
                                ' type-specific detail, joined by "|". Lines use their layer, arcs
                                ' the gfRound4 radius and total angle, circles the gfRound4 radius
                                ' and block references the block name. Entities with equal keys
                                ' share one group, so two circles whose gfRound4 radii match give
                                ' one row.
                                Dim key As String = ""
                                Select Case Item.EntityType
                                    Case _EntityType.Line
                                        With DirectCast(Entity, Line)
                                            key = Item.EntityType & "|" & Item.EntityName & "|" & .Layer
                                            ' Only line layers are recorded here; they are the
                                            ' only layers given a color image further down.
                                            If Not UsedLayerDict.ContainsKey(Item.LayerName) Then
                                                UsedLayerDict.Add(Item.LayerName, True)
                                            End If
                                        End With
                                    Case _EntityType.Arc
                                        With DirectCast(Entity, Arc)
                                            key = Item.EntityType & "|" & Item.EntityName & "|" & RalriLia.RalriLiaGeometry.gfRound4(.Radius) & "|" & RalriLia.RalriLiaGeometry.gfRound4(.TotalAngle)
                                        End With
                                    Case _EntityType.Circle
                                        With DirectCast(Entity, Circle)
                                            key = Item.EntityType & "|" & Item.EntityName & "|" & RalriLia.RalriLiaGeometry.gfRound4(.Radius)
                                        End With
                                    Case _EntityType.Blockreference
                                        With DirectCast(Entity, BlockReference)
                                            key = Item.EntityType & "|" & Item.EntityName & "|" & .Name
                                        End With
                                End Select

                                ' The first ObjectId for a key also adds the key to ObjectList, so
                                ' ObjectList holds each key once in the order it was met.
                                If _ObjectListDict.ContainsKey(key) Then
                                    _ObjectListDict(key).Add(Item.ObjectId)
                                Else
                                    ObjectList.Add(key)
                                    Dim value As New List(Of ObjectId)
                                    value.Add(Item.ObjectId)
                                    _ObjectListDict.Add(key, value)
                                End If
                            End If
                        End If
                    Next Member

                    For Each key As String In UsedLayerDict.Keys
                        ' Layer names come from entities in this drawing, so LayerTable indexing
                        ' finds each record.
                        Dim id As ObjectId = LayerTable(key)
                        Using LayerTabelRecord As LayerTableRecord = Transaction.GetObject(id, OpenMode.ForRead)
                            ImageDict.Add(LayerTabelRecord.Name, GetLineColorImage(LayerTabelRecord.Color.ColorValue))
                        End Using
                    Next key
                Catch ex As Exception
                    System.Windows.Forms.MessageBox.Show(ex.Message)
                End Try
            End Using

        Catch ex As Exception
            gsStatus(Me, ex.Message)
            Exit Sub
        Finally
            gsStatus(Me, "")
        End Try

        ' When nothing matched, the grid is left with no data rows.
        If _ObjectListDict.Count = 0 Then
            Exit Sub
        End If

        gsStatus(Me, "로딩...")

        ' Every key starts with its one-digit type code, so sorting puts rows together by type
        ' and, within a type, by the remaining fields.
        ObjectList.Sort()

        Dim ItemCount As Integer
        grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        grdList.Rows = grdList.FixedRows

        ' Row starts one above the first data row and goes up by one with each AddItem, so it
        ' always names the row just added.
        Dim Row As Integer = grdList.FixedRows - 1
        Dim ObjectCount As Integer
        For Each key As String In ObjectList
            Dim ObjectIdCount As Integer = _ObjectListDict(key).Count
            ' Splitting the key gives back its fields: three for lines, circles and block
            ' references, four for arcs, whose radius and angle are temp(2) and temp(3).
            Dim temp() As String = key.Split("|")
            Dim TypeCode As _EntityType = temp(0)
            Dim EntityName As String = temp(1)

            Row = Row + 1
            ItemCount = ItemCount + 1
            Select Case TypeCode
                Case _EntityType.Line
                    ' vbTab separates the columns: row number, detail, type name with count, and
                    ' an empty input cell.
                    grdList.AddItem(ItemCount & vbTab & temp(2) & vbTab & EntityName & " (" & ObjectIdCount & ")" & vbTab & "")
                Case _EntityType.Arc
                    grdList.AddItem(ItemCount & vbTab & "반지름(" & temp(2) & "), 호각(" & temp(3) & ")" & vbTab & EntityName & " (" & ObjectIdCount & ")" & vbTab & "")
                Case _EntityType.Circle
                    grdList.AddItem(ItemCount & vbTab & "반지름(" & temp(2) & ")" & vbTab & EntityName & " (" & ObjectIdCount & ")" & vbTab & "")
                Case _EntityType.Blockreference
                    grdList.AddItem(ItemCount & vbTab & temp(2) & vbTab & EntityName & " (" & ObjectIdCount & ")" & vbTab & "")
            End Select

            If TypeCode = _EntityType.Blockreference Then
                ' A block row shows, in column 0, the image that _ImageList holds under the block
                ' name.
                grdList.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpPicture, Row, 0) = _ImageList.Images(temp(2))
            End If

            ' The key stored here is the only link from a grid row back to its ObjectIds in
            ' _ObjectListDict.
            grdList.RowData(Row) = key

            ObjectCount = ObjectCount + ObjectIdCount
        Next key

        AutoResizeGrid()
        grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect

        gsStatus(Me, ObjectList.Count & "개 목록, " & ObjectCount & "개 객체")

        SetSelectItem()
    End Sub


    ''' <summary>
    ''' Only rows with text in column 3 are processed. Numbers outside 1 to 9999 become 0 and are
    ''' still passed to the layer-name and color helpers. e.Bool is set to True only when the whole
    ''' run commits.
    ''' </summary>
    Private Sub CaseRun(ByVal s As Object, ByVal e As BoolEventArgs)
        Dim CmdName As String = "번호 레이어 만들기"

        Dim LayerNameList As New List(Of String)
        Dim LayerNumberList As New List(Of Integer)
        Dim GridRowList As New List(Of Integer)

        Dim ObjectGridRow As Integer = grdList.FixedRows
        For Row As Integer = ObjectGridRow To grdList.Rows - 1
            Dim text As String = grdList.TextMatrix(Row, 3)
            ' A nonzero trimmed length counts as True, so blank or all-space cells skip the row.
            If text.Trim.Length Then
                Dim value As Integer = Convert.ToInt32(text)
                If value < 1 OrElse value > 9999 Then
                    value = 0
                End If

                ' Despite the list's name, it collects the group keys from RowData, not layer
                ' names.
                LayerNameList.Add(grdList.RowData(Row))
                LayerNumberList.Add(value)
                GridRowList.Add(Row)
            End If
        Next Row

        If LayerNameList.Count = 0 Then
            gsStatus(Me, "작업 내용이 없습니다")
            Exit Sub
        End If

        ClearResult()

        gsStatus(Me, "번호 매기기...")

        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database

        ' The document is locked while entities are changed from this form.
        Using Editor.Document.LockDocument
            Dim Transaction As Transaction = Database.TransactionManager.StartTransaction()
            Try
                ' The layer table is opened for write because CreateLayer may add the numbered
                ' layer to it.
                Dim LayerTable As LayerTable = Transaction.GetObject(Database.LayerTableId, OpenMode.ForWrite)
                Dim Count As Integer = LayerNameList.Count
                Dim NewIdList As New ObjectIdCollection
                Dim Progress As Integer
                gsProgress(Me, 0)
                grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
                For i As Integer = 0 To LayerNameList.Count - 1
                    ' The division is done in floating point and Convert.ToInt32 rounds halves to
                    ' even. With 8 groups, the first step gives 12.5, which becomes 12. With 3
                    ' groups the steps are 33, 67 and 100. The bar is updated only when the
                    ' rounded value changes.
                    Dim AddProgress As Integer = Convert.ToInt32((i + 1) / Count * 100)
                    If AddProgress <> Progress Then
                        Progress = AddProgress
                        gsProgress(Me, AddProgress)
                    End If
                    Dim value As String = LayerNameList(i)
                    Dim sub_value As Integer = LayerNumberList(i)
                    ' The target layer and its color index are both worked out from the entered
                    ' number, so rows with the same number send their groups to the same layer.
                    Dim new_layer As String = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(sub_value)
                    Dim new_color As Integer = Admin.AutoCad.Layer.GetLayerColorIndexByMod6(sub_value)
                    Admin.AutoCad.Layer.CreateLayer(Transaction, Database, LayerTable, new_layer, new_color)

                    Dim temp() As String = value.Split("|")
                    Dim TypeCode As _EntityType = temp(0)
                    Dim EntityName As String = temp(1)

                    Dim LayerChangedCount As Integer = 0
                    For Each id As ObjectId In _ObjectListDict(value)
                        Dim entity As Entity = Transaction.GetObject(id, OpenMode.ForRead)
                        ' Only entities not already on the target layer are opened for write and
                        ' counted, so a rerun with the same numbers reports 0 changes.
                        If entity.Layer <> new_layer Then
                            entity.UpgradeOpen()
                            entity.Layer = new_layer
                            LayerChangedCount = LayerChangedCount + 1
                        End If
                    Next id
                    ' The result column gets the changed count, column 1 gets the new layer name
                    ' in place of the group detail, and column 2 is rewritten with the group's
                    ' name and size.
                    grdList.TextMatrix(GridRowList(i), 4) = LayerChangedCount
                    grdList.TextMatrix(GridRowList(i), 1) = new_layer

                    grdList.TextMatrix(GridRowList(i), 2) = EntityName & " (" & _ObjectListDict(value).Count & ")"
                Next i
                ' Every group's changes are committed together. If an exception occurs first, the
                ' transaction is disposed without a commit and its changes are discarded.
                Transaction.Commit()
                Editor.WriteMessage(vbLf & CmdName & " 완료")
                gsStatus(Me, "완료!")
            Catch ex As Exception
                ClearResult()
                gsStatus(Me, "오류! " & ex.Message)
                Admin.AutoCad.Editor.WriteMessageError(Editor, CmdName, ex)
                ' The Finally block still runs after this Exit Sub, and leaving here keeps e.Bool
                ' from being set to True.
                Exit Sub
            Finally
                ' The transaction is disposed, the screen updated, the progress bar set to 100 and
                ' redraw turned back on, whether the run worked or failed.
                Transaction.Dispose()
                Editor.UpdateScreen()
                gsProgress(Me, 100)
                grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
            End Try
        End Using

        e.Bool = True
    End Sub

    Private Sub CaseGetSelectObjectIds(ByVal s As Object, ByVal e As ObjectIdsEventArgs)
        Dim key As String = grdList.RowData(e.Row)
        ' An empty group, or one larger than _CONST_SELECT_LIMIT, leaves e.ObjectIds as it was, so
        ' nothing is selected for that row.
        If _ObjectListDict(key).Count = 0 OrElse _ObjectListDict(key).Count > _CONST_SELECT_LIMIT Then
            Exit Sub
        End If

        ' The array is sized to the group, so CopyTo fills it exactly.
        ReDim e.ObjectIds(_ObjectListDict(key).Count - 1)
        _ObjectListDict(key).CopyTo(e.ObjectIds)
    End Sub

    Private Function GetSelectionLineArcCircleBlock(ByVal Editor As Editor) As SelectionSet
        ' The "<or" and "or>" operators wrap four entity-type tests, so entities of any of the
        ' four types match; "Insert" is the DXF type of a block reference.
        Dim TypedValue(5) As TypedValue
        TypedValue(0) = New TypedValue(DxfCode.Operator, "<or")
        TypedValue(1) = New TypedValue(DxfCode.Start, "Line")
        TypedValue(2) = New TypedValue(DxfCode.Start, "Arc")
        TypedValue(3) = New TypedValue(DxfCode.Start, "Circle")
        TypedValue(4) = New TypedValue(DxfCode.Start, "Insert")
        TypedValue(5) = New TypedValue(DxfCode.Operator, "or>")
        Dim SelectionFilter As New SelectionFilter(TypedValue)
        ' SelectAll scans the whole drawing without asking the user to pick anything.
        Dim PromptSelectionResult As PromptSelectionResult = Editor.SelectAll(SelectionFilter)
        ' Both a non-OK status, which includes finding no match, and an empty set give Nothing,
        ' and the caller leaves the grid empty in that case.
        If Not PromptSelectionResult.Status = PromptStatus.OK Then
            Return Nothing
        End If

        If PromptSelectionResult.Value.Count = 0 Then
            Return Nothing
        End If

        Return PromptSelectionResult.Value
    End Function

    ''' <summary>
    ''' A snapshot of one entity's id, type, display name, layer and bounding box, which
    ''' CaseLoadGrid uses for the area test and the group key.
    ''' </summary>
    Private Class _Item

        Public ObjectId As ObjectId
        Public EntityType As _EntityType
        Public EntityName As String
        Public LayerName As String
        Public MinPoint As Autodesk.AutoCAD.Geometry.Point3d
        Public MaxPoint As Autodesk.AutoCAD.Geometry.Point3d

        ''' <summary>
        ''' Select Case True runs the first branch whose TypeOf test holds. Each branch sets
        ''' EntityType before calling GetEntityTypeName, which depends on it. Lines, arcs and
        ''' circles take GeometricExtents directly, while block references use
        ''' GeometryExtentsBestFit.
        ''' </summary>
        Sub New(ByVal Entity As Entity)
            ObjectId = Entity.ObjectId
            LayerName = Entity.Layer

            Select Case True
                Case TypeOf Entity Is Line
                    EntityType = _EntityType.Line
                    EntityName = GetEntityTypeName()
                    With DirectCast(Entity, Line)
                        MinPoint = .GeometricExtents.MinPoint
                        MaxPoint = .GeometricExtents.MaxPoint
                    End With
                Case TypeOf Entity Is Arc
                    EntityType = _EntityType.Arc
                    EntityName = GetEntityTypeName()
                    With DirectCast(Entity, Arc)
                        MinPoint = .GeometricExtents.MinPoint
                        MaxPoint = .GeometricExtents.MaxPoint
                    End With
                Case TypeOf Entity Is Circle
                    EntityType = _EntityType.Circle
                    EntityName = GetEntityTypeName()
                    With DirectCast(Entity, Circle)
                        MinPoint = .GeometricExtents.MinPoint
                        MaxPoint = .GeometricExtents.MaxPoint
                    End With
                Case TypeOf Entity Is BlockReference
                    EntityType = _EntityType.Blockreference
                    Dim BlockRef As BlockReference = DirectCast(Entity, BlockReference)
                    EntityName = GetEntityTypeName()
                    ' 맵블록은 Extents가 수정과정에서 튄다 - extents를 bestFit으로 보정하여야 한다.
                    Dim Extents As Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(BlockRef)
                    MinPoint = Extents.MinPoint
                    MaxPoint = Extents.MaxPoint
            End Select
        End Sub

        Private Function GetEntityTypeName() As String
            ' The enum value is used as the array index, which relies on _EntityTypeName listing
            ' names in enum order.
            Return _EntityTypeName(EntityType)
        End Function

    End Class

End Class
End Namespace
