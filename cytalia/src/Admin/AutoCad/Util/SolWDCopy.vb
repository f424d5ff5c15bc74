' Copies a source entity found inside '-Sol-WD' boundary polylines, either as repeated copies or
' onto the insert point of each selected target. Both public commands start the same way: they
' select every lightweight polyline on '-Sol-WD', ask for a layer number and turn it into a layer
' name through Layer.GetSolTypeLayerNameByNumber. They then window-select '-####' layer entities
' inside each area's extents until the first entity on that layer turns up. CopyAtPoint passes the
' found ID to a copy loop, while CopyAtSelection deep-clones it once per target and can erase the
' targets. AddHandle, RemoveHandle and Monitor form a separate cursor-preview path that draws a
' moved clone of the _Entity field while the point monitor is attached.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Common.AutoCad
Imports cytalia.Common.AutoCad.Selection
Imports cytalia.RalriLia

Namespace Admin.AutoCad.Util
    Public Class SolWDCopy
        ''' <summary>
        ''' Set by AddHandle once Monitor is attached; RemoveHandle detaches and restores DYNMODE
        ''' only when this is True.
        ''' </summary>
        Dim _AddedHandle As Boolean
        ''' <summary>
        ''' The DYNMODE value that AddHandle reads before it turns dynamic input off, kept so
        ''' RemoveHandle can put it back.
        ''' </summary>
        Dim _Dynmode As Boolean
        ''' <summary>
        ''' The entity that Monitor previews; it must be assigned before AddHandle attaches the
        ''' handler, because Monitor reads it on every cursor move without a null check.
        ''' </summary>
        Dim _Entity As Autodesk.AutoCAD.DatabaseServices.Entity
        Dim _EntityPoint As Point3d
        Dim _Handle As Handle

        ''' <summary>
        ''' Finds the source inside a read-only transaction, then runs the copy loop after that
        ''' transaction has ended, carrying over only the source ObjectId.
        ''' </summary>
        Public Sub CopyAtPoint(CommandDescription As String)
            Dim ED As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim CommandName As String =
                    CommandDescription
            Editor.WriteMessage(ED, CommandName)

            Dim OID_Source As ObjectId
            Dim DB As Database = ED.Document.Database
            ' This transaction is only read from; on the success path it reaches End Using without
            ' Commit and is aborted, which loses nothing because nothing was written.
            Using T As Transaction = DB.TransactionManager.StartTransaction
                Try
                    Dim SS_SolWDArea As SelectionSet = GetSolWDAreaSelection(ED)
                    ' Nothing means either a failed selection or zero matching polylines, and both
                    ' end the command with the same message.
                    If SS_SolWDArea Is Nothing Then
                        T.Commit()
                        ED.WriteMessage($"{vbLf}{CommandName} - '-Sol-WD' 영역(폴리선)이 없습니다")
                        Exit Sub
                    End If

                    Dim SourceResult As PromptResult = ED.GetString($"{vbLf} 원본의 레이어 번호 입력: ")
                    ' A cancelled prompt and a blank answer both end the command with the cancel
                    ' message.
                    If SourceResult.Status <> PromptStatus.OK Then
                        ED.WriteMessage($"{vbLf}{CommandName} - 취소")
                        Exit Sub
                    ElseIf String.IsNullOrWhiteSpace(SourceResult.StringResult) Then
                        ED.WriteMessage($"{vbLf}{CommandName} - 취소")
                        Exit Sub
                    End If

                    ' Integer.Parse throws on text that is not a whole number, such as "A1", and
                    ' the Catch below reports it and exits. The resulting name must equal an
                    ' entity's Layer exactly for the match below to succeed.
                    Dim SourceLayer As String = Layer.GetSolTypeLayerNameByNumber(Integer.Parse(SourceResult.StringResult))

                    Dim Source As Autodesk.AutoCAD.DatabaseServices.Entity = Nothing
                    ' Areas are searched in selection order and the first entity on SourceLayer
                    ' wins, so when two areas both hold a match only the earlier area's entity is
                    ' used.
                    For Each SI As SelectedObject In SS_SolWDArea
                        ' The filter's DxfCode.Start "LWPolyline" lets only lightweight polylines
                        ' through, and these open as Polyline, so the implicit cast holds.
                        Dim SolWD As Polyline = T.GetObject(SI.ObjectId, OpenMode.ForRead)
                        ' The search window is the polyline's bounding box, not its outline, so an
                        ' entity outside a non-rectangular boundary but inside its box can still
                        ' be found.
                        Dim Box As Extents3d = SolWD.GeometricExtents

                        Dim SS_Columns As SelectionSet = GetSolTypeSelection(
                            ED, Box.MinPoint, Box.MaxPoint)
                        If SS_Columns IsNot Nothing Then
                            For Each CI As SelectedObject In SS_Columns
                                Dim SolType As Autodesk.AutoCAD.DatabaseServices.Entity = T.GetObject(CI.ObjectId, OpenMode.ForRead)
                                If SolType.Layer = SourceLayer Then
                                    Source = SolType
                                    Exit For
                                End If
                            Next
                            ' The inner Exit For leaves only the column loop; this check stops the
                            ' area loop as well.
                            If Source IsNot Nothing Then
                                Exit For
                            End If
                        End If
                    Next

                    If Source Is Nothing Then
                        ED.WriteMessage($"{vbLf}{CommandName} - -Sol-WD 영역에 {SourceLayer} 레이어가 개채가 없습니다")
                        Exit Sub
                    End If

                    OID_Source = Source.ObjectId
                Catch ex As Exception
                    Editor.WriteMessageError(ED, CommandName, ex)
                    Exit Sub
                End Try
            End Using

            Dim Count As Integer
            Try
                Do
                    ' Count is the number of calls that returned a non-empty result; if three
                    ' calls return copies and the fourth returns none, the message reports 3.
                    If Entity.CopyOneDefaultBasePoint(DB, ED, OID_Source).Count = 0 Then
                        Exit Do
                    End If
                    Count += 1
                Loop

                ED.WriteMessage($"{vbLf}{CommandName} 완료! ({Count.ToString} 개)")
            Catch ex As Exception
                Editor.WriteMessageError(ED, CommandName, ex)
                Exit Sub
            End Try
        End Sub

        ''' <summary>
        ''' Replaces or duplicates each target with a clone of the source placed at the target's
        ''' insert point; IsMove True also erases the targets.
        ''' </summary>
        Public Sub CopyAtSelection(CommandDescription As String, IsMove As Boolean)
            Dim ED As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim CommandName As String =
                    CommandDescription
            Editor.WriteMessage(ED, CommandName)

            Dim DB As Database = ED.Document.Database
            Using T As Transaction = DB.TransactionManager.StartTransaction
                Try
                    '-Sol-WD 영역 선택 및 확인
                    Dim SS_SolWDArea As SelectionSet = GetSolWDAreaSelection(ED)
                    If SS_SolWDArea Is Nothing Then
                        T.Commit()
                        ED.WriteMessage($"{vbLf}{CommandName} - '-Sol-WD' 영역(폴리선)이 없습니다")
                        Exit Sub
                    End If

                    '대상 선택
                    Dim SSR As PromptSelectionResult = ED.SelectImplied()
                    Dim SS_Target As SelectionSet
                    ' Pickfirst objects are used as they stand, without the '-####' layer filter
                    ' that applies when the user is prompted instead.
                    If SSR.Status = PromptStatus.OK Then
                        SS_Target = SSR.Value
                    Else
                        SS_Target = GetSolTypeUserSelection(ED, "대상")
                    End If
                    ' Nothing from the prompt means a cancel or an empty pick, and the command
                    ' then exits without a message.
                    If SS_Target Is Nothing Then
                        Exit Sub
                    End If

                    'Source Type 번호 입력
                    Dim SourceResult As PromptResult = ED.GetString($"{vbLf} 원본의 레이어 번호 입력: ")
                    If SourceResult.Status <> PromptStatus.OK Then
                        ED.WriteMessage($"{vbLf}{CommandName} - 취소")
                        Exit Sub
                    ElseIf String.IsNullOrWhiteSpace(SourceResult.StringResult) Then
                        ED.WriteMessage($"{vbLf}{CommandName} - 취소")
                        Exit Sub
                    End If

                    Dim SourceLayer As String = Layer.GetSolTypeLayerNameByNumber(Integer.Parse(SourceResult.StringResult))

                    ' OID_Source is a value type with no Nothing state, so this flag records
                    ' whether a match was found.
                    Dim HasSource As Boolean
                    Dim OID_Source As ObjectId
                    For Each SI As SelectedObject In SS_SolWDArea
                        Dim SolWD As Polyline = T.GetObject(SI.ObjectId, OpenMode.ForRead)
                        Dim Box As Extents3d = SolWD.GeometricExtents

                        Dim SS_Columns As SelectionSet = GetSolTypeSelection(
                            ED, Box.MinPoint, Box.MaxPoint)
                        If SS_Columns IsNot Nothing Then
                            For Each CI As SelectedObject In SS_Columns
                                Dim Source As Autodesk.AutoCAD.DatabaseServices.Entity = T.GetObject(CI.ObjectId, OpenMode.ForRead)
                                If Source.Layer = SourceLayer Then
                                    OID_Source = Source.ObjectId
                                    HasSource = True
                                    Exit For
                                End If
                            Next
                            If HasSource Then
                                Exit For
                            End If
                        End If
                    Next
                    If Not HasSource Then
                        ED.WriteMessage($"{vbLf}{CommandName} - -Sol-WD 영역에 {SourceLayer} 레이어가 개채가 없습니다")
                        Exit Sub
                    End If

                    ' This stays empty when IsMove is False, and ReclaimMemory then receives an
                    ' empty collection.
                    Dim OIDs2Remove As New ObjectIdCollection

                    Dim UCS As Matrix3d = ED.CurrentUserCoordinateSystem
                    Dim Count As Integer
                    ' The source is cloned again for each target, so N targets give N independent
                    ' copies.
                    For Each Target As Autodesk.AutoCAD.DatabaseServices.Entity In Common.AutoCad.Entity.GetEntities(T, SS_Target.GetObjectIds(), Nothing)
                        ' Only the first returned ID, NewIDs(0), is treated as the clone.
                        Dim NewIDs As ObjectId() = Common.AutoCad.Entity.DeepClone(DB,
                            New ObjectIdCollection(New ObjectId() {OID_Source}))
                        Dim Source2 As Autodesk.AutoCAD.DatabaseServices.Entity = T.GetObject(NewIDs(0), OpenMode.ForRead)

                        Dim SourcePoint As Point3d = Geometry.InsertPoint(Source2)
                        ' The target's insert point is used in world coordinates, like the source
                        ' point. The clone is moved so that its insert point lands
                        ' on that point.
                        Dim BasePoint As Point3d = Geometry.InsertPoint(Target)
                        ' Worked example: a source insert point of (10,5,0) and a target insert
                        ' point of (40,20,0) give the vector (30,15,0), which moves the clone onto
                        ' the target's point.
                        Dim MoveMatrix As Matrix3d = Matrix3d.Displacement(
                            SourcePoint.GetVectorTo(BasePoint))

                        ' The clone was opened ForRead, and TransformBy needs it open for write.
                        Source2.UpgradeOpen()
                        Source2.TransformBy(MoveMatrix)

                        ' In move mode, the target is erased inside the transaction and its ID is
                        ' kept. The same IDs go to ReclaimMemory after the commit.
                        If IsMove Then
                            OIDs2Remove.Add(Target.ObjectId)

                            ' The same rule applies to Target, because erasing an entity opened
                            ' only for read throws.
                            Target.UpgradeOpen()
                            Target.Erase()
                        End If

                        ' Every target is counted, whether it was moved or only copied onto.
                        Count += 1
                    Next
                    T.Commit()

                    Common.AutoCad.Erase.ReclaimMemory(ED, OIDs2Remove)
                    ED.WriteMessage($"{vbLf}{CommandName} 완료! ({Count} 개)")
                Catch ex As Exception
                    Editor.WriteMessageError(ED, CommandName, ex)
                    Exit Sub
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Prompts for objects whose layer name is a dash followed by four digits, since '#'
        ''' matches one digit in AutoCAD wildcards. A cancelled prompt and an empty result both
        ''' return Nothing, so callers test only for Nothing.
        ''' </summary>
        Private Shared Function GetSolTypeUserSelection(Editor As Autodesk.AutoCAD.EditorInput.Editor, Message As String) As SelectionSet
            Dim TVs As New List(Of TypedValue)
            TVs.Add(New TypedValue(DxfCode.Operator, "<And"))
            TVs.Add(New TypedValue(DxfCode.LayerName, "-####"))
            TVs.Add(New TypedValue(DxfCode.Operator, "And>"))

            Dim PSO As New PromptSelectionOptions With {
                                        .MessageForAdding = $"{vbLf}{Message} '-####' 선택: "
                                        }
            Dim Result As PromptSelectionResult = Editor.GetSelection(PSO, New SelectionFilter(TVs.ToArray))
            If Result.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf Result.Value.Count = 0 Then
                Return Nothing
            Else
                Return Result.Value
            End If
        End Function

        ''' <summary>
        ''' Selects '-####' layer objects within the box spanned by MinPoint and MaxPoint, and
        ''' returns Nothing on a failed or empty selection.
        ''' </summary>
        Private Shared Function GetSolTypeSelection(Editor As Autodesk.AutoCAD.EditorInput.Editor,
                                                    MinPoint As Point3d,
                                                    MaxPoint As Point3d
                                           ) As SelectionSet
            Dim TVs As New List(Of TypedValue)
            TVs.Add(New TypedValue(DxfCode.Operator, "<and"))
            TVs.Add(New TypedValue(DxfCode.LayerName, "-####"))
            TVs.Add(New TypedValue(DxfCode.Operator, "and>"))

            Dim SolArea As New SolAreaBox(MinPoint, MaxPoint)
            ' Window mode takes only objects lying wholly inside the box, so an object that
            ' crosses the box edge is not found.
            Dim PR As PromptSelectionResult = Geometry.SelectByArea(Editor, True, SolArea, PolygonSelectionMode.Window, TVs.ToArray)
            If PR.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf PR.Value.Count = 0 Then
                Return Nothing
            Else
                Return PR.Value
            End If
        End Function

        ''' <summary>
        ''' Uses SelectAll, which does not prompt, so the whole drawing is searched. Layer and
        ''' object type are in one AND group, so both must match, and Nothing is returned when no
        ''' polyline qualifies.
        ''' </summary>
        Private Shared Function GetSolWDAreaSelection(Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
            Dim TVs As New List(Of TypedValue)
            TVs.Add(New TypedValue(DxfCode.Operator, "<and"))
            TVs.Add(New TypedValue(DxfCode.LayerName, "-Sol-WD"))
            TVs.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
            TVs.Add(New TypedValue(DxfCode.Operator, "and>"))

            Dim F As New SelectionFilter(TVs.ToArray)
            Dim PR As PromptSelectionResult = Editor.SelectAll(F)
            If PR.Status <> PromptStatus.OK Then
                Return Nothing
            ElseIf PR.Value.Count = 0 Then
                Return Nothing
            Else
                Return PR.Value
            End If
        End Function

        ''' <summary>
        ''' Turns dynamic input off for the preview and attaches Monitor; call RemoveHandle with the
        ''' same editor afterwards so DYNMODE is restored.
        ''' </summary>
        Private Sub AddHandle(ED As Autodesk.AutoCAD.EditorInput.Editor)
            _Dynmode = Common.AutoCad.Util.GetDynmode()
            Common.AutoCad.Util.SetDynmode(False)

            AddHandler ED.PointMonitor, AddressOf Monitor
            _AddedHandle = True
        End Sub

        ''' <summary>
        ''' Errors while detaching or restoring are swallowed so cleanup cannot break the calling
        ''' command, and nothing changes if the handler was never added.
        ''' </summary>
        Private Sub RemoveHandle(ED As Autodesk.AutoCAD.EditorInput.Editor)
            If _AddedHandle Then
                Try
                    RemoveHandler ED.PointMonitor, AddressOf Monitor
                    Common.AutoCad.Util.SetDynmode(_Dynmode)
                Catch
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Runs on every cursor move while attached, and draws the preview as temporary geometry
        ''' without changing the drawing.
        ''' </summary>
        Private Sub Monitor(sender As Object, e As PointMonitorEventArgs)
            Dim CurrentP As Point3d = e.Context.RawPoint
            Dim BasePoint As Point3d = Geometry.InsertPoint(_Entity)

            ' Clone makes a copy outside the database, so moving it leaves _Entity untouched, and
            ' the copy is disposed right after drawing.
            Dim DimensionX As Autodesk.AutoCAD.DatabaseServices.Entity = _Entity.Clone()

            ' The entity's insert point and the raw cursor point are passed as the two points of
            ' the move, so the preview follows the cursor and is rebuilt on each call.
            Common.AutoCad.Geometry.MovePointEntity(BasePoint, CurrentP, DimensionX)
            e.Context.DrawContext.Geometry.Draw(DimensionX)

            DimensionX.Dispose()
        End Sub
    End Class
End Namespace
