' Shared helpers for entities in the active AutoCAD drawing: hiding and showing them, reading and
' writing thickness, measuring extents, splitting curves, finding curves under a point, turning
' ids into entities and deep-cloning. Each visibility routine first collects the names of locked
' layers from the layer table and then skips any entity on those layers. Only those entities are
' never opened for write. Overloads without a Transaction argument start, commit and report their
' own transaction through the active document's editor. Overloads that take one work inside the
' caller's transaction, and among them only the EntityDict overload of VisibleOff commits it. The
' parameterless VisibleOff gathers a user selection and hands its ids to the array overload.
Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Common.AutoCad
''' <summary>
''' Has no fields or instance state; every member is Shared and takes what it needs from its
''' arguments or from the active document.
''' </summary>
Public Class Entity
    ''' <summary>
    ''' 객체 감추기 해제 (targetDoc)
    ''' </summary>
    Public Shared Sub VisibleOn()
        ' The same text is used in the start message, the completion message and the error report.
        Dim MsgText As String = "객체 감추기 해제"

        Dim CadEditor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Admin.AutoCad.Editor.WriteMessage(CadEditor, MsgText)
        Dim ObjectCount As Integer

        Dim CadDB As Autodesk.AutoCAD.DatabaseServices.Database = CadEditor.Document.Database
        Using Trans As Transaction = CadDB.TransactionManager.StartTransaction

            Try
                ' 레이어 잠금 체크
                Dim LayerLockDict As New Dictionary(Of String, Boolean)
                ' LayerLockDict holds the names of locked layers, and only key membership is
                ' consulted. Entities on those layers are skipped below because upgrading them for
                ' write on a locked layer raises an error.
                Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForRead)
                For Each LayerTableId As ObjectId In LayerTable
                    Using LayerTableRecord As LayerTableRecord = Trans.GetObject(LayerTableId, OpenMode.ForRead)
                        If LayerTableRecord.IsLocked = False Then Continue For
                        LayerLockDict.Add(LayerTableRecord.Name, True)
                    End Using
                Next
                ' LayerLock lets the loop avoid the dictionary lookup when no layer is locked; the
                ' outcome is the same either way.
                Dim LayerLock As Boolean = LayerLockDict.Count > 0

                ' 객체 감추기 해제
                Dim BlockTable As BlockTable = Trans.GetObject(CadDB.BlockTableId, OpenMode.ForRead)
                Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(BlockTable(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                ' Walks every entity owned by model space, not just a selection or the current
                ' view; layout blocks are not scanned.
                For Each BlockId As ObjectId In BlockTableRecord
                    Dim Entity As DatabaseServices.Entity = Trans.GetObject(BlockId, OpenMode.ForRead)
                    If LayerLock AndAlso LayerLockDict.ContainsKey(Entity.Layer) Then Continue For
                    ' Only hidden entities are upgraded and counted, so ObjectCount is the number
                    ' actually changed. For example, 10 entities with 3 hidden, one of them on a
                    ' locked layer, report 2.
                    If Not Entity.Visible Then
                        Entity.UpgradeOpen()
                        Entity.Visible = True
                        ObjectCount += 1
                    End If
                Next
                ' Commit follows the whole loop, so if any entity throws, the Using disposes an
                ' uncommitted transaction and none of the visibility changes are kept.
                Trans.Commit()
                CadEditor.WriteMessage(vbLf & MsgText & " 완료! (" & ObjectCount.ToString & " 개)")

            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(CadEditor, MsgText, ex)
            End Try

        End Using
    End Sub
    ''' <summary>
    ''' 객체 감추기 해제
    ''' </summary>
    Public Shared Function VisibleOn(ByVal Trans As Transaction, ByVal CadDB As Autodesk.AutoCAD.DatabaseServices.Database, ByVal OnObjectIdDict As Dictionary(Of ObjectId, Boolean)) As Integer
        ' 레이어 잠금 체크
        Dim LayerLockDict As New Dictionary(Of String, Boolean)
        ' Same locked-layer scan as the parameterless VisibleOn, but run inside the caller's
        ' transaction.
        Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForRead)
        For Each LayerTableId As ObjectId In LayerTable
            Using LayerTableRecord As LayerTableRecord = Trans.GetObject(LayerTableId, OpenMode.ForRead)
                If LayerTableRecord.IsLocked = False Then Continue For
                LayerLockDict.Add(LayerTableRecord.Name, True)
            End Using
        Next
        Dim LayerLock As Boolean = LayerLockDict.Count > 0

        ' 객체 감추기 해제
        Dim BlockTable As BlockTable = Trans.GetObject(CadDB.BlockTableId, OpenMode.ForRead)
        Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(BlockTable(BlockTableRecord.ModelSpace), OpenMode.ForRead)
        ' Entities whose id is a key in OnObjectIdDict end up visible, and every other unlocked
        ' model-space entity ends up hidden. The return value counts changes in both directions,
        ' and committing is left to the caller.
        For Each BlockId As ObjectId In BlockTableRecord
            Dim Entity As DatabaseServices.Entity = Trans.GetObject(BlockId, OpenMode.ForRead)
            If LayerLock AndAlso LayerLockDict.ContainsKey(Entity.Layer) Then Continue For
            ' Every unlocked entity is opened for write before its state is checked, even when
            ' nothing about it changes.
            Entity.UpgradeOpen()
            ' Example: A is hidden and in the dictionary, B is visible and not in it, and C is
            ' visible and in it. A is shown and B is hidden, so the function returns 2.
            If OnObjectIdDict.ContainsKey(BlockId) Then ' 객체 보이기 딕셔너리에 포함되어 있으면...
                If Not Entity.Visible Then
                    Entity.Visible = True
                    VisibleOn += 1
                End If
            Else
                If Entity.Visible Then
                    Entity.Visible = False
                    VisibleOn += 1
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' 객체 감추기 해제
    ''' </summary>
    Public Shared Function VisibleOnBlock(ByVal Trans As Transaction, ByVal CadDB As Autodesk.AutoCAD.DatabaseServices.Database) As Integer
        ' 레이어 잠금 체크
        Dim LayerLockDict As New Dictionary(Of String, Boolean)
        Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForRead)
        For Each LayerTableId As ObjectId In LayerTable
            Using LayerTableRecord As LayerTableRecord = Trans.GetObject(LayerTableId, OpenMode.ForRead)
                If LayerTableRecord.IsLocked = False Then Continue For
                LayerLockDict.Add(LayerTableRecord.Name, True)
            End Using
        Next
        Dim LayerLock As Boolean = LayerLockDict.Count > 0

        ' 객체 감추기 해제
        Dim BlockTable As BlockTable = Trans.GetObject(CadDB.BlockTableId, OpenMode.ForRead)
        Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(BlockTable(BlockTableRecord.ModelSpace), OpenMode.ForRead)
        ' Leaves only block references showing among the unlocked model-space entities; the
        ' caller's transaction is not committed here.
        For Each BlockId As ObjectId In BlockTableRecord
            Dim Entity As DatabaseServices.Entity = Trans.GetObject(BlockId, OpenMode.ForRead)
            If LayerLock AndAlso LayerLockDict.ContainsKey(Entity.Layer) Then Continue For
            Entity.UpgradeOpen()
            ' Block references are set visible and counted even if already visible, while other
            ' entities are hidden without being counted. Model space with 2 blocks and 5 lines
            ' returns 2.
            If TypeOf Entity Is BlockReference Then
                Entity.Visible = True
                VisibleOnBlock += 1
            Else
                Entity.Visible = False
            End If
        Next
    End Function
    ''' <summary>
    ''' 객체 감추기 (targetDoc)
    ''' </summary>
    Public Shared Sub VisibleOff()
        ' GetSelection prompts the user. Value is Nothing when the prompt is cancelled, so both a
        ' cancel and an empty selection end before any transaction starts.
        Dim Result As PromptSelectionResult = Application.DocumentManager.MdiActiveDocument.Editor.GetSelection
        If Result.Value Is Nothing OrElse Result.Value.Count = 0 Then Exit Sub

        ' An upper bound of Count - 1 gives an array of exactly Count ids.
        Dim ObjectIds(Result.Value.Count - 1) As ObjectId
        For I As Integer = 0 To Result.Value.Count - 1
            ObjectIds(I) = Result.Value.Item(I).ObjectId
        Next
        VisibleOff(ObjectIds)
    End Sub
    ''' <summary>
    ''' 객체 감추기 (targetDoc)
    ''' </summary>
    Public Shared Sub VisibleOff(ByVal ObjectIds() As ObjectId)
        Dim MsgText As String = "객체 감추기"

        Dim CadEditor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        CadEditor.WriteMessage(vbLf & MsgText & "...")
        Dim ObjectCount As Integer

        Dim CadDB As Autodesk.AutoCAD.DatabaseServices.Database = CadEditor.Document.Database
        Using Trans As Transaction = CadDB.TransactionManager.StartTransaction()
            Try
                ' 레이어 잠금 체크
                Dim LayerLockDict As New Dictionary(Of String, Boolean)
                Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForRead)
                For Each LayerTableId As ObjectId In LayerTable
                    Using LayerTableRecord As LayerTableRecord = Trans.GetObject(LayerTableId, OpenMode.ForRead)
                        If LayerTableRecord.IsLocked = False Then Continue For
                        LayerLockDict.Add(LayerTableRecord.Name, True)
                    End Using
                Next
                Dim LayerLock As Boolean = LayerLockDict.Count > 0

                ' 객체 감추기
                For Each ObjectId As ObjectId In ObjectIds
                    Dim Entity As DatabaseServices.Entity = Trans.GetObject(ObjectId, OpenMode.ForRead)
                    If LayerLock AndAlso LayerLockDict.ContainsKey(Entity.Layer) Then Continue For
                    ' ObjectCount counts every unlocked entity set hidden, including ones that
                    ' were already hidden.
                    Entity.UpgradeOpen()
                    Entity.Visible = False
                    ObjectCount += 1
                Next
                ' Committing after the loop keeps the changes all-or-nothing. Any exception skips
                ' Commit, and the Using discards the transaction.
                Trans.Commit()
                CadEditor.WriteMessage(vbLf & MsgText & " (" & ObjectCount.ToString & " 개)")
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(CadEditor, MsgText, ex)
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' 객체 감추기
    ''' </summary>
    Public Shared Sub VisibleOff(ByVal Trans As Transaction, ByVal CadDB As Autodesk.AutoCAD.DatabaseServices.Database, ByVal EntityDict As Dictionary(Of DatabaseServices.Entity, Boolean))
        Dim MsgText As String = "객체 감추기"

        ' Entities must already be open in Trans. This overload commits the caller's transaction
        ' on success. On failure it reports the error, commits nothing and rethrows.
        Dim CadEditor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        CadEditor.WriteMessage(vbLf & MsgText & "...")
        Dim ObjectCount As Integer

        Try
            ' 레이어 잠금 체크
            Dim LayerLockDict As New Dictionary(Of String, Boolean)
            Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForRead)
            For Each LayerTableId As ObjectId In LayerTable
                Using LayerTableRecord As LayerTableRecord = Trans.GetObject(LayerTableId, OpenMode.ForRead)
                    If LayerTableRecord.IsLocked = False Then Continue For
                    LayerLockDict.Add(LayerTableRecord.Name, True)
                End Using
            Next
            Dim LayerLock As Boolean = LayerLockDict.Count > 0

            ' 객체 감추기
            For Each Entity As DatabaseServices.Entity In EntityDict.Keys
                If LayerLock AndAlso LayerLockDict.ContainsKey(Entity.Layer) Then Continue For
                Entity.UpgradeOpen()
                Entity.Visible = False
                ObjectCount += 1
            Next
            Trans.Commit()
            CadEditor.WriteMessage(vbLf & MsgText & " (" & ObjectCount.ToString & " 개)")
        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(CadEditor, MsgText, ex)
            ' A bare Throw rethrows the original exception with its stack trace intact after the
            ' message is written.
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' 객체 크기 정보 얻기
    ''' </summary>
    Public Shared Function GetBounds(ByVal Entity As DatabaseServices.Entity) As Extents3d
        ' Bounds is nullable, and .Value throws for an entity without extents; that case returns
        ' the default Extents3d instead of raising.
        Try
            Return Entity.Bounds.Value
        Catch
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' 객체 크기 정보 얻기
    ''' </summary>
    Public Shared Function GetBounds(ByVal Trans As Transaction, ByVal SelectionSet As SelectionSet) As Extents3d
        ' The minima start at Double.MaxValue and the maxima at Double.MinValue, so the first
        ' entity with extents sets all four. Boxes (0,0)-(2,1) and (1,-1)-(3,0) give (0,-1)-(3,1).
        ' If no entity has extents, the box stays inverted, with its minimum at Double.MaxValue.
        Dim XMin As Double = Double.MaxValue
        Dim YMin As Double = Double.MaxValue
        Dim XMax As Double = Double.MinValue
        Dim YMax As Double = Double.MinValue
        For Each SelectedObject As SelectedObject In SelectionSet
            Dim Entity As DatabaseServices.Entity = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)
            ' An entity without extents is skipped and does not affect the union.
            If Not Entity.Bounds.HasValue Then Continue For
            Dim Bounds As Extents3d = GetBounds(Entity)
            If Bounds.MinPoint.X < XMin Then XMin = Bounds.MinPoint.X
            If Bounds.MinPoint.Y < YMin Then YMin = Bounds.MinPoint.Y
            If Bounds.MaxPoint.X > XMax Then XMax = Bounds.MaxPoint.X
            If Bounds.MaxPoint.Y > YMax Then YMax = Bounds.MaxPoint.Y
        Next
        ' Z is fixed at 0 on both corners, so the result is a plan-view box whatever the entities'
        ' elevations.
        Dim MinPoint As New Point3d(XMin, YMin, 0)
        Dim MaxPoint As New Point3d(XMax, YMax, 0)
        Return New Extents3d(MinPoint, MaxPoint)
    End Function
    ''' <summary>
    ''' 객체 높이 정보 얻기
    ''' </summary>
    Public Shared Function GetThickness(ByVal Entity As DatabaseServices.Entity) As Double
        ' Select Case True runs the first Case whose TypeOf test holds, and Polyline here is the
        ' lightweight polyline class. Ellipse and BlockReference return 0 explicitly. Any other
        ' type falls off the end, which in VB returns the Double default of 0.
        Select Case True
            Case TypeOf Entity Is Line : Return DirectCast(Entity, Line).Thickness
            Case TypeOf Entity Is Polyline : Return DirectCast(Entity, Polyline).Thickness
            Case TypeOf Entity Is Arc : Return DirectCast(Entity, Arc).Thickness
            Case TypeOf Entity Is Ellipse : Return 0
            Case TypeOf Entity Is Circle : Return DirectCast(Entity, Circle).Thickness
            Case TypeOf Entity Is DBText : Return DirectCast(Entity, DBText).Thickness
            Case TypeOf Entity Is BlockReference : Return 0
        End Select
    End Function
    ''' <summary>
    ''' 객체 높이 정보 쓰기
    ''' </summary>
    Public Shared Sub SetThickness(ByVal Entity As DatabaseServices.Entity, ByVal Thickness As Double)
        ' The entity must already be open for write before a Thickness setter runs; Ellipse,
        ' BlockReference and unlisted types are left unchanged.
        Select Case True
            Case TypeOf Entity Is Line : DirectCast(Entity, Line).Thickness = Thickness
            Case TypeOf Entity Is Polyline : DirectCast(Entity, Polyline).Thickness = Thickness
            Case TypeOf Entity Is Arc : DirectCast(Entity, Arc).Thickness = Thickness
            Case TypeOf Entity Is Ellipse
            Case TypeOf Entity Is Circle : DirectCast(Entity, Circle).Thickness = Thickness
            Case TypeOf Entity Is DBText : DirectCast(Entity, DBText).Thickness = Thickness
            Case TypeOf Entity Is BlockReference
        End Select
    End Sub
    ''' <summary>
    ''' 객체 분할 (IntersectPoints 가까운 순서로 정렬함)
    ''' </summary>
    Public Shared Function Split(ByVal Entity As DatabaseServices.Entity, ByVal IntersectPoints As Point3dCollection) As DBObjectCollection
        ' DirectCast throws for an entity that is not a Curve, so only lines, arcs, polylines and
        ' other curves can be split.
        Dim Curve As Curve = DirectCast(Entity, Curve)
        Dim Params As New List(Of Double)
        For Each IntersectPoint As Point3d In IntersectPoints
            Try
                ' Each point is first snapped to the nearest point on the curve itself (extend
                ' False), so points slightly off the curve still yield a parameter. Points for
                ' which either call throws are dropped silently.
                Params.Add(Curve.GetParameterAtPoint(Curve.GetClosestPointTo(IntersectPoint, False)))
            Catch ex As Exception
            End Try
        Next
        If Params.Count = 0 Then Return New DBObjectCollection
        ' GetSplitCurves expects increasing parameters. Sorting lets callers pass points in any
        ' order, and the pieces come back ordered from the curve's start. For example, parameters
        ' 3 and 1 on a line become 1, 3 and yield three pieces.
        Params.Sort()
        ' The returned curves are new objects not yet added to the database, so the caller must
        ' append them to a block or dispose of them.
        Return Curve.GetSplitCurves(New DoubleCollection(Params.ToArray))
    End Function
    ''' <summary>
    ''' 특정 위치의 객체 얻기
    ''' </summary>
    ''' <param name="Editor"></param>
    ''' <param name="Trans"></param>
    ''' <param name="FindPoint"></param>
    ''' <returns></returns>
    Public Shared Function GetEntityAtPoint(Editor As Autodesk.AutoCAD.EditorInput.Editor, Trans As Transaction, FindPoint As Point3d) As List(Of DatabaseServices.Entity)
        Dim SearchMargin As Double = 0.0001 ' 문제 발생시 사용자 정의로 변경
        Dim MinPoint As New Point3d(FindPoint.X - SearchMargin, FindPoint.Y - SearchMargin, FindPoint.Z)
        Dim MaxPoint As New Point3d(FindPoint.X + SearchMargin, FindPoint.Y + SearchMargin, FindPoint.Z)

        Dim EntityList As New List(Of DatabaseServices.Entity)

        ' 선택
        Dim VisibleBounds As Extents3d = Util.GetCADScreenBounds(Editor)
        ' The filter ORs three DXF type names, so only lightweight polylines, lines and arcs
        ' become candidates.
        Dim TypeValueList As New List(Of TypedValue) From {
            New TypedValue(DxfCode.Operator, "<or"),
            New TypedValue(DxfCode.Start, "LWPolyline"),
            New TypedValue(DxfCode.Start, "Line"),
            New TypedValue(DxfCode.Start, "Arc"),
            New TypedValue(DxfCode.Operator, "or>")}
        Dim TypeValues() As TypedValue = TypeValueList.ToArray
        Dim SelectionFilter As SelectionFilter = New SelectionFilter(TypeValues)
        ' Candidates come from a crossing window over the visible screen area, so an entity
        ' outside the current view is never returned even if FindPoint lies on it.
        Dim Result As PromptSelectionResult = Editor.SelectCrossingWindow(VisibleBounds.MinPoint, VisibleBounds.MaxPoint, SelectionFilter)
        ' A non-OK status, which includes finding nothing, returns the empty list.
        If Result.Status <> PromptStatus.OK OrElse Result.Value.Count = 0 Then Return EntityList

        ' The polyline test works in 2D, so FindPoint's Z is ignored for polylines.
        Dim Point2d As New Point2d(FindPoint.X, FindPoint.Y)

        For Each SelectedObject As SelectedObject In Result.Value
            Dim Entity As DatabaseServices.Entity = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)
            Select Case True
                Case TypeOf Entity Is Line
                    With DirectCast(Entity, Line)
                        ' Whether the point lies on a line or an arc is decided by
                        ' Geometry.IsOnLine and Geometry.IsOnArc with the full 3D FindPoint.
                        If Geometry.IsOnLine(.StartPoint, .EndPoint, FindPoint) Then
                            EntityList.Add(DirectCast(Entity, Line))
                        End If
                    End With
                Case TypeOf Entity Is Polyline
                    With DirectCast(Entity, Polyline)
                        For I As Integer = 0 To .NumberOfVertices - 1
                            If .GetSegmentType(I) <> SegmentType.Arc Then
                                ' 선
                            Else
                                ' 호
                            End If
                            ' OnSegmentAt with tolerance 0 demands an exact hit. Exit For stops at
                            ' the first matching segment, so a point on a shared vertex adds the
                            ' polyline only once.
                            If .OnSegmentAt(I, Point2d, 0) Then
                                EntityList.Add(DirectCast(Entity, Polyline))
                                Exit For
                            End If
                        Next
                    End With
                Case TypeOf Entity Is Arc
                    If Geometry.IsOnArc(DirectCast(Entity, Arc), FindPoint) Then
                        EntityList.Add(DirectCast(Entity, Arc))
                    End If
            End Select
        Next
        Return EntityList
    End Function
    ''' <summary>
    ''' ObjectId 배열로부터 Entity 리스트 얻기
    ''' </summary>
    Public Shared Function GetEntities(ByVal Trans As Transaction, ByVal ObjectIds() As ObjectId, Optional ByVal ObjectIdDict As Dictionary(Of ObjectId, Boolean) = Nothing) As List(Of DatabaseServices.Entity)
        Dim Result As New List(Of DatabaseServices.Entity)
        ' A Nothing array yields an empty list rather than an exception.
        If ObjectIds Is Nothing = False Then
            ' Without a dictionary every id is loaded; with one, only ids present as keys are
            ' loaded, kept in array order. Ids {A,B,C} with a dictionary holding C and A give
            ' [A,C].
            If ObjectIdDict Is Nothing Then
                For Each ObjectId As ObjectId In ObjectIds
                    ' CType to Entity throws for an id whose object is not an entity.
                    Result.Add(CType(Trans.GetObject(ObjectId, OpenMode.ForRead), DatabaseServices.Entity))
                Next
            Else
                For Each ObjectId As ObjectId In ObjectIds
                    If ObjectIdDict.ContainsKey(ObjectId) Then Result.Add(CType(Trans.GetObject(ObjectId, OpenMode.ForRead), DatabaseServices.Entity))
                Next
            End If
        End If
        Return Result
    End Function
    ''' <summary>
    ''' ObjectId 배열로부터 글자 Entity 리스트 얻기
    ''' </summary>
    Public Shared Function GetTexts(ByVal Trans As Transaction, ByVal ObjectIds() As ObjectId, Optional ByVal ObjectIdDict As Dictionary(Of ObjectId, Boolean) = Nothing) As List(Of DBText)
        Dim Result As New List(Of DBText)
        If ObjectIds Is Nothing = False Then
            If ObjectIdDict Is Nothing Then
                For Each ObjectId As ObjectId In ObjectIds
                    ' Every loaded id must refer to a DBText, since MText or any other entity
                    ' makes CType throw. GetBlockPositions instead filters by type.
                    Result.Add(CType(Trans.GetObject(ObjectId, OpenMode.ForRead), DBText))
                Next
            Else
                For Each ObjectId As ObjectId In ObjectIds
                    If ObjectIdDict.ContainsKey(ObjectId) Then Result.Add(CType(Trans.GetObject(ObjectId, OpenMode.ForRead), DBText))
                Next
            End If
        End If
        Return Result
    End Function
    ''' <summary>
    ''' ObjectId 배열로부터 블록 위치 Point3d 리스트 얻기
    ''' </summary>
    Public Shared Function GetBlockPositions(ByVal Trans As Transaction, ByVal ObjectIds() As ObjectId) As List(Of Point3d)
        Dim Result As New List(Of Point3d)
        If ObjectIds Is Nothing = False Then
            For Each ObjectId As ObjectId In ObjectIds
                Dim Entity As DatabaseServices.Entity = Trans.GetObject(ObjectId, OpenMode.ForRead)
                ' Ids that are not block references are skipped silently, so the list can be
                ' shorter than the array. Position is each reference's insertion point.
                If TypeOf Entity Is BlockReference Then
                    Result.Add(DirectCast(Entity, BlockReference).Position)
                End If
            Next
        End If
        Return Result
    End Function
    ''' <summary>
    ''' 객체 복사 후 ObjectIdCollection로 리턴
    ''' </summary>
    Public Shared Function DeepClone(ByVal CadDB As Autodesk.AutoCAD.DatabaseServices.Database, ByVal Source As ObjectIdCollection) As ObjectId()
        Dim Result As New ObjectIdCollection
        Using IdMapping As New IdMapping
            ' Clones are placed in the current space, model or paper, whichever is active.
            ' deferTranslation is False, so references inside the clones are translated
            ' immediately.
            CadDB.DeepCloneObjects(Source, CadDB.CurrentSpaceId, IdMapping, False)
            For Each SingleIdMap As IdPair In IdMapping
                ' IdMapping also contains pairs for objects copied along with the sources.
                ' IsPrimary keeps only pairs for ids in Source, IsCloned keeps only those actually
                ' copied, and Value is the new id.
                If SingleIdMap.IsPrimary AndAlso SingleIdMap.IsCloned Then
                    Result.Add(SingleIdMap.Value)
                End If
            Next
        End Using

        ' The upper bound is Count - 1. When nothing was cloned it is -1, and VB creates an empty
        ' array.
        Dim ResultArray(Result.Count - 1) As ObjectId
        Result.CopyTo(ResultArray, 0)
        Return ResultArray
    End Function
    ''' <summary>
    ''' 객체 복사 후 ObjectId로 리턴
    ''' </summary>
    Public Shared Function DeepClone(ByVal CadDB As Autodesk.AutoCAD.DatabaseServices.Database, ByVal SourceObjectId As ObjectId) As ObjectId
        Dim Source As ObjectIdCollection = New ObjectIdCollection From {SourceObjectId}
        Dim Result As New ObjectIdCollection
        Using IdMapping As New IdMapping
            CadDB.DeepCloneObjects(Source, CadDB.CurrentSpaceId, IdMapping, False)
            For Each SingleIdMap As IdPair In IdMapping
                If SingleIdMap.IsPrimary AndAlso SingleIdMap.IsCloned Then
                    Result.Add(SingleIdMap.Value)
                End If
            Next
        End Using
        ' Index 0 is the clone of the single source id; if no primary pair was cloned, the
        ' collection is empty and indexing it throws.
        Return Result(0)
    End Function
    ''' <summary>
    ''' 객체 복사(이동)
    ''' </summary>
    Public Shared Sub DeepClone(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal CadDB As Autodesk.AutoCAD.DatabaseServices.Database, ByVal Trans As Transaction, ByVal SourceEntity As DatabaseServices.Entity, ByVal SourcePoint As Point3d, ByVal TargetPoint As Point3d)
        ' 이동
        Dim CloneObjectIds As New ObjectIdCollection({SourceEntity.ObjectId})
        Dim ResultObjectIds As New ObjectIdCollection
        Using SourceIdMapping As New IdMapping
            ' The source entity stays where it is and only the copy is moved, so this duplicates
            ' rather than relocates.
            CadDB.DeepCloneObjects(CloneObjectIds, CadDB.CurrentSpaceId, SourceIdMapping, False)
            For Each SingleIdMap As IdPair In SourceIdMapping
                If SingleIdMap.IsPrimary AndAlso SingleIdMap.IsCloned Then
                    ResultObjectIds.Add(SingleIdMap.Value)
                End If
            Next
        End Using

        For Each DeepCloneObjectId As ObjectId In ResultObjectIds
            ' The clone is opened for write in the caller's transaction, which the caller must
            ' commit for the move to persist.
            Dim DeepCloneEntity As DatabaseServices.Entity = Trans.GetObject(DeepCloneObjectId, OpenMode.ForWrite)
            ' Each primary clone is transformed by the matrix Geometry.Displacement builds from
            ' the editor and the two points.
            DeepCloneEntity.TransformBy(Geometry.Displacement(Editor, SourcePoint, TargetPoint))
        Next
    End Sub
End Class
End Namespace
