' Places pipe-fitting circle blocks in the active drawing and trims lines at those blocks into
' short reducer segments. The interactive commands pick points or entities and read positions
' inside one transaction. They drop spots that lie near existing inserts, then append
' BlockReference objects to the current space on named layers. The reducer commands first attach
' every selected -#### line to each nearby -Sol-E1 insert through SetAttachLine, and only then let
' WriteReducer, WriteReducer_FireEquipment or WriteReducer_Cross move line ends and add segments.
' _OldReducerDict is instance state shared by every reducer run on the same object; it stops a
' segment with the same key from being written twice. The _AtLockDocument variants take id lists
' instead of prompting and lock the document themselves.
Imports AcAp = Autodesk.AutoCAD.ApplicationServices
Imports AcDb = Autodesk.AutoCAD.DatabaseServices
Imports AcEd = Autodesk.AutoCAD.EditorInput
Imports AcDbCircle = Autodesk.AutoCAD.DatabaseServices.Circle
Imports AcGePoint3d = Autodesk.AutoCAD.Geometry.Point3d
Imports AcGeVector3d = Autodesk.AutoCAD.Geometry.Vector3d
Namespace RalriLia



    ''' <summary>
    ''' 블록에 부속 심기
    ''' </summary>
    Partial Friend Class cCmd_PipeAttachWriteBlock

        '얼마 만큼 반경을 만들지
        '이것보다 크면 집합 배관 이므로 원배관으로 그리는 부속을 사용해야 한다.
        Private Const _CircleRadius150 As Double = 150.0
        ''' <summary>
        ''' _CircleRadius150 above and this value are the exclusion distances of the
        ''' circle/rectangle and line-endpoint temporary-block commands; 150 is also the radius
        ''' CreateKKK150Block gives the KKK circle when it creates the definition.
        ''' </summary>
        Private Const _CircleRadius100 As Double = 100.0

        ''' <summary>
        ''' Radius of the -Sol-E1 circle block definition and of the cursor preview, and the
        ''' inclusive plan distance SetAttachLine uses to decide that a line end touches a block.
        ''' </summary>
        Private Const _CircleRadius15 As Double = 15.0
        ''' <summary>
        ''' Two fitting radii: handed to the PointSearcher2d instances, and used with a strict
        ''' less-than by IsBlockOverlapBySeqFor, IsBlockOverlapBySeqParallelFor and
        ''' _Block.IsContain, so fittings exactly 30 apart do not count as overlapping.
        ''' </summary>
        Private Const _CircleLength30 As Double = 30.0

        '각 레이어로 부터 얼마 만큼 안에 선이 겹치지 않아야 하는지
        Private Const _ReducerLength As Double = 100.0
        ''' <summary>
        ''' The 0.1 margin over _ReducerLength means a line exactly 100 long, such as a segment an
        ''' earlier run wrote, counts as an existing reducer line and is never trimmed again; only
        ''' lines of 100.1 or more can give up a segment.
        ''' </summary>
        Private Const _ReducerMaxLength As Double = 100.1 '이 길이 보다 큰 선은 Clipper 실행시 빠지므로 실제 선의 길이를 확인해야 한다.

        Private Const _Tolerance = 0.01
        Private Const _RoundPoint = 2

        '현재 도면 레이어 기준으로 한단계씩 레벨 업  
        Private _LayerDictAtLevelUp As New Dictionary(Of String, String)

        '기존에 심었던 레듀셔 라인(Original Data 가 기록 됨)을 제외한다.
        Private _OldReducerDict As Dictionary(Of String, Boolean)

        ''' <summary>
        ''' Maps each size string to the next one in the list, e.g. "000" to "015" and "100" to
        ''' "125", so WriteReducer_Cross can step a layer up one size. The keys are three-character
        ''' strings, matching what WriteReducer_Cross cuts out of a layer name. The empty
        ''' _OldReducerDict is created here and grows with every reducer command run on this
        ''' instance; nothing in this class clears it.
        ''' </summary>
        Sub New()
            Dim LayerArray() As String = New String() {"000", "015", "020", "025", "032", "040", "050", "065", "080", "100", "125", "150", _
                                                       "200", "250", "300", "350", "400", "450", "500", "550", "600"}
            ' Stops one short of the end because each step also reads the following element.
            For Cnt As Integer = 0 To LayerArray.Length - 2
                _LayerDictAtLevelUp.Add(LayerArray(Cnt), LayerArray(Cnt + 1))
            Next      '마지막 Key  
            ' Without this self-mapping the top size "600" would be missing, and
            ' WriteReducer_Cross would then leave the segment on the line's own layer instead of a
            ' "600" layer.
            _LayerDictAtLevelUp.Add(LayerArray(LayerArray.Length - 1), LayerArray(LayerArray.Length - 1))

            '제외된 라인이 생길 수 있으므로 Dict 생성
            _OldReducerDict = New Dictionary(Of String, Boolean)
        End Sub

        '블록이 설치될 수 있는지 Preview 하는 기능
        Private Sub MonitorBlockCircle(ByVal sender As Object, ByVal e As AcEd.PointMonitorEventArgs)
            ' Runs on every PointMonitor event while a point prompt is open. It draws a yellow
            ' (ACI 2) circle of _CircleRadius15 at the raw cursor point, the same footprint the
            ' inserted block will have.
            Dim TempCircle As AcDbCircle = Nothing
            ' Errors while drawing are swallowed so that a failed preview cannot abort the prompt
            ' it decorates.
            Try
                TempCircle = New AcDbCircle(e.Context.RawPoint, AcGeVector3d.ZAxis, _CircleRadius15)
                TempCircle.ColorIndex = 2
                ' Transient geometry only: the circle never enters the database, so disposing it
                ' in Finally is the only cleanup it gets, whether or not Draw throws.
                e.Context.DrawContext.Geometry.Draw(TempCircle)
            Catch ex As Exception
            Finally
                If Not TempCircle Is Nothing Then TempCircle.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Set by AddHandle; while it is still False, RemoveHandle does not attempt RemoveHandler.
        ''' </summary>
        Private _AddedHandle As Boolean
        ''' <summary>
        ''' Subscribes the preview and then records that it did, so the flag is only True after
        ''' AddHandler has run.
        ''' </summary>
        Private Sub AddHandle(ByVal ED As AcEd.Editor)
            Common.AutoCad.Util.SetDynmode(False)
            AddHandler ED.PointMonitor, AddressOf MonitorBlockCircle
            _AddedHandle = True
        End Sub
        ''' <summary>
        ''' Paired with AddHandle around each GetPoint in WriteAtPoint. Exceptions from
        ''' RemoveHandler are ignored so that cleanup inside a Finally block cannot replace the
        ''' prompt's own outcome with a new error.
        ''' </summary>
        Private Sub RemoveHandle(ByVal ED As AcEd.Editor)
            'Exception -> Not Added
            If _AddedHandle Then
                Try
                    RemoveHandler ED.PointMonitor, AddressOf MonitorBlockCircle
                Catch
                End Try
            End If
        End Sub

        ''' <summary>
        ''' Seeds a PointSearcher2d with the positions of every -Sol-E1 insert in the whole drawing,
        ''' with _CircleLength30 as its distance. GetPipeBlockAll selects without prompting. With no
        ''' such insert an empty searcher is returned. Nothing is returned only when reading the
        ''' positions throws; the error is reported first, and WriteAtPoint then does nothing more.
        ''' </summary>
        Private Function GetPointSearcher(ByVal Editor As AcEd.Editor, ByVal CommandDescription As String) As Common.AutoCad.PointSearcher2d
            Dim PipeSelectionSet As AcEd.SelectionSet = GetPipeBlockAll(Editor)
            If PipeSelectionSet Is Nothing Then
                Return New Common.AutoCad.PointSearcher2d(New List(Of AcGePoint3d), _CircleLength30)
            Else
                ' The transaction only reads block positions and is never committed; leaving the
                ' Using block ends it without changing the drawing.
                Using Trans As AcDb.Transaction = Editor.Document.Database.TransactionManager.StartTransaction()
                    Try
                        Return New Common.AutoCad.PointSearcher2d(Common.AutoCad.Entity.GetBlockPositions(Trans, PipeSelectionSet.GetObjectIds), _CircleLength30)
                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(Editor, CommandDescription, ex)
                        Return Nothing
                    End Try
                End Using
            End If
        End Function

        ''' <summary>
        ''' Prompts again and again for a point and inserts one -Sol-E1 circle block there. Picks
        ''' that the searcher reports as overlapping an existing or just-placed fitting are skipped.
        ''' Any non-OK prompt status, such as Enter or Esc, ends the loop and prints the total
        ''' placed.
        ''' </summary>
        Public Sub WriteAtPoint()
            Dim CommandDescription As String = "수동 관부속 블록 심기"

            Dim ED As AcEd.Editor = AcAp.Application.DocumentManager.MdiActiveDocument.Editor

            Admin.AutoCad.Editor.WriteMessage(ED, CommandDescription)

            Dim PointSearcher As Common.AutoCad.PointSearcher2d = GetPointSearcher(ED, CommandDescription)

            Dim BlockCount As Integer
            If Not PointSearcher Is Nothing Then

                ' Each pass is a full prompt-then-insert cycle; the preview handler is attached
                ' only while GetPoint is waiting, so it does not run during database work.
                While True
                    Dim PointResult As AcEd.PromptPointResult

                    Dim InputPoint As AcGePoint3d
                    Try
                        AddHandle(ED)
                        PointResult = ED.GetPoint(vbLf & "관부속 블록 삽입점 : ") '<- 질문이 들어간다.
                        ' Exit While inside the Try still runs Finally, so the preview handler is
                        ' detached before the summary is printed.
                        If PointResult.Status <> AcEd.PromptStatus.OK Then Exit While
                        InputPoint = PointResult.Value

                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(ED, CommandDescription, ex)
                        ' A prompt failure ends the command without the summary; blocks committed
                        ' in earlier passes stay in the drawing.
                        Exit Sub
                    Finally
                        RemoveHandle(ED)
                    End Try

                    ' An overlapping pick is silently ignored and the loop simply prompts again.
                    If PointSearcher.OverlapPoint(InputPoint) = False Then
                        Dim DB As AcDb.Database = ED.Document.Database
                        ' One transaction per insert: each block is committed at once, so an
                        ' exception in a later pass cannot roll back the blocks placed before it.
                        Using trans As AcDb.Transaction = DB.TransactionManager.StartTransaction()
                            Try


                                '레이어 생성
                                Dim acLyrTbl As AcDb.LayerTable = trans.GetObject(DB.LayerTableId, AcDb.OpenMode.ForWrite)
                                Admin.AutoCad.Layer.CreateLayer(trans, DB, acLyrTbl, "-Sol-E1", 2)
                                ' The layer and the circle block definition are requested on every
                                ' pass with the same arguments; the returned id is used only for
                                ' this pass's insert.
                                Dim CircleBlockID As AcDb.ObjectId = Common.AutoCad.Block.NewCircleBlock(trans, DB.BlockTableId, "-Sol-E1", _CircleRadius15)


                                '블록 삽입 
                                Dim acBlkTblRec As AcDb.BlockTableRecord = trans.GetObject(DB.CurrentSpaceId, AcDb.OpenMode.ForWrite)

                                Dim acBlkRef As New AcDb.BlockReference(InputPoint, CircleBlockID)
                                acBlkRef.Layer = "-Sol-E1"
                                acBlkTblRec.AppendEntity(acBlkRef)

                                trans.AddNewlyCreatedDBObject(acBlkRef, True)
                                ' The new point joins the searcher, so a later pick near it is
                                ' rejected as well, not just picks near blocks that existed when
                                ' the command started.
                                PointSearcher.Add(InputPoint)
                                BlockCount += 1

                                trans.Commit()

                            Catch ex As Exception
                                Admin.AutoCad.Editor.WriteMessageError(ED, CommandDescription, ex)
                                Exit Sub
                            End Try
                        End Using
                    End If

                End While

                ' Reached only when the loop ends through a non-OK prompt; every failure path
                ' leaves through Exit Sub after printing the error instead.
                ED.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & CStr(BlockCount) & " 개)")
            End If
        End Sub
        ''' <summary>
        ''' Same prompt loop as WriteAtPoint, but with no overlap test and no cursor preview, so
        ''' every accepted point gets a block, even on top of an existing one. The layer and block
        ''' definition are created only in the first transaction, and their id is reused in every
        ''' later pass.
        ''' </summary>
        Public Sub WriteAtPointOld()

            Dim CommandDescription As String = "수동 관부속 블록 심기"

            Dim ED As AcEd.Editor = AcAp.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(ED, CommandDescription)

            Dim DB As AcDb.Database = ED.Document.Database
            Dim BlockCount As Integer

            Dim BlockIDX As AcDb.ObjectId
            Dim CircleBlockAdd As Boolean = True
            Dim pkres As AcEd.PromptPointResult

            While True
                pkres = ED.GetPoint(vbLf & "관부속 블록 삽입점 : ")

                If pkres.Status <> AcEd.PromptStatus.OK Then Exit While

                Using trans As AcDb.Transaction = DB.TransactionManager.StartTransaction
                    Try
                        '원 블록이 설치되지 않은 경우 설치
                        If CircleBlockAdd = True Then
                            ' Cleared before the creation calls. If they throw, Exit Sub ends the
                            ' command, so a later pass never runs with BlockIDX unset.
                            CircleBlockAdd = False

                            '레이어 생성
                            Dim acLyrTbl As AcDb.LayerTable = trans.GetObject(DB.LayerTableId, AcDb.OpenMode.ForWrite)
                            Admin.AutoCad.Layer.CreateLayer(trans, DB, acLyrTbl, "-Sol-E1", 2)

                            '원 블록 Definition 생성
                            BlockIDX = Common.AutoCad.Block.NewCircleBlock(trans, DB.BlockTableId, "-Sol-E1", _CircleRadius15)
                        End If

                        '블록 삽입 
                        Dim acBlkTblRec As AcDb.BlockTableRecord = trans.GetObject(DB.CurrentSpaceId, AcDb.OpenMode.ForWrite)

                        ' BlockIDX still holds the id from the first pass; that transaction was
                        ' committed, so the definition exists in every later transaction.
                        Dim acBlkRef As New AcDb.BlockReference(pkres.Value, BlockIDX)
                        acBlkRef.Layer = "-Sol-E1"
                        acBlkTblRec.AppendEntity(acBlkRef)

                        trans.AddNewlyCreatedDBObject(acBlkRef, True)
                        BlockCount += 1

                        trans.Commit()
                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(ED, CommandDescription, ex)
                        Exit Sub
                    End Try
                End Using
            End While

            ED.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & CStr(BlockCount) & " 개)")
        End Sub
        ''' <summary>
        ''' Marks the ends of selected lines and lightweight polylines on -#### layers with the KKK
        ''' circle on layer -9999, one marker per distinct location. An end gets no marker when the
        ''' searcher, set to _CircleRadius100, reports it near an end already kept or near a
        ''' selected insert met earlier.
        ''' </summary>
        Public Sub WriteTempAtLineEndPoint()
            Dim CommandDescription As String = "선/폴리선 끝점에 임시블록 심기"

            Dim ED As AcEd.Editor = AcAp.Application.DocumentManager.MdiActiveDocument.Editor

            Admin.AutoCad.Editor.WriteMessage(ED, CommandDescription)

            Dim DB As AcDb.Database = ED.Document.Database
            Dim userSel As AcEd.SelectionSet = GetUserSelectSolTypeBlockLinePolyline(ED)
            Dim BlockCount As Integer

            If userSel IsNot Nothing Then

                Using Trans As AcDb.Transaction = DB.TransactionManager.StartTransaction()
                    Try

                        '중복 위치 점을 찾기 위함
                        Dim PointSearcher As New Common.AutoCad.PointSearcher2d(New List(Of AcGePoint3d), _CircleRadius100)


                        '선/폴리선 끝점 얻어오기
                        Dim LineEndPointList As New List(Of _Point)

                        ' Single pass in selection order: an insert joins the searcher only when
                        ' the loop reaches it, so endpoints handled before that point are not
                        ' suppressed by it.
                        For Each selectedObject As AcEd.SelectedObject In userSel

                            Dim E As AcDb.Entity = Trans.GetObject(selectedObject.ObjectId, AcDb.OpenMode.ForRead)
                            Select Case True
                                Case TypeOf E Is AcDb.Polyline
                                    Dim pl As AcDb.Polyline = DirectCast(E, AcDb.Polyline)

                                    ' Only the first and last points of a polyline are candidates;
                                    ' its intermediate vertices are ignored.
                                    If PointSearcher.OverlapPoint(pl.StartPoint) = False Then
                                        LineEndPointList.Add(New _Point(pl.StartPoint))
                                        PointSearcher.Add(pl.StartPoint)
                                    End If

                                    If PointSearcher.OverlapPoint(pl.EndPoint) = False Then
                                        LineEndPointList.Add(New _Point(pl.EndPoint))
                                        PointSearcher.Add(pl.EndPoint)
                                    End If

                                Case TypeOf E Is AcDb.Line
                                    Dim Line As AcDb.Line = DirectCast(E, AcDb.Line)

                                    If PointSearcher.OverlapPoint(Line.StartPoint) = False Then
                                        LineEndPointList.Add(New _Point(Line.StartPoint))
                                        PointSearcher.Add(Line.StartPoint)
                                    End If

                                    If PointSearcher.OverlapPoint(Line.EndPoint) = False Then
                                        LineEndPointList.Add(New _Point(Line.EndPoint))
                                        PointSearcher.Add(Line.EndPoint)
                                    End If

                                ' Inserts receive no marker themselves; they only suppress
                                ' endpoints found after them.
                                Case TypeOf E Is AcDb.BlockReference
                                    PointSearcher.Add(DirectCast(E, AcDb.BlockReference).Position)

                            End Select
                        Next

                        ' Nothing to place: Exit Sub leaves the Using block without Commit, so the
                        ' transaction is discarded and no layer or block definition is created.
                        If LineEndPointList.Count = 0 Then
                            ED.WriteMessage(vbLf & CommandDescription & " - 심을 곳이 없습니다")
                            Exit Sub
                        End If

                        '레이어 생성
                        Dim acLyrTbl As AcDb.LayerTable = Trans.GetObject(DB.LayerTableId, AcDb.OpenMode.ForWrite)
                        Admin.AutoCad.Layer.CreateLayer(Trans, DB, acLyrTbl, "-9999")

                        ' Reuses an existing KKK definition if the drawing already has one,
                        ' whatever radius its circle was given.
                        Dim KKK100BlockID As AcDb.ObjectId = CreateKKK100Block(Trans, DB.BlockTableId)

                        '블록 삽입 
                        Dim acBlkTblRec As AcDb.BlockTableRecord = Trans.GetObject(DB.CurrentSpaceId, AcDb.OpenMode.ForWrite)

                        ' All markers are added in the same transaction and committed together; an
                        ' exception anywhere discards every one of them.
                        For Each LineEndPoint As _Point In LineEndPointList

                            Dim acBlkRef As New AcDb.BlockReference(LineEndPoint.Position, KKK100BlockID)
                            acBlkRef.Layer = "-9999"
                            acBlkTblRec.AppendEntity(acBlkRef)

                            Trans.AddNewlyCreatedDBObject(acBlkRef, True)
                            BlockCount += 1
                        Next

                        Trans.Commit()

                        ' Printed only after a successful Commit, with the number of markers
                        ' actually added.
                        ED.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & CStr(BlockCount) & " 개)")
                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(ED, CommandDescription, ex)
                        Exit Sub
                    End Try
                End Using
            End If
        End Sub
        ''' <summary>
        ''' Same result as WriteTempAtLineEndPoint, but the overlap test is IsAblePointRadius100
        ''' over a plain list. Every candidate is compared with every kept point, so the work grows
        ''' with the square of the number of ends. A distance of exactly 100 counts as too close.
        ''' </summary>
        Public Sub WriteTempAtLineEndPointOld()
            Dim CommandDescription As String = "선/폴리선 끝점에 임시블록 심기"

            Dim ED As AcEd.Editor = AcAp.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(ED, CommandDescription)
            Dim DB As AcDb.Database = ED.Document.Database
            Dim userSel As AcEd.SelectionSet = GetUserSelectSolTypeBlockLinePolyline(ED)
            Dim BlockCount As Integer

            If userSel IsNot Nothing Then

                Using Trans As AcDb.Transaction = DB.TransactionManager.StartTransaction()
                    Try

                        '중복 위치 점을 찾기 위함
                        Dim TempPointList As New List(Of AcGePoint3d)

                        '선/폴리선 끝점 얻어오기
                        Dim LineEndPointList As New List(Of _Point)

                        For Each selectedObject As AcEd.SelectedObject In userSel

                            Dim E As AcDb.Entity = Trans.GetObject(selectedObject.ObjectId, AcDb.OpenMode.ForRead)
                            Select Case True
                                Case TypeOf E Is AcDb.Polyline
                                    Dim pl As AcDb.Polyline = DirectCast(E, AcDb.Polyline)

                                    If IsAblePointRadius100(TempPointList, pl.StartPoint) Then
                                        LineEndPointList.Add(New _Point(pl.StartPoint))
                                        TempPointList.Add(pl.StartPoint)
                                    End If

                                    If IsAblePointRadius100(TempPointList, pl.EndPoint) Then
                                        LineEndPointList.Add(New _Point(pl.EndPoint))
                                        TempPointList.Add(pl.EndPoint)
                                    End If

                                Case TypeOf E Is AcDb.Line
                                    Dim Line As AcDb.Line = DirectCast(E, AcDb.Line)

                                    If IsAblePointRadius100(TempPointList, Line.StartPoint) Then
                                        LineEndPointList.Add(New _Point(Line.StartPoint))
                                        TempPointList.Add(Line.StartPoint)
                                    End If

                                    If IsAblePointRadius100(TempPointList, Line.EndPoint) Then
                                        LineEndPointList.Add(New _Point(Line.EndPoint))
                                        TempPointList.Add(Line.EndPoint)
                                    End If

                                Case TypeOf E Is AcDb.BlockReference
                                    ' Block positions join the same list as kept endpoints, so
                                    ' they suppress later endpoints in the same way.
                                    TempPointList.Add(DirectCast(E, AcDb.BlockReference).Position)

                            End Select
                        Next

                        If LineEndPointList.Count = 0 Then
                            ED.WriteMessage(vbLf & CommandDescription & " - 심을 곳이 없습니다")
                            Exit Sub
                        End If

                        '레이어 생성
                        Dim acLyrTbl As AcDb.LayerTable = Trans.GetObject(DB.LayerTableId, AcDb.OpenMode.ForWrite)
                        Admin.AutoCad.Layer.CreateLayer(Trans, DB, acLyrTbl, "-9999")

                        Dim KKK100BlockID As AcDb.ObjectId = CreateKKK100Block(Trans, DB.BlockTableId)

                        '블록 삽입 
                        Dim acBlkTblRec As AcDb.BlockTableRecord = Trans.GetObject(DB.CurrentSpaceId, AcDb.OpenMode.ForWrite)

                        For Each LineEndPoint As _Point In LineEndPointList

                            Dim acBlkRef As New AcDb.BlockReference(LineEndPoint.Position, KKK100BlockID)
                            acBlkRef.Layer = "-9999"
                            acBlkTblRec.AppendEntity(acBlkRef)

                            Trans.AddNewlyCreatedDBObject(acBlkRef, True)
                            BlockCount += 1
                        Next

                        Trans.Commit()

                        ED.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & CStr(BlockCount) & " 개)")
                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(ED, CommandDescription, ex)
                        Exit Sub
                    End Try
                End Using
            End If
        End Sub


        ''' <summary>
        ''' Places KKK markers at the centres of selected circles and closed four-vertex polylines,
        ''' putting each distinct size on its own layer. Circles are grouped by radius and
        ''' rectangles by rounded perimeter. Each group gets a layer numbered upward from 9001 for
        ''' circles or 9501 for rectangles, largest size first. Circles and polylines may be on any
        ''' layer; inserts must be on a -#### layer.
        ''' </summary>
        Public Sub WriteTempAtCircleRect()

            Dim CommandDescription As String = "깨진 블록에 임시블록 심기"

            Dim ED As AcEd.Editor = AcAp.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(ED, CommandDescription)
            Dim DB As AcDb.Database = ED.Document.Database
            Dim userSel As AcEd.SelectionSet = GetUserSelectCirclePolylineSolTypeBlock(ED)
            Dim BlockCount As Integer

            If userSel IsNot Nothing Then

                Using Trans As AcDb.Transaction = DB.TransactionManager.StartTransaction()
                    Try

                        '중복 위치 점을 찾기 위함
                        Dim PointSearcher As New Common.AutoCad.PointSearcher2d(New List(Of AcGePoint3d), _CircleRadius150)

                        'Circle Center 얻어오기
                        Dim CircleCenterList As New List(Of _Point)
                        Dim RectCenterList As New List(Of _Point)

                        For Each selectedObject As AcEd.SelectedObject In userSel

                            Dim Entity As AcDb.Entity = Trans.GetObject(selectedObject.ObjectId, AcDb.OpenMode.ForRead)
                            Select Case True
                                Case TypeOf Entity Is AcDb.Polyline
                                    Dim pl As AcDb.Polyline = DirectCast(Entity, AcDb.Polyline)
                                    ' Closed with exactly four vertices is the whole rectangle
                                    ' test, so any closed quadrilateral passes, bulged ones
                                    ' included; the centre comes from GetCenter2d applied to the
                                    ' corners of the geometric extents.
                                    If pl.Closed AndAlso pl.NumberOfVertices = 4 Then
                                        Dim rectCenter As AcGePoint3d = Common.AutoCad.Geometry.GetCenter2d(Entity.GeometricExtents.MinPoint, Entity.GeometricExtents.MaxPoint)
                                        If PointSearcher.OverlapPoint(rectCenter) = False Then
                                            Dim Point As New _Point(rectCenter)
                                            ' The perimeter after gfRound4 is the group key;
                                            ' rectangles whose rounded perimeters are equal share
                                            ' one layer.
                                            Point.GroupNumber = RalriLia.RalriLiaGeometry.gfRound4(pl.Length)
                                            RectCenterList.Add(Point)
                                        End If
                                    End If

                                Case TypeOf Entity Is AcDb.Circle
                                    Dim C As AcDb.Circle = DirectCast(Entity, AcDb.Circle)

                                    If PointSearcher.OverlapPoint(C.Center) = False Then
                                        Dim Point As New _Point(C.Center)
                                        ' Circle groups key on the exact radius, so radii that
                                        ' differ only in a far decimal place end up in different
                                        ' groups and on different layers.
                                        Point.GroupNumber = C.Radius
                                        CircleCenterList.Add(Point)
                                    End If

                                Case TypeOf Entity Is AcDb.BlockReference
                                    PointSearcher.Add(DirectCast(Entity, AcDb.BlockReference).Position)
                            End Select
                        Next

                        ' Open polylines, other shapes and suppressed centres all lead here when
                        ' nothing qualified; the uncommitted transaction is discarded.
                        If CircleCenterList.Count = 0 AndAlso RectCenterList.Count = 0 Then
                            ED.WriteMessage(vbLf & CommandDescription & " - 심을 곳이 없습니다")
                            Exit Sub
                        End If

                        '레이어 생성
                        Dim acLyrTbl As AcDb.LayerTable = Trans.GetObject(DB.LayerTableId, AcDb.OpenMode.ForWrite)

                        ' Unlike WriteTempAtLineEndPoint, no fixed layer is created; every layer
                        ' comes from the group loops below.
                        Dim KKK150BlockID As AcDb.ObjectId = CreateKKK150Block(Trans, DB.BlockTableId)

                        '블록 삽입 
                        Dim acBlkTblRec As AcDb.BlockTableRecord = Trans.GetObject(DB.CurrentSpaceId, AcDb.OpenMode.ForWrite)
                        ' -1.0 can never equal a radius or a perimeter, so the first point always
                        ' opens a new group.
                        Dim CurrentGroupNumber As Double = -1.0
                        ' Incremented before first use, so the first circle group is 9001; the
                        ' index drives both the layer name and the colour GetLayerColorIndexByMod6
                        ' returns.
                        Dim CurrentColumnIdx As Integer = 9000
                        Dim CurrentLayerName As String = ""
                        Dim CurrentLayerColorIdx As Integer

                        ' Ascending sort followed by a reverse loop visits the largest size first.
                        ' Example: radii 50, 80, 50 sort to 50, 50, 80; 80 opens group 9001 and
                        ' the two 50s share 9002. Because equal values sit next to each other
                        ' after sorting, a group never splits across two layers.
                        CircleCenterList.Sort(Function(a, b) a.GroupNumber.CompareTo(b.GroupNumber))
                        For Cnt As Integer = CircleCenterList.Count - 1 To 0 Step -1
                            Dim CircleCenter As _Point = CircleCenterList(Cnt)

                            If CurrentGroupNumber <> CircleCenter.GroupNumber Then
                                CurrentColumnIdx += 1
                                CurrentLayerColorIdx = Admin.AutoCad.Layer.GetLayerColorIndexByMod6(CurrentColumnIdx)
                                CurrentLayerName = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(CurrentColumnIdx)
                                ' CreateLayer is called once per group, when the first point of
                                ' that group is met.
                                Admin.AutoCad.Layer.CreateLayer(Trans, DB, acLyrTbl, CurrentLayerName, CurrentLayerColorIdx)
                                CurrentGroupNumber = CircleCenter.GroupNumber
                            End If

                            Dim acBlkRef As New AcDb.BlockReference(CircleCenter.Position, KKK150BlockID)
                            acBlkRef.Layer = CurrentLayerName
                            acBlkTblRec.AppendEntity(acBlkRef)

                            Trans.AddNewlyCreatedDBObject(acBlkRef, True)
                            BlockCount += 1
                        Next

                        ' Rectangles restart at 9500 so their first layer is 9501; circle and
                        ' rectangle layers only collide when there are more than 500 circle
                        ' groups.
                        CurrentGroupNumber = -1.0
                        CurrentColumnIdx = 9500
                        RectCenterList.Sort(Function(a, b) a.GroupNumber.CompareTo(b.GroupNumber))
                        For Cnt As Integer = RectCenterList.Count - 1 To 0 Step -1
                            Dim RectCenter As _Point = RectCenterList(Cnt)

                            If CurrentGroupNumber <> RectCenter.GroupNumber Then
                                CurrentColumnIdx += 1
                                CurrentLayerColorIdx = Admin.AutoCad.Layer.GetLayerColorIndexByMod6(CurrentColumnIdx)
                                CurrentLayerName = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(CurrentColumnIdx)
                                Admin.AutoCad.Layer.CreateLayer(Trans, DB, acLyrTbl, CurrentLayerName, CurrentLayerColorIdx)
                                CurrentGroupNumber = RectCenter.GroupNumber
                            End If

                            Dim acBlkRef As New AcDb.BlockReference(RectCenter.Position, KKK150BlockID)
                            acBlkRef.Layer = CurrentLayerName
                            acBlkTblRec.AppendEntity(acBlkRef)

                            Trans.AddNewlyCreatedDBObject(acBlkRef, True)
                            BlockCount += 1
                        Next

                        Trans.Commit()

                        ED.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & CStr(BlockCount) & " 개)")
                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(ED, CommandDescription, ex)
                        Exit Sub
                    End Try
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Same as WriteTempAtCircleRect, except that accepted centres also join the exclusion
        ''' list. Any centre within 150 of an earlier accepted centre or insert, 150 itself
        ''' included, is skipped by IsAblePointRadius150.
        ''' </summary>
        Public Sub WriteTempAtCircleRectOld()

            Dim CommandDescription As String = "깨진 블록에 임시블록 심기"

            Dim ED As AcEd.Editor = AcAp.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(ED, CommandDescription)
            Dim DB As AcDb.Database = ED.Document.Database
            Dim userSel As AcEd.SelectionSet = GetUserSelectCirclePolylineSolTypeBlock(ED)
            Dim BlockCount As Integer

            If userSel IsNot Nothing Then

                Using Trans As AcDb.Transaction = DB.TransactionManager.StartTransaction()
                    Try

                        '중복 위치 점을 찾기 위함
                        Dim TempPointList As New List(Of AcGePoint3d)

                        'Circle Center 얻어오기
                        Dim CircleCenterList As New List(Of _Point)
                        Dim RectCenterList As New List(Of _Point)

                        For Each selectedObject As AcEd.SelectedObject In userSel

                            Dim Entity As AcDb.Entity = Trans.GetObject(selectedObject.ObjectId, AcDb.OpenMode.ForRead)
                            Select Case True
                                Case TypeOf Entity Is AcDb.Polyline
                                    Dim pl As AcDb.Polyline = DirectCast(Entity, AcDb.Polyline)
                                    If pl.Closed AndAlso pl.NumberOfVertices = 4 Then
                                        Dim rectCenter As AcGePoint3d = Common.AutoCad.Geometry.GetCenter2d(Entity.GeometricExtents.MinPoint, Entity.GeometricExtents.MaxPoint)
                                        If IsAblePointRadius150(TempPointList, rectCenter) Then
                                            Dim Point As New _Point(rectCenter)
                                            Point.GroupNumber = RalriLia.RalriLiaGeometry.gfRound4(pl.Length)
                                            RectCenterList.Add(Point)
                                            TempPointList.Add(rectCenter)
                                        End If
                                    End If

                                Case TypeOf Entity Is AcDb.Circle
                                    Dim C As AcDb.Circle = DirectCast(Entity, AcDb.Circle)

                                    If IsAblePointRadius150(TempPointList, C.Center) Then
                                        Dim Point As New _Point(C.Center)
                                        Point.GroupNumber = C.Radius
                                        CircleCenterList.Add(Point)
                                        TempPointList.Add(C.Center)
                                    End If

                                Case TypeOf Entity Is AcDb.BlockReference
                                    ' Insert positions share the list with accepted centres and
                                    ' suppress later centres in the same way.
                                    TempPointList.Add(DirectCast(Entity, AcDb.BlockReference).Position)
                            End Select
                        Next

                        If CircleCenterList.Count = 0 AndAlso RectCenterList.Count = 0 Then
                            ED.WriteMessage(vbLf & CommandDescription & " - 심을 곳이 없습니다")
                            Exit Sub
                        End If

                        '레이어 생성
                        Dim acLyrTbl As AcDb.LayerTable = Trans.GetObject(DB.LayerTableId, AcDb.OpenMode.ForWrite)

                        Dim KKK150BlockID As AcDb.ObjectId = CreateKKK150Block(Trans, DB.BlockTableId)

                        '블록 삽입 
                        Dim acBlkTblRec As AcDb.BlockTableRecord = Trans.GetObject(DB.CurrentSpaceId, AcDb.OpenMode.ForWrite)
                        Dim CurrentGroupNumber As Double = -1.0
                        Dim CurrentColumnIdx As Integer = 9000
                        Dim CurrentLayerName As String = ""
                        Dim CurrentLayerColorIdx As Integer

                        CircleCenterList.Sort(Function(a, b) a.GroupNumber.CompareTo(b.GroupNumber))
                        For Cnt As Integer = CircleCenterList.Count - 1 To 0 Step -1
                            Dim CircleCenter As _Point = CircleCenterList(Cnt)

                            If CurrentGroupNumber <> CircleCenter.GroupNumber Then
                                CurrentColumnIdx += 1
                                CurrentLayerColorIdx = Admin.AutoCad.Layer.GetLayerColorIndexByMod6(CurrentColumnIdx)
                                CurrentLayerName = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(CurrentColumnIdx)
                                Admin.AutoCad.Layer.CreateLayer(Trans, DB, acLyrTbl, CurrentLayerName, CurrentLayerColorIdx)
                                CurrentGroupNumber = CircleCenter.GroupNumber
                            End If

                            Dim acBlkRef As New AcDb.BlockReference(CircleCenter.Position, KKK150BlockID)
                            acBlkRef.Layer = CurrentLayerName
                            acBlkTblRec.AppendEntity(acBlkRef)

                            Trans.AddNewlyCreatedDBObject(acBlkRef, True)
                            BlockCount += 1
                        Next

                        CurrentGroupNumber = -1.0
                        CurrentColumnIdx = 9500
                        RectCenterList.Sort(Function(a, b) a.GroupNumber.CompareTo(b.GroupNumber))
                        For Cnt As Integer = RectCenterList.Count - 1 To 0 Step -1
                            Dim RectCenter As _Point = RectCenterList(Cnt)

                            If CurrentGroupNumber <> RectCenter.GroupNumber Then
                                CurrentColumnIdx += 1
                                CurrentLayerColorIdx = Admin.AutoCad.Layer.GetLayerColorIndexByMod6(CurrentColumnIdx)
                                CurrentLayerName = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(CurrentColumnIdx)
                                Admin.AutoCad.Layer.CreateLayer(Trans, DB, acLyrTbl, CurrentLayerName, CurrentLayerColorIdx)
                                CurrentGroupNumber = RectCenter.GroupNumber
                            End If

                            Dim acBlkRef As New AcDb.BlockReference(RectCenter.Position, KKK150BlockID)
                            acBlkRef.Layer = CurrentLayerName
                            acBlkTblRec.AppendEntity(acBlkRef)

                            Trans.AddNewlyCreatedDBObject(acBlkRef, True)
                            BlockCount += 1
                        Next

                        Trans.Commit()

                        ED.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & CStr(BlockCount) & " 개)")
                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(ED, CommandDescription, ex)
                        Exit Sub
                    End Try
                End Using
            End If
        End Sub

        ''' <summary>
        ''' True when no listed point lies within 100 in plan; a distance of exactly 100 counts as
        ''' too close. The scan is linear and stops at the first hit. An empty list always gives
        ''' True.
        ''' </summary>
        Private Function IsAblePointRadius100(ByRef PointList As List(Of AcGePoint3d), ByVal Point As AcGePoint3d) As Boolean
            For Each P As AcGePoint3d In PointList
                If Common.AutoCad.Geometry.GetLineLength2d(P, Point) <= _CircleRadius100 Then Return False
            Next
            Return True
        End Function
        ''' <summary>
        ''' Same inclusive test with _CircleRadius150.
        ''' </summary>
        Private Function IsAblePointRadius150(ByRef PointList As List(Of AcGePoint3d), ByVal Point As AcGePoint3d) As Boolean
            For Each P As AcGePoint3d In PointList
                If Common.AutoCad.Geometry.GetLineLength2d(P, Point) <= _CircleRadius150 Then Return False
            Next
            Return True
        End Function

        ''' <summary>
        ''' Puts a -Sol-E1 circle block at the insertion point of each selected block of any name,
        ''' unless PointSeeker2d reports that spot as taken. Each placed position is added to the
        ''' seeker, so duplicate positions in the selection get a single block.
        ''' </summary>
        Public Sub WriteAtBlockPoint()

            Dim CommandDescription As String = "블록에 부속 심기"
            Dim ED As AcEd.Editor = AcAp.Application.DocumentManager.MdiActiveDocument.Editor

            Admin.AutoCad.Editor.WriteMessage(ED, CommandDescription)

            Dim DB As AcDb.Database = ED.Document.Database
            Dim userSel As AcEd.SelectionSet = GetUserSelectBlock(ED)
            Dim pipeSel As AcEd.SelectionSet

            Dim BlockCount As Integer
            If userSel IsNot Nothing Then
                pipeSel = GetPipeBlockAll(ED)

                Using Trans As AcDb.Transaction = DB.TransactionManager.StartTransaction()
                    Try

                        ' Seeded from every -Sol-E1 insert in the drawing; when there is none,
                        ' GetBlockPositions receives Nothing in place of an id array.
                        Dim PointSeeker As New Common.AutoCad.PointSeeker2d(Common.AutoCad.Entity.GetBlockPositions(Trans, If(pipeSel Is Nothing, Nothing, pipeSel.GetObjectIds)), 2)

                        '레이어 생성
                        Dim acLyrTbl As AcDb.LayerTable = Trans.GetObject(DB.LayerTableId, AcDb.OpenMode.ForWrite)
                        Admin.AutoCad.Layer.CreateLayer(Trans, DB, acLyrTbl, "-Sol-E1", 2)
                        Dim CircleBlockID As AcDb.ObjectId = Common.AutoCad.Block.NewCircleBlock(Trans, DB.BlockTableId, "-Sol-E1", _CircleRadius15)

                        '블록 삽입 
                        Dim acBlkTblRec As AcDb.BlockTableRecord = Trans.GetObject(DB.CurrentSpaceId, AcDb.OpenMode.ForWrite)
                        ' All inserts share one transaction, so an exception rolls back the whole
                        ' batch and the summary is not printed.
                        For Each selectedObject As AcEd.SelectedObject In userSel

                            ' The selection filter admits only inserts, so every selected id
                            ' converts to a BlockReference here.
                            Dim BlockReference As AcDb.BlockReference = Trans.GetObject(selectedObject.ObjectId, AcDb.OpenMode.ForRead)
                            If PointSeeker.OverlapPoint(BlockReference.Position) = False Then

                                Dim acBlkRef As New AcDb.BlockReference(BlockReference.Position, CircleBlockID)
                                acBlkRef.Layer = "-Sol-E1"
                                acBlkTblRec.AppendEntity(acBlkRef)

                                Trans.AddNewlyCreatedDBObject(acBlkRef, True)
                                PointSeeker.Add(BlockReference.Position)
                                BlockCount += 1
                            End If
                        Next

                        Trans.Commit()

                        ED.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & CStr(BlockCount) & " 개)")
                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(ED, CommandDescription, ex)
                        Exit Sub
                    End Try
                End Using
            End If
        End Sub

        '자동 부속 블럭 심기
        Public Sub WriteAtLineEndPoint(ByVal Fast As Boolean)
            ' Gathers the selected -#### lines and every existing -Sol-E1 insert as id lists and
            ' hands them to WriteAtLineEndPoint_AtLockDocument. IsDescription is passed as False
            ' because the description was already printed here. Fast selects the PointSearcher2d
            ' path instead of the parallel linear scan.
            Dim CommandDescription As String = "자동 관부속 블록 심기"

            Dim ED As AcEd.Editor = AcAp.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(ED, CommandDescription)
            Dim DB As AcDb.Database = ED.Document.Database
            Dim LineSelectionSet As AcEd.SelectionSet = GetUserSelectSolTypeLine(ED)
            Dim PipeSelectionSet As AcEd.SelectionSet

            Dim LineObjectIdList As List(Of AcDb.ObjectId)
            Dim PipeBlockObjectIdList As List(Of AcDb.ObjectId)

            If LineSelectionSet IsNot Nothing Then

                LineObjectIdList = New List(Of AcDb.ObjectId)
                For Each selectedObject As AcEd.SelectedObject In LineSelectionSet
                    LineObjectIdList.Add(selectedObject.ObjectId)
                Next

                ' Existing fittings come from the whole drawing, not from the user's selection, so
                ' no new fitting lands near any of them.
                PipeSelectionSet = GetPipeBlockAll(ED)
                PipeBlockObjectIdList = New List(Of AcDb.ObjectId)
                ' With no -Sol-E1 insert the list stays empty rather than Nothing, since
                ' GetBlockPoints iterates it.
                If PipeSelectionSet IsNot Nothing Then
                    For Each selectedObject As AcEd.SelectedObject In PipeSelectionSet
                        PipeBlockObjectIdList.Add(selectedObject.ObjectId)
                    Next
                End If

                WriteAtLineEndPoint_AtLockDocument(LineObjectIdList, PipeBlockObjectIdList, False, Fast)

            End If
        End Sub

        ''' <summary>
        ''' Places a -Sol-E1 circle block at each distinct line end that is not within 30 of an
        ''' existing fitting or of one placed earlier in the same call. It locks the document
        ''' itself, so it can be called with plain id lists outside a prompting command. All reads,
        ''' inserts and the single Commit happen under that lock.
        ''' </summary>
        Public Sub WriteAtLineEndPoint_AtLockDocument(ByVal LineObjectIdList As List(Of AcDb.ObjectId), ByVal BlockObjectIdList As List(Of AcDb.ObjectId), ByVal IsDescription As Boolean, ByVal Fast As Boolean)
            Dim CommandDescription As String = "자동 관부속 블록 심기"
            Dim ED As AcEd.Editor = AcAp.Application.DocumentManager.MdiActiveDocument.Editor
            If IsDescription Then Admin.AutoCad.Editor.WriteMessage(ED, CommandDescription)
            Dim DB As AcDb.Database = ED.Document.Database
            ' The lock is released when the outer Using ends, after the transaction has been
            ' committed or abandoned.
            Dim LD As AcAp.DocumentLock = ED.Document.LockDocument
            Using LD
                Using Trans As AcDb.Transaction = DB.TransactionManager.StartTransaction()
                    Try
                        ' In the non-Fast path this list grows as blocks are placed, so it holds
                        ' both the old and the new fittings.
                        Dim PipeBlockPointList As List(Of AcGePoint3d) = GetBlockPoints(Trans, BlockObjectIdList)

                        '선 시작/끝점 얻기
                        Dim LineEndPointDict As New Dictionary(Of String, _Block)
                        ' Ends are merged by _Block.Key, rounded to two decimals. Ends (10.004, 5)
                        ' and (10.001, 5) both give "10|5" and yield one candidate. Ends at 10.004
                        ' and 10.006 round to "10" and "10.01" and stay separate, leaving the
                        ' overlap test to settle them.
                        For Each LineObjectID As AcDb.ObjectId In LineObjectIdList
                            ' Every id must be a Line; any other entity fails the implicit
                            ' conversion, and the Catch reports it and ends the command.
                            Dim Line As AcDb.Line = Trans.GetObject(LineObjectID, AcDb.OpenMode.ForRead)

                            Dim S As New _Block(Line.StartPoint)
                            If LineEndPointDict.ContainsKey(S.Key) = False Then
                                LineEndPointDict.Add(S.Key, S)
                            End If

                            Dim E As New _Block(Line.EndPoint)
                            If LineEndPointDict.ContainsKey(E.Key) = False Then
                                LineEndPointDict.Add(E.Key, E)
                            End If
                        Next

                        '레이어 생성
                        Dim acLyrTbl As AcDb.LayerTable = Trans.GetObject(DB.LayerTableId, AcDb.OpenMode.ForWrite)
                        Admin.AutoCad.Layer.CreateLayer(Trans, DB, acLyrTbl, "-Sol-E1", 2)

                        'Block Definition
                        Dim R As Double = _CircleRadius15
                        Dim CircleBlockID As AcDb.ObjectId = Common.AutoCad.Block.NewCircleBlock(Trans, DB.BlockTableId, "-Sol-E1", R)
                        Dim acBlkTblRec As AcDb.BlockTableRecord = Trans.GetObject(DB.CurrentSpaceId, AcDb.OpenMode.ForWrite)
                        ' R * 2 = 30, the same separation the parallel path gets from
                        ' _CircleLength30.
                        Dim PointSeeker As New Common.AutoCad.PointSearcher2d(PipeBlockPointList, R * 2)

                        Dim BlockCount As Integer
                        Dim blockListCount As Integer

                        For Each point As _Block In LineEndPointDict.Values
                            Dim LineEndPoint As AcGePoint3d = point.Position

                            ' Fast asks the PointSearcher2d; otherwise the candidate is compared
                            ' against every known point in parallel.
                            If Fast Then
                                If PointSeeker.OverlapPoint(LineEndPoint) = False Then
                                Else
                                    Continue For
                                End If
                            Else
                                If IsBlockOverlapBySeqParallelFor(PipeBlockPointList, LineEndPoint, blockListCount) Then Continue For
                            End If

                            '삽입될 현 위치에 이미 설치된 배관 부속 블럭에 겹치면
                            Dim acBlkRef As New AcDb.BlockReference(LineEndPoint, CircleBlockID)
                            acBlkRef.Layer = "-Sol-E1"
                            acBlkTblRec.AppendEntity(acBlkRef)

                            Trans.AddNewlyCreatedDBObject(acBlkRef, True)
                            ' The new position goes into whichever structure the chosen path
                            ' queries, so later ends within 30 of it are skipped.
                            If Fast Then
                                PointSeeker.Add(LineEndPoint)
                            Else
                                ' Appended only after IsBlockOverlapBySeqParallelFor has returned,
                                ' so the list never changes while the parallel loop is reading it.
                                PipeBlockPointList.Add(LineEndPoint)
                            End If
                            BlockCount += 1
                        Next
                        If Fast Then blockListCount = PointSeeker.SearchCount
                        Trans.Commit()

                        ED.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & CStr(BlockCount) & " 개)")
                        LineEndPointDict.Clear()
                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(ED, CommandDescription, ex)
                        Exit Sub
                    End Try
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Returns the insertion point of each id in list order. Every id must refer to a
        ''' BlockReference; any other object makes DirectCast throw, and the exception reaches the
        ''' caller's Catch. An empty list gives an empty result.
        ''' </summary>
        Public Shared Function GetBlockPoints(ByVal Trans As AcDb.Transaction, ByVal ObjectIdList As List(Of AcDb.ObjectId)) As List(Of AcGePoint3d)
            Dim ReturnVal As New List(Of AcGePoint3d)
            For Each ObjectId As AcDb.ObjectId In ObjectIdList
                ReturnVal.Add(DirectCast(Trans.GetObject(ObjectId, AcDb.OpenMode.ForRead), AcDb.BlockReference).Position)
            Next
            Return ReturnVal
        End Function

        '삭제
        Public Sub Delete()
            ' Erases the user-selected -Sol-E1 inserts. Each one is opened for write while its id
            ' is collected. Erase.ObjectIds runs inside the transaction, and ReclaimMemory gets
            ' the same ids only after Commit.
            Dim CommandDescription As String = "관부속 삭제"

            Dim ED As AcEd.Editor = AcAp.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(ED, CommandDescription)
            Dim DB As AcDb.Database = ED.Document.Database
            Dim userSel As AcEd.SelectionSet = GetUserSelectPipeBlock(ED)
            Dim BlockCount As Integer

            If Not userSel Is Nothing Then

                Using Trans As AcDb.Transaction = DB.TransactionManager.StartTransaction()
                    Try

                        'Block Removing
                        Dim EntityIdList As New AcDb.ObjectIdCollection

                        For Each selectedObject As AcEd.SelectedObject In userSel

                            Dim BlockReference As AcDb.BlockReference = Trans.GetObject(selectedObject.ObjectId, AcDb.OpenMode.ForWrite)

                            EntityIdList.Add(BlockReference.ObjectId)
                            ' The count equals the number of selected inserts and is reported even
                            ' though erasing happens afterwards in one call.
                            BlockCount += 1
                        Next

                        Common.AutoCad.Erase.ObjectIds(ED, Trans, EntityIdList)
                        Trans.Commit()
                        Common.AutoCad.Erase.ReclaimMemory(ED, EntityIdList)

                        ED.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & CStr(BlockCount) & " 개)")
                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(ED, CommandDescription, ex)
                        Exit Sub
                    End Try
                End Using
            End If
        End Sub

        ''' <summary>
        ''' 레듀셔 만드는 함수
        ''' </summary>
        Public Sub MakeReducer()
            ' Turns three-way junctions into reducers. For each selected -Sol-E1 insert with
            ' exactly three -#### line ends within 15, WriteReducer trims at most one line and
            ' adds one segment. LineCount counts blocks where a segment was written.
            Const CommandDescription As String = "선 레듀셔 라인 만들기"

            Dim ED As AcEd.Editor = AcAp.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(ED, CommandDescription)
            Dim DB As AcDb.Database = ED.Document.Database
            Dim userSel As AcEd.SelectionSet = GetUserSelectBlockAndLine(ED)
            Dim LineCount As Integer

            If userSel IsNot Nothing Then

                Using Trans As AcDb.Transaction = DB.TransactionManager.StartTransaction()
                    Try

                        '심겨진 블록 관부속 블록의 위치를 저장한다.
                        Dim BlockList As New List(Of _Block)

                        '선을 저장한다.
                        Dim LineList As New List(Of AcDb.Line)

                        For Each selectedObject As AcEd.SelectedObject In userSel

                            ' Opened for write because WriteReducer later moves the attached end
                            ' of a trimmed line through this same object.
                            Dim E As AcDb.Entity = Trans.GetObject(selectedObject.ObjectId, AcDb.OpenMode.ForWrite)

                            Select Case True
                                Case TypeOf E Is AcDb.Line
                                    Dim Line As AcDb.Line = DirectCast(E, AcDb.Line)
                                    LineList.Add(Line)
                                    ' Selected lines below _ReducerMaxLength are taken as reducer
                                    ' segments already in place. Their keys are registered so that
                                    ' no new segment with the same key is written.
                                    If Line.Length < _ReducerMaxLength Then
                                        Dim Str As String = GetStringOldReducerLine(Line)
                                        If Not _OldReducerDict.ContainsKey(Str) Then _OldReducerDict.Add(Str, True)
                                    End If
                                Case TypeOf E Is AcDb.BlockReference
                                    Dim BR As AcDb.BlockReference = DirectCast(E, AcDb.BlockReference)
                                    BlockList.Add(New _Block(BR.Position))
                            End Select
                        Next

                        ' With no blocks nothing can attach, and the transaction is discarded, but
                        ' keys registered above stay in _OldReducerDict.
                        If BlockList.Count = 0 Then
                            ED.WriteMessage(vbLf & CommandDescription & " - 블록이 없습니다")
                            Exit Sub
                        End If

                        Dim Blocks(BlockList.Count - 1) As _Block
                        BlockList.CopyTo(Blocks)
                        BlockList.Clear()

                        '블록에 영향 받는 선 찾기
                        Dim BlockRecord As AcDb.BlockTableRecord = Trans.GetObject(DB.CurrentSpaceId, AcDb.OpenMode.ForWrite)

                        ' All attachments are found before any end is moved, so trimming at one
                        ' block cannot change which lines count as attached at another block in
                        ' the same run.
                        For Each B As _Block In Blocks
                            Me.SetAttachLine(B, LineList)
                        Next

                        For Each B As _Block In Blocks
                            ' Exactly three attached ends are needed. A line whose both ends lie
                            ' within 15 of the block counts twice, and blocks without any touching
                            ' line still have a Nothing list.
                            If B.AttachedPointList IsNot Nothing AndAlso B.AttachedPointList.Count = 3 Then
                                If WriteReducer(Trans, BlockRecord, B) Then LineCount += 1
                            End If
                        Next

                        Trans.Commit()

                        ED.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & CStr(LineCount) & " 개)")

                        Blocks = Nothing

                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(ED, CommandDescription, ex)
                        Exit Sub
                    End Try
                End Using
            End If
        End Sub

        ''' <summary>
        ''' 소화선 레듀셔 만드는 함수
        ''' </summary>
        Public Sub MakeReducer_FireEquipment()
            ' Same collection and two-pass attachment as MakeReducer, but only blocks where
            ' exactly two line ends meet are handed to WriteReducer_FireEquipment.
            Const CommandDescription As String = "소화선 레듀셔 라인 만들기"

            Dim ED As AcEd.Editor = AcAp.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(ED, CommandDescription)
            Dim DB As AcDb.Database = ED.Document.Database
            Dim userSel As AcEd.SelectionSet = GetUserSelectBlockAndLine(ED)
            Dim LineCount As Integer

            If userSel IsNot Nothing Then

                Using Trans As AcDb.Transaction = DB.TransactionManager.StartTransaction()
                    Try

                        '심겨진 블록 관부속 블록의 위치를 저장한다.
                        Dim BlockList As New List(Of _Block)

                        '선을 저장한다.
                        Dim LineList As New List(Of AcDb.Line)

                        For Each selectedObject As AcEd.SelectedObject In userSel

                            Dim E As AcDb.Entity = Trans.GetObject(selectedObject.ObjectId, AcDb.OpenMode.ForWrite)

                            Select Case True
                                Case TypeOf E Is AcDb.Line
                                    Dim Line As AcDb.Line = DirectCast(E, AcDb.Line)
                                    LineList.Add(Line)
                                    If Line.Length < _ReducerMaxLength Then
                                        Dim Str As String = GetStringOldReducerLine(Line)
                                        If Not _OldReducerDict.ContainsKey(Str) Then _OldReducerDict.Add(Str, True)
                                    End If
                                Case TypeOf E Is AcDb.BlockReference
                                    Dim BR As AcDb.BlockReference = DirectCast(E, AcDb.BlockReference)
                                    BlockList.Add(New _Block(BR.Position))
                            End Select
                        Next

                        If BlockList.Count = 0 Then
                            ED.WriteMessage(vbLf & CommandDescription & " - 블록이 없습니다")
                            Exit Sub
                        End If

                        Dim Blocks(BlockList.Count - 1) As _Block
                        BlockList.CopyTo(Blocks)
                        BlockList.Clear()

                        '블록에 영향 받는 선 찾기
                        Dim BlockRecord As AcDb.BlockTableRecord = Trans.GetObject(DB.CurrentSpaceId, AcDb.OpenMode.ForWrite)

                        For Each B As _Block In Blocks
                            Me.SetAttachLine(B, LineList)
                        Next

                        For Each B As _Block In Blocks
                            ' Blocks where three or four ends meet are left to the other reducer
                            ' commands.
                            If B.AttachedPointList IsNot Nothing AndAlso B.AttachedPointList.Count = 2 Then
                                If WriteReducer_FireEquipment(Trans, BlockRecord, B) Then LineCount += 1
                            End If
                        Next

                        Trans.Commit()

                        ED.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & CStr(LineCount) & " 개)")

                        Blocks = Nothing

                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(ED, CommandDescription, ex)
                        Exit Sub
                    End Try
                End Using
            End If
        End Sub

        ''' <summary>
        ''' 교차선 레듀셔 만드는 함수
        ''' </summary>
        ''' <remarks>길이 교차 기능하도록 추가 수정 2017 05 08</remarks>
        Public Sub MakeReducer_Cross()
            ' Same flow as MakeReducer for blocks where exactly four line ends meet.
            ' WriteReducer_Cross can add up to two segments per block, so its return value is
            ' summed instead of counting one per block.
            Const CommandDescription As String = "교차선 레듀셔 라인 만들기"

            Dim ED As AcEd.Editor = AcAp.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(ED, CommandDescription)
            Dim DB As AcDb.Database = ED.Document.Database
            Dim userSel As AcEd.SelectionSet = GetUserSelectBlockAndLine(ED)
            Dim LineCount As Integer

            If userSel IsNot Nothing Then

                Using Trans As AcDb.Transaction = DB.TransactionManager.StartTransaction()
                    Try

                        '심겨진 블록 관부속 블록의 위치를 저장한다.
                        Dim BlockList As New List(Of _Block)

                        '선을 저장한다.
                        Dim LineList As New List(Of AcDb.Line)
                        For Each selectedObject As AcEd.SelectedObject In userSel

                            Dim E As AcDb.Entity = Trans.GetObject(selectedObject.ObjectId, AcDb.OpenMode.ForWrite)

                            Select Case True
                                Case TypeOf E Is AcDb.Line
                                    Dim Line As AcDb.Line = DirectCast(E, AcDb.Line)
                                    LineList.Add(Line)
                                    If Line.Length < _ReducerMaxLength Then
                                        Dim Str As String = GetStringOldReducerLine(Line)
                                        If Not _OldReducerDict.ContainsKey(Str) Then _OldReducerDict.Add(Str, True)
                                    End If
                                Case TypeOf E Is AcDb.BlockReference
                                    Dim BR As AcDb.BlockReference = DirectCast(E, AcDb.BlockReference)
                                    BlockList.Add(New _Block(BR.Position))
                            End Select
                        Next

                        If BlockList.Count = 0 Then
                            ED.WriteMessage(vbLf & CommandDescription & " - 블록이 없습니다")
                            Exit Sub
                        End If

                        Dim Blocks(BlockList.Count - 1) As _Block
                        BlockList.CopyTo(Blocks)
                        BlockList.Clear()

                        '블록에 영향 받는 선 찾기
                        Dim BlockRecord As AcDb.BlockTableRecord = Trans.GetObject(DB.CurrentSpaceId, AcDb.OpenMode.ForWrite)
                        ' Opened for write because WriteReducer_Cross may create the stepped-up
                        ' layers it assigns.
                        Dim LayerTable As AcDb.LayerTable = Trans.GetObject(DB.LayerTableId, AcDb.OpenMode.ForWrite)
                        For Each B As _Block In Blocks
                            Me.SetAttachLine(B, LineList)
                        Next

                        For Each B As _Block In Blocks
                            If B.AttachedPointList IsNot Nothing AndAlso B.AttachedPointList.Count = 4 Then
                                LineCount += WriteReducer_Cross(Trans, BlockRecord, DB, LayerTable, B)
                            End If
                        Next

                        Trans.Commit()

                        ED.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & CStr(LineCount) & " 개)")

                        Blocks = Nothing

                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(ED, CommandDescription, ex)
                        Exit Sub
                    End Try
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Keys a selected line by its two points after gfGetMinMaxPoints orders them, as X|Y|X|Y
        ''' with Z dropped and the default Double-to-string conversion. Keys therefore match only on
        ''' exactly equal coordinates.
        ''' </summary>
        Private Function GetStringOldReducerLine(ByVal Line As AcDb.Line) As String
            Dim MinMaxPoints As AcGePoint3d() = RalriLia.RalriLiaGeometry.gfGetMinMaxPoints(Line.StartPoint, Line.EndPoint)
            Return MinMaxPoints(0).X & "|" & MinMaxPoints(0).Y & "|" & MinMaxPoints(1).X & "|" & MinMaxPoints(1).Y
        End Function
        ''' <summary>
        ''' Same X|Y|X|Y form built from the points in the order given, without reordering; every
        ''' reducer writer passes the block position first and the new point second.
        ''' </summary>
        Private Function GetStringOldReducerLine(ByVal StartPoint As AcGePoint3d, ByVal EndPoint As AcGePoint3d) As String
            Return StartPoint.X & "|" & StartPoint.Y & "|" & EndPoint.X & "|" & EndPoint.Y
        End Function

        ''' <summary>
        ''' 레듀셔 만드는 함수 (DWG 모듈 내부에서 사용되는 함수이며, 다른 외부 모듈에서는 사용할 수 없음)
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub MakeReducer_AtLockDocument(ByVal LineList As List(Of AcDb.ObjectId), ByVal BlockList As List(Of AcDb.ObjectId))

            ' Non-interactive counterpart of MakeReducer, with blocks and lines passed as id lists
            ' and the document locked here. Block ids must be BlockReferences and line ids Lines;
            ' otherwise the implicit conversion throws into the Catch.
            Const CommandDescription As String = "선 레듀셔 라인 만들기"

            Dim ED As AcEd.Editor = AcAp.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(ED, CommandDescription)
            Dim DB As AcDb.Database = ED.Document.Database
            Dim LineCount As Integer
            Dim LD As AcAp.DocumentLock = ED.Document.LockDocument

            Using LD
                Using Trans As AcDb.Transaction = DB.TransactionManager.StartTransaction()
                    Try

                        '심겨진 블록 관부속 블록의 위치를 저장한다.
                        Dim CircleBlockList As New List(Of _Block)
                        For Each ObjectID As AcDb.ObjectId In BlockList
                            Dim BR As AcDb.BlockReference = Trans.GetObject(ObjectID, AcDb.OpenMode.ForWrite)
                            CircleBlockList.Add(New _Block(BR.Position))
                        Next

                        ' Blocks are read before lines here, so with no blocks the command stops
                        ' before any line key reaches _OldReducerDict, unlike the interactive
                        ' MakeReducer.
                        If CircleBlockList.Count = 0 Then
                            ED.WriteMessage(vbLf & CommandDescription & " - 블록이 없습니다")
                            Exit Sub
                        End If

                        '선을 저장한다.
                        Dim LineSegmentList As New List(Of AcDb.Line)

                        For Each LineObjectId As AcDb.ObjectId In LineList

                            Dim Line As AcDb.Line = Trans.GetObject(LineObjectId, AcDb.OpenMode.ForWrite)
                            LineSegmentList.Add(Line)

                            If Line.Length < _ReducerMaxLength Then
                                Dim Str As String = GetStringOldReducerLine(Line)
                                If Not _OldReducerDict.ContainsKey(Str) Then _OldReducerDict.Add(Str, True)
                            End If

                        Next

                        Dim Blocks(CircleBlockList.Count - 1) As _Block
                        CircleBlockList.CopyTo(Blocks)
                        CircleBlockList.Clear()

                        '블록에 영향 받는 선 찾기
                        Dim BlockRecord As AcDb.BlockTableRecord = Trans.GetObject(DB.CurrentSpaceId, AcDb.OpenMode.ForWrite)


                        For Each B As _Block In Blocks
                            Me.SetAttachLine(B, LineSegmentList)
                        Next

                        For Each B As _Block In Blocks
                            ' Same three-end rule as MakeReducer.
                            If B.AttachedPointList IsNot Nothing AndAlso B.AttachedPointList.Count = 3 Then
                                If WriteReducer(Trans, BlockRecord, B) Then LineCount += 1
                            End If
                        Next

                        Trans.Commit()

                        ED.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & CStr(LineCount) & " 개)")

                        Blocks = Nothing

                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(ED, CommandDescription, ex)
                        Exit Sub
                    End Try
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' 소화선 레듀셔 만드는 함수
        ''' </summary>
        ''' <remarks>DwgFountation DataTransfer.RefineRevition 에서 사용됨.</remarks>
        Public Sub MakeReducer_FireEquipment_AtLockDocument(ByVal LineList As List(Of AcDb.ObjectId), ByVal BlockList As List(Of AcDb.ObjectId))

            ' Id-list counterpart of MakeReducer_FireEquipment, run under its own document lock;
            ' only blocks where exactly two line ends meet are processed.
            Const CommandDescription As String = "소화선 레듀셔 라인 만들기"

            Dim ED As AcEd.Editor = AcAp.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(ED, CommandDescription)
            Dim DB As AcDb.Database = ED.Document.Database
            Dim LineCount As Integer
            Dim LD As AcAp.DocumentLock = ED.Document.LockDocument

            Using LD
                Using Trans As AcDb.Transaction = DB.TransactionManager.StartTransaction()
                    Try

                        '심겨진 블록 관부속 블록의 위치를 저장한다.
                        Dim CircleBlockList As New List(Of _Block)
                        For Each ObjectID As AcDb.ObjectId In BlockList
                            Dim BR As AcDb.BlockReference = Trans.GetObject(ObjectID, AcDb.OpenMode.ForWrite)
                            CircleBlockList.Add(New _Block(BR.Position))
                        Next

                        ' As in MakeReducer_AtLockDocument, an empty block list stops the command
                        ' before any line is read or keyed.
                        If CircleBlockList.Count = 0 Then
                            ED.WriteMessage(vbLf & CommandDescription & " - 블록이 없습니다")
                            Exit Sub
                        End If

                        '선을 저장한다.
                        Dim LineSegmentList As New List(Of AcDb.Line)

                        For Each LineObjectId As AcDb.ObjectId In LineList

                            Dim Line As AcDb.Line = Trans.GetObject(LineObjectId, AcDb.OpenMode.ForWrite)
                            LineSegmentList.Add(Line)

                            If Line.Length < _ReducerMaxLength Then
                                Dim Str As String = GetStringOldReducerLine(Line)
                                If Not _OldReducerDict.ContainsKey(Str) Then _OldReducerDict.Add(Str, True)
                            End If

                        Next

                        Dim Blocks(CircleBlockList.Count - 1) As _Block
                        CircleBlockList.CopyTo(Blocks)
                        CircleBlockList.Clear()

                        '블록에 영향 받는 선 찾기
                        Dim BlockRecord As AcDb.BlockTableRecord = Trans.GetObject(DB.CurrentSpaceId, AcDb.OpenMode.ForWrite)

                        For Each B As _Block In Blocks
                            Me.SetAttachLine(B, LineSegmentList)
                        Next

                        For Each B As _Block In Blocks
                            If B.AttachedPointList IsNot Nothing AndAlso B.AttachedPointList.Count = 2 Then
                                If WriteReducer_FireEquipment(Trans, BlockRecord, B) Then LineCount += 1
                            End If
                        Next

                        Trans.Commit()

                        ED.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & CStr(LineCount) & " 개)")

                        Blocks = Nothing

                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(ED, CommandDescription, ex)
                        Exit Sub
                    End Try
                End Using
            End Using
        End Sub

        ''' <summary>
        ''' 교차선 레듀셔 만드는 함수
        ''' </summary>
        ''' <remarks>DwgFountation DataTransfer.RefineRevition 에서 사용됨.</remarks>
        Public Sub MakeReducer_Cross_AtLockDocument(ByVal LineList As List(Of AcDb.ObjectId), ByVal BlockList As List(Of AcDb.ObjectId))

            ' Id-list counterpart of MakeReducer_Cross under its own document lock; four-end
            ' blocks go to WriteReducer_Cross and its per-block counts are summed.
            Const CommandDescription As String = "교차선 레듀셔 라인 만들기"

            Dim ED As AcEd.Editor = AcAp.Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(ED, CommandDescription)
            Dim DB As AcDb.Database = ED.Document.Database
            Dim LineCount As Integer
            Dim LD As AcAp.DocumentLock = ED.Document.LockDocument

            Using LD
                Using Trans As AcDb.Transaction = DB.TransactionManager.StartTransaction()
                    Try

                        '심겨진 블록 관부속 블록의 위치를 저장한다.
                        Dim CircleBlockList As New List(Of _Block)
                        For Each ObjectID As AcDb.ObjectId In BlockList
                            Dim BR As AcDb.BlockReference = Trans.GetObject(ObjectID, AcDb.OpenMode.ForWrite)
                            CircleBlockList.Add(New _Block(BR.Position))
                        Next

                        If CircleBlockList.Count = 0 Then
                            ED.WriteMessage(vbLf & CommandDescription & " - 블록이 없습니다")
                            Exit Sub
                        End If

                        '선을 저장한다.
                        Dim LineSegmentList As New List(Of AcDb.Line)

                        For Each LineObjectId As AcDb.ObjectId In LineList

                            Dim Line As AcDb.Line = Trans.GetObject(LineObjectId, AcDb.OpenMode.ForWrite)
                            LineSegmentList.Add(Line)

                            If Line.Length < _ReducerMaxLength Then
                                Dim Str As String = GetStringOldReducerLine(Line)
                                If Not _OldReducerDict.ContainsKey(Str) Then _OldReducerDict.Add(Str, True)
                            End If

                        Next

                        Dim Blocks(CircleBlockList.Count - 1) As _Block
                        CircleBlockList.CopyTo(Blocks)
                        CircleBlockList.Clear()

                        '블록에 영향 받는 선 찾기
                        Dim BlockRecord As AcDb.BlockTableRecord = Trans.GetObject(DB.CurrentSpaceId, AcDb.OpenMode.ForWrite)
                        ' Write access is needed because WriteReducer_Cross may create layers.
                        Dim LayerTable As AcDb.LayerTable = Trans.GetObject(DB.LayerTableId, AcDb.OpenMode.ForWrite)

                        For Each B As _Block In Blocks
                            Me.SetAttachLine(B, LineSegmentList)
                        Next

                        For Each B As _Block In Blocks
                            If B.AttachedPointList IsNot Nothing AndAlso B.AttachedPointList.Count = 4 Then
                                LineCount += WriteReducer_Cross(Trans, BlockRecord, DB, LayerTable, B)
                            End If
                        Next

                        Trans.Commit()

                        ED.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & CStr(LineCount) & " 개)")

                        Blocks = Nothing

                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(ED, CommandDescription, ex)
                        Exit Sub
                    End Try
                End Using
            End Using
        End Sub

        ' 기존 레듀셔 영역과 겹치지 않으면서
        Private Function WriteReducer(ByVal Trans As AcDb.Transaction, ByVal BlockRecord As AcDb.BlockTableRecord, ByVal Block As _Block) As Boolean

            ' Tries the pairs (0,1), (0,2) and (1,2) of the three attached lines and acts on the
            ' first nearly straight pair whose layer numbers differ. The line with the smaller
            ' LayerInt is trimmed at the block, and a segment cloned from the other line is drawn
            ' between the block and the trim point. Pairs with equal LayerInt match neither branch
            ' and the next pair is tried.
            For Fix As Integer = 0 To 2
                For VH As Integer = Fix + 1 To 2
                    If Fix <> VH Then
                        Dim HorizantalLine As _BlockAttachedLine = Block.AttachedPointList(Fix)
                        Dim VerticalLine As _BlockAttachedLine = Block.AttachedPointList(VH)

                        '사이각이 175도 이상인 경우만 맵핑
                        If Common.AutoCad.Geometry.GetAngle(HorizantalLine.DestPoint, Block.Position, VerticalLine.DestPoint) < 175.0 Then Continue For

                        ' The angle is taken at the block between the two far ends, so the pair
                        ' running straight through the block passes and a perpendicular branch, at
                        ' about 90, is skipped.
                        If HorizantalLine.LayerInt > VerticalLine.LayerInt Then

                            ' Returns False outright rather than trying the next pair, so one
                            ' too-short smaller line ends the search at this block.
                            If VerticalLine.Line.Length < _ReducerMaxLength Then Return False
                            ' newPoint comes from gfGetLineOnDistancePoint with the block
                            ' position, the far end of the line to trim, and _ReducerLength.
                            Dim newPoint As AcGePoint3d = RalriLia.RalriLiaGeometry.gfGetLineOnDistancePoint(Block.Position, VerticalLine.DestPoint, _ReducerLength)
                            Dim stringOldReducerLine As String = GetStringOldReducerLine(Block.Position, newPoint)
                            ' An existing key means this segment was written earlier or exists as
                            ' a short selected line; this pair is skipped and the next one tried.
                            If _OldReducerDict.ContainsKey(stringOldReducerLine) Then Continue For
                            _OldReducerDict.Add(stringOldReducerLine, True)

                            ' The clone keeps the larger-numbered line's layer and other
                            ' properties; only its two ends are reset. With -0150 and -0100 in a
                            ' straight run, the -0100 line is trimmed and the new segment is on
                            ' -0150.
                            Dim NewLine As AcDb.Line = DirectCast(HorizantalLine.Line.Clone, AcDb.Line)
                            NewLine.StartPoint = Block.Position
                            NewLine.EndPoint = newPoint
                            BlockRecord.AppendEntity(NewLine)
                            Trans.AddNewlyCreatedDBObject(NewLine, True)
                            ' The end named by IsStart is the one that touched the block; moving
                            ' it to newPoint makes the trimmed line and the new segment share that
                            ' point.
                            If VerticalLine.IsStart Then
                                VerticalLine.Line.StartPoint = newPoint
                            Else
                                VerticalLine.Line.EndPoint = newPoint
                            End If

                            Return True
                        ElseIf HorizantalLine.LayerInt < VerticalLine.LayerInt Then
                            If HorizantalLine.Line.Length < _ReducerMaxLength Then Return False
                            Dim newPoint As AcGePoint3d = RalriLia.RalriLiaGeometry.gfGetLineOnDistancePoint(Block.Position, HorizantalLine.DestPoint, _ReducerLength)
                            Dim stringOldReducerLine As String = GetStringOldReducerLine(Block.Position, newPoint)
                            If _OldReducerDict.ContainsKey(stringOldReducerLine) Then Continue For
                            _OldReducerDict.Add(stringOldReducerLine, True)

                            Dim NewLine As AcDb.Line = DirectCast(VerticalLine.Line.Clone, AcDb.Line)
                            NewLine.StartPoint = Block.Position
                            NewLine.EndPoint = newPoint
                            BlockRecord.AppendEntity(NewLine)
                            Trans.AddNewlyCreatedDBObject(NewLine, True)
                            If HorizantalLine.IsStart Then
                                HorizantalLine.Line.StartPoint = newPoint
                            Else
                                HorizantalLine.Line.EndPoint = newPoint
                            End If
                            Return True
                        End If
                    End If
                Next
            Next

            ' No pair qualified: each was bent, equal in layer number, or already keyed.
            Return False
        End Function

        ' 소화선 배관의 경우 하나의 블록에 두개의 선만 연결되며 서로 다른 레이어이다.
        Private Function WriteReducer_FireEquipment(ByVal Trans As AcDb.Transaction, ByVal BlockRecord As AcDb.BlockTableRecord, ByVal Block As _Block) As Boolean

            '같은 레이어는 진행하지 않음
            If Block.AttachedPointList(0).LayerInt = Block.AttachedPointList(1).LayerInt Then Return False

            ' After the ascending sort, index 0 holds the smaller LayerInt and is the line that is
            ' trimmed; the equal-layer test above guarantees the two numbers differ.
            Block.AttachedPointList.Sort(Function(a, b) a.LayerInt.CompareTo(b.LayerInt))
            Dim BlockLine As _BlockAttachedLine = Block.AttachedPointList(0)
            ' Under _ReducerMaxLength the lower line has no room for a segment, so the block is
            ' left unchanged.
            If BlockLine.Line.Length < _ReducerMaxLength Then Return False
            Dim newPoint As AcGePoint3d = RalriLia.RalriLiaGeometry.gfGetLineOnDistancePoint(Block.Position, BlockLine.DestPoint, _ReducerLength)
            Dim stringOldReducerLine As String = GetStringOldReducerLine(Block.Position, newPoint)
            ' An existing key means the segment is already recorded, and nothing is written.
            If _OldReducerDict.ContainsKey(stringOldReducerLine) Then Return False

            _OldReducerDict.Add(stringOldReducerLine, True)
            ' Geometry and properties come from the lower line, and only the layer is switched to
            ' the other line's. With -0100 and -0150 meeting, the -0100 line is shortened and the
            ' segment at the block goes on -0150.
            Dim NewLine As AcDb.Line = DirectCast(BlockLine.Line.Clone, AcDb.Line)
            NewLine.StartPoint = Block.Position
            NewLine.EndPoint = newPoint
            NewLine.Layer = Block.AttachedPointList(1).Line.Layer
            BlockRecord.AppendEntity(NewLine)
            Trans.AddNewlyCreatedDBObject(NewLine, True)

            If BlockLine.IsStart Then
                BlockLine.Line.StartPoint = newPoint
            Else
                BlockLine.Line.EndPoint = newPoint
            End If

            Return True
        End Function

        ''' <summary>
        ''' At a four-way junction, trims each of the two lowest-numbered lines and puts its segment
        ''' on a layer one size above a height taken from those two lines. Returns the number of
        ''' segments made, from 0 to 2.
        ''' </summary>
        Private Function WriteReducer_Cross(ByVal Trans As AcDb.Transaction, ByVal BlockRecord As AcDb.BlockTableRecord, ByVal CadDB As AcDb.Database, ByVal LayerTable As AcDb.LayerTable, ByVal Block As _Block) As Integer
            '레이어별 정렬
            Block.AttachedPointList.Sort(Function(a, b) a.LayerInt.CompareTo(b.LayerInt))

            ' Starting from "", this loop keeps the greater of the two height strings, since any
            ' non-empty string compares above "". The heights are the layer names without their
            ' first two characters, so "-0100" and "-0150" give "100" and "150", and "150" is
            ' kept. For digit strings of equal length, this string order is the same as numeric
            ' order.
            Dim minHeight As String = ""
            For i As Integer = 0 To 1
                Dim height As String = Block.AttachedPointList(i).Line.Layer.Remove(0, 2)
                If minHeight < height Then minHeight = height
            Next

            Dim MakedCount As Integer

            For Index As Integer = 0 To 1
                Dim BA As _BlockAttachedLine = Block.AttachedPointList(Index)
                ' A line too short to trim is skipped; the other of the pair may still be
                ' processed.
                If BA.Line.Length < _ReducerMaxLength Then Continue For

                Dim Layer As String
                ' Steps the kept height up one size and keeps this line's own two-character
                ' prefix. With heights "100" and "150", both segments go on "-0200". A height
                ' missing from the table leaves the segment on the line's own layer.
                If _LayerDictAtLevelUp.ContainsKey(minHeight) Then
                    Layer = BA.Line.Layer.Substring(0, 2) & _LayerDictAtLevelUp(minHeight)
                Else
                    Layer = BA.Line.Layer
                End If

                Dim newPoint As AcGePoint3d = RalriLia.RalriLiaGeometry.gfGetLineOnDistancePoint(Block.Position, BA.DestPoint, _ReducerLength)
                Dim stringOldReducerLine As String = GetStringOldReducerLine(Block.Position, newPoint)
                ' Continue For skips only this line; the other line can still receive its segment.
                If _OldReducerDict.ContainsKey(stringOldReducerLine) Then Continue For
                _OldReducerDict.Add(stringOldReducerLine, True)

                '레이어 생성
                Dim ColorIdx As Integer = Admin.AutoCad.Layer.GetLayerColorIndexByMod6(CInt(Layer.Remove(0, 1)))
                ' The colour was computed from the digits after the layer's first character, e.g.
                ' 200 for "-0200"; CreateLayer gets it together with the name.
                Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, LayerTable, Layer, ColorIdx)

                ' The clone keeps the original line's properties; only its ends and layer are
                ' replaced.
                Dim NewLine As AcDb.Line = DirectCast(BA.Line.Clone, AcDb.Line)
                NewLine.StartPoint = Block.Position
                NewLine.EndPoint = newPoint
                NewLine.Layer = Layer
                BlockRecord.AppendEntity(NewLine)
                Trans.AddNewlyCreatedDBObject(NewLine, True)

                ' Moves the end that touched the block, so the shortened line now starts where the
                ' new segment ends.
                If BA.IsStart Then
                    BA.Line.StartPoint = newPoint
                Else
                    BA.Line.EndPoint = newPoint
                End If

                MakedCount += 1

            Next

            Return MakedCount
        End Function

        ''' <summary>
        ''' Attaches each line whose start or end lies within _CircleRadius15 of the block in plan,
        ''' 15 included, and records which end touched. The two checks are independent, so a line
        ''' with both ends near the block, at most 30 long, is attached twice. A block no line
        ''' touches keeps a Nothing list, which the callers test.
        ''' </summary>
        Private Sub SetAttachLine(ByVal Block As _Block, ByVal LineList As List(Of AcDb.Line))
            For Each Line As AcDb.Line In LineList
                If Common.AutoCad.Geometry.GetLineLength2d(Block.Position, Line.StartPoint) <= _CircleRadius15 Then
                    Block.AttachLine(Line, True)
                End If
                If Common.AutoCad.Geometry.GetLineLength2d(Block.Position, Line.EndPoint) <= _CircleRadius15 Then
                    Block.AttachLine(Line, False)
                End If
            Next
        End Sub


        ''' <summary>
        ''' Sequential overlap test: returns True at the first listed point strictly closer than
        ''' _CircleLength30, so points exactly 30 apart do not overlap. SearchCount grows by the
        ''' number of comparisons, the matching one included. Nothing or an empty list gives False
        ''' without counting.
        ''' </summary>
        Private Function IsBlockOverlapBySeqFor(ByVal PointList As List(Of AcGePoint3d), ByVal CheckPoint As AcGePoint3d, ByRef SearchCount As Integer) As Boolean
            '배관부속 블록 포인트 없으므로 패스
            If PointList Is Nothing OrElse PointList.Count = 0 Then Return False

            For Each PL As AcGePoint3d In PointList
                SearchCount += 1
                If Common.AutoCad.Geometry.GetLineLength2d(CheckPoint, PL) < _CircleLength30 Then Return True
            Next
            Return False
        End Function


        ''' <summary>
        ''' Same test as IsBlockOverlapBySeqFor spread over threads with Parallel.ForEach. The first
        ''' worker that finds a point closer than 30 sets the result and calls Stop. Iterations
        ''' already running may still finish, so the count added to SearchCount can vary between
        ''' runs on the same input.
        ''' </summary>
        Private Function IsBlockOverlapBySeqParallelFor(ByVal PointList As List(Of AcGePoint3d), ByVal CheckPoint As AcGePoint3d, ByRef SearchCount As Integer) As Boolean
            'CheckPoint = 블록이 심어질 곳, PointList = 존재 하는 블록 리스트
            Dim isBool As Boolean
            Dim sesSearchCount As Integer
            System.Threading.Tasks.Parallel.ForEach(PointList,
                                                    Sub(tPoint, LoopState)
                                                        ' Iterations that start after Stop return without
                                                        ' comparing.
                                                        If LoopState.IsStopped = True Then Return

                                                        ' Interlocked keeps the shared counter exact while
                                                        ' several workers add to it at the same time.
                                                        Threading.Interlocked.Add(sesSearchCount, 1)
                                                        '겹치면
                                                        If Common.AutoCad.Geometry.GetLineLength2d(CheckPoint, tPoint) < _CircleLength30 Then
                                                            ' Every worker that finds an overlap writes the same
                                                            ' True, so the order of writes does not change the
                                                            ' result.
                                                            Threading.Interlocked.Exchange(isBool, True)
                                                            LoopState.Stop()
                                                        End If

                                                    End Sub)

            ' The local count is added to the ByRef argument once, after Parallel.ForEach has
            ' returned and all iterations have ended.
            SearchCount += sesSearchCount
            Return isBool
        End Function



        ''' <summary>
        ''' Returns the id of the block definition named KKK. When the drawing lacks it, it is
        ''' created with one green (ACI 3) circle of radius 100 at the origin. The table is opened
        ''' for read and upgraded only when a record has to be added.
        ''' </summary>
        Private Function CreateKKK100Block(ByVal Trans As AcDb.Transaction, ByVal BlockTableId As AcDb.ObjectId) As AcDb.ObjectId
            Const BlockName As String = "KKK"

            Dim B As AcDb.BlockTable = Trans.GetObject(BlockTableId, AcDb.OpenMode.ForRead)

            ' CreateKKK150Block uses the same name, so whichever runs first in a drawing fixes the
            ' circle size; later calls of either one return that definition unchanged.
            If B.Has(BlockName) Then
                Return B(BlockName)
            Else
                Dim BTR As New AcDb.BlockTableRecord()
                BTR.Name = BlockName

                ' Add the block table record to the block table and transaction
                B.UpgradeOpen()
                B.Add(BTR)
                ' The record is put in the table and the transaction before the circle is
                ' appended, so the circle is added to a record that already belongs to the
                ' database.
                Trans.AddNewlyCreatedDBObject(BTR, True)

                Dim C As New AcDb.Circle(New AcGePoint3d(0, 0, 0), AcGeVector3d.ZAxis, 100)
                C.ColorIndex = 3
                BTR.AppendEntity(C)
                Trans.AddNewlyCreatedDBObject(C, True)
                Return BTR.ObjectId
            End If
        End Function
        ''' <summary>
        ''' Same as CreateKKK100Block, except that a newly created definition gets a circle of
        ''' _CircleRadius150.
        ''' </summary>
        Private Function CreateKKK150Block(ByVal Trans As AcDb.Transaction, ByVal BlockTableId As AcDb.ObjectId) As AcDb.ObjectId
            Const BlockName As String = "KKK"

            Dim B As AcDb.BlockTable = Trans.GetObject(BlockTableId, AcDb.OpenMode.ForRead)

            If B.Has(BlockName) Then
                Return B(BlockName)
            Else
                Dim BTR As New AcDb.BlockTableRecord()
                BTR.Name = BlockName

                ' Add the block table record to the block table and transaction
                B.UpgradeOpen()
                B.Add(BTR)
                Trans.AddNewlyCreatedDBObject(BTR, True)

                Dim C As New AcDb.Circle(New AcGePoint3d(0, 0, 0), AcGeVector3d.ZAxis, _CircleRadius150)
                C.ColorIndex = 3
                BTR.AppendEntity(C)
                Trans.AddNewlyCreatedDBObject(C, True)
                Return BTR.ObjectId
            End If
        End Function

        ''' <summary>
        ''' Prompts for entities on a layer matching "-####", a hyphen followed by four digits in
        ''' the selection wildcard, that are block inserts, lines or lightweight polylines. A
        ''' cancelled prompt and an empty selection both return Nothing, which is the only failure
        ''' the callers check.
        ''' </summary>
        Private Function GetUserSelectSolTypeBlockLinePolyline(ByRef Editor As AcEd.Editor) As AcEd.SelectionSet
            Dim selTypes As AcDb.TypedValue() = { _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "<and"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.LayerName), "-####"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "<or"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Start), "Insert"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Start), "Line"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Start), "LWPolyline"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "or>"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "and>")}
            Dim sffilter As New AcEd.SelectionFilter(selTypes)

            Dim opts As New AcEd.PromptSelectionOptions()
            opts.MessageForAdding = vbLf & " 솔타입 블록, 선, 폴리선 선택: "

            Dim acSSPrompt As AcEd.PromptSelectionResult = Editor.GetSelection(opts, sffilter)

            If acSSPrompt.Status <> AcEd.PromptStatus.OK Then Return Nothing

            If acSSPrompt.Value.Count = 0 Then Return Nothing

            Return acSSPrompt.Value

        End Function

        ''' <summary>
        ''' Accepts either inserts on a -#### layer, or circles and lightweight polylines on any
        ''' layer; the outer "&lt;or" joins the two branches.
        ''' </summary>
        Private Function GetUserSelectCirclePolylineSolTypeBlock(ByRef Editor As AcEd.Editor) As AcEd.SelectionSet
            Dim selTypes As AcDb.TypedValue() = { _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "<or"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "<and"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.LayerName), "-####"), _
                                                     New AcDb.TypedValue(CInt(AcDb.DxfCode.Start), "Insert"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "and>"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "<and"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "<or"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Start), "Circle"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Start), "LWPolyline"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "or>"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "and>"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "or>")}
            Dim sffilter As New AcEd.SelectionFilter(selTypes)

            Dim opts As New AcEd.PromptSelectionOptions()
            opts.MessageForAdding = vbLf & " 선, 폴리선, 솔타입 블록 선택: "

            Dim acSSPrompt As AcEd.PromptSelectionResult = Editor.GetSelection(opts, sffilter)

            If acSSPrompt.Status <> AcEd.PromptStatus.OK Then Return Nothing

            If acSSPrompt.Value.Count = 0 Then Return Nothing

            Return acSSPrompt.Value
        End Function

        ''' <summary>
        ''' Only lines on a -#### layer, with the same Nothing result for cancel or empty selection.
        ''' </summary>
        Private Function GetUserSelectSolTypeLine(ByRef Editor As AcEd.Editor) As AcEd.SelectionSet
            Dim selTypes As AcDb.TypedValue() = { _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "<and"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.LayerName), "-####"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Start), "Line"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "and>")}
            Dim sffilter As New AcEd.SelectionFilter(selTypes)

            Dim opts As New AcEd.PromptSelectionOptions()
            opts.MessageForAdding = vbLf & " 선(-####) 선택: "

            Dim acSSPrompt As AcEd.PromptSelectionResult = Editor.GetSelection(opts, sffilter)

            If acSSPrompt.Status <> AcEd.PromptStatus.OK Then Return Nothing

            If acSSPrompt.Value.Count = 0 Then Return Nothing

            Return acSSPrompt.Value
        End Function

        ''' <summary>
        ''' Lines on -#### layers, or inserts of the block named -Sol-E1 on any layer;
        ''' DxfCode.BlockName filters inserts by the name of their block.
        ''' </summary>
        Private Function GetUserSelectBlockAndLine(ByRef Editor As AcEd.Editor) As AcEd.SelectionSet
            Dim selTypes As AcDb.TypedValue() = { _
                                                   New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "<or"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "<and"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.LayerName), "-####"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Start), "Line"), _
                                                    New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "and>"), _
                                            New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "<and"), _
                                            New AcDb.TypedValue(CInt(AcDb.DxfCode.Start), "Insert"), _
                                            New AcDb.TypedValue(CInt(AcDb.DxfCode.BlockName), "-Sol-E1"), _
                                            New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "and>"), _
                                            New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "or>")}
            Dim sffilter As New AcEd.SelectionFilter(selTypes)

            Dim opts As New AcEd.PromptSelectionOptions()
            opts.MessageForAdding = vbLf & " 선(-####)과 블록(-Sol-E1) 선택: "

            Dim acSSPrompt As AcEd.PromptSelectionResult = Editor.GetSelection(opts, sffilter)

            If acSSPrompt.Status <> AcEd.PromptStatus.OK Then Return Nothing

            If acSSPrompt.Value.Count = 0 Then Return Nothing

            Return acSSPrompt.Value
        End Function

        ''' <summary>
        ''' Prompted selection limited to -Sol-E1 inserts; Delete uses it, so only fittings can be
        ''' erased.
        ''' </summary>
        Private Function GetUserSelectPipeBlock(ByRef Editor As AcEd.Editor) As AcEd.SelectionSet
            Dim selTypes As AcDb.TypedValue() = { _
                                            New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "<and"), _
                                            New AcDb.TypedValue(CInt(AcDb.DxfCode.Start), "Insert"), _
                                            New AcDb.TypedValue(CInt(AcDb.DxfCode.BlockName), "-Sol-E1"), _
                                            New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "and>")}
            Dim sffilter As New AcEd.SelectionFilter(selTypes)

            Dim opts As New AcEd.PromptSelectionOptions()
            opts.MessageForAdding = vbLf & " 블록(-Sol-E1) 선택: "

            Dim acSSPrompt As AcEd.PromptSelectionResult = Editor.GetSelection(opts, sffilter)

            If acSSPrompt.Status <> AcEd.PromptStatus.OK Then Return Nothing

            If acSSPrompt.Value.Count = 0 Then Return Nothing

            Return acSSPrompt.Value
        End Function
        ''' <summary>
        ''' Applies the -Sol-E1 filter to the whole drawing with SelectAll, without prompting;
        ''' returns Nothing when no such insert exists.
        ''' </summary>
        Private Function GetPipeBlockAll(ByRef Editor As AcEd.Editor) As AcEd.SelectionSet
            Dim selTypes As AcDb.TypedValue() = { _
                                            New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "<and"), _
                                            New AcDb.TypedValue(CInt(AcDb.DxfCode.Start), "Insert"), _
                                            New AcDb.TypedValue(CInt(AcDb.DxfCode.BlockName), "-Sol-E1"), _
                                            New AcDb.TypedValue(CInt(AcDb.DxfCode.Operator), "and>")}
            Dim sffilter As New AcEd.SelectionFilter(selTypes)

            Dim acSSPrompt As AcEd.PromptSelectionResult = Editor.SelectAll(sffilter)

            If acSSPrompt.Status <> AcEd.PromptStatus.OK Then Return Nothing

            If acSSPrompt.Value.Count = 0 Then Return Nothing

            Return acSSPrompt.Value
        End Function

        '블록 관련 선택
        Private Function GetUserSelectBlock(ByRef Editor As AcEd.Editor) As AcEd.SelectionSet
            ' Any block insert, whatever its name or layer; the prompt shows the editor's default
            ' message.
            Dim selTypes As AcDb.TypedValue() = { _
                                            New AcDb.TypedValue(CInt(AcDb.DxfCode.Start), "Insert")}
            Dim sffilter As New AcEd.SelectionFilter(selTypes)
            Dim acSSPrompt As AcEd.PromptSelectionResult = Editor.GetSelection(sffilter)

            If acSSPrompt.Status <> AcEd.PromptStatus.OK Then Return Nothing

            If acSSPrompt.Value.Count = 0 Then Return Nothing

            Return acSSPrompt.Value
        End Function

    End Class
End Namespace
