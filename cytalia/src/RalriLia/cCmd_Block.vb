' Two command helpers work on AutoCAD entities through transactions on the active document's
' database. cCmd_Block has two commands. One turns a user selection into a new named block
' definition, inserts a reference at the selection's centre on layer "-Sol-E1", and erases the
' originals. The other repeatedly inserts a shared circle block at picked points, creating that
' block on first use. cCmd_BlockContact pairs selected block references with selected lines and
' open lightweight polylines whose endpoints fall in a block's box, and hands each pair to cBlock
' to move the entity's ends. Each entry point reports -1 for an early stop or a caught error, and
' otherwise the number of changed pairs.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line

Namespace RalriLia
    ''' <summary>
    ''' Each command method gets the editor from the active document and does all database work in
    ''' one transaction per unit of work, which is committed only on success.
    ''' </summary>
    Friend Class cCmd_Block

        ''' <summary>
        ''' Returns False if nothing is selected, the name prompt is left empty or an exception
        ''' occurs. Returns True only after the transaction commits.
        ''' </summary>
        Public Function CreateBlock() As Boolean
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Const m As String = "블록 만들기"
            Admin.AutoCad.Editor.WriteMessage(Editor, m)

            ' A Nothing result covers both a cancelled prompt and an empty selection, so later
            ' code can assume at least one object.
            Dim Sels As SelectionSet = GetSelection(Editor)
            If Sels Is Nothing Then
                Editor.WriteMessage(vbLf & m & " 작성에 참여할 객체가 없습니다")
                Return False
            End If

            Dim DB As Database = Editor.Document.Database
            Dim Tran = DB.TransactionManager.StartTransaction
            Try
                Dim BlockTable = CType(Tran.GetObject(DB.BlockTableId, OpenMode.ForRead),
                                     BlockTable)
                ' The suggested name is only a default for the input box. The loop below still
                ' rejects any name already in the table.
                Dim DefaultName = Admin.AutoCad.Block.GetNewSolBlockName(BlockTable)
                Dim Name As String
                Do While True
                    Name = InputBox("블록 이름을 지정하세요!", "블록 만들기", DefaultName)
                    ' An empty or all-blank name ends the command. Because Commit is never
                    ' reached, the Finally block disposes the transaction and nothing is added.
                    If Name.Trim.Length = 0 Then Return False
                    If BlockTable.Has(Name) Then
                        MessageBox.Show(Name & " 블록이 존재합니다", "블록 이름 중복")
                    Else
                        Exit Do
                    End If
                Loop

                '블록 테이블 레코드 생성, 객체 추가
                Dim BlockTableRecord = New BlockTableRecord
                BlockTableRecord.Name = Name
                ' The table was opened for read to run the Has checks. It must be upgraded before
                ' Add can insert the new record.
                BlockTable.UpgradeOpen()
                BlockTable.Add(BlockTableRecord)
                Tran.AddNewlyCreatedDBObject(BlockTableRecord, True)

                ' The selected objects are deep-cloned into the new definition while the originals
                ' remain in their space. The originals are erased only after the reference has
                ' been created.
                Dim NewObjectIdCol = New ObjectIdCollection(Sels.GetObjectIds)
                Dim IdMap = New IdMapping
                DB.DeepCloneObjects(NewObjectIdCol,
                                    BlockTableRecord.ObjectId, IdMap, False)

                '최대값/최소값 계산하기 위해 객체 선언
                Dim es = New Dictionary(Of Entity, Boolean) '지우기 할Entity
                ' The originals are opened for write now because they are used both to compute the
                ' centre and to be erased later in the same transaction.
                For Each Sel As SelectedObject In Sels
                    es.Add(Tran.GetObject(Sel.ObjectId, OpenMode.ForWrite), True)
                Next

                ' The centre is computed from the originals, not the clones. Because the clones
                ' sit at the same world positions, the result is the same either way.
                Dim P = GetCenterPointAtEntitys(es)
                ' The clones keep their world coordinates, so P is made the definition's base point.
                BlockTableRecord.Origin = P

                Dim BTR = CType(Tran.GetObject(DB.CurrentSpaceId, OpenMode.ForWrite),
                                BlockTableRecord)

                Dim layerTable = CType(Tran.GetObject(DB.LayerTableId, OpenMode.ForWrite),
                                       LayerTable)
                ' The layer is ensured before the reference is created, so that assigning the
                ' layer name to the reference finds an existing layer.
                Admin.AutoCad.Layer.CreateLayer(Tran, DB, layerTable, "-Sol-E1", 2)

                Dim B = New BlockReference(P, BlockTableRecord.ObjectId) With {
                    .Layer = "-Sol-E1"
                }
                BTR.AppendEntity(B)
                Tran.AddNewlyCreatedDBObject(B, True)
                ' Runs after the reference is appended and registered with the transaction, so the
                ' helper can act on a database-resident reference.
                Common.AutoCad.Block.MoveCenterInsertionPoint(Tran, B, True)

                ' The object ids are collected before each Erase, and the collection is passed to
                ' ReclaimMemory after the commit.
                Dim ids = New ObjectIdCollection
                For Each e In es.Keys
                    ids.Add(e.ObjectId)
                    e.Erase()
                Next

                Tran.Commit()
                ' Called only after a successful commit, so it receives ids of originals whose
                ' erasure has actually been saved.
                Common.AutoCad.[Erase].ReclaimMemory(Editor, ids)
                Editor.WriteMessage(vbLf & m & "(" & Name & ") 완료!")
                Return True

            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, m, ex)
                Return False
            Finally
                Tran.Dispose()
                ' Sits in Finally, so the regen runs on success, on a cancelled name and after an
                ' error alike.
                Common.AutoCad.Block.Regen(Editor)
            End Try
        End Function

        ''' <summary>
        ''' Loops over insertion points. Each pick runs in its own transaction, so earlier
        ''' insertions stay committed even if a later one fails. The only exits return False: either
        ''' the point prompt is not OK, or an exception occurs.
        ''' </summary>
        Public Function MakeBlock() As Boolean
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Const m As String = "원 블록 만들기"
            Admin.AutoCad.Editor.WriteMessage(Editor, m)

            ' IsRegen is reset on every pass, so a regen happens only for the pass that created
            ' the block definition.
            Do While True
                Dim IsRegen = False

                Dim PR = Editor.GetPoint(vbLf & " 블록 삽입점 : ")
                If PR.Status <> PromptStatus.OK Then Return False

                '기본블록 작성
                Dim P = PR.Value
                Dim DB As Database = Editor.Document.Database
                Dim Tran = DB.TransactionManager.StartTransaction
                Try
                    Dim BlockTable = CType(Tran.GetObject(DB.BlockTableId,
                                                          OpenMode.ForRead),
                                           BlockTable)
                    Dim BlockName = "solcircleblock"

                    Dim bo As ObjectId
                    Dim br As BlockReference

                    '기본블록이 없을 경우, 추가
                    Dim IsAppend = False
                    ' The definition named "solcircleblock" is shared by all insertions.
                    ' NewCircleBlock runs only when the name is absent, and IsAppend records that
                    ' this pass created it.
                    If BlockTable.Has(BlockName) Then
                        bo = BlockTable(BlockName)
                    Else
                        bo = Common.AutoCad.Block.NewCircleBlock(Tran,
                                                           BlockTable.ObjectId,
                                                           BlockName, 100)
                        IsAppend = True
                    End If

                    br = New BlockReference(P, bo)
                    Dim BTR = CType(Tran.GetObject(DB.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                    BTR.AppendEntity(br)
                    Tran.AddNewlyCreatedDBObject(br, True)

                    'First Point 를 InsertionPoint 변경
                    If IsAppend Then
                        ' The centre adjustment runs only on the pass that created the definition.
                        ' Its Boolean result decides whether the Finally block regenerates.
                        If Common.AutoCad.Block.MoveCenterInsertionPoint(Tran,
                                                 br, True) Then IsRegen = True
                    End If

                    Tran.Commit()
                    Editor.WriteMessage(vbLf & m & "(" & BlockName & ") 완료!")
                Catch ex As Exception
                    Admin.AutoCad.Editor.WriteMessageError(Editor, m, ex)
                    Return False
                Finally
                    Tran.Dispose()
                    If IsRegen Then Common.AutoCad.Block.Regen(Editor)
                End Try
            Loop

        End Function

        ''' <summary>
        ''' Folds every entity's best-fit extents into running corners. The corners start at the
        ''' extreme Double values so the first entity replaces them, and Z is fixed at 0. For
        ''' example, if the corners end as (0,0) and (20,8), the result is (10,4,0).
        ''' </summary>
        Private Function GetCenterPointAtEntitys(ByRef Entitys As Dictionary(Of Entity, Boolean)) As Point3d
            Dim minP = New Point3d(Double.MaxValue, Double.MaxValue, 0)
            Dim maxP = New Point3d(Double.MinValue, Double.MinValue, 0)

            For Each E In Entitys.Keys
                Dim Ext = Common.AutoCad.Geometry.GeometryExtentsBestFit(E)

                minP = RalriLia.RalriLiaGeometry.gfPoint3dMinRound4(Ext.MinPoint, minP)
                maxP = RalriLia.RalriLiaGeometry.gfPoint3dMaxRound4(Ext.MaxPoint, maxP)

            Next

            ' Writing the midpoint as min plus half the span is equivalent to the average of min
            ' and max. For corners (2,2) and (6,10) it gives (4,6,0).
            Return New Point3d(minP.X + (maxP.X - minP.X) / 2,
                               minP.Y + (maxP.Y - minP.Y) / 2, 0)

        End Function

        ''' <summary>
        ''' Returns Nothing when the prompt is cancelled or yields no objects, so callers need only
        ''' one null check.
        ''' </summary>
        Private Function GetSelection(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
            Dim Pso = New PromptSelectionOptions With {
                .MessageForAdding = vbLf & " 블록으로 설정할 객체 선택: "
            }

            Dim R As PromptSelectionResult = Editor.GetSelection(Pso)
            If R.Status <> PromptStatus.OK Then Return Nothing
            If R.Value.Count = 0 Then Return Nothing

            Return R.Value
        End Function

    End Class

    ''' <summary>
    ''' Pairs block references with lines and open polylines from one selection, in two directions:
    ''' outline to centre and centre to outline. The per-pair geometry is delegated to cBlock.
    ''' </summary>
    Friend Class cCmd_BlockContact

        ''' <summary>
        ''' Returns -1 when the area selection yields nothing. Otherwise it returns whatever the
        ''' locking overload returns. IsDescription is passed as False because the header message
        ''' has already been written here.
        ''' </summary>
        Public Function OutlineToCenter(ByVal CommandDescription As String,
                                        ByVal Area As SolAreaBox,
                                        ByVal IsBlockScaleExt As Boolean) As Integer
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandDescription)

            Dim DB As Database = Editor.Document.Database

            Dim Sels = GetSels(Editor, Area)
            If Sels Is Nothing Then Return -1

            Dim ObjectIdList As New List(Of ObjectId)
            For Each ss As SelectedObject In Sels
                ObjectIdList.Add(ss.ObjectId)
            Next

            Return OutlineToCenter_AtLockDocument(ObjectIdList,
                                                  False, IsBlockScaleExt)

        End Function

        ''' <summary>
        ''' Callable with a ready id list. Returns -1 when no line or polyline is found, when no
        ''' block is found, or when an exception occurs. Otherwise it returns the pair count, which
        ''' can be 0.
        ''' </summary>
        Public Function OutlineToCenter_AtLockDocument(ByVal ObjectIdList As List(Of ObjectId),
                                                       ByVal IsDescription As Boolean,
                                                       IsBlockScaleExt As Boolean) As Integer
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor

            Dim CommandDescription = "블록에 걸쳐있는 라인 중심으로 당기기"
            If IsBlockScaleExt Then
                CommandDescription += "(축척확장)"
            End If

            If IsDescription Then
                Admin.AutoCad.Editor.WriteMessage(Editor, CommandDescription)
            End If

            Dim DB As Database = Editor.Document.Database

            ' The lock is held for the whole transaction, and the Using block releases it on every
            ' return path, including the early -1 returns.
            Using Editor.Document.LockDocument()
                Dim Tran = DB.TransactionManager.StartTransaction
                Dim ChangedPairCount = 0
                Try
                    Dim Ls = New List(Of Line)
                    Dim Pls = New List(Of Polyline)
                    Dim Bs = New List(Of cBlock)

                    For Each Id In ObjectIdList
                        Dim E As Entity = Tran.GetObject(Id, OpenMode.ForWrite)
                        ' Select Case True picks the first matching TypeOf. Any entity of another
                        ' type is opened but ignored. IsBlockScaleExt is passed to each cBlock so
                        ' the containment boxes follow that option.
                        Select Case True
                            Case TypeOf E Is Line
                                Ls.Add(E)
                            Case TypeOf E Is Polyline
                                Dim pl = CType(E, Polyline)
                                ' Only open polylines are kept, since the pairing tests their
                                ' start and end points separately.
                                If Not pl.Closed Then Pls.Add(pl)
                            Case TypeOf E Is BlockReference
                                Bs.Add(New cBlock(CType(E, BlockReference), IsBlockScaleExt))
                        End Select
                    Next

                    ' Both checks happen before anything is changed. An early return leaves the
                    ' transaction uncommitted, so the Finally block discards it.
                    If Ls.Count = 0 AndAlso Pls.Count = 0 Then
                        Editor.WriteMessage(vbLf & CommandDescription & " - 선,폴리선이 없습니다")
                        Return -1
                    End If

                    If Bs.Count = 0 Then
                        Editor.WriteMessage(vbLf & CommandDescription & " - 블록이 없습니다")
                        Return -1
                    End If

                    Dim Lss As Line()
                    Dim IsLs As Boolean
                    ' When a list is empty, the GoTo skips the array copy and the array stays
                    ' unassigned. IsLs and IsPls then guard every later use of those arrays.
                    If Ls.Count = 0 Then IsLs = False : GoTo Line_Pass
                    IsLs = True
                    ReDim Lss(Ls.Count - 1)
                    Ls.CopyTo(Lss)
Line_Pass:
                    Dim Plss As Polyline()
                    Dim IsPls As Boolean
                    If Pls.Count = 0 Then IsPls = False : GoTo Polyline_Pass
                    IsPls = True
                    ReDim Plss(Pls.Count - 1)
                    Pls.CopyTo(Plss)
Polyline_Pass:

                    ' The outer loop runs over blocks, so each line or polyline is offered to
                    ' every block in selection order. A change made by one block can affect the
                    ' endpoint tests for later blocks.
                    For Each B In Bs
                        If IsLs Then
                            For Each L In Lss
                                ' A line qualifies for a block when either endpoint lies in that
                                ' block's box. One line can be handled by several blocks, and each
                                ' success is counted, so ChangedPairCount counts block–line pairs rather
                                ' than distinct lines.
                                If B.IsContainBox(L.StartPoint) OrElse
                                    B.IsContainBox(L.EndPoint) Then
                                    If B.ContactEntityOutlineToCenter(L) <> -1 Then
                                        ChangedPairCount += 1
                                    End If
                                End If
                            Next
                        End If

                        If IsPls Then
                            For Each pl In Plss
                                If B.IsContainBox(pl.StartPoint) OrElse
                                    B.IsContainBox(pl.EndPoint) Then
                                    If B.ContactEntityOutlineToCenter(pl) <> -1 Then
                                        ChangedPairCount += 1
                                    End If
                                End If
                            Next
                        End If

                    Next

                    ' The commit is reached only after every pair has been tried. Any exception in
                    ' a cBlock call discards all changes and returns -1.
                    Tran.Commit()
                    Return ChangedPairCount

                Catch ex As Exception
                    Admin.AutoCad.Editor.WriteMessageError(Editor, CommandDescription, ex)
                    Return -1
                Finally
                    Tran.Dispose()
                End Try
            End Using

        End Function

        ''' <summary>
        ''' Mirrors the outline-to-centre routine, with three differences. The selection is taken
        ''' inside the transaction, cBlock is built without the scale option, and success is the
        ''' Boolean from ContactEntityCenterToOutline.
        ''' </summary>
        Public Function CenterToOutline(ByVal CommandDescription As String,
                                         ByVal Area As SolAreaBox) As Integer
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandDescription)

            Dim DB As Database = Editor.Document.Database
            Dim Tran = DB.TransactionManager.StartTransaction
            Dim ChangedPairCount = 0
            Try
                ' A Nothing selection returns -1 before any entity is opened. The Finally block
                ' still disposes the unused transaction.
                Dim Sels = GetSels(Editor, Area)
                If Sels Is Nothing Then Return -1

                Dim Ls = New List(Of Line)
                Dim Pls = New List(Of Polyline)
                Dim Bs = New List(Of cBlock)

                For Each ss As SelectedObject In Sels
                    Dim E As Entity = Tran.GetObject(ss.ObjectId, OpenMode.ForWrite)
                    Select Case True
                        Case TypeOf E Is Line
                            Ls.Add(E)
                        Case TypeOf E Is Polyline
                            Dim pl = CType(E, Polyline)
                            If Not pl.Closed Then Pls.Add(pl)
                        Case TypeOf E Is BlockReference
                            Bs.Add(New cBlock(CType(E, BlockReference)))
                    End Select
                Next

                If Ls.Count = 0 AndAlso Pls.Count = 0 Then
                    Editor.WriteMessage(vbLf & CommandDescription & " - 선,폴리선이 없습니다")
                    Return -1
                End If

                If Bs.Count = 0 Then
                    Editor.WriteMessage(vbLf & CommandDescription & " - 블록이 없습니다")
                    Return -1
                End If

                Dim Lss As Line()
                Dim IsLs As Boolean
                If Ls.Count = 0 Then IsLs = False : GoTo Line_Pass
                IsLs = True
                ReDim Lss(Ls.Count - 1)
                Ls.CopyTo(Lss)
Line_Pass:
                Dim Plss As Polyline()
                Dim IsPls As Boolean
                If Pls.Count = 0 Then IsPls = False : GoTo Polyline_Pass
                IsPls = True
                ReDim Plss(Pls.Count - 1)
                Pls.CopyTo(Plss)
Polyline_Pass:

                For Each B In Bs
                    If IsLs Then
                        For Each L In Lss
                            If B.IsContainBox(L.StartPoint) OrElse
                                B.IsContainBox(L.EndPoint) Then
                                If B.ContactEntityCenterToOutline(L) Then
                                    ' Counting works per block–entity pair. For example, a line
                                    ' whose start lies in block A's box and whose end lies in
                                    ' block B's box, with both calls succeeding, adds 2.
                                    ChangedPairCount += 1
                                End If
                            End If
                        Next
                    End If

                    If IsPls Then
                        For Each pl In Plss
                            If B.IsContainBox(pl.StartPoint) OrElse
                                B.IsContainBox(pl.EndPoint) Then
                                If B.ContactEntityCenterToOutline(pl) Then
                                    ChangedPairCount += 1
                                End If
                            End If
                        Next
                    End If

                Next

                Tran.Commit()
                Return ChangedPairCount

            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, CommandDescription, ex)
                Return -1
            Finally
                Tran.Dispose()
            End Try

        End Function

        ''' <summary>
        ''' Returns Nothing unless SelectByArea reports OK, which lets both callers stop with -1.
        ''' </summary>
        Private Function GetSels(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Area As SolAreaBox) As SelectionSet
            ' Uses standard DXF filter codes: -4 for the logical grouping, 8 for a layer-name
            ' wildcard, and 0 for the entity type. An object qualifies only if its layer matches
            ' the pattern and it is a block reference, a line or a lightweight polyline.
            Dim flt As New List(Of TypedValue) From {
                    New TypedValue(-4, "<and"),
                    New TypedValue(8, "-####"),
                    New TypedValue(-4, "<or"),
                    New TypedValue(0, "Insert"),
                    New TypedValue(0, "Line"),
                    New TypedValue(0, "LWPolyline"),
                    New TypedValue(-4, "or>"),
                    New TypedValue(-4, "and>")
                }
            ' The same Area supplies both the region and its SelectionMode, and the filter array
            ' is applied to whatever that mode picks.
            Dim r As PromptSelectionResult = Admin.AutoCad.Geometry.SelectByArea(Editor, True,
                                                                                      Area,
                                                                                      Area.SelectionMode,
                                                                                      flt.ToArray)
            If r.Status <> PromptStatus.OK Then Return Nothing
            Return r.Value

        End Function

    End Class

End Namespace
