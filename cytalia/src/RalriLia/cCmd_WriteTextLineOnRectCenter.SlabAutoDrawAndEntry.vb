' Draws slab layouts and writes entry labels into the current AutoCAD space, with each command
' doing its work inside one transaction. SlabAutoDraw and SlabDirectionAutoDraw read slab data,
' ask for an insertion point, turn the slabs into LayerBox lists and pass them to DrawBoxsType5 or
' DrawBoxsType3or4. DrawBoxsType5 outlines each box, stores the entry on it, places a centred
' entry label above the layout, and calls DrawWindows to lay window shapes inside the outer box.
' WriteEntry reads the entry stored on each selected entity, works out a length or area and a
' label point for its type, and writes the labels. ElectricsEntryLength collects lines and
' polylines on accepted layers and passes them, with a picked point, to WriteElectricsEntryLength.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
    Partial Friend Class cCmd_WriteTextLineOnRectCenter


        ''' <summary>
        ''' 슬라브 AutoDraw Type 5
        ''' </summary>
        Private Sub DrawBoxsType5(ByVal CadDB As Database, ByVal Trans As Transaction,
                                  ByVal LayerBoxList As List(Of Admin.AutoCad.LayerBox),
                                  ByVal IsWriteLength As Boolean, DrawWindow As Boolean)

            ' The current space is opened for write because every outline, label and window below
            ' is appended to it. The layer table is opened for write so CreateLayer can add the
            ' outline layer to it.
            Dim _BlockRecord As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
            Dim _LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)

            ' The style is created or looked up once per call. SolFontWidth is the width of one
            ' character unit at _TextHeight, and every label width and gap below is measured in
            ' it.
            Dim SolTextStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
            Dim SolFontWidth As Double = Admin.AutoCad.SolTextStyle.GetWidth(_TextHeight, SolTextStyleId)

            Dim SolLayerInfo = Admin.AutoCad.Layer.GetSolLayerInfo("00")

            ' The layer has to exist before any outline or window polyline is assigned to it.
            Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, _LayerTable, SolLayerInfo.Name)

            ' Each LayerBox gets its own outlines, windows and one label row, and its per-layout
            ' values are reset here.
            For Each _LayerBox In LayerBoxList

                ' If every box is skipped, this stays Double.MinValue and box 0's top is used for
                ' the label row instead.
                Dim _MainMaxBoxY = Double.MinValue
                Dim _MainBoxHeight = _LayerBox.Boxs(4).Height
                ' Starts at box 0's horizontal centre for this LayerBox, so it holds that value
                ' even when box 0 is not drawn.
                Dim _MainBoxMidY As Double = _LayerBox.Boxs(0).Left + ((_LayerBox.Boxs(0).Right - _LayerBox.Boxs(0).Left) / 2.0)


                ' Walks the boxes from last to first, so box 0 (the outer box) is drawn last and
                ' its windows go on top of the inner outlines.
                For i = _LayerBox.Boxs.Length - 1 To 0 Step -1
                    '=============================================================================
                    Dim _Box = _LayerBox.Boxs(i)
                    ' A box with zero width or zero height gets no polyline and no entry. It does
                    ' not raise the label height, and when it is box 0 it also gets no windows.
                    If (_Box.Width = 0 Or _Box.Height = 0) = True Then Continue For
                    '=============================================================================
                    If _MainMaxBoxY < _Box.Top Then _MainMaxBoxY = _Box.Top

                    '-----------------------------------------
                    ' 외곽선 윈도우를 위해 MidX를 구한다. (주거에 이용) 2023-01-28
                    '-----------------------------------------
                    If i = 0 Then
                        ' This gives the same value as the starting assignment, now taken from the
                        ' box 0 that is actually drawn.
                        Dim _MainBoxWidth = _Box.Right - _Box.Left
                        _MainBoxMidY = _Box.Left + (_MainBoxWidth / 2.0)
                    End If
                    '-------------------------------------------------
                    Dim _PL As Polyline = New Polyline
                    With _PL
                        .SetDatabaseDefaults()
                        ' The corners are added clockwise from top-left. Setting Closed then adds
                        ' the edge from bottom-left back to top-left.
                        .AddVertexAt(0, New Autodesk.AutoCAD.Geometry.Point2d(_Box.Left, _Box.Top), 0, 0, 0)
                        .AddVertexAt(1, New Autodesk.AutoCAD.Geometry.Point2d(_Box.Right, _Box.Top), 0, 0, 0)
                        .AddVertexAt(2, New Autodesk.AutoCAD.Geometry.Point2d(_Box.Right, _Box.Bottom), 0, 0, 0)
                        .AddVertexAt(3, New Autodesk.AutoCAD.Geometry.Point2d(_Box.Left, _Box.Bottom), 0, 0, 0)
                        .Layer = SolLayerInfo.Name
                        .ColorIndex = 255
                        ' Colour and layer are set before AppendEntity, so the entity goes into
                        ' the database fully styled.
                        .Closed = True
                    End With
                    '-------------------------------------------------
                    _BlockRecord.AppendEntity(_PL)
                    ' Registering the new polyline with the transaction means it is written on
                    ' Commit and discarded if the transaction is disposed without one.
                    Trans.AddNewlyCreatedDBObject(_PL, True)
                    '-------------------------------------------------

                    If String.IsNullOrEmpty(_LayerBox.Entry) = False Then
                        ' Every drawn box of the same LayerBox, inner boxes included, receives the
                        ' same entry value.
                        Call Admin.AutoCad.ExtDict.SetEntityEntryValue(Trans, _PL, _LayerBox.Entry)
                    End If
                    '-------------------------------------------------
                    '---------------------------------------------------------------------------------------
                    '바깥쪽 박스 [외곽 표시 박스.지붕사변/콘서트장객석증설/주거공용스라브계단]에 대해서만 내부에 외곽 윈도우 그리기 [2023-01-06]
                    '---------------------------------------------------------------------------------------
                    If i = 0 Then
                        ' Windows need three things: the outer box, DrawWindow set, and a
                        ' WindowList that exists. SlabAutoDraw always passes True for DrawWindow.
                        If DrawWindow = True Then '2024-12-10
                            If _LayerBox.WindowList IsNot Nothing Then
                                ' The lower-left corner of the outer box is where the first window
                                ' is placed.
                                Dim MainBoxminXY = New Point3d(_Box.Left, _Box.Bottom, 0)
                                Call DrawWindows(CadDB, Trans, _LayerTable, _BlockRecord, SolTextStyleId, SolFontWidth, MainBoxminXY, _LayerBox.WindowList, SolLayerInfo)
                            End If
                        End If
                    End If
                Next

                If _MainMaxBoxY = Double.MinValue Then _MainMaxBoxY = _LayerBox.Boxs(0).Top
                ' The label baseline sits one text height above the highest drawn box. For
                ' example, a top of 5000 with _TextHeight 250 puts the text at Y 5250.
                Dim LayerBoxTextMinY1 = _MainMaxBoxY + _TextHeight

                ' A LayerBox without an entry gets outlines only, with no label row.
                If String.IsNullOrEmpty(_LayerBox.Entry) = False Then
                    '--------------------------------------------------------------------------------
                    Dim EntryTextWidth As Double
                    ' The label width is estimated as SolFontWidth times the length gfLenH gives
                    ' for the entry, not measured from the rendered text.
                    Dim _EntryStrLen = Prinevik.PrinevikGeneral.gfLenH(_LayerBox.Entry)
                    EntryTextWidth = SolFontWidth * _EntryStrLen
                    '---------------------------------------------------------------------------
                    Dim _EntensionTextWidth As Double
                    ' When lengths are not written, the value text takes no width. The
                    ' one-character gap is still counted in the centring below, so the entry alone
                    ' sits half a character left of centre.
                    If IsWriteLength = True Then
                        Dim _EntensionTextLen = Prinevik.PrinevikGeneral.gfLenH(_LayerBox.AreaOrLength)
                        _EntensionTextWidth = SolFontWidth * _EntensionTextLen
                    Else
                        _EntensionTextWidth = 0
                    End If
                    '--------------------------------------------------------------------------------
                    Dim BoxEntryPos = New Autodesk.AutoCAD.Geometry.Point3d(_MainBoxMidY - ((EntryTextWidth + _EntensionTextWidth + SolFontWidth) / 2.0), LayerBoxTextMinY1, 0)
                    '------------------------------------------------------------------------------------------------------------------------------------------------------
                    Dim EntensionTextMinX1 = BoxEntryPos.X + EntryTextWidth + SolFontWidth
                    Dim _DBText As New DBText
                    _DBText.TextString = _LayerBox.Entry
                    ' The label row goes on this text layer, while the outlines go on the layer
                    ' created above.
                    _DBText.Layer = "!임시텍스트"
                    _DBText.Height = _TextHeight
                    _DBText.ColorIndex = 3
                    _DBText.Position = BoxEntryPos
                    Common.AutoCad.Version.SetTextStyleId(_DBText, SolTextStyleId)
                    _BlockRecord.AppendEntity(_DBText)
                    Trans.AddNewlyCreatedDBObject(_DBText, True)

                    ' The value text shares the entry's baseline and starts one gap after the
                    ' entry.
                    If IsWriteLength = True Then
                        ' 면적 표시 텍스트
                        Dim pos = New Autodesk.AutoCAD.Geometry.Point3d(EntensionTextMinX1, LayerBoxTextMinY1, 0)
                        Dim _DBText1 As New DBText
                        _DBText1.TextString = _LayerBox.AreaOrLength
                        _DBText1.Layer = "!임시텍스트"
                        _DBText1.Height = _TextHeight
                        ' This colour makes the value text take its colour from its layer, unlike
                        ' the entry text's fixed colour.
                        _DBText1.ColorIndex = gCAD_COLOR_BYLAYER
                        _DBText1.Position = pos
                        Common.AutoCad.Version.SetTextStyleId(_DBText1, SolTextStyleId)
                        _BlockRecord.AppendEntity(_DBText1)
                        Trans.AddNewlyCreatedDBObject(_DBText1, True)
                    End If
                End If

            Next

        End Sub

        ''' <summary>
        ''' Places the windows left to right along the bottom edge of the outer box, starting at
        ''' MainBoxMinPoint. Each window adds its polyline, and a label when it has an entry, and
        ''' the function returns how many windows were drawn.
        ''' </summary>
        Private Function DrawWindows(ByVal CadDB As Autodesk.AutoCAD.DatabaseServices.Database,
                                     ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction,
                                     ByVal LayerTable As Autodesk.AutoCAD.DatabaseServices.LayerTable,
                                     ByVal BlockRecord As Autodesk.AutoCAD.DatabaseServices.BlockTableRecord,
                                     ByVal SolTextStyleId As ObjectId,
                                     ByVal SolFontWidth As Double,
                                     ByVal MainBoxMinPoint As Point3d, ByVal WindowList As List(Of Admin.AutoCad.Window),
                                     ByVal SolLayerInfo As Admin.AutoCad.Layer.SolLayerInfo) As Integer

            ' One colour index is shared by every window outline so windows stand apart from the
            ' box outlines.
            Dim WindowColorIndex As Integer = 170

            Dim DrawCount = 0

            ' Moving insertion point. Only its X advances, by one window's HoriOrLong per window,
            ' so all windows share the same bottom line.
            Dim StandardPoint = MainBoxMinPoint

            ' An empty list draws nothing and returns 0.
            For Each _Window In WindowList

                Dim _WindowPolyline As Polyline
                ' Box windows are built directly at the insertion point. Curve windows instead
                ' move a clone of BasePolyline, so the stored base shape is never added to the
                ' drawing or moved.
                If _Window.IsBox = True Then
                    '% 박스타입 창호의 좌하단 점, StandardPoint 로 이동
                    _WindowPolyline = _Window.GetNewPolylineByMinPoint(StandardPoint)
                Else
                    '% 커브 타입 창호 : [BaseMinPoint] 점 에서 StandardPoint 로 이동
                    _WindowPolyline = _Window.BasePolyline.Clone
                    ' Moves the clone so that its BaseMinPoint lands on the current insertion
                    ' point.
                    Call Common.AutoCad.Geometry.MovePointEntity(_Window.BaseMinPoint, StandardPoint, _WindowPolyline)
                End If

                ' Windows go on the same layer as the box outlines.
                _WindowPolyline.Layer = SolLayerInfo.Name
                _WindowPolyline.ColorIndex = WindowColorIndex '% 창호 색상
                BlockRecord.AppendEntity(_WindowPolyline)
                Trans.AddNewlyCreatedDBObject(_WindowPolyline, True)

                ' A window without an entry gets only its outline, but it still advances the
                ' insertion point.
                If String.IsNullOrEmpty(_Window.Entry) = False Then
                    ' 창호 블럭 이름 설정
                    Call Admin.AutoCad.ExtDict.SetEntityEntryValue(Trans, _WindowPolyline, _Window.Entry)

                    Dim EntryTextLen = Prinevik.PrinevikGeneral.gfLenH(_Window.Entry) ' 창호 블럭 이름 길이
                    ' The label width uses the same per-character estimate as the box labels, so
                    ' the label can be centred in the window's cell.
                    Dim EntryTextWidth = EntryTextLen * SolFontWidth ' 창호 블럭 이름 추가 길이
                    '---------------------------------------------------------------------------
                    Dim WindowField = New Point3d(StandardPoint.X + (_Window.HoriOrLong / 2.0) - (EntryTextWidth / 2.0), StandardPoint.Y + (_Window.VertOrShort / 2.0) - (_TextHeight / 2.0), StandardPoint.Z)
                    '---------------------------------------------------------------------------
                    Dim _WindowEntryDBText As New DBText
                    ' The label is centred in the window's HoriOrLong by VertOrShort cell. For
                    ' example, at (0,0) with 1200 by 900, text width 8 and height 2.5, it sits at
                    ' (596, 448.75).
                    _WindowEntryDBText.TextString = _Window.Entry
                    _WindowEntryDBText.Layer = SolLayerInfo.Name
                    _WindowEntryDBText.Height = _TextHeight
                    _WindowEntryDBText.ColorIndex = 3
                    _WindowEntryDBText.Position = WindowField
                    Common.AutoCad.Version.SetTextStyleId(_WindowEntryDBText, SolTextStyleId)
                    BlockRecord.AppendEntity(_WindowEntryDBText)
                    Trans.AddNewlyCreatedDBObject(_WindowEntryDBText, True)
                End If

                ' The next window starts where this one's horizontal extent ends. For example, two
                ' windows of 1200 and 900 from X 0 start at 0 and 1200.
                StandardPoint = New Point3d(StandardPoint.X + _Window.HoriOrLong, StandardPoint.Y, StandardPoint.Z)

                DrawCount += 1
            Next

            ' Every window in the list is counted, labelled or not.
            Return DrawCount

        End Function

        ''' <summary>
        ''' Command entry point that draws the slab layout, windows included, at a point the user
        ''' picks.
        ''' </summary>
        Public Sub SlabAutoDraw(ByVal CommandClassName As String, ByVal IsWriteLength As Boolean)
            Dim CommandName = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)
            Dim _Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(_Editor, CommandName)
            Dim CadDB As Database = _Editor.Document.Database

            ' The transaction is only committed after all drawing succeeds. Every early Exit Sub
            ' and every caught exception disposes it uncommitted, which discards the new text
            ' style, layer and entities.
            Using Trans = CadDB.TransactionManager.StartTransaction()
                Try
                    '-------------------------------------------------------------------------------------------------------------------------------------------------------
                    Dim _Slabs = Admin.AutoCad.AutoDraw.Slab.GetListByPolyline(Trans, 3)
                    ' Stops before asking for a point when there are no slabs to draw.
                    If _Slabs Is Nothing OrElse _Slabs.Count = 0 Then
                        _Editor.WriteMessage(vbLf & CommandName & " 산출 내용이 없습니다")
                        Exit Sub
                    End If

                    '-----------------------------------------------------------------------
                    ' 그리기 좌표 지정
                    '-----------------------------------------------------------------------
                    Dim _Point = _Editor.GetPoint(vbLf & "삽입점 : ")
                    ' Cancelling the point prompt ends the command with no message.
                    If _Point.Status <> PromptStatus.OK Then Exit Sub '% 명령취소 처리
                    ' Only X and Y of the picked point are kept. The layout is built in the plane,
                    ' and the drawn geometry uses Z 0.
                    Dim BasePoint = New yaong.Drawing.Point2D(_Point.Value.X, _Point.Value.Y)
                    '-----------------------------------------------------------------------
                    Dim AD_Boxs = New Admin.AutoCad.AutoDraw.Box
                    ' Box positions are worked out from the picked point. DrawBoxsType5 uses the
                    ' box coordinates as given and does no further offsetting.
                    Dim LayerBoxList = AD_Boxs.GetSlabBoxList(BasePoint, _Slabs)

                    ' An empty layout is reported as a cancel and leaves the drawing untouched.
                    If LayerBoxList Is Nothing OrElse LayerBoxList.Count = 0 Then
                        _Editor.WriteMessage(vbLf & CommandName & " 취소")
                        Exit Sub
                    End If
                    '-----------------------------------------------------------------------------
                    DrawBoxsType5(CadDB, Trans, LayerBoxList, IsWriteLength, True)
                    '-----------------------------------------------------------------------------
                    Trans.Commit()

                    Admin.AutoCad.Editor.WriteMessageComplete(_Editor, CommandName)

                Catch ex As System.Exception
                    ' The error is reported to the user and the transaction is rolled back, not
                    ' committed.
                    Admin.AutoCad.Editor.WriteMessageError(_Editor, CommandName, ex)
                End Try
            End Using

        End Sub

        ''' <summary>
        ''' Same flow as SlabAutoDraw, but it builds direction-slab boxes and draws them through
        ''' DrawBoxsType3or4, which takes no window flag.
        ''' </summary>
        Public Sub SlabDirectionAutoDraw(ByVal CommandClassName As String, ByVal IsWriteLength As Boolean)
            Dim CommandName = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)
            Dim _Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(_Editor, CommandName)
            Dim CadDB As Database = _Editor.Document.Database
            '------------------------------------------------------------------------------------------
            Using Trans = CadDB.TransactionManager.StartTransaction()
                Try
                    Dim _Slabs = Admin.AutoCad.AutoDraw.Slab.GetListByPolyline(Trans, 3)
                    If _Slabs Is Nothing OrElse _Slabs.Count = 0 Then
                        ' Exit Try leaves the Try without committing, so the effect is the same as
                        ' the Exit Sub paths: nothing is written.
                        Call _Editor.WriteMessage(vbLf & CommandName & " - 작성 대상 없음")
                        Exit Try
                    End If
                    '------------------------------------------------------------------
                    ' 그리기 좌표 지정
                    '------------------------------------------------------------------
                    Dim _Point = _Editor.GetPoint(vbLf & "삽입점 : ")
                    ' Here a cancel leaves through Exit Sub; the Using block still disposes the
                    ' uncommitted transaction.
                    If _Point.Status <> PromptStatus.OK Then Exit Sub '% 명령취소 처리
                    Dim BasePoint = New yaong.Drawing.Point2D(_Point.Value.X, _Point.Value.Y)
                    '------------------------------------------------------------------

                    Dim AD_Boxs = New Admin.AutoCad.AutoDraw.Box()
                    ' The same picked point and slab list are used as in SlabAutoDraw, but a
                    ' different box builder is called.
                    Dim LayerBoxList = AD_Boxs.GetSlabDirectionBoxList(BasePoint, _Slabs)

                    If LayerBoxList Is Nothing OrElse LayerBoxList.Count = 0 Then
                        Call _Editor.WriteMessage(vbLf & CommandName & " - 작성 할 방향슬래브가 없습니다")
                        Exit Try
                    End If

                    ' Drawing happens before Commit, so a failure inside DrawBoxsType3or4 rolls
                    ' back everything this command made.
                    Call DrawBoxsType3or4(CadDB, Trans, LayerBoxList, IsWriteLength)

                    ' Commit happens only after DrawBoxsType3or4 returns without an exception.
                    Trans.Commit()

                    Call Admin.AutoCad.Editor.WriteMessageComplete(_Editor, CommandName)

                Catch ex As System.Exception
                    Call Admin.AutoCad.Editor.WriteMessageError(_Editor, CommandName, ex)
                End Try
            End Using

        End Sub

        ''' <summary>
        ''' 선 블럭이나 영역(Polyline/블럭/Hatch/Circle)에 [수량산출문 - 엔트리]를 작성한다. 
        ''' </summary>
        Public Sub WriteEntry(ByVal CommandClassName As String, ByVal IsWriteLength As Boolean)
            ' The selection is made before any transaction is opened. A missing selection
            ' therefore ends the command without touching the database.
            Dim CommandName = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)
            Dim _Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor

            '-----------------------------------------------------------------------------------------
            Dim Sels = GetSolKnownTypeUserSelection_ExcludeText(_Editor)
            ' The selection helper returns Nothing when the user selects nothing.
            If Sels Is Nothing Then
                _Editor.WriteMessage(vbLf & CommandName & " 선택 없음")
                Exit Sub
            End If
            '- - - - - - - - - - - - - - - - - - - - - - - - - - - - - -- - - - - - - - - - - - - - - - 

            Dim CadDB As Database = _Editor.Document.Database

            ' Works in two passes. The first collects labels from the selected entities. The
            ' second creates the style, the layer and the text only if at least one label was
            ' found.
            Using Trans = CadDB.TransactionManager.StartTransaction
                Try

                    Dim EntryPositionTextList = New List(Of _EntryPositionText)

                    ' Every selected entity is opened read-only. Nothing in the selection is
                    ' modified; all output is new text.
                    For Each _Sel As SelectedObject In Sels
                        Dim _Ent As Entity = Trans.GetObject(_Sel.ObjectId, OpenMode.ForRead)

                        Dim Entry = Admin.AutoCad.ExtDict.GetEntityValue_Entry(Trans, _Ent)
                        ' Entities whose entry is blank after trimming are skipped, so
                        ' whitespace-only entries are treated as no entry.
                        If Entry.Trim.Length = 0 Then Continue For

                        Dim LengthOrArea As Double
                        Dim CenterPosition As Point3d

                        ' Select Case True runs the first branch whose TypeOf test holds. Each
                        ' branch sets both the measured value and the label point for that entity
                        ' type.
                        Select Case True
                            Case TypeOf _Ent Is Line
                                Dim _Line As Line = _Ent
                                LengthOrArea = Math.Round(_Line.Length / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                                '--------------------------------------------------
                                Dim Pline = New cPolyline(_Line)
                                ' For a line, the label goes on the first point
                                ' GetCenterOnPointArray returns.
                                CenterPosition = Pline.GetCenterOnPointArray()(0)
                                '--------------------------------------------------

                            Case TypeOf _Ent Is Polyline
                                Dim PL As Polyline = _Ent
                                Dim _PLClass = New cPolyline(PL)
                                ' A closed polyline is measured by area and labelled at its
                                ' centroid. An open one is measured by length and labelled on the
                                ' path itself.
                                If PL.Closed = True Then
                                    LengthOrArea = Math.Round(CType(PL, Curve).Area / Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero)
                                    CenterPosition = _PLClass.GetCentroid()
                                Else
                                    ' This uses the same length rule and the same path point as
                                    ' the Line case.
                                    LengthOrArea = Math.Round(PL.Length / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                                    CenterPosition = _PLClass.GetCenterOnPointArray()(0)
                                End If
                                '--------------------------------------------------
                            Case TypeOf _Ent Is Arc
                                Dim _Arc As Arc = _Ent
                                ' Arcs are measured by length like open curves, with the label
                                ' placed on the arc.
                                LengthOrArea = Math.Round(_Arc.Length / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)
                                Dim _ArcClass = New cPolyline(_Arc)
                                CenterPosition = _ArcClass.GetCenterOnPointArray()(0)

                                '--------------------------------------------------
                            Case TypeOf _Ent Is Circle
                                Dim _circle As Circle = _Ent
                                ' Circles and ellipses are treated as areas and labelled at the
                                ' centroid.
                                LengthOrArea = Math.Round(CType(_circle, Curve).Area / Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero)
                                Dim CircleClass = New cPolyline(_circle)
                                CenterPosition = CircleClass.GetCentroid()
                                '--------------------------------------------------
                            Case TypeOf _Ent Is Ellipse
                                '--------------------------------------------------
                                Dim _Ellipse As Ellipse = _Ent
                                LengthOrArea = Math.Round(CType(_Ellipse, Curve).Area / Common.AutoCad.Unit.Area, 3, MidpointRounding.AwayFromZero)
                                Dim _EllipseClass = New cPolyline(_Ellipse)
                                CenterPosition = _EllipseClass.GetCentroid()
                                '--------------------------------------------------
                            Case TypeOf _Ent Is BlockReference
                                Dim BR As BlockReference = _Ent
                                ' Blocks and hatches record 0, and the value-text step later skips
                                ' values equal to 0.
                                LengthOrArea = 0
                                Try
                                    ' If the block's extents cannot be computed, the Catch skips
                                    ' the block instead of placing a label at an unknown point.
                                    Dim bE = Common.AutoCad.Geometry.GeometryExtentsBestFit(BR)
                                    CenterPosition = Common.AutoCad.Geometry.GetCenter2d(bE.MinPoint, bE.MaxPoint)
                                Catch
                                    Continue For
                                End Try
                                '----------------------------------------------------------------------------------------------------------
                            Case TypeOf _Ent Is Hatch
                                Dim _Hatch As Hatch = _Ent
                                LengthOrArea = 0
                                Try
                                    Dim bE = _Hatch.GeometricExtents
                                    ' The label point is the middle of the hatch's bounding box,
                                    ' not its centroid. A hatch whose extents fail is skipped.
                                    CenterPosition = Common.AutoCad.Geometry.GetCenter2d(bE.MinPoint, _Hatch.GeometricExtents.MaxPoint)
                                Catch
                                    Continue For
                                End Try
                        End Select


                        ' Each measured entity becomes one label. Its entry, point and value are
                        ' held until the second pass.
                        EntryPositionTextList.Add(New _EntryPositionText(Entry, CenterPosition, LengthOrArea))

                    Next

                    ' Nothing is created when no selected entity had an entry, and the transaction
                    ' is disposed uncommitted.
                    If EntryPositionTextList.Count = 0 Then
                        _Editor.WriteMessage(vbLf & CommandName & " - 엔트리가 없습니다")
                        Exit Sub
                    End If

                    '---------------------------------------------------------------------------------------------

                    Dim CreateCount = 0
                    '----------------------------------------------------------------------------------------------
                    Dim _BlockRecord As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
                    ' Objects are opened for write only in the second pass, once there is
                    ' something to write.
                    Dim _LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)

                    ' The style is created and the width unit measured in the same way as in
                    ' DrawBoxsType5, so both commands lay out labels alike.
                    Dim SolTextStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
                    Dim SolFontWidth As Double = Admin.AutoCad.SolTextStyle.GetWidth(_TextHeight, SolTextStyleId)

                    '----------------------------------------------------------------------------------------------
                    Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, _LayerTable, "!솔규격", 255)
                    '============================================================================================
                    For Each _Item In EntryPositionTextList

                        ' Label layout uses the same rule as DrawBoxsType5's label row, but the
                        ' row is centred on the entity's label point and sits on it rather than
                        ' above it.
                        Dim EntryTextWidth As Double
                        '--------------------------------------------------------------------------------
                        Dim _EntryStrLen = Prinevik.PrinevikGeneral.gfLenH(_Item.Entry)
                        EntryTextWidth = SolFontWidth * _EntryStrLen
                        '---------------------------------------------------------------------------
                        Dim _EntensionTextWidth As Double
                        ' The value text's width is reserved whenever IsWriteLength is set, even
                        ' when EntiryValue is 0 and no value text is drawn. Such labels sit left
                        ' of centre.
                        If IsWriteLength = True Then
                            Dim _EntensionTextLen = Prinevik.PrinevikGeneral.gfLenH(_Item.EntiryValue)
                            _EntensionTextWidth = SolFontWidth * _EntensionTextLen
                        Else
                            _EntensionTextWidth = 0
                        End If
                        '--------------------------------------------------------------------------------
                        Dim BoxEntryPos = New Autodesk.AutoCAD.Geometry.Point3d(_Item.CenterPosition.X - ((EntryTextWidth + _EntensionTextWidth + SolFontWidth) / 2.0), _Item.CenterPosition.Y, _Item.CenterPosition.Z)
                        '------------------------------------------------------------------------------------------------------------------------------------------------------
                        Dim EntensionTextMinX1 = BoxEntryPos.X + EntryTextWidth + SolFontWidth

                        ' The entry text goes on the layer created just above.
                        Dim _DBText As New DBText
                        _DBText.TextString = _Item.Entry
                        _DBText.Layer = "!솔규격"
                        _DBText.Height = _TextHeight
                        _DBText.ColorIndex = 3
                        _DBText.Position = BoxEntryPos
                        Common.AutoCad.Version.SetTextStyleId(_DBText, SolTextStyleId)
                        _BlockRecord.AppendEntity(_DBText)
                        Trans.AddNewlyCreatedDBObject(_DBText, True)

                        ' The value is written only for nonzero values, which leaves blocks and
                        ' hatches with the entry alone.
                        If IsWriteLength = True AndAlso _Item.EntiryValue <> 0 Then
                            ' 면적 표시 텍스트
                            Dim pos = New Autodesk.AutoCAD.Geometry.Point3d(EntensionTextMinX1, _Item.CenterPosition.Y, _Item.CenterPosition.Z)
                            Dim _DBText1 As New DBText
                            _DBText1.TextString = _Item.EntiryValue
                            _DBText1.Layer = "!솔규격"
                            _DBText1.Height = _TextHeight
                            _DBText1.ColorIndex = gCAD_COLOR_BYLAYER
                            _DBText1.Position = pos
                            Common.AutoCad.Version.SetTextStyleId(_DBText1, SolTextStyleId)
                            _BlockRecord.AppendEntity(_DBText1)
                            Trans.AddNewlyCreatedDBObject(_DBText1, True)
                        End If

                        ' Counts labels, not text objects: an entry with its value text counts
                        ' once.
                        CreateCount += 1
                    Next

                    ' Every label is committed together; an exception before this point discards
                    ' all of them.
                    Trans.Commit()
                    _Editor.WriteMessage(vbLf & CommandName & " 완료! (" & CreateCount.ToString & " 개)")

                Catch ex As System.Exception
                    Admin.AutoCad.Editor.WriteMessageError(_Editor, CommandName, ex)
                End Try

            End Using

        End Sub

        '- - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - - 
        ' 여기서부터 전기 - 

        ''' <summary>
        ''' 전기 - 길이 산출 엔트리 설정(선택 - 엔트리 설정 순서로)
        ''' </summary>
        Public Sub ElectricsEntryLength(ByVal Sels As SelectionSet)
            ' Works on a selection made by the caller, in selection-then-command order. A missing
            ' selection exits before any prompt.
            If Sels Is Nothing Then Exit Sub
            '------------------------------------------------------
            Dim CommandName As String = "전기 설비 엔트리 쓰기"
            Dim _ED As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
            '------------------------------------------------------
            Dim _Point = _ED.GetPoint(vbLf & "삽입점 : ")
            ' The insertion point is picked before the transaction opens, so a cancel leaves
            ' nothing to roll back.
            If _Point.Status <> PromptStatus.OK Then Exit Sub '% 명령취소 처리
            Dim BasePoint = _Point.Value
            ' The text height comes from the current decimal setting rather than from _TextHeight.
            Dim TextHeight As Integer = Admin.AutoCad.Formula.GetDecCurrent()
            '---------------------------------------------------
            Dim CadDB As Database = _ED.Document.Database
            ' Everything collected and written here is committed once, at the end.
            Using Trans = CadDB.TransactionManager.StartTransaction
                Try
                    '---------------------------------------------------------------------------------------
                    ' 선택 정리
                    Dim _Lines = New List(Of _Line)
                    For Each Sel As SelectedObject In Sels
                        Dim _Ent As Entity = Trans.GetObject(Sel.ObjectId, OpenMode.ForRead)
                        ' Only entities on layers accepted by IsSolTypeLayer are collected.
                        If Admin.AutoCad.Layer.IsSolTypeLayer(_Ent.Layer) = False Then
                            Continue For
                        End If

                        ' The entry is read before the type test. It may be empty, and it is
                        ' passed through unchanged to the collected item.
                        Dim LineEntVal = Admin.AutoCad.ExtDict.GetEntityValue_Entry(Trans, _Ent)
                        Select Case True

                            ' Only polylines and lines are collected; other entity types on
                            ' accepted layers are ignored.
                            Case TypeOf _Ent Is Polyline
                                Dim _PL As Polyline = _Ent
                                _Lines.Add(New _Line(_PL, LineEntVal, Nothing))

                            Case TypeOf _Ent Is Line
                                Dim _L As Line = _Ent
                                _Lines.Add(New _Line(_L, LineEntVal, Nothing))

                        End Select

                    Next
                    '---------------------------------------------------------------------------------------
                    Dim ProcessCount As Integer

                    ' With nothing collected, ProcessCount stays 0. The transaction is still
                    ' committed, and a count of 0 is reported.
                    If _Lines.Count > 0 Then
                        ProcessCount = WriteElectricsEntryLength(_ED, CadDB, Trans, _Lines, BasePoint, TextHeight)
                    End If

                    ' Commit follows WriteElectricsEntryLength, so whatever it added to the
                    ' drawing is kept only if it returns without an exception.
                    Trans.Commit()
                    _ED.WriteMessage(vbLf & CommandName & " 완료! (" & ProcessCount.ToString & " 개)")

                Catch ex As System.Exception
                    Admin.AutoCad.Editor.WriteMessageError(_ED, CommandName, ex)
                End Try
            End Using
        End Sub

    End Class

End Namespace
