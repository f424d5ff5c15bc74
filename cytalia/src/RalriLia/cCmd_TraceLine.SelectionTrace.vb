Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Namespace RalriLia
Partial Friend Class cCmd_TraceLine

    ''' <summary>
    ''' 선택 객체로 부터 추적선: 삽입점에서 선택 객체마다 객체 중심까지 선을 그린다.
    ''' </summary>
    Public Sub RunSelection()
        ' Draws helper lines on the '!추적선' layer from a base point to the extents centre of each
        ' target entity. RunSelection takes its targets from the pickfirst set or a new selection,
        ' and its base point from a user click. RunSameEntitySelection uses the first selected
        ' entity's extents centre as the base point. It asks SolSelect for matching entities
        ' within the smallest surrounding area box, or the screen area when there is none. Both
        ' end in DrawTraceLines, which creates the layer, adds all lines in one transaction and
        ' commits them together.
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim TaskName As String = "추적선"
        Admin.AutoCad.Editor.WriteMessage(Editor, TaskName)

        Dim Selection As SelectionSet = GetImpliedOrUserSelection(Editor)
        If Selection Is Nothing Then Exit Sub

        Dim PointResult As PromptPointResult = Editor.GetPoint(New PromptPointOptions(vbLf & " 삽입점을 선택하세요!"))
        ' A cancelled or failed point prompt ends the command before anything is drawn.
        If PointResult.Status <> PromptStatus.OK Then Exit Sub

        DrawTraceLines(Editor, TaskName, PointResult.Value, Selection.GetObjectIds)
    End Sub

    ''' <summary>
    ''' 같은 객체 추적선: 선택 객체와 같은 객체들(QAY 선택 기준)로 선택 객체 중심에서 선을 그린다.
    ''' </summary>
    Public Sub RunSameEntitySelection()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim TaskName As String = "같은 객체 추적선"
        Admin.AutoCad.Editor.WriteMessage(Editor, TaskName)

        Dim Selection As SelectionSet = GetImpliedOrUserSelection(Editor)
        If Selection Is Nothing Then Exit Sub

        Dim BasePoint As Point3d
        Dim SameIds As List(Of ObjectId)
        ' This read-only transaction is disposed by Using without a commit; only the base point
        ' and the ids leave it, and DrawTraceLines opens its own transaction.
        Using Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction()
            ' Only the first selected entity is used; any further picks are ignored.
            Dim BaseEntity As Entity = Trans.GetObject(Selection(0).ObjectId, OpenMode.ForRead)
            Dim Extents As Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(BaseEntity)
            ' The base point is the centre of the extents box; extents from (0,0) to (10,4) give
            ' (5,2).
            BasePoint = Common.AutoCad.Geometry.GetCenter2d(Extents.MinPoint, Extents.MaxPoint)

            ' 구역 박스가 없으면 화면 영역
            Dim Area As Admin.AutoCad.SolAreaBox = Admin.AutoCad.SolAreaBox.FindMinAreaBox(Admin.AutoCad.SolAreaBox.GetDependentBoxListOnly(False), {Extents.MinPoint, Extents.MaxPoint})
            If Area Is Nothing Then Area = Common.AutoCad.Util.GetCADScreenSize(Editor)

            Dim InfoText As String = ""
            SameIds = New Admin.AutoCad.SolSelect().GetSameObjectIdList(Editor, Trans, Area, BaseEntity, False, InfoText)
            ' The base entity is removed so that no zero-length line is drawn to its own centre;
            ' List.Remove does nothing if the entity is absent.
            SameIds.Remove(BaseEntity.ObjectId)
        End Using
        If SameIds.Count = 0 Then
            Editor.WriteMessage(vbLf & TaskName & " - 같은 객체가 없습니다.")
            Exit Sub
        End If

        DrawTraceLines(Editor, TaskName, BasePoint, SameIds.ToArray)
    End Sub

    ''' <summary>
    ''' 실행 전 선택 또는 사용자 선택
    ''' </summary>
    Private Function GetImpliedOrUserSelection(ByRef Editor As Editor) As SelectionSet
        ' Objects selected before the command take priority, and the user is prompted only when
        ' there is no pickfirst set.
        Dim PsR As PromptSelectionResult = Editor.SelectImplied
        If PsR.Status = PromptStatus.OK Then Return PsR.Value
        Return mAutoCADSelection.gfGetUserSelection(Editor)
    End Function

    ''' <summary>
    ''' BasePoint 에서 각 객체의 영역 중심까지 '!추적선' 레이어 선을 그린다.
    ''' </summary>
    Private Sub DrawTraceLines(ByRef Editor As Editor, TaskName As String, BasePoint As Point3d, ObjectIds() As ObjectId)
        Dim Database As Database = Editor.Document().Database
        Dim Trans As Transaction = Database.TransactionManager.StartTransaction()
        Try
            Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)
            ' Lines go into the current space, which is model or paper space, whichever is active.
            Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
            ' The layer must exist before any line is assigned to it, since setting Line.Layer to
            ' an unknown layer name fails.
            Admin.AutoCad.Layer.CreateLayer(Trans, Database, LayerTable, "!추적선", 255)
            Dim iCount As Integer = 0
            For Each ObjId As ObjectId In ObjectIds
                Dim Entity As Entity = Trans.GetObject(ObjId, OpenMode.ForRead)
                Dim Extents As Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(Entity)
                Dim Line As New Line(BasePoint, Common.AutoCad.Geometry.GetCenter2d(Extents.MinPoint, Extents.MaxPoint))
                Line.Layer = "!추적선"
                BlockTableRecord.AppendEntity(Line)
                ' Registering the line with the transaction makes it saved on commit, or discarded
                ' if the transaction is disposed without a commit.
                Trans.AddNewlyCreatedDBObject(Line, True)
                iCount = iCount + 1
            Next
            ' The layer state is set inside the same transaction, so it is committed together with
            ' the lines.
            SetTraceLineLayerFullOn(Trans, LayerTable)
            ' Any exception inside the loop skips Commit, so no line from this run is kept.
            Trans.Commit()
            ' The count equals the number of ids passed in, because each id yields exactly one
            ' line or the whole run fails.
            Editor.WriteMessage(vbLf & TaskName & " 완료! (" & iCount.ToString & " 개)")
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, TaskName, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
End Class
End Namespace
