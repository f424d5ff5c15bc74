' Writes riser values for electrical blocks in AutoCAD drawings, either as text labels under each
' block or as extension-dictionary numbers on the blocks. RunByWorkArea goes through every work
' area, erases labels matching its pattern, then writes one text line for each polyline end that
' touches a block's extents. RunBySelection splits the picked objects into blocks and polylines
' and tags each with an entry value. It then adds each block's evaluated "입상" formula into keys X1
' to X19, one for each numbered line layer it touches. Both methods do all their work in one
' transaction that is committed only at the end, so a failure anywhere leaves the drawing
' unchanged.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.ApplicationServices
Imports cytalia.RalriLia.RalriLiaGeometry
Imports cytalia.Sol.SolGlobal
Imports cytalia.Prinevik.PrinevikGeneral

Namespace RalriLia
''' <summary>
''' 입상 문자 쓰기
''' </summary>
Friend Class cCmd_WriteRiserText

    ''' <summary>
    ''' Extension-dictionary key on a block that holds the riser formula read by RunBySelection.
    ''' </summary>
    Const _UP = "입상"
    ''' <summary>
    ''' Used both as the height of written text and as the vertical step between labels.
    ''' </summary>
    Const _TextHeight As Double = 50
    Const _WorkName As String = "입상 문자 쓰기"

    ''' <summary>
    ''' 전기 종류
    ''' </summary>
    Enum ElectricKind
        ''' <summary>
        ''' 전등
        ''' </summary>
        Light
        ''' <summary>
        ''' 전열
        ''' </summary>
        Heat
    End Enum

#Region "작업영역"

    ''' <summary>
    ''' Light writes the work area's entry for the block minus the block's own value, while Heat
    ''' writes the block's value unchanged.
    ''' </summary>
    Public Sub RunByWorkArea(ByVal EKind As ElectricKind)

        Dim Edt As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor

        Dim WorkName As String = _WorkName & If(EKind = ElectricKind.Light, "(전등)", "(전열)")
        Dim Db As Database = Edt.Document.Database

        Admin.AutoCad.Editor.WriteMessage(Edt, WorkName)

        Try

            'Work Area 컬렉션 
            Dim WorkAreas As Admin.AutoCad.SolAreaBox() = Admin.AutoCad.SolAreaBox.GetWorkAreasUseFlexHeight

            ' A null result means no work areas at all, so nothing is opened or changed.
            If WorkAreas Is Nothing Then
                Edt.WriteMessage(vbLf & WorkName & " - 솔영역이 없습니다")
                Exit Sub
            End If

            Dim SSel As New Admin.AutoCad.SolSelect
            Dim RowCount As Integer

            Using Trs As Transaction = Core.Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
                Dim Btr As BlockTableRecord = CType(Trs.GetObject(Db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                Dim ASNOTextStyle As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trs, Db.TextStyleTableId)

                For Each WorkArea In WorkAreas

                    ' Matching texts are erased before the block and polyline checks below, so an
                    ' area with no blocks or polylines still loses them.
                    Dim PList As List(Of Entity) = SSel.GetTextList(Edt, Trs, WorkArea, "-####", _TextHeight)
                    For Each PoObj In PList
                        ' Erase needs the entity open for write, so it is upgraded first.
                        PoObj.UpgradeOpen()
                        PoObj.Erase()
                    Next

                    Dim BList As List(Of Entity) = SSel.GetBlockList(Edt, Trs, WorkArea, "-####")
                    If BList.Count = 0 Then Continue For

                    Dim mList As List(Of Entity) = SSel.GetPolylineList(Edt, Trs, WorkArea, "-####")
                    If mList.Count = 0 Then Continue For

                    Dim pIdx As Integer = -1
                    ' Each entity is cast to Polyline while copying, and a non-polyline entry
                    ' throws into the outer Catch, which rolls back every area.
                    Dim mList_Arr(mList.Count - 1) As Polyline
                    For Each Pline As Polyline In mList
                        pIdx += 1
                        mList_Arr(pIdx) = Pline
                    Next

                    For Each Obj As Entity In BList

                        Dim Blk As BlockReference = CType(Obj, BlockReference)

                        Dim Value As Double = Convert.ToDouble(Admin.AutoCad.ExtDict.GetEntityValue_EntryDouble(Trs, Blk))

                        ' A Double used as a condition is True when it is nonzero, so blocks whose
                        ' stored value is 0 get no labels.
                        If Value Then

                            Dim Elec As String
                            If EKind = ElectricKind.Light Then
                                ' For example, an area entry of 10 and a block value of 4 give the
                                ' label "6".
                                Elec = (WorkArea.GetEntryDouble(Obj.ObjectId) - Value).ToString
                            Else
                                Elec = Value.ToString
                            End If

                            Dim Ext As Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(Blk)
                            Dim minPnt As Point3d = Ext.MinPoint
                            Dim maxPnt As Point3d = Ext.MaxPoint
                            ' Labels start from the block's insertion point, not from its extents.
                            Dim X As Double = Blk.Position.X
                            Dim Y As Double = Blk.Position.Y

                            ' Every polyline whose start or end point falls in the block's extents
                            ' box (tested with gfIsContainBoxPoint) gets its own label, in array
                            ' order.
                            For Each PLine As Polyline In mList_Arr
                                If gfIsContainBoxPoint(minPnt, maxPnt, PLine.StartPoint) _
                                    OrElse gfIsContainBoxPoint(minPnt, maxPnt, PLine.EndPoint) Then

                                    ' Y drops by one height before and one after each label, so
                                    ' labels sit two heights apart. A block at Y=1000 gets labels
                                    ' at 950, 850 and 750.
                                    Y -= _TextHeight

                                    Dim txt As New DBText

                                    ' The label takes the polyline's layer and color so it matches
                                    ' the line it belongs to.
                                    txt.Layer = PLine.Layer

                                    Common.AutoCad.Version.SetTextStyleId(txt, ASNOTextStyle)
                                    txt.ColorIndex = PLine.ColorIndex
                                    txt.TextString = Elec
                                    txt.Height = _TextHeight
                                    txt.Position = New Point3d(X, Y, 0)

                                    Btr.AppendEntity(txt)
                                    Trs.AddNewlyCreatedDBObject(txt, True)
                                    RowCount = RowCount + 1

                                    Y -= _TextHeight

                                End If
                            Next
                        End If
                    Next

                Next

                ' Committed once, after all work areas, so erasures and new texts are kept or
                ' discarded together.
                Trs.Commit()
            End Using

            Edt.WriteMessage(vbLf & WorkName & " 완료 (" & RowCount.ToString & " 개)")

        Catch e As Exception
            ' Reaching here skips Commit, and disposing the transaction discards every erasure and
            ' label made in this run.
            Edt.WriteMessage(vbLf & WorkName & ": " & e.Message)
        End Try

    End Sub

#End Region

#Region "선택"

    Public Sub RunBySelection(ByVal WorkName As String, Sels As SelectionSet)

        Dim Edt As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim Db As Database = Edt.Document.Database
        Edt.WriteMessage(vbLf & WorkName)

        Try
            Dim SSel As New Admin.AutoCad.SolSelect
            Dim RowCount As Integer

            Using Trs As Transaction = Core.Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
                Dim Btr As BlockTableRecord = CType(Trs.GetObject(Db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                Dim SolTextStyle As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trs, Db.TextStyleTableId)

                Dim BList As New List(Of BlockReference)
                Dim PLineList As New List(Of Polyline)

                For Each SelObj As SelectedObject In Sels

                    ' Opened for write because the SetEntry helpers write entry values into the
                    ' object.
                    Dim Obj As Entity = CType(Trs.GetObject(SelObj.ObjectId, OpenMode.ForWrite), Entity)
                    ' Only the first matching case runs, and other selected entity types are
                    ' ignored.
                    Select Case True
                        Case TypeOf Obj Is BlockReference
                            BList.Add(CType(Obj, BlockReference))
                            SetEntryBlock(Trs, CType(Obj, BlockReference))
                        Case TypeOf Obj Is Polyline
                            PLineList.Add(CType(Obj, Polyline))
                            SetEntryPolyline(Trs, CType(Obj, Polyline))
                    End Select

                Next

                If BList.Count = 0 OrElse PLineList.Count = 0 Then
                    Edt.WriteMessage(vbLf & WorkName & " - 작업 대상 없음")
                    ' Leaving here exits the Using block without Commit, so the entry tags written
                    ' in the loop above are discarded as well.
                    Exit Sub
                End If

                Dim PLine_Arr() As Polyline = PLineList.ToArray

                For Each Blk As BlockReference In BList
                    Dim keyValue As Admin.AutoCad.ExtDict.KeyValue = Admin.AutoCad.ExtDict.GetEntityValue(Trs, Blk, _UP)
                    ' Blocks with an empty riser value keep their existing X keys, because the
                    ' clearing below only runs for blocks with a formula.
                    If keyValue.Value <> "" Then

                        Dim Elec As Double = CalcFormula(keyValue.Value)
                        Dim Ext As Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(Blk)
                        Dim minPnt As Point3d = Ext.MinPoint
                        Dim maxPnt As Point3d = Ext.MaxPoint

                        ''기존 데이터 지우기
                        For I As Integer = 1 To 19
                            ' Old X1 to X19 keys are removed first, so a line number that no
                            ' longer touches the block does not keep a stale value.
                            Admin.AutoCad.ExtDict.RemoveKey(Trs, Blk, "X" & I)
                        Next

                        Dim pDic As New Dictionary(Of Integer, Double)

                        For Each Pline As Polyline In PLine_Arr

                            If gfIsContainBoxPoint(minPnt, maxPnt, Pline.StartPoint) _
                            OrElse gfIsContainBoxPoint(minPnt, maxPnt, Pline.EndPoint) Then

                                Dim LineNumber As Integer = Admin.AutoCad.Layer.GetNumberBySolTypeLayerName(Pline.Layer)
                                ' Line numbers outside 1 to 19 are ignored, which matches the
                                ' range of keys cleared above.
                                If LineNumber >= 1 AndAlso LineNumber <= 19 Then
                                    If pDic.ContainsKey(LineNumber) = True Then
                                        pDic(LineNumber) = pDic(LineNumber) + Elec
                                    Else
                                        pDic.Add(LineNumber, Elec)
                                    End If
                                End If

                            End If
                        Next

                        For Each Pair As KeyValuePair(Of Integer, Double) In pDic

                            Admin.AutoCad.ExtDict.SetEntityValue(Trs, Blk,
                                                                 New Admin.AutoCad.ExtDict.KeyValue("X" & Pair.Key, Pair.Value, String.Empty))
                            ' Counts keys written, not blocks, which is what the completion
                            ' message reports.
                            RowCount = RowCount + 1

                        Next

                    End If
                Next

                Trs.Commit()
            End Using

            Edt.WriteMessage(vbLf & WorkName & " 완료 (확장 속성 " & RowCount.ToString & " 개)")

        Catch ex As Exception
            Edt.WriteMessage(vbLf & WorkName & " - " & ex.Message)
        End Try

    End Sub

    Private Sub SetEntryBlock(ByVal Trans As Transaction, ByVal Block As BlockReference)
        Dim LineNumber As Integer = Admin.AutoCad.Layer.GetNumberBySolTypeLayerName(Block.Layer)
        ' Tags the block with "B " and its layer's line number, with no range check, unlike the
        ' polyline tag.
        Admin.AutoCad.ExtDict.SetEntityEntryValue(Trans, Block, "B " & LineNumber)
    End Sub

    Private Sub SetEntryPolyline(ByVal Trans As Transaction, ByVal Polyline As Polyline)
        Dim LineNumber As Integer = Admin.AutoCad.Layer.GetNumberBySolTypeLayerName(Polyline.Layer)
        If LineNumber >= 1 AndAlso LineNumber <= 19 Then
            ' Polylines get a lowercase "x " tag only when their line number is from 1 to 19.
            Admin.AutoCad.ExtDict.SetEntityEntryValue(Trans, Polyline, "x " & LineNumber)
        End If
    End Sub

    Private Function CalcFormula(ByVal Formula As String) As Double
        ' The formula is cleaned by gfRemoveForCalc, evaluated, then rounded to three decimals
        ' with halves away from zero, so 12.34567 becomes 12.346.
        Return Math.Round(gCalc.Evaluate(gfRemoveForCalc(Formula)), 3, MidpointRounding.AwayFromZero)
    End Function

#End Region

End Class
End Namespace
