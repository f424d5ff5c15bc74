' Adds AutoCAD commands to the shared command class: one tallies the widths parsed from selected
' window-size texts into a single summary string, and three build boxes for walls, pillars or
' girders and draw them with labels. Each command follows the same steps. It reads the active
' editor, opens one transaction, gathers its input, asks for an insertion point, adds entities to
' the current space, and commits. The Finally block disposes the transaction, so any early Exit
' Sub or exception leaves the drawing unchanged. The private DrawBoxs helpers take a list of
' LayerBox items and turn each one into closed rectangles plus centred text above them.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Common = cytalia.Common
Imports Sol = cytalia.Sol
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.AutoCad.AutoDraw
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
    Partial Class cCmd_WriteTextLineOnRectCenter


#Region "Curtain Box 재료분리대 산출"
        ''' <summary>
        ''' Groups the selected window texts by rounded horizontal size and writes two texts at a
        ''' picked point: the area built by _LayerText and its formula string, for example
        ''' "1200+900*2+600".
        ''' </summary>
        Public Sub CurtainBoxEtc()

            Dim CommandText = "커튼박스 재료분리대 산출"
            Dim CadEditor = Application.DocumentManager.MdiActiveDocument.Editor
            ' The selection helper returns Nothing when the user picks nothing or cancels, and the
            ' command ends before any transaction is opened.
            Dim SelSet = GetWindowTextUserSelection(CadEditor, CommandText)

            If SelSet Is Nothing Then
                CadEditor.WriteMessage($"{vbLf}{CommandText} 선택 없음")
                Exit Sub
            End If

            Dim dr = CadEditor.GetPoint(vbLf & "삽입점 : ")

            If dr.Status <> PromptStatus.OK Then Exit Sub

            Dim InsertPosition = dr.Value
            Dim Layer = "-0001"
            ' The current decimal-places setting controls both how widths are rounded for grouping
            ' and the precision passed to _LayerText.
            Dim [Decimal] = Formula.GetDecCurrent
            Dim Cnt As Integer

            Dim CadDB = CadEditor.Document.Database
            Dim Trans = CadDB.TransactionManager.StartTransaction
            Try

                ' Maps each rounded width to the number of texts that share it. Each new key
                ' starts at 1.
                Dim DimensionDic As New Dictionary(Of Double, Integer)

                For Each pt As SelectedObject In SelSet
                    ' Every selected object is cast to DBText. Any other entity type throws here,
                    ' and the Catch reports it.
                    Dim dbt = CType(Trans.GetObject(pt.ObjectId, OpenMode.ForRead), DBText)
                    Dim htv = Formula.GetHoriVertByWindowText(dbt.TextString)
                    ' Texts from which no horizontal/vertical pair can be parsed are ignored.
                    If htv.IsNull Then Continue For

                    ' Rounding away from zero at the current precision makes close values share
                    ' one key. With 0 decimals, 899.5 and 900.4 both become 900.
                    Dim d = Math.Round(htv.Hori, [Decimal], MidpointRounding.AwayFromZero)

                    If DimensionDic.ContainsKey(d) = True Then
                        DimensionDic(d) += 1
                    Else
                        DimensionDic.Add(d, 1)
                    End If
                Next

                ' Exiting inside Try still runs Finally, which disposes the uncommitted
                ' transaction, so nothing is written.
                If DimensionDic.Count = 0 Then
                    CadEditor.WriteMessage($"{vbLf}{CommandText} 작성 대상 없음")
                    Exit Sub
                End If

                Dim DimensionList As New List(Of Double)
                DimensionList.AddRange(DimensionDic.Keys.ToArray)
                ' Negating CompareTo reverses the order, so keys 900, 1200, 600 become 1200, 900,
                ' 600.
                DimensionList.Sort(Function(a, b) 0 - a.CompareTo(b))       '큰 것부터


                Dim lst As New List(Of String)

                ' A width seen once is written bare, and a repeated width is written as
                ' "width*count". Cnt counts distinct widths, not pieces, so 1200, 900×2 and 600
                ' give Cnt = 3.
                For Each d As Double In DimensionList
                    Dim Count = DimensionDic(d)
                    Select Case Count
                        Case 0
                            Continue For
                        Case 1
                            lst.Add(d)
                        Case Else
                            lst.Add(d & "*" & Count)
                    End Select
                    Cnt += 1
                Next

                If lst.Count = 0 Then
                    CadEditor.WriteMessage($"{vbLf}{CommandText} 작성 대상 없음")
                    Exit Sub
                End If

                ' Joining with "+" produces the formula text, for example "1200+900*2+600", which
                ' _LayerText receives as its formula input.
                Dim s = String.Join("+", lst.ToArray)


                Dim lt As _LayerText = New _LayerText(Layer, String.Empty, Nothing, String.Empty, s, 0, 0, [Decimal])

                ' The current space and layer table are opened for write because texts are
                ' appended and layers may be created.
                Dim btr = CType(Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                Dim lyt = CType(Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite), LayerTable)
                Dim tso = SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)

                ' w is the character width for the shared text height in this style. It drives the
                ' horizontal spacing below.
                Dim w = SolTextStyle.GetWidth(_TextHeight, tso)

                ' The gap between the two texts is w scaled by gfLenH of the area text.
                Dim r = w * Prinevik.PrinevikGeneral.gfLenH(lt.Area)

                ' Both layers must exist before the texts are assigned to them, or setting Layer
                ' would fail.
                cytalia.Admin.AutoCad.Layer.CreateLayer(Trans, CadDB, lyt, "!솔규격")
                cytalia.Admin.AutoCad.Layer.CreateLayerSolNumberType(Trans, CadDB, lyt, Layer)

                Dim xq = InsertPosition.X
                ' The formula text starts r + w to the right of the area text, one extra character
                ' width past the scaled offset.
                Dim xw = xq + r + w
                ' Both baselines sit one text height below the picked point, so the texts hang
                ' under it.
                Dim y = InsertPosition.Y - _TextHeight

                Dim dbText As New DBText
                Dim tPoint As New Point3d(xq, y, InsertPosition.Z)
                dbText.TextString = lt.Area
                dbText.Layer = "!솔규격"
                dbText.Height = _TextHeight
                dbText.ColorIndex = gCAD_COLOR_BYLAYER
                dbText.Position = tPoint
                Common.AutoCad.Version.SetTextStyleId(dbText, tso)
                btr.AppendEntity(dbText)
                Trans.AddNewlyCreatedDBObject(dbText, True)

                Dim dbText2 As New DBText
                Dim tPoint2 As New Point3d(xw, y, InsertPosition.Z)
                dbText2.TextString = lt.AreaFormula
                dbText2.Layer = lt.Layer
                dbText2.Height = _TextHeight
                dbText2.ColorIndex = gCAD_COLOR_BYLAYER
                dbText2.Position = tPoint2
                Common.AutoCad.Version.SetTextStyleId(dbText2, tso)
                btr.AppendEntity(dbText2)
                Trans.AddNewlyCreatedDBObject(dbText2, True)

                ' Commit comes only after both texts are added. A failure earlier leaves neither
                ' in the drawing.
                Trans.Commit()
                CadEditor.WriteMessage($"{vbLf}{CommandText} 완료! ({Cnt.ToString} 개)")

            Catch ex As Exception
                cytalia.Admin.AutoCad.Editor.WriteMessageError(CadEditor, CommandText, ex)
            Finally
                Trans.Dispose()
            End Try
        End Sub
#End Region


#Region "원주 산출 Auto Draw (벽체, 기둥)"


        ''' <summary>
        ''' 벽체 원주 산출 AutoDraw
        ''' </summary>
        Public Sub WallAutoDraw(ByVal CommandClassName As String, ByVal IsWriteLength As Boolean)

            ' The display name is looked up from the caller's command class name and used in every
            ' message.
            Dim CommandName = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)
            Dim CadEditor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor

            cytalia.Admin.AutoCad.Editor.WriteMessage(CadEditor, CommandName)

            Dim CadDB As Database = CadEditor.Document.Database

            Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction()

            Try

                ' Walls are collected through the open transaction before the user is prompted, so
                ' an empty drawing ends without asking for a point.
                Dim WallList As List(Of Wall) = AutoDraw.Wall.GetList(Trans, 3)

                If WallList.Count = 0 Then
                    CadEditor.WriteMessage($"{vbLf}{CommandName} - 작성 대상 없음")
                    Exit Sub
                End If

                Dim dp = CadEditor.GetPoint(vbLf & "삽입점 : ")
                If dp.Status <> PromptStatus.OK Then Exit Sub

                ' The picked point is converted to the 2D point type that Box uses as the layout
                ' origin for the generated boxes.
                Dim sp As New yaong.Drawing.Point2D(dp.Value.X, dp.Value.Y)

                Dim BoxClass As Box = New Box()

                Dim LayerBoxList As List(Of LayerBox) = BoxClass.GetWallBoxList(sp, WallList)

                ' A Nothing or empty box list is reported as cancelled, and nothing is drawn.
                If LayerBoxList Is Nothing OrElse LayerBoxList.Count = 0 Then
                    CadEditor.WriteMessage($"{vbLf}{CommandName} 취소")
                    Exit Sub
                End If

                ' Walls pass True as the last DrawBoxsType5 argument, while pillars pass False.
                DrawBoxsType5(CadDB, Trans, LayerBoxList, IsWriteLength, True)

                Trans.Commit()

                cytalia.Admin.AutoCad.Editor.WriteMessageComplete(CadEditor, CommandName)

            Catch ex As System.Exception
                cytalia.Admin.AutoCad.Editor.WriteMessageError(CadEditor, CommandName, ex)
            Finally
                Trans.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' 기둥 원주 산출 AutoDraw
        ''' </summary>
        Public Sub PillarAutoDraw(ByVal CommandClassName As String, ByVal IsWriteLength As Boolean)

            Dim CommandName = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)
            Dim CadEditor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor

            cytalia.Admin.AutoCad.Editor.WriteMessage(CadEditor, CommandName)

            Dim CadDB As Database = CadEditor.Document.Database

            Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction()

            Try

                ' Unlike the wall path, a Nothing list is also treated as empty here.
                Dim PillarList As List(Of Pillar) = Pillar.GetList(Trans, 3)

                If PillarList Is Nothing OrElse PillarList.Count = 0 Then
                    CadEditor.WriteMessage($"{vbLf}{CommandName} 산출 내용이 없습니다")
                    Exit Sub
                End If

                Dim dp = CadEditor.GetPoint(vbLf & "삽입점 : ")
                If dp.Status <> PromptStatus.OK Then Exit Sub

                Dim sp As New yaong.Drawing.Point2D(dp.Value.X, dp.Value.Y)

                Dim BoxClass As Box = New Box()

                ' Box lays out the pillar boxes starting from the picked point.
                Dim LayerBoxList As List(Of LayerBox) = BoxClass.GetPillarBoxList(sp, PillarList)

                If LayerBoxList Is Nothing OrElse LayerBoxList.Count = 0 Then
                    CadEditor.WriteMessage($"{vbLf}{CommandName} 취소")
                    Exit Sub
                End If

                DrawBoxsType5(CadDB, Trans, LayerBoxList, IsWriteLength, False)

                Trans.Commit()

                cytalia.Admin.AutoCad.Editor.WriteMessageComplete(CadEditor, CommandName)

            Catch ex As System.Exception
                cytalia.Admin.AutoCad.Editor.WriteMessageError(CadEditor, CommandName, ex)
            Finally
                Trans.Dispose()
            End Try
        End Sub


        ''' <summary>
        ''' 자동화 도면 작성
        ''' </summary>
        Public Sub GirderAutoDraw(ByVal CommandClassName As String, ByVal IsWriteLength As Boolean)

            Dim CommandName = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)
            Dim CadEditor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor

            cytalia.Admin.AutoCad.Editor.WriteMessage(CadEditor, CommandName)

            Dim CadDB As Database = CadEditor.Document.Database

            Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction()

            Try

                ' Girders go through the same collect, prompt, layout and draw steps as walls, but
                ' they are drawn by DrawBoxsType2.
                Dim GirderList As List(Of Girder) = Girder.GetList(Trans, 3)

                If GirderList.Count = 0 Then
                    CadEditor.WriteMessage($"{vbLf}{CommandName} - 작성 대상 없음")
                    Exit Sub
                End If

                Dim dp = CadEditor.GetPoint(vbLf & "삽입점 : ")
                If dp.Status <> PromptStatus.OK Then Exit Sub

                Dim sp As New yaong.Drawing.Point2D(dp.Value.X, dp.Value.Y)
                Dim BoxClass As Box = New Box()
                Dim LayerBoxList As List(Of LayerBox) = BoxClass.GetGirderBoxList(sp, GirderList)

                If LayerBoxList Is Nothing OrElse LayerBoxList.Count = 0 Then
                    CadEditor.WriteMessage($"{vbLf}{CommandName} - 작성 할 보가 없습니다")
                    Exit Sub
                End If

                ' IsWriteLength decides whether the length text is written beside each entry
                ' label.
                DrawBoxsType2(CadDB, Trans, LayerBoxList, IsWriteLength)

                Trans.Commit()

                cytalia.Admin.AutoCad.Editor.WriteMessageComplete(CadEditor, CommandName)

            Catch ex As System.Exception
                cytalia.Admin.AutoCad.Editor.WriteMessageError(CadEditor, CommandName, ex)
            Finally
                Trans.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Draws every non-empty box of each LayerBox as a closed rectangle tagged with the entry,
        ''' then centres the entry text (and optionally the length text) one text height above the
        ''' tallest box, around the middle of box index 2.
        ''' </summary>
        Private Sub DrawBoxsType2(ByVal CadDB As Database, ByVal Trans As Transaction, ByVal LayerBoxList As List(Of LayerBox), ByVal IsWriteLength As Boolean)
            Dim btr = CType(Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
            Dim lyt = CType(Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite), LayerTable)
            Dim tso = SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
            Dim w = SolTextStyle.GetWidth(_TextHeight, tso)
            ' The box outline layer comes from the "00" layer info. Label texts go on a separate
            ' layer that is created with colour 255.
            Dim li = Layer.GetSolLayerInfo("00")

            Layer.CreateLayer(Trans, CadDB, lyt, li.Name)
            Layer.CreateLayer(Trans, CadDB, lyt, "!임시텍스트", 255)

            Dim y As Double
            Dim x As Double
            Dim x2 As Double

            For Each LayerBox As LayerBox In LayerBoxList

                Dim MaxTop As Double = Double.MinValue
                ' Reading Boxs(4) means every LayerBox needs at least five boxes, or the index
                ' throws and the calling command reports the error.
                Dim BH = LayerBox.Boxs(4).Height

                ' Boxes are visited from the last index down to 0. MaxTop ends up as the highest
                ' top edge among the drawn boxes.
                For i As Integer = LayerBox.Boxs.Length - 1 To 0 Step -1

                    Dim BoxBounds = LayerBox.Boxs(i)

                    ' A box with zero width or height is neither drawn nor counted toward MaxTop.
                    If BoxBounds.Width = 0 Or BoxBounds.Height = 0 Then Continue For

                    If MaxTop < BoxBounds.Top Then MaxTop = BoxBounds.Top

                    If i = 2 Then       '가운데 인경우
                        '글 설명을 가운데로 보내기 위한 계산
                        Dim d = BoxBounds.Right - BoxBounds.Left
                        ' x2 is declared outside the loop, so if box 2 is skipped it keeps the
                        ' value from an earlier LayerBox, or 0 for the first.
                        x2 = BoxBounds.Left + d / 2
                    End If

                    Dim pl1 As New Polyline()

                    Dim eh As Entity = pl1
                    eh.SetDatabaseDefaults()
                    pl1.AddVertexAt(0, New Point2d(BoxBounds.Left, BoxBounds.Top), 0, 0, 0)
                    pl1.AddVertexAt(1, New Point2d(BoxBounds.Right, BoxBounds.Top), 0, 0, 0)
                    pl1.AddVertexAt(2, New Point2d(BoxBounds.Right, BoxBounds.Bottom), 0, 0, 0)
                    pl1.AddVertexAt(3, New Point2d(BoxBounds.Left, BoxBounds.Bottom), 0, 0, 0)
                    eh.Layer = li.Name
                    eh.ColorIndex = 255
                    ' The four vertices run top-left, top-right, bottom-right, bottom-left, and
                    ' Closed adds the fourth side.
                    pl1.Closed = True

                    btr.AppendEntity(pl1)
                    Trans.AddNewlyCreatedDBObject(pl1, True)

                    If String.IsNullOrEmpty(LayerBox.Entry) = False Then
                        ' The entry is written into the polyline's extension data, which links the
                        ' outline to its label.
                        ExtDict.SetEntityEntryValue(Trans, pl1, LayerBox.Entry)
                    End If
                Next

                ' The labels sit one text height above the highest drawn box.
                y = MaxTop + _TextHeight

                If String.IsNullOrEmpty(LayerBox.Entry) = False Then        '엔트리가 있는 경우 문자열 빈칸도 있을 수 있기 때문에..

                    Dim r1 = w * Prinevik.PrinevikGeneral.gfLenH(LayerBox.Entry)
                    ' When lengths are not written, r2 is 0, so only the entry width counts toward
                    ' centring.
                    Dim r2 = If(IsWriteLength = True, w * Prinevik.PrinevikGeneral.gfLenH(LayerBox.AreaOrLength), 0)

                    '글 가운데 배치
                    Dim tPoint1 As New Point3d(x2 - (r1 + r2 + w) / 2, y, 0)

                    ' The length text starts one gap after the entry; in the example above, x = 91
                    ' + 10 + 2 = 103.
                    x = tPoint1.X + r1 + w

                    '엔트리
                    Dim dbText As New DBText
                    dbText.TextString = LayerBox.Entry
                    dbText.Layer = "!임시텍스트"
                    dbText.Height = _TextHeight
                    ' Entry text uses colour 3, while the length text follows its layer's colour.
                    dbText.ColorIndex = 3
                    dbText.Position = tPoint1
                    Common.AutoCad.Version.SetTextStyleId(dbText, tso)
                    btr.AppendEntity(dbText)
                    Trans.AddNewlyCreatedDBObject(dbText, True)

                    If IsWriteLength = True Then        'Length 체크 한경우..
                        '원주
                        Dim tPoint2 As New Point3d(x, y, 0)

                        Dim dbText2 As New DBText
                        dbText2.TextString = LayerBox.AreaOrLength
                        dbText2.Layer = "!임시텍스트"
                        dbText2.Height = _TextHeight
                        dbText2.ColorIndex = gCAD_COLOR_BYLAYER
                        dbText2.Position = tPoint2
                        Common.AutoCad.Version.SetTextStyleId(dbText2, tso)
                        btr.AppendEntity(dbText2)
                        Trans.AddNewlyCreatedDBObject(dbText2, True)
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' Same drawing steps as DrawBoxsType2, except that outlines use the "000" layer info and
        ''' labels are centred on the midpoint of box index 1 rather than box 2.
        ''' </summary>
        Private Sub DrawBoxsType3or4(ByVal CadDB As Database, ByVal Trans As Transaction, ByVal LayerBoxList As List(Of LayerBox), ByVal IsWriteArea As Boolean)

            Dim btr = CType(Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
            Dim lyt = CType(Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite), LayerTable)
            Dim tso = SolTextStyle.CreateStyleSolArial(Trans, CadDB.TextStyleTableId)
            Dim w = SolTextStyle.GetWidth(_TextHeight, tso)
            Dim li = Layer.GetSolLayerInfo("000")

            Layer.CreateLayer(Trans, CadDB, lyt, li.Name)
            Layer.CreateLayer(Trans, CadDB, lyt, "!임시텍스트", 255)

            Dim y As Double
            Dim x As Double

            For Each LayerBox As LayerBox In LayerBoxList

                Dim MaxTop As Double = Double.MinValue
                ' This reads Boxs(4), so the same rule of at least five boxes per LayerBox
                ' applies.
                Dim BH = LayerBox.Boxs(4).Height


                Dim TotalBoxLength As Integer = LayerBox.Boxs.Length
                Dim k = TotalBoxLength - 1
                Dim js = TotalBoxLength + 1

                ' Boxes are again walked from the last index down, skipping zero-sized ones and
                ' tracking the highest top edge.
                For i As Integer = k To 0 Step -1

                    js -= 1

                    Dim BoxBounds = LayerBox.Boxs(i)

                    If BoxBounds.Width = 0 Or BoxBounds.Height = 0 Then Continue For

                    If MaxTop < BoxBounds.Top Then MaxTop = BoxBounds.Top

                    Dim pl1 As New Polyline()

                    Dim eh As Entity = pl1
                    eh.SetDatabaseDefaults()
                    pl1.AddVertexAt(0, New Point2d(BoxBounds.Left, BoxBounds.Top), 0, 0, 0)
                    pl1.AddVertexAt(1, New Point2d(BoxBounds.Right, BoxBounds.Top), 0, 0, 0)
                    pl1.AddVertexAt(2, New Point2d(BoxBounds.Right, BoxBounds.Bottom), 0, 0, 0)
                    pl1.AddVertexAt(3, New Point2d(BoxBounds.Left, BoxBounds.Bottom), 0, 0, 0)
                    eh.Layer = li.Name
                    eh.ColorIndex = 255
                    pl1.Closed = True

                    btr.AppendEntity(pl1)
                    Trans.AddNewlyCreatedDBObject(pl1, True)

                    If String.IsNullOrEmpty(LayerBox.Entry) = False Then
                        ExtDict.SetEntityEntryValue(Trans, pl1, LayerBox.Entry)
                    End If
                Next


                y = MaxTop + _TextHeight

                If String.IsNullOrEmpty(LayerBox.Entry) = False Then        '엔트리가 있는 경우 문자열 빈칸도 있을 수 있기 때문에..

                    ' Because mx is computed per LayerBox from box 1, the centre never carries
                    ' over between items, unlike x2 in DrawBoxsType2.
                    Dim LabelBox = LayerBox.Boxs(1)
                    Dim mx = LabelBox.Left + LabelBox.Width * 0.5

                    Dim r1 = w * Prinevik.PrinevikGeneral.gfLenH(LayerBox.Entry)
                    ' IsWriteArea plays the role of IsWriteLength. When it is False, r2 is 0 and
                    ' only the entry text is written.
                    Dim r2 = If(IsWriteArea = True, w * Prinevik.PrinevikGeneral.gfLenH(LayerBox.AreaOrLength), 0)

                    '글 가운데 배치
                    Dim tPoint1 As New Point3d(mx - (r1 + r2 + w) / 2, y, 0)

                    ' x is the start of the area/length text, one gap w after the entry's scaled
                    ' width.
                    x = tPoint1.X + r1 + w

                    '엔트리
                    Dim dbText As New DBText
                    dbText.TextString = LayerBox.Entry
                    dbText.Layer = "!임시텍스트"
                    dbText.Height = _TextHeight
                    dbText.ColorIndex = 3
                    dbText.Position = tPoint1
                    Common.AutoCad.Version.SetTextStyleId(dbText, tso)
                    btr.AppendEntity(dbText)
                    Trans.AddNewlyCreatedDBObject(dbText, True)

                    If IsWriteArea = True Then        'Length 체크 한경우..
                        '원주
                        Dim tPoint2 As New Point3d(x, y, 0)

                        Dim dbText2 As New DBText
                        dbText2.TextString = LayerBox.AreaOrLength
                        dbText2.Layer = "!임시텍스트"
                        dbText2.Height = _TextHeight
                        dbText2.ColorIndex = gCAD_COLOR_BYLAYER
                        dbText2.Position = tPoint2
                        Common.AutoCad.Version.SetTextStyleId(dbText2, tso)
                        btr.AppendEntity(dbText2)
                        Trans.AddNewlyCreatedDBObject(dbText2, True)
                    End If
                End If
            Next
        End Sub
#End Region


    End Class
End Namespace
