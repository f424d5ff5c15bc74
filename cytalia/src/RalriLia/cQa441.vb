' Turns each selected number text and the shape that shares its rounded anchor point into a new
' block, numbered in reading order. Run files texts and shapes (closed polylines, lines, arcs,
' circles, ellipses) into two maps keyed by that point through SetTextAndOther, then sorts the
' text positions from top to bottom and left to right. For each text that has a matching shape, it
' clones both and shifts the clones with SetPosition so the anchor sits at the origin. NewBlock
' then builds a definition from the clones, a reference is inserted at the original text position,
' and the originals are erased. Every block, layer and erase happens in one transaction, and the
' erased ids go to ReclaimMemory after the commit.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQa441
    Inherits MelteLorCommand

    ''' <summary>
    ''' Texts and shapes pair only through equal rounded keys: a text's key is its alignment point,
    ''' and a shape's key is its centroid, midpoint or center.
    ''' </summary>
    Public Overrides Sub Run()
        Dim mComand As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)
        Dim mEditor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Admin.AutoCad.Editor.WriteMessage(mEditor, mComand)
        ' 색인 블록 : Ex)= 5001 : 2
        Dim mSelectionSet As SelectionSet = Me.GetUserSelection(mEditor, "객체 선택: ")
        ' GetUserSelection returns Nothing both on cancel and on an empty pick, so the command
        ' ends before any transaction starts.
        If IsNothing(mSelectionSet) Then
            Exit Sub
        End If
        Dim mDatabase As Database = mEditor.Document.Database
        Using mTransaction As Transaction = mDatabase.TransactionManager.StartTransaction()
            Try
                Dim mRemoveObjectIds As ObjectIdCollection = New ObjectIdCollection()
                ' Both maps are keyed by the rounded anchor point, which is what lets a text find
                ' its shape in the loop below.
                Dim mOtherDict As New Dictionary(Of Point3d, Entity)
                Dim mTextDict As New Dictionary(Of Point3d, DBText)
                For Each mSelectedObject As SelectedObject In mSelectionSet
                    ' The selection filter admits only the six entity kinds that SetTextAndOther
                    ' handles, so every item is an Entity.
                    Dim mEntity As Entity = mTransaction.GetObject(mSelectedObject.ObjectId, OpenMode.ForRead)
                    SetTextAndOther(mTextDict, mOtherDict, mEntity)
                Next
                ' The current space receives the references, the block table gets one new
                ' definition per pair, and the layer table may gain layers through CreateLayer.
                Dim mBlockTableRecord As BlockTableRecord = mTransaction.GetObject(mDatabase.CurrentSpaceId, OpenMode.ForWrite)
                Dim mBlockTable As BlockTable = mTransaction.GetObject(mDatabase.BlockTableId, OpenMode.ForWrite)
                Dim mLayerTable As LayerTable = mTransaction.GetObject(mDatabase.LayerTableId, OpenMode.ForWrite)

                '###### 문자 번호 역순 정렬
                Dim mPositionList As List(Of Point3d) = mTextDict.Keys.ToList()

                ' A higher Y comes first, and an equal Y is ordered by ascending X. Example:
                ' (5,10), (0,10) and (0,5) sort to (0,10), (5,10), (0,5). Y values must be exactly
                ' equal to share a row.
                mPositionList.Sort(Function(a, b)
                                       If a.Y.Equals(b.Y) Then
                                           Return a.X.CompareTo(b.X)
                                       Else
                                           Return -a.Y.CompareTo(b.Y)
                                       End If
                                   End Function)

                ' The counter starts one below the first sorted text, so the first block created
                ' gets that text's value: '5001' gives 5000 here and 5001 on the first pair. The
                ' start comes from this text even if it has no shape. A non-numeric first text, or
                ' no text at all, throws here, and nothing is kept.
                Dim mBeforeTextNumber As Integer = Integer.Parse(mTextDict(mPositionList(0)).TextString) - 1

                ' One name is requested per text position; if fewer come back, the loop stops when
                ' they run out.
                Dim mBlockList As List(Of String) = Admin.AutoCad.Block.GetNewSolBlockNames(mBlockTable, mPositionList.Count)
                Dim mBlockListMaxIndex As Integer = mBlockList.Count
                Dim mBlockListIndex As Integer = 0
                Dim mInsertEntityCount As Integer = 0
                Dim mInsertCount As Integer = 0
                ' Texts with no shape at the same key, and shapes with no text, are left untouched
                ' in the drawing.
                For Each mPosition As Point3d In mPositionList
                    Dim mDBText As DBText = mTextDict(mPosition)
                    If mOtherDict.ContainsKey(mPosition) Then
                        Dim mOtherEntity As Entity = mOtherDict(mPosition)
                        mBeforeTextNumber += 1
                        ' Stopping leaves this pair and every later one unchanged, while the
                        ' blocks already built are still committed.
                        If mBeforeTextNumber > 9999 OrElse mBlockListIndex + 1 > mBlockListMaxIndex Then
                            Exit For
                        End If

                        Dim mLayerName As String = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(mBeforeTextNumber)
                        Dim mBlockName As String = mBlockList(mBlockListIndex)
                        ' This value cycles from 1 through 9 over the created blocks, so the tenth
                        ' block passes 1 again, and it goes to CreateLayer along with the layer
                        ' name.
                        mInsertEntityCount += 1
                        If mInsertEntityCount > 9 Then
                            mInsertEntityCount = 1
                        End If
                        Admin.AutoCad.Layer.CreateLayer(mTransaction, mDatabase, mLayerTable, mLayerName, mInsertEntityCount)
                        ' The text clone takes the running number instead of its own string, and
                        ' both clones are shifted so their anchor lies at the origin before they
                        ' go into the block.
                        Dim mDBTextClone As DBText = mDBText.Clone()
                        mDBTextClone.TextString = mBeforeTextNumber.ToString()
                        SetPosition(mDBTextClone)
                        Dim mOtherEntityClone As Entity = mOtherEntity.Clone
                        SetPosition(mOtherEntityClone)
                        Dim mBlockId As ObjectId = NewBlock(mTransaction, mBlockTable, mDBTextClone, mOtherEntityClone, mBlockName, mLayerName)
                        ' The definition's base stays at the origin, so inserting at the original
                        ' alignment point puts the text back in place and the shape back around
                        ' the same anchor.
                        Dim mBlockReference = New BlockReference(mDBText.AlignmentPoint, mBlockId)
                        mBlockReference.Layer = mLayerName
                        mBlockTableRecord.AppendEntity(mBlockReference)
                        mTransaction.AddNewlyCreatedDBObject(mBlockReference, True)
                        mBlockListIndex += 1
                        mInsertCount += 1
                        ' The originals were opened for read, so each one is upgraded before
                        ' Erase; their ids are kept for ReclaimMemory after the commit.
                        mRemoveObjectIds.Add(mOtherEntity.ObjectId)
                        mOtherEntity.UpgradeOpen()
                        mOtherEntity.Erase()
                        mRemoveObjectIds.Add(mDBText.ObjectId)
                        mDBText.UpgradeOpen()
                        mDBText.Erase()
                    End If
                Next

                '### 삭제
                ' Any exception before this point skips Commit, and the transaction is discarded
                ' on dispose, so no block, layer or erase is kept.
                mTransaction.Commit()
                '# Area 강제 재정산
                Common.AutoCad.Erase.ReclaimMemory(mEditor, mRemoveObjectIds)
                mEditor.WriteMessage(vbLf & mComand & " 완료! (" & mInsertCount & " 개)")
            Catch ex As Exception
                ' The error is reported with the command text; because Commit was never reached,
                ' disposing the transaction discards every change.
                Admin.AutoCad.Editor.WriteMessageError(mEditor, mComand, ex)
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Shifts a cloned entity so the point used as its map key lands at the origin: a text's
    ''' alignment point, a polyline's centroid, a line's center, or the center of an arc, circle or
    ''' ellipse. Other types are left as they are.
    ''' </summary>
    Private Sub SetPosition(ByVal Entity As Entity)
        Select Case True
            Case TypeOf Entity Is DBText
                CType(Entity, DBText).AlignmentPoint = New Point3d(0, 0, 0)
            Case TypeOf Entity Is Polyline
                Dim mPolyline As Polyline = CType(Entity, Polyline)
                Dim mcPolyline As cPolyline = New cPolyline(mPolyline)
                ' Open polylines never reach here, because SetTextAndOther records only closed
                ' ones.
                If mPolyline.Closed Then
                    MovePointPolyline(mPolyline, mcPolyline.GetCentroid)
                End If
            Case TypeOf Entity Is Line
                Dim mLine As Line = CType(Entity, Line)
                Dim mCenter As Point3d = Common.AutoCad.Geometry.GetCenter2d(mLine.StartPoint, mLine.EndPoint)
                MovePointLine(mLine, mCenter)
            Case TypeOf Entity Is Arc
                CType(Entity, Arc).Center = New Point3d(0, 0, 0)
            Case TypeOf Entity Is Circle
                CType(Entity, Circle).Center = New Point3d(0, 0, 0)
            Case TypeOf Entity Is Ellipse
                CType(Entity, Ellipse).Center = New Point3d(0, 0, 0)

        End Select
    End Sub
    ''' <summary>
    ''' Files one entity into the text map or the shape map under its rounded anchor point. A blank
    ''' text is ignored, and a second text at the same key is dropped so the first one stays. A
    ''' second shape at an existing key makes Dictionary.Add throw, which aborts the whole command.
    ''' </summary>
    Private Sub SetTextAndOther(ByVal TextDict As Dictionary(Of Point3d, DBText), ByVal OtherDict As Dictionary(Of Point3d, Entity), ByVal Entity As Entity)
        Dim mPoint3d As Point3d
        Select Case True
            Case TypeOf Entity Is DBText
                Dim mDBText As DBText = CType(Entity, DBText)
                If Not String.IsNullOrWhiteSpace(mDBText.TextString) Then
                    mPoint3d = Admin.AutoCad.Util.Trace.Round(mDBText.AlignmentPoint)
                    If Not TextDict.ContainsKey(mPoint3d) Then
                        TextDict.Add(mPoint3d, mDBText)
                    End If
                End If
            Case TypeOf Entity Is Polyline
                Dim mPolyline As Polyline = CType(Entity, Polyline)
                Dim mcPolyline As cPolyline = New cPolyline(mPolyline)
                If mPolyline.Closed Then
                    mPoint3d = Admin.AutoCad.Util.Trace.Round(mcPolyline.GetCentroid)
                    OtherDict.Add(mPoint3d, mPolyline)
                End If
            Case TypeOf Entity Is Line
                Dim mLine As Line = CType(Entity, Line)
                mPoint3d = Admin.AutoCad.Util.Trace.Round(Common.AutoCad.Geometry.GetCenter2d(mLine.StartPoint, mLine.EndPoint))
                OtherDict.Add(mPoint3d, mLine)
            Case TypeOf Entity Is Arc
                Dim mArc As Arc = CType(Entity, Arc)
                mPoint3d = Admin.AutoCad.Util.Trace.Round(mArc.Center)
                OtherDict.Add(mPoint3d, mArc)
            Case TypeOf Entity Is Circle
                Dim mCircle As Circle = CType(Entity, Circle)
                mPoint3d = Admin.AutoCad.Util.Trace.Round(mCircle.Center)
                OtherDict.Add(mPoint3d, mCircle)
            Case TypeOf Entity Is Ellipse
                Dim mEllipse As Ellipse = CType(Entity, Ellipse)
                mPoint3d = Admin.AutoCad.Util.Trace.Round(mEllipse.Center)
                OtherDict.Add(mPoint3d, mEllipse)
        End Select
    End Sub
    ''' <summary>
    ''' Subtracts Position's X and Y from every vertex, so Position moves to the origin in plan.
    ''' Example: a centroid of (10,4) moves the vertex (12,6) to (2,2).
    ''' </summary>
    Private Sub MovePointPolyline(ByVal Polyline As Polyline, ByVal Position As Point3d)
        With Polyline
            Dim mPointCount = .NumberOfVertices - 1
            Dim mPoint3d(mPointCount) As Point3d
            For i As Integer = 0 To mPointCount
                Dim mVector2d = New Vector2d(Position.X, Position.Y)
                Dim mPoint2d = .GetPoint2dAt(i) - mVector2d
                .SetPointAt(i, mPoint2d)
            Next
        End With
    End Sub
    ''' <summary>
    ''' Subtracts the full Position vector from both endpoints. Example with Position (2,1,0): the
    ''' start (0,0,0) becomes (-2,-1,0) and the end (4,2,0) becomes (2,1,0).
    ''' </summary>
    Private Sub MovePointLine(ByVal Line As Line, ByVal Position As Point3d)
        With Line
            Dim mVector3d As Vector3d = New Vector3d(Position.X, Position.Y, Position.Z)
            .StartPoint = .StartPoint - mVector3d
            mVector3d = New Vector3d(Position.X, Position.Y, Position.Z)
            .EndPoint = .EndPoint - mVector3d
        End With
    End Sub
    ''' <summary>
    ''' Adds the new record to the table and to the transaction before any entity is appended to it.
    ''' It then appends the text clone unchanged and the shape after SetByBlock. Adding a name that
    ''' is already in the table throws, so BlockName must be new. The record's origin is left at its
    ''' default, and references use it as their insertion base.
    ''' </summary>
    Public Shared Function NewBlock(ByVal Trans As Transaction, ByVal BlockTable As BlockTable, ByVal DBText As DBText, ByVal Entity As Entity, ByVal BlockName As String, ByVal LayerName As String) As ObjectId
        Dim mBlockTableRecord As New BlockTableRecord
        mBlockTableRecord.Name = BlockName
        Dim mTransBlockTableRecord As BlockTableRecord = mBlockTableRecord
        BlockTable.UpgradeOpen()
        BlockTable.Add(mTransBlockTableRecord)
        Trans.AddNewlyCreatedDBObject(mTransBlockTableRecord, True)
        mTransBlockTableRecord.AppendEntity(DBText)
        Trans.AddNewlyCreatedDBObject(DBText, True)
        SetByBlock(Entity)
        mTransBlockTableRecord.AppendEntity(Entity)
        Trans.AddNewlyCreatedDBObject(Entity, True)
        Return mTransBlockTableRecord.ObjectId
    End Function
    ''' <summary>
    ''' Color index 0, the ByBlock linetype and the ByBlock lineweight make the shape take these
    ''' properties from each reference. The integer 0 converts to the layer name "0", whose contents
    ''' inside a block display on the reference's layer.
    ''' </summary>
    Private Shared Sub SetByBlock(ByVal Entity As Entity)
        Entity.ColorIndex = 0
        Entity.Layer = 0
        Entity.LineWeight = LineWeight.ByBlock
        Entity.Linetype = SymbolUtilityServices.LinetypeByBlockName
    End Sub
    ''' <summary>
    ''' Only lines, lightweight polylines, arcs, circles, ellipses and single-line text can be
    ''' picked. It returns Nothing when the prompt status is not OK or nothing was picked, and an
    ''' empty message falls back to the default prompt.
    ''' </summary>
    Private Function GetUserSelection(ByVal Editor As Editor, ByVal SelectionMessage As String) As SelectionSet
        Dim mSelectionFilterList As List(Of TypedValue) = New List(Of TypedValue)()
        mSelectionFilterList.Add(New TypedValue(DxfCode.Operator, "<or"))
        mSelectionFilterList.Add(New TypedValue(DxfCode.Start, "Line"))
        mSelectionFilterList.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
        mSelectionFilterList.Add(New TypedValue(DxfCode.Start, "Arc"))
        mSelectionFilterList.Add(New TypedValue(DxfCode.Start, "Circle"))
        mSelectionFilterList.Add(New TypedValue(DxfCode.Start, "Ellipse"))
        mSelectionFilterList.Add(New TypedValue(DxfCode.Start, "Text"))
        mSelectionFilterList.Add(New TypedValue(DxfCode.Operator, "or>"))
        Dim mSelectionFilter As SelectionFilter = New SelectionFilter(mSelectionFilterList.ToArray())
        Dim mPromptSelectionResult As PromptSelectionResult
        If SelectionMessage.Length > 0 Then
            Dim mPromptSelectionOptions = New PromptSelectionOptions()
            mPromptSelectionOptions.MessageForAdding = vbLf & SelectionMessage
            mPromptSelectionResult = Editor.GetSelection(mPromptSelectionOptions, mSelectionFilter)
        Else
            mPromptSelectionResult = Editor.GetSelection(mSelectionFilter)
        End If
        If PromptStatus.OK <> mPromptSelectionResult.Status Then
            Return Nothing
        ElseIf mPromptSelectionResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return mPromptSelectionResult.Value
        End If
    End Function

End Class
End Namespace
