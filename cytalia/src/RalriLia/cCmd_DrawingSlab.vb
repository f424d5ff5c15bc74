' Draws closed slab outlines on layer -0004 with an "S1" label from girder polylines (layer -0003)
' and pillar polylines (layer -0002). It does this for every enclosed region (RunAuto), for
' regions the user clicks (Run), or from lines the user picks (RunStepSelect). RunAuto and Run
' share one pipeline: GetSplitLine cuts girders into indexed _Line pieces linked to pillars, and
' GetPointListTraceLine walks those pieces into a closed vertex list. psRemoveClockWiseZero,
' MinStartPointReset and IsPolygonSelfCross then clean or reject that list before a polyline is
' written. Endpoint matching mostly uses ±0.0001 boxes rather than exact equality, and all
' entities are created in the current space inside a transaction that is committed only on
' success.
Imports Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.Common.Eco
Imports cytalia.RalriLia
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line
Imports Geometry = cytalia.Common.AutoCad.Geometry
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity


Namespace RalriLia
   Friend Class cCmd_DrawingSlab
      ''' <summary>
      ''' Decimal places that X and Y are rounded to when _Point3dSorter orders crossing points; two
      ''' values that agree to 2 decimals compare as equal on that axis.
      ''' </summary>
      Private Const _Dec As Integer = 2
      Private Const _ResetLineOffSet As Double = 30.0

      ''' <summary>
      ''' Orders points by X rounded to _Dec places, then by Y, so the points on one straight girder
      ''' come out in order along it. A vertical girder has equal rounded X everywhere and falls
      ''' through to Y order. E.g. (3.004, 5) and (3.001, 1) both round X to 3.00, so Y decides and
      ''' the second point sorts first.
      ''' </summary>
      Private Class _Point3dSorter
         Implements IComparer(Of Point3d)

         Friend Function Compare(a As Point3d, b As Point3d) As Integer Implements IComparer(Of Point3d).Compare
            If Math.Round(a.X, _Dec, MidpointRounding.AwayFromZero) < Math.Round(b.X, _Dec, MidpointRounding.AwayFromZero) Then
               Return -1
            ElseIf Math.Round(a.X, _Dec, MidpointRounding.AwayFromZero) > Math.Round(b.X, _Dec, MidpointRounding.AwayFromZero) Then
               Return 1
            Else
               If Math.Round(a.Y, _Dec, MidpointRounding.AwayFromZero) < Math.Round(b.Y, _Dec, MidpointRounding.AwayFromZero) Then
                  Return -1
               ElseIf Math.Round(a.Y, _Dec, MidpointRounding.AwayFromZero) > Math.Round(b.Y, _Dec, MidpointRounding.AwayFromZero) Then
                  Return 1
               Else
                  Return 0
               End If
            End If
         End Function

      End Class

      ''' <summary>
      ''' One piece of a girder between two consecutive crossing points, built by GetSplitLine.
      ''' Index is its position in the returned list; GetPointListTraceLine uses it as the visited
      ''' key, and pillars store it in CrossLineIndexList.
      ''' </summary>
      Private Class _Line
         Public Index As Integer
         Public Point1 As Point3d
         Public Point2 As Point3d
         ''' <summary>
         ''' Index into the pillar list of the pillar that the matching end touches, or -1 (the
         ''' constructor default) when that end touches no pillar; only GetSplitLine sets it.
         ''' </summary>
         Public Point1PillarIndex As Integer
         Public Point2PillarIndex As Integer

         Public Sub New(Point1 As Point3d, Point2 As Point3d, Index As Integer)
            Me.Point1 = Point1
            Me.Point2 = Point2
            Me.Index = Index

            Point1PillarIndex = -1
            Point2PillarIndex = -1
         End Sub
      End Class

      ''' <summary>
      ''' Straight girder taken from a polyline's start and end points only, so intermediate
      ''' vertices are ignored. The Min/Max points form a ±0.0001 box around each end, which
      ''' GetSplitLine tests against pillar edges and other girders. CrossPointList collects every
      ''' such meeting point before the girder is cut.
      ''' </summary>
      Private Class _Girder
         Public ObjectId As ObjectId
         Public Point1 As Point3d
         Public Point1MinPoint As Point3d
         Public Point1MaxPoint As Point3d
         Public Point2 As Point3d
         Public Point2MinPoint As Point3d
         Public Point2MaxPoint As Point3d
         Public Length As Double
         Public CrossPointList As New List(Of Point3d)


         Public Sub New(ByRef Polyline As Polyline)
            ObjectId = Polyline.ObjectId
            Point1 = Polyline.StartPoint
            Point2 = Polyline.EndPoint
            Length = Geometry.GetLineLength2d(Point1, Point2)

            Point1MinPoint = New Point3d(Point1.X - 0.0001, Point1.Y - 0.0001, Point1.Z)
            Point1MaxPoint = New Point3d(Point1.X + 0.0001, Point1.Y + 0.0001, Point1.Z)
            Point2MinPoint = New Point3d(Point2.X - 0.0001, Point2.Y - 0.0001, Point2.Z)
            Point2MaxPoint = New Point3d(Point2.X + 0.0001, Point2.Y + 0.0001, Point2.Z)
         End Sub

         Public Sub New(Point1 As Point3d, Point2 As Point3d, ObjectId As ObjectId)
            Me.ObjectId = ObjectId
            Me.Point1 = Point1
            Me.Point2 = Point2
            Length = Geometry.GetLineLength2d(Point1, Point2)

            Point1MinPoint = New Point3d(Point1.X - 0.0001, Point1.Y - 0.0001, Point1.Z)
            Point1MaxPoint = New Point3d(Point1.X + 0.0001, Point1.Y + 0.0001, Point1.Z)
            Point2MinPoint = New Point3d(Point2.X - 0.0001, Point2.Y - 0.0001, Point2.Z)
            Point2MaxPoint = New Point3d(Point2.X + 0.0001, Point2.Y + 0.0001, Point2.Z)
         End Sub

         Public Sub New(Point1 As Point3d, Point2 As Point3d)
            Me.Point1 = Point1
            Me.Point2 = Point2
            Length = Geometry.GetLineLength2d(Point1, Point2)

            Point1MinPoint = New Point3d(Point1.X - 0.0001, Point1.Y - 0.0001, Point1.Z)
            Point1MaxPoint = New Point3d(Point1.X + 0.0001, Point1.Y + 0.0001, Point1.Z)
            Point2MinPoint = New Point3d(Point2.X - 0.0001, Point2.Y - 0.0001, Point2.Z)
            Point2MaxPoint = New Point3d(Point2.X + 0.0001, Point2.Y + 0.0001, Point2.Z)
         End Sub

         ''' <summary>
         ''' Must be called after Point1 or Point2 change, because the length and the ±0.0001 end
         ''' boxes are derived from them and are not refreshed otherwise.
         ''' </summary>
         Public Sub ResetLength()
            Length = Geometry.GetLineLength2d(Point1, Point2)

            Point1MinPoint = New Point3d(Point1.X - 0.0001, Point1.Y - 0.0001, Point1.Z)
            Point1MaxPoint = New Point3d(Point1.X + 0.0001, Point1.Y + 0.0001, Point1.Z)
            Point2MinPoint = New Point3d(Point2.X - 0.0001, Point2.Y - 0.0001, Point2.Z)
            Point2MaxPoint = New Point3d(Point2.X + 0.0001, Point2.Y + 0.0001, Point2.Z)
         End Sub
      End Class
      ''' <summary>
      ''' Pillar outline with three uses: its vertex array drives the edge tests in GetSplitLine,
      ''' its cPolyline wrapper answers containment and centroid queries while tracing, and
      ''' CrossLineIndexList is filled by GetSplitLine with every piece that has an end on this
      ''' pillar.
      ''' </summary>
      Private Class _Pillar
         Public ObjectId As ObjectId
         Public Points() As Point3d
         Public MinPoint As Point3d
         Public MaxPoint As Point3d
         Public CrossLineIndexList As New List(Of Integer)
         Public BasePolyline As cPolyline

         Public Sub New(ByRef Polyline As Polyline)
            BasePolyline = New cPolyline(Polyline)

            With Polyline
               ObjectId = .ObjectId
               MinPoint = .GeometricExtents.MinPoint
               MaxPoint = .GeometricExtents.MaxPoint

               ' Upper bound of the vertex array, so Points gets exactly NumberOfVertices entries.
               Dim NumberOfVextex As Integer = .NumberOfVertices - 1
               ReDim Points(NumberOfVextex)
               For ix As Integer = 0 To NumberOfVextex
                  Points(ix) = .GetPoint3dAt(ix)
               Next
            End With
         End Sub
      End Class
      ''' <summary>
      ''' Slab outline already drawn or selected; only its cPolyline is queried, through
      ''' IsSlabInPoint, to reject points that already lie inside a slab.
      ''' </summary>
      Private Class _Slab
         Public ObjectId As ObjectId
         Public BasePolyline As cPolyline

         Public Sub New(ByRef Polyline As Polyline)
            BasePolyline = New cPolyline(Polyline)
            ObjectId = Polyline.ObjectId
         End Sub
      End Class

      ''' <summary>
      ''' Chooses the caption, the selection filter and the output of RunStepSelect. ByGirder and
      ''' ByLine both produce a -0004 slab with an "S1" label, DefPointsLayer produces a bare
      ''' outline on DEFPOINTS, and CurrentLayer a bare outline on the current layer.
      ''' </summary>
      Public Enum DRAWTYPEENUM
         ByGirder
         ByLine
         DefPointsLayer
         CurrentLayer
      End Enum


      ''' <summary>
      ''' Automatic mode: after one selection it traces every region the girder pieces enclose and
      ''' draws a slab for each. Slabs already in the selection are erased first, so duplicates are
      ''' detected only against slabs created in this run.
      ''' </summary>
      Public Sub RunAuto(CommandClassName As String)


         Dim ed As Editor = DocumentManager.MdiActiveDocument.Editor
         Dim strCaption As String = gQACommands.GetCommandText(CommandClassName)
         Admin.AutoCad.Editor.WriteMessage(ed, strCaption)

         Dim db As Database = ed.Document.Database
         ' One transaction covers the whole run. Any Exit Sub before Commit leaves it uncommitted,
         ' so the disposal in Finally also discards the erasures made in the selection loop.
         Dim tr As Transaction = db.TransactionManager.StartTransaction()

         Try
            Dim Sels As SelectionSet = GetPolylineByUser(ed)
            If Sels Is Nothing Then Exit Sub

            Dim GirderList As New List(Of _Girder)
            Dim PillarList As New List(Of _Pillar)
            Dim SlabList As New List(Of _Slab)

            Dim EraseObjectList As New ObjectIdCollection
            For Each Sel As SelectedObject In Sels
               Dim Obj As Entity = tr.GetObject(Sel.ObjectId, OpenMode.ForRead)
               ' The layer decides the role: -0003 is a girder, -0002 a pillar, and -0004 an
               ' existing slab, which is erased and whose id is kept for ReclaimMemory after the
               ' commit.
               Select Case Obj.Layer
                  Case "-0003"
                     GirderList.Add(New _Girder(Obj))

                  Case "-0002"
                     PillarList.Add(New _Pillar(Obj))

                  Case "-0004"
                     Obj.UpgradeOpen()
                     Obj.Erase()

                     EraseObjectList.Add(Sel.ObjectId)
               End Select
            Next
            If GirderList.Count = 0 Then Exit Sub


            ' The label height comes from a stored setting; an empty value falls back to 200, and
            ' CDbl throws on a non-numeric value, which the Catch then reports.
            Dim strEntryFontHeight As String = ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            If strEntryFontHeight.Length = 0 Then strEntryFontHeight = 200.0
            Dim EntryFontHeight As Double = CDbl(strEntryFontHeight)

            Dim SolAreaBox As SolAreaBox = Util.GetCADScreenSize(ed)

            ' The split pieces carry their own end points and pillar links, so the girder list is
            ' not needed after this call.
            Dim PartialLineList As List(Of _Line) = GetSplitLine(GirderList, PillarList)
            Dim LayerTable As LayerTable = tr.GetObject(db.LayerTableId, OpenMode.ForWrite)
            Dim BlockTableRecord As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)

            GirderList.Clear()
            GirderList = Nothing

            ' PartialLineList.Count 가 2일경우도 확인 필요 (그럴일 없음)
            Dim PartialLineList_Count0 As Integer = PartialLineList.Count - 1
            ' The test is on the last index: with 3 pieces Count0 is 2 and the command stops,
            ' while 4 pieces give 3 and tracing goes ahead.
            If PartialLineList_Count0 < 3 Then
               ' 보주변 선이 세개 이하일 경우
               ed.WriteMessage(vbLf & strCaption & " - 보 부족!")
               Exit Sub
            End If

            Dim DrawCount As Integer = 0
            ' Every piece is tried as a starting edge, so one region can be traced from several of
            ' its pieces; the centroid test against SlabList keeps only the first copy.
            For ix As Integer = 0 To PartialLineList_Count0
               Dim PartialLine = PartialLineList(ix)

               ' Direction of the trace: a vertical piece is walked from its higher end downward,
               ' any other piece from its smaller-X end. E.g. (0,10)-(0,0) starts at (0,10), and
               ' Point1 (8,2) with Point2 (3,5) starts at (3,5).
               Dim IsFindedPoint1 As Boolean
               If Math.Round(PartialLine.Point1.X, 4, MidpointRounding.AwayFromZero) = Math.Round(PartialLine.Point2.X, 4, MidpointRounding.AwayFromZero) Then
                  If Math.Round(PartialLine.Point1.Y, 4, MidpointRounding.AwayFromZero) > Math.Round(PartialLine.Point2.Y, 4, MidpointRounding.AwayFromZero) Then
                     IsFindedPoint1 = True
                  Else
                     IsFindedPoint1 = False
                  End If
               Else
                  If Math.Round(PartialLine.Point1.X, 4, MidpointRounding.AwayFromZero) < Math.Round(PartialLine.Point2.X, 4, MidpointRounding.AwayFromZero) Then
                     IsFindedPoint1 = True
                  Else
                     IsFindedPoint1 = False
                  End If
               End If

               Dim PointList As List(Of Point3d) = GetPointListTraceLine(PartialLineList, PillarList, ix, IsFindedPoint1)
               ' An empty list means the walk hit a dead end or reused a piece and never closed.
               If PointList.Count = 0 Then Continue For

               ' psRemoveClockWiseZero never takes a list below three vertices, so the check that
               ' follows only rejects loops that were traced with fewer than three.
               psRemoveClockWiseZero(PointList)

               Dim PointList_Count0 As Integer = PointList.Count - 1
               If PointList_Count0 < 2 Then Continue For

               MinStartPointReset(PointList)

               ' Loops whose edges cross each other are skipped without a message in this mode.
               If IsPolygonSelfCross(PointList) Then Continue For

               ' 중복도리
               Dim CentroidPoint As Point3d = gfGetCentroid(PointList)
               ' A region traced again from another of its pieces has its centroid inside the copy
               ' already drawn in this run, so it is skipped.
               If IsSlabInPoint(SlabList, CentroidPoint) Then Continue For


               ' Both layers are ensured before the first entity that refers to them is created.
               CreateLayer(tr, db, LayerTable, "-0004", 4)
               CreateLayer(tr, db, LayerTable, "!솔부호")

               DrawCount += 1

               ' 슬라브 생성
               Dim SlabPolyline As New Polyline
               ' Vertices are written in traced order with zero bulge and width, and only X and Y
               ' of each traced point are used.
               With SlabPolyline
                  .SetDatabaseDefaults()
                  For iy As Integer = 0 To PointList_Count0
                     Dim SlabPoint As Point3d = PointList(iy)
                     .AddVertexAt(iy, New Point2d(SlabPoint.X, SlabPoint.Y), 0, 0, 0)
                  Next
                  .Closed = True
                  .Layer = "-0004"
               End With
               BlockTableRecord.AppendEntity(SlabPolyline)
               tr.AddNewlyCreatedDBObject(SlabPolyline, True)

               ' 슬라브 호수
               Dim DBText As New DBText
               With DBText
                  .TextString = "S1"
                  .Layer = "!솔부호"
                  .Height = EntryFontHeight
                  .ColorIndex = 4
                  ' The label sits at the cPolyline centroid of the new outline; every label reads
                  ' "S1".
                  .Position = (New cPolyline(SlabPolyline)).GetCentroid
               End With
               BlockTableRecord.AppendEntity(DBText)
               tr.AddNewlyCreatedDBObject(DBText, True)

               ' Adding the new outline here is what lets later iterations recognise the same
               ' region by its centroid.
               SlabList.Add(New _Slab(SlabPolyline))
            Next


            ' One commit for all slabs and erasures together. An exception before this point
            ' leaves everything uncommitted, and the Finally disposal then discards it.
            tr.Commit()

            ' 휴지통 삭제
            cytalia.Common.AutoCad.Erase.ReclaimMemory(ed, EraseObjectList)

            ed.WriteMessage(vbLf & strCaption & " 완료! (" & DrawCount.ToString & " 개)")
         Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(ed, strCaption, ex)
         Finally
            tr.Dispose()
         End Try
      End Sub

      ''' <summary>
      ''' Manual mode: slabs in the selection are kept and used only to reject clicks that fall
      ''' inside them. The user then clicks inside one region per loop pass until the point prompt
      ''' is cancelled.
      ''' </summary>
      Public Sub Run()

         Dim ed As Editor = DocumentManager.MdiActiveDocument.Editor
         Dim strCaption As String = "슬래브 그리기(수동)"
         Admin.AutoCad.Editor.WriteMessage(ed, strCaption)

         Dim db As Database = ed.Document.Database
         Dim tr As Transaction = db.TransactionManager.StartTransaction()

         Try
            Dim Sels As SelectionSet = GetPolylineByUser(ed)
            If Sels Is Nothing Then Exit Sub

            Dim GirderList As New List(Of _Girder)
            Dim PillarList As New List(Of _Pillar)
            Dim SlabList As New List(Of _Slab)

            For Each Sel As SelectedObject In Sels
               Dim Obj As Entity = tr.GetObject(Sel.ObjectId, OpenMode.ForRead)
               Select Case Obj.Layer
                  Case "-0003"
                     GirderList.Add(New _Girder(Obj))

                  Case "-0002"
                     PillarList.Add(New _Pillar(Obj))

                  Case "-0004"
                     ' Unlike RunAuto, existing slabs are left untouched and feed the duplicate
                     ' check for clicked points.
                     SlabList.Add(New _Slab(Obj))
               End Select
            Next
            If GirderList.Count = 0 Then Exit Sub


            Dim strEntryFontHeight As String = ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            If strEntryFontHeight.Length = 0 Then strEntryFontHeight = 200.0
            Dim EntryFontHeight As Double = CDbl(strEntryFontHeight)

            Dim SolAreaBox As SolAreaBox = Util.GetCADScreenSize(ed)

            Dim PartialLineList As List(Of _Line) = GetSplitLine(GirderList, PillarList)
            Dim LayerTable As LayerTable = tr.GetObject(db.LayerTableId, OpenMode.ForWrite)
            Dim BlockTableRecord As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)

            GirderList.Clear()
            GirderList = Nothing

            If PartialLineList.Count - 1 < 3 Then
               ed.WriteMessage(vbLf & strCaption & " - 보 부족!")
               Exit Sub
            End If

            ' The loop ends only when the point prompt returns something other than OK. A failed
            ' pick is reported and the user is asked again.
            Do
               Dim PointOptions As New PromptPointOptions(vbLf & " 슬래브 안쪽을 선택하세요!")
               Dim PointResult As PromptPointResult = ed.GetPoint(PointOptions)
               If PointResult.Status <> PromptStatus.OK Then Exit Sub

               Dim BasePoint As Point3d = PointResult.Value
               If IsSlabInPoint(SlabList, BasePoint) Then
                  ed.WriteMessage(vbLf & strCaption & " - 중복!")
                  Continue Do
               End If

               ' The piece nearest to the click straight above it, or below it when nothing is
               ' above, becomes the start of the trace.
               Dim StartLineIndex As Integer = GetStartLineIndex(PartialLineList, BasePoint, SolAreaBox)
               If StartLineIndex = -1 Then
                  ed.WriteMessage(vbLf & strCaption & " - 불가능!")
                  Continue Do
               End If

               Dim StartLine As _Line = PartialLineList(StartLineIndex)
               If StartLine Is Nothing Then
                  ed.WriteMessage(vbLf & strCaption & " - 불가능!")
                  Continue Do
               End If

               ' Only X order decides the direction here. A vertical piece, with equal rounded X,
               ' always starts from Point2, whereas RunAuto walks vertical pieces from the higher
               ' end.
               Dim IsFindedPoint1 As Boolean
               If Math.Round(StartLine.Point1.X, 4, MidpointRounding.AwayFromZero) < Math.Round(StartLine.Point2.X, 4, MidpointRounding.AwayFromZero) Then
                  IsFindedPoint1 = True
               Else
                  IsFindedPoint1 = False
               End If

               Dim PointList As List(Of Point3d) = GetPointListTraceLine(PartialLineList, PillarList, StartLineIndex, IsFindedPoint1)
               If PointList.Count = 0 Then Continue Do

               psRemoveClockWiseZero(PointList)

               Dim PointList_Count0 As Integer = PointList.Count - 1
               If PointList_Count0 < 2 Then
                  ed.WriteMessage(vbLf & strCaption & " - 불가능!")
                  Continue Do
               End If

               MinStartPointReset(PointList)

               If IsPolygonSelfCross(PointList) Then
                  ed.WriteMessage(vbLf & strCaption & " - 불가능!")
                  Continue Do
               End If

               CreateLayer(tr, db, LayerTable, "-0004", 4)
               CreateLayer(tr, db, LayerTable, "!솔부호")

               ' 슬라브 생성
               Dim SlabPolyline As New Polyline
               With SlabPolyline
                  .SetDatabaseDefaults()
                  For iy As Integer = 0 To PointList_Count0
                     .AddVertexAt(iy, New Point2d(PointList(iy).X, PointList(iy).Y), 0, 0, 0)
                  Next
                  .Closed = True
                  .Layer = "-0004"
               End With
               BlockTableRecord.AppendEntity(SlabPolyline)
               tr.AddNewlyCreatedDBObject(SlabPolyline, True)

               ' 슬라브 호수
               Dim DBText As New DBText
               With DBText
                  .TextString = "S1"
                  .Layer = "!솔부호"
                  .Height = EntryFontHeight
                  .ColorIndex = 4
                  .Position = (New cPolyline(SlabPolyline)).GetCentroid
               End With
               BlockTableRecord.AppendEntity(DBText)
               tr.AddNewlyCreatedDBObject(DBText, True)

               ' Each slab is committed on its own, and a fresh transaction with newly opened
               ' LayerTable and BlockTableRecord replaces the old one. Cancelling the next pick
               ' therefore keeps the slabs already drawn, and no object opened in the disposed
               ' transaction is reused.
               SlabList.Add(New _Slab(SlabPolyline))
               tr.Commit()
               tr.Dispose()

               ed.WriteMessageComplete(strCaption)

               tr = db.TransactionManager.StartTransaction()
               LayerTable = tr.GetObject(db.LayerTableId, OpenMode.ForWrite)
               BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
            Loop

         Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(ed, strCaption, ex)
         Finally
            tr.Dispose()
         End Try
      End Sub

      ''' <summary>
      ''' Scans the vertex ring with wrap-around neighbours and removes the first vertex for which
      ''' gfIsClockWiseZero reports true together with its two neighbours, then restarts the scan.
      ''' It stops when a full pass removes nothing or when only three vertices remain.
      ''' </summary>
      Private Sub psRemoveClockWiseZero(ByRef PointList As List(Of Point3d))

         Dim PointListCount As Integer = PointList.Count - 1
         ' Count0 >= 3 means at least four points; a removal that leaves three ends the loop, so
         ' no further vertex is dropped.
         Do While PointListCount >= 3

            For ix As Integer = 0 To PointListCount
               Dim PrevIndex As Integer
               If ix = 0 Then
                  PrevIndex = PointListCount
               Else
                  PrevIndex = ix - 1
               End If

               Dim NextIndex As Integer
               If ix = PointListCount Then
                  NextIndex = 0
               Else
                  NextIndex = ix + 1
               End If

               ' Continue Do restarts from index 0, because the removal shifts every later index
               ' and changes the neighbours of the points around it.
               If gfIsClockWiseZero(PointList(PrevIndex), PointList(ix), PointList(NextIndex)) Then
                  PointList.RemoveAt(ix)
                  PointListCount -= 1
                  Continue Do
               End If
            Next

            Exit Do
         Loop


      End Sub

      ''' <summary>
      ''' Builds one closed outline from the picked lines, taken in the order the selection set
      ''' returns them. Each vertex is where a line meets the next one, and the last line wraps to
      ''' the first, so N lines give N vertices. No pillar or split logic is involved.
      ''' </summary>
      Public Sub RunStepSelect(ByVal DrawType As DRAWTYPEENUM)

         Dim ed As Editor = DocumentManager.MdiActiveDocument.Editor
         Dim strCaption As String = ""

         Select Case DrawType
            Case DRAWTYPEENUM.ByGirder
               strCaption = "보 선으로 슬래브 그리기"
            Case DRAWTYPEENUM.ByLine
               strCaption = "선으로 슬래브 그리기"
            Case DRAWTYPEENUM.DefPointsLayer
               strCaption = "선으로 DEFPOINTS 레이어 도형 그리기"
            Case DRAWTYPEENUM.CurrentLayer
               strCaption = "선으로 현재 레이어 도형 그리기"
            Case Else
               Exit Sub
         End Select
         Admin.AutoCad.Editor.WriteMessage(ed, strCaption)

         Dim Sels As SelectionSet = Nothing
         Select Case DrawType
            Case DRAWTYPEENUM.ByGirder
               Sels = GetGirderPolyline_UserSelect(ed)
            Case DRAWTYPEENUM.ByLine
               Sels = GetPolyline_UserSelect(ed)
            Case DRAWTYPEENUM.DefPointsLayer
               Sels = GetPolyline_UserSelect(ed)
            Case DRAWTYPEENUM.CurrentLayer
               Sels = GetPolyline_UserSelect(ed)
            Case Else
               Exit Sub
         End Select


         If Sels Is Nothing Then Exit Sub
         ' At least three picked objects are required before a transaction is opened; the LineList
         ' check repeats this after closed polylines are skipped.
         If Sels.Count < 3 Then Exit Sub


         Dim db As Database = ed.Document.Database
         Dim tr As Transaction = db.TransactionManager.StartTransaction()

         Try

            ' Screen FontHeight 
            Dim strEntryFontHeight As String = ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            If strEntryFontHeight.Length = 0 Then strEntryFontHeight = 200.0
            Dim EntryFontHeight As Double = CDbl(strEntryFontHeight)


            Dim LineList As New List(Of _Line)

            For Each Sel As SelectedObject In Sels


               Dim Obj As Entity = tr.GetObject(Sel.ObjectId, OpenMode.ForRead)
               ' Closed polylines are ignored, and open ones are reduced to their start and end
               ' points, so an open multi-segment polyline contributes a single straight line.
               Select Case True
                  Case TypeOf Obj Is Polyline
                     Dim tmpPolyline As Polyline = Obj
                     If tmpPolyline.Closed = False Then
                        LineList.Add(New _Line(tmpPolyline.StartPoint, tmpPolyline.EndPoint, -1))
                     End If

                  Case TypeOf Obj Is Line
                     Dim tmpLine As Line = Obj
                     LineList.Add(New _Line(tmpLine.StartPoint, tmpLine.EndPoint, -1))

               End Select

            Next

            If LineList.Count < 3 Then Exit Sub

            Dim PointList As New List(Of Point3d)

            Dim ListCount0 As Integer = LineList.Count - 1
            ' 첫번째 루프에서 PrevLine 을 찾는다!
            Dim PrevLine As _Line = LineList(ListCount0)

            ' Starting with PrevLine as the last line makes vertex 0 the meeting of the last and
            ' first lines. E.g. lines L0, L1, L2 give the vertices L2∩L0, L0∩L1, L1∩L2.
            For ix As Integer = 0 To ListCount0
               Dim CurrLine As _Line = LineList(ix)

               ' 두 보가 평행선일때 수동 그리기 중지(교점을 찾을수 없음!)
               If Geometry.Parallel(PrevLine.Point1, PrevLine.Point2, CurrLine.Point1, CurrLine.Point2, 1.0) Then

                  ed.WriteMessage(vbLf & strCaption & " - 오류: 평행선!")
                  Exit Sub
               End If

               Dim tmpInterSectPoint As Point3d = gfGetIntersectBeamBeam(PrevLine.Point1, PrevLine.Point2, CurrLine.Point1, CurrLine.Point2)
               PointList.Add(tmpInterSectPoint)

               PrevLine = CurrLine
            Next

            ' ListCount0 also bounds the vertex loops below, because exactly one point was added
            ' per line.
            Dim LayerTable As LayerTable = tr.GetObject(db.LayerTableId, OpenMode.ForWrite)
            Dim BlockTableRecord As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)

            If DrawType = DRAWTYPEENUM.DefPointsLayer Then

               ' DEFPOINTS is ensured before the outline refers to it.
               CreateLayer(tr, db, LayerTable, "DEFPOINTS")

               Dim tmpPolyline As New Polyline
               With tmpPolyline
                  .SetDatabaseDefaults()
                  For ix As Integer = 0 To ListCount0
                     .AddVertexAt(ix, New Point2d(PointList(ix).X, PointList(ix).Y), 0, 0, 0)
                  Next
                  .Closed = True
                  .Layer = "DEFPOINTS"
               End With
               BlockTableRecord.AppendEntity(tmpPolyline)
               tr.AddNewlyCreatedDBObject(tmpPolyline, True)

            ElseIf DrawType = DRAWTYPEENUM.CurrentLayer Then

               ' No layer is assigned, so the outline keeps the current layer given by
               ' SetDatabaseDefaults.
               Dim tmpPolyline As New Polyline
               With tmpPolyline
                  .SetDatabaseDefaults()
                  For ix As Integer = 0 To ListCount0
                     .AddVertexAt(ix, New Point2d(PointList(ix).X, PointList(ix).Y), 0, 0, 0)
                  Next
                  .Closed = True
               End With
               BlockTableRecord.AppendEntity(tmpPolyline)
               tr.AddNewlyCreatedDBObject(tmpPolyline, True)

            Else
               ' ByGirder and ByLine both land here and produce a -0004 slab with an "S1" label;
               ' no duplicate check against existing slabs is made in this mode.
               CreateLayer(tr, db, LayerTable, "-0004", 4)
               CreateLayer(tr, db, LayerTable, "!솔부호")

               ' 슬라브 생성
               Dim tmpPolyline As New Polyline
               With tmpPolyline
                  .SetDatabaseDefaults()
                  For ix As Integer = 0 To ListCount0
                     .AddVertexAt(ix, New Point2d(PointList(ix).X, PointList(ix).Y), 0, 0, 0)
                  Next
                  .Closed = True
                  .Layer = "-0004"
               End With
               BlockTableRecord.AppendEntity(tmpPolyline)
               tr.AddNewlyCreatedDBObject(tmpPolyline, True)

               ' 슬라브 호수
               Dim DBText As New DBText
               With DBText
                  .TextString = "S1"
                  .Layer = "!솔부호"
                  .Height = EntryFontHeight
                  .ColorIndex = 4
                  .Position = (New cPolyline(tmpPolyline)).GetCentroid
               End With
               BlockTableRecord.AppendEntity(DBText)
               tr.AddNewlyCreatedDBObject(DBText, True)

            End If

            tr.Commit()
            ed.WriteMessageComplete(strCaption)

         Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(ed, strCaption, ex)
         Finally
            tr.Dispose()
         End Try
      End Sub

      ''' <summary>
      ''' Returns True as soon as any slab's cPolyline reports containing the point; an empty list
      ''' gives False.
      ''' </summary>
      Private Function IsSlabInPoint(SlabList As List(Of _Slab), Point As Point3d) As Boolean
         For Each Slab As _Slab In SlabList
            If Slab.BasePolyline.IsContain(Point) Then Return True
         Next
         Return False
      End Function

      ''' <summary>
      ''' Walks the closed ring: for each vertex Point1 it takes the edge arriving at it from
      ''' LastPoint, the previous vertex (initially the final one). It tests that edge against every
      ''' later edge from Point1 up to the final vertex. An intersection within ±0.0001 of either
      ''' end of the arriving edge counts as a shared corner and is ignored; any other intersection
      ''' is reported as a crossing.
      ''' </summary>
      Private Function IsPolygonSelfCross(ByRef PointList As List(Of Point3d)) As Boolean

         Dim PointList_Count0 As Integer = PointList.Count - 1

         Dim LastPoint As Point3d = PointList(PointList_Count0)
         For p1Ix As Integer = 0 To PointList_Count0
            Dim Point1 As Point3d = PointList(p1Ix)
            Dim Prev As Point3d = Point1
            For p2Ix As Integer = p1Ix + 1 To PointList_Count0
               Dim Point2 As Point3d = PointList(p2Ix)

               Dim IntersectPoint As Point3d = gfGetIntersectLineLine(LastPoint, Point1, Prev, Point2)
               ' The comparison is with the default Point3d value, which is what Nothing means for
               ' a structure; only results that differ from it are examined.
               If IntersectPoint <> Nothing Then
                  Dim MinPoint As New Point3d(IntersectPoint.X - 0.0001, IntersectPoint.Y - 0.0001, IntersectPoint.Z)
                  Dim MaxPoint As New Point3d(IntersectPoint.X + 0.0001, IntersectPoint.Y + 0.0001, IntersectPoint.Z)

                  If gfIsContainBoxPoint(MinPoint, MaxPoint, LastPoint) Then
                  ElseIf gfIsContainBoxPoint(MinPoint, MaxPoint, Point1) Then
                  Else
                     Return True
                  End If
               End If

               Prev = Point2
            Next

            LastPoint = Point1
         Next
         Return False
      End Function


      ''' <summary>
      ''' Walks connected pieces from the start piece to build a closed loop. At each end it takes,
      ''' among unvisited pieces with an end within ±0.0001, the one whose far end gives the
      ''' smallest gfGetAngleArrow value. When no piece touches, it bridges across the pillar at
      ''' that end to another piece crossing the same pillar. The result is the start point plus one
      ''' vertex per further piece, or an empty list on any dead end.
      ''' </summary>
      Private Function GetPointListTraceLine(ByRef LineList As List(Of _Line), ByRef PillarList As List(Of _Pillar), StartLineIndex As Integer, ByVal IsFindedPoint1 As Boolean) As List(Of Point3d)

         Dim ReturnValue As New List(Of Point3d)

         ' This flag is never reassigned, so every failure branch below clears the collected
         ' points and the caller receives an empty list.
         Dim IsImcomplete As Boolean = True

         Dim tmpLine As _Line = LineList(StartLineIndex)
         Dim ListCount0 As Integer = LineList.Count - 1

         ' CurrKeepPoint and NextKeepPoint are the near and far ends of the current piece in
         ' walking direction; IsFindedPoint1 records whether that direction runs from Point1 to
         ' Point2.
         Dim CurrKeepPoint As Point3d
         Dim NextKeepPoint As Point3d
         If IsFindedPoint1 Then
            CurrKeepPoint = tmpLine.Point1
            NextKeepPoint = tmpLine.Point2
         Else
            CurrKeepPoint = tmpLine.Point2
            NextKeepPoint = tmpLine.Point1
         End If

         Dim NextMinKeepPoint As New Point3d(NextKeepPoint.X - 0.0001, NextKeepPoint.Y - 0.0001, NextKeepPoint.Z)
         Dim NextMaxKeepPoint As New Point3d(NextKeepPoint.X + 0.0001, NextKeepPoint.Y + 0.0001, NextKeepPoint.Z)

         ' Keys are the indexes of pieces already used. Each pass of the loop either exits or adds
         ' a new key, so the walk cannot run longer than the number of pieces.
         Dim LineIndexDictionary As New Dictionary(Of Integer, Integer)

         ReturnValue.Add(CurrKeepPoint)
         LineIndexDictionary.Add(StartLineIndex, 0)

         ' Box around the first point; a later piece whose far end falls inside it closes the
         ' loop.
         Dim StartRepairPoint As Point3d = CurrKeepPoint
         Dim MinStartRepairPoint As New Point3d(StartRepairPoint.X - 0.0001, StartRepairPoint.Y - 0.0001, StartRepairPoint.Z)
         Dim MaxStartRepairPoint As New Point3d(StartRepairPoint.X + 0.0001, StartRepairPoint.Y + 0.0001, StartRepairPoint.Z)

         Do

            ' 0.0 doubles as "nothing found yet", so a candidate is taken while MinAngle is still
            ' 0 or when its angle is smaller.
            Dim MinAngle As Double = 0.0
            Dim MinAngleIndex As Integer = -1

            For lx As Integer = 0 To ListCount0
               If LineIndexDictionary.ContainsKey(lx) Then Continue For

               Dim ScannerLine As _Line = LineList(lx)

               Dim ScannerLineAngle As Double

               If gfIsContainBoxPoint(NextMinKeepPoint, NextMaxKeepPoint, ScannerLine.Point1) Then

                  ' Only the candidate end touching the current junction is matched. The angle is
                  ' measured toward the candidate's other end, and IsFindedPoint1 is set so that
                  ' the candidate is walked away from the junction.
                  ScannerLineAngle = gfGetAngleArrow(CurrKeepPoint, NextKeepPoint, ScannerLine.Point2)
                  ' Double.Equals treats NaN as equal to NaN, so this skips candidates for which
                  ' gfGetAngleArrow gives NaN.
                  If ScannerLineAngle.Equals(Double.NaN) Then Continue For

                  If MinAngle = 0.0 Then
                     MinAngle = ScannerLineAngle
                     MinAngleIndex = lx
                     IsFindedPoint1 = True
                  ElseIf MinAngle > ScannerLineAngle Then
                     MinAngle = ScannerLineAngle
                     MinAngleIndex = lx
                     IsFindedPoint1 = True
                  End If
               ElseIf gfIsContainBoxPoint(NextMinKeepPoint, NextMaxKeepPoint, ScannerLine.Point2) Then

                  ScannerLineAngle = gfGetAngleArrow(CurrKeepPoint, NextKeepPoint, ScannerLine.Point1)
                  If ScannerLineAngle.Equals(Double.NaN) Then Continue For

                  If MinAngle = 0.0 Then
                     MinAngle = ScannerLineAngle
                     MinAngleIndex = lx
                     IsFindedPoint1 = False
                  ElseIf MinAngle > ScannerLineAngle Then
                     MinAngle = ScannerLineAngle
                     MinAngleIndex = lx
                     IsFindedPoint1 = False
                  End If
               End If
            Next

            ' No piece meets the current end directly, so the pillar recorded for the forward end
            ' of the current piece is used to bridge to another piece.
            If MinAngleIndex = -1 Then

               Dim tmpPillarIndex As Integer
               ' No candidate updated IsFindedPoint1 in the failed scan, so it still describes the
               ' current piece: when True, Point2 is the forward end.
               If IsFindedPoint1 Then
                  tmpPillarIndex = tmpLine.Point2PillarIndex
               Else
                  tmpPillarIndex = tmpLine.Point1PillarIndex
               End If

               If tmpPillarIndex = -1 Then

                  If IsImcomplete Then
                     ReturnValue.Clear()
                  Else
                     ' 선을 찾을수가 없음 리턴 끝
                  End If
                  Exit Do
               End If

               Dim Pillar As _Pillar = PillarList(tmpPillarIndex)

               ' A pillar needs at least two crossing pieces, the current one and one more, for
               ' the walk to continue.
               If Pillar.CrossLineIndexList.Count - 1 < 1 Then
                  If IsImcomplete Then
                     ReturnValue.Clear()
                  Else
                     ' 선을 찾을수가 없음 리턴 끝
                  End If
                  Exit Do
               End If

               MinAngle = 0.0
               MinAngleIndex = -1

               Dim NextLinePoint As Point3d
               For Each tmpLineIndex As Integer In Pillar.CrossLineIndexList
                  If tmpLineIndex = tmpLine.Index Then Continue For

                  Dim tmpLine2 As _Line = LineList(tmpLineIndex)
                  ' The corner placed at the pillar is the point gfGetIntersectBeamBeam gives for
                  ' the current piece and the candidate; when that point lies outside the pillar
                  ' outline, the pillar centroid is used instead.
                  Dim tmpLine2Point As Point3d = gfGetIntersectBeamBeam(CurrKeepPoint, NextKeepPoint, tmpLine2.Point1, tmpLine2.Point2)

                  If Pillar.BasePolyline.IsContain(tmpLine2Point) = False Then
                     tmpLine2Point = Pillar.BasePolyline.GetCentroid
                  End If

                  ' A candidate whose corner equals the default Point3d is skipped.
                  If tmpLine2Point = Nothing OrElse tmpLine2Point = Nothing Then
                  Else

                     Dim ScannerLineAngle As Double
                     If ReturnValue.Count > 0 Then
                        Dim RepairPoint As Point3d
                        ' RepairPoint is the candidate's end on this pillar. If it is the start
                        ' point, the loop closes through the pillar: the first vertex is replaced
                        ' by the bridge corner and the walk ends at once, without comparing
                        ' angles.
                        If tmpPillarIndex = tmpLine2.Point1PillarIndex Then
                           RepairPoint = tmpLine2.Point1
                        Else
                           RepairPoint = tmpLine2.Point2
                        End If
                        If gfIsContainBoxPoint(MinStartRepairPoint, MaxStartRepairPoint, RepairPoint) Then
                           ReturnValue(0) = tmpLine2Point
                           Exit Do
                        End If
                     End If

                     ' The angle is measured at the bridge corner toward the candidate's far end,
                     ' so the candidate is walked away from the pillar.
                     If tmpPillarIndex = tmpLine2.Point1PillarIndex Then
                        ScannerLineAngle = gfGetAngleArrow(CurrKeepPoint, tmpLine2Point, tmpLine2.Point2)
                        If ScannerLineAngle.Equals(Double.NaN) Then Continue For

                        If MinAngle = 0.0 Then
                           MinAngle = ScannerLineAngle
                           MinAngleIndex = tmpLineIndex
                           NextLinePoint = tmpLine2Point
                           IsFindedPoint1 = True
                        ElseIf MinAngle > ScannerLineAngle Then
                           MinAngle = ScannerLineAngle
                           MinAngleIndex = tmpLineIndex
                           NextLinePoint = tmpLine2Point
                           IsFindedPoint1 = True
                        End If
                     Else
                        ScannerLineAngle = gfGetAngleArrow(CurrKeepPoint, tmpLine2Point, tmpLine2.Point1)
                        If ScannerLineAngle.Equals(Double.NaN) Then Continue For

                        If MinAngle = 0.0 Then
                           MinAngle = ScannerLineAngle
                           MinAngleIndex = tmpLineIndex
                           NextLinePoint = tmpLine2Point
                           IsFindedPoint1 = False
                        ElseIf MinAngle > ScannerLineAngle Then
                           MinAngle = ScannerLineAngle
                           MinAngleIndex = tmpLineIndex
                           NextLinePoint = tmpLine2Point
                           IsFindedPoint1 = False
                        End If
                     End If

                  End If
               Next

               If MinAngleIndex = -1 Then
                  If IsImcomplete Then
                     ReturnValue.Clear()
                  Else
                     ' 선을 찾을수가 없음 리턴 끝
                  End If
                  Exit Do
               Else
                  ' When the best bridge candidate was already used, the walk would run back into
                  ' itself instead of reaching the start, so it fails.
                  If LineIndexDictionary.ContainsKey(MinAngleIndex) Then
                     If IsImcomplete Then
                        ReturnValue.Clear()
                     Else
                        ' 선을 찾을수가 없음 리턴 끝
                     End If
                     Exit Do
                  End If
                  ' The bridge corner takes the place of the current piece's forward end as the
                  ' polygon vertex.
                  ReturnValue.Add(NextLinePoint)
                  LineIndexDictionary.Add(MinAngleIndex, 0)
               End If
            Else
               ' Normal case: the shared end becomes the vertex and the chosen piece becomes the
               ' current one.
               ReturnValue.Add(NextKeepPoint)
               LineIndexDictionary.Add(MinAngleIndex, 0)
            End If

            ' CurrKeepPoint becomes the new piece's near end; after a pillar bridge that is its
            ' end on the pillar, not the bridge corner.
            tmpLine = LineList(MinAngleIndex)
            If IsFindedPoint1 Then
               CurrKeepPoint = tmpLine.Point1
               NextKeepPoint = tmpLine.Point2
            Else
               CurrKeepPoint = tmpLine.Point2
               NextKeepPoint = tmpLine.Point1
            End If

            ' The far end is not added to the list, because it coincides with the first vertex.
            If gfIsContainBoxPoint(MinStartRepairPoint, MaxStartRepairPoint, NextKeepPoint) Then
               Exit Do
            Else
               NextMinKeepPoint = New Point3d(NextKeepPoint.X - 0.0001, NextKeepPoint.Y - 0.0001, NextKeepPoint.Z)
               NextMaxKeepPoint = New Point3d(NextKeepPoint.X + 0.0001, NextKeepPoint.Y + 0.0001, NextKeepPoint.Z)
               Continue Do
            End If
         Loop

         Return ReturnValue
      End Function

      ''' <summary>
      ''' Cuts each girder into pieces at every point it shares with a pillar edge or with another
      ''' girder, and links piece ends to pillars. Step 1 records girder ends touching pillar edges,
      ''' step 2 adds girder-to-girder meeting points to both girders, and step 3 sorts each
      ''' girder's points and emits a piece between consecutive distinct points. A girder end enters
      ''' only through these steps, so a girder with fewer than two recorded points yields no piece.
      ''' </summary>
      Private Function GetSplitLine(ByRef GirderList As List(Of _Girder), ByRef PillarList As List(Of _Pillar)) As List(Of _Line)
         Dim ReturnValue As New List(Of _Line)

         Dim GirderList_Count0 As Integer = GirderList.Count - 1

         '1.기둥 외각선에 끊어지는 점및 첫번째 기둥 index를 사전(Dictionary)에 등록
         Dim PillarList_Count0 As Integer = PillarList.Count - 1
         ' Maps a girder end point to the first pillar, in list order, found touching it; later
         ' pillars touching the same end do not overwrite the entry.
         Dim PillarPointDictionary As New Dictionary(Of Point3d, Integer)
         For p1Ix As Integer = 0 To PillarList_Count0
            Dim Pillar As _Pillar = PillarList(p1Ix)


            ' The edge loop starts with the closing edge from the last vertex to the first, so
            ' every side of the outline is tested.
            Dim PillarStartIndex As Integer = Pillar.Points.Length - 1
            Dim tmpStartPoint As Point3d = Pillar.Points(PillarStartIndex)

            For p2Ix As Integer = 0 To PillarStartIndex
               Dim tmpEndPoint As Point3d = Pillar.Points(p2Ix)

               For gIx As Integer = 0 To GirderList_Count0
                  Dim tmpGirder As _Girder = GirderList(gIx)

                  ' The ElseIf tests one end per edge. An end is added once for each pillar edge
                  ' its box meets, so an end at a pillar corner can appear twice; step 3 drops
                  ' such repeats.
                  If gfIsIntersectBoxLine(tmpGirder.Point1MinPoint, tmpGirder.Point1MaxPoint, tmpStartPoint, tmpEndPoint) Then
                     tmpGirder.CrossPointList.Add(tmpGirder.Point1)
                     If PillarPointDictionary.ContainsKey(tmpGirder.Point1) = False Then
                        PillarPointDictionary.Add(tmpGirder.Point1, p1Ix)
                     End If
                  ElseIf gfIsIntersectBoxLine(tmpGirder.Point2MinPoint, tmpGirder.Point2MaxPoint, tmpStartPoint, tmpEndPoint) Then
                     tmpGirder.CrossPointList.Add(tmpGirder.Point2)
                     If PillarPointDictionary.ContainsKey(tmpGirder.Point2) = False Then
                        PillarPointDictionary.Add(tmpGirder.Point2, p1Ix)
                     End If
                  End If
               Next
               tmpStartPoint = tmpEndPoint
            Next

            Pillar = Nothing
         Next

         '2.보 Point1(2)와 보의 Point2(1) 사이에 점이 있을 경우 Point1(2) 새로운 보의 Point2(1) 추가
         For g1Ix As Integer = 0 To GirderList_Count0
            Dim Girder1 As _Girder = GirderList(g1Ix)

            For g2Ix As Integer = g1Ix + 1 To GirderList_Count0
               Dim Girder2 As _Girder = GirderList(g2Ix)

               Dim CommonePoint As Point3d = Nothing
               ' An end of one girder whose box gfIsIntersectBoxLine reports on the other girder
               ' counts as their common point. Only when no end qualifies is
               ' gfGetIntersectLineLine used for a crossing.
               If gfIsIntersectBoxLine(Girder1.Point1MinPoint, Girder1.Point1MaxPoint, Girder2.Point1, Girder2.Point2) Then
                  CommonePoint = Girder1.Point1
               ElseIf gfIsIntersectBoxLine(Girder1.Point2MinPoint, Girder1.Point2MaxPoint, Girder2.Point1, Girder2.Point2) Then
                  CommonePoint = Girder1.Point2
               ElseIf gfIsIntersectBoxLine(Girder2.Point1MinPoint, Girder2.Point1MaxPoint, Girder1.Point1, Girder1.Point2) Then
                  CommonePoint = Girder2.Point1
               ElseIf gfIsIntersectBoxLine(Girder2.Point2MinPoint, Girder2.Point2MaxPoint, Girder1.Point1, Girder1.Point2) Then
                  CommonePoint = Girder2.Point2
               Else
                  CommonePoint = gfGetIntersectLineLine(Girder1.Point1, Girder1.Point2, Girder2.Point1, Girder2.Point2)
               End If


               ' A default Point3d result means the pair has no common point.
               If CommonePoint = Nothing OrElse CommonePoint = Nothing Then Continue For

               Girder1.CrossPointList.Add(CommonePoint)
               Girder2.CrossPointList.Add(CommonePoint)
            Next
         Next

         Dim tmpSorter As New _Point3dSorter
         Dim LineIndex As Integer = -1
         For gIx As Integer = 0 To GirderList_Count0
            Dim Girder As _Girder = GirderList(gIx)
            ' After sorting, consecutive points are neighbours along the girder. E.g. ends at x=0
            ' and x=10 with a crossing at x=4 give the pieces 0→4 and 4→10.
            Girder.CrossPointList.Sort(tmpSorter)

            Dim CrossPointList_Count0 As Integer = Girder.CrossPointList.Count - 1
            If CrossPointList_Count0 < 1 Then Continue For

            Dim PrevPoint As Point3d = Girder.CrossPointList(0)
            For ix As Integer = 1 To CrossPointList_Count0
               Dim CurrPoint As Point3d = Girder.CrossPointList(ix)

               ' Near-identical points are skipped without moving PrevPoint, so a point recorded
               ' twice yields no zero-length piece.
               If Point3dEqual(PrevPoint, CurrPoint) Then Continue For

               If GetLineLength2d(PrevPoint, CurrPoint) > 0.0001 Then
                  ' LineIndex grows only for emitted pieces, so each Index equals the piece's
                  ' position in ReturnValue.
                  LineIndex += 1

                  Dim tmpLine As New _Line(PrevPoint, CurrPoint, LineIndex)
                  ' An end gets a pillar link only when it is found as a key in
                  ' PillarPointDictionary; the pillar then records the piece's index for later
                  ' bridging.
                  If PillarPointDictionary.ContainsKey(tmpLine.Point1) Then
                     tmpLine.Point1PillarIndex = PillarPointDictionary(tmpLine.Point1)
                     PillarList(tmpLine.Point1PillarIndex).CrossLineIndexList.Add(LineIndex)
                  End If
                  If PillarPointDictionary.ContainsKey(tmpLine.Point2) Then
                     tmpLine.Point2PillarIndex = PillarPointDictionary(tmpLine.Point2)
                     PillarList(tmpLine.Point2PillarIndex).CrossLineIndexList.Add(LineIndex)
                  End If

                  ReturnValue.Add(tmpLine)
               End If

               PrevPoint = CurrPoint
            Next
         Next

         Return ReturnValue
      End Function

      ''' <summary>
      ''' Compares X and Y within 0.0001 and ignores Z.
      ''' </summary>
      Private Function Point3dEqual(ByRef sPoint1 As Point3d, ByRef sPoint2 As Point3d) As Boolean
         If Math.Abs(sPoint1.X - sPoint2.X) > 0.0001 Then
            Return False
         ElseIf Math.Abs(sPoint1.Y - sPoint2.Y) > 0.0001 Then
            Return False
         Else
            Return True
         End If
      End Function

      ''' <summary>
      ''' Builds a vertical segment from the click up to ScreenSize's MaxPoint.Y and returns the
      ''' piece whose intersection is nearest the click. If the upward segment hits nothing, it
      ''' tries down to MinPoint.Y, and returns -1 when neither hits. A length of 0.0 marks "none
      ''' yet" for each direction separately.
      ''' </summary>
      Private Function GetStartLineIndex(ByRef LineList As List(Of _Line), BasePoint As Point3d, ByRef ScreenSize As SolAreaBox) As Integer
         Dim LineLength As Double
         Dim ReturnIndex As Integer
         Dim ReturnLineLength As Double

         Dim CCADRepairPoint As Point3d() = {New Point3d(BasePoint.X, ScreenSize.MaxPoint.Y, BasePoint.Z),
                                             New Point3d(BasePoint.X, ScreenSize.MinPoint.Y, BasePoint.Z)}
         For LineIndex As Integer = 0 To 1
            ReturnLineLength = 0.0

            Dim ListCount0 = LineList.Count - 1
            For ix As Integer = 0 To ListCount0
               Dim iLine = LineList(ix)

               Dim IntersectPoint As Point3d = gfGetIntersectLineLine(iLine.Point1, iLine.Point2, BasePoint, CCADRepairPoint(LineIndex))
               If IntersectPoint = Nothing OrElse IntersectPoint = Nothing Then Continue For

               LineLength = Geometry.GetLineLength2d(BasePoint, IntersectPoint)
               If ReturnLineLength = 0.0 Then
                  ReturnLineLength = LineLength
                  ReturnIndex = ix
               ElseIf ReturnLineLength > LineLength Then
                  ReturnLineLength = LineLength
                  ReturnIndex = ix
               End If
            Next
            ' An upward hit wins even when a piece below the click is closer.
            If ReturnLineLength > 0.0 Then Return ReturnIndex
         Next

         Return -1
      End Function


      ''' <summary>
      ''' Prompts for lightweight polylines on any of the three layers -0003, -0002 or -0004.
      ''' Cancellation or an empty selection returns Nothing, which every caller checks.
      ''' </summary>
      Private Function GetPolylineByUser(ByRef Editor As Editor) As SelectionSet
         Dim SelectionValues As TypedValue() = New TypedValue() {New TypedValue(DxfCode.Operator, "<and"),
                                                                 New TypedValue(DxfCode.Operator, "<or"),
                                                                 New TypedValue(DxfCode.LayerName, "-0003"),
                                                                 New TypedValue(DxfCode.LayerName, "-0002"),
                                                                 New TypedValue(DxfCode.LayerName, "-0004"),
                                                                 New TypedValue(DxfCode.Operator, "or>"),
                                                                 New TypedValue(DxfCode.Start, "LWPolyline"),
                                                                 New TypedValue(DxfCode.Operator, "and>")}

         Dim SelectionFilter As New SelectionFilter(SelectionValues)
         Dim SelectionOptions As New PromptSelectionOptions

         SelectionOptions.MessageForAdding = vbLf & "대상 보를 선택하세요!(기둥,슬래브 포함)"
         Dim SelectionResult As PromptSelectionResult = Editor.GetSelection(SelectionOptions, SelectionFilter)

         If SelectionResult.Status <> PromptStatus.OK Then : Return Nothing
         Else
            If SelectionResult.Value.Count = 0 Then : Return Nothing
            Else : Return SelectionResult.Value
            End If
         End If
      End Function


      ''' <summary>
      ''' Accepts only -0003 lightweight polylines; used for the ByGirder draw type.
      ''' </summary>
      Private Function GetGirderPolyline_UserSelect(ByRef Editor As Editor) As SelectionSet
         Dim SelectionValues As TypedValue() = New TypedValue() {New TypedValue(DxfCode.Operator, "<and"),
                                                                 New TypedValue(DxfCode.LayerName, "-0003"),
                                                                 New TypedValue(DxfCode.Start, "LWPolyline"),
                                                                 New TypedValue(DxfCode.Operator, "and>")}

         Dim SelectionFilter As New SelectionFilter(SelectionValues)
         Dim SelectionOptions As New PromptSelectionOptions

         SelectionOptions.MessageForAdding = vbLf & "보 라인을 순서대로 선택하세요!: "
         Dim SelectionResult As PromptSelectionResult = Editor.GetSelection(SelectionOptions, SelectionFilter)

         If SelectionResult.Status <> PromptStatus.OK Then : Return Nothing
         Else
            If SelectionResult.Value.Count = 0 Then : Return Nothing
            Else : Return SelectionResult.Value
            End If
         End If
      End Function

      ''' <summary>
      ''' Accepts lightweight polylines or lines on any layer; used for the other draw types.
      ''' </summary>
      Private Function GetPolyline_UserSelect(ByRef Editor As Editor) As SelectionSet
         Dim SelectionValues As TypedValue() = New TypedValue() {New TypedValue(DxfCode.Operator, "<or"),
                                                                 New TypedValue(DxfCode.Start, "LWPolyline"),
                                                                 New TypedValue(DxfCode.Start, "Line"),
                                                                 New TypedValue(DxfCode.Operator, "or>")}

         Dim SelectionFilter As New SelectionFilter(SelectionValues)
         Dim SelectionOptions As New PromptSelectionOptions

         SelectionOptions.MessageForAdding = vbLf & "라인을 순서대로 선택하세요!: "
         Dim SelectionResult As PromptSelectionResult = Editor.GetSelection(SelectionOptions, SelectionFilter)

         If SelectionResult.Status <> PromptStatus.OK Then : Return Nothing
         Else
            If SelectionResult.Value.Count = 0 Then : Return Nothing
            Else : Return SelectionResult.Value
            End If
         End If
      End Function

   End Class
End Namespace
