' Turns closed polylines into rectangular boxes with centre lines and writes them into the current
' drawing space. The polylines come from selected hatches, from selected polylines on layers
' matching "-####", or from lines joined end to end. Each Run command opens one transaction and
' gathers closed polylines, with ClosePolyline also stripping repeated and sharply turning
' vertices. MakeRectangle or MakeRectangleTEMPTEXTLayer then pairs roughly parallel facing edges
' of each polyline into _Square boxes, trims boxes that cross a sibling's centre line, and returns
' the positions of source polylines that produced a box. A Write method appends the boxes and
' centre lines on fixed layers, and the hatch and centre-line commands erase the sources at the
' returned positions before commit. The length limits are Shared and are set by the constructor,
' so the most recently constructed instance's settings govern every pairing test and every
' _Square.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Common.AutoCad.Erase
Imports cytalia.Common.AutoCad.Geometry
Imports cytalia.RalriLia

Namespace Admin.AutoCad.Util
''' <summary>
''' Holds the command entry points and the geometry helpers they share; the nested _Square reads the
''' Shared minimum length when it is constructed.
''' </summary>
Public Class Rectangle

    ''' <summary>
    ''' Selects how ResetPolylinePoint treats vertices whose turn value exceeds 170: ByPolygon and
    ''' ByLine remove them and may close the polyline afterwards, while ByHatch keeps them.
    ''' </summary>
    Public Enum Kind
        ByHatch
        ByPolygon
        ByLine
    End Enum

    ''' <summary>
    ''' Upper bound on the gap between two paired edges; Shared, so every constructor call
    ''' overwrites it for all instances.
    ''' </summary>
    Private Shared _LimitMaxLengthParallel As Double
    ''' <summary>
    ''' Minimum length of each paired edge, minimum gap between them, and minimum centre-line length
    ''' a _Square accepts.
    ''' </summary>
    Private Shared _LimitMinLengthParallel As Double
    ''' <summary>
    ''' Threshold compared with the gfGetDistanceLineToPoint results in the four end-overlap checks
    ''' of IsParallelFaceToFace; one passing check is enough.
    ''' </summary>
    Private Const _TolerancePointAccuracy As Double = 10
    Private Const _ToleranceAngle As Double = 10
    Private Const _ToleranceSameAngle As Double = 0.1
    ''' <summary>
    ''' Largest allowed difference between the parallel gap and each edge midpoint's distance to the
    ''' other edge; a larger difference rejects the pair as not facing.
    ''' </summary>
    Private Const _ToleranceParallelDistanceAccuracy As Double = 30

    ''' <summary>
    ''' Reads both limits through GetSetting, which returns the given default (300 and 50) when no
    ''' value is stored; CDbl throws if a stored value is not numeric.
    ''' </summary>
    Public Sub New()
        _LimitMaxLengthParallel = CDbl(GetSetting("SOLNETAPI", "Config", "Find_Offset_AutoLine_Max", 300))
        _LimitMinLengthParallel = CDbl(GetSetting("SOLNETAPI", "Config", "Find_Offset_AutoLine_Min", 50))
    End Sub

#Region "해치기반으로 선 만들기"
    ''' <summary>
    ''' Builds boxes from hatch boundaries returned by Hatch.OutPolylinesOnlyLine, writes them on
    ''' "-0006" with centre lines on "-0005", and erases each boundary that produced at least one
    ''' box.
    ''' </summary>
    Public Sub RunByHatch()
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName As String = "해치 선 그리기"
        WriteMessage(Editor, CommandName)

        Dim CadDB As Database = Editor.Document.Database
        ' The transaction is disposed in Finally, so each early Exit Sub leaves without committing
        ' and nothing read or changed here is kept.
        Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction

        Try
            Dim InstanceHatch As New Hatch
            Dim SelectionColl As SelectionSet = InstanceHatch.GetSelectionHatch(Editor)

            If SelectionColl Is Nothing Then Exit Sub
            Dim HatchPolyline As List(Of Polyline) = InstanceHatch.OutPolylinesOnlyLine(CadDB, Trans, SelectionColl.GetObjectIds)
            If HatchPolyline.Count = 0 Then
                Editor.WriteMessage(vbLf & CommandName & " - 적합한 해치가 없습니다")
                Exit Sub
            End If

            Dim DeleteObjectIds As New ObjectIdCollection
            ' ClosePolyline edits the boundaries in place (vertex removal, closing), so entries of
            ' HatchPolyline change too.
            Dim ClosedPolylineList As List(Of Polyline) = ClosePolyline(Kind.ByHatch, HatchPolyline)
            Dim RectanglePolylineList As New List(Of Polyline)
            Dim CenterePolylineList As New List(Of Polyline)
            Dim DeleteIndexList As List(Of Integer) = MakeRectangle(Kind.ByHatch, ClosedPolylineList, RectanglePolylineList, CenterePolylineList)
            ' Indices in DeleteIndexList refer to positions in ClosedPolylineList and are applied
            ' here to that same list.
            ErasePolyline(DeleteObjectIds, ClosedPolylineList, DeleteIndexList)
            ' The returned count is the number of boxes left after neighbouring boxes were merged,
            ' not the number of source boundaries.
            Dim Cnt As Integer = WriteLineAtRectanglePolyline(CadDB, Trans, RectanglePolylineList, CenterePolylineList)
            Trans.Commit()
            ReclaimMemory(Editor, DeleteObjectIds)
            Editor.WriteMessage(vbLf & CommandName & " 완료! (" & Cnt.ToString & " 개)")


        Catch ex As Exception
            WriteMessageError(Editor, CommandName, ex)
        Finally
            Trans.Dispose()
        End Try

    End Sub
#End Region

#Region "정사각형 중심선 그리기"
    ''' <summary>
    ''' Closed polylines with exactly four straight segments get a centre line straight from
    ''' _SquareSimple and keep their outline, moved to "!임시텍스트"; all other closed polylines go
    ''' through RunNoneSquareCenterline. The message reports both counts added together.
    ''' </summary>
    Public Sub RunBySquareCenterline(CommandClassName As String)
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName As String = gQACommands.GetCommandText(CommandClassName)
        WriteMessage(Editor, CommandName)

        Dim CadDB As Database = Editor.Document.Database
        Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction
        Try
            ' In a layer filter each # matches one digit, so layers such as "-0006" are selected.
            Dim UserSelection As SelectionSet = GetPolylineUserSelection(Editor, "-####")
            If UserSelection Is Nothing Then Exit Sub

            Dim ClosedPolylineList As New List(Of Polyline)
            For Each ObjID As SelectedObject In UserSelection
                Dim PLine As Polyline = Trans.GetObject(ObjID.ObjectId, OpenMode.ForRead)
                If PLine.Closed Then
                    ClosedPolylineList.Add(PLine)
                End If
            Next
            If ClosedPolylineList.Count = 0 Then
                Editor.WriteMessage(vbLf & CommandName & " - 닫힌 폴리선이 없습니다")
                Exit Sub
            End If

            Dim NoneSquareList As New List(Of Polyline)
            ' A polyline whose _SquareSimple construction throws lands in NoneSquareList; the rest
            ' return here, both in selection order.
            Dim SquareList As List(Of _SquareSimple) = MakeSquareSimple(ClosedPolylineList, NoneSquareList)
            Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
            Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
            Dim CenterLineCount As Integer = 0
            ' The layer must exist before any polyline is assigned to it below.
            Layer.CreateLayer(Trans, CadDB, LayerTable, "!임시텍스트", 255)

            For Each SquareInfo As _SquareSimple In SquareList
                ' The polyline was opened for read during selection, so it must be upgraded before
                ' its layer can change.
                If SquareInfo.PLine.IsWriteEnabled = False Then
                    SquareInfo.PLine.UpgradeOpen()
                End If
                ' Unlike the paired-edge path, the source outline is kept and only moved to this
                ' layer.
                SquareInfo.PLine.Layer = "!임시텍스트"

                ' The centre line is a new polyline built in memory, so it must be appended and
                ' registered with the transaction before commit.
                BlockTableRecord.AppendEntity(SquareInfo.CenterLine)
                Trans.AddNewlyCreatedDBObject(SquareInfo.CenterLine, True)
                CenterLineCount += 1
            Next

            ' Exactly one commit happens either way: here when every polyline was four-sided,
            ' otherwise inside RunNoneSquareCenterline on the same transaction.
            If NoneSquareList.Count = 0 Then
                Trans.Commit()
            Else
                ' Only the polylines in NoneSquareList are handed on here.
                CenterLineCount += RunNoneSquareCenterline(Editor, CadDB, Trans, NoneSquareList)
            End If

            Editor.WriteMessage(vbLf & CommandName & " 완료! (" & CenterLineCount.ToString & " 개)")
        Catch ex As Exception
            WriteMessageError(Editor, CommandName, ex)
        Finally
            Trans.Dispose()
        End Try


    End Sub
    ''' <summary>
    ''' Runs edge pairing without merging on the given polylines, erases each that produced a box,
    ''' writes the results on "!임시텍스트" and commits the caller's transaction, so the caller must not
    ''' commit again. Returns the number of boxes.
    ''' </summary>
    Private Function RunNoneSquareCenterline(Editor As Autodesk.AutoCAD.EditorInput.Editor, CadDB As Database, Trans As Transaction, ClosedPolylineList As List(Of Polyline)) As Integer
        Dim DeleteObjectIds As New ObjectIdCollection
        Dim RectanglePolylineList As New List(Of Polyline)
        Dim CenterePolylineList As New List(Of Polyline)
        ' These polylines skip ClosePolyline, so their vertices are paired exactly as drawn.
        Dim DeleteIndexList As List(Of Integer) = MakeRectangleTEMPTEXTLayer(Kind.ByPolygon, ClosedPolylineList, RectanglePolylineList, CenterePolylineList)
        ErasePolyline(DeleteObjectIds, ClosedPolylineList, DeleteIndexList)
        Dim Cnt As Integer = WriteLineAtRectanglePolylineTEMPTEXTLayer(CadDB, Trans, RectanglePolylineList, CenterePolylineList)
        Trans.Commit()
        ReclaimMemory(Editor, DeleteObjectIds)
        Return Cnt
    End Function
#End Region

    ''' <summary>
    ''' Same pairing, erasing and layer handling as RunNoneSquareCenterline, but applied to every
    ''' closed selected polyline rather than only those that are not four-sided.
    ''' </summary>
    Public Sub RunByPolygonTEMPTEXTLayer(CommandClassName As String)
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName As String = gQACommands.GetCommandText(CommandClassName)
        WriteMessage(Editor, CommandName)

        Dim CadDB As Database = Editor.Document.Database
        Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction
        Try
            Dim UserSelection As SelectionSet = GetPolylineUserSelection(Editor, "-####")
            If UserSelection Is Nothing Then Exit Sub

            Dim ClosedPolylineList As New List(Of Polyline)
            For Each ObjID As SelectedObject In UserSelection
                Dim PLine As Polyline = Trans.GetObject(ObjID.ObjectId, OpenMode.ForRead)
                If PLine.Closed Then
                    ClosedPolylineList.Add(PLine)
                End If
            Next
            If ClosedPolylineList.Count = 0 Then
                Editor.WriteMessage(vbLf & CommandName & " - 닫힌 폴리선이 없습니다")
                Exit Sub
            End If

            Dim DeleteObjectIds As New ObjectIdCollection
            Dim RectanglePolylineList As New List(Of Polyline)
            Dim CenterePolylineList As New List(Of Polyline)
            Dim DeleteIndexList As List(Of Integer) = MakeRectangleTEMPTEXTLayer(Kind.ByPolygon, ClosedPolylineList, RectanglePolylineList, CenterePolylineList)
            ErasePolyline(DeleteObjectIds, ClosedPolylineList, DeleteIndexList)
            Dim Cnt As Integer = WriteLineAtRectanglePolylineTEMPTEXTLayer(CadDB, Trans, RectanglePolylineList, CenterePolylineList)
            Trans.Commit()
            ReclaimMemory(Editor, DeleteObjectIds)
            Editor.WriteMessage(vbLf & CommandName & " 완료! (" & Cnt.ToString & " 개)")
        Catch ex As Exception
            WriteMessageError(Editor, CommandName, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub

#Region "폴리곤만 경계선으로 처리하여 선 만들기"
    ''' <summary>
    ''' Works on clones of the selected polylines, so vertex clean-up and closing never touch the
    ''' originals and nothing is erased; open polylines are included and ClosePolyline decides which
    ''' of them end up closed.
    ''' </summary>
    Public Sub RunByPolygon()
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName As String = "폴리곤 선 그리기"
        WriteMessage(Editor, CommandName)

        Dim CadDB As Database = Editor.Document.Database
        Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction
        Try
            Dim UserSelection As SelectionSet = GetPolylineUserSelection(Editor, "-####")
            If UserSelection Is Nothing Then Exit Sub

            Dim ClosedPolylineList As New List(Of Polyline)
            For Each ObjID As SelectedObject In UserSelection
                Dim PLine As Polyline = Trans.GetObject(ObjID.ObjectId, OpenMode.ForRead)
                '닫힌 폴리선만 처리가 아니라 닫히지 않은 폴리선도 처리할 수 있도록 수정
                ClosedPolylineList.Add(PLine.Clone)
            Next
            If ClosedPolylineList.Count = 0 Then
                Editor.WriteMessage(vbLf & CommandName & " - 폴리선이 없습니다")
                Exit Sub
            End If

            Dim RetClosedPolyline As List(Of Polyline) = ClosePolyline(Kind.ByPolygon, ClosedPolylineList)
            Dim RectanglePolylineList As New List(Of Polyline)
            Dim CenterePolylineList As New List(Of Polyline)
            Dim DeleteIndexList As New List(Of Integer)
            DeleteIndexList = MakeRectangle(Kind.ByPolygon, RetClosedPolyline, RectanglePolylineList, CenterePolylineList)
            Dim Cnt As Integer = WriteLineAtRectanglePolyline(CadDB, Trans, RectanglePolylineList, CenterePolylineList)
            Trans.Commit()
            Editor.WriteMessage(vbLf & CommandName & " 완료! (" & Cnt.ToString & " 개)")
        Catch ex As Exception
            WriteMessageError(Editor, CommandName, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
#End Region

#Region "선기반으로 선 만들기"
    ''' <summary>
    ''' Joins selected lines and polylines that share end points into polylines, then closes, pairs
    ''' and merges them as in RunByHatch, writing boxes on "-0006" and centre lines on "-0005".
    ''' </summary>
    Public Sub RunByLine()
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName As String = "테스트 선/폴리선 병합하여 박스/중심선 그리기"
        WriteMessage(Editor, CommandName)

        Dim CadDB As Database = Editor.Document.Database
        Dim Trans As Transaction = CadDB.TransactionManager.StartTransaction

        Try
            Dim InstanceJoin As New JoinEntity
            Dim SectionSet As SelectionSet = InstanceJoin.GetUserSelection_LinePolyline(Editor)
            If SectionSet Is Nothing Then Exit Sub

            Dim DeleteEntityObjectIds As New ObjectIdCollection
            Dim JoinPolylineList As List(Of Polyline) = InstanceJoin.JoineEntitySharePointReturnPolyline(Editor, Trans, SectionSet.GetObjectIds, DeleteEntityObjectIds, False)
            Dim ClosedPolylineList As List(Of Polyline) = ClosePolyline(Kind.ByLine, JoinPolylineList)
            Dim RectanglePolylineList As New List(Of Polyline)
            Dim CenterePolylineList As New List(Of Polyline)
            Dim DeleteIndexList As New List(Of Integer)
            DeleteIndexList = MakeRectangle(Kind.ByLine, ClosedPolylineList, RectanglePolylineList, CenterePolylineList)
            Dim Cnt As Integer = WriteLineAtRectanglePolyline(CadDB, Trans, RectanglePolylineList, CenterePolylineList)

            Trans.Commit()
            Editor.WriteMessage(vbLf & CommandName & " 완료! (" & Cnt.ToString & " 개)")
        Catch ex As Exception
            WriteMessageError(Editor, CommandName, ex)
        Finally
            Trans.Dispose()
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Erases each line and records its id; the lines must already be open for write, since there
    ''' is no upgrade step here.
    ''' </summary>
    Public Sub EraseTempHatchLine(DeletedObjectIds As ObjectIdCollection, LineList As List(Of Autodesk.AutoCAD.DatabaseServices.Line))
        For Each item As Autodesk.AutoCAD.DatabaseServices.Line In LineList
            DeletedObjectIds.Add(item.ObjectId)
            item.Erase()
        Next
    End Sub


    ''' <summary>
    ''' Erases the polylines at the given positions, upgrading read-opened ones first, and records
    ''' their ids. The positions come from MakeRectangle, which lists each source at most once and
    ''' in ascending order.
    ''' </summary>
    Private Sub ErasePolyline(DeletedObjectIds As ObjectIdCollection, PolylineList As List(Of Polyline), DeleteIndexList As List(Of Integer))
        Dim PLine As Polyline
        For Each Idx As Integer In DeleteIndexList
            PLine = PolylineList(Idx)
            DeletedObjectIds.Add(PLine.ObjectId)
            If PLine.IsWriteEnabled = False Then PLine.UpgradeOpen()
            PLine.Erase()
        Next
    End Sub

    ''' <summary>
    ''' Ensures layers "-0006" and "-0005" exist, puts every box on the first and every centre line
    ''' on the second, and appends both to the current space. Only boxes are counted in the result.
    ''' </summary>
    Private Function WriteLineAtRectanglePolyline(CadDB As Database, Trans As Transaction, RectPolylineList As List(Of Polyline), CenterPolylineList As List(Of Polyline)) As Integer
        Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
        Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
        Layer.CreateLayer(Trans, CadDB, LayerTable, "-0006", 6)
        Layer.CreateLayer(Trans, CadDB, LayerTable, "-0005", 5)

        For Each Pline As Polyline In RectPolylineList
            Pline.Layer = "-0006"
            BlockTableRecord.AppendEntity(Pline)
            Trans.AddNewlyCreatedDBObject(Pline, True)
        Next
        For Each Pline As Polyline In CenterPolylineList
            Pline.Layer = "-0005"
            BlockTableRecord.AppendEntity(Pline)
            Trans.AddNewlyCreatedDBObject(Pline, True)
        Next

        Return RectPolylineList.Count
    End Function
    ''' <summary>
    ''' Boxes go on "!임시텍스트", while centre lines keep the layer that _Square.GetCenterLine copied
    ''' from the source polyline.
    ''' </summary>
    Private Function WriteLineAtRectanglePolylineTEMPTEXTLayer(CadDB As Database, Trans As Transaction, RectPolylineList As List(Of Polyline), CenterPolylineList As List(Of Polyline)) As Integer
        Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
        Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
        Layer.CreateLayer(Trans, CadDB, LayerTable, "!임시텍스트", 255)

        For Each Pline As Polyline In RectPolylineList
            Pline.Layer = "!임시텍스트"
            BlockTableRecord.AppendEntity(Pline)
            Trans.AddNewlyCreatedDBObject(Pline, True)
        Next

        For Each Pline As Polyline In CenterPolylineList
            BlockTableRecord.AppendEntity(Pline)
            Trans.AddNewlyCreatedDBObject(Pline, True)
        Next

        Return RectPolylineList.Count
    End Function

    ''' <summary>
    ''' Same as WriteLineAtRectanglePolyline, except centre lines go on "-0002".
    ''' </summary>
    Private Function WriteLineAtRectanglePolylineTest(CadDB As Database, Trans As Transaction, RectPolylineList As List(Of Polyline), CenterPolylineList As List(Of Polyline)) As Integer
        Dim LayerTable As LayerTable = Trans.GetObject(CadDB.LayerTableId, OpenMode.ForWrite)
        Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(CadDB.CurrentSpaceId, OpenMode.ForWrite)
        Layer.CreateLayer(Trans, CadDB, LayerTable, "-0006", 6)
        Layer.CreateLayer(Trans, CadDB, LayerTable, "-0002", 2)

        For Each Pline As Polyline In RectPolylineList
            Pline.Layer = "-0006"
            BlockTableRecord.AppendEntity(Pline)
            Trans.AddNewlyCreatedDBObject(Pline, True)
        Next
        For Each Pline As Polyline In CenterPolylineList
            Pline.Layer = "-0002"
            BlockTableRecord.AppendEntity(Pline)
            Trans.AddNewlyCreatedDBObject(Pline, True)
        Next

        Return RectPolylineList.Count
    End Function

    ''' <summary>
    ''' Visits each unordered pair once, and when the later box's sides cross the earlier box's
    ''' centre line, lets RevisionCollisionSquare trim the longer box. A box trimmed by one pair is
    ''' tested in its trimmed form by later pairs. Callers pass the boxes of one source polyline at
    ''' a time, so only sibling boxes are compared.
    ''' </summary>
    Private Sub RevisionSquareIntersect(SquareList As List(Of _Square))
        For Idx As Integer = 0 To SquareList.Count - 1
            Dim Square1 As _Square = SquareList(Idx)
            For Idx2 As Integer = Idx + 1 To SquareList.Count - 1
                Dim Square2 As _Square = SquareList(Idx2)
                If IsIntersect(Square2, Square1.CenterLine) Then
                    RevisionCollisionSquare(Square2, Square1)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Pairs each polyline's edges into boxes, trims colliding siblings, and records each source
    ''' position that gave at least one box. Then, for every rounded centre-line end point shared by
    ''' exactly two boxes, JoinRect tries to merge the second box into the first; on success
    ''' JoinCenterLine tries the same for their centre lines. Merged second entries are removed at
    ''' the end. The returned list drives ErasePolyline and is not affected by merging.
    ''' </summary>
    Private Function MakeRectangle(ByKind As Kind, ClosedPolylineList As List(Of Polyline), RectanglePolylineList As List(Of Polyline), CenterePolylineList As List(Of Polyline)) As List(Of Integer)
        Dim DeleteIndexList As New List(Of Integer)
        Dim ParallelPolylineList As New List(Of _Square)
        ' Keys are rounded centre-line end points; values are positions in ParallelPolylineList.
        ' These match positions in the two output lists because callers pass empty lists and both
        ' lists are filled in the same loop.
        Dim PointHashList As System.Collections.Generic.Dictionary(Of Point3d, List(Of Integer))
        Dim JoinCount As Integer

        '정사각형 찾기
        For Idx As Integer = 0 To ClosedPolylineList.Count - 1
            Dim PLine As Polyline = ClosedPolylineList(Idx)
            Dim ParalllelList As List(Of _Square) = FindParallelFaceToFaceRectangle(PLine)
            RevisionSquareIntersect(ParalllelList)
            ParallelPolylineList.AddRange(ParalllelList)
            If ParalllelList.Count > 0 Then
                DeleteIndexList.Add(Idx)
            End If
        Next

        '정사각형 이웃 연결
        PointHashList = New Dictionary(Of Point3d, List(Of Integer))
        Dim Square As _Square
        For Idx As Integer = 0 To ParallelPolylineList.Count - 1
            Square = ParallelPolylineList(Idx)
            RectanglePolylineList.Add(Square.Square)
            CenterePolylineList.Add(Square.CenterLine)

            Dim StartEnd() As Point3d = {Square.CenterLine.StartPoint, Square.CenterLine.EndPoint}

            For Each Pt As Point3d In StartEnd
                ' Rounding to 4 decimals lets end points that differ by float noise share a key:
                ' 10.00004 and 9.99996 both become 10.
                Pt = GetPointForKeyCheck(Pt)
                If PointHashList.ContainsKey(Pt) Then
                    PointHashList(Pt).Add(Idx)
                Else
                    Dim ListInteger As New List(Of Integer)
                    ListInteger.Add(Idx)
                    PointHashList.Add(Pt, ListInteger)
                End If
            Next
        Next


        Dim CenterlineDeleteList As New List(Of Integer)
        Dim RectDeleteList As New List(Of Integer)

        If PointHashList.Count > 0 Then
            Dim Rect1, Rect2 As Polyline
            Dim CenterLine1, CenterLine2 As Polyline

            For Each PointHash As KeyValuePair(Of Point3d, List(Of Integer)) In PointHashList
                ' Only points where exactly two boxes meet are merged; three or more boxes meeting
                ' at one point are left as they are.
                If PointHash.Value.Count = 2 Then
                    Dim Idx1 As Integer = PointHash.Value(0)
                    Dim Idx2 As Integer = PointHash.Value(1)
                    Rect1 = RectanglePolylineList(Idx1)
                    Rect2 = RectanglePolylineList(Idx2)

                    ' JoinRect rewrites Rect1 in place with the combined outline, so only Rect2
                    ' has to be dropped afterwards.
                    If JoinRect(Rect1, Rect2) = True Then
                        '마지막에 폴리선 삭제
                        RectDeleteList.Add(Idx2)
                        CenterLine1 = CenterePolylineList(Idx1)
                        CenterLine2 = CenterePolylineList(Idx2)
                        If JoinCenterLine(CenterLine1, CenterLine2) = True Then
                            CenterlineDeleteList.Add(Idx2)
                            JoinCount += 1
                        End If
                    End If
                End If
            Next
        End If

        '마지막에 폴리선 삭제
        RectDeleteList.Sort()
        ' Removing from the highest position down keeps the lower positions valid. The neighbour
        ' check skips a position listed twice; for example, [3, 5, 5] removes 5 once and then 3.
        For Idx As Integer = RectDeleteList.Count - 1 To 0 Step -1
            Dim DeleteIdx As Integer = RectDeleteList(Idx)
            If Idx < RectDeleteList.Count - 1 AndAlso RectDeleteList(Idx + 1) = DeleteIdx Then Continue For
            RectanglePolylineList.RemoveAt(DeleteIdx)
        Next
        CenterlineDeleteList.Sort()
        ' Same descending, duplicate-skipping removal for centre lines.
        For Idx As Integer = CenterlineDeleteList.Count - 1 To 0 Step -1
            Dim DeleteIdx As Integer = CenterlineDeleteList(Idx)
            If Idx < CenterlineDeleteList.Count - 1 AndAlso CenterlineDeleteList(Idx + 1) = DeleteIdx Then Continue For
            CenterePolylineList.RemoveAt(DeleteIdx)
        Next

        Return DeleteIndexList

    End Function
    ''' <summary>
    ''' Same pairing and trimming as MakeRectangle but with no merging, so each _Square contributes
    ''' one box and one centre line at the same position in both lists.
    ''' </summary>
    Private Function MakeRectangleTEMPTEXTLayer(ByKind As Kind, ClosedPolylineList As List(Of Polyline), RectanglePolylineList As List(Of Polyline), CenterePolylineList As List(Of Polyline)) As List(Of Integer)
        Dim DeleteIndexList As New List(Of Integer)
        Dim ParallelPolylineList As New List(Of _Square)
        '정사각형 찾기
        For Idx As Integer = 0 To ClosedPolylineList.Count - 1
            Dim PLine As Polyline = ClosedPolylineList(Idx)
            Dim ParalllelList As List(Of _Square) = FindParallelFaceToFaceRectangle(PLine)
            RevisionSquareIntersect(ParalllelList)
            ParallelPolylineList.AddRange(ParalllelList)
            If ParalllelList.Count > 0 Then
                DeleteIndexList.Add(Idx)
            End If
        Next

        For Idx As Integer = 0 To ParallelPolylineList.Count - 1
            Dim Square As _Square = ParallelPolylineList(Idx)
            RectanglePolylineList.Add(Square.Square)
            CenterePolylineList.Add(Square.CenterLine)
        Next
        Return DeleteIndexList
    End Function
    ''' <summary>
    ''' Relies on the _SquareSimple constructor throwing for open, bulged or other-than-four-segment
    ''' polylines; every polyline lands in exactly one of the two lists.
    ''' </summary>
    Private Function MakeSquareSimple(ClosedPolylineList As List(Of Polyline), NoneSquareList As List(Of Polyline)) As List(Of _SquareSimple)
        Dim SquareList As New List(Of _SquareSimple)

        For Idx As Integer = 0 To ClosedPolylineList.Count - 1
            Dim PLine As Polyline = ClosedPolylineList(Idx)
            Try
                Dim SquareInfo As New _SquareSimple(PLine)
                SquareList.Add(SquareInfo)
            Catch ex As Exception
                NoneSquareList.Add(PLine)
            End Try
        Next


        Return SquareList
    End Function

    ''' <summary>
    ''' Counts the rounded vertices of both centre lines; a point seen twice is marked False. When
    ''' exactly two unshared points remain, Line1 is rewritten to run between them. Example:
    ''' (0,0)-(10,0) and (10,0)-(20,0) leave (0,0) and (20,0), so Line1 becomes (0,0)-(20,0).
    ''' </summary>
    Private Function JoinCenterLine(Line1 As Polyline, Line2 As Polyline) As Boolean
        Dim PointHash As New System.Collections.Generic.Dictionary(Of Point3d, Boolean)

        For Each PLine As Polyline In {Line1, Line2}
            For Each Pt As Point3d In GetPoints(PLine)
                Pt = GetPointForKeyCheck(Pt)
                If PointHash.ContainsKey(Pt) Then
                    PointHash(Pt) = False
                Else
                    PointHash.Add(Pt, True)
                End If
            Next
        Next


        Dim PointList As New List(Of Point3d)
        For Each kv As System.Collections.Generic.KeyValuePair(Of Point3d, Boolean) In PointHash
            If kv.Value = True Then
                PointList.Add(kv.Key)
            End If
        Next

        If PointList.Count <> 2 Then
            Return False
        End If
        ChangeLineVertex(Line1, PointList(0), PointList(1))
        Return True

    End Function

    ''' <summary>
    ''' Inserts the two new vertices in front, so the old two shift to positions 2 and 3; removing 3
    ''' before 2 keeps the second position valid. The polyline must hold exactly two vertices.
    ''' </summary>
    Private Sub ChangeLineVertex(Polyline As Polyline, StartPoint As Point3d, EndPoint As Point3d)
        '정점 변경
        Polyline.AddVertexAt(0, New Point2d(StartPoint.X, StartPoint.Y), 0, 0, 0)
        Polyline.AddVertexAt(1, New Point2d(EndPoint.X, EndPoint.Y), 0, 0, 0)
        Polyline.RemoveVertexAt(3)
        Polyline.RemoveVertexAt(2)
    End Sub
    ''' <summary>
    ''' Same front-insert, remove-from-top pattern for a four-vertex outline; the old corners shift
    ''' to positions 4 to 7.
    ''' </summary>
    Private Sub ChangeRectVertex(Polyline As Polyline, Points() As Point3d)
        '정점 변경
        Polyline.AddVertexAt(0, New Point2d(Points(0).X, Points(0).Y), 0, 0, 0)
        Polyline.AddVertexAt(1, New Point2d(Points(1).X, Points(1).Y), 0, 0, 0)
        Polyline.AddVertexAt(2, New Point2d(Points(2).X, Points(2).Y), 0, 0, 0)
        Polyline.AddVertexAt(3, New Point2d(Points(3).X, Points(3).Y), 0, 0, 0)
        Polyline.RemoveVertexAt(7)
        Polyline.RemoveVertexAt(6)
        Polyline.RemoveVertexAt(5)
        Polyline.RemoveVertexAt(4)
    End Sub


    ''' <summary>
    ''' Corners shared by both boxes drop out, so two boxes sharing one side leave four outer
    ''' corners; touching at one corner leaves six, and the merge is refused. The kept corners are
    ''' then ordered so the nearer of points 2 and 3 follows point 1. Example: for
    ''' (0,0),(0,10),(20,10),(20,0), Dist1 = 20 and Dist2 ≈ 22.4, so that order is kept and the
    ''' result is a proper rectangle.
    ''' </summary>
    Private Function JoinRect(Line1 As Polyline, Line2 As Polyline) As Boolean
        Dim PointHash As New System.Collections.Generic.Dictionary(Of Point3d, Boolean)

        For Each PLine As Polyline In {Line1, Line2}
            For Each Pt As Point3d In GetPoints(PLine)
                Pt = GetPointForKeyCheck(Pt)
                If PointHash.ContainsKey(Pt) Then
                    PointHash(Pt) = False
                Else
                    PointHash.Add(Pt, True)
                End If
            Next
        Next


        Dim PointList As New List(Of Point3d)
        Dim Dist1, Dist2 As Double
        For Each kv As System.Collections.Generic.KeyValuePair(Of Point3d, Boolean) In PointHash
            If kv.Value = True Then
                PointList.Add(kv.Key)
            End If
        Next

        If PointList.Count <> 4 Then Return False

        Dist1 = GetLineLength2d(PointList(1), PointList(2))
        Dist2 = GetLineLength2d(PointList(1), PointList(3))
        If Dist1 < Dist2 Then
            ChangeRectVertex(Line1, {PointList(0), PointList(1), PointList(2), PointList(3)})
        Else
            ChangeRectVertex(Line1, {PointList(0), PointList(1), PointList(3), PointList(2)})
        End If
        Return True
    End Function

    ''' <summary>
    ''' Rounds X and Y to 4 decimals and drops Z, so points at different elevations produce the same
    ''' key.
    ''' </summary>
    Private Function GetPointForKeyCheck(Point As Point3d) As Point3d
        Return New Point3d(Math.Round(Point.X, 4, MidpointRounding.AwayFromZero), Math.Round(Point.Y, 4, MidpointRounding.AwayFromZero), 0)
    End Function

    ''' <summary>
    ''' Checks each straight side of the box against the line's start-to-end segment. A crossing
    ''' counts only when neither end of the line lies within 1 unit of that side, so a centre line
    ''' that merely ends on a side is not a collision.
    ''' </summary>
    Private Function IsIntersect(Square As _Square, Line As Polyline) As Boolean
        Dim Rect As Polyline = Square.Square
        Dim SegmentType As Autodesk.AutoCAD.DatabaseServices.SegmentType
        For Idx As Integer = 0 To Rect.NumberOfVertices - 1
            SegmentType = Rect.GetSegmentType(Idx)
            If SegmentType = Autodesk.AutoCAD.DatabaseServices.SegmentType.Line Then
                Dim Line1 As LineSegment3d = Rect.GetLineSegmentAt(Idx)
                If gfIsIntersectLineLine(Line1.StartPoint, Line1.EndPoint, Line.StartPoint, Line.EndPoint) = True Then
                    '중심선 위에 있는 형상이면 정상(충돌 면에서 제외)
                    If IsOnLine(Line1.StartPoint, Line1.EndPoint, Line.StartPoint, 1) = False AndAlso IsOnLine(Line1.StartPoint, Line1.EndPoint, Line.EndPoint, 1) = False Then
                        Return True
                    End If
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Intersects the two outlines and drops crossing points within 1 unit of the longer box's
    ''' corners, where longer means larger perimeter. With exactly two points left, the longer
    ''' outline is split at them. The first non-zero-area piece that the shorter box's centre line
    ''' crosses at most once and the longer box's centre line crosses exactly twice becomes the
    ''' longer box, and its centre line is redrawn between those two crossings. If no piece
    ''' qualifies, both boxes stay as they were.
    ''' </summary>
    Private Sub RevisionCollisionSquare(Square1 As _Square, Square2 As _Square)
        Dim PLine1 As Polyline = Square1.Square
        Dim PLine2 As Polyline = Square2.Square

        Dim PointColl As New Point3dCollection
        PLine1.IntersectWith(PLine2, Intersect.OnBothOperands, PLine2.GetPlane, PointColl, IntPtr.Zero, IntPtr.Zero)
        Dim LongSquare, ShortSquare As _Square
        If PLine1.Length > PLine2.Length Then
            LongSquare = Square1
            ShortSquare = Square2
        Else
            LongSquare = Square2
            ShortSquare = Square1
        End If
        Dim LongRectanglePoint() As Point3d = GetPoints(LongSquare.Square)

        ' Walks backwards so RemoveAt does not shift points that have not been checked yet.
        For Idx As Integer = PointColl.Count - 1 To 0 Step -1
            Dim Point1 As Point3d = PointColl(Idx)
            For Each Pt As Point3d In LongRectanglePoint
                If EqualPoint2d(Pt, Point1, 1) Then
                    PointColl.RemoveAt(Idx)
                    Exit For
                End If
            Next
        Next

        If PointColl.Count = 2 Then
            Dim ObjectColl As DBObjectCollection = cytalia.Common.AutoCad.Entity.Split(LongSquare.Square, PointColl)
            If ObjectColl.Count >= 2 Then
                For Each Obj As Polyline In ObjectColl
                    If Obj.Area <> 0 Then
                        ' Closing the piece includes its closing segment, so crossings on the cut
                        ' side are counted by the centre-line tests below.
                        Obj.Closed = True
                        Dim PointColl1 As New Point3dCollection
                        ShortSquare.CenterLine.IntersectWith(Obj, Intersect.OnBothOperands, Obj.GetPlane, PointColl1, IntPtr.Zero, IntPtr.Zero)
                        If PointColl1.Count <= 1 Then
                            Dim PointColl2 As New Point3dCollection
                            LongSquare.CenterLine.IntersectWith(Obj, Intersect.OnBothOperands, Obj.GetPlane, PointColl2, IntPtr.Zero, IntPtr.Zero)
                            If PointColl2.Count = 2 Then
                                LongSquare.SetSquare(Obj)
                                LongSquare.SetCurrentCenterLine(PointColl2)
                                Exit For
                            End If
                        End If

                    End If
                Next
            End If
        End If

    End Sub

#Region "폴리선 닫기"
    ''' <summary>
    ''' An open polyline whose first and last points coincide loses its duplicate last vertex and is
    ''' marked closed. Every polyline then goes through ResetPolylinePoint, and only those closed
    ''' afterwards are returned, in input order. Example: open (0,0),(10,0),(10,5),(0,5),(0,0)
    ''' becomes a closed four-vertex outline.
    ''' </summary>
    Public Function ClosePolyline(ByKind As Kind, PolylineList As List(Of Polyline)) As List(Of Polyline)
        Dim ResultClosedPolylineList As New List(Of Polyline)
        For Each PLine As Polyline In PolylineList
            If PLine.Closed = False AndAlso EqualPoint2d(PLine.StartPoint, PLine.EndPoint) Then
                If PLine.IsWriteEnabled = False Then
                    PLine.UpgradeOpen()
                End If
                PLine.RemoveVertexAt(PLine.NumberOfVertices - 1)
                PLine.Closed = True
            End If
            ResetPolylinePoint(ByKind, PLine)
            If PLine.Closed Then
                ResultClosedPolylineList.Add(PLine)
            End If
        Next
        Return ResultClosedPolylineList
    End Function
    ''' <summary>
    ''' Edits the polyline in place in two stages. First it removes every vertex equal to its
    ''' predecessor, treating the vertices as a ring. Then it repeatedly scores each vertex as
    ''' |GetAngle(prev, cur, next) - 180|: above 170 removes it for ByPolygon and ByLine, below 10
    ''' removes it for every kind, and otherwise keeps it. Finally it restores or sets the closed
    ''' flag.
    ''' </summary>
    Private Sub ResetPolylinePoint(ByKind As Kind, Polyline As Polyline)
        If Polyline.IsWriteEnabled = False Then
            Polyline.UpgradeOpen()
        End If

        Dim PrevPoint3d As Point3d
        Dim CurPoint3d As Point3d
        Dim NextPoint3d As Point3d
        Dim AngleValue As Double

        Dim ChangeList As New List(Of Integer)
        Dim MidVertexRemoved As Boolean
        Dim CurIsLastForClosed As Boolean
        Dim PCount As Integer
        Dim IsClosed As Boolean = Polyline.Closed

        PCount = Polyline.NumberOfVertices - 1
        ChangeList.Clear()
        ' Starting from the last vertex treats the vertices as a ring. Example: with
        ' (0,0),(10,0),(10,5),(0,0), vertex 0 equals the last vertex and is removed.
        PrevPoint3d = Polyline.GetPoint3dAt(PCount)
        For Idx As Integer = 0 To PCount
            CurPoint3d = Polyline.GetPoint3dAt(Idx)
            If EqualPoint2d(CurPoint3d, PrevPoint3d) Then
                ChangeList.Add(Idx)
            End If
            PrevPoint3d = CurPoint3d
        Next
        ' ChangeList is built in ascending order, so removing from the end keeps the earlier
        ' positions valid.
        For Idx As Integer = ChangeList.Count - 1 To 0 Step -1
            Polyline.RemoveVertexAt(ChangeList(Idx))
        Next
        ' Removing a vertex changes the scores of its neighbours, so passes repeat until one
        ' removes nothing.
        Do
            ChangeList.Clear()
            PCount = Polyline.NumberOfVertices - 1
            PrevPoint3d = Polyline.GetPoint3dAt(PCount)

            For Idx As Integer = 0 To PCount
                CurPoint3d = Polyline.GetPoint3dAt(Idx)
                CurIsLastForClosed = Idx = PCount
                If CurIsLastForClosed = True Then
                    NextPoint3d = Polyline.GetPoint3dAt(0)
                Else
                    NextPoint3d = Polyline.GetPoint3dAt(Idx + 1)
                End If
                '선위에 점이 있거나 같은 점이 있을 경우 제거한다
                AngleValue = Math.Abs(GetAngle(PrevPoint3d, CurPoint3d, NextPoint3d) - 180)
                If AngleValue > 170 Then
                    '선위에 있는 점
                    'StraightLineVertex, MiddlePointVertexes
                    Select Case ByKind
                        Case Kind.ByPolygon, Kind.ByLine
                            ChangeList.Add(Idx)
                            '중점 삭제 발생했음
                            MidVertexRemoved = True
                    End Select
                ElseIf AngleValue < 10 Then
                    'SameBearingVertexes
                    '각도가 너무 작은 점
                    ChangeList.Add(Idx)
                Else
                    ' Only kept vertices become the previous point, so a run of removed vertices
                    ' is scored against the last kept one.
                    PrevPoint3d = CurPoint3d
                End If
            Next


            If ChangeList.Count = 0 Then
                Exit Do
            Else
                ChangeList.Sort()
                For Idx As Integer = ChangeList.Count - 1 To 0 Step -1
                    Polyline.RemoveVertexAt(ChangeList(Idx))
                Next
            End If
        Loop

        ' Here a middle vertex was removed (ByPolygon or ByLine only). The polyline is then closed
        ' unless closing makes its segments cross; otherwise a polyline that was closed on entry
        ' is kept closed.
        If MidVertexRemoved = True Then
            '중간점 삭제되었으면
            If Polyline.Closed = False Then
                Polyline.Closed = True
                '닫아서 선이 겹치면 다시 열려있게 수정
                If IsIntersectPolyline(Polyline) = True Then
                    Polyline.Closed = False
                End If
            End If

        Else
            If Polyline.Closed = False Then
                If IsClosed = True Then
                    Polyline.Closed = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns True at the first pair of non-adjacent segments that cross, and False when
    ''' Geometry.GetLineSegements gives Nothing.
    ''' </summary>
    Private Function IsIntersectPolyline(Polyline As Polyline) As Boolean
        Dim LineArray() As Line = Geometry.GetLineSegements(Polyline)
        Dim Max1 As Integer
        If LineArray Is Nothing Then
            Return False
        Else
            Max1 = LineArray.Length - 1
        End If

        For Idx As Integer = 0 To Max1
            Dim Line1 As Line = LineArray(Idx)
            ' Starting at Idx + 2 skips the neighbouring segment, which always touches this one at
            ' a shared vertex. For the first segment the upper bound also leaves out the last
            ' segment, which touches it at the closing vertex.
            For Idx2 As Integer = Idx + 2 To If(Idx = 0, Max1 - 1, Max1) '바로옆이웃이며 교차하므로 제외 및 마지막건 제외
                Dim Line2 As Line = LineArray(Idx2)
                If gfIsIntersectLineLine(Line1.StartPoint, Line1.EndPoint, Line2.StartPoint, Line2.EndPoint) = True Then
                    Return True
                End If
            Next
        Next
        Return False
    End Function
#End Region
#Region "정사각형 찾기"
    ''' <summary>
    ''' Greedy pairing: for each unused edge, the facing parallel partner with the smallest gap
    ''' among the later unused edges is chosen, both edges are marked Done, and a _Square is built
    ''' from them. The pair stays used even when the _Square constructor throws and the box is
    ''' dropped. A box whose bounds match an earlier one within 0.01 is not added again.
    ''' </summary>
    Private Function FindParallelFaceToFaceRectangle(ClosedPolyline As Polyline) As List(Of _Square)
        Dim SquareHash As New System.Collections.Generic.HashSet(Of _Square)
        Dim ResultSquareList As New List(Of _Square)
        Dim LineList As List(Of Autodesk.AutoCAD.DatabaseServices.Line) = GetLineListByPolyline(ClosedPolyline)
        Dim FindTargetList As New List(Of Line)
        For Each LineItem As Autodesk.AutoCAD.DatabaseServices.Line In LineList
            ' Each AutoCAD segment is wrapped in a Line that carries the Done flag the pairing
            ' loop uses.
            FindTargetList.Add(New Line(LineItem))
        Next

        If FindTargetList.Count = 0 Then Return ResultSquareList

        Dim SpaceLineArray() As Line = FindTargetList.ToArray
        Dim MinDistance As Double
        Dim Distance As Double
        Dim TargetLine As Line
        For Idx As Integer = 0 To SpaceLineArray.Length - 1
            Dim Line1 As Line = SpaceLineArray(Idx)
            If Line1.Done = False Then
                MinDistance = Double.MaxValue
                TargetLine = Nothing
                For Idx2 As Integer = Idx + 1 To SpaceLineArray.Length - 1
                    Dim Line2 As Line = SpaceLineArray(Idx2)
                    If Line2.Done = False Then
                        If IsParallelFaceToFace(Line1, Line2, Distance) = True Then
                            If MinDistance > Distance Then
                                TargetLine = Line2
                                MinDistance = Distance
                            End If
                        End If
                    End If

                Next
                If Not TargetLine Is Nothing Then
                    Line1.Done = True
                    TargetLine.Done = True

                    Try
                        Dim Square As _Square = MakeSquare(Line1, TargetLine)
                        ' AutoSwap is set before the lookup so that, when a duplicate is found,
                        ' Equals can take over the longer of the two centre lines.
                        Square.AutoSwap = True
                        If SquareHash.Contains(Square) = False Then
                            SquareHash.Add(Square)
                            ResultSquareList.Add(Square)
                        End If
                    Catch ex As Exception
                    End Try

                End If
            End If
        Next

        Return ResultSquareList
    End Function

    ''' <summary>
    ''' Throws when the _Square constructor rejects the pair because its centre line is too short.
    ''' </summary>
    Friend Function MakeSquare(Line1 As Line, Line2 As Line) As _Square
        Return New _Square(Line1, Line2)
    End Function
#End Region

    ''' <summary>
    ''' A polyline with any arc yields no lines at all and therefore no boxes. Each straight segment
    ''' becomes a new, unsaved line carrying the polyline's layer, which later passes to the box and
    ''' its centre line.
    ''' </summary>
    Private Function GetLineListByPolyline(Polyline As Polyline) As List(Of Autodesk.AutoCAD.DatabaseServices.Line)
        If Polyline.HasBulges = True Then
            Return New List(Of Autodesk.AutoCAD.DatabaseServices.Line)
        End If
        'Layer
        Dim LayerName As String = Polyline.Layer
        Dim ResultLineList As New List(Of Autodesk.AutoCAD.DatabaseServices.Line)
        For Idx As Integer = 0 To Polyline.NumberOfVertices - 1
            If Polyline.GetSegmentType(Idx) = SegmentType.Line Then
                Dim Line1 As LineSegment3d = Polyline.GetLineSegmentAt(Idx)
                Dim NewLine As New Autodesk.AutoCAD.DatabaseServices.Line(Line1.StartPoint, Line1.EndPoint)
                NewLine.Layer = LayerName
                ResultLineList.Add(NewLine)
            End If
        Next
        Return ResultLineList
    End Function

    '평행한 선찾기
    Private Function FindParallelFaceToFaceLine(LineList As List(Of Line)) As List(Of Line)
        Dim ResultLineList As New List(Of Line)

        Dim MinDistance As Double
        Dim Distance As Double
        Dim TargetLine As Line
        ' Same greedy nearest-facing pairing as FindParallelFaceToFaceRectangle, but each pair
        ' yields only its longer edge; when both edges have equal length, the later one is kept.
        For Idx As Integer = 0 To LineList.Count - 1
            Dim Line1 As Line = LineList(Idx)
            If Line1.Done = False Then
                MinDistance = Double.MaxValue
                TargetLine = Nothing
                For Idx2 As Integer = Idx + 1 To LineList.Count - 1
                    Dim Line2 As Line = LineList(Idx2)
                    If Line2.Done = False Then
                        If IsParallelFaceToFace(Line1, Line2, Distance) = True Then
                            If MinDistance > Distance Then
                                TargetLine = Line2
                                MinDistance = Distance
                            End If
                        End If
                    End If

                Next
                If Not TargetLine Is Nothing Then
                    Line1.Done = True
                    TargetLine.Done = True
                    Dim dist1 As Double = GetLineLength2d(Line1.StartPoint, Line1.EndPoint)
                    Dim dist2 As Double = GetLineLength2d(TargetLine.StartPoint, TargetLine.EndPoint)
                    If dist1 > dist2 Then
                        ResultLineList.Add(Line1)
                    Else
                        ResultLineList.Add(TargetLine)
                    End If
                End If
            End If
        Next

        Return ResultLineList
    End Function

    ''' <summary>
    ''' Wraps two AutoCAD lines and runs the full facing test, discarding the measured gap.
    ''' </summary>
    Public Function ParallelTest(P1 As Autodesk.AutoCAD.DatabaseServices.Line, P2 As Autodesk.AutoCAD.DatabaseServices.Line) As Boolean
        Dim L1 As New Line(P1)
        Dim L2 As New Line(P2)
        Dim Dis As Double
        Return IsParallelFaceToFace(L1, L2, Dis)
    End Function


    ''' <summary>
    ''' Directions are compared modulo 180 degrees. For example, a line at 179 degrees is 1.5
    ''' degrees from one at 0.5 degrees and pairs with it.
    ''' </summary>
    Private Function IsParallel(Line1 As Line, Line2 As Line) As Boolean
        Dim Angle1 As Double = GetAngle(Line1.StartPoint, Line1.EndPoint) Mod 180
        Dim Angle2 As Double = GetAngle(Line2.StartPoint, Line2.EndPoint) Mod 180
        Dim AngleDiff As Double = Math.Abs(Angle1 - Angle2) Mod 180
        ' Folding keeps the smaller angle between the two directions, so a difference of 170
        ' becomes 10 and fails the test below, while 8 passes.
        If AngleDiff > 90 Then
            AngleDiff = 180 - AngleDiff
        End If

        '각도 오차 10 이하이면
        Return AngleDiff < 10

    End Function

    ''' <summary>
    ''' Accepts a pair when both edges meet the minimum length, are parallel within 10 degrees, have
    ''' a gap within the min and max limits, pass at least one end-overlap check, and have each
    ''' midpoint at about the gap's distance from the other edge. Distance is written only after the
    ''' gap check passes, and callers read it only when True is returned. With the defaults, a gap
    ''' of 40 or 350 is rejected, while a gap of 100 goes on to the overlap checks.
    ''' </summary>
    Private Function IsParallelFaceToFace(Line1 As Line, Line2 As Line, ByRef Distance As Double) As Boolean

        If GetLineLength2d(Line1.StartPoint, Line1.EndPoint) < _LimitMinLengthParallel Then Return False

        If GetLineLength2d(Line2.StartPoint, Line2.EndPoint) < _LimitMinLengthParallel Then Return False

        '평행하지 않으면
        If IsParallel(Line1, Line2) = False Then Return False

        '거리 구하기
        Dim ParallelDistance As Double = gfGetDistanceAtParallel(Line1.StartPoint, Line1.EndPoint, Line2.StartPoint, Line2.EndPoint)
        '거리 확인
        If ParallelDistance < _LimitMinLengthParallel OrElse ParallelDistance > _LimitMaxLengthParallel Then Return False
        Distance = ParallelDistance

        Dim Pt As Point3d
        Dim isOverPoint As Boolean
        Pt = gfGetPointMostShort(Line1.StartPoint, Line1.EndPoint, Line2.StartPoint)
        If gfGetDistanceLineToPoint(Line1.StartPoint, Line1.EndPoint, Pt) < _TolerancePointAccuracy Then
            isOverPoint = True
        End If

        Pt = gfGetPointMostShort(Line1.StartPoint, Line1.EndPoint, Line2.EndPoint)
        If gfGetDistanceLineToPoint(Line1.StartPoint, Line1.EndPoint, Pt) < _TolerancePointAccuracy Then
            isOverPoint = True
        End If

        Pt = gfGetPointMostShort(Line2.StartPoint, Line2.EndPoint, Line1.StartPoint)
        If gfGetDistanceLineToPoint(Line2.StartPoint, Line2.EndPoint, Pt) < _TolerancePointAccuracy Then
            isOverPoint = True
        End If

        Pt = gfGetPointMostShort(Line2.StartPoint, Line2.EndPoint, Line1.EndPoint)
        If gfGetDistanceLineToPoint(Line2.StartPoint, Line2.EndPoint, Pt) < _TolerancePointAccuracy Then
            isOverPoint = True
        End If

        '겹치는 점이 없으면
        If isOverPoint = False Then Return False


        Dim Pt1 As Point3d
        Dim Pt2 As Point3d

        Pt1 = GetCenter2d(Line1.StartPoint, Line1.EndPoint)
        Pt2 = GetCenter2d(Line2.StartPoint, Line2.EndPoint)

        ' Midpoint distances catch pairs that are within the angle tolerance but drift apart.
        ' Example: with a gap of 100, a midpoint 125 away differs by 25 and passes, while one 140
        ' away differs by 40 and fails.
        Dim LineDistance1 As Double = gfGetDistanceLineToPoint(Line2.StartPoint, Line2.EndPoint, Pt1)
        Dim LineDistance2 As Double = gfGetDistanceLineToPoint(Line1.StartPoint, Line1.EndPoint, Pt2)

        If Math.Abs(ParallelDistance - LineDistance1) < _ToleranceParallelDistanceAccuracy AndAlso Math.Abs(ParallelDistance - LineDistance2) < _ToleranceParallelDistanceAccuracy Then
            isOverPoint = True
        Else
            isOverPoint = False
        End If

        Return isOverPoint
    End Function



    ''' <summary>
    ''' Prompts with a filter that requires both the layer pattern and the lightweight polyline
    ''' type, and returns Nothing on cancel or on an empty selection.
    ''' </summary>
    Private Function GetPolylineUserSelection(Editor As Autodesk.AutoCAD.EditorInput.Editor, LayerName As String) As SelectionSet
        Dim TypedValueList As New List(Of TypedValue)
        TypedValueList.Add(New TypedValue(DxfCode.Operator, "<and"))
        TypedValueList.Add(New TypedValue(DxfCode.LayerName, LayerName))
        TypedValueList.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
        TypedValueList.Add(New TypedValue(DxfCode.Operator, "and>"))
        Dim SelectionFilter As New SelectionFilter(TypedValueList.ToArray)
        Dim Result As PromptSelectionResult = Editor.GetSelection(SelectionFilter)
        If Result.Status <> PromptStatus.OK Then Return Nothing
        If Result.Value.Count = 0 Then Return Nothing
        Return Result.Value
    End Function


    ''' <summary>
    ''' Pairs a closed four-sided polyline with a centre line across its longer span. The
    ''' constructor throws for anything else, which MakeSquareSimple uses to sort polylines. Corner
    ''' angles are never checked, so any four-sided outline qualifies.
    ''' </summary>
    Friend Class _SquareSimple
        Private _CenterLine As Polyline
        Public ReadOnly Property CenterLine As Polyline
            Get
                Return _CenterLine
            End Get
        End Property

        Private _PLine As Polyline
        Public ReadOnly Property PLine As Polyline
            Get
                Return _PLine
            End Get
        End Property

        Public Sub New(PLine As Polyline)
            _PLine = PLine
            Try
                Dim Points() As Point3d = GetSquare4Points(PLine)
                _CenterLine = GetCenterLine(Points)
            Catch ex As Exception
                Throw
            End Try
        End Sub

        ''' <summary>
        ''' Takes the start point of each straight segment; for a closed, unbulged polyline with
        ''' four vertices these are its corners in vertex order.
        ''' </summary>
        Private Function GetSquare4Points(PLine As Polyline) As Point3d()
            If PLine.Closed = False Then Throw New Exception("Not Closed")
            If PLine.HasBulges Then Throw New Exception("HasBulges")

            Dim Coll As New List(Of Point3d)

            For Idx As Integer = 0 To PLine.NumberOfVertices - 1
                If PLine.GetSegmentType(Idx) = SegmentType.Line Then
                    Coll.Add(PLine.GetLineSegmentAt(Idx).StartPoint)
                End If
            Next

            If Coll.Count <> 4 Then Throw New Exception("Not Square")

            Return Coll.ToArray

        End Function
        ''' <summary>
        ''' Compares the line joining the midpoints of sides 0-1 and 2-3 with the line joining the
        ''' midpoints of sides 1-2 and 3-0, and keeps the longer one; on a tie the second is used.
        ''' Example: for (0,0),(0,10),(40,10),(40,0), the first line (0,5)-(40,5) has length 40 and
        ''' beats (20,10)-(20,0) of length 10.
        ''' </summary>
        Private Function GetCenterLine(Points() As Point3d) As Polyline
            Dim Pt1 As Point3d = GetCenter2d(Points(0), Points(1))
            Dim Pt2 As Point3d = GetCenter2d(Points(2), Points(3))
            Dim Dis As Double = GetLineLength2d(Pt1, Pt2)

            Dim Pt3 As Point3d = GetCenter2d(Points(1), Points(2))
            Dim Pt4 As Point3d = GetCenter2d(Points(3), Points(0))
            Dim Dis2 As Double = GetLineLength2d(Pt3, Pt4)

            Dim SavePt1, SavePt2 As Point3d
            If Dis > Dis2 Then
                SavePt1 = Pt1
                SavePt2 = Pt2
            Else
                SavePt1 = Pt3
                SavePt2 = Pt4
            End If

            Dim PLine As New Polyline
            PLine.SetDatabaseDefaults()
            PLine.AddVertexAt(0, New Point2d(SavePt1.X, SavePt1.Y), 0, 0, 0)
            PLine.AddVertexAt(1, New Point2d(SavePt2.X, SavePt2.Y), 0, 0, 0)
            PLine.Layer = _PLine.Layer
            Return PLine
        End Function

    End Class

    ''' <summary>
    ''' Holds a box built from two facing edges and its centre line. Equals treats boxes with bounds
    ''' matching within 0.01 as the same and, when AutoSwap is on, may take over the other box's
    ''' outline and centre line if that centre line is longer. RevisionCollisionSquare replaces both
    ''' parts through SetSquare and SetCurrentCenterLine.
    ''' </summary>
    Friend Class _Square
        Implements IEquatable(Of _Square)
        Private _CenterLine As Polyline
        Public ReadOnly Property CenterLine As Polyline
            Get
                Return _CenterLine
            End Get
        End Property

        Private _SquarePolyline As Polyline
        Public ReadOnly Property Square As Polyline
            Get
                Return _SquarePolyline
            End Get
        End Property

        Private _AutoSwap As Boolean
        Public Property AutoSwap As Boolean
            Get
                Return _AutoSwap
            End Get
            Set(value As Boolean)
                _AutoSwap = value
            End Set
        End Property

        ''' <summary>
        ''' Throws when the centre line is shorter than the Shared minimum;
        ''' FindParallelFaceToFaceRectangle catches this and drops the pair.
        ''' </summary>
        Public Sub New(Line1 As Line, Line2 As Line)
            _SquarePolyline = GetSquarePolyline(Line1, Line2)
            _CenterLine = GetCenterLine(Square)
            If CenterLine.Length < _LimitMinLengthParallel Then
                Throw New Exception("중심선의 길이가 " & _LimitMinLengthParallel.ToString & " 미만")
            End If
        End Sub
        Private Const _Tolerance As Double = 0.01
        Public Overloads Function Equals(other As _Square) As Boolean Implements IEquatable(Of _Square).Equals
            If other Is Nothing Then Return False
            Dim OtherSquare As _Square = other
            ' Comparing the minimum and maximum corners of the bounds ignores vertex order and
            ' start vertex.
            If EqualPoint2d(Square.Bounds.Value.MinPoint, OtherSquare.Square.Bounds.Value.MinPoint, _Tolerance) Then
                If EqualPoint2d(Square.Bounds.Value.MaxPoint, OtherSquare.Square.Bounds.Value.MaxPoint, _Tolerance) Then
                    If AutoSwap Then
                        '길이가 긴것 선택
                        If CenterLine.Length < OtherSquare.CenterLine.Length Then
                            _SquarePolyline = OtherSquare.Square
                            _CenterLine = OtherSquare.CenterLine
                        End If
                    End If
                    Return True
                End If
            End If
            Return False
        End Function
        ''' <summary>
        ''' All boxes share one hash, since no rounding of the corners agrees with the 0.01
        ''' tolerance Equals uses; Equals alone decides whether two boxes match.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return 0

        End Function

        '중심선 그리기
        Private Function GetCenterLine(Square As Polyline) As Polyline
            ' Sides 0-1 and 2-3 of the outline from GetSquarePolyline are the sides that cross the
            ' gap, so joining their midpoints runs midway between the paired edges and along them.
            Dim Line1 As New Autodesk.AutoCAD.DatabaseServices.Line(Square.GetPoint3dAt(0), Square.GetPoint3dAt(1))
            Line1.Layer = Square.Layer
            Dim Line2 As New Autodesk.AutoCAD.DatabaseServices.Line(Square.GetPoint3dAt(2), Square.GetPoint3dAt(3))
            Line2.Layer = Square.Layer
            Dim Pt1 As Point3d = GetCenter2d(Line1.StartPoint, Line1.EndPoint)
            Dim Pt2 As Point3d = GetCenter2d(Line2.StartPoint, Line2.EndPoint)

            Dim PLine As New Polyline
            PLine.SetDatabaseDefaults()
            PLine.AddVertexAt(0, New Point2d(Pt1.X, Pt1.Y), 0, 0, 0)
            PLine.AddVertexAt(1, New Point2d(Pt2.X, Pt2.Y), 0, 0, 0)
            PLine.Layer = Square.Layer
            Return PLine
        End Function

        '조건 검토한 후에 생성하도록
        Private Function GetSquarePolyline(Line1 As Line, Line2 As Line) As Polyline
            Dim VLine1 As Line = Line1
            Dim VLine2 As Line = Line2

            '두선의 양끝부터 엇갈려 확인한다
            Dim VList1 As New List(Of Point3d) From {VLine1.StartPoint, VLine1.EndPoint, gfGetPointMostShort(VLine1.StartPoint, VLine1.EndPoint, VLine2.StartPoint), gfGetPointMostShort(VLine1.StartPoint, VLine1.EndPoint, VLine2.EndPoint)}
            Dim VList2 As New List(Of Point3d) From {VLine2.StartPoint, VLine2.EndPoint, gfGetPointMostShort(VLine2.StartPoint, VLine2.EndPoint, VLine1.StartPoint), gfGetPointMostShort(VLine2.StartPoint, VLine2.EndPoint, VLine1.EndPoint)}

            '시작점 기준으로 순서 정렬
            VList1.Sort(New _PointAscSorter)
            VList2.Sort(New _PointAscSorter)

            Dim Rectangle As New Polyline
            Rectangle.SetDatabaseDefaults()

            With Rectangle
                .AddVertexAt(0, New Point2d(VList1(0).X, VList1(0).Y), 0, 0, 0)
                .AddVertexAt(1, New Point2d(VList2(0).X, VList2(0).Y), 0, 0, 0)
                .AddVertexAt(2, New Point2d(VList2(3).X, VList2(3).Y), 0, 0, 0)
                .AddVertexAt(3, New Point2d(VList1(3).X, VList1(3).Y), 0, 0, 0)
                .Layer = Line1.Layer
                .Closed = True
            End With
            Return Rectangle
        End Function

        ''' <summary>
        ''' Replaces only the outline reference; the centre line is left for SetCurrentCenterLine.
        ''' </summary>
        Public Sub SetSquare(Polyline As Polyline)
            _SquarePolyline = Polyline
        End Sub

        ''' <summary>
        ''' Inserts the two new points in front; the old two vertices shift to positions 2 and 3, so
        ''' removing position 2 twice takes both. Requires a two-vertex centre line and at least two
        ''' points.
        ''' </summary>
        Public Sub SetCurrentCenterLine(PointCollection As Point3dCollection)
            _CenterLine.AddVertexAt(0, New Point2d(PointCollection(0).X, PointCollection(0).Y), 0, 0, 0)
            _CenterLine.AddVertexAt(1, New Point2d(PointCollection(1).X, PointCollection(1).Y), 0, 0, 0)
            _CenterLine.RemoveVertexAt(2)
            _CenterLine.RemoveVertexAt(2)
        End Sub

        ''' <summary>
        ''' Orders points by X rounded to 4 decimals, then by Y, so on a vertical edge points whose
        ''' X values differ only by noise (5.00001 and 4.99999 both round to 5) are ordered by Y.
        ''' </summary>
        Private Class _PointAscSorter
            Implements IComparer(Of Point3d)

            Friend Function Compare(Point1 As Autodesk.AutoCAD.Geometry.Point3d, Point2 As Autodesk.AutoCAD.Geometry.Point3d) As Integer
                Dim RetNum As Integer
                Dim X1 As Double = Math.Round(Point1.X, 4, MidpointRounding.AwayFromZero)
                Dim Y1 As Double = Math.Round(Point1.Y, 4, MidpointRounding.AwayFromZero)
                Dim X2 As Double = Math.Round(Point2.X, 4, MidpointRounding.AwayFromZero)
                Dim Y2 As Double = Math.Round(Point2.Y, 4, MidpointRounding.AwayFromZero)
                If X1 = X2 Then
                    RetNum = Y1.CompareTo(Y2)
                Else
                    RetNum = X1.CompareTo(X2)
                End If
                Return RetNum
            End Function

            ''' <summary>
            ''' The interface method forwards to Compare so List.Sort can use this sorter.
            ''' </summary>
            Private Function IComparerCompare(Point1 As Point3d, Point2 As Point3d) As Integer Implements IComparer(Of Point3d).Compare
                Return Compare(Point1, Point2)
            End Function
        End Class

    End Class

End Class
End Namespace
