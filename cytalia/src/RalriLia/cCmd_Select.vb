' Provides AutoCAD editor commands of two kinds. The first kind copies or moves entities onto
' other entities' insertion points. The second builds an implied selection from a picked sample:
' references with the same block name, arcs or circles of equal size, entities on the same layer,
' lines/polylines on layers matching "-####" that cross blocks, or blocks crossed by such lines.
' Most commands follow one path: a single-pick prompt helper, a drawing-wide SelectAll helper with
' a type or layer filter, an optional narrowing to the SolAreaBox that FindMinAreaBox returns for
' the sample's point, and finally Editor.SetImpliedSelection with a count message. Each command
' opens its own transaction and disposes it in Finally; only the copy commands and the
' layer-numbering function commit. Two public functions split layer numbering into gathering
' lines/polylines, then moving those that intersect given blocks onto a numbered layer.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Application = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports AdminAutoCad = cytalia.Admin.AutoCad
Imports CommonAutoCad = cytalia.Common.AutoCad
Imports Layer = cytalia.Admin.AutoCad.Layer
Imports Selection = cytalia.Common.AutoCad.Selection
Imports SolAreaBox = cytalia.Admin.AutoCad.SolAreaBox

Namespace RalriLia
Partial Friend Class cCmd_Select

    ''' <summary>
    ''' Places a clone of one picked source entity at the insertion point of every entity in a
    ''' target set. With IsMove the targets are erased afterwards, so the clones take their places.
    ''' CommandDescription is both the start banner and the prefix of the completion and error
    ''' messages.
    ''' </summary>
    Public Sub Selection_CopyTo(ByVal IsMove As Boolean, ByVal CommandDescription As String)

        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim DrawCommand As String = CommandDescription
        AdminAutoCad.Editor.WriteMessage(Editor, DrawCommand)

        Dim Database As Database = Editor.Document.Database
        ' The transaction opens before any prompt. Every early Exit Sub below leaves through
        ' Finally, where Dispose without Commit discards it; nothing has been modified at those
        ' points, so nothing is lost.
        Dim Transaction As Transaction = Database.TransactionManager.StartTransaction

        Try

            ' Targets are gathered first, from the pick-first selection or a new prompt, as
            ' Selection.GetSelectionOrImplied decides.
            Dim i_SelectionSet As SelectionSet = Selection.GetSelectionOrImplied(Editor)

            If i_SelectionSet Is Nothing Then Exit Sub

            ' The implied selection is cleared before the second prompt so the highlighted targets
            ' are not carried into the source pick.
            Selection.ClearImpliedSelection(Editor)
            ' The source must be a line, polyline, circle, ellipse, arc, hatch, block reference or
            ' single-line text, as filtered in GetUserSelection_All.
            Dim u_SelectionSet As SelectionSet = GetUserSelection_All(Editor)

            If u_SelectionSet Is Nothing Then Exit Sub

            ' Collects ids of targets erased when IsMove is set; they are handed to ReclaimMemory
            ' only after the commit.
            Dim DeleteObjectIDCollection As New ObjectIdCollection

            Dim CUCS As Matrix3d = Editor.CurrentUserCoordinateSystem

            ' Targets are resolved inside this transaction so they can be upgraded and erased
            ' below.
            Dim i_EntityList As List(Of Entity) = CommonAutoCad.Entity.GetEntities(Transaction, i_SelectionSet.GetObjectIds, Nothing)
            Dim RoopCount As Integer
            ' Each target gets its own fresh clone of the source, so three targets produce three
            ' clones and RoopCount ends at 3. Only the first id of the source selection is cloned,
            ' even if the pick gathered several objects.
            For Each i_Entity In i_EntityList

                ' 복사
                Dim CloneObjectIds As ObjectId() = CommonAutoCad.Entity.DeepClone(Database, New ObjectIdCollection({u_SelectionSet.GetObjectIds()(0)}))
                ' DeepClone returns the new ids; the first one is the clone of the source, opened
                ' ForRead until it is moved.
                Dim u_Entity As Entity = Transaction.GetObject(CloneObjectIds(0), OpenMode.ForRead)

                ' 시작점 구하기
                Dim u_InsertPoint As Point3d = AdminAutoCad.Geometry.InsertPoint(u_Entity)
                ' InsertPoint supplies one reference point per entity, so a source and target of
                ' different kinds are aligned by whatever point that helper yields for each kind.
                Dim i_InsertPoint As Point3d = AdminAutoCad.Geometry.InsertPoint(i_Entity)
                ' The target point is already in world coordinates, the same as the clone's
                ' insertion point, so the displacement is taken between them directly.
                Dim i_USCP As Point3d = i_InsertPoint

                ' 이동
                Dim Move As Matrix3d = Matrix3d.Displacement(u_InsertPoint.GetVectorTo(i_USCP))
                ' The displacement is target point minus clone point. For example, a clone at
                ' (10,0,0) and a target at (40,20,0) give vector (30,20,0), landing the clone
                ' exactly on the target's point. UpgradeOpen is needed because the clone was
                ' opened ForRead.
                u_Entity.UpgradeOpen()
                u_Entity.TransformBy(Move)

                ' Erasing the target in the same transaction ties it to the clones: an exception
                ' later in the loop discards both the clones and the erasures together.
                If IsMove Then

                    DeleteObjectIDCollection.Add(i_Entity.ObjectId)
                    i_Entity.UpgradeOpen()
                    i_Entity.Erase()

                End If

                RoopCount = RoopCount + 1
            Next

            ' Commit runs only after every target is handled. An exception in any iteration skips
            ' it, so Dispose in Finally undoes all clones and erasures. ReclaimMemory therefore
            ' only ever receives ids whose erasure has been committed.
            Transaction.Commit()

            ' 메모리 줄이기
            CommonAutoCad.Erase.ReclaimMemory(Editor, DeleteObjectIDCollection)

            ' RoopCount equals the number of targets processed and is reported as the count.
            Editor.WriteMessage(vbLf & DrawCommand & " 완료! (" & RoopCount.ToString & " 개)")

        Catch ex As Exception

            ' Any exception, from a helper, DeepClone or a transform, is reported with the command
            ' name; the transaction is then disposed uncommitted.
            AdminAutoCad.Editor.WriteMessageError(Editor, DrawCommand, ex)

        Finally

            Transaction.Dispose()

        End Try

    End Sub
    ''' <summary>
    ''' Pairs target texts with original texts by reading order and places a clone of each original
    ''' at its paired target's insertion point. With IsMove the paired target is erased, so the
    ''' clone takes its place. Only as many pairs as the shorter list holds are processed.
    ''' </summary>
    Public Sub SelectionTexts_CopyTo(ByVal IsMove As Boolean, ByVal CommandDescription As String)

        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim sDrawCommand As String = CommandDescription
        AdminAutoCad.Editor.WriteMessage(Editor, sDrawCommand)

        Dim Database As Database = Editor.Document.Database
        Dim Transaction As Transaction = Database.TransactionManager.StartTransaction

        Try

            ' Targets
            Dim u_SelectionSet As SelectionSet = Selection.GetText(Editor, "대상 문자 선택: ")
            ' A cancelled or empty target pick ends the command before any change.
            If u_SelectionSet Is Nothing Then Exit Sub
            ' Clearing the implied selection keeps the targets from being pre-selected into the
            ' originals prompt.
            Selection.ClearImpliedSelection(Editor)

            ' Originals
            Dim i_SelectionSet As SelectionSet = Selection.GetText(Editor, "원본 문자 선택: ")
            If i_SelectionSet Is Nothing Then Exit Sub

            Dim DeleteObjectIDCollection As New ObjectIdCollection

            Dim CUCS As Matrix3d = Editor.CurrentUserCoordinateSystem
            Dim RoopCount As Integer

            ' Target ids are kept in a dictionary so each original can be checked against the
            ' target set in one lookup.
            Dim uSelectionIds As New Dictionary(Of ObjectId, Boolean)
            Dim U_TextList As New List(Of DBText)
            Dim I_TextList As New List(Of DBText)


            ' Each target is opened and implicitly cast to DBText. A selected entity that is not a
            ' DBText makes the cast throw, and the Catch reports it.
            For Each sObject As SelectedObject In u_SelectionSet

                Dim u_DBText As DBText = Transaction.GetObject(sObject.ObjectId, OpenMode.ForRead)
                uSelectionIds.Add(u_DBText.ObjectId, True)
                U_TextList.Add(u_DBText)

            Next

            For Each sObject As SelectedObject In i_SelectionSet

                Dim i_DBText As DBText = Transaction.GetObject(sObject.ObjectId, OpenMode.ForRead)
                ' An original that was also picked as a target is dropped, so a text is never
                ' paired with itself. For example, targets {A,B} and originals {B,C} leave
                ' originals {C}.
                If uSelectionIds.ContainsKey(i_DBText.ObjectId) Then Continue For

                I_TextList.Add(i_DBText)

            Next

            ' If every original was also a target, nothing is left to copy: the message is printed
            ' and the transaction is disposed uncommitted.
            If I_TextList.Count = 0 Then

                AdminAutoCad.Editor.WriteMessage(Editor, sDrawCommand & " - 선택된 원본 문자가 없습니다")

                Exit Sub
            End If

            ' Sorts into reading order: higher Y first, then lower X within a row. For example,
            ' texts at (5,10), (0,10) and (0,5) sort to (0,10), (5,10), (0,5). Coordinates pass
            ' through gfRound4 first, so Y values it maps to the same number count as one row.
            U_TextList.Sort(Function(a As DBText, b As DBText)

                                Dim Ay As Double = gfRound4(a.Position.Y)
                                Dim Bt As Double = gfRound4(b.Position.Y)

                                If Ay = Bt Then

                                    Return gfRound4(a.Position.X).CompareTo(gfRound4(b.Position.X))

                                End If

                                ' Negating CompareTo turns the ascending Y comparison into
                                ' descending order.
                                Return -(Ay.CompareTo(Bt))

                            End Function)

            ' Originals use the identical ordering, so index k of each list is the k-th text of
            ' its set in reading order.
            I_TextList.Sort(Function(a As DBText, b As DBText)

                                Dim Ay As Double = gfRound4(a.Position.Y)
                                Dim Bt As Double = gfRound4(b.Position.Y)

                                If Ay = Bt Then

                                    Return gfRound4(a.Position.X).CompareTo(gfRound4(b.Position.X))

                                End If

                                Return -(Ay.CompareTo(Bt))

                            End Function)

            ' The loop stops at the shorter list. With 5 originals and 3 targets, only 3 clones
            ' are made and RoopCount is 3; the extra texts are left untouched.
            Dim UTextMaxIndex As Integer = U_TextList.Count - 1

            For index As Integer = 0 To I_TextList.Count - 1

                If index > UTextMaxIndex Then Exit For

                Dim u_DBText As DBText = U_TextList(index)

                ' The original is cloned rather than moved, so it stays where it was.
                Dim tTextId As ObjectId = CommonAutoCad.Entity.DeepClone(Database,
                                                                         I_TextList(index).ObjectId)

                Dim i_Entity As Entity = Transaction.GetObject(tTextId, OpenMode.ForRead)

                ' 시작점 구하기
                Dim u_InsertPoint As Point3d = AdminAutoCad.Geometry.InsertPoint(i_Entity)
                ' Here u_InsertPoint belongs to the clone and i_InsertPoint to the target text.
                ' The roles are swapped relative to Selection_CopyTo, but the vector still runs
                ' from the clone to the target.
                Dim i_InsertPoint As Point3d = AdminAutoCad.Geometry.InsertPoint(u_DBText)
                Dim i_USCP As Point3d = i_InsertPoint

                ' 이동
                Dim Move As Matrix3d = Matrix3d.Displacement(u_InsertPoint.GetVectorTo(i_USCP))
                ' UpgradeOpen is required before TransformBy because the clone was opened ForRead.
                i_Entity.UpgradeOpen()
                i_Entity.TransformBy(Move)

                If IsMove Then

                    ' The target, not the original, is erased. With IsMove, the target's spot ends
                    ' up holding the original's content.
                    DeleteObjectIDCollection.Add(u_DBText.ObjectId)
                    u_DBText.UpgradeOpen()
                    u_DBText.Erase()

                End If

                RoopCount = RoopCount + 1

            Next

            ' 트랜젝션 저장
            Transaction.Commit()

            ' 메모리 줄이기
            CommonAutoCad.Erase.ReclaimMemory(Editor, DeleteObjectIDCollection)

            ' The count equals the number of pairs processed.
            Editor.WriteMessage(vbLf & sDrawCommand & " 완료! (" & RoopCount.ToString & " 개)")

        Catch ex As Exception

            ' Errors from prompts, casts or cloning land here, and the transaction is then
            ' disposed without commit.
            AdminAutoCad.Editor.WriteMessageError(Editor, sDrawCommand, ex)

        Finally

            Transaction.Dispose()

        End Try


    End Sub
    ''' <summary>
    ''' Selects every arc, circle or block reference that matches a picked sample. References match
    ''' on block name, arcs on radius and swept angle, circles on radius. When FindMinAreaBox
    ''' returns a box for the sample's center, only candidates whose extents pass gfIsContainBoxBox
    ''' against that box are kept; otherwise the whole drawing is searched. Nothing is modified, so
    ''' the transaction is never committed.
    ''' </summary>
    Public Sub Select_SameBlockArcCircle()

        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim DrawCommand As String = "같은 블록/호/원 선택"
        AdminAutoCad.Editor.WriteMessage(Editor, DrawCommand)

        Dim Database As Database = Editor.Document.Database

        ' 선택
        Dim SelectionSet As SelectionSet = GetUserSelection_BlockArcCircle(Editor)
        ' The prompt runs before the transaction opens, so cancelling leaves no transaction to
        ' dispose.
        If SelectionSet Is Nothing Then Exit Sub

        ' 데이터 생성
        Dim Transaction As Transaction = Database.TransactionManager.StartTransaction
        ' Area boxes are read once per command inside the transaction and serve whichever case
        ' applies.
        Try

            ' 구역안에 존재하는 모든 블록
            Dim SolAreaBoxList As List(Of SolAreaBox) = SolAreaBox.GetDependentBoxList(Transaction)

            Dim ss As SelectionSet

            ' 선택된 도형
            Dim u_DBObject As Entity = Transaction.GetObject(SelectionSet(0).ObjectId, OpenMode.ForRead)
            ' In the arc and circle cases, SelectCount stays 0 when no candidate survives
            ' filtering, and the message then reports 0.
            Dim SelectCount As Integer

            ' Select Case True runs the first Case whose TypeOf test holds. The prompt filter
            ' admits only ARC, CIRCLE and INSERT, which map to these three cases.
            Select Case True
                Case TypeOf u_DBObject Is BlockReference

                    Dim u_BlockReference As BlockReference = u_DBObject

                    ' The insertion point of the picked reference is the point used to choose the
                    ' area box.
                    Dim CenterPoint As Point3d = u_BlockReference.Position

                    ' Collects all inserts of the same name in the drawing by group code 2 plus
                    ' type INSERT; this includes the picked reference.
                    ss = GetSelectAll_BlockAtName(Editor, u_BlockReference.Name)
                    If ss Is Nothing Then Exit Sub


                    Dim SelectionIds As New List(Of ObjectId)

                    Dim MinAareBox As SolAreaBox = SolAreaBox.FindMinAreaBox(SolAreaBoxList, CenterPoint)
                    If MinAareBox Is Nothing Then

                        ' No box holds the sample point, so every same-name reference is selected
                        ' and counted.
                        Editor.SetImpliedSelection(ss.GetObjectIds)
                        SelectCount = ss.Count

                    Else
                        ' 선택중에서 같은 박스에 존재하는것만 선택
                        For Each i_SelectedObject As SelectedObject In ss

                            ' Only references whose best-fit extents pass gfIsContainBoxBox
                            ' against the sample's box are kept.
                            Dim i_BlockReference As BlockReference = Transaction.GetObject(i_SelectedObject.ObjectId, OpenMode.ForRead)

                            Dim u_Extents3d As Extents3d = CommonAutoCad.Geometry.GeometryExtentsBestFit(i_BlockReference)
                            Dim i_MinPoint As Point3d
                            Dim i_MaxPoint As Point3d
                            ' Reading MinPoint/MaxPoint is wrapped so an entity whose extents
                            ' cannot be read is skipped rather than aborting the command.
                            Try

                                i_MinPoint = u_Extents3d.MinPoint
                                i_MaxPoint = u_Extents3d.MaxPoint

                            Catch ex As Exception

                                Continue For

                            End Try

                            Dim IsContain As Boolean = gfIsContainBoxBox(MinAareBox.MinPoint, MinAareBox.MaxPoint, i_MinPoint, i_MaxPoint)

                            If IsContain Then

                                SelectionIds.Add(i_SelectedObject.ObjectId)

                            End If

                        Next

                        ' 같은 박스에 선택된것이 없음
                        If SelectionIds.Count = 0 Then Exit Sub


                        ' Reaching this line means at least one id survived, because an empty
                        ' result exits just above without a completion message.
                        ' SetImpliedSelection takes an array, so the list is copied into one sized
                        ' exactly to its count.
                        Dim i_ObjectIds(SelectionIds.Count - 1) As ObjectId
                        SelectionIds.CopyTo(i_ObjectIds)

                        ' 선택
                        Editor.SetImpliedSelection(i_ObjectIds)

                        SelectCount = SelectionIds.Count

                    End If

                Case TypeOf u_DBObject Is Arc

                    Dim u_arc As Arc = u_DBObject

                    Dim CenterPoint As Point3d = u_arc.Center

                    ' The runtime type name, upper-cased to "ARC", also serves as the DXF type
                    ' filter for the drawing-wide search.
                    Dim DxfCodeStart = u_DBObject.GetType.Name.ToUpper

                    ss = GetSelectionAll_ArcCircle(Editor, DxfCodeStart)
                    If ss Is Nothing Then Exit Sub

                    Dim SelectionIds As New List(Of ObjectId)

                    ' 선택중에서 같은 박스에 존재하는것만 선택

                    Dim MinAreaBox As SolAreaBox = SolAreaBox.FindMinAreaBox(SolAreaBoxList, CenterPoint)
                    If MinAreaBox Is Nothing Then

                        For Each i_SelectedObject As SelectedObject In ss

                            Dim i_arc As Arc = Transaction.GetObject(i_SelectedObject.ObjectId, OpenMode.ForRead)

                            ' Arcs match when Radius and TotalAngle agree after Round4. For
                            ' example, radii 5.00001 and 5.00003 both round to 5.0 and match.
                            ' Position and start angle are ignored.
                            If Round4(i_arc.Radius) = Round4(u_arc.Radius) AndAlso
                                Round4(i_arc.TotalAngle) = Round4(u_arc.TotalAngle) Then

                                SelectionIds.Add(i_SelectedObject.ObjectId)

                            End If

                        Next

                    Else
                        For Each i_SelectedObject As SelectedObject In ss

                            Dim i_arc As Arc = Transaction.GetObject(i_SelectedObject.ObjectId, OpenMode.ForRead)

                            Dim i_MinPoint As Point3d
                            Dim i_MaxPoint As Point3d
                            Try

                                ' GeometricExtents is read directly here, unlike the block case,
                                ' which uses GeometryExtentsBestFit.
                                i_MinPoint = i_arc.GeometricExtents.MinPoint
                                i_MaxPoint = i_arc.GeometricExtents.MaxPoint

                            Catch ex As Exception

                                Continue For

                            End Try

                            Dim IsContain As Boolean = gfIsContainBoxBox(MinAreaBox.MinPoint, MinAreaBox.MaxPoint, i_MinPoint, i_MaxPoint)
                            ' Inside a box an arc must satisfy all three tests: containment, equal
                            ' rounded radius and equal rounded swept angle.
                            If IsContain AndAlso
                                Round4(i_arc.Radius) = Round4(u_arc.Radius) AndAlso
                                Round4(i_arc.TotalAngle) = Round4(u_arc.TotalAngle) Then

                                SelectionIds.Add(i_SelectedObject.ObjectId)

                            End If

                        Next

                    End If
                    ' With no match, nothing is selected and the message reports 0.
                    If SelectionIds.Count > 0 Then

                        ' 선택
                        Dim i_ObjectIds(SelectionIds.Count - 1) As ObjectId
                        SelectionIds.CopyTo(i_ObjectIds)
                        Editor.SetImpliedSelection(i_ObjectIds)

                        SelectCount = SelectionIds.Count

                    End If

                Case TypeOf u_DBObject Is Circle

                    Dim u_Circle As Circle = u_DBObject

                    Dim CenterPoint As Point3d = u_Circle.Center

                    ' For circles the filter string becomes "CIRCLE".
                    Dim DxfCodeStart As String = u_DBObject.GetType.Name.ToUpper

                    ss = GetSelectionAll_ArcCircle(Editor, DxfCodeStart)
                    If ss Is Nothing Then Exit Sub

                    Dim SelectionIds As New List(Of ObjectId)

                    ' 선택중에서 같은 박스에 존재하는것만 선택

                    Dim MinAreaBox As SolAreaBox = SolAreaBox.FindMinAreaBox(SolAreaBoxList, CenterPoint)
                    If MinAreaBox Is Nothing Then


                        For Each i_SelectedObject As SelectedObject In ss

                            Dim i_Circle As Circle = Transaction.GetObject(i_SelectedObject.ObjectId,
                                                                    OpenMode.ForRead)

                            ' Circles compare only the rounded radius; the center does not matter.
                            If Round4(i_Circle.Radius) = Round4(u_Circle.Radius) Then

                                SelectionIds.Add(i_SelectedObject.ObjectId)

                            End If

                        Next


                    Else
                        For Each i_SelectedObject As SelectedObject In ss

                            Dim i_Circle As Circle = Transaction.GetObject(i_SelectedObject.ObjectId, OpenMode.ForRead)

                            Dim i_MinPoint As Point3d
                            Dim i_MaxPoint As Point3d
                            Try

                                i_MinPoint = i_Circle.GeometricExtents.MinPoint
                                i_MaxPoint = i_Circle.GeometricExtents.MaxPoint

                            Catch ex As Exception

                                Continue For

                            End Try

                            Dim IsContain As Boolean = gfIsContainBoxBox(MinAreaBox.MinPoint, MinAreaBox.MaxPoint, i_MinPoint, i_MaxPoint)
                            If IsContain AndAlso
                                Round4(i_Circle.Radius) = Round4(u_Circle.Radius) Then

                                SelectionIds.Add(i_SelectedObject.ObjectId)

                            End If

                        Next


                    End If
                    If SelectionIds.Count > 0 Then

                        Dim i_ObjectIds(SelectionIds.Count - 1) As ObjectId
                        SelectionIds.CopyTo(i_ObjectIds)
                        Editor.SetImpliedSelection(i_ObjectIds)

                        SelectCount = SelectionIds.Count

                    End If

            End Select

            ' Reached in all three cases when nothing threw, except when the in-box block search
            ' found nothing, which exits before this line.
            Editor.WriteMessage(vbLf & DrawCommand & " 완료! (" & SelectCount.ToString & " 개)")

        Catch ex As Exception

            AdminAutoCad.Editor.WriteMessageError(Editor, DrawCommand, ex)

        Finally

            Transaction.Dispose()

        End Try

    End Sub
    ''' <summary>
    ''' Selects every entity on the layer of one picked entity. The selection is limited to the area
    ''' box around the center of the picked entity's extents when FindMinAreaBox returns one. The
    ''' pick accepts any entity type.
    ''' </summary>
    Public Sub Select_SameLayer()

        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim DrawCommand As String = "같은 레이어 선택하기"
        AdminAutoCad.Editor.WriteMessage(Editor, DrawCommand)

        Dim Database As Database = Editor.Document.Database

        ' 선택
        Dim SelectionSet As SelectionSet = GetUserSelection(Editor)
        If SelectionSet Is Nothing Then Exit Sub

        Dim Transaction As Transaction = Database.TransactionManager.StartTransaction
        Try

            ' 구역안에 존재하는 모든 블록
            Dim SolAreaBoxList As List(Of SolAreaBox) = SolAreaBox.GetDependentBoxList(Transaction)

            Dim ss As SelectionSet

            ' 선택된 도형
            Dim u_DBObject As Entity = Transaction.GetObject(SelectionSet(0).ObjectId, OpenMode.ForRead)

            ' The center comes from the best-fit extents via GetCenter2d, so the box lookup uses
            ' the middle of the object rather than an insertion point.
            Dim u_Extents3d As Extents3d = CommonAutoCad.Geometry.GeometryExtentsBestFit(u_DBObject)
            Dim CenterPoint As Point3d = CommonAutoCad.Geometry.GetCenter2d(u_Extents3d.MinPoint, u_Extents3d.MaxPoint)
            Dim u_Layer As String = u_DBObject.Layer

            ' Runs a drawing-wide SelectAll on group 8 with the sample's layer name; the sample
            ' itself is part of the result.
            ss = GetSelectionAll_Layer(Editor, u_Layer)
            If ss Is Nothing Then Exit Sub

            Dim SelectCount As Integer

            ' 선택
            Dim MinAareBox As SolAreaBox = SolAreaBox.FindMinAreaBox(SolAreaBoxList, CenterPoint)
            ' Without a box, the whole layer result is selected and counted as is.
            If MinAareBox Is Nothing Then

                Editor.SetImpliedSelection(ss.GetObjectIds)
                SelectCount = ss.Count

            Else
                Dim SelectionIds As New List(Of ObjectId)

                For Each sObject As SelectedObject In ss

                    ' Each candidate is opened only to compute its extents; those passing
                    ' gfIsContainBoxBox against the box are kept.
                    Dim i_Extents3d As Extents3d = CommonAutoCad.Geometry.GeometryExtentsBestFit(Transaction.GetObject(sObject.ObjectId,
                                                                                                                      OpenMode.ForRead))
                    Dim i_MinPoint As Point3d
                    Dim i_MaxPoint As Point3d
                    Try
                        i_MinPoint = i_Extents3d.MinPoint
                        i_MaxPoint = i_Extents3d.MaxPoint

                    Catch ex As Exception

                        Continue For

                    End Try

                    Dim IsContain As Boolean = gfIsContainBoxBox(MinAareBox.MinPoint, MinAareBox.MaxPoint, i_MinPoint, i_MaxPoint)

                    If IsContain Then

                        SelectionIds.Add(sObject.ObjectId)

                    End If

                Next
                ' If no candidate lies in the box, the command ends without selecting anything or
                ' printing a completion message.
                If SelectionIds.Count = 0 Then Exit Sub

                Dim i_ObjectId(SelectionIds.Count - 1) As ObjectId
                SelectionIds.CopyTo(i_ObjectId)
                Editor.SetImpliedSelection(i_ObjectId)
                SelectCount = SelectionIds.Count

            End If

            Editor.WriteMessage(vbLf & DrawCommand & " 완료! (" & SelectCount.ToString & " 개)")

        Catch ex As Exception

            AdminAutoCad.Editor.WriteMessageError(Editor, DrawCommand, ex)

        Finally

            Transaction.Dispose()

        End Try

    End Sub
    ''' <summary>
    ''' Fills the caller's LineList and PolylineList with every LINE or LWPOLYLINE on a layer
    ''' matching "-####". In selection-filter wildcards "#" matches one digit. With IsAll the whole
    ''' drawing is taken; otherwise only entities whose best-fit extents pass gfIsContainBoxBox
    ''' against AreaMinPoint/AreaMaxPoint are kept. Returns False when no such entity exists or an
    ''' error occurs, True otherwise. The caller creates the lists, and entries are appended to
    ''' them.
    ''' </summary>
    Public Function GetCollectionFor_MakeLayerNumberLineAndPolylineAtBlock _
    (ByRef LineList As List(Of Line), ByRef PolylineList As List(Of Polyline),
     ByVal AreaMinPoint As Point3d, ByVal AreaMaxPoint As Point3d, ByVal IsAll As Boolean) As Boolean

        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim DrawCommand As String = "블록에 걸쳐있는 솔 선/폴리선에 번호 레이어 만들기"

        Dim Database As Database = Editor.Document.Database

        ' 대상선택하기(전체)
        Dim u_SelectionSet As SelectionSet = GetSelectAll_SolLinePolyline(Editor)
        If u_SelectionSet Is Nothing Then

            Editor.WriteMessage(vbLf & DrawCommand & " - 선/폴리선이 없습니다")

            Return False

        End If


        Dim Transaction As Transaction = Database.TransactionManager.StartTransaction


        ' 데이터 생성
        Try

            ' 선택된 객체에서 가능한 객체만
            If IsAll Then
                ' Every selected object is appended. The filter admits only LINE and LWPOLYLINE,
                ' so anything that is not a Line goes into the Polyline list.
                For Each sSelectedObject As SelectedObject In u_SelectionSet

                    Dim u_Entity As Entity = Transaction.GetObject(sSelectedObject.ObjectId,
                                                                   OpenMode.ForRead)

                    If TypeOf u_Entity Is Line Then

                        LineList.Add(u_Entity)

                    Else
                        ' Polyline

                        PolylineList.Add(u_Entity)
                    End If

                Next
                ' A Return inside Try still runs Finally, which disposes the read-only
                ' transaction.
                Return True
            End If

            For Each sSelectedObject As SelectedObject In u_SelectionSet

                Dim u_Entity As Entity = Transaction.GetObject(sSelectedObject.ObjectId,
                                                               OpenMode.ForRead)

                Dim u_Extents3d As Extents3d = CommonAutoCad.Geometry.GeometryExtentsBestFit(u_Entity)
                Dim u_MinPoint As Point3d = u_Extents3d.MinPoint
                Dim u_MaxPoint As Point3d = u_Extents3d.MaxPoint
                ' Containment is tested on the entity's overall extents, not on its individual
                ' vertices.
                Dim IsContain As Boolean = gfIsContainBoxBox(AreaMinPoint, AreaMaxPoint, u_MinPoint, u_MaxPoint)

                If IsContain Then

                    If TypeOf u_Entity Is Line Then

                        LineList.Add(u_Entity)

                    Else
                        ' Polyline

                        PolylineList.Add(u_Entity)
                    End If

                End If

            Next
            Return True
        Catch ex As Exception

            AdminAutoCad.Editor.WriteMessageError(Editor, DrawCommand, ex)
            ' On error False is returned, but entries added before the failure remain in the
            ' caller's lists.
            Return False

        Finally

            Transaction.Dispose()

        End Try

    End Function
    ''' <summary>
    ''' Moves every line in Lines and polyline in Polylines that intersects at least one block in
    ''' BlockList onto the layer from Layer.GetSolTypeLayerNameByNumber(Number). That layer is
    ''' created with a colour derived from Number. Returns how many entities actually changed layer;
    ''' entities already on it are not counted. BlockName appears only in the completion message.
    ''' Lines and Polylines may be Nothing, and that kind is then skipped.
    ''' </summary>
    Public Function MakeLayerNumberLineAndPolylineAtBlock _
    (ByVal BlockName As String, ByVal Number As Integer, ByVal BlockList As List(Of ObjectId),
     ByVal Lines() As Line, ByVal Polylines() As Polyline) As Integer

        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim DrawCommand As String = "블록에 걸쳐있는 솔 선/폴리선에 번호 레이어 만들기"
        AdminAutoCad.Editor.WriteMessage(Editor, DrawCommand)

        Dim Database As Database = Editor.Document.Database

        ' The document stays locked for the whole write. The lock is released in the outer
        ' Finally, after the inner Finally has disposed the transaction.
        Dim hwDocLock As DocumentLock = Editor.Document.LockDocument()
        Try

            Dim Transaction As Transaction = Database.TransactionManager.StartTransaction
            Dim ChangeObjectCount As Integer
            Try

                ' The layer table is opened for write up front because Layer.CreateLayer receives
                ' it.
                Dim LayerTable As LayerTable = Transaction.GetObject(Database.LayerTableId,
                                                                     OpenMode.ForWrite)

                ' 대상선택하기(전체)
                Dim u_SelectionSet As SelectionSet = GetSelectAll_SolLinePolyline(Editor)
                ' This drawing-wide query only acts as a gate for drawings with no matching line
                ' or polyline; its result is not used otherwise. Exiting here returns 0 without
                ' commit.
                If u_SelectionSet Is Nothing Then

                    Editor.WriteMessage(vbLf & DrawCommand & " - 선/폴리선이 없습니다")

                    Exit Function

                End If

                ' 대상준비
                Dim BlockCollection As New List(Of cBlock)
                ' Each block id is wrapped in a cBlock, whose IsIntersectWith performs the tests
                ' below.
                For Each BlockId As ObjectId In BlockList

                    BlockCollection.Add(New cBlock(Transaction.GetObject(BlockId,
                                                                         OpenMode.ForRead)))
                Next
                ' The list is copied to an array so the inner loops walk a fixed set, and then
                ' cleared.
                Dim Blocks(BlockCollection.Count - 1) As cBlock
                BlockCollection.CopyTo(Blocks)
                BlockCollection.Clear()

                ' 데이터 생성
                Dim ContainIds As New Dictionary(Of ObjectId, Integer)

                ' 라인

                If Lines IsNot Nothing Then
                    ' A line is recorded at its first intersecting block and the inner loop exits,
                    ' so it is not added once per block it crosses; Dictionary.Add throws on a
                    ' repeated key.
                    For Each Line As Line In Lines

                        For Each m_Block As cBlock In Blocks

                            If m_Block.IsIntersectWith(Line) Then

                                ContainIds.Add(Line.ObjectId, 0)

                                Exit For

                            End If

                        Next

                    Next
                End If


                ' 폴리선

                If Polylines IsNot Nothing Then


                    ' Polylines get the same first-hit treatment and share ContainIds with the
                    ' lines, keyed by ObjectId.
                    For Each Polyline As Polyline In Polylines

                        For Each m_Block As cBlock In Blocks

                            If m_Block.IsIntersectWith(Polyline) Then

                                ContainIds.Add(Polyline.ObjectId, 0)

                                Exit For

                            End If

                        Next

                    Next
                End If


                Dim Layername As String = Layer.GetSolTypeLayerNameByNumber(Number)
                ' The colour index is Number modulo 255 with 0 mapped to 255, keeping positive
                ' numbers in 1..255. For example, 3 gives 3, 255 gives 255, 256 gives 1 and 510
                ' gives 255.
                Dim ColorIndex As Integer = Number Mod 255
                If ColorIndex = 0 Then ColorIndex = 255
                ' 레이어 만들기
                Layer.CreateLayer(Transaction,
                                    Database,
                                    LayerTable,
                                    Layername,
                                    ColorIndex)

                ' Each entity is reopened by id in this transaction. A failure on one entity is
                ' swallowed so the rest are still processed, and the failed one is not counted.
                For Each ObjectId As ObjectId In ContainIds.Keys
                    Try
                        Dim Entity As Entity = Transaction.GetObject(ObjectId, OpenMode.ForRead)
                        ' Entities already on the target layer are skipped, which avoids a
                        ' needless write and keeps the count to real changes.
                        If Entity.Layer <> Layername Then
                            Entity.UpgradeOpen()
                            Entity.Layer = Layername
                            ChangeObjectCount = ChangeObjectCount + 1
                        End If
                    Catch
                    End Try
                Next

                ' Commit makes the new layer and all reassignments permanent in one step.
                Transaction.Commit()

                Editor.WriteMessage(vbLf & DrawCommand & " 완료! (" & BlockName & " [" & Layername & "] " & ChangeObjectCount.ToString & " 개)")

                Return ChangeObjectCount

            Catch ex As Exception

                AdminAutoCad.Editor.WriteMessageError(Editor, DrawCommand, ex)

                ' When an exception occurs before Commit, Dispose discards the layer and the
                ' reassignments, yet the count reached so far is still returned.
                Return ChangeObjectCount
            Finally

                Transaction.Dispose()

            End Try

        Finally

            If hwDocLock IsNot Nothing Then hwDocLock.Dispose()

        End Try

    End Function
    ''' <summary>
    ''' Selects the lines/polylines on "-####" layers that intersect any reference sharing the
    ''' picked block's name. The search is narrowed to the area box around the picked reference's
    ''' position when one is found.
    ''' </summary>
    Public Sub Select_LineAndPolylineAtBlock()

        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim DrawCommand As String = "블록에 걸쳐있는 솔 선/폴리선 선택하기"
        AdminAutoCad.Editor.WriteMessage(Editor, DrawCommand)

        Dim Database As Database = Editor.Document.Database

        ' 선택
        Dim SelectionSet As SelectionSet = GetUserSelection_Block(Editor)
        If SelectionSet Is Nothing Then Exit Sub

        ' 데이터 생성
        Dim Transaction As Transaction = Database.TransactionManager.StartTransaction
        Try
            ' The position of the picked reference decides which area box, if any, applies.
            Dim u_BlockReference As BlockReference = Transaction.GetObject(SelectionSet(0).ObjectId, OpenMode.ForRead)
            Dim CenterPoint As Point3d = u_BlockReference.Position

            ' 같은 블록
            Dim u_SelectionSet As SelectionSet = GetSelectAll_BlockAtName(Editor, u_BlockReference.Name)
            If u_SelectionSet Is Nothing Then Exit Sub

            ' Candidate lines and polylines come from every matching layer, not from one layer
            ' only.
            Dim i_SelectionSet As SelectionSet = GetSelectAll_SolLinePolyline(Editor)
            If i_SelectionSet Is Nothing Then

                Editor.WriteMessage(vbLf & DrawCommand & " - 선/폴리선이 없습니다")

                Exit Sub
            End If


            ' 구역안에 존재하는 모든 블록
            Dim SolAreaBoxList As List(Of SolAreaBox) = SolAreaBox.GetDependentBoxList(Transaction)

            Dim bCollection As New List(Of cBlock)
            Dim LineList As New List(Of Line)
            Dim Lines() As Line = Nothing
            Dim PolylineList As New List(Of Polyline)
            Dim Polylines() As Polyline = Nothing

            ' 같은 박스에 존재하는 블록 찾기

            Dim MinAareBox As SolAreaBox = SolAreaBox.FindMinAreaBox(SolAreaBoxList, CenterPoint)
            ' With no box, all same-name references and all candidate lines/polylines take part.
            If MinAareBox Is Nothing Then

                For Each u_SelectedObject As SelectedObject In u_SelectionSet

                    bCollection.Add(New cBlock(Transaction.GetObject(u_SelectedObject.ObjectId,
                                                                     OpenMode.ForRead)))
                Next


                ' 솔 선폴리선 찾기
                For Each i_SelectedObject As SelectedObject In i_SelectionSet

                    Dim i_Entity As Entity = Transaction.GetObject(i_SelectedObject.ObjectId,
                                                                   OpenMode.ForRead)

                    If TypeOf i_Entity Is Line Then

                        LineList.Add(i_Entity)

                    Else
                        ' Polyline

                        PolylineList.Add(i_Entity)
                    End If

                Next

            Else
                ' 선택중에서 같은 박스에 존재하는것만 선택
                For Each u_SelectedObject As SelectedObject In u_SelectionSet

                    ' Inside a box, references and lines/polylines are each kept only if their
                    ' best-fit extents pass gfIsContainBoxBox against that box.
                    Dim i_BlockReference As BlockReference = Transaction.GetObject(u_SelectedObject.ObjectId,
                                                                                   OpenMode.ForRead)

                    Dim u_Extents3d As Extents3d = CommonAutoCad.Geometry.GeometryExtentsBestFit(i_BlockReference)
                    Dim i_MinPoint As Point3d = u_Extents3d.MinPoint
                    Dim i_MaxPoint As Point3d = u_Extents3d.MaxPoint
                    Dim IsContain As Boolean = gfIsContainBoxBox(MinAareBox.MinPoint,
                                                                 MinAareBox.MaxPoint,
                                                                 i_MinPoint,
                                                                 i_MaxPoint)

                    If IsContain Then

                        bCollection.Add(New cBlock(i_BlockReference))

                    End If

                Next


                ' 솔 선폴리선 찾기
                For Each i_SelectedObject As SelectedObject In i_SelectionSet

                    Dim i_Entity As Entity = Transaction.GetObject(i_SelectedObject.ObjectId,
                                                                   OpenMode.ForRead)
                    Dim i_Extents3d As Extents3d = CommonAutoCad.Geometry.GeometryExtentsBestFit(i_Entity)
                    Dim i_MinPoint As Point3d = i_Extents3d.MinPoint
                    Dim i_MaxPoint As Point3d = i_Extents3d.MaxPoint
                    Dim IsContain As Boolean = gfIsContainBoxBox(MinAareBox.MinPoint,
                                                                 MinAareBox.MaxPoint,
                                                                 i_MinPoint,
                                                                 i_MaxPoint)

                    If IsContain Then

                        If TypeOf i_Entity Is Line Then

                            LineList.Add(i_Entity)

                        Else
                            ' Polyline

                            PolylineList.Add(i_Entity)
                        End If

                    End If

                Next
            End If

            ' Both sets must be non-empty after narrowing; otherwise a reason is printed and
            ' nothing is selected.
            If bCollection.Count = 0 Then
                Editor.WriteMessage(vbLf & DrawCommand & " - 블록이 없습니다")

                Exit Sub
            End If


            If LineList.Count = 0 AndAlso PolylineList.Count = 0 Then

                Editor.WriteMessage(vbLf & DrawCommand & " - 선/폴리선이 없습니다")

                Exit Sub
            End If

            Dim Blocks(bCollection.Count - 1) As cBlock
            bCollection.CopyTo(Blocks)
            bCollection.Clear()

            ' IsLine and IsPolyline record whether each array was filled, since an unfilled array
            ' stays Nothing and must not be iterated.
            Dim IsLine As Boolean
            If LineList.Count > 0 Then

                IsLine = True
                ReDim Lines(LineList.Count - 1)
                LineList.CopyTo(Lines)
                LineList.Clear()

            End If

            Dim IsPolyline As Boolean
            If PolylineList.Count > 0 Then

                IsPolyline = True
                ReDim Polylines(PolylineList.Count - 1)
                PolylineList.CopyTo(Polylines)
                PolylineList.Clear()

            End If

            Dim SelectCount As Integer
            ' The dictionary is keyed by ObjectId, so the selection holds each line or polyline at
            ' most once.
            Dim u_ContainIds As New Dictionary(Of ObjectId, Integer)


            ' 라인
            If IsLine Then
                For Each Line As Line In Lines

                    For Each m_Block As cBlock In Blocks

                        ' Exit For after the first intersecting block prevents a second Add of the
                        ' same key, which would throw.
                        If m_Block.IsIntersectWith(Line) Then

                            u_ContainIds.Add(Line.ObjectId, 0)

                            Exit For

                        End If

                    Next

                Next
            End If


            ' 폴리선
            If IsPolyline Then
                For Each Polyline As Polyline In Polylines

                    For Each m_Block As cBlock In Blocks

                        If m_Block.IsIntersectWith(Polyline) Then

                            u_ContainIds.Add(Polyline.ObjectId, 0)

                            Exit For

                        End If

                    Next

                Next
            End If


            ' Keys are copied into a right-sized array for SetImpliedSelection. With no hits,
            ' nothing is selected and the count stays 0.
            If u_ContainIds.Count > 0 Then
                Dim ObjectIds(u_ContainIds.Count - 1) As ObjectId
                u_ContainIds.Keys.CopyTo(ObjectIds, 0)
                Editor.SetImpliedSelection(ObjectIds)

                SelectCount = u_ContainIds.Count
                u_ContainIds.Clear()
            End If

            Editor.WriteMessage(vbLf & DrawCommand & " 완료! (" & SelectCount.ToString & " 개)")


        Catch ex As Exception

            AdminAutoCad.Editor.WriteMessageError(Editor, DrawCommand, ex)

        Finally

            Transaction.Dispose()

        End Try

    End Sub
    ''' <summary>
    ''' Works in the opposite direction to Select_LineAndPolylineAtBlock. From a picked
    ''' line/polyline on a "-####" layer, it selects every block reference intersected by any line
    ''' or polyline on that same layer. The search is narrowed to the area box around the center of
    ''' the pick's extents when one is found.
    ''' </summary>
    Public Sub Select_BlockAtLineAndPolyline()

        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim DrawCommand As String = "솔 선/폴리선에 걸쳐있는 블록 선택하기"
        AdminAutoCad.Editor.WriteMessage(Editor, DrawCommand)

        Dim Database As Database = Editor.Document.Database

        ' 선택
        Dim SelectionSet As SelectionSet = GetUserSelection_SolLinePolyline(Editor)
        If SelectionSet Is Nothing Then Exit Sub

        ' 데이터 생성
        Dim Transaction As Transaction = Database.TransactionManager.StartTransaction
        Try
            Dim u_Entity As Entity = Transaction.GetObject(SelectionSet(0).ObjectId, OpenMode.ForRead)
            Dim u_Layer As String = u_Entity.Layer
            ' The center is taken from the pick's GeometricExtents, unlike the block variant,
            ' which uses the insertion point.
            Dim CenterPoint As Point3d = CommonAutoCad.Geometry.GetCenter2d(u_Entity.GeometricExtents.MinPoint,
                                                                            u_Entity.GeometricExtents.MaxPoint)

            ' 같은 레이어
            Dim u_SelectionSet As SelectionSet = GetSelectAll_SolLinePolylineAtLayer(Editor, u_Layer)
            If u_SelectionSet Is Nothing Then Exit Sub

            ' Every block reference in the drawing is a candidate; the same-layer query above
            ' already includes the picked line or polyline itself.
            Dim i_SelectionSet As SelectionSet = GetSelectAll_Block(Editor)
            If i_SelectionSet Is Nothing Then

                Editor.WriteMessage(vbLf & DrawCommand & " - 블록이 없습니다")

                Exit Sub
            End If


            ' 구역안에 존재하는 모든 블록
            Dim SolAreaBoxList As List(Of SolAreaBox) = SolAreaBox.GetDependentBoxList(Transaction)

            Dim bCollection As New List(Of cBlock)
            Dim LineList As New List(Of Line)
            Dim Lines() As Line = Nothing
            Dim PolylineList As New List(Of Polyline)
            Dim Polylines() As Polyline = Nothing

            ' 선택된 선/폴리선이 포함된 첫번째 박스 찾기
            Dim MinAareBox As SolAreaBox = SolAreaBox.FindMinAreaBox(SolAreaBoxList, CenterPoint)
            ' The roles are swapped in the variable names here: i_SelectionSet holds the blocks
            ' and u_SelectionSet holds the lines/polylines.
            If MinAareBox Is Nothing Then
                For Each u_SelectedObject As SelectedObject In i_SelectionSet

                    bCollection.Add(New cBlock(Transaction.GetObject(u_SelectedObject.ObjectId,
                                                                     OpenMode.ForRead)))

                Next


                ' 솔 선폴리선 찾기
                For Each i_SelectedObject As SelectedObject In u_SelectionSet

                    Dim i_Entity As Entity = Transaction.GetObject(i_SelectedObject.ObjectId,
                                                                   OpenMode.ForRead)

                    If TypeOf i_Entity Is Line Then

                        LineList.Add(i_Entity)

                    Else
                        ' Polyline

                        PolylineList.Add(i_Entity)
                    End If

                Next

            Else
                ' 선택중에서 같은 박스에 존재하는것만 선택
                For Each u_SelectedObject As SelectedObject In i_SelectionSet

                    Dim u_BlockReference As BlockReference = Transaction.GetObject(u_SelectedObject.ObjectId,
                                                                                   OpenMode.ForRead)
                    Dim u_Extents3d As Extents3d = CommonAutoCad.Geometry.GeometryExtentsBestFit(u_BlockReference)
                    Dim i_MinPoint As Point3d = u_Extents3d.MinPoint
                    Dim i_MaxPoint = u_Extents3d.MaxPoint
                    Dim IsContain As Boolean = gfIsContainBoxBox(MinAareBox.MinPoint,
                                                                 MinAareBox.MaxPoint,
                                                                 i_MinPoint,
                                                                 i_MaxPoint)
                    If IsContain Then

                        bCollection.Add(New cBlock(u_BlockReference))

                    End If

                Next


                ' 솔 선폴리선 찾기
                For Each i_SelectedObject As SelectedObject In u_SelectionSet

                    Dim i_Entity As Entity = Transaction.GetObject(i_SelectedObject.ObjectId,
                                                                   OpenMode.ForRead)
                    Dim i_Extents3d As Extents3d = CommonAutoCad.Geometry.GeometryExtentsBestFit(i_Entity)
                    Dim i_MinPoint As Point3d = i_Extents3d.MinPoint
                    Dim i_MaxPoint As Point3d = i_Extents3d.MaxPoint
                    Dim IsContain As Boolean = gfIsContainBoxBox(MinAareBox.MinPoint,
                                                                 MinAareBox.MaxPoint,
                                                                 i_MinPoint,
                                                                 i_MaxPoint)

                    If IsContain Then

                        If TypeOf i_Entity Is Line Then

                            LineList.Add(i_Entity)

                        Else
                            ' Polyline

                            PolylineList.Add(i_Entity)
                        End If

                    End If

                Next

            End If

            If bCollection.Count = 0 Then

                Editor.WriteMessage(vbLf & DrawCommand & " - 블록이 없습니다")

                Exit Sub
            End If

            If LineList.Count = 0 AndAlso PolylineList.Count = 0 Then

                Editor.WriteMessage(vbLf & DrawCommand & " - 선/폴리선이 없습니다")

                Exit Sub
            End If


            Dim Blocks(bCollection.Count - 1) As cBlock
            bCollection.CopyTo(Blocks)
            bCollection.Clear()
            Dim IsLine As Boolean
            If LineList.Count > 0 Then

                IsLine = True
                ReDim Lines(LineList.Count - 1)
                LineList.CopyTo(Lines)
                LineList.Clear()

            End If

            Dim IsPolyline As Boolean
            If PolylineList.Count > 0 Then

                IsPolyline = True
                ReDim Polylines(PolylineList.Count - 1)
                PolylineList.CopyTo(Polylines)
                PolylineList.Clear()

            End If

            Dim SelectCount As Integer
            Dim ContainIds As New Dictionary(Of ObjectId, Integer)


            ' Each block is tested against lines first, then polylines, and is recorded at its
            ' first hit. For example, a block crossed by one line and one polyline is added when
            ' the line is found, and the polyline section is skipped.
            For Each m_Block As cBlock In Blocks

                ' 라인
                If IsLine Then
                    For Each Line As Line In Lines

                        If m_Block.IsIntersectWith(Line) Then

                            ContainIds.Add(m_Block.BaseBlock.ObjectId, 0)

                            ' GoTo leaves both the line loop and the polyline section. A plain
                            ' Exit For would fall into the polyline loop and could Add the same
                            ' block id again, which throws.
                            GoTo Stop_Block

                        End If

                    Next
                End If

                ' 폴리선
                If IsPolyline Then
                    For Each Polyline As Polyline In Polylines

                        If m_Block.IsIntersectWith(Polyline) Then

                            ContainIds.Add(m_Block.BaseBlock.ObjectId, 0)

                            ' This Exit For ends only the polyline loop, which is the last test
                            ' for this block.
                            Exit For

                        End If

                    Next
                End If

' Label at the end of the block loop body, targeted by the GoTo above.
Stop_Block:
            Next


            ' The selection lists each intersecting block reference once.
            If ContainIds.Count > 0 Then
                Dim ObjectIds(ContainIds.Count - 1) As ObjectId
                ContainIds.Keys.CopyTo(ObjectIds, 0)
                Editor.SetImpliedSelection(ObjectIds)

                SelectCount = ContainIds.Count
                ContainIds.Clear()
            End If


            Editor.WriteMessage(vbLf & DrawCommand & " 완료! (" & SelectCount.ToString & " 개)")


        Catch ex As Exception

            AdminAutoCad.Editor.WriteMessageError(Editor, DrawCommand, ex)

        Finally

            Transaction.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Rounds to 4 decimals with midpoints rounded away from zero. For example, 1.23456 becomes
    ''' 1.2346 and -1.23456 becomes -1.2346. Used so tiny floating differences do not break equality
    ''' of radii and angles.
    ''' </summary>
    Private Function Round4(ByVal d As Double) As Double

        ' 소수점 4자리 아래 반올림
        Return System.Math.Round(d, 4, System.MidpointRounding.AwayFromZero)

    End Function
    ''' <summary>
    ''' Prompts for one source entity, limited to lines, any *POLYLINE type, circles, ellipses,
    ''' arcs, hatches, block references and single-line TEXT. Returns Nothing on cancel or an empty
    ''' result, so callers need only one check.
    ''' </summary>
    Private Function GetUserSelection_All(ByRef Editor As Editor) As SelectionSet

        Dim Values() As TypedValue _
            = New TypedValue() {New TypedValue(DxfCode.Operator, "<and"),
                                New TypedValue(DxfCode.Operator, "<or"),
                                New TypedValue(DxfCode.Start, "Line"),
                                New TypedValue(DxfCode.Start, "*Polyline"),
                                New TypedValue(DxfCode.Start, "Circle"),
                                New TypedValue(DxfCode.Start, "Ellipse"),
                                New TypedValue(DxfCode.Start, "Arc"),
                                New TypedValue(DxfCode.Start, "Hatch"),
                                New TypedValue(DxfCode.Start, "Insert"),
                                New TypedValue(DxfCode.Start, "Text"),
                                New TypedValue(DxfCode.Operator, "or>"),
                                New TypedValue(DxfCode.Operator, "and>")}

        Dim Filters As New SelectionFilter(Values)

        ' SingleOnly ends the prompt after one selection action instead of letting the user keep
        ' adding objects.
        Dim Options As New PromptSelectionOptions With {.SingleOnly = True,
                                                        .MessageForAdding = vbLf &
                                                        " 선,폴리선,원,타원,호,해치,블록,문자 선택: "}

        Dim bResults As PromptSelectionResult = Editor.GetSelection(Options,
                                                                    Filters)

        If bResults.Status <> PromptStatus.OK Then

            Return Nothing

        ElseIf bResults.Value.Count = 0 Then

            Return Nothing

        Else

            Return bResults.Value

        End If


    End Function
    ''' <summary>
    ''' Applies the same prompt pattern, restricted to arcs, circles and block references, which are
    ''' exactly the three cases Select_SameBlockArcCircle handles.
    ''' </summary>
    Private Function GetUserSelection_BlockArcCircle(ByRef Editor As Editor) As SelectionSet

        Dim Values() As TypedValue _
                    = New TypedValue() {New TypedValue(DxfCode.Operator, "<and"),
                                        New TypedValue(DxfCode.Operator, "<or"),
                                        New TypedValue(DxfCode.Start, "Arc"),
                                        New TypedValue(DxfCode.Start, "Circle"),
                                        New TypedValue(DxfCode.Start, "Insert"),
                                        New TypedValue(DxfCode.Operator, "or>"),
                                        New TypedValue(DxfCode.Operator, "and>")}

        Dim Filters As New SelectionFilter(Values)

        Dim Options As New PromptSelectionOptions With {.SingleOnly = True,
                                                        .MessageForAdding = vbLf & " 호,원,블록 선택: "}

        Dim bResults As PromptSelectionResult = Editor.GetSelection(Options,
                                                                    Filters)

        If bResults.Status <> PromptStatus.OK Then

            Return Nothing

        ElseIf bResults.Value.Count = 0 Then

            Return Nothing

        Else

            Return bResults.Value

        End If

    End Function
    ''' <summary>
    ''' This pick is unfiltered, so any entity type can serve as the layer sample.
    ''' </summary>
    Private Function GetUserSelection(ByRef Editor As Editor) As SelectionSet

        Dim Options As New PromptSelectionOptions With {.SingleOnly = True,
                                                        .MessageForAdding = vbLf & " 선택: "}

        Dim bResults As PromptSelectionResult = Editor.GetSelection(Options)

        If bResults.Status <> PromptStatus.OK Then

            Return Nothing

        ElseIf bResults.Value.Count = 0 Then

            Return Nothing

        Else

            Return bResults.Value

        End If
    End Function
    ''' <summary>
    ''' Selects all entities on LayerName across the drawing without prompting; returns Nothing when
    ''' there are none.
    ''' </summary>
    Private Function GetSelectionAll_Layer(ByRef Editor As Editor,
                                           ByVal LayerName As String) As SelectionSet

        Dim Values() As TypedValue _
            = New TypedValue() {New TypedValue(DxfCode.Operator, "<and"),
                                New TypedValue(DxfCode.LayerName, LayerName),
                                New TypedValue(DxfCode.Operator, "and>")}

        Dim Filters As New SelectionFilter(Values)

        Dim bResults As PromptSelectionResult = Editor.SelectAll(Filters)

        If bResults.Status <> PromptStatus.OK Then

            Return Nothing

        ElseIf bResults.Value.Count = 0 Then

            Return Nothing

        Else
            Return bResults.Value
        End If

    End Function
    ''' <summary>
    ''' Selects all block references whose name matches BlockName; group code 2 holds the block name
    ''' of an INSERT.
    ''' </summary>
    Private Function GetSelectAll_BlockAtName(ByRef Editor As Editor,
                                              ByVal BlockName As String) As SelectionSet

        Dim Values() As TypedValue _
            = New TypedValue() {New TypedValue(DxfCode.Operator, "<and"),
                                New TypedValue(DxfCode.BlockName, BlockName),
                                New TypedValue(DxfCode.Start, "Insert"),
                                New TypedValue(DxfCode.Operator, "and>")}

        Dim Filters As New SelectionFilter(Values)

        Dim bResults As PromptSelectionResult = Editor.SelectAll(Filters)

        If bResults.Status <> PromptStatus.OK Then

            Return Nothing

        ElseIf bResults.Value.Count = 0 Then

            Return Nothing

        Else
            Return bResults.Value
        End If


    End Function
    ''' <summary>
    ''' Selects all block references in the drawing, whatever their name.
    ''' </summary>
    Private Function GetSelectAll_Block(ByRef Editor As Editor) As SelectionSet

        Dim Values() As TypedValue _
            = New TypedValue() {New TypedValue(DxfCode.Operator, "<and"),
                                New TypedValue(DxfCode.Start, "Insert"),
                                New TypedValue(DxfCode.Operator, "and>")}

        Dim Filters As New SelectionFilter(Values)

        Dim bResults As PromptSelectionResult = Editor.SelectAll(Filters)

        If bResults.Status <> PromptStatus.OK Then

            Return Nothing

        ElseIf bResults.Value.Count = 0 Then

            Return Nothing

        Else

            Return bResults.Value

        End If

    End Function
    ''' <summary>
    ''' Selects all LINE and LWPOLYLINE entities on layers matching "-####", where each "#" matches
    ''' a single digit. Old-style 2D/3D POLYLINE entities are not matched by this type list.
    ''' </summary>
    Private Function GetSelectAll_SolLinePolyline(ByRef Editor As Editor) As SelectionSet

        Dim Values() As TypedValue _
            = New TypedValue() {New TypedValue(DxfCode.Operator, "<and"),
                                New TypedValue(DxfCode.LayerName, "-####"),
                                New TypedValue(DxfCode.Operator, "<or"),
                                New TypedValue(DxfCode.Start, "Line"),
                                New TypedValue(DxfCode.Start, "LWPolyline"),
                                New TypedValue(DxfCode.Operator, "or>"),
                                New TypedValue(DxfCode.Operator, "and>")}

        Dim Filters As New SelectionFilter(Values)

        Dim bResults As PromptSelectionResult _
            = Editor.SelectAll(Filters)

        If bResults.Status <> PromptStatus.OK Then

            Return Nothing

        ElseIf bResults.Value.Count = 0 Then

            Return Nothing

        Else

            Return bResults.Value

        End If

    End Function
    ''' <summary>
    ''' Uses the same type filter as GetSelectAll_SolLinePolyline, but on a layer name the caller
    ''' supplies.
    ''' </summary>
    Private Function GetSelectAll_SolLinePolylineAtLayer(ByRef Editor As Editor,
                                                         ByVal LayerName As String) As SelectionSet

        Dim Values() As TypedValue _
            = New TypedValue() {New TypedValue(DxfCode.Operator, "<and"),
                                New TypedValue(DxfCode.LayerName, LayerName),
                                New TypedValue(DxfCode.Operator, "<or"),
                                New TypedValue(DxfCode.Start, "Line"),
                                New TypedValue(DxfCode.Start, "LWPolyline"),
                                New TypedValue(DxfCode.Operator, "or>"),
                                New TypedValue(DxfCode.Operator, "and>")}

        Dim Filters As New SelectionFilter(Values)

        Dim bResults As PromptSelectionResult = Editor.SelectAll(Filters)

        If bResults.Status <> PromptStatus.OK Then

            Return Nothing

        ElseIf bResults.Value.Count = 0 Then

            Return Nothing

        Else


            Return bResults.Value

        End If


    End Function
    ''' <summary>
    ''' Selects all entities whose DXF type name equals DxfCode_Start; the callers pass "ARC" or
    ''' "CIRCLE".
    ''' </summary>
    Private Function GetSelectionAll_ArcCircle(ByRef Editor As Editor,
                                               ByVal DxfCode_Start As String) As SelectionSet

        Dim Values() As TypedValue _
                    = New TypedValue() {New TypedValue(DxfCode.Operator, "<and"),
                                        New TypedValue(DxfCode.Start, DxfCode_Start),
                                        New TypedValue(DxfCode.Operator, "and>")}

        Dim Filters As New SelectionFilter(Values)

        Dim bResults As PromptSelectionResult = Editor.SelectAll(Filters)

        If bResults.Status <> PromptStatus.OK Then

            Return Nothing

        ElseIf bResults.Value.Count = 0 Then

            Return Nothing

        Else
            Return bResults.Value
        End If

    End Function
    ''' <summary>
    ''' Single-pick prompt that accepts only block references.
    ''' </summary>
    Private Function GetUserSelection_Block(ByRef Editor As Editor) As SelectionSet

        Dim Values() As TypedValue _
            = New TypedValue() {New TypedValue(DxfCode.Operator, "<and"),
                                New TypedValue(DxfCode.Start, "Insert"),
                                New TypedValue(DxfCode.Operator, "and>")}

        Dim Filters As New SelectionFilter(Values)

        Dim Options As New PromptSelectionOptions With {.SingleOnly = True,
                                                        .MessageForAdding = vbLf & " 블록 선택: "}

        Dim bResults As PromptSelectionResult = Editor.GetSelection(Options,
                                                                    Filters)

        If bResults.Status <> PromptStatus.OK Then

            Return Nothing

        ElseIf bResults.Value.Count = 0 Then

            Return Nothing

        Else


            Return bResults.Value

        End If


    End Function
    ''' <summary>
    ''' Single-pick prompt with the same layer and type filter as GetSelectAll_SolLinePolyline, so
    ''' the sample always comes from a "-####" layer.
    ''' </summary>
    Private Function GetUserSelection_SolLinePolyline(ByRef Editor As Editor) As SelectionSet

        Dim Values() As TypedValue _
            = New TypedValue() {New TypedValue(DxfCode.Operator, "<and"),
                                New TypedValue(DxfCode.LayerName, "-####"),
                                New TypedValue(DxfCode.Operator, "<or"),
                                New TypedValue(DxfCode.Start, "Line"),
                                New TypedValue(DxfCode.Start, "LWPolyline"),
                                New TypedValue(DxfCode.Operator, "or>"),
                                New TypedValue(DxfCode.Operator, "and>")}

        Dim Filters As New SelectionFilter(Values)

        Dim Options As New PromptSelectionOptions With {.SingleOnly = True,
                                                        .MessageForAdding = vbLf & " 솔 선/폴러선 선택: "}

        Dim bResults As PromptSelectionResult = Editor.GetSelection(Options,
                                                                    Filters)

        If bResults.Status <> PromptStatus.OK Then

            Return Nothing

        ElseIf bResults.Value.Count = 0 Then

            Return Nothing

        Else


            Return bResults.Value

        End If

    End Function


End Class
End Namespace
