' Builds rebar-style line hatches, or solid fills, inside closed areas of the active drawing.
' CreateReBar runs the interactive and batch flows: it gets a boundary by tracing around a picked
' point or from selected objects, and measures the largest closed polyline with
' GetRectangleInform. It then asks for settings once through GetRebarOption and hands each area to
' CreateRebarOne_MoreConnectBox. That method runs MakeRebar in one transaction and may repeat it
' for boxes beside the main box. CreateReBarByText and CreateReBarByTextExt skip the dialog: they
' build options from rebar text held by each RectPolygon and go through CreateRebarOne and the
' other MakeRebar overload, which explodes each hatch into lines or two-point polylines. Erased
' ids are gathered during the work and passed to ReclaimMemory after commit.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput

Namespace RalriLia
    Friend Class cCmd_Hatch
        ''' <summary>
        ''' Chooses where boundaries come from. ByInnerPoint traces the area around a picked point
        ''' and makes one hatch over all traced loops. ByObjects uses entities already in the
        ''' drawing and hatches each one separately.
        ''' </summary>
        Enum HatchObjectKind
            ByInnerPoint
            ByObjects
        End Enum
        ''' <summary>
        ''' One hatch pass. It holds the angle in radians, a scale per boundary, one or two layer
        ''' names, a color index, and how many trailing exploded lines to drop.
        ''' </summary>
        Private Class _HatchSet

            ''' <summary>
            ''' MakeRebar reads Scales(i) for boundary i, so the array must be at least as long as
            ''' the highest index it reaches. The text-driven path reads only Scales(0).
            ''' </summary>
            Public Scales As Double()
            Public Angle As Double
            Public LayerName1 As String
            ''' <summary>
            ''' An empty string selects MakeHatchSetSingle; any other value selects
            ''' MakeHatchSetCross, which alternates bars between LayerName1 and this layer.
            ''' </summary>
            Public LayerName2 As String
            Public ColorIndex As Integer
            ''' <summary>
            ''' The explode loops stop at Count - 1 - RemoveCount. With 10 exploded lines and
            ''' RemoveCount 2, indices 0 to 7 are kept and the last two are never appended.
            ''' </summary>
            Public RemoveCount As Integer

            Public Sub New(ByVal Angle As Double, ByVal Scales As Double(), ByVal LayerName1 As String, ByVal LayerName2 As String, ByVal ColorIndex As Integer, ByVal RemoveCount As Integer)

                Me.Angle = Angle
                Me.Scales = Scales
                Me.LayerName1 = LayerName1
                Me.LayerName2 = LayerName2
                Me.ColorIndex = ColorIndex
                Me.RemoveCount = RemoveCount

            End Sub
        End Class
        ''' <summary>
        ''' Measurements of the largest closed polyline found among the boundary objects. When none
        ''' is found every field keeps its default: Polyline is Nothing, the lengths and area are 0
        ''' and IsRectPolyline is False.
        ''' </summary>
        Private Class _RectangleInfom
            Public Polyline As Polyline
            Public IsRectPolyline As Boolean
            ''' <summary>
            ''' Width and height of the polyline's extents, rounded down to whole units by
            ''' GetRectangleInform.
            ''' </summary>
            Public HoriLength As Double
            Public VertLength As Double
            Public Area As Double
        End Class
        ''' <summary>
        ''' Settings read from the dialog plus working state. CreateRebarOne_MoreConnectBox
        ''' overwrites HatchKind, IsHori, IsVert, ObjectIds and RectangleBoxList while it hatches
        ''' neighbouring boxes, so callers save and restore the first three before each reuse.
        ''' </summary>
        Private Class _RebarOption
            Public HatchKind As HatchObjectKind
            Public DBObjects As DBObjectCollection
            Public ObjectIds As ObjectIdCollection
            ''' <summary>
            ''' One box per entry of ObjectIds, in the same order. In bar-count mode MakeRebar uses
            ''' it to give each selected boundary its own spacing.
            ''' </summary>
            Public RectangleBoxList As List(Of Admin.AutoCad.RectangleBox)

            Public IsHori As Boolean
            Public IsVert As Boolean
            ''' <summary>
            ''' Bar spacings, passed to MakeHatch as the user pattern's PatternScale.
            ''' </summary>
            Public HatchHoriDistance As Double
            Public HatchVertDistance As Double
            Public HatchHoriBarCount As Integer
            Public HatchVertBarCount As Integer
            Public HatchStyle As HatchStyle

            ''' <summary>
            ''' True draws a user-defined line pattern at 0 or π/2; False draws one SOLID hatch per
            ''' boundary.
            ''' </summary>
            Public IsUser As Boolean
            ''' <summary>
            ''' True uses the typed distances as they are. False derives the spacing from the bar
            ''' counts, either through CalcDistanceByBarCount or per box in MakeRebar.
            ''' </summary>
            Public IsDistance As Boolean
            ''' <summary>
            ''' When True, each exploded line is appended as a two-vertex polyline rather than as a
            ''' Line.
            ''' </summary>
            Public ExplodeEntityKindPolyline As Boolean

            ''' <summary>
            ''' Layer number for the solid option; GetRebarOption turns it into LayerName with
            ''' GetSolTypeLayerNameByNumber.
            ''' </summary>
            Public LayerNumber As Integer
            Public LayerName As String

            Public HoriLayerNumber As Integer
            Public HoriLayerName As String
            ''' <summary>
            ''' A value of 0 from the dialog is replaced by 256, the ByLayer color index.
            ''' </summary>
            Public HoriColorNumber As Integer

            Public VertLayerNumber As Integer
            Public VertLayerName As String
            Public VertColorNumber As Integer

            ''' <summary>
            ''' After the main area is hatched, also hatch boxes that touch the main box on its left
            ''' and right sides (HoriConnect) or on its top and bottom (VertConnect).
            ''' </summary>
            Public HoriConnect As Boolean
            Public VertConnect As Boolean

            ''' <summary>
            ''' Explodes the user-pattern hatch into separate lines and erases the hatch itself.
            ''' </summary>
            Public Explode As Boolean

            ''' <summary>
            ''' Applies to SOLID only. True keeps the solid hatch with ColorNumberSolid. False
            ''' erases the hatch and recolors the traced boundary instead.
            ''' </summary>
            Public UseHatchSolid As Boolean
            Public ColorNumberSolid As Integer

            ''' <summary>
            ''' The directions cross over. Horizontal bars are spread over the vertical length, so
            ''' HatchHoriDistance comes from VertLength and HatchHoriBarCount, and HatchVertDistance
            ''' comes from HoriLength and HatchVertBarCount.
            ''' </summary>
            Public Sub CalcDistanceByBarCount(ByVal HoriLength As Double, ByVal VertLength As Double)

                Me.HatchHoriDistance = Admin.AutoCad.Rebar.GetDistanceByCount(VertLength, Me.HatchHoriBarCount)
                Me.HatchVertDistance = Admin.AutoCad.Rebar.GetDistanceByCount(HoriLength, Me.HatchVertBarCount)
            End Sub
        End Class
        ''' <summary>
        ''' Options for the text-driven path. DBObjects are the boundaries. ObjectIds is filled with
        ''' their ids once MakeRebar appends them. RebarInfoList holds the parsed rebar entries, and
        ''' RebarInfoBlockList holds the blocks to explode afterwards.
        ''' </summary>
        Private Class _RebarUserOption
            Public DBObjects As DBObjectCollection
            Public ObjectIds As ObjectIdCollection
            Public ExplodeEntityKindPolyline As Boolean

            Public RebarInfoList As List(Of Admin.AutoCad.Rebar.RebarInfo)
            Public RebarInfoBlockList As List(Of BlockReference)

        End Class

        ''' <summary>
        ''' With RectList Nothing the user picks areas one after another. With a list, each
        ''' rectangle that has a wall is traced and hatched in a batch, which only works with
        ''' ByInnerPoint.
        ''' </summary>
        Public Sub CreateReBar(ByVal HatchKind As HatchObjectKind, ByVal RectList As List(Of Admin.AutoCad.GroupPolygon.RectPolygon))

            Select Case HatchKind
                Case HatchObjectKind.ByInnerPoint

                Case HatchObjectKind.ByObjects
                    ' Batch mode cannot be combined with object selection, so a message box is
                    ' shown and nothing is drawn.
                    If RectList Is Nothing = False Then
                        MessageBox.Show("객체 선택 방식은 이 일괄 작업을 지원하지 않습니다")
                        Exit Sub
                    End If
                Case Else
                    Exit Sub
            End Select

            Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim Command = "철근 만들기"
            ' Echoes the command name to the command line before any prompt.
            Admin.AutoCad.Editor.WriteMessage(Editor, Command)

            Dim RectInfo As _RectangleInfom = Nothing
            Dim RectBoxList As New List(Of Admin.AutoCad.RectangleBox)

            Dim DBObjects As DBObjectCollection = Nothing
            ' Stays empty for ByInnerPoint. MakeRebar fills it with the ids of the traced objects
            ' once it appends them.
            Dim ObjectIds As New ObjectIdCollection

            Select Case HatchKind
                Case HatchObjectKind.ByInnerPoint
                    ' In batch mode nothing is picked here, because each rectangle is traced
                    ' inside the loop further down.
                    If RectList Is Nothing Then

                        Dim Result As PromptPointResult
                        Result = Editor.GetPoint("해치영역을 선택하세요")
                        If Result.Status <> PromptStatus.OK Then
                            Exit Sub
                        End If

                        ' MakeRebar later appends these objects to the current space, so they are
                        ' expected to be outside the database at this point. An empty result means
                        ' no closed area surrounds the point.
                        DBObjects = Admin.AutoCad.Geometry.TraceBoundary(Result.Value, True)
                        If DBObjects.Count = 0 Then
                            Editor.WriteMessage(vbLf & Command & " - 작성할 수 없는 공간입니다")
                            Exit Sub
                        End If
                        ' These measurements fill the dialog title and the dialog's length fields.
                        RectInfo = GetRectangleInform(DBObjects)
                    End If
                Case HatchObjectKind.ByObjects
                    ' A Nothing result means the user selected nothing or cancelled, and the
                    ' command ends with a message.
                    Dim ss As SelectionSet = mAutoCADSelection.gfGetUserSelection(Editor)
                    If ss Is Nothing Then
                        Editor.WriteMessage(vbLf & Command & " - 작성에 참여할 객체가 없습니다")
                        Exit Sub
                    End If

                    For Each item As SelectedObject In ss
                        ObjectIds.Add(item.ObjectId)
                    Next
                    ' A blank measurement, so the dialog shows no sizes. In bar-count mode the
                    ' per-object spacing comes from RectangleBoxList instead of these zero
                    ' lengths.
                    RectInfo = New _RectangleInfom

            End Select

            If RectList Is Nothing AndAlso RectInfo Is Nothing = True Then Exit Sub


            If RectList Is Nothing Then


                ' The dialog is shown once. Every later pick in the loop below reuses these
                ' options.
                Dim RebarOption = GetRebarOption(HatchKind, Command, RectInfo, DBObjects, ObjectIds)
                If RebarOption Is Nothing Then Exit Sub


                ' These three values are saved because a run that hatches connecting boxes leaves
                ' HatchKind set to ByObjects and IsHori/IsVert set to a single direction.
                Dim Temp = RebarOption.HatchKind
                Dim OldIsHori = RebarOption.IsHori
                Dim OldIsVert = RebarOption.IsVert

                ' CreateRebarOne_MoreConnectBox returns False only when an exception is caught. In
                ' ByInnerPoint mode each pass asks for the next point, and cancelling the prompt
                ' ends the command.
                Do While CreateRebarOne_MoreConnectBox(Command, RebarOption, RectInfo, False) = True

                    RebarOption.HatchKind = Temp
                    RebarOption.IsHori = OldIsHori
                    RebarOption.IsVert = OldIsVert

                    If RebarOption.HatchKind = HatchObjectKind.ByInnerPoint Then
                        ' Asks again until the pick lies inside a closed area or the user cancels.
                        Do
                            Dim Result As PromptPointResult
                            Result = Editor.GetPoint("해치영역을 선택하세요")
                            If Result.Status <> PromptStatus.OK Then
                                Exit Sub
                            End If

                            ' The new boundary replaces the old one. ObjectIds was cleared in the
                            ' previous call's Finally, so ids from the last area are not hatched
                            ' again.
                            RebarOption.DBObjects = Admin.AutoCad.Geometry.TraceBoundary(Result.Value, True)
                            If RebarOption.DBObjects.Count = 0 Then
                                Editor.WriteMessage(vbLf & Command & " - 작성할 수 없는 공간입니다")
                            Else
                                Exit Do
                            End If
                        Loop

                        ' Measures the new area again so that any later use of the lengths follows
                        ' the area just picked.
                        RectInfo = GetRectangleInform(RebarOption.DBObjects)

                    Else
                        ' Selection mode runs a single pass, because the selection made above is
                        ' not repeated.
                        Exit Do
                    End If
                Loop

            Else
                ' In batch mode the dialog appears for the first rectangle that has a wall and
                ' traces. Its settings are then reused for every later rectangle.
                Dim RebarOption As _RebarOption = Nothing
                Dim Temp As HatchObjectKind
                Dim OldIsHori As Boolean
                Dim OldIsVert As Boolean

                Dim LastIndex = RectList.Count - 1
                ' Each rectangle is zoomed to before tracing. This saved view is put back before
                ' the dialog and again in Finally.
                Dim cView As ViewTableRecord = Editor.GetCurrentView()

                Try

                    For i = 0 To LastIndex

                        Dim RectanglePolygon = RectList.Item(i)
                        Dim Bounds As New Extents3d(RectanglePolygon.MinPoint, RectanglePolygon.MaxPoint)
                        ' The box is widened by 10 on each side before zooming, so the whole
                        ' rectangle, edges included, is in view while it is traced.
                        Bounds = Common.AutoCad.Util.InflateBounds(Bounds, 10)
                        Common.AutoCad.View.ZoomWindow(Editor, Bounds.MinPoint, Bounds.MaxPoint)

                        ' Rectangles without a wall are skipped and get no hatch.
                        If RectanglePolygon.IsThereWall() = True Then
                            DBObjects = Admin.AutoCad.Geometry.TraceBoundary(RectanglePolygon.GetInnerPoint, True)
                            If DBObjects.Count = 0 Then
                                Editor.WriteMessage(vbLf & Command & " - 작성할 수 없는 공간입니다")
                                ' Options come from the dialog shown for the first rectangle with
                                ' a wall. If the first rectangle cannot be traced the batch stops;
                                ' later failures only skip their rectangle.
                                If i = 0 Then
                                    Exit For
                                Else
                                    Continue For
                                End If
                            End If
                            RectInfo = GetRectangleInform(DBObjects)

                            If RebarOption Is Nothing Then
                                ' Restores the user's view while the dialog is open; the next
                                ' rectangle zooms again.
                                Editor.SetCurrentView(cView)
                                RebarOption = GetRebarOption(HatchKind, Command, RectInfo, DBObjects, ObjectIds)
                                If RebarOption Is Nothing Then Exit Sub

                                Temp = RebarOption.HatchKind
                                OldIsHori = RebarOption.IsHori
                                OldIsVert = RebarOption.IsVert

                            End If


                            ' Puts back the dialog values, because the previous rectangle's
                            ' connecting-box pass may have changed them.
                            RebarOption.HatchKind = Temp
                            RebarOption.IsHori = OldIsHori
                            RebarOption.IsVert = OldIsVert

                            RebarOption.DBObjects = DBObjects

                            ' True marks a batch run: no undo marks are set for each rectangle,
                            ' and neighbouring boxes are searched only on the visible screen.
                            CreateRebarOne_MoreConnectBox(Command, RebarOption, RectInfo, True)

                        End If
                    Next

                Catch ex As System.Exception
                Finally
                    ' Restores the view whether the loop finished, stopped early or threw.
                    Editor.SetCurrentView(cView)
                End Try

            End If

        End Sub
        ''' <summary>
        ''' Hatches each rectangle that has a wall and rebar text, using the text instead of a
        ''' dialog. Each rectangle gets its own transaction through CreateRebarOne.
        ''' </summary>
        Public Sub CreateReBarByText(ByVal CommandClassName As String, ByVal RectList As List(Of Admin.AutoCad.GroupPolygon.RectPolygon))


            ' The command text shown in messages is looked up from the class name the caller
            ' passes in.
            Dim Command = RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)
            Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(Editor, Command)

            ' Tracks whether any rectangle was zoomed, so the view is only restored when it
            ' actually changed.
            Dim ViewChanged As Boolean

            Dim LastIndex = RectList.Count - 1
            Dim cView As ViewTableRecord = Editor.GetCurrentView()

            Try

                For i = 0 To LastIndex

                    Dim RectanglePolygon = RectList.Item(i)
                    If RectanglePolygon.IsThereWall() = True AndAlso RectanglePolygon.RebarInfoList.Count <> 0 Then

                        Dim DBObjects As DBObjectCollection
                        ' A rectangle with children is traced from RebarHatchPoint so that the
                        ' inner objects become islands. A rectangle without children uses a copy
                        ' of its own object as the only boundary.
                        If RectanglePolygon.Children.Count > 0 Then
                            Dim Bounds As New Extents3d(RectanglePolygon.MinPoint, RectanglePolygon.MaxPoint)
                            Common.AutoCad.View.ZoomWindow(Editor, Bounds.MinPoint, Bounds.MaxPoint)

                            ViewChanged = True

                            DBObjects = Admin.AutoCad.Geometry.TraceBoundary(RectanglePolygon.RebarHatchPoint, True)
                            If DBObjects.Count = 0 Then
                                Editor.WriteMessage(vbLf & Command & " - 작성할 수 없는 공간이 있습니다")
                                Continue For
                            End If
                        Else
                            DBObjects = New DBObjectCollection
                            ' A clone is used so that the object MakeRebar appends and later
                            ' erases is a copy, not the rectangle's own object.
                            DBObjects.Add(RectanglePolygon.DBObject.Clone)
                        End If

                        Dim RectInfo = GetRectangleInform(DBObjects)
                        ' Each rebar text of the rectangle is parsed against the measured lengths
                        ' to give the bar entries.
                        Dim RebarOption = GetRebarOption(RectInfo, DBObjects, RectanglePolygon.RebarInfoList, RectanglePolygon.RebarInfoBlockList)
                        If RebarOption Is Nothing Then Exit Sub

                        ' A failure inside CreateRebarOne is reported there, and the loop goes on
                        ' to the next rectangle.
                        CreateRebarOne(Command, RebarOption)
                    End If
                Next

            Catch ex As System.Exception
            Finally
                If ViewChanged = True Then Editor.SetCurrentView(cView)
            End Try

        End Sub

        ''' <summary>
        ''' Same as CreateReBarByText, except that every rectangle is zoomed to and traced from
        ''' RebarHatchPoint, and the view is restored in all cases.
        ''' </summary>
        Public Sub CreateReBarByTextExt(ByVal CommandClassName As String, ByVal RectList As List(Of Admin.AutoCad.GroupPolygon.RectPolygon))
            Dim Command = RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)
            Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(Editor, Command)

            Dim LastIndex = RectList.Count - 1
            Dim cView As ViewTableRecord = Editor.GetCurrentView()

            Try

                For i = 0 To LastIndex

                    Dim RectanglePolygon = RectList.Item(i)
                    If RectanglePolygon.IsThereWall() = True AndAlso RectanglePolygon.RebarInfoList.Count <> 0 Then

                        Dim Bounds As New Extents3d(RectanglePolygon.MinPoint, RectanglePolygon.MaxPoint)
                        Common.AutoCad.View.ZoomWindow(Editor, Bounds.MinPoint, Bounds.MaxPoint)

                        Dim DBObjects As DBObjectCollection = Admin.AutoCad.Geometry.TraceBoundary(RectanglePolygon.RebarHatchPoint, True)
                        If DBObjects.Count = 0 Then
                            Editor.WriteMessage(vbLf & Command & " - 작성할 수 없는 공간이 있습니다")
                            Continue For
                        End If

                        Dim RectInfo = GetRectangleInform(DBObjects)
                        Dim RebarOption = GetRebarOption(RectInfo, DBObjects, RectanglePolygon.RebarInfoList, RectanglePolygon.RebarInfoBlockList)
                        If RebarOption Is Nothing Then Exit Sub

                        CreateRebarOne(Command, RebarOption)
                    End If
                Next

            Catch ex As System.Exception
            Finally
                Editor.SetCurrentView(cView)
            End Try

        End Sub
        ''' <summary>
        ''' Runs the text-driven MakeRebar in one transaction. The transaction is committed only
        ''' when MakeRebar returns True; otherwise it is disposed without commit, which aborts it.
        ''' The method returns False only when an exception is caught.
        ''' </summary>
        Private Function CreateRebarOne(ByVal CommandDescription As String, ByVal RebarOption As _RebarUserOption) As Boolean

            Dim ObjectIds As New ObjectIdCollection

            Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim CadDB As Database = Editor.Document.Database
            Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction


            Try

                Dim BlockRecord As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
                Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)


                If MakeRebar(Editor, CadDB, Trans, BlockRecord, LayerTable, CommandDescription, ObjectIds, RebarOption) Then
                    Trans.Commit()
                    ' The ids erased while building the hatches are passed to ReclaimMemory only
                    ' after the commit.
                    Common.AutoCad.[Erase].ReclaimMemory(Editor, ObjectIds)
                    Editor.WriteMessage(vbLf & CommandDescription & " 완료!")
                End If
                Return True

            Catch ex As System.Exception

                Admin.AutoCad.Editor.WriteMessageError(Editor, CommandDescription, ex)
                Return False

            Finally
                ' Clears the boundary ids so the options object holds no ids from this
                ' transaction.
                If RebarOption.ObjectIds Is Nothing = False Then RebarOption.ObjectIds.Clear()
                Trans.Dispose()

            End Try

        End Function

        ''' <summary>
        ''' Explodes each listed block into the current space and moves rebar-info text to layer
        ''' "-Sol-E1", which is created first. The original block is then erased. A block whose
        ''' explode yields nothing stays as it is.
        ''' </summary>
        Private Sub ExplodeBlockForText(ByVal Trans As Transaction, ByVal CadDB As Database, ByVal LayerTable As LayerTable, ByVal BlockRecord As BlockTableRecord, ByVal Erased As ObjectIdCollection, ByVal ExplodeBlockList As List(Of BlockReference))

            Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, LayerTable, "-Sol-E1")

            For Each BlockItem In ExplodeBlockList
                ' The list holds references, so each block is reopened by id for write in this
                ' transaction before it is exploded and erased.
                Dim Block As BlockReference = Trans.GetObject(BlockItem.ObjectId, OpenMode.ForWrite)
                Dim ExplodedList = Common.AutoCad.Block.Explode(Block)

                If ExplodedList.Count > 0 Then
                    For Each Obj As DBObject In ExplodedList
                        ' Every exploded piece is cast to Entity. Only DBText that passes
                        ' IsRebarInfoText changes layer; all other pieces are appended unchanged.
                        Dim [Object] As Entity = Obj
                        If TypeOf [Object] Is DBText AndAlso Admin.AutoCad.Rebar.IsRebarInfoText(CType([Object], DBText).TextString) = True Then
                            If [Object].Layer <> "-Sol-E1" Then [Object].Layer = "-Sol-E1"
                        End If
                        BlockRecord.AppendEntity(Obj)
                        Trans.AddNewlyCreatedDBObject(Obj, True)
                    Next

                    Dim ObjectId = BlockItem.ObjectId
                    Block.Erase()
                    Erased.Add(ObjectId)

                End If
            Next

        End Sub
        ''' <summary>
        ''' Hatches the main area, then, for a traced user pattern with a connect option, the boxes
        ''' beside the main box, all in one transaction. When not in batch mode, undo marks bracket
        ''' the work so that one undo removes it. The method returns True unless an exception is
        ''' caught, even when MakeRebar declines and nothing is committed.
        ''' </summary>
        Private Function CreateRebarOne_MoreConnectBox(ByVal CommandDescription As String, ByVal RebarOption As _RebarOption, ByVal RectangleInfom As _RectangleInfom, ByVal IsBatchAndScreenOnly As Boolean) As Boolean

            Dim ObjectIds As New ObjectIdCollection

            Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim CadDB As Database = Editor.Document.Database
            ' Opens the undo group; the matching close is in Finally, so it runs even after an
            ' error.
            If IsBatchAndScreenOnly = False Then Common.AutoCad.Version.SetUndoMark(True)

            Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction

            Try

                Dim BlockRecord As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
                Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)

                ' In bar-count mode the spacing is worked out from the area's lengths before
                ' hatching. GetRebarOption sets IsDistance True for ByInnerPoint, so this runs
                ' only for selected objects.
                If RebarOption.IsDistance = False Then
                    RebarOption.CalcDistanceByBarCount(RectangleInfom.HoriLength, RectangleInfom.VertLength)
                End If

                If MakeRebar(Editor, CadDB, Trans, BlockRecord, LayerTable, CommandDescription, ObjectIds, RebarOption) Then

                    ' Connecting boxes are only looked for after a traced area drawn with the user
                    ' line pattern.
                    If RebarOption.HatchKind = HatchObjectKind.ByInnerPoint AndAlso RebarOption.IsUser = True Then


                        If RebarOption.HoriConnect = True OrElse RebarOption.VertConnect = True Then

                            ' Switching to ByObjects makes MakeRebar hatch each connecting box
                            ' separately and stops it from appending the traced objects a second
                            ' time.
                            RebarOption.HatchKind = HatchObjectKind.ByObjects

                            ' Finds the largest closed rectangle whose extents contain the
                            ' centroid of the traced outline. If none is found, no connecting
                            ' boxes are hatched.
                            Dim PLine = GetRebarMainBox(Editor, Trans, RectangleInfom.Polyline, IsBatchAndScreenOnly)
                            If PLine Is Nothing = False Then

                                If RebarOption.HoriConnect = True Then
                                    RebarOption.IsHori = True
                                    RebarOption.IsVert = False

                                    ' Horizontal pass: only horizontal bars, drawn inside the
                                    ' boxes that touch the main box's left or right side.
                                    RebarOption.ObjectIds = GetRebarConnectBox(Editor, Trans, PLine, True, IsBatchAndScreenOnly)
                                    RebarOption.RectangleBoxList = GetRectangleBoxList(RebarOption.ObjectIds)
                                    ' Uses the main area's lengths. In bar-count mode MakeRebar
                                    ' then works out the spacing per box from RectangleBoxList.
                                    If RebarOption.IsDistance = False Then
                                        RebarOption.CalcDistanceByBarCount(RectangleInfom.HoriLength, RectangleInfom.VertLength)
                                    End If
                                    ' The result of this MakeRebar is ignored, so the commit
                                    ' depends only on the main area's call.
                                    If RebarOption.ObjectIds.Count > 0 Then MakeRebar(Editor, CadDB, Trans, BlockRecord, LayerTable, CommandDescription, ObjectIds, RebarOption)
                                End If
                                ' Vertical pass: same steps as above for the boxes above and below
                                ' the main box, with vertical bars only.
                                If RebarOption.VertConnect = True Then
                                    RebarOption.IsHori = False
                                    RebarOption.IsVert = True

                                    RebarOption.ObjectIds = GetRebarConnectBox(Editor, Trans, PLine, False, IsBatchAndScreenOnly)
                                    RebarOption.RectangleBoxList = GetRectangleBoxList(RebarOption.ObjectIds)
                                    If RebarOption.IsDistance = False Then
                                        RebarOption.CalcDistanceByBarCount(RectangleInfom.HoriLength, RectangleInfom.VertLength)
                                    End If
                                    If RebarOption.ObjectIds.Count > 0 Then MakeRebar(Editor, CadDB, Trans, BlockRecord, LayerTable, CommandDescription, ObjectIds, RebarOption)
                                End If
                            End If
                        End If

                    End If

                    ' Commits the main hatch and any connecting-box hatches together, then
                    ' reclaims every erased id.
                    Trans.Commit()
                    Common.AutoCad.[Erase].ReclaimMemory(Editor, ObjectIds)
                    Editor.WriteMessage(vbLf & CommandDescription & " 완료!")
                End If
                Return True

            Catch ex As System.Exception

                Admin.AutoCad.Editor.WriteMessageError(Editor, CommandDescription, ex)
                Return False

            Finally
                ' Clears the shared collections so the next pick or rectangle starts with empty
                ' ids and boxes.
                If RebarOption.ObjectIds Is Nothing = False Then RebarOption.ObjectIds.Clear()
                If RebarOption.RectangleBoxList Is Nothing = False Then RebarOption.RectangleBoxList.Clear()
                Trans.Dispose()
                If IsBatchAndScreenOnly = False Then Common.AutoCad.Version.SetUndoMark(False)
            End Try

        End Function
        ''' <summary>
        ''' Shows the rebar dialog modally and copies its controls into a new _RebarOption. The
        ''' values are read even after a cancel, but Nothing is returned unless the form's Result is
        ''' True.
        ''' </summary>
        Private Function GetRebarOption(ByVal HatchKind As HatchObjectKind, ByVal CommandDescription As String, ByVal RectangleInfom As _RectangleInfom, ByVal DBObjects As DBObjectCollection, ByVal ObjectIds As ObjectIdCollection) As _RebarOption

            Dim Form As New Sol.frmReBar
            Form.IsRectangleHatchArea = RectangleInfom.IsRectPolyline
            Form.HoriLength = RectangleInfom.HoriLength
            Form.VertLength = RectangleInfom.VertLength
            Form.IsByInnerPoint = (HatchKind = HatchObjectKind.ByInnerPoint)

            If RectangleInfom.IsRectPolyline Then
                ' Rectangular areas get their width, height and area in the title; other areas
                ' show only the command name.
                Form.Text = CommandDescription & " (가로: " & RectangleInfom.HoriLength &
                    ", 세로: " & RectangleInfom.VertLength &
                ", 면적: " & RectangleInfom.Area & ")"
            Else
                Form.Text = CommandDescription
            End If

            Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Form)
            Dim Result As Boolean = Form.Result

            Dim Option1 As New _RebarOption

            Option1.DBObjects = DBObjects
            Option1.ObjectIds = ObjectIds

            Option1.HatchKind = HatchKind
            Option1.IsHori = Form.chkHoriReBar.Checked
            Option1.IsVert = Form.chkVertReBar.Checked
            ' Val reads the leading number of the text, so an empty or non-numeric box gives 0.
            Option1.HatchHoriDistance = Val(Form.txtHoriDistance.Text)
            Option1.HatchVertDistance = Val(Form.txtVertDistance.Text)
            Option1.HatchHoriBarCount = Val(Form.txtHoriBarCount.Text)
            Option1.HatchVertBarCount = Val(Form.txtVertBarCount.Text)
            ' The combo's index is used directly as the HatchStyle value, so the item order must
            ' follow the enum (Normal 0, Outer 1, Ignore 2).
            Option1.HatchStyle = Form.cboHatchStyle.SelectedIndex
            ' Traced areas always use distances; only selected objects can switch to bar counts.
            Option1.IsDistance = Form.IsByInnerPoint OrElse Form.optBarCount.Checked = False
            Option1.IsUser = Form.optUser.Checked
            Option1.ExplodeEntityKindPolyline = Form.optExplodePolyline.Checked

            Option1.LayerNumber = Val(Form.txtLayerNumberSolid.Text)
            ' For a traced area ObjectIds is still empty here, so this list is empty; for a
            ' selection it gives one box per selected object.
            Option1.RectangleBoxList = GetRectangleBoxList(ObjectIds)
            Option1.LayerName = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(Option1.LayerNumber)

            Option1.HoriLayerNumber = Val(Form.txtHoriLayerNumber.Text)
            Option1.HoriLayerName = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(Option1.HoriLayerNumber)

            Option1.HoriColorNumber = Val(Form.txtHoriColorNumber.Text)
            ' 0 becomes 256 so the bars take the layer's color.
            If Option1.HoriColorNumber = 0 Then Option1.HoriColorNumber = 256

            Option1.VertLayerNumber = Val(Form.txtVertLayerNumber.Text)
            Option1.VertLayerName = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(Option1.VertLayerNumber)

            Option1.VertColorNumber = Val(Form.txtVertColorNumber.Text)

            Option1.HoriConnect = Form.chkHoriConnect.Checked

            If Option1.VertColorNumber = 0 Then Option1.VertColorNumber = 256

            Option1.Explode = Form.chkExplodeUser.Checked

            Option1.UseHatchSolid = Form.optUseHatchSolid.Checked
            Option1.ColorNumberSolid = Val(Form.txtColorNumberSolid.Text)

            Option1.VertConnect = Form.chkVertConnect.Checked


            If Option1.ColorNumberSolid = 0 Then Option1.ColorNumberSolid = 256

            Form.Dispose()

            If Result Then
                Return Option1
            Else
                Return Nothing
            End If

        End Function
        ''' <summary>
        ''' Builds text-driven options without a dialog. Each PointText is parsed with the area's
        ''' lengths and may add several RebarInfo entries. Exploded lines are always turned into
        ''' polylines, and the result is never Nothing.
        ''' </summary>
        Private Function GetRebarOption(ByVal RectangleInfom As _RectangleInfom, ByVal DBObjects As DBObjectCollection, ByVal HatchInfoTextList As List(Of Admin.AutoCad.PointText), ByVal HatchInfoBlockList As List(Of BlockReference)) As _RebarUserOption

            Dim RebarUserOption As New _RebarUserOption
            RebarUserOption.DBObjects = DBObjects
            RebarUserOption.ObjectIds = New ObjectIdCollection

            RebarUserOption.ExplodeEntityKindPolyline = True

            RebarUserOption.RebarInfoList = New List(Of Admin.AutoCad.Rebar.RebarInfo)

            For Each PointText In HatchInfoTextList
                RebarUserOption.RebarInfoList.AddRange(Admin.AutoCad.Rebar.GetRebarInfo(RectangleInfom.HoriLength, RectangleInfom.VertLength, PointText.TextString))
            Next


            RebarUserOption.RebarInfoBlockList = HatchInfoBlockList

            Return RebarUserOption

        End Function
        ''' <summary>
        ''' Picks the main box for connecting hatches. Candidates are closed LWPolylines from the
        ''' screen or the whole drawing; their extents must contain the centroid of the traced
        ''' outline and they must be rectangles. The largest by area wins, and Nothing is returned
        ''' at any stage with no candidates.
        ''' </summary>
        Private Function GetRebarMainBox(ByVal Editor As Editor, ByVal Trans As Transaction, ByVal Polyline As Polyline, ByVal ScreenOnly As Boolean) As Polyline

            Dim ss As SelectionSet = GetRebarMainSels(Editor, ScreenOnly)
            If ss Is Nothing Then Return Nothing

            Dim PolyObject As New cPolyline(Polyline)
            Dim Center = PolyObject.GetCentroid

            Dim Bounds = Common.AutoCad.Entity.GetBounds(Polyline)

            Dim PolylineList As New List(Of Polyline)
            For Each Selection As SelectedObject In ss
                ' The selection filter admits only LWPOLYLINE, which opens as Polyline, so the
                ' cast holds for every selected id.
                Dim Polyline2 As Polyline = Trans.GetObject(Selection.ObjectId, OpenMode.ForRead)
                If Polyline2.Closed = True Then
                    PolylineList.Add(Polyline2)
                End If
            Next
            If PolylineList.Count = 0 Then Return Nothing

            Dim PolylineList2 As New List(Of Polyline)
            Dim i As Integer

            For i = 0 To PolylineList.Count - 1
                Dim Polyline2 = PolylineList.Item(i)
                Dim Bounds2 = Common.AutoCad.Entity.GetBounds(Polyline2)
                If gfIsContainBoxPoint(Bounds2.MinPoint, Bounds2.MaxPoint, Center) = True Then

                    If gfIsRectangle(Polyline2) Then
                        PolylineList2.Add(Polyline2)
                    End If
                End If
            Next
            If PolylineList2.Count = 0 Then Return Nothing


            ' Sorting by descending area puts the largest rectangle at index 0.
            PolylineList2.Sort(Function(a As Polyline, b As Polyline)
                                   Return b.Area.CompareTo(a.Area)
                               End Function)

            Return PolylineList2.Item(0)

        End Function
        ''' <summary>
        ''' Finds boxes that join the main box on one pair of sides. A candidate's extents must
        ''' overlap the main box while its center lies outside it, and the midpoint of the relevant
        ''' main-box edge must lie on the candidate. Returns an empty collection rather than Nothing
        ''' when nothing matches.
        ''' </summary>
        Private Function GetRebarConnectBox(ByVal Editor As Editor, ByVal Trans As Transaction, ByVal Polyline As Polyline, ByVal IsHori As Boolean, ByVal ScreenOnly As Boolean) As ObjectIdCollection

            Dim Result As New ObjectIdCollection
            Dim ss As SelectionSet = GetRebarConnectSels(Editor, ScreenOnly)
            If ss Is Nothing Then Return Result

            Dim Bounds = Common.AutoCad.Entity.GetBounds(Polyline)

            Dim PolylineList As New List(Of Polyline)

            For Each Selection As SelectedObject In ss
                ' The main box itself is left out, since its extents overlap its own.
                If Selection.ObjectId <> Polyline.ObjectId Then
                    Dim Polyline2 As Polyline = Trans.GetObject(Selection.ObjectId, OpenMode.ForRead)
                    If Polyline2.Closed = True Then
                        PolylineList.Add(Polyline2)
                    End If
                End If
            Next
            If PolylineList.Count = 0 Then Return Result

            Dim PolylineList2 As New List(Of Polyline)

            For i = 0 To PolylineList.Count - 1
                Dim Polyline2 = PolylineList.Item(i)
                Dim Bounds2 = Common.AutoCad.Entity.GetBounds(Polyline2)
                Dim Center = Common.AutoCad.Geometry.GetCenter2d(Bounds2.MinPoint, Bounds2.MaxPoint)
                If gfIsIntersectBoxBox(Bounds.MinPoint, Bounds.MaxPoint, Bounds2.MinPoint, Bounds2.MaxPoint) = True Then '연결되는 유형
                    If gfIsContainBoxPoint(Bounds.MinPoint, Bounds.MaxPoint, Center) = False Then
                        PolylineList2.Add(Polyline2)
                    End If
                End If
            Next
            If PolylineList2.Count = 0 Then Return Result


            Dim TempLine As Admin.AutoCad.Line
            Dim TempLine2 As Admin.AutoCad.Line

            ' For a main box from (0,0) to (100,50), the horizontal case tests the left and right
            ' edge midpoints (0,25) and (100,25). The vertical case tests the top and bottom
            ' midpoints (50,50) and (50,0).
            If IsHori = True Then

                TempLine = New Admin.AutoCad.Line(Polyline.Layer, New Point3d(Bounds.MinPoint.X, Bounds.MaxPoint.Y, Bounds.MinPoint.Z), Bounds.MinPoint)
                TempLine2 = New Admin.AutoCad.Line(Polyline.Layer, Bounds.MaxPoint, New Point3d(Bounds.MaxPoint.X, Bounds.MinPoint.Y, Bounds.MaxPoint.Z))

            Else
                TempLine = New Admin.AutoCad.Line(Polyline.Layer, New Point3d(Bounds.MinPoint.X, Bounds.MaxPoint.Y, Bounds.MinPoint.Z), Bounds.MaxPoint)
                TempLine2 = New Admin.AutoCad.Line(Polyline.Layer, Bounds.MinPoint, New Point3d(Bounds.MaxPoint.X, Bounds.MinPoint.Y, Bounds.MaxPoint.Z))

            End If

            Dim Pt = Common.AutoCad.Geometry.GetCenter2d(TempLine.StartPoint, TempLine.EndPoint)
            Dim Pt2 = Common.AutoCad.Geometry.GetCenter2d(TempLine2.StartPoint, TempLine2.EndPoint)

            For Each TargetPolyline In PolylineList2
                Dim PolyObject As New cPolyline(TargetPolyline)

                ' A candidate is added at most once, even if both midpoints lie on it.
                If PolyObject.IsOnPoint(Pt) = True Then
                    Result.Add(TargetPolyline.ObjectId)
                ElseIf PolyObject.IsOnPoint(Pt2) = True Then
                    Result.Add(TargetPolyline.ObjectId)
                End If

            Next

            Return Result

        End Function
        ''' <summary>
        ''' Selects LWPolylines on any layer except the one named in the filter. ScreenOnly limits
        ''' the search to a crossing window over the visible screen; otherwise the whole drawing is
        ''' searched. Any status other than OK, including an empty selection, gives Nothing.
        ''' </summary>
        Private Function GetRebarMainSels(ByVal Editor As Editor, ByVal ScreenOnly As Boolean) As SelectionSet

            Dim TypeValue As New List(Of TypedValue) From
                    {
                    New TypedValue(DxfCode.Operator, "<and"),
                    New TypedValue(DxfCode.Start, "LWPolyline"),
                    New TypedValue(DxfCode.LayerName, "!솔규격"),
                    New TypedValue(DxfCode.Operator, "and>")
                }

            Dim ssResult As PromptSelectionResult


            If ScreenOnly = True Then
                Dim ScreenBounds = Common.AutoCad.Util.GetCADScreenBounds(Editor)
                ssResult = Editor.SelectCrossingWindow(ScreenBounds.MinPoint, ScreenBounds.MaxPoint, New SelectionFilter(TypeValue.ToArray))
            Else
                ssResult = Editor.SelectAll(New SelectionFilter(TypeValue.ToArray))
            End If

            If ssResult.Status <> PromptStatus.OK Then

                Return Nothing
            Else
                Return ssResult.Value
            End If


        End Function
        ''' <summary>
        ''' Uses the same filter and the same screen-or-all choice as GetRebarMainSels, for the
        ''' connecting-box search.
        ''' </summary>
        Private Function GetRebarConnectSels(ByVal Editor As Editor, ByVal ScreenOnly As Boolean) As SelectionSet

            Dim TypeValue As New List(Of TypedValue) From
                    {
                    New TypedValue(DxfCode.Operator, "<and"),
                    New TypedValue(DxfCode.Start, "LWPolyline"),
                    New TypedValue(DxfCode.LayerName, "!솔규격"),
                    New TypedValue(DxfCode.Operator, "and>")
                }

            Dim ssResult As PromptSelectionResult

            If ScreenOnly = True Then
                Dim ScreenBounds = Common.AutoCad.Util.GetCADScreenBounds(Editor)
                ssResult = Editor.SelectCrossingWindow(ScreenBounds.MinPoint, ScreenBounds.MaxPoint, New SelectionFilter(TypeValue.ToArray))
            Else
                ssResult = Editor.SelectAll(New SelectionFilter(TypeValue.ToArray))
            End If


            If ssResult.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                Return ssResult.Value
            End If


        End Function
        ''' <summary>
        ''' One box per id, so the list lines up with ObjectIds: a closed polyline gives its own box,
        ''' any other entity the box of its extents. Empty ids give an empty list, and an error gives
        ''' Nothing.
        ''' </summary>
        Private Function GetRectangleBoxList(ByVal ObjectIds As ObjectIdCollection) As List(Of Admin.AutoCad.RectangleBox)

            Dim Trans As Transaction

            ' A separate read-only transaction that is disposed without commit, since it only
            ' reads geometry.
            Trans = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.Document.Database.TransactionManager.StartTransaction

            Dim RectList As New List(Of Admin.AutoCad.RectangleBox)

            Try

                Dim RectangleInfom As New _RectangleInfom

                ' An empty ObjectIds skips the loop, so an empty list is returned.
                For Each ObjectId As ObjectId In ObjectIds

                    Dim Entity As Entity = Trans.GetObject(ObjectId, OpenMode.ForRead)
                    Dim EntityClone = Entity.Clone

                    If Entity Is Nothing = False Then
                        If TypeOf Entity Is Polyline AndAlso CType(Entity, Polyline).Closed = True Then

                            Dim Polyline As Polyline = Entity
                            RectList.Add(New Admin.AutoCad.RectangleBox(Polyline))
                        Else
                            RectList.Add(New Admin.AutoCad.RectangleBox(Entity.GeometricExtents.MinPoint, Entity.GeometricExtents.MaxPoint))
                        End If
                    End If
                Next

            Catch ex As System.Exception
                MessageBox.Show("GetRectangleBoxList - " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return Nothing
            Finally
                Trans.Dispose()
            End Try

            Return RectList

        End Function
        ''' <summary>
        ''' Keeps only the closed polylines among the boundary objects and measures the largest of
        ''' them; other entity types are ignored.
        ''' </summary>
        Private Function GetRectangleInform(ByVal DBObjects As DBObjectCollection) As _RectangleInfom

            Dim RectangleInfom As New _RectangleInfom

            Dim PolylineList As New List(Of Polyline)

            For Each DBObject As DBObject In DBObjects
                Dim Entity As Entity = DBObject

                If Entity Is Nothing = False Then
                    If TypeOf Entity Is Polyline Then

                        Dim Polyline As Polyline = Entity
                        If Polyline.Closed = True Then
                            PolylineList.Add(Polyline)
                        End If
                    End If
                End If
            Next

            Return GetRectangleInform(PolylineList)

        End Function
        ''' <summary>
        ''' Sorts by ascending area and takes the last item, the largest. Widths are rounded down,
        ''' so extents 1234.9 wide give HoriLength 1234. An empty list returns the all-default
        ''' measurement. The caller's list is sorted in place.
        ''' </summary>
        Private Function GetRectangleInform(ByVal PolylineList As List(Of Polyline)) As _RectangleInfom

            Dim RectangleInfom As New _RectangleInfom

            If PolylineList.Count > 0 Then

                PolylineList.Sort(Function(a As Polyline, b As Polyline)
                                      Return a.Area.CompareTo(b.Area)
                                  End Function)
                Dim Polyline = PolylineList.Item(PolylineList.Count - 1)

                ' IsRectPolyline decides whether the dialog shows the area's dimensions in its
                ' title.
                RectangleInfom.IsRectPolyline = gfIsRectangle(Polyline)
                RectangleInfom.Polyline = Polyline
                RectangleInfom.HoriLength = Common.MathF.Round(CDec(Polyline.GeometricExtents.MaxPoint.X - Polyline.GeometricExtents.MinPoint.X), 0, Common.MathF.RoundMode.RoundDown)
                RectangleInfom.VertLength = Common.MathF.Round(CDec(Polyline.GeometricExtents.MaxPoint.Y - Polyline.GeometricExtents.MinPoint.Y), 0, Common.MathF.RoundMode.RoundDown)

                RectangleInfom.Area = Common.MathF.Round(CDec(Polyline.Area), 0, Common.MathF.RoundMode.RoundDown)

            End If

            Return RectangleInfom

        End Function
        ''' <summary>
        ''' Builds the dialog-driven hatches inside the caller's transaction. It appends traced
        ''' boundaries, builds one _HatchSet per chosen direction (or one SOLID set), and makes a
        ''' hatch per set and boundary. It then deals with the traced boundary according to the
        ''' options. Returns False only when an AutoCAD exception is caught, so the caller does not
        ''' commit.
        ''' </summary>
        Private Function MakeRebar(ByVal Editor As Editor, ByVal CadDB As Database, ByVal Trans As Transaction, ByVal BlockRecord As BlockTableRecord, ByVal LayerTable As LayerTable, ByVal CommandDescription As String, ByVal Erased As ObjectIdCollection, ByVal RebarOption As _RebarOption) As Boolean

            Select Case RebarOption.HatchKind

                ' Traced objects are added to the current space and their ids recorded, because
                ' the hatch loops must refer to objects in the database.
                Case HatchObjectKind.ByInnerPoint

                    Dim Entity As Entity
                    For Each DBObject As DBObject In RebarOption.DBObjects
                        Entity = DBObject
                        If Entity Is Nothing = False Then
                            RebarOption.ObjectIds.Add(BlockRecord.AppendEntity(Entity))
                            Trans.AddNewlyCreatedDBObject(Entity, True)
                        End If
                    Next

                ' Selected objects are already in the drawing, so nothing is appended.
                Case HatchObjectKind.ByObjects
            End Select

            Try

                Dim HatchSetList As New List(Of _HatchSet)

                If RebarOption.IsUser = True Then
                    ' One-element arrays serve when a single scale is enough, for example a traced
                    ' area where only index 0 is read.
                    Dim ScaleArrayHoriFlag(0) As Double
                    Dim ScaleArrayVertFlag(0) As Double

                    ' Distance mode gives every boundary the same spacing; the array length
                    ' matches the number of ids.
                    If RebarOption.IsDistance = True Then
                        Dim Last As Integer = RebarOption.ObjectIds.Count - 1
                        If RebarOption.IsHori = True Then
                            ReDim ScaleArrayHoriFlag(Last)

                            For i = 0 To Last
                                ScaleArrayHoriFlag(i) = RebarOption.HatchHoriDistance
                            Next
                        End If

                        If RebarOption.IsVert = True Then
                            ReDim ScaleArrayVertFlag(Last)
                            For i = 0 To Last
                                ScaleArrayVertFlag(i) = RebarOption.HatchVertDistance
                            Next

                        End If

                    Else

                        ' Bar-count mode without boxes falls back to the single spacing worked out
                        ' earlier by CalcDistanceByBarCount.
                        If RebarOption.RectangleBoxList Is Nothing OrElse RebarOption.RectangleBoxList.Count = 0 Then
                            If RebarOption.IsHori = True Then ScaleArrayHoriFlag(0) = RebarOption.HatchHoriDistance
                            If RebarOption.IsVert = True Then ScaleArrayVertFlag(0) = RebarOption.HatchVertDistance
                        Else
                            ' 고립 영역 대응 수정
                            Dim Last As Integer = RebarOption.RectangleBoxList.Count - 1

                            If RebarOption.IsHori = True Then

                                ReDim ScaleArrayHoriFlag(Last)
                                For i = 0 To Last
                                    Dim RectBox = RebarOption.RectangleBoxList.Item(i)
                                    ' Horizontal bars are spread over the box's vertical size, so
                                    ' each selected box gets spacing from its own height and the
                                    ' horizontal bar count.
                                    Dim HoriLength = RectBox.GetVert
                                    ScaleArrayHoriFlag(i) = Admin.AutoCad.Rebar.GetDistanceByCount(HoriLength, RebarOption.HatchHoriBarCount)
                                Next
                            End If
                            If RebarOption.IsVert = True Then
                                ReDim ScaleArrayVertFlag(Last)


                                For i = 0 To Last
                                    Dim RectBox = RebarOption.RectangleBoxList.Item(i)
                                    ' Vertical bars likewise use each box's horizontal size with
                                    ' the vertical bar count.
                                    Dim VertLength = RectBox.GetHori
                                    ScaleArrayVertFlag(i) = Admin.AutoCad.Rebar.GetDistanceByCount(VertLength, RebarOption.HatchVertBarCount)
                                Next
                            End If

                        End If
                    End If

                    If RebarOption.IsHori = True Then
                        ' Horizontal bars use angle 0 on the horizontal layer, and that layer is
                        ' created in the transaction if needed.
                        HatchSetList.Add(New _HatchSet(0, ScaleArrayHoriFlag, RebarOption.HoriLayerName, String.Empty, RebarOption.HoriColorNumber, 0))

                        Admin.AutoCad.Layer.CreateLayerSolNumberType(Trans, CadDB, LayerTable, RebarOption.HoriLayerName)

                    End If
                    If RebarOption.IsVert = True Then
                        ' Vertical bars use angle π/2 on their own layer with their own color.
                        HatchSetList.Add(New _HatchSet(Math.PI / 2, ScaleArrayVertFlag, RebarOption.VertLayerName, String.Empty, RebarOption.VertColorNumber, 0))

                        Admin.AutoCad.Layer.CreateLayerSolNumberType(Trans, CadDB, LayerTable, RebarOption.VertLayerName)
                    End If
                Else
                    ' Without a line pattern, one SOLID hatch at scale 1 is made for each
                    ' selected boundary, or one for a traced area.
                    HatchSetList.Add(New _HatchSet(0, Enumerable.Repeat(1.0, RebarOption.ObjectIds.Count).ToArray(), RebarOption.LayerName, String.Empty, RebarOption.ColorNumberSolid, 0))
                    Admin.AutoCad.Layer.CreateLayerSolNumberType(Trans, CadDB, LayerTable, RebarOption.LayerName)
                End If

                ' The horizontal set, when present, is drawn before the vertical one.
                For Each HatchSet In HatchSetList
                    ' A traced area is one hatch whose loops are its outline and its islands, so
                    ' the hatch style keeps the islands clear. Selected objects are hatched one by
                    ' one.
                    For i = 0 To If(RebarOption.HatchKind = HatchObjectKind.ByInnerPoint, 0, RebarOption.ObjectIds.Count - 1)

                        ' For a traced area only index 0 is reached, and the whole ObjectIds
                        ' collection becomes the loop set further down.
                        Dim ObjectId = RebarOption.ObjectIds.Item(i)
                        Dim HatchScale = HatchSet.Scales(i)

                        Using Hatch = New Hatch

                            Hatch.Layer = HatchSet.LayerName1
                            ' The hatch is added to the database before MakeHatch, because an
                            ' associative hatch needs to be in the database before loops are
                            ' appended.
                            BlockRecord.AppendEntity(Hatch)
                            Trans.AddNewlyCreatedDBObject(Hatch, True)
                            Dim PatternType = If(RebarOption.IsUser = True, HatchPatternType.UserDefined, HatchPatternType.PreDefined)
                            Dim HatchPatternTypeString = If(RebarOption.IsUser = True, "_USER", "SOLID")

                            ' A traced area passes every traced id as loops of one hatch; a
                            ' selected object passes only its own id.
                            MakeHatch(Hatch, RebarOption.HatchStyle, PatternType, HatchPatternTypeString, HatchScale, HatchSet.Angle, If(RebarOption.HatchKind = HatchObjectKind.ByInnerPoint, RebarOption.ObjectIds, New ObjectIdCollection({ObjectId})))

                            If RebarOption.IsUser = True AndAlso RebarOption.Explode = True Then

                                Dim DBObjects As New DBObjectCollection
                                ' Exploding the evaluated user-pattern hatch yields its pattern
                                ' lines, and each one is cast to Line.
                                Hatch.Explode(DBObjects)

                                For Each DBObject As DBObject In DBObjects
                                    Dim Line As Line = DBObject
                                    ' Exploded lines take the set's color before being appended as
                                    ' lines or polylines.
                                    Line.ColorIndex = HatchSet.ColorIndex
                                    AppendEntity(Trans, BlockRecord, RebarOption.ExplodeEntityKindPolyline, Line)
                                Next

                                Dim ObjectIdOrg = Hatch.ObjectId

                                Hatch.Erase()
                                Erased.Add(ObjectIdOrg)
                            Else

                                ' A SOLID hatch is either kept with the solid color or erased,
                                ' leaving the boundary to carry the color below.
                                If RebarOption.IsUser = False Then
                                    If RebarOption.UseHatchSolid = True Then
                                        Hatch.ColorIndex = HatchSet.ColorIndex

                                    Else
                                        Dim ObjectIdOrg = Hatch.ObjectId
                                        Hatch.Erase()
                                        Erased.Add(ObjectIdOrg)
                                    End If
                                End If

                            End If

                        End Using

                    Next
                Next
                ' Only traced boundaries need cleanup here; selected objects are left untouched.
                If RebarOption.HatchKind = HatchObjectKind.ByInnerPoint Then

                    If (RebarOption.IsUser = True AndAlso RebarOption.Explode = True) OrElse
                            (RebarOption.IsUser = False AndAlso RebarOption.UseHatchSolid = True) Then
                        ' After exploding, or with a kept solid fill, the traced outline is no
                        ' longer needed, so it is erased and recorded.
                        For Each DBObject As DBObject In RebarOption.DBObjects

                            Dim ObjectId = DBObject.ObjectId
                            DBObject.Erase()
                            Erased.Add(ObjectId)

                        Next
                    Else
                        ' When the solid hatch was erased, the traced outline itself takes the
                        ' solid color and layer. A user hatch that is not exploded keeps its
                        ' outline as an associative boundary.
                        If RebarOption.IsUser = False AndAlso RebarOption.UseHatchSolid = False Then
                            For Each DBObject As DBObject In RebarOption.DBObjects
                                Dim Entity As Entity = DBObject
                                Entity.ColorIndex = RebarOption.ColorNumberSolid
                                Entity.Layer = RebarOption.LayerName
                            Next
                        End If
                    End If
                End If

                Return True

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Editor.WriteMessage(vbLf & CommandDescription & " 고립영역 탐지 오류! " & ex.Message)
                Return False
            End Try

        End Function
        ''' <summary>
        ''' Text-driven counterpart. It appends the boundaries, builds one _HatchSet per RebarInfo,
        ''' explodes each set into lines, erases the boundaries and then explodes the info blocks.
        ''' Returns False only on an AutoCAD runtime exception.
        ''' </summary>
        Private Function MakeRebar(ByVal Editor As Editor, ByVal CadDB As Database, ByVal Trans As Transaction, ByVal BlockRecord As BlockTableRecord, ByVal LayerTable As LayerTable, ByVal CommandDescription As String, ByVal Erased As ObjectIdCollection, ByVal RebarOption As _RebarUserOption) As Boolean

            For Each DBObject As DBObject In RebarOption.DBObjects
                Dim Entity As Entity = DBObject
                If Entity Is Nothing = False Then
                    RebarOption.ObjectIds.Add(BlockRecord.AppendEntity(Entity))
                    Trans.AddNewlyCreatedDBObject(Entity, True)
                End If
            Next

            Try

                Dim HatchSetList As New List(Of _HatchSet)

                For Each RebarInfo In RebarOption.RebarInfoList
                    Dim ScaleArrayHoriFlag(0) As Double
                    Dim ScaleArrayVertFlag(0) As Double
                    Dim Angle As Double

                    ' IsX selects horizontal bars at angle 0; otherwise the bars are vertical at
                    ' π/2.
                    If RebarInfo.IsX = True Then
                        Angle = 0
                    Else
                        Angle = Math.PI / 2
                    End If

                    Dim Dist = RebarInfo.Distance
                    Dim LayerNumber1 = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(RebarInfo.LayerNumber1)
                    Dim LayerNumber2 As String = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(RebarInfo.LayerNumber2)

                    ' A second layer number of -1 means one layer only. The empty name then routes
                    ' the set to MakeHatchSetSingle.
                    If RebarInfo.LayerNumber2 = -1 Then
                        LayerNumber2 = String.Empty
                    Else
                        LayerNumber2 = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(RebarInfo.LayerNumber2)
                    End If

                    ' Each entry carries one spacing, which becomes Scales(0).
                    HatchSetList.Add(New _HatchSet(Angle, New Double() {Dist}, LayerNumber1, LayerNumber2, RebarInfo.ColorIndex, RebarInfo.RemoveCount))

                    Admin.AutoCad.Layer.CreateLayerSolNumberType(Trans, CadDB, LayerTable, LayerNumber1)
                    ' The second layer is only created when one is named.
                    If LayerNumber2.Length > 0 Then Admin.AutoCad.Layer.CreateLayerSolNumberType(Trans, CadDB, LayerTable, LayerNumber2)

                Next

                For Each HatchSet In HatchSetList
                    MakeHatchSet(Trans, BlockRecord, Erased, RebarOption, HatchSet)
                Next

                ' The boundaries are erased in every case on this path, because every hatch has
                ' already been exploded into separate lines.
                For Each DBObject As DBObject In RebarOption.DBObjects
                    Dim ObjectId = DBObject.ObjectId
                    DBObject.Erase()
                    Erased.Add(ObjectId)
                Next

                ' Info blocks are exploded last so their rebar text stays on the drawing on its
                ' own layer.
                ExplodeBlockForText(Trans, CadDB, LayerTable, BlockRecord, Erased, RebarOption.RebarInfoBlockList)

                Return True

            Catch ex As Autodesk.AutoCAD.Runtime.Exception
                Editor.WriteMessage(vbLf & CommandDescription & " 고립영역 탐지 오류! " & ex.Message)
                Return False
            End Try

        End Function
        ''' <summary>
        ''' Sends a set with an empty second layer name to the single-layer builder and any other
        ''' set to the two-layer builder.
        ''' </summary>
        Private Sub MakeHatchSet(ByVal Trans As Transaction, ByVal BlockRecord As BlockTableRecord, ByVal Erased As ObjectIdCollection, ByVal RebarOption As _RebarUserOption, ByVal HatchSet As _HatchSet)


            If HatchSet.LayerName2.Length = 0 Then
                MakeHatchSetSingle(Trans, BlockRecord, Erased, RebarOption, HatchSet)

            Else
                MakeHatchSetCross(Trans, BlockRecord, Erased, RebarOption, HatchSet)

            End If

        End Sub
        ''' <summary>
        ''' Makes one Outer-style user hatch over every boundary id as a separate loop, explodes it,
        ''' and keeps all but the last RemoveCount lines. The hatch is then erased and its id
        ''' recorded.
        ''' </summary>
        Private Sub MakeHatchSetSingle(ByVal Trans As Transaction, ByVal BlockRecord As BlockTableRecord, ByVal Erased As ObjectIdCollection, ByVal RebarOption As _RebarUserOption, ByVal HatchSet As _HatchSet)


            Using Hatch = New Hatch

                Hatch.Layer = HatchSet.LayerName1
                BlockRecord.AppendEntity(Hatch)
                Trans.AddNewlyCreatedDBObject(Hatch, True)
                Dim PatternType = HatchPatternType.UserDefined
                Dim HatchPatternTypeString = "_USER"

                MakeHatch(Hatch, HatchStyle.Outer, PatternType, HatchPatternTypeString, HatchSet.Scales(0), HatchSet.Angle, RebarOption.ObjectIds)

                Dim DBObjects As New DBObjectCollection
                Hatch.Explode(DBObjects)


                ' If RemoveCount is at least the number of lines, the upper bound is below 0 and
                ' no line is appended.
                For i = 0 To DBObjects.Count - 1 - HatchSet.RemoveCount
                    Dim Line As Line = DBObjects.Item(i)
                    Line.ColorIndex = HatchSet.ColorIndex
                    AppendEntity(Trans, BlockRecord, RebarOption.ExplodeEntityKindPolyline, Line)
                Next

                Dim ObjectIdOrg = Hatch.ObjectId

                Hatch.Erase()
                Erased.Add(ObjectIdOrg)


            End Using

        End Sub
        ''' <summary>
        ''' Makes two hatches with the same pattern, spacing, angle and boundaries, one on each
        ''' layer, and explodes both. Line i is taken from the first hatch when i is even and from
        ''' the second when i is odd, so the bars alternate between the two layers.
        ''' </summary>
        Private Sub MakeHatchSetCross(ByVal Trans As Transaction, ByVal BlockRecord As BlockTableRecord, ByVal Erased As ObjectIdCollection, ByVal RebarOption As _RebarUserOption, ByVal HatchSet As _HatchSet)


            Using Hatch = New Hatch, Hatch2 = New Hatch

                Hatch.Layer = HatchSet.LayerName1
                Hatch2.Layer = HatchSet.LayerName2

                BlockRecord.AppendEntity(Hatch)
                BlockRecord.AppendEntity(Hatch2)
                Trans.AddNewlyCreatedDBObject(Hatch, True)
                Trans.AddNewlyCreatedDBObject(Hatch2, True)

                Dim PatternType = HatchPatternType.UserDefined
                Dim HatchPatternTypeString = "_USER"

                MakeHatch(Hatch, HatchStyle.Outer, PatternType, HatchPatternTypeString, HatchSet.Scales(0), HatchSet.Angle, RebarOption.ObjectIds)
                MakeHatch(Hatch2, HatchStyle.Outer, PatternType, HatchPatternTypeString, HatchSet.Scales(0), HatchSet.Angle, RebarOption.ObjectIds)

                Dim DBObjects As New DBObjectCollection
                Dim DBObjects2 As New DBObjectCollection

                Hatch.Explode(DBObjects)
                Hatch2.Explode(DBObjects2)

                For i = 0 To DBObjects.Count - 1 - HatchSet.RemoveCount
                    Dim DBObject As DBObject

                    If i Mod 2 = 0 Then
                        DBObject = DBObjects.Item(i)
                    Else
                        ' Relies on the second hatch's exploded lines having at least as many
                        ' items as the first, since index i is read from both collections.
                        DBObject = DBObjects2.Item(i)
                    End If

                    Dim Line As Line = DBObject
                    Line.ColorIndex = HatchSet.ColorIndex
                    AppendEntity(Trans, BlockRecord, RebarOption.ExplodeEntityKindPolyline, Line)
                Next

                Dim ObjectIdOrg = Hatch.ObjectId
                Dim ObjectId2Org = Hatch2.ObjectId

                Hatch.Erase()
                Hatch2.Erase()
                ' Both helper hatches are erased and recorded so their ids reach ReclaimMemory
                ' after commit.
                Erased.Add(ObjectIdOrg)
                Erased.Add(ObjectId2Org)

            End Using


        End Sub
        ''' <summary>
        ''' Appends an exploded line either as a new two-vertex polyline or as the Line itself,
        ''' depending on the option.
        ''' </summary>
        Private Sub AppendEntity(ByVal Trans As Transaction, ByVal BlockRecord As BlockTableRecord, ByVal ExplodeEntityKindPolyline As Boolean, ByVal Line As Line)

            If ExplodeEntityKindPolyline = True Then
                Dim Polyline = NewPolyline(Line)
                BlockRecord.AppendEntity(Polyline)
                Trans.AddNewlyCreatedDBObject(Polyline, True)
            Else

                BlockRecord.AppendEntity(Line)
                Trans.AddNewlyCreatedDBObject(Line, True)
            End If

        End Sub
        ''' <summary>
        ''' Builds a lightweight polyline from the line's start and end X and Y with zero bulge and
        ''' width, copying the line's layer and color. The line's Z values are not carried over.
        ''' </summary>
        Private Function NewPolyline(ByVal Line As Line) As Polyline

            Dim Polyline As New Polyline
            Polyline.SetDatabaseDefaults()

            Polyline.AddVertexAt(0, New Point2d(Line.StartPoint.X, Line.StartPoint.Y), 0, 0, 0)
            Polyline.AddVertexAt(1, New Point2d(Line.EndPoint.X, Line.EndPoint.Y), 0, 0, 0)
            Polyline.Layer = Line.Layer
            Polyline.Color = Line.Color

            Return Polyline

        End Function
        ''' <summary>
        ''' Array overload of the loop builder below. Each id becomes its own external loop; the
        ''' hatch style decides how nested loops are filled.
        ''' </summary>
        Private Sub MakeHatch(ByVal sHatch As Hatch, ByVal sHatchStyle As HatchStyle, ByVal sHatchPatternType As HatchPatternType, ByVal sHatchPatternTypeString As String, ByVal sHatchScale As Double, ByVal sHatchAngle As Double, ByVal HatchObjects() As ObjectId)

            If HatchObjects Is Nothing = True Then Exit Sub

            ' SetDatabaseDefaults puts the hatch on the current layer; the layer the caller chose is kept.
            Dim HatchLayer As String = sHatch.Layer
            sHatch.SetDatabaseDefaults()
            sHatch.Layer = HatchLayer

            sHatch.SetHatchPattern(sHatchPatternType, sHatchPatternTypeString)

            sHatch.PatternScale = sHatchScale
            sHatch.PatternAngle = sHatchAngle
            ' Associative, so the hatch stays linked to its boundary objects.
            sHatch.Associative = True
            sHatch.HatchStyle = sHatchStyle

            For Each HatchObject In HatchObjects
                sHatch.AppendLoop(HatchLoopTypes.External, New ObjectIdCollection(New ObjectId() {HatchObject}))
            Next

            ' Evaluating the hatch computes its pattern lines, which the later Explode calls
            ' depend on.
            sHatch.EvaluateHatch(True)

        End Sub
        ''' <summary>
        ''' ObjectIdCollection overload used by every caller here. Each id becomes its own external
        ''' loop, so one boundary with islands gives several loops in one hatch.
        ''' </summary>
        Private Sub MakeHatch(ByVal sHatch As Hatch, ByVal sHatchStyle As HatchStyle, ByVal sHatchPatternType As HatchPatternType, ByVal sHatchPatternTypeString As String, ByVal sHatchScale As Double, ByVal sHatchAngle As Double, ByVal HatchObjects As ObjectIdCollection)

            If HatchObjects Is Nothing = True Then Exit Sub

            ' SetDatabaseDefaults puts the hatch on the current layer; the layer the caller chose is kept.
            Dim HatchLayer As String = sHatch.Layer
            sHatch.SetDatabaseDefaults()
            sHatch.Layer = HatchLayer

            sHatch.SetHatchPattern(sHatchPatternType, sHatchPatternTypeString)

            sHatch.PatternScale = sHatchScale
            sHatch.PatternAngle = sHatchAngle
            sHatch.Associative = True
            sHatch.HatchStyle = sHatchStyle

            For Each HatchObject As ObjectId In HatchObjects
                ' Returns without change when the collection is Nothing. An empty collection adds
                ' no loops before the hatch is evaluated.
                sHatch.AppendLoop(HatchLoopTypes.External, New ObjectIdCollection(New ObjectId() {HatchObject}))
            Next

            sHatch.EvaluateHatch(True)

        End Sub

    End Class
End Namespace
