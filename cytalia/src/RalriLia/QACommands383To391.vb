' Interactive AutoCAD commands, one class per command, each overriding Run from MelteLorCommand.
' Most look up their own command text by class name through gQACommands, print it, then prompt the
' user for points or a filtered selection. Several commands only create another command class and
' call into it. Those that edit the drawing themselves open a transaction on the active document's
' database, commit only after every edit succeeds, and report errors through the shared editor
' helpers. Selection filters use the AutoCAD wildcard "-####", which matches a layer named by a
' dash and four digits.
Imports System.Linq.Expressions
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin
Imports cytalia.AutoCadCommand
Imports cytalia.Common.AutoCad.LayerTool
Imports cytalia.CommonExp
Imports cytalia.RalriLiaGlobal
Imports cytalia.RalriLia
Namespace RalriLia
    '-----------------------------------------------------------------------------------------------------------
    Public Class cQa383
        Inherits MelteLorCommand
        ''' <summary>
        ''' Draws connected lines one segment at a time. Each accepted end point becomes the next
        ''' start point. Typing a number between points switches the layer, and the new layer name
        ''' appears in the prompt. The loop ends on cancel, on empty typed input, or on any other
        ''' prompt status.
        ''' </summary>
        Public Overrides Sub Run()
            Dim CommandText As String = gQACommands.GetCommandText(Me.GetType.Name)
            Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)
            ' A cancelled or failed first pick ends the command before any layer lookup or drawing
            ' happens.
            Dim StartPointResult As PromptPointResult = Editor.GetPoint(vbLf & "선 시작 점: ")
            If StartPointResult.Status <> PromptStatus.OK Then Exit Sub
            Dim StartPoint As Point3d = StartPointResult.Value
            ' The layer name is only read here for the prompt text; it changes later only when a
            ' number is typed.
            Dim CurrentLayerName As String = GetCurrentLayer()
            Do While True '반복
                Dim CmdString As String = "선(" & CurrentLayerName & ")"
                Dim PromptPointOptions As New PromptPointOptions(vbLf & CmdString & " 끝 점: ")
                ' The base point draws a rubber band from the current start point. With
                ' UseDashedLine off, that band is drawn solid.
                PromptPointOptions.BasePoint = StartPoint
                PromptPointOptions.UseBasePoint = True
                ' Arbitrary input makes typed text such as a layer number come back as a Keyword
                ' status with the text in StringResult, rather than as an invalid point.
                PromptPointOptions.AllowArbitraryInput = True
                PromptPointOptions.UseDashedLine = False
                Dim EndPointResult As PromptPointResult = Editor.GetPoint(PromptPointOptions)
                Select Case EndPointResult.Status
                    Case PromptStatus.OK '기본 명령행모드 실행
                        Dim EndPoint As Point3d = EndPointResult.Value
                        ' A pick within 0.001 of the start point draws nothing, and the start
                        ' point stays where it was.
                        Dim Distance As Double = StartPoint.DistanceTo(EndPoint)
                        If Distance < 0.001 Then Continue Do 'skip esc or select ending point
                        ' The start point moves only when the line was committed. After a failed
                        ' add, the next pick still starts from the old point.
                        Dim blResult As Boolean = LineAdd(StartPoint, EndPoint)
                        If blResult Then
                            Editor.WriteMessage(vbLf & CmdString & " 완료!")
                            StartPoint = EndPoint
                        End If
                    Case PromptStatus.Keyword '키워드 매개변수입력
                        ' An empty string here means the user confirmed with no text, which this
                        ' code treats as finishing the command.
                        Dim strResult As String = EndPointResult.StringResult
                        If String.IsNullOrEmpty(strResult) Then '전체 매개변수입력 취소 명령종료 
                            Exit Sub
                        End If
                        ' IsNumeric accepts forms that Integer.TryParse rejects, such as "1.5".
                        ' Those become -1 and fall into the out-of-range message. Text that is not
                        ' numeric is ignored, and the loop prompts again.
                        If IsNumeric(strResult) = True Then
                            Dim intReslt As Integer
                            If Not Integer.TryParse(strResult, intReslt) Then intReslt = -1
                            ' Only 0 through 9999 are accepted. For example, "12" switches the
                            ' layer and updates the prompt name, while "12000" only prints the
                            ' range message.
                            If intReslt > -1 AndAlso intReslt < 10000 Then
                                AutoCadCommand.SolCADNumCommand.SolLayerChange(CStr(intReslt))
                                ' The prompt name is looked up from the same number passed to
                                ' SolLayerChange, so the prompt follows the switched layer.
                                CurrentLayerName = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber((intReslt))
                            Else
                                Editor.WriteMessage(vbLf & CommandText & " - 번호 레이어 범위 초과!")
                            End If
                        End If
                    Case Else 'esc, 기타 명령종료
                        Exit Sub
                End Select
            Loop
        End Sub
        ''' <summary>
        ''' Adds one Line to the current space (model or the active layout) in its own transaction.
        ''' It returns True only after Commit succeeds, and returns False with a message otherwise.
        ''' </summary>
        Private Function LineAdd(StartPoint As Point3d, EndPoint As Point3d) As Boolean
            Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim DB As Database = Editor.Document.Database
            ' If an exception occurs before Commit, disposing the transaction at End Using
            ' discards the appended line, so a False result leaves the drawing unchanged.
            Using Tr As Transaction = DB.TransactionManager.StartTransaction '트렌젝션 시작
                Try
                    Dim CurrentSpace As BlockTableRecord = Tr.GetObject(DB.CurrentSpaceId, OpenMode.ForWrite)
                    Dim Entity As New Line(StartPoint, EndPoint)
                    CurrentSpace.AppendEntity(Entity)
                    Tr.AddNewlyCreatedDBObject(Entity, True)
                    Tr.Commit() '트렌젝션 종료 확정
                    LineAdd = True
                Catch ex As Exception
                    Editor.WriteMessage(vbLf & "선 그리기 오류! - " & ex.Message)
                    LineAdd = False
                End Try
            End Using '요청 종료
        End Function
    End Class
    '-----------------------------------------------------------------------------------------------------------
    Public Class cQa384
        Inherits MelteLorCommand
        ''' <summary>
        ''' Collects riser candidates and passes them, with the command text, to
        ''' cCmd_WriteRiserText. A cancelled or empty selection ends the command before that class
        ''' is created.
        ''' </summary>
        Public Overrides Sub Run()
            Dim CommandText As String = gQACommands.GetCommandText(Me.GetType.Name)
            Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)
            Dim SelectionSet As SelectionSet = GetSelection(Editor)
            If SelectionSet Is Nothing Then Exit Sub
            Dim WriteRiserTextClass As New cCmd_WriteRiserText
            WriteRiserTextClass.RunBySelection(CommandText, SelectionSet)
        End Sub
        ''' <summary>
        ''' Prompts for a selection limited to block references (INSERT) and lightweight polylines
        ''' on "-####" layers. It returns Nothing on cancel or when nothing passes the filter.
        ''' </summary>
        Public Function GetSelection(ByVal Editor As Editor) As SelectionSet
            Dim TypeValueArray As New List(Of TypedValue)
            TypeValueArray.Add(New TypedValue(DxfCode.Operator, "<and"))
            TypeValueArray.Add(New TypedValue(DxfCode.LayerName, "-####"))
            ' The nested or group lets either entity type pass, while the outer and still requires
            ' the layer match.
            TypeValueArray.Add(New TypedValue(DxfCode.Operator, "<or"))
            TypeValueArray.Add(New TypedValue(DxfCode.Start, "Insert"))
            TypeValueArray.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
            TypeValueArray.Add(New TypedValue(DxfCode.Operator, "or>"))
            TypeValueArray.Add(New TypedValue(DxfCode.Operator, "and>"))
            Dim SelectionFilter As New SelectionFilter(TypeValueArray.ToArray)
            Dim SelectionResult As PromptSelectionResult = Editor.GetSelection(SelectionFilter)
            If SelectionResult.Status <> PromptStatus.OK Then Return Nothing
            If SelectionResult.Value.Count = 0 Then Return Nothing
            Return SelectionResult.Value
        End Function
    End Class
    '-----------------------------------------------------------------------------------------------------------
    Public Class cQa385
        Inherits MelteLorCommand
        ''' <summary>
        ''' Passes True to LineLengthMake of cCmd_WriteTextLineOnRectCenter and does nothing else.
        ''' </summary>
        Public Overrides Sub Run()
            Dim WriteTextLineOnRectCenterClass As New cCmd_WriteTextLineOnRectCenter
            WriteTextLineOnRectCenterClass.LineLengthMake(True)
        End Sub
    End Class
    '-----------------------------------------------------------------------------------------------------------
    Public Class cQa386
        Inherits MelteLorCommand
        ''' <summary>
        ''' Splits lines, arcs or polylines at picked points, one pick per pass, each pass in its
        ''' own transaction. The loop stops on a cancelled pick, on a pick that finds no entity, or
        ''' on the first error.
        ''' </summary>
        Public Overrides Sub Run()
            Dim CommandText As String = gQACommands.GetCommandText(Me.GetType.Name)
            Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)
            Do While True
                Dim PromptPointOptions As New PromptPointOptions(vbLf & "선/호/폴리선 분할점 선택")
                Dim PromptPointResult As PromptPointResult = Editor.GetPoint(PromptPointOptions)
                If PromptPointResult.Status <> PromptStatus.OK Then Exit Do
                Dim SplitPoint As Point3d = PromptPointResult.Value
                Dim DB As Database = Editor.Document.Database
                Using Tr As Transaction = DB.TransactionManager.StartTransaction
                    Try
                        ' Despite its name, this list holds entities opened in this transaction,
                        ' not ids. An empty result ends the whole command, not just this pass.
                        Dim ObjectIdList As List(Of Entity) = Common.AutoCad.Entity.GetEntityAtPoint(Editor, Tr, SplitPoint)
                        If ObjectIdList.Count = 0 Then
                            Editor.WriteMessage(vbLf & CommandText & " - 분할점이 없습니다")
                            Exit Do
                        End If
                        ' The current space is opened for write once, because every split piece
                        ' from this pick is appended to it.
                        Dim CurrentSpace As BlockTableRecord = Tr.GetObject(DB.CurrentSpaceId, OpenMode.ForWrite)
                        Dim ErasedIdCollection As New ObjectIdCollection
                        ' A single split point is shared by every entity found at the pick, so all
                        ' of them break at the same location.
                        Dim PointCollection As New Point3dCollection
                        PointCollection.Add(SplitPoint)
                        For Each ObjectId As Entity In ObjectIdList
                            Dim EntityCollection As DBObjectCollection = Common.AutoCad.Entity.Split(ObjectId, PointCollection)
                            ' An entity that yields no pieces is left untouched and is not added
                            ' to the erased list.
                            If EntityCollection.Count = 0 Then Continue For
                            For Each NewObject As DBObject In EntityCollection
                                ' Pieces are appended and registered before the source is erased.
                                ' If an exception occurs later, the whole pass rolls back
                                ' together.
                                CurrentSpace.AppendEntity(NewObject)
                                Tr.AddNewlyCreatedDBObject(NewObject, True)
                            Next
                            ' The id is recorded before erasing so that ReclaimMemory can act on
                            ' it after the commit.
                            ErasedIdCollection.Add(ObjectId.ObjectId)
                            ' Entities from GetEntityAtPoint may arrive opened for read, so the
                            ' entity is upgraded before Erase, which needs write access.
                            If ObjectId.IsWriteEnabled = False Then ObjectId.UpgradeOpen()
                            ObjectId.Erase()
                        Next
                        Tr.Commit()
                        ' Reclaiming runs only after Commit, once the erasures are final in the
                        ' database.
                        Common.AutoCad.Erase.ReclaimMemory(Editor, ErasedIdCollection)
                        Admin.AutoCad.Editor.WriteMessageComplete(Editor, CommandText)
                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(Editor, CommandText, ex)
                        Exit Do
                    End Try
                End Using
            Loop
        End Sub
    End Class
    '-----------------------------------------------------------------------------------------------------------
    Public Class cQa387
        Inherits MelteLorCommand
        ''' <summary>
        ''' Creates cCmd_Block and runs its MakeBlock.
        ''' </summary>
        Public Overrides Sub Run()
            Dim Block As New cCmd_Block
            Block.MakeBlock()
        End Sub
    End Class
    '-----------------------------------------------------------------------------------------------------------
    Public Class cQa388
        Inherits MelteLorCommand
        ''' <summary>
        ''' Calls SaveCodeList with the Clipboard target of ClipboardFormula.WriteLocate.
        ''' </summary>
        Public Overrides Sub Run()
            Dim ClipboardFormula As New Admin.ClipboardFormula
            ClipboardFormula.SaveCodeList(Admin.ClipboardFormula.WriteLocate.Clipboard)
        End Sub
    End Class
    '-----------------------------------------------------------------------------------------------------------
    Public Class cQa389
        Inherits MelteLorCommand
        ''' <summary>
        ''' Reads tab-separated item data from the clipboard and writes it as key/value pairs onto
        ''' every selected entity on a "-####" layer. The clipboard is parsed before the selection
        ''' prompt, so bad clipboard text ends the command without asking for a selection.
        ''' </summary>
        Public Overrides Sub Run()
            Dim CommandText As String = gQACommands.GetCommandText(Me.GetType.Name)
            Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)
            Dim ClipboardText As String = Clipboard.GetText()
            If String.IsNullOrEmpty(ClipboardText) Then
                Editor.WriteMessage(vbLf & CommandText & " - 클립모드 문자 없음")
                Exit Sub
            End If
            Dim ClipData As _ClipData
            ' Splitting on tabs decides the format. One field, such as "ABC", is a bare code.
            ' Exactly six fields are kind, code, name, size, unit and value. Any other count is
            ' rejected with the same message as an empty clipboard.
            Dim SplitText() As String = ClipboardText.Split(vbTab)
            Select Case SplitText.Length
                Case 1
                    ' A bare code leaves kind, name, size and unit empty, and sets the value to
                    ' "1" through the one-argument constructor.
                    ClipData = New _ClipData(SplitText(0))
                Case 6
                    Dim ConstKind As String = SplitText(0)
                    Dim Code As String = SplitText(1)
                    ' The kind from the clipboard is replaced by whatever GetConstKindAndName
                    ' returns for this code and kind pair.
                    ConstKind = Admin.ConstKind.GetConstKindAndName(Code, ConstKind)
                    ClipData = New _ClipData(ConstKind, SplitText(1), SplitText(2), SplitText(3), SplitText(4), SplitText(5))
                Case Else
                    Editor.WriteMessage(vbLf & CommandText & " - 클립모드 문자 없음")
                    Exit Sub
            End Select
            Dim SelectionSet As SelectionSet = GetUserSelection(Editor)
            If SelectionSet Is Nothing Then Exit Sub
            Dim Database As Database = Editor.Document.Database
            Using Tr As Transaction = Database.TransactionManager.StartTransaction
                Try
                    Dim Count As Integer
                    ' The same six entries go to every entity. The VALUE entry is the fixed text
                    ' in the last item, not a field read from the clipboard.
                    Dim KeyValueList As New List(Of Admin.AutoCad.ExtDict.KeyValue) From {
                        New Admin.AutoCad.ExtDict.KeyValue("공종", ClipData.ConstKind, String.Empty),
                        New Admin.AutoCad.ExtDict.KeyValue("CODE", ClipData.Code, String.Empty),
                        New Admin.AutoCad.ExtDict.KeyValue("NAME", ClipData.Name, String.Empty),
                        New Admin.AutoCad.ExtDict.KeyValue("SIZE", ClipData.Size, String.Empty),
                        New Admin.AutoCad.ExtDict.KeyValue("UNIT", ClipData.Unit, String.Empty),
                        New Admin.AutoCad.ExtDict.KeyValue("VALUE", "*다양함*", String.Empty)}
                    ' Count rises once per entity processed. If any entity throws, nothing is
                    ' committed and the completion message is skipped.
                    For Each ID As SelectedObject In SelectionSet
                        Dim Entity As Entity = Tr.GetObject(ID.ObjectId, OpenMode.ForRead)
                        Admin.AutoCad.ExtDict.SetEntityValues(Tr, Entity, KeyValueList)
                        Count += 1
                    Next
                    Tr.Commit()
                    ' The message repeats the clipboard text with tabs shown as spaces, followed
                    ' by how many entities were written.
                    Editor.WriteMessage(vbLf & CommandText & " 완료! (" & ClipboardText.Replace(vbTab, " ") & ", " & Count.ToString & " 개)")
                Catch ex As Exception
                    Admin.AutoCad.Editor.WriteMessageError(Editor, CommandText, ex)
                End Try
            End Using
        End Sub
        ''' <summary>
        ''' Filters by layer only, so any entity type on a "-####" layer can be picked. It returns
        ''' Nothing on cancel or an empty result.
        ''' </summary>
        Private Function GetUserSelection(ByVal Editor As Editor) As SelectionSet
            Dim TypeValueArray As New List(Of TypedValue)
            TypeValueArray.Add(New TypedValue(DxfCode.LayerName, "-####"))
            Dim PromptSelectionOptions As New PromptSelectionOptions
            PromptSelectionOptions.MessageForAdding = vbLf & "'-####' 객체 선택: "
            Dim SelectionFilter As New SelectionFilter(TypeValueArray.ToArray)
            Dim SelectionResult As PromptSelectionResult = Editor.GetSelection(PromptSelectionOptions, SelectionFilter)
            If SelectionResult.Status <> PromptStatus.OK Then Return Nothing
            If SelectionResult.Value.Count = 0 Then Return Nothing
            Return SelectionResult.Value
        End Function
        ''' <summary>
        ''' Holds one parsed clipboard record. All six fields are plain strings, copied as passed.
        ''' </summary>
        Private Class _ClipData
            Public ConstKind As String
            Public Code As String
            Public Name As String
            Public Size As String
            Public Unit As String
            Public Value As String
            ''' <summary>
            ''' Chains to the full constructor, so the bare-code form and the six-field form fill
            ''' the same fields.
            ''' </summary>
            Public Sub New(ByVal Code As String)
                Me.New(String.Empty, Code, String.Empty, String.Empty, String.Empty, "1")
            End Sub
            Public Sub New(ByVal ConstKind As String, ByVal Code As String, ByVal Name As String, ByVal Size As String, ByVal Unit As String, ByVal Value As String)
                Me.ConstKind = ConstKind
                Me.Code = Code
                Me.Name = Name
                Me.Size = Size
                Me.Unit = Unit
                Me.Value = Value
            End Sub
        End Class
    End Class
    '-----------------------------------------------------------------------------------------------------------
    Public Class cQa390
        Inherits MelteLorCommand
        ''' <summary>
        ''' Runs cCmd_DrawingGirderAndWall in its Girder mode, passing True and this command's text.
        ''' </summary>
        Public Overrides Sub Run()
            Dim GirderClass As New cCmd_DrawingGirderAndWall
            Dim CommandText As String = gQACommands.GetCommandText(Me.GetType.Name)
            GirderClass.Run(cCmd_DrawingGirderAndWall.DrawKind.Girder, True, CommandText)
        End Sub
    End Class
    '-----------------------------------------------------------------------------------------------------------
    Public Class cQa391
        Inherits MelteLorCommand
        ''' <summary>
        ''' Repeatedly asks for exactly two lines or polylines and extends their ends toward each
        ''' other until they meet. A wrong count re-prompts, while a cancelled or empty selection or
        ''' an error ends the command.
        ''' </summary>
        Public Overrides Sub Run()
            Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim CommandText As String = gQACommands.GetCommandText(Me.GetType.Name)
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandText)
            Do While True
                Dim SelectionSet As SelectionSet = GetSelectionSolTypeLineAndPolyline(Editor)
                If SelectionSet Is Nothing Then Exit Sub
                ' The count check happens before any transaction is opened, so rejected selections
                ' cost nothing.
                If SelectionSet.Count <> 2 Then
                    Editor.WriteMessage(vbLf & CommandText & " - 2개 선/폴리선만 가능")
                    Continue Do
                End If
                Dim EntityJoinClass As New Admin.AutoCad.Util.JoinEntity
                Dim Database As Database = Editor.Document.Database
                Using Tr As Transaction = Database.TransactionManager.StartTransaction
                    Try
                        ' The order of the two entities follows the selection set. Extend treats
                        ' both alike, since it extends each against the other.
                        Dim EntityFront As Entity = Tr.GetObject(SelectionSet(0).ObjectId, OpenMode.ForRead)
                        Dim EntityBehind As Entity = Tr.GetObject(SelectionSet(1).ObjectId, OpenMode.ForRead)
                        Extend(EntityFront, EntityBehind) '연장
                        ' Extend edits only through the entities opened in this transaction, so
                        ' one Commit keeps both changes together.
                        Tr.Commit()
                        Admin.AutoCad.Editor.WriteMessageComplete(Editor, CommandText)
                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(Editor, CommandText, ex)
                        Exit Sub
                    End Try
                End Using
            Loop
        End Sub
        ''' <summary>
        ''' Extends both entities only when their extended geometry meets somewhere. Parallel or
        ''' non-meeting entities are left unchanged.
        ''' </summary>
        Private Sub Extend(ByVal Entity1 As Entity, ByVal Entity2 As Entity)
            Dim PointList As New Point3dCollection
            ' ExtendBoth treats both entities as unbounded, so this test also finds meeting points
            ' that lie beyond their current ends.
            Entity1.IntersectWith(Entity2, Intersect.ExtendBoth, Entity1.GetPlane, PointList, IntPtr.Zero, IntPtr.Zero)
            If PointList.Count = 0 Then Exit Sub
            ExtendLine(Entity1, Entity2)
            ExtendLine(Entity2, Entity1)
        End Sub
        ''' <summary>
        ''' For each straight end segment of Entity, casts a ray outward past that end. It takes the
        ''' nearest point where the ray meets OtherEntity and moves the end there. Ends that already
        ''' reach past the meeting point, and arc end segments, stay as they are.
        ''' </summary>
        Private Sub ExtendLine(ByVal Entity As Entity, ByVal OtherEntity As Entity)
            Dim ExtendLineArray As _ExtendLine() = GetExtendLines(Entity)
            If ExtendLineArray Is Nothing Then Exit Sub
            Dim PointList As New Point3dCollection
            ' The plane comes from the other entity, because that entity is the one the ray is
            ' intersected with.
            Dim Plane As Plane = OtherEntity.GetPlane
            For Each CurrentExtendLine As _ExtendLine In ExtendLineArray
                ' ExtendBoth turns the ray into an unbounded line, so points behind its base come
                ' back too. The direction test below keeps only those ahead of it.
                CurrentExtendLine.Ray.IntersectWith(OtherEntity, Intersect.ExtendBoth, Plane, PointList, IntPtr.Zero, IntPtr.Zero)
                ' MaxValue marks that no point ahead of the ray was found. The check below relies
                ' on it to skip the edit.
                Dim MinLength As Double = Double.MaxValue
                Dim MinPoint As Point3d
                For Each ObjectPoint As Point3d In PointList
                    Dim TargetPoint As Point3d = CurrentExtendLine.Ray.BasePoint
                    Dim TargetPoint2 As Point3d = ObjectPoint
                    ' A point counts as ahead only when it lies in the ray's direction from the
                    ' base, so small floating-point noise does not matter.
                    If CurrentExtendLine.Ray.UnitDir.DotProduct(TargetPoint.GetVectorTo(TargetPoint2)) > 0 Then
                        Dim Length As Double = Common.AutoCad.Geometry.GetLineLength2d(TargetPoint, TargetPoint2)
                        If Length < MinLength Then
                            MinLength = Length
                            MinPoint = ObjectPoint
                        End If
                    End If
                Next
                If MinLength < Double.MaxValue Then
                    ' The ray starts at the far end of the end segment, so a point nearer than the
                    ' segment length lies inside it. This way an end is only ever lengthened,
                    ' never shortened. For a line from (0,0) to (10,0) and a vertical line at
                    ' x=15: the behind ray from (0,0) finds (15,0) at distance 15 > 10, so
                    ' EndPoint moves to (15,0). The front ray from (10,0) points the other way, so
                    ' that point fails the direction test.
                    If CurrentExtendLine.Length < MinLength Then
                        EditLine(Entity, CurrentExtendLine, MinPoint)
                    End If
                End If
                ' The point collection is reused for the next ray, so it must be cleared, or old
                ' points would be measured against the new base.
                PointList.Clear()
                ' Rays are temporary geometry that is never added to the database, so each one is
                ' disposed here after use.
                CurrentExtendLine.Ray.Dispose()
            Next
        End Sub
        ''' <summary>
        ''' Moves the start of a Line, or the first polyline vertex, for a front ray. For a behind
        ''' ray it moves the end point, or the last vertex. Other entity types are ignored.
        ''' </summary>
        Private Sub EditLine(ByVal Entity As Entity, ByVal ExtendLine As _ExtendLine, ByVal EditPoint As Point3d)
            Select Case True
                Case TypeOf (Entity) Is Line
                    Dim LineObj As Line = Entity
                    If LineObj.IsWriteEnabled = False Then LineObj.UpgradeOpen()
                    If ExtendLine.IsFront = True Then
                        LineObj.StartPoint = EditPoint
                    Else
                        LineObj.EndPoint = EditPoint
                    End If
                Case TypeOf (Entity) Is Polyline
                    Dim PolylineObj As Polyline = Entity
                    If PolylineObj.IsWriteEnabled = False Then PolylineObj.UpgradeOpen()
                    If ExtendLine.IsFront = True Then
                        ' The 3D point is converted to 2D because lightweight polyline vertices
                        ' are stored in the polyline's own plane.
                        PolylineObj.SetPointAt(0, gfGetPointConvert2d(EditPoint))
                    Else
                        PolylineObj.SetPointAt(PolylineObj.NumberOfVertices - 1, gfGetPointConvert2d(EditPoint))
                    End If
                Case Else
            End Select
        End Sub
        ''' <summary>
        ''' Builds up to two rays per entity, each pointing outward past one end. A Line always
        ''' yields two rays built over its full length. A polyline yields a ray only for an end
        ''' segment that is straight, and Nothing when neither end segment is straight or the entity
        ''' is of another type.
        ''' </summary>
        Private Function GetExtendLines(ByVal Entity As Entity) As _ExtendLine()
            Select Case True
                Case TypeOf (Entity) Is Line
                    Dim Line As Line = Entity
                    Dim FrontRay As New Ray
                    ' The front ray starts at the far end and passes through the start point, so
                    ' points ahead of it beyond the line's length lie past the start.
                    FrontRay.BasePoint = Line.EndPoint
                    FrontRay.SecondPoint = Line.StartPoint
                    Dim BehindRay As New Ray
                    BehindRay.BasePoint = Line.StartPoint
                    BehindRay.SecondPoint = Line.EndPoint
                    Dim FrontExtendLine As New _ExtendLine(Entity, True, FrontRay, Line.Length)
                    Dim BehindExtendLine As New _ExtendLine(Entity, False, BehindRay, Line.Length)
                    Return {FrontExtendLine, BehindExtendLine}
                Case TypeOf (Entity) Is Polyline
                    Dim Polyline As Polyline = Entity
                    Dim ExtendLineList As New List(Of _ExtendLine)
                    Dim FrontIndex As Integer = 0
                    Dim BehindIndex As Integer = Polyline.NumberOfVertices - 1
                    ' When the last index reports a Point segment, the straight end segment is the
                    ' one before it, starting one vertex earlier.
                    If Polyline.GetSegmentType(BehindIndex) = SegmentType.Point Then BehindIndex -= 1
                    If Polyline.GetSegmentType(FrontIndex) = SegmentType.Line Then
                        Dim LineSegment As LineSegment3d = Polyline.GetLineSegmentAt(FrontIndex)
                        Dim FrontRay As New Ray
                        FrontRay.BasePoint = LineSegment.EndPoint
                        FrontRay.SecondPoint = LineSegment.StartPoint
                        ExtendLineList.Add(New _ExtendLine(Entity, True, FrontRay, LineSegment.Length))
                    End If
                    If Polyline.GetSegmentType(BehindIndex) = SegmentType.Line Then
                        Dim LineSegment As LineSegment3d = Polyline.GetLineSegmentAt(BehindIndex)
                        Dim BehindRay As New Ray
                        BehindRay.BasePoint = LineSegment.StartPoint
                        BehindRay.SecondPoint = LineSegment.EndPoint
                        ExtendLineList.Add(New _ExtendLine(Entity, False, BehindRay, LineSegment.Length))
                    End If
                    ' Count is used as a Boolean here, so a list with no rays falls through to
                    ' Return Nothing.
                    If ExtendLineList.Count Then Return ExtendLineList.ToArray
                Case Else
            End Select
            Return Nothing
        End Function
        ''' <summary>
        ''' Limits the pick to LINE and LWPOLYLINE entities on "-####" layers, using the same and/or
        ''' nesting as the riser selection. It returns Nothing on cancel or an empty result.
        ''' </summary>
        Private Function GetSelectionSolTypeLineAndPolyline(ByVal Editor As Editor) As SelectionSet
            Dim TypedValueArray() As TypedValue = {New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.LayerName, "-####"),
            New TypedValue(DxfCode.Operator, "<or"),
            New TypedValue(DxfCode.Start, "Line"),
            New TypedValue(DxfCode.Start, "LWPolyline"),
            New TypedValue(DxfCode.Operator, "or>"),
            New TypedValue(DxfCode.Operator, "and>")}
            Dim SelectionFilter As New SelectionFilter(TypedValueArray)
            Dim SelectionResult As PromptSelectionResult = Editor.GetSelection(SelectionFilter)
            If SelectionResult.Status <> PromptStatus.OK Then Return Nothing
            If SelectionResult.Value.Count = 0 Then Return Nothing
            Return SelectionResult.Value
        End Function
        ''' <summary>
        ''' Describes one end to extend: which entity it belongs to, which end, the outward ray, and
        ''' the length of the end segment used to tell extending from shortening.
        ''' </summary>
        Private Class _ExtendLine
            Public Entity As Entity
            ''' <summary>
            ''' True marks the start end, meaning the first vertex or start point. False marks the
            ''' end point or last vertex. EditLine uses this flag to choose which point to move.
            ''' </summary>
            Public IsFront As Boolean
            Public Ray As Ray
            Public Length As Double
            Public Sub New(ByVal Entity As Entity, ByVal IsFront As Boolean, ByVal Ray As Ray, ByVal Length As Double)
                Me.Entity = Entity
                Me.IsFront = IsFront
                Me.Ray = Ray
                Me.Length = Length
            End Sub
        End Class
    End Class
    '-----------------------------------------------------------------------------------------------------------
End Namespace
