' Runs an interactive AutoCAD pick that, from one chosen entity, finds related entities inside an
' area box and then either selects them or converts lines and arcs to polylines, moves them to
' layer "2" and joins them. Run prompts in a loop. While preview is on, a PointMonitor handler
' recomputes the match set for the entity under the cursor and draws an info text next to it.
' Hover and pick share _ObjectIds, _BaseObjectId and _InfoText, so a pick reuses whatever the last
' hover found. Run subscribes the handler and never removes it, so Dispose must follow Run.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.RalriLia
Imports AutoCADApplication = Autodesk.AutoCAD.ApplicationServices.Core.Application

Namespace Admin.AutoCad.CadMonitor
Class NordaToSelect
    ''' <summary>
    ''' Both this and _InfoPointDistance are pixel sizes. DrawInfoText divides them by the
    ''' viewport's pixels per drawing unit to get drawing units.
    ''' </summary>
    Private _TextHeight As Double = Common.Windows.Dpi.ConvertDpiF(12D)
    Private _InfoPointDistance As Double = Common.Windows.Dpi.ConvertDpiF(5D)
    Private _InfoColor As Drawing.Color = Drawing.Color.Gold
    ''' <summary>
    ''' Current match set, shared by the hover handler and Run. Nothing means no match is known yet,
    ''' and Run then computes one from the picked entity.
    ''' </summary>
    Private _ObjectIds() As ObjectId
    ''' <summary>
    ''' Entity last seen under the cursor. Monitor compares against it so it only recomputes when
    ''' the cursor moves onto a different entity.
    ''' </summary>
    Private _BaseObjectId As ObjectId
    Private _InfoText As String
    ''' <summary>
    ''' Loaded once in Run and searched by SetEntityFindObjects on every hover and pick.
    ''' </summary>
    Private _SolAreaList As List(Of SolAreaBox)
    Private ReadOnly _SelectType As SelectType
    Private _Preview As Boolean
    ''' <summary>
    ''' Set only after AddHandler succeeds, so Dispose never removes a handler that was not
    ''' attached.
    ''' </summary>
    Private _AddedHandle As Boolean
    Public Enum SelectType
        QAY
        Line_Arc_Polyline
        SameLength
        SameSymbol
    End Enum
    Public Sub Dispose()
        ' The Try swallows failures such as there being no active document at dispose time.
        If _Preview AndAlso _AddedHandle Then
            Try
                RemoveHandler AutoCADApplication.DocumentManager.MdiActiveDocument.Editor.PointMonitor, AddressOf Monitor
            Catch
            End Try
        End If
    End Sub
    Public Sub New(SelectType As SelectType)
        _SelectType = SelectType
    End Sub
    Public Sub Run()
        Dim CommandName As String
        Select Case _SelectType
            Case SelectType.QAY
                CommandName = "솔빔 선택"
            Case SelectType.Line_Arc_Polyline
                CommandName = "호/선/폴리선 -0002 레이어 폴리선 지정/연결"
            Case SelectType.SameLength
                CommandName = "같은 길이 선택"
            Case SelectType.SameSymbol
                CommandName = "같은 기구 선택"
            Case Else
                Exit Sub
        End Select
        Dim Editor = AutoCADApplication.DocumentManager.MdiActiveDocument.Editor
        _SolAreaList = SolAreaBox.GetDependentBoxListOnly(False)
        ' GetSetting reads the VB registry settings area and returns "1" when the key is absent,
        ' so preview defaults to on.
        _Preview = "1" = GetSetting("SOLNETAPI", "Config", "QAYPreview", "1")
        If _Preview Then
            AddHandler Editor.PointMonitor, AddressOf Monitor
            _AddedHandle = True
        End If
        Common.AutoCad.Version.TurnForcedPickOn(Editor)
        Try
            Do
                ' A fresh options object each pass, since Line_Arc_Polyline can loop back here
                ' after a failed match.
                Dim Options As New PromptEntityOptions(vbLf & CommandName)
                Dim ResultEntity As PromptEntityResult = Editor.GetEntity(Options)
                ' This parses as (Status = OK) = False, so any cancel or non-OK result clears
                ' highlights and leaves without acting.
                If ResultEntity.Status = PromptStatus.OK = False Then
                    UnHighlight(Editor)
                    Exit Sub
                ElseIf _ObjectIds Is Nothing AndAlso
                    SetEntityFindObjects(ResultEntity.ObjectId, Nothing) = False Then
                    Select Case _SelectType
                        Case SelectType.QAY, SelectType.SameSymbol
                            Exit Sub
                        Case SelectType.Line_Arc_Polyline
                            Continue Do
                        Case SelectType.SameLength
                            Exit Sub
                    End Select
                End If
                ' Reached only when a usable match set exists.
                Exit Do
            Loop

            Select Case _SelectType
                Case SelectType.QAY, SelectType.SameSymbol
                    ' The old implied selection is cleared first so the new set replaces it rather
                    ' than merging with it.
                    Common.AutoCad.Selection.ClearImpliedSelection(Editor)
                    Editor.SetImpliedSelection(_ObjectIds)
                    Editor.UpdateScreen()
                    Editor.WriteMessage(vbLf & CommandName & ": " & _ObjectIds.Count & " 개")
                Case SelectType.SameLength
                    AfterWork()
                    Editor.WriteMessage(vbLf & CommandName & " - 완료")
                Case SelectType.Line_Arc_Polyline
                    AfterWork()
                    Editor.WriteMessage(vbLf & CommandName & " - 완료")
            End Select
        Catch ex As System.Exception
            Editor.WriteMessageError(ex)
        End Try
    End Sub
    Private Sub AfterWork()
        ' All further work uses the returned ids, which contain only polylines: converted ones
        ' plus those already picked as polylines.
        Dim PolylineObjectids As ObjectId() = ConvertPolylineAtArcLine(_ObjectIds)
        Dim Editor = AutoCADApplication.DocumentManager.MdiActiveDocument.Editor
        Common.AutoCad.Selection.ClearImpliedSelection(Editor)
        ' The layer change is called right after the implied selection is set to exactly these
        ' polylines.
        Editor.SetImpliedSelection(PolylineObjectids)
        Layer.ChangeLayerAtSelection("2")
        ConnectPolyline(PolylineObjectids)
    End Sub
    Private Function ConvertPolylineAtArcLine(ObjectIds() As ObjectId) As ObjectId()
        Dim Editor = AutoCADApplication.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName As String = "선/호 폴리선으로 변경"
        Dim CadDb = Editor.Document.Database
        Dim Trans As Transaction = CadDb.TransactionManager.StartTransaction
        Dim ResultObjects As New List(Of ObjectId)
        Dim ConverCount As Integer
        Try
            Dim LineArcObjectidCollection As New ObjectIdCollection
            Dim PolylineList As New List(Of Polyline)
            For Each ObjectId In ObjectIds
                ' Opened for write although only read here; the originals are erased later in the
                ' same transaction.
                Dim Ent = CType(Trans.GetObject(ObjectId, OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.Entity)
                Dim Polyline As Polyline = Nothing
                ' Select Case True takes the first matching TypeOf branch. Entities of any other
                ' type are neither converted nor returned.
                Select Case True
                    Case TypeOf Ent Is Arc
                        Polyline = Common.AutoCad.Geometry.ConvertToPolyline(CType(Ent, Arc))
                        PolylineList.Add(Polyline)
                        LineArcObjectidCollection.Add(ObjectId)
                    Case TypeOf Ent Is Autodesk.AutoCAD.DatabaseServices.Line
                        Polyline = Common.AutoCad.Geometry.ConvertToPolyline(CType(Ent, Autodesk.AutoCAD.DatabaseServices.Line))
                        PolylineList.Add(Polyline)
                        LineArcObjectidCollection.Add(ObjectId)
                    Case TypeOf Ent Is Polyline
                        ResultObjects.Add(ObjectId)
                End Select
            Next
            ' New polylines go into the current space, which is model or paper space depending on
            ' what is active.
            Dim BlockTableRecord As BlockTableRecord = CType(Trans.GetObject(CadDb.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
            For Each Polyline In PolylineList
                BlockTableRecord.AppendEntity(Polyline)
                Trans.AddNewlyCreatedDBObject(Polyline, True)
                ResultObjects.Add(Polyline.ObjectId)
                ConverCount += 1
            Next
            ' Originals are erased only after their replacements are appended, and both changes
            ' commit together.
            Common.AutoCad.Erase.ObjectIds(Editor, Trans, LineArcObjectidCollection)
            Trans.Commit()
            ' Runs after Commit on the erased ids. On an exception the transaction is disposed
            ' uncommitted, so nothing is kept.
            Common.AutoCad.Erase.ReclaimMemory(Editor, LineArcObjectidCollection)
        Catch ex As System.Exception
            Editor.WriteMessageError(CommandName, ex)
        Finally
            Trans.Dispose()
        End Try
        Return ResultObjects.ToArray
    End Function
    Private Sub ConnectPolyline(PolylineObjectIds() As ObjectId)
        Dim CommandName As String = "폴리선 연결"
        Dim Editor = AutoCADApplication.DocumentManager.MdiActiveDocument.Editor
        Dim CadDb = Editor.Document.Database
        Dim Trans As Transaction = CadDb.TransactionManager.StartTransaction
        Try
            Dim DeleteObjectids As New ObjectIdCollection
            ' The blocks are gathered inside the same transaction so the joiner can use them
            ' alongside the polylines.
            Dim CBlocks = GetCBlocks(Editor, Trans, PolylineObjectIds)
            Dim JoinEntity As New Util.JoinEntity()
            ' DeleteObjectids starts empty and is handed to the joiner to fill. After Commit it is
            ' passed to ReclaimMemory.
            JoinEntity.JoineEntitySharePoint(Editor, Trans, PolylineObjectIds, CBlocks, DeleteObjectids, True)
            Trans.Commit()
            Common.AutoCad.Erase.ReclaimMemory(Editor, DeleteObjectids)
        Catch ex As System.Exception
            Editor.WriteMessageError(CommandName, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
    Private Function GetCBlocks(Editor As Autodesk.AutoCAD.EditorInput.Editor, Trans As Transaction, PolylineObjectIds() As ObjectId) As cBlock()
        Dim BoxExtents = GetBoxExtents(Trans, PolylineObjectIds)
        Dim SolSelect As New SolSelect()
        Dim SolAreaBox As New SolAreaBox(BoxExtents.MinPoint, BoxExtents.MaxPoint)
        ' Block references are searched only within the joint extents of the polylines, built as a
        ' temporary SolAreaBox.
        Dim EntityList = SolSelect.GetBlockList(Editor, Trans, SolAreaBox, "-####")
        Dim ResultCBlocks As New List(Of cBlock)
        For Each BlockReference As BlockReference In EntityList
            ResultCBlocks.Add(New cBlock(BlockReference))
        Next
        Dim CBlockArray() As cBlock
        ' Callers receive Nothing rather than an empty array when no block is found.
        If ResultCBlocks.Count = 0 Then
            CBlockArray = Nothing
        Else
            CBlockArray = ResultCBlocks.ToArray
        End If
        Return CBlockArray
    End Function
    ''' <summary>
    ''' Min and max start from the first polyline, so polylines spanning (10,10) to (20,20) give
    ''' (10,10) to (20,20), and an empty array gives a zero-size box at the origin. Z is flattened
    ''' to 0.
    ''' </summary>
    Private Function GetBoxExtents(Trans As Transaction, PolylineObjectIds() As ObjectId) As Extents3d
        Dim MinX As Double = Double.MaxValue, MinY As Double = Double.MaxValue
        Dim MaxX As Double = Double.MinValue, MaxY As Double = Double.MinValue
        For Each PolylineObjectId In PolylineObjectIds
            ' The cast requires every id to be a Polyline, which ConvertPolylineAtArcLine's result
            ' satisfies.
            Dim PolylineExtents As Extents3d = CType(Trans.GetObject(PolylineObjectId, OpenMode.ForRead), Polyline).GeometricExtents
            MinX = Math.Min(MinX, PolylineExtents.MinPoint.X)
            MinY = Math.Min(MinY, PolylineExtents.MinPoint.Y)
            MaxX = Math.Max(MaxX, PolylineExtents.MaxPoint.X)
            MaxY = Math.Max(MaxY, PolylineExtents.MaxPoint.Y)
        Next
        ' Without this reset, an empty input would leave the MaxValue/MinValue seeds in the box.
        If PolylineObjectIds.Length = 0 Then
            MinX = 0 : MinY = 0 : MaxX = 0 : MaxY = 0
        End If
        Dim MinPoint As New Point3d(MinX, MinY, 0)
        Dim MaxPoint As New Point3d(MaxX, MaxY, 0)
        GetBoxExtents = New Extents3d(MinPoint, MaxPoint)
    End Function
    Private Sub PromptEntityMonitor(sender As Object, e As PromptEntityResultEventArgs)
    End Sub
    Private Sub Monitor(sender As Object, e As PointMonitorEventArgs)
        Dim Editor = AutoCADApplication.DocumentManager.MdiActiveDocument.Editor
        ' Nothing means the cursor is over no entity, so the previous highlight is removed.
        Dim BaseObjectId = Editor.GetMonitorObjectId(e)
        If BaseObjectId = Nothing Then
            UnHighlight(Editor)
            Exit Sub
        End If
        ' For the same entity, only the text is redrawn. Transient monitor graphics last a single
        ' event, so it must be drawn on each move.
        If BaseObjectId.Equals(_BaseObjectId) Then
            ' The document lock is needed because this handler runs outside the command's own
            ' context.
            Using Editor.Document.LockDocument()
                Dim CadDB = Editor.Document.Database
                Dim Trans As Transaction = AutoCADApplication.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
                Try
                    DrawInfoText(Trans, CadDB, e)
                Catch ex As System.Exception
                    Editor.WriteMessageError(ex)
                Finally
                    Trans.Dispose()
                End Try
            End Using
        Else
            _BaseObjectId = BaseObjectId
            UnHighlight(Editor)
            ' The result is stored in the shared fields, so a following click in Run uses this
            ' match set.
            SetEntityFindObjects(BaseObjectId, e)
        End If
    End Sub
    Private Function SetEntityFindObjects(BaseObjectId As ObjectId, e As PointMonitorEventArgs) As Boolean
        Dim Editor = AutoCADApplication.DocumentManager.MdiActiveDocument.Editor
        Dim CadDB = Editor.Document.Database
        Dim Trans As Transaction = AutoCADApplication.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
        Try
            Dim BaseEntity As Autodesk.AutoCAD.DatabaseServices.Entity = CType(Trans.GetObject(BaseObjectId, OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)
            ' Extents corners, e.g. (0,0) and (10,5), are the points FindMinAreaBox uses to choose
            ' a box from _SolAreaList.
            Dim GeometricExtents As Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(BaseEntity)
            Dim ViewPoints() As Point3d = {GeometricExtents.MinPoint, GeometricExtents.MaxPoint}
            Dim SolAreaBox As SolAreaBox = SolAreaBox.FindMinAreaBox(_SolAreaList, ViewPoints)
            Dim SolSelect As New SolSelect()
            Dim InfoText As String = ""
            Dim IdList As List(Of ObjectId)
            Select Case _SelectType
                Case SelectType.QAY
                    IdList = SolSelect.GetSameObjectIdList(Editor, Trans, SolAreaBox, BaseEntity, True, InfoText)
                Case SelectType.Line_Arc_Polyline
                    IdList = SolSelect.GetSameArcLineOpenPolylineObjectIdList(Editor, Trans, SolAreaBox, BaseEntity, True, InfoText)
                Case SelectType.SameSymbol
                    IdList = SolSelect.GetSameSymbolObjectIdList(Editor, Trans, SolAreaBox, BaseEntity, True, InfoText)
                Case Else
                    IdList = New List(Of ObjectId)
            End Select
            ' An empty list and an exception both clear _ObjectIds and _InfoText and return False,
            ' so Run falls back to its per-type handling.
            If IdList.Count = 0 Then
                _ObjectIds = Nothing
                _InfoText = ""
                Return False
            Else
                _InfoText = InfoText
                _ObjectIds = IdList.ToArray
                ' Text is drawn only on success and only when e is present, which happens during
                ' hover.
                DrawInfoText(Trans, CadDB, e)
                Return True
            End If
        Catch ex As System.Exception
            _ObjectIds = Nothing
            _InfoText = ""
            Editor.WriteMessageError(ex)
            Return False
        Finally
            ' The transaction is used only for reading and is disposed without Commit.
            Trans.Dispose()
        End Try
    End Function
    Private Sub DrawInfoText(Trans As Transaction, CadDB As Database, e As PointMonitorEventArgs)
        If e IsNot Nothing Then
            ' Pixels in the unit square at (1,1,0) give pixels per drawing unit on X and Y.
            Dim Vector2dOneUpper As Point3d = New Point3d(1, 1, 0)
            Dim NumPixelIn1Unit As Point2d = e.Context.DrawContext.Viewport.GetNumPixelsInUnitSquare(Vector2dOneUpper)
            ' With 4 pixels per unit and a distance of 5, the offset is 1.25 units on each axis
            ' from the raw cursor point.
            Dim NumPixelTarget As Point2d = New Point2d(_InfoPointDistance / NumPixelIn1Unit.X, _InfoPointDistance / NumPixelIn1Unit.Y)
            Dim InfoPoint As Point3d = New Point3d(e.Context.RawPoint.X + NumPixelTarget.X, e.Context.RawPoint.Y + NumPixelTarget.Y, 0)
            ' Height uses the X scale only. A _TextHeight of 12 at 4 pixels per unit gives 3
            ' units.
            Dim TextHeight As Double = _TextHeight / NumPixelIn1Unit.X
            Dim TextStyleId As ObjectId = SolTextStyle.CreateStyleStandard(Trans, CadDB.TextStyleTableId)
            ' The DBText is never added to the database. It is drawn as transient geometry into
            ' the monitor context and disposed by Using.
            Using DBText As DBText = New DBText
            DBText.SetDatabaseDefaults()
            DBText.Position = InfoPoint
            DBText.TextString = _InfoText
            DBText.Height = TextHeight
            DBText.Color = Autodesk.AutoCAD.Colors.Color.FromColor(_InfoColor)
            Common.AutoCad.Version.SetTextStyleId(DBText, TextStyleId)
            e.Context.DrawContext.Geometry.Draw(DBText)
            End Using
        End If
    End Sub
    Private Sub EraseObjects()
        _ObjectIds = Nothing
        _ObjectIds = Nothing
        ' Clearing _BaseObjectId makes the next hover treat any entity as new and recompute.
        _BaseObjectId = Nothing
    End Sub
    Private Sub UnHighlight(Editor As Autodesk.AutoCAD.EditorInput.Editor)
        ' Nothing means there is no prior match, so there is nothing to unhighlight.
        If _ObjectIds IsNot Nothing Then
            Using Editor.Document.LockDocument()
                Dim Trans As Transaction = AutoCADApplication.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
                Try
                    For Each ObjectId In _ObjectIds
                        Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = CType(Trans.GetObject(ObjectId, OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)
                        ' Opening ForRead is enough here because Unhighlight changes only the
                        ' display, not the stored entity.
                        Entity.Unhighlight()
                    Next
                Catch ex As System.Exception
                    ' Errors are written as a plain message, and the loop stops at the first
                    ' failing entity.
                    Editor.WriteMessage(vbLf & "오류: " & ex.Message)
                Finally
                    Trans.Dispose()
                End Try
            End Using
        End If
    End Sub
End Class
End Namespace
