' Helpers that work on block definitions and block references in the active AutoCAD drawing:
' erasing and renaming definitions, moving a block's insertion point without moving its visible
' geometry, collecting and flattening the contents of nested references, creating simple circle
' and box definitions, normalizing entity properties to ByBlock, and refreshing definition preview
' icons. Methods that take no transaction lock the active document and open and commit their own
' transaction. Methods that take a Transaction leave the commit to the caller, so anything they
' change before failing stays in the caller's transaction.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Acad = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports cytalia.Common.Util
Imports cytalia.Admin.AutoCad
Imports Autodesk.AutoCAD.ApplicationServices
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor

Namespace Common.AutoCad
    Public Class Block

        ''' <summary>
        ''' Command text sent through COM SendCommand by RefreshBlockIcon, followed by a block name
        ''' or "*".
        ''' </summary>
        Private Const _CONST_BLOCKICON_COMMAND As String = "_.BLOCKICON"

        ''' <summary>
        ''' Returns how many of the given names had a definition erased, or -1 on any exception.
        ''' Because the transaction is then disposed without Commit, erasures already done for
        ''' earlier names are undone as well.
        ''' </summary>
        Public Shared Function EraseCompletely(BlockNames As String()) As Integer
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Acad.DocumentManager.MdiActiveDocument
            Dim ed As Autodesk.AutoCAD.EditorInput.Editor = doc.Editor
            Dim db As Autodesk.AutoCAD.DatabaseServices.Database = ed.Document.Database
            Using documentLock As DocumentLock = ed.Document.LockDocument()
                Using trans As Transaction = db.TransactionManager.StartTransaction
                    Try
                        Dim returnCnt As Integer

                        ' 블록 테이블을 연다
                        Dim blockTable As BlockTable = trans.GetObject(db.BlockTableId,
                                                                   OpenMode.ForRead)

                        ' Null, blank and unknown names are skipped silently and are not counted,
                        ' so the result can be lower than BlockNames.Length.
                        For Each BLOCKNAME As String In BlockNames
                            ' 이름 오류 
                            If StringUtil.IsNullOrWhiteSpace(BLOCKNAME) Then Continue For

                            ' 지정한 도면 블록이 없으면
                            If blockTable.Has(BLOCKNAME) = False Then
                                Continue For
                            End If

                            ' 블록 참조에 대한 블록 정의를 반환
                            Dim block As BlockTableRecord = trans.GetObject(blockTable(BLOCKNAME), OpenMode.ForRead)

                            '블록을 삭제하기전에 블럭참조을 먼저 삭제 
                            For Each brId As ObjectId In block.GetBlockReferenceIds(True, True)
                                ' The references are erased before their definition because a
                                ' definition that is still referenced cannot be erased.
                                trans.GetObject(brId, OpenMode.ForWrite).Erase()
                            Next

                            ' The definition was opened for read to list its references, so it
                            ' must be upgraded before Erase.
                            block.UpgradeOpen()
                            block.Erase()

                            returnCnt += 1

                        Next

                        trans.Commit()
                        Return returnCnt

                    Catch ex As Exception
                        ed.WriteMessage(vbLf & ex.Message)
                        Return -1
                    End Try
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Returns True only when OldName exists and the new name is assigned and committed.
        ''' NewName is passed to the setter as given, and any exception raised by the assignment is
        ''' written to the command line and returns False without a commit.
        ''' </summary>
        Public Shared Function ReName(OldName As String, NewName As String) As Boolean
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Acad.DocumentManager.MdiActiveDocument
            Dim ed As Autodesk.AutoCAD.EditorInput.Editor = doc.Editor
            Dim db As Autodesk.AutoCAD.DatabaseServices.Database = ed.Document.Database
            Using documentLock As DocumentLock = ed.Document.LockDocument()
                Using trans As Transaction = db.TransactionManager.StartTransaction
                    Try
                        ' 블록 테이블을 연다
                        Dim blockTable As BlockTable = trans.GetObject(db.BlockTableId,
                                                                   OpenMode.ForRead)

                        ' 이름 오류 
                        If StringUtil.IsNullOrWhiteSpace(OldName) Then Return False

                        ' 지정한 도면 블록이 없으면
                        If blockTable.Has(OldName) = False Then
                            Return False
                        End If

                        ' 블록 참조에 대한 블록 정의를 반환
                        Dim block As BlockTableRecord = trans.GetObject(blockTable(OldName), OpenMode.ForWrite)

                        block.Name = NewName

                        trans.Commit()
                        Return True

                    Catch ex As Exception
                        ed.WriteMessage(vbLf & ex.Message)
                        Return False
                    End Try
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Returns False when the object is not a BlockReference, when opening it throws, or when
        ''' the overload below returns False.
        ''' </summary>
        Public Shared Function MoveCenterInsertionPoint(Trans As Transaction, BlockObjectId As ObjectId, IsLockBlockLocate As Boolean) As Boolean
            Try
                Dim blockReference As BlockReference = Trans.GetObject(BlockObjectId, OpenMode.ForWrite)
                If Not Block.MoveCenterInsertionPoint(Trans, blockReference, IsLockBlockLocate) Then Return False
            Catch ex As Exception
                Return False
            End Try
            Return True
        End Function
        ''' <summary>
        ''' Moves the insertion point to the point Geometry.GetCenter2d returns for the reference's
        ''' bounding-box corners.
        ''' </summary>
        Public Shared Function MoveCenterInsertionPoint(Trans As Transaction, Block As BlockReference, IsLockBlockLocate As Boolean) As Boolean
            Dim bounds As Extents3d = Entity.GetBounds(Block)
            Dim centerPoint As Point3d = Geometry.GetCenter2d(bounds.MinPoint, bounds.MaxPoint)
            Return MoveInsertionPoint(Trans, Block, centerPoint, IsLockBlockLocate)
        End Function

        ''' <summary>
        ''' Shifts the shared definition's entities so that MovePoint becomes the insertion point,
        ''' then, if IsLockBlockLocate is set, moves every direct reference so that its geometry
        ''' stays where it was on screen. Without the lock, each reference keeps its Position and
        ''' its visible geometry shifts. Returns False when the points already match in 2D or when
        ''' anything throws, and earlier changes are not rolled back here.
        ''' </summary>
        Public Shared Function MoveInsertionPoint(Trans As Transaction, Block As BlockReference, MovePoint As Point3d, IsLockBlockLocate As Boolean) As Boolean
            Try
                ' 기존 블록의 삽입점과 이동할 위치 간의 거리 계산
                If Common.AutoCad.Geometry.EqualPoint2d(MovePoint, Block.Position) Then Return False

                ' Example with an identity transform: Position (10,10) and MovePoint (12,10) give
                ' m = (-2,0), and p is also (-2,0).
                Dim m As Vector3d = Block.Position - MovePoint
                ' The inverse of the block transform turns the world offset into definition space,
                ' so rotated or scaled references shift by the right local amount.
                Dim e As Matrix3d = Block.BlockTransform.Inverse
                Dim p As Vector3d = m.TransformBy(e)

                Dim NowBlockTransaction As BlockTableRecord = Trans.GetObject(Block.BlockTableRecord, OpenMode.ForWrite)
                ' The reference ids are collected before the entities are changed; each of them is
                ' corrected below.
                Dim btrBlockObjectIds As ObjectIdCollection = NowBlockTransaction.GetBlockReferenceIds(True, False)

                For Each ObjID As ObjectId In NowBlockTransaction
                    Dim ent As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(ObjID, OpenMode.ForRead)
                    If ent IsNot Nothing Then
                        ent.UpgradeOpen()
                        ' Every entity in the definition moves by p, so each reference shows its
                        ' geometry offset by p mapped through that reference's own transform.
                        ent.TransformBy(Matrix3d.Displacement(p))
                        ent.DowngradeOpen()
                    End If
                Next

                For Each brId As ObjectId In btrBlockObjectIds

                    Dim monBlockReference As BlockReference = Trans.GetObject(brId, OpenMode.ForWrite)
                    If IsLockBlockLocate Then
                        ' Subtracting p mapped through this reference's own transform cancels the
                        ' entity shift exactly. In the example, Position becomes (12,10) and the
                        ' geometry moves by -2 and back by +2.
                        monBlockReference.Position -= p.TransformBy(monBlockReference.BlockTransform)
                        ' The shared definition changed without this reference being edited
                        ' directly, so its graphics are flagged for redisplay.
                        monBlockReference.RecordGraphicsModified(True)
                    End If
                Next

                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Public Shared Sub Regen(Editor As Autodesk.AutoCAD.EditorInput.Editor)
            Editor.Regen()
        End Sub

        ''' <summary>
        ''' Collects every non-blank DBText in the reference and in all nested references. Each text
        ''' is paired with the summed insertion position of the references that hold it, and the
        ''' search starts from the origin.
        ''' </summary>
        Public Shared Function GetPointTextList(Trans As Transaction, Block As BlockReference) As List(Of PointText)
            Dim basePoint As Point3d = Geometry.GeometryExtentsBestFit(Block).MinPoint
            Dim textList As New List(Of PointText)
            GetPointTextLoop(Trans, Block, textList, New Point3d(0, 0, 0))
            Return textList
        End Function

        ''' <summary>
        ''' Recursive walk over a definition. BasePoint is the position accumulated from the
        ''' enclosing references.
        ''' </summary>
        Private Shared Sub GetPointTextLoop(Trans As Transaction, Block As BlockReference, TextList As List(Of PointText), BasePoint As Point3d)
            Dim btr As BlockTableRecord = Trans.GetObject(Block.BlockTableRecord, OpenMode.ForRead)
            Dim bp As Point3d = Block.Position
            ' Only X and Y are summed, and Z comes from this reference. Rotation and scale of the
            ' references are not applied. Example: an outer reference at (100,50) holding a nested
            ' reference at (5,5) gives texts in the nested definition the point (105,55).
            bp = New Point3d(bp.X + BasePoint.X, bp.Y + BasePoint.Y, bp.Z)
            For Each id As ObjectId In btr
                Dim dbObject As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(id, OpenMode.ForRead)
                If Not dbObject Is Nothing Then
                    Select Case True
                        Case TypeOf dbObject Is DBText
                            Dim t As DBText = dbObject
                            ' Texts whose content is Nothing, empty or only whitespace are
                            ' dropped.
                            If t.TextString Is Nothing OrElse t.TextString.Trim.Length = 0 Then
                                '변수값이 null일 경우 제외
                            Else
                                TextList.Add(New PointText(dbObject, bp))
                            End If

                        Case TypeOf dbObject Is BlockReference
                            ' The current bp becomes the base for the nested reference, so offsets
                            ' add up at every level.
                            GetPointTextLoop(Trans, dbObject, TextList, bp)
                    End Select
                End If
            Next
        End Sub

        ''' <summary>
        ''' Explodes the reference and flattens the result: nested references are exploded again
        ''' recursively, and their pieces are added in place of the reference itself. Hatches are
        ''' dropped at every level. When Explode yields nothing, the same empty collection is
        ''' returned.
        ''' </summary>
        Public Shared Function Explode(Block As BlockReference) As DBObjectCollection
            Dim objs As DBObjectCollection = New DBObjectCollection()
            Block.Explode(objs)
            If objs.Count = 0 Then
                Return objs
            End If

            Dim newObjs As DBObjectCollection = New DBObjectCollection()
            For Each obj As DBObject In objs
                If TypeOf (obj) Is Hatch Then
                    Continue For
                End If

                If TypeOf (obj) Is BlockReference Then
                    Dim objsTmp As DBObjectCollection = Explode(obj)
                    For Each objTmp As DBObject In objsTmp
                        newObjs.Add(objTmp)
                    Next

                    Continue For
                End If

                newObjs.Add(obj)
            Next

            ' Only the working collection is emptied; the objects kept in newObjs are what the
            ' caller receives.
            objs.Clear()
            Return newObjs
        End Function

        ''' <summary>
        ''' Returns the definition id for BlockName, creating it in the caller's transaction with
        ''' one ByBlock circle of CircleRadius centred on the origin. If the name already exists,
        ''' its id is returned and its contents are not checked or changed.
        ''' </summary>
        Public Shared Function NewCircleBlock(Trans As Transaction, BlockTableId As ObjectId, BlockName As String, CircleRadius As Double) As ObjectId
            'retorna o id da block table record
            Dim BlockTable As BlockTable = Trans.GetObject(BlockTableId, OpenMode.ForRead)

            If BlockTable.Has(BlockName) Then
                Return BlockTable(BlockName)
            End If

            Dim BlockTableRecord As New BlockTableRecord
            BlockTableRecord.Name = BlockName

            ' The table was opened for read to test the name and must be upgraded before Add. The
            ' new record must be added to the table before entities can be appended to it.
            BlockTable.UpgradeOpen()
            BlockTable.Add(BlockTableRecord)
            Trans.AddNewlyCreatedDBObject(BlockTableRecord, True)

            Dim newCircle As New Autodesk.AutoCAD.DatabaseServices.Circle(New Point3d(0, 0, 0), Vector3d.ZAxis, CircleRadius)
            SetByBlock(newCircle)
            BlockTableRecord.AppendEntity(newCircle)
            Trans.AddNewlyCreatedDBObject(newCircle, True)

            Return BlockTableRecord.ObjectId
        End Function

        ''' <summary>
        ''' Color index 0 is ByBlock. Together with the ByBlock line weight and linetype, the entity
        ''' takes these properties from each reference that inserts it.
        ''' </summary>
        Private Shared Sub SetByBlock(Entity As Autodesk.AutoCAD.DatabaseServices.Entity)
            Entity.ColorIndex = 0
            Entity.Layer = vbEmpty
            Entity.LineWeight = Autodesk.AutoCAD.DatabaseServices.LineWeight.ByBlock
            Entity.Linetype = SymbolUtilityServices.LinetypeByBlockName
        End Sub
        ''' <summary>
        ''' Same flow as NewCircleBlock, using a closed rectangle of Hori by Vert centred on the
        ''' definition origin. An existing definition with this name is returned unchanged.
        ''' </summary>
        Public Shared Function NewBoxBlock(Trans As Transaction, BlockTableId As ObjectId, BlockName As String, Hori As Double, Vert As Double) As ObjectId
            'retorna o id da block table record
            Dim BlockTable As BlockTable = Trans.GetObject(BlockTableId, OpenMode.ForRead)

            If BlockTable.Has(BlockName) Then
                Return BlockTable(BlockName)
            End If

            Dim BlockTableRecord As New BlockTableRecord
            BlockTableRecord.Name = BlockName

            BlockTable.UpgradeOpen()
            BlockTable.Add(BlockTableRecord)
            Trans.AddNewlyCreatedDBObject(BlockTableRecord, True)

            Dim newPolyline As Polyline = GetBoxPolyline(Hori, Vert)

            SetByBlock(newPolyline)
            BlockTableRecord.AppendEntity(newPolyline)
            Trans.AddNewlyCreatedDBObject(newPolyline, True)

            Return BlockTableRecord.ObjectId
        End Function

        ''' <summary>
        ''' Example: Hori 4 and Vert 2 give the corners (-2,1), (2,1), (2,-1) and (-2,-1), in that
        ''' order, starting at the top left.
        ''' </summary>
        Private Shared Function GetBoxPolyline(Hori As Double, Vert As Double) As Polyline
            '입력한 중심은 박스의 무게중심이 아니다 박스의 가로 세로길이로 중앙점

            Dim hh As Double = Hori / 2.0
            Dim vh As Double = Vert / 2.0

            Dim pline As Polyline = New Polyline()
            pline.SetDatabaseDefaults()

            pline.AddVertexAt(0, New Point2d(-hh, vh), 0, 0, 0)
            pline.AddVertexAt(1, New Point2d(hh, vh), 0, 0, 0)
            pline.AddVertexAt(2, New Point2d(hh, -vh), 0, 0, 0)
            pline.AddVertexAt(3, New Point2d(-hh, -vh), 0, 0, 0)
            ' Closing the polyline adds the fourth side, from the last corner back to the first.
            pline.Closed = True
            SetByBlock(pline)
            Return pline
        End Function

        ''' <summary>
        ''' Normalizes the definition behind each selected reference and counts the references whose
        ''' definition actually changed. When several selected references share one definition, only
        ''' the first is counted, because later calls find nothing left to change.
        ''' </summary>
        Public Shared Function SetByBlock(Trans As Transaction, BlockSels As SelectionSet) As Integer
            Dim BlockNames As New HashSet(Of String)
            Dim returnCnt As Integer

            For Each blockSel As SelectedObject In BlockSels
                Dim block As BlockReference = Trans.GetObject(blockSel.ObjectId(), OpenMode.ForWrite)
                If Not BlockNames.Contains(block.BlockName) AndAlso SetByBlock(Trans, block) Then
                    returnCnt += 1
                End If
            Next
            Return returnCnt

        End Function

        ''' <summary>
        ''' Opens the reference's definition for write and normalizes it. The reference is flagged
        ''' for redraw only when something changed.
        ''' </summary>
        Public Shared Function SetByBlock(Trans As Transaction, Block As BlockReference) As Boolean
            Dim btr As BlockTableRecord = Trans.GetObject(Block.BlockTableRecord, OpenMode.ForWrite)

            Dim blockModified As Boolean = SetByBlock(Trans, btr)
            If blockModified Then
                Block.RecordGraphicsModified(True)
            End If
            Return blockModified
        End Function

        ''' <summary>
        ''' Sets every entity in the definition to color 0, layer "0" and ByBlock line weight, and
        ''' leaves the linetype as it is. The result is True only if at least one value differed,
        ''' which is what the counting callers rely on.
        ''' </summary>
        Public Shared Function SetByBlock(Trans As Transaction, BlockRecord As BlockTableRecord) As Boolean
            Dim blocDefinitionModified As Boolean
            For Each id As ObjectId In BlockRecord
                Dim dbObject As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(id, OpenMode.ForWrite)

                If Not dbObject Is Nothing Then
                    If dbObject.ColorIndex <> 0 Then
                        dbObject.ColorIndex = 0
                        blocDefinitionModified = True
                    End If

                    If dbObject.Layer <> "0" Then
                        dbObject.Layer = "0"
                        blocDefinitionModified = True
                    End If

                    If dbObject.LineWeight <> LineWeight.ByBlock Then
                        dbObject.LineWeight = LineWeight.ByBlock
                        blocDefinitionModified = True
                    End If
                End If
            Next
            Return blocDefinitionModified
        End Function

        ''' <summary>
        ''' "*" is turned into a check of every definition by CheckBlockIcons and is passed on to
        ''' the BLOCKICON command.
        ''' </summary>
        Public Shared Sub RefreshBlockIconAll()
            RefreshBlockIcon("*")
        End Sub
        ''' <summary>
        ''' Sends the BLOCKICON command only when CheckBlockIcons reports a missing preview icon.
        ''' </summary>
        Public Shared Sub RefreshBlockIcon(BlockName As String)
            '아이콘 이식이 되어 있으면 패스
            If CheckBlockIcons(BlockName) = False Then
                Dim ed As Autodesk.AutoCAD.EditorInput.Editor = Acad.DocumentManager.MdiActiveDocument.Editor
                Using l As DocumentLock = ed.Document.LockDocument()
                    ' Version.AcadDocumentObject supplies the COM document object. If it returns
                    ' Nothing, no command is sent.
                    Dim acadDoc As Object = Version.AcadDocumentObject(ed)
                    If acadDoc Is Nothing Then Exit Sub
                    Dim args(0) As Object
                    ' The trailing line feed submits the command line, acting as Enter after the
                    ' block name.
                    args(0) = _CONST_BLOCKICON_COMMAND & " " & BlockName & vbLf
                    ' Late-bound reflection call to the COM document's SendCommand with the single
                    ' command string as its argument.
                    acadDoc.GetType().InvokeMember("SendCommand", System.Reflection.BindingFlags.InvokeMethod, Nothing, acadDoc, args)
                End Using
            End If
        End Sub
        ''' <summary>
        ''' Returns True when the named definition has a preview icon. For "*", it returns True only
        ''' when every definition that is not a layout or anonymous has one. Any exception, such as
        ''' one from looking up the name, returns False, which makes RefreshBlockIcon send the
        ''' command.
        ''' </summary>
        Private Shared Function CheckBlockIcons(BlockName As String) As Boolean
            If BlockName = "*" Then BlockName = ""

            Dim ed As Autodesk.AutoCAD.EditorInput.Editor = Acad.DocumentManager.MdiActiveDocument.Editor
            Dim db As Autodesk.AutoCAD.DatabaseServices.Database = ed.Document.Database
            Using l As DocumentLock = ed.Document.LockDocument()
                Using trans As Transaction = db.TransactionManager.StartTransaction
                    Try
                        Dim bt As BlockTable = CType(trans.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)
                        '블럭 있으면
                        If BlockName.Length > 0 Then Return CType(trans.GetObject(bt(BlockName), OpenMode.ForRead), BlockTableRecord).HasPreviewIcon
                        '블럭 없으면 전체 체크
                        For Each bid As ObjectId In bt
                            Dim btr As BlockTableRecord = CType(trans.GetObject(bid, OpenMode.ForRead), BlockTableRecord)
                            ' Layout and anonymous records are skipped, so only named user blocks
                            ' decide the result.
                            If btr.IsLayout OrElse btr.IsAnonymous Then Continue For
                            If btr.HasPreviewIcon = False Then Return False
                        Next
                        Return True
                    Catch ex As Exception
                        Return False
                    End Try
                End Using
            End Using
        End Function

    End Class

    ''' <summary>
    ''' Shared string and number constants for entity type names, DXF names and point-comparison
    ''' tolerances. PointTolerance 0.0001 matches rounding to PointToleranceRoundPoint, which is 4
    ''' decimal places.
    ''' </summary>
    Public Class [Const]
        Public Const Line = "Line"
        Public Const Polyline = "Polyline"
        Public Const Arc = "Arc"
        Public Const Circle = "Circle"
        Public Const Ellipse = "Ellipse"
        Public Const Block = "Insert"
        Public Const Hatch = "Hatch"
        Public Const Text = "Text"
        Public Const Solid3d = "3dSolid"

        Public Const DxfLine = "Line"
        ''' <summary>
        ''' The asterisk makes this a wildcard pattern rather than a literal type name.
        ''' </summary>
        Public Const DxfPolyline = "*Polyline"
        Public Const DxfLWPolyline = "LWPolyline"
        Public Const DxfPolyline2d3d = "Polyline"
        Public Const DxfPolylineState3d = 8
        Public Const DxfPolylineClose = 1
        Public Const DxfPolylineOpen = 0

        Public Const DxfArc = "Arc"
        Public Const DxfCircle = "Circle"
        Public Const DxfEllipse = "Ellipse"
        Public Const DxfBlock = "Insert"
        Public Const DxfHatch = "Hatch"
        Public Const DxfText = "Text"
        Public Const DxfXrecord = "XRECORD"

        Public Const DxfSolid3d = "3dSolid"

        Public Const PointTolerance As Double = 0.0001
        Public Const PointToleranceRoundPoint As Integer = 4

        'Property없음 "*다양함*"
        Public Const VariousProperty = "*다양함*"
    End Class

End Namespace
