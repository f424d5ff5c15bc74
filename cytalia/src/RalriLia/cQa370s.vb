' Five drawing commands, each a MelteLorCommand whose Run reports through the active editor using
' the text that gQACommands returns for its own type name. cQa373 links source blocks or texts to
' closed polylines by layer and places a clone of each source at the centroid of every matching
' polyline. cQa374 erases the selected numbered-layer polylines, blocks and info texts but keeps
' closed polylines. cQa375 runs a slab drawing step between two OnOffLayer calls on layer "0",
' cQa376 moves block references onto numbered layers assigned per block name, and cQa377 passes a
' chosen work area to SetLayerNumber. Where a transaction is opened, all edits happen inside it,
' Commit comes last, and Finally disposes it, so an early exit or exception keeps nothing.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin.AutoCad.CommandWork
Imports cytalia.Admin.AutoCad.CommandWork.DrawSlab
Imports cytalia.Admin.AutoCad.CommandWork.DrawSlab.DrawCmd
Imports cytalia.Admin.AutoCad.Editor
Imports cytalia.Common.AutoCad
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia

    ''' <summary>
    ''' Copies a number/type marker into closed outlines; the layer name is the only link between a
    ''' source entity and the polylines that receive its copies.
    ''' </summary>
    Public Class cQa373
        Inherits MelteLorCommand

        Sub New()

        End Sub

        Public Overrides Sub Run()
            Dim sCmd As String = gQACommands.GetCommandText(Me.GetType.Name)
            Dim edt As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            WriteMessage(edt, sCmd)

            Dim db As Database = edt.Document.Database
            ' Every read, clone and append below belongs to this transaction; nothing is kept
            ' unless the Commit near the end is reached.
            Dim trans As Transaction = db.TransactionManager.StartTransaction

            Try

                '복사할 곳의 번호와 타입 텍스트 선택
                Dim selTexts As SelectionSet = GetBlockTextSelection(edt)
                If selTexts Is Nothing Then Exit Sub
                ' Keyed by layer, so each layer may have exactly one source; a second source on
                ' the same layer stops the command, because a polyline on that layer could then
                ' take either one.
                Dim dictLayerEntity As New Dictionary(Of String, Entity)
                For Each objId As SelectedObject In selTexts
                    Dim ent As Entity = trans.GetObject(objId.ObjectId, OpenMode.ForRead)
                    If dictLayerEntity.ContainsKey(ent.Layer) Then
                        edt.WriteMessage(vbLf & sCmd & " 오류! - 레이어 중복(" & ent.Layer & ")")
                        ' Exit Sub inside Try still runs Finally, so the transaction is disposed
                        ' without a commit and no copy is made.
                        Exit Sub
                    Else
                        dictLayerEntity.Add(ent.Layer, ent)
                    End If
                Next

                '복사 할 레이어
                Dim selPolyLinesLayer As SelectionSet = GetPolylineSelection(edt)
                If selPolyLinesLayer Is Nothing Then Exit Sub
                ' Copies always go into the current space, opened for write once for all the
                ' appends that follow.
                Dim brSource As BlockTableRecord = trans.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
                Dim nIndex As Integer = 0
                For Each objId As SelectedObject In selPolyLinesLayer
                    Dim pline As Polyline = trans.GetObject(objId.ObjectId, OpenMode.ForRead)
                    ' Open polylines, and closed ones whose layer has no source entity, are
                    ' skipped silently and not counted.
                    If pline.Closed Then
                        Dim cPline As New cPolyline(pline)
                        If dictLayerEntity.ContainsKey(pline.Layer) Then
                            Dim ent = dictLayerEntity.Item(pline.Layer)

                            '복사하기
                            Select Case True

                                Case TypeOf ent Is BlockReference
                                    ' Clone gives a new entity outside the database, so it must be
                                    ' appended and registered with AddNewlyCreatedDBObject before
                                    ' commit. Example: one text on layer -1001 and two closed
                                    ' polylines on -1001 give two clones and a count of 2.
                                    Dim blkref As BlockReference = CType(DirectCast(ent, BlockReference).Clone, BlockReference)
                                    blkref.Position = cPline.GetCentroid

                                    brSource.AppendEntity(blkref)
                                    trans.AddNewlyCreatedDBObject(blkref, True)
                                    nIndex += 1

                                Case TypeOf ent Is DBText
                                    Dim txt As DBText = CType(DirectCast(ent, DBText).Clone, DBText)
                                    ' Left-justified text is placed by Position; any other
                                    ' justification is placed by AlignmentPoint, so setting
                                    ' Position there would not put the text at the centroid.
                                    If txt.IsDefaultAlignment Then
                                        txt.Position = cPline.GetCentroid
                                    Else
                                        txt.AlignmentPoint = cPline.GetCentroid
                                    End If

                                    brSource.AppendEntity(txt)
                                    trans.AddNewlyCreatedDBObject(txt, True)
                                    nIndex += 1

                            End Select
                        End If
                    End If
                Next

                trans.Commit()
                ' The count covers only clones actually appended, not the number of selected
                ' polylines.
                edt.WriteMessage(vbLf & sCmd & " 완료! - " & nIndex & " 개")



            Catch ex As Exception
                edt.WriteMessage(vbLf & sCmd & " 오류! - " & ex.Message)
            Finally
                trans.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' 복사 할 레이어의 선택
        ''' </summary>
        Private Function GetPolylineSelection(ByVal Editor As Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
            Dim opt As New PromptSelectionOptions
            Dim sFilter As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue)
            ' Both conditions must hold: an LWPolyline on a layer matching -####, where each #
            ' matches one digit, so the name is a hyphen followed by exactly four digits, such as
            ' -1001.
            sFilter.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"))
            sFilter.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "-####"))
            sFilter.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "LWPolyline"))
            sFilter.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>"))
            Dim ssFilter As New SelectionFilter(sFilter.ToArray)
            opt.MessageForAdding = vbLf & " 복사할 곳의 솔 번호 타입 닫힌 폴리선 선택: "
            Dim res As PromptSelectionResult = Editor.GetSelection(opt, ssFilter)
            ' A cancelled prompt and an empty selection both return Nothing, which Run treats as a
            ' quiet exit.
            If res.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If res.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return res.Value
                End If
            End If
        End Function

        ''' <summary>
        ''' 복사할 곳의 번호와 타입 텍스트 선택
        ''' </summary>
        Private Function GetBlockTextSelection(ByVal Editor As Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
            Dim gLayer As Integer = Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName
            Dim gOperator As Integer = Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator
            Dim sFilter As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue)
            sFilter.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(gOperator, "<and"))
            sFilter.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(gLayer, "-####")) ' 번호타입블럭형식
            ' Nested OR inside the AND: the layer must match and the type may be either Insert
            ' (block reference) or Text (single-line text).
            sFilter.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(gOperator, "<or"))

            sFilter.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.Start, "Insert"))

            sFilter.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.Start, "Text"))

            sFilter.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(gOperator, "or>"))
            sFilter.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(gOperator, "and>"))
            Dim ssFilter As New SelectionFilter(sFilter.ToArray)
            Dim opt As New PromptSelectionOptions
            opt.MessageForAdding = vbLf & " 복사할 솔 번호 타입 블록/문자 선택: "
            Dim res = Editor.GetSelection(opt, ssFilter)
            If res.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If res.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return res.Value
                End If
            End If
        End Function
    End Class

    ''' <summary>
    ''' Removes numbered-layer geometry and its info text in one pass, keeping closed polylines in
    ''' place.
    ''' </summary>
    Public Class cQa374
        Inherits MelteLorCommand

        Sub New()

        End Sub

        Public Overrides Sub Run()
            Dim edt As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim sCmd As String = gQACommands.GetCommandText(Me.GetType.Name)
            WriteMessage(edt, sCmd)

            Dim trans As Transaction = edt.Document.Database.TransactionManager.StartTransaction

            Try

                Dim sel As SelectionSet = GetRebarUserSelection(edt)
                If sel Is Nothing Then Exit Sub

                Dim nIndex As Integer = 0
                Dim removeEntityObjectIds As ObjectIdCollection = New ObjectIdCollection()
                For Each selObj As SelectedObject In sel

                    ' Opened for write up front because most entities that pass the filter are
                    ' erased.
                    Dim ent As Entity = trans.GetObject(selObj.ObjectId, OpenMode.ForWrite)
                    ' Closed polylines pass the filter but are kept; open polylines, block
                    ' references and texts are erased and counted.
                    If TypeOf (ent) Is Polyline AndAlso DirectCast(ent, Polyline).Closed Then
                        Continue For
                    Else
                        ent.Erase()
                        removeEntityObjectIds.Add(selObj.ObjectId)
                        nIndex += 1
                    End If
                Next
                trans.Commit()

                ' Runs only after Commit, using the ids gathered for the erased entities.
                Common.AutoCad.Erase.ReclaimMemory(edt, removeEntityObjectIds)

                edt.WriteMessage(vbLf & sCmd & " 완료! (" + nIndex.ToString + " 개)")

            Catch ex As System.Exception
                WriteMessageError(edt, sCmd, ex)

            Finally
                trans.Dispose()
            End Try


        End Sub

        Public Function GetRebarUserSelection(ByVal Editor As Editor) As SelectionSet
            Dim sFilter As New List(Of TypedValue)

            ' Top-level OR of three AND groups: LWPolylines on -#### layers, block references on
            ' -#### layers, and texts on layer -Sol-E1.
            sFilter.Add(New TypedValue(DxfCode.Operator, "<or"))

            '   새로운 철근(폴리선)  제거 
            sFilter.Add(New TypedValue(DxfCode.Operator, "<and"))
            sFilter.Add(New TypedValue(DxfCode.LayerName, "-####")) ' 번호타입블럭형식
            sFilter.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
            sFilter.Add(New TypedValue(DxfCode.Operator, "and>"))

            '   철근 정보 제거
            sFilter.Add(New TypedValue(DxfCode.Operator, "<and"))
            sFilter.Add(New TypedValue(DxfCode.LayerName, "-####")) ' 번호타입블럭
            sFilter.Add(New TypedValue(DxfCode.Start, "Insert"))
            sFilter.Add(New TypedValue(DxfCode.Operator, "and>"))

            sFilter.Add(New TypedValue(DxfCode.Operator, "<and"))
            sFilter.Add(New TypedValue(DxfCode.LayerName, "-Sol-E1")) ' 철근 정보 블록
            sFilter.Add(New TypedValue(DxfCode.Start, "Text"))
            sFilter.Add(New TypedValue(DxfCode.Operator, "and>"))

            sFilter.Add(New TypedValue(DxfCode.Operator, "or>"))

            Dim opt As New PromptSelectionOptions
            opt.MessageForAdding = vbLf & "철근, 철근 정보 블록/문자 선택: "

            Dim ssFilter As New SelectionFilter(sFilter.ToArray)

            Dim res As PromptSelectionResult = Editor.GetSelection(opt, ssFilter)

            If res.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If res.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return res.Value
                End If
            End If

        End Function
    End Class

    ''' <summary>
    ''' Draws slabs with the current-layer draw type while OnOffLayer has switched layer "0".
    ''' </summary>
    Public Class cQa375
        Inherits MelteLorCommand

        Sub New()

        End Sub

        Public Overrides Sub Run()

            Dim lyoff As New cCmd_LayerOnOff
            Dim bOk As Boolean = lyoff.OnOffLayer("0", True)
            Dim slabs As New cCmd_DrawingSlab
            slabs.RunStepSelect(cCmd_DrawingSlab.DRAWTYPEENUM.CurrentLayer)
            ' The second call, with False, runs only when the first call returned True; otherwise
            ' layer "0" is left as the first call left it.
            If bOk Then
                lyoff.OnOffLayer("0", False)
            End If

        End Sub

    End Class

    ''' <summary>
    ''' Renumbers block references so that each distinct block name gets its own numbered layer,
    ''' assigned in name order.
    ''' </summary>
    Public Class cQa376
        Inherits MelteLorCommand

        Sub New()

        End Sub

        Public Overrides Sub Run()
            Dim sCmd As String = gQACommands.GetCommandText(Me.GetType.Name)
            Dim edt As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            WriteMessage(edt, sCmd)
            '블럭을 선택한다.
            Dim selBlkRefs As SelectionSet = GetBlockUserSelection(edt)

            '블럭의 레이어이름을 변경한다.
            If Not selBlkRefs Is Nothing Then
                Dim db As Database = edt.Document.Database
                Dim trans As Transaction = db.TransactionManager.StartTransaction
                Try
                    ' The layer table is opened for write and handed to CreateLayerSolNumberType
                    ' for each number below.
                    Dim pLayerTbl As LayerTable = DirectCast(trans.GetObject(db.LayerTableId, OpenMode.ForWrite), LayerTable)
                    Dim dicFreeLayers As Dictionary(Of String, Boolean) = New Dictionary(Of String, Boolean)
                    ' Collects the names of locked layers; names are unique within the layer
                    ' table, so Add never meets a duplicate key.
                    For Each objId As ObjectId In pLayerTbl
                        Using ent As LayerTableRecord = trans.GetObject(objId, OpenMode.ForRead)
                            If ent.IsLocked = False Then Continue For
                            dicFreeLayers.Add(ent.Name, True)
                        End Using
                    Next
                    Dim existFreeLayer As Boolean = dicFreeLayers.Count > 0
                    Dim dic As Dictionary(Of String, String) = New Dictionary(Of String, String)
                    Dim lsBlkRefSource As List(Of BlockReference) = New List(Of BlockReference)
                    For Each objId As SelectedObject In selBlkRefs
                        Dim blkref As BlockReference = DirectCast(trans.GetObject(objId.ObjectId, OpenMode.ForRead), BlockReference)
                        ' References on a locked layer are left out entirely: they are not moved
                        ' or counted, and their block name gets a number only if an unlocked
                        ' reference shares it.
                        If existFreeLayer AndAlso dicFreeLayers.ContainsKey(blkref.Layer) Then
                        Else
                            lsBlkRefSource.Add(blkref)
                            Dim bname As String = blkref.Name
                            If dic.ContainsKey(bname) = False Then dic.Add(bname, String.Empty)
                        End If
                    Next
                    ' Sorting makes numbering follow block name order, not selection order.
                    ' Example: selected names B, A, B with start 1001 give A the 1001 layer and B
                    ' the 1002 layer, so both B references share one layer.
                    Dim lsKeys As List(Of String) = dic.Keys.ToList
                    lsKeys.Sort()
                    ' The start number comes from the VB registry settings, defaulting to 1001; a
                    ' non-numeric stored value makes CInt throw, and the Catch reports it before
                    ' anything is committed.
                    Dim num As Integer = CInt(GetSetting("SOLNETAPI", "Config", "BlockStartNumber", "1001"))
                    For Each bname As String In lsKeys
                        '레이어이름이 존재하지 않으면 레이어를 생성해준다.                                               lsol-b-x-2101 형식으로 리턴합니다.
                        Dim layerNameType As String = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(num)
                        Admin.AutoCad.Layer.CreateLayerSolNumberType(trans, db, pLayerTbl, layerNameType)
                        ' After this loop every key maps to a layer name, so the lookup in the
                        ' next loop cannot miss.
                        dic(bname) = layerNameType '새로 생성된 레이어로 바꿔준다.
                        num = num + 1
                    Next
                    Dim nIndex As Integer = 0
                    For Each blockRef As BlockReference In lsBlkRefSource
                        Dim key = blockRef.Name
                        Dim layerName = dic(key)
                        ' References already on their target layer are not touched or counted; the
                        ' others are upgraded from read to write before their layer changes and
                        ' their insertion point is moved.
                        If layerName <> blockRef.Layer Then
                            blockRef.UpgradeOpen()
                            blockRef.Layer = layerName
                            Common.AutoCad.Block.MoveCenterInsertionPoint(trans, blockRef, True)
                            nIndex += 1
                        End If
                    Next
                    trans.Commit()
                    edt.WriteMessage(vbLf & sCmd & " 완료! (" & nIndex & " 개)")

                Catch ex As Exception
                    WriteMessageError(edt, sCmd, ex)
                Finally
                    trans.Dispose()
                End Try
            End If
        End Sub

        Private Function GetBlockUserSelection(ByVal Editor As Editor) As SelectionSet
            Dim sFilter As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue)
            sFilter.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Insert"))
            Dim ssFilter As New SelectionFilter(sFilter.ToArray)

            Dim res As PromptSelectionResult = Editor.GetSelection(ssFilter)

            If res.Status <> PromptStatus.OK Then
                Return Nothing
            Else
                If res.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return res.Value
                End If
            End If
        End Function

    End Class

    ''' <summary>
    ''' Hands a user-chosen work area to SetLayerNumber and reports the count it returns.
    ''' </summary>
    Public Class cQa377
        Inherits MelteLorCommand

        Public Sub New()

        End Sub

        Public Overrides Sub Run()


            Dim edt As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim sCmd As String = gQACommands.GetCommandText(Me.GetType.Name)
            WriteMessage(edt, sCmd)

            '입력범위
            Dim inputarea As Admin.AutoCad.SolAreaBox = Admin.AutoCad.SolAreaBox.SelectWorkArea(edt, sCmd)
            ' A Nothing result from SelectWorkArea ends the command with no further message.
            If Not inputarea Is Nothing Then
                Dim setLayerNum As New SetLayerNumber()
                Dim scnt As Integer = setLayerNum.Run(sCmd, inputarea, True)
                ' A result of -1 suppresses the completion message; any other value is reported as
                ' the count.
                If scnt <> -1 Then edt.WriteMessage(vbLf & sCmd & " 완료! (" & scnt & " 개)")

            End If

        End Sub

    End Class
End Namespace
