' Turns picks in the drawing into new lightweight polylines and texts on fixed layers, using
' several kinds of command. Girder and wall lines are placed midway between two parallel lines.
' Door, window and wall runs are sized from slab polylines or from an Access variable dictionary.
' Section rectangles are laid out side by side from picked lines, arcs and polylines. Each public
' command gets the active editor, prompts, computes points with the private geometry helpers, then
' appends entities to the current space inside a transaction that is committed on success and
' disposed in Finally. The repeating commands first read font settings and create a text style in
' one transaction, then loop on point prompts with a fresh transaction per placement, creating
' their layers only on the first pass. The nested private types carry normalized lines, pillar
' boxes, candidate ends and section items between the helpers.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Dao = Microsoft.Office.Interop.Access.Dao

Namespace RalriLia
''' <summary>
''' Has no fields of its own: every command keeps its state in locals and opens its own
''' transactions, so one instance can run any command again. The nested types at the end carry the
''' geometry that the helpers pass to each other.
''' </summary>
Friend Class cCmd_DrawingGirderAndWall

    ''' <summary>
    ''' Run uses this to choose the message, the target layer and the color. Girder draws on "-0003"
    ''' with color 3 and Wall on "-0005" with color 5. The same layer name is also the filter key
    ''' for the cut-line search when Basic is False.
    ''' </summary>
    Public Enum DrawKind
        Girder = 0
        Wall = 1
    End Enum

#Region " 도면에 보 그리거나 옹벽을 그리기 "

    ''' <summary>
    ''' Draws one two-vertex polyline midway between two picked parallel lines, on the layer chosen
    ''' by DrawKind. Exactly two picks that are Lines or open two-vertex polylines are required; any
    ''' other pick returns False and nothing is kept, because the transaction is disposed without
    ''' Commit. With Basic False, each end may move to the nearest crossing line or pillar face on
    ''' its side of the middle. Returns True only after the commit.
    ''' </summary>
    Public Function Run(DrawKind As DrawKind, Basic As Boolean, CommandDescription As String) As Boolean
        Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        ' Acts only as a fallback: both Case arms overwrite it, so CommandDescription shows only
        ' when DrawKind holds a value outside the two enum members.
        Dim tDescription As String = CommandDescription
        Dim tKey As String = ""
        Dim tColor As Integer

        Select Case DrawKind
            Case DrawKind.Girder
                tDescription = "보 그리기(3번 폴리선)"
                tKey = "-0003"
                tColor = 3
            Case DrawKind.Wall
                tDescription = "옹벽 그리기(5번 폴리선)"
                tKey = "-0005"
                tColor = 5
        End Select

        Admin.AutoCad.Editor.WriteMessage(Editor, tDescription)
        Dim Database As Database = Editor.Document.Database
        ' Started before Try so that Finally always disposes it. Every early Return False inside
        ' the Try leaves it uncommitted, so no layer or polyline from a failed call survives.
        Dim Trans As Transaction = Database.TransactionManager.StartTransaction

        Try
            ' Nothing means the user cancelled or picked nothing. The helper's filter admits Line
            ' and LWPolyline entities on any layer.
            Dim tSelectSet As SelectionSet = GetSelectionLineAndPolyline(Editor)
            If tSelectSet Is Nothing Then Return False

            '------------------------------------------------------------------------
            ' 선택 체크
            '------------------------------------------------------------------------
            If tSelectSet.Count <> 2 Then Return False
            ' Both tables are opened for write before any geometry is checked. The layer table is
            ' needed by CreateLayer and the current space by AppendEntity, both later in this same
            ' transaction.
            Dim acLyrTbl As LayerTable = CType(Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite), LayerTable)
            Dim acBlkTblRec As BlockTableRecord = CType(Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

            '------------------------------------------------------------------------
            ' 선택요소를 Line클래스로 변환
            '------------------------------------------------------------------------
            Dim tList As New List(Of _Line)

            ' Each pick becomes a _Line whose constructor stores the ends as MinPoint and MaxPoint
            ' through gfPoint3dMinRound4 and gfPoint3dMaxRound4. The pairing below therefore works
            ' on those two points rather than on the start and end of each entity.
            For Each tSelectedObject As SelectedObject In tSelectSet
                Dim tEntity As Entity = CType(Trans.GetObject((tSelectedObject.ObjectId), OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)

                Select Case True
                    Case TypeOf tEntity Is Line
                        Dim tLine As Line = CType(tEntity, Line)
                        Dim tSolLine As _Line = New _Line(tLine)
                        tList.Add(tSolLine)
                    Case TypeOf tEntity Is Polyline
                        Dim tPolyline As Polyline = CType(tEntity, Polyline)

                        ' An open polyline with a vertex count other than two stops the command at
                        ' once. A closed polyline is skipped here and then fails the count check
                        ' after the loop.
                        If tPolyline.Closed = False Then
                            If tPolyline.NumberOfVertices <> 2 Then Return False
                            Dim tSolLine As _Line = New _Line(tPolyline)
                            tList.Add(tSolLine)
                        End If
                End Select
            Next

            ' Catches picks that were skipped above, such as a closed polyline. Afterwards
            ' tList(0) and tList(1) are the two usable lines, in the order the selection set
            ' yielded them.
            If tList.Count <> 2 Then Return False

            '------------------------------------------------------------------------
            ' 두선 사이의 거리를 구하고
            ' 사이 그린후에 두께만큼 수직으로 그리기
            '------------------------------------------------------------------------
            Dim Line1 As _Line = tList(0)
            Dim Line2 As _Line = tList(1)

            ' The gap from gfGetDistanceAtParallel is rounded to a whole number, with midpoints
            ' going away from zero: 199.5 becomes 200 and 199.49 becomes 199. GetRightAngleLine
            ' offsets by half of this rounded value.
            Dim tDis As Double = Math.Round(RalriLia.RalriLiaGeometry.gfGetDistanceAtParallel(Line1.MinPoint, Line1.MaxPoint, Line2.MinPoint, Line2.MaxPoint), 0, MidpointRounding.AwayFromZero)
            ' Joins the midpoint of the two MinPoints with the midpoint of the two MaxPoints.
            ' GetRightAngleLine reads only its MinPoint, to learn on which side of the shorter
            ' line the other line lies.
            Dim tCenterLine As New _Line(Common.AutoCad.Geometry.GetCenter2d(Line1.MinPoint, Line2.MinPoint), Common.AutoCad.Geometry.GetCenter2d(Line1.MaxPoint, Line2.MaxPoint))
            Dim tBasicLine As _Line = GetRightAngleLine(tCenterLine, If(Line1.Length < Line2.Length, Line1, Line2), tDis)
            Dim tLine_Min As Point3d
            Dim tLine_Max As Point3d

            ' Basic True draws the offset line unchanged. The Else branch collects on-screen cut
            ' lines and pillars and may replace either end with a crossing point.
            If Basic = True Then
                '------------------------------------------------------------------------
                ' 기본보
                ' tBasicLine 의 첫번째 점과 두번째 점을 리턴
                '------------------------------------------------------------------------
                tLine_Min = tBasicLine.MinPoint
                tLine_Max = tBasicLine.MaxPoint
            Else
                '------------------------------------------------------------------------
                ' 기둥에서
                '------------------------------------------------------------------------
                ' 만들어진 tBasicLine을 양옆으로 약간 튜닝을 해준다.
                ' 그후에 첫번째 점과 두번째 점을 이용해서 교점을 찾지 못하면
                ' tBasicLine 을 생성하여 리턴 해준다.
                '------------------------------------------------------------------------

                Dim tCenterPoint As Point3d = Common.AutoCad.Geometry.GetCenter2d(tBasicLine.MinPoint, tBasicLine.MaxPoint)
                ' Builds a 2 x 2 box around the midpoint of the offset line. The FindPointSet
                ' helpers test whether the segment from one end to a crossing passes through this
                ' box, which tells on which side of the middle the crossing lies.
                Dim CenterMinPoint As New Point3d(tCenterPoint.X - 1, tCenterPoint.Y - 1, tCenterPoint.Z)
                Dim CenterMaxPoint As New Point3d(tCenterPoint.X + 1, tCenterPoint.Y + 1, tCenterPoint.Z)

                Dim tPillarList As New List(Of _Pillar)

                ' Pillars are LWPolylines on layer "-0002" that touch a crossing window over the
                ' current screen area; _Pillar reduces each one to its extents box. If none are
                ' found the list stays empty and only lines can move the ends.
                Dim tPillarSet As SelectionSet = GetPillarPolylineSelectionScreenAll(Editor)

                If tPillarSet IsNot Nothing Then
                    For Each tSelectedObject As SelectedObject In tPillarSet
                        ' The cast to Polyline holds because the filter admits only LWPolyline
                        ' entities.
                        Dim tEntity As Polyline = CType(Trans.GetObject((tSelectedObject.ObjectId), OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Polyline)
                        tPillarList.Add(New _Pillar(tEntity))
                    Next
                End If

                Dim tLineList As New List(Of _Line)

                ' Candidate cut lines are polylines on the result's own layer tKey, plus lines or
                ' polylines on "!임시텍스트", again only within the current screen window. The two
                ' picked lines are parallel to the offset line, so the angle test in
                ' LineFindPointSet drops them if they are found here.
                Dim tLineSet As SelectionSet = GetPolylineSelectionScreenAllExt(Editor, tKey)

                If tLineSet IsNot Nothing Then
                    For Each tSelectedObject As SelectedObject In tLineSet
                        Dim tEntity As Autodesk.AutoCAD.DatabaseServices.Entity = CType(Trans.GetObject((tSelectedObject.ObjectId), OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)

                        Select Case True
                            Case TypeOf tEntity Is Line
                                Dim tLine As Line = CType(tEntity, Line)
                                tLineList.Add(New _Line(tLine))
                            Case TypeOf tEntity Is Polyline
                                Dim tPolyline As Polyline = CType(tEntity, Polyline)
                                ' Unlike the first two picks, unusable polylines here are skipped
                                ' instead of ending the command.
                                If tPolyline.Closed = False Then
                                    If tPolyline.NumberOfVertices = 2 Then
                                        tLineList.Add(New _Line(tPolyline))
                                    End If
                                End If
                        End Select
                    Next
                End If

                ' Each helper returns two _ComparePoint items: index 0 for the MinPoint end and
                ' index 1 for the MaxPoint end. IsFix is True only when a crossing was found for
                ' that end.
                Dim tComparePointSet_Line() As _ComparePoint = LineFindPointSet(tLineList, tBasicLine, CenterMinPoint, CenterMaxPoint)
                Dim tComparePointSet_Pillar() As _ComparePoint = PillarFindPointSet(tPillarList, tBasicLine, CenterMinPoint, CenterMaxPoint)

                Dim tIndex As Integer = 0

                ' When both a cut line and a pillar give a new MinPoint end, the one nearer the
                ' untrimmed MinPoint wins, which keeps the longer result; ties go to the pillar.
                ' For an offset line from x=0 to x=6000, a line crossing at x=400 and a pillar
                ' face at x=300 give distances 400 and 300, so the end becomes x=300.
                If tComparePointSet_Line(tIndex).IsFix AndAlso tComparePointSet_Pillar(tIndex).IsFix Then
                    Dim tDis1 As Double = Common.AutoCad.Geometry.GetLineLength2d(tComparePointSet_Line(tIndex).Point, tBasicLine.MinPoint)
                    Dim tDis2 As Double = Common.AutoCad.Geometry.GetLineLength2d(tComparePointSet_Pillar(tIndex).Point, tBasicLine.MinPoint)

                    If tDis1 < tDis2 Then
                        tLine_Min = tComparePointSet_Line(tIndex).Point
                    Else
                        tLine_Min = tComparePointSet_Pillar(tIndex).Point
                    End If
                Else
                    ' If only one source found a crossing, that crossing is used. If neither did,
                    ' the untrimmed end of the offset line is kept.
                    If tComparePointSet_Line(tIndex).IsFix Then
                        tLine_Min = tComparePointSet_Line(tIndex).Point
                    Else
                        If tComparePointSet_Pillar(tIndex).IsFix Then
                            tLine_Min = tComparePointSet_Pillar(tIndex).Point
                        Else
                            tLine_Min = tBasicLine.MinPoint
                        End If
                    End If
                End If

                ' The MaxPoint end is chosen the same way, with distances measured from the
                ' untrimmed MaxPoint.
                tIndex = 1

                If tComparePointSet_Line(tIndex).IsFix AndAlso tComparePointSet_Pillar(tIndex).IsFix Then
                    Dim tDis1 As Double = Common.AutoCad.Geometry.GetLineLength2d(tComparePointSet_Line(tIndex).Point, tBasicLine.MaxPoint)
                    Dim tDis2 As Double = Common.AutoCad.Geometry.GetLineLength2d(tComparePointSet_Pillar(tIndex).Point, tBasicLine.MaxPoint)

                    If tDis1 < tDis2 Then
                        tLine_Max = tComparePointSet_Line(tIndex).Point
                    Else
                        tLine_Max = tComparePointSet_Pillar(tIndex).Point
                    End If
                Else
                    If tComparePointSet_Line(tIndex).IsFix Then
                        tLine_Max = tComparePointSet_Line(tIndex).Point
                    Else
                        If tComparePointSet_Pillar(tIndex).IsFix Then
                            tLine_Max = tComparePointSet_Pillar(tIndex).Point
                        Else
                            tLine_Max = tBasicLine.MaxPoint
                        End If
                    End If
                End If

            End If

            ''------------------------------------------------------------------------
            '' 레이어를 만들고
            ''------------------------------------------------------------------------
            Admin.AutoCad.Layer.CreateLayer(Trans, Database, acLyrTbl, tKey, tColor)

            ''------------------------------------------------------------------------
            '' 선을 그리기
            ''------------------------------------------------------------------------
            Dim tNewPolyline As New Polyline
            ' Only X and Y of the chosen ends become vertices. Elevation and the other properties
            ' come from SetDatabaseDefaults.
            With tNewPolyline
                .SetDatabaseDefaults()

                .AddVertexAt(0, New Point2d(tLine_Min.X, tLine_Min.Y), 0.0, 0.0, 0.0)
                .AddVertexAt(1, New Point2d(tLine_Max.X, tLine_Max.Y), 0.0, 0.0, 0.0)

                .Layer = tKey

                acBlkTblRec.AppendEntity(tNewPolyline)
                ' The appended polyline is registered with the transaction, so the commit closes
                ' it together with the tables opened for write.
                Trans.AddNewlyCreatedDBObject(tNewPolyline, True)
            End With

            Trans.Commit()

            Admin.AutoCad.Editor.WriteMessageComplete(Editor, tDescription)

            Return True

        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, tDescription, ex)
            Return False
        Finally
            Trans.Dispose()
        End Try

    End Function

#End Region

#Region " 도면에 보 그리거나 옹벽을 그리기(두선 사이에 선 그리기) "
    ''' <summary>
    ''' Draws a polyline on DEFPOINTS midway between the first two of four picked lines. It runs
    ''' from where that midway line meets the third line to where it meets the fourth. Which picks
    ''' form the parallel pair and which bound the result follows the order in which the selection
    ''' set yields them.
    ''' </summary>
    Public Function Run_DefPoints() As Boolean
        Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim tDescription As String = "두선 사이에 선 그리기"

        Admin.AutoCad.Editor.WriteMessage(Editor, tDescription)
        Dim Database As Database = Editor.Document.Database
        Dim Trans As Transaction = Database.TransactionManager.StartTransaction

        Try
            Dim tSelectSet As SelectionSet = GetSelectionLineAndPolyline(Editor)
            If tSelectSet Is Nothing Then Return False

            '------------------------------------------------------------------------
            ' 선택 체크
            '------------------------------------------------------------------------
            If tSelectSet.Count <> 4 Then Return False
            Dim tList As New List(Of _Line)

            For Each tSelectedObject As SelectedObject In tSelectSet
                Dim tEntity As Autodesk.AutoCAD.DatabaseServices.Entity = CType(Trans.GetObject((tSelectedObject.ObjectId), OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)

                Select Case True
                    Case TypeOf tEntity Is Polyline
                        Dim tPolyline As Polyline = CType(tEntity, Polyline)

                        If tPolyline.Closed = False Then
                            If tPolyline.NumberOfVertices = 2 Then
                                Dim tSolPolyline As _Line = New _Line(tPolyline)
                                tList.Add(tSolPolyline)
                            End If
                        End If
                    Case TypeOf tEntity Is Line
                        Dim tLine As Line = CType(tEntity, Line)
                        Dim tSolLine As _Line = New _Line(tLine)
                        tList.Add(tSolLine)
                End Select
            Next

            If tList.Count <> 4 Then Return False

            '------------------------------------------------------------------------
            ' 두선 사이의 거리를 구하고
            ' 사이 그린후에 두께만큼 수직으로 그리기
            '------------------------------------------------------------------------
            Dim Line1 As _Line = tList(0)
            Dim Line2 As _Line = tList(1)
            Dim Line3 As _Line = tList(2)
            Dim Line4 As _Line = tList(3)

            ' Computes the same rounded gap, center line and half-gap offset as Run, using only
            ' Line1 and Line2.
            Dim tDis As Double = Math.Round(RalriLia.RalriLiaGeometry.gfGetDistanceAtParallel(Line1.MinPoint, Line1.MaxPoint, Line2.MinPoint, Line2.MaxPoint), 0, MidpointRounding.AwayFromZero)
            Dim tCenterLine As New _Line(Common.AutoCad.Geometry.GetCenter2d(Line1.MinPoint, Line2.MinPoint), Common.AutoCad.Geometry.GetCenter2d(Line1.MaxPoint, Line2.MaxPoint))

            Dim tBasicLine As _Line = GetRightAngleLine(tCenterLine, If(Line1.Length < Line2.Length, Line1, Line2), tDis)
            ' The result's ends are the points that gfGetIntersectBeamBeam gives for the offset
            ' line against Line3 and against Line4. The drawn length therefore depends on those
            ' two bounding lines, not on the length of the parallel pair.
            Dim tPoint1 As Point3d = RalriLia.RalriLiaGeometry.gfGetIntersectBeamBeam(tBasicLine.MinPoint, tBasicLine.MaxPoint, Line3.MinPoint, Line3.MaxPoint)
            Dim tPoint2 As Point3d = RalriLia.RalriLiaGeometry.gfGetIntersectBeamBeam(tBasicLine.MinPoint, tBasicLine.MaxPoint, Line4.MinPoint, Line4.MaxPoint)

            Dim acLyrTbl As LayerTable = CType(Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite), LayerTable)
            Dim acBlkTblRec As BlockTableRecord = CType(Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

            ''------------------------------------------------------------------------
            '' 레이어를 만들고
            ''------------------------------------------------------------------------
            Admin.AutoCad.Layer.CreateLayer(Trans, Database, acLyrTbl, "DEFPOINTS")

            ''------------------------------------------------------------------------
            '' 선을 그리기
            ''------------------------------------------------------------------------
            Dim tNewPolyline As New Polyline
            With tNewPolyline
                .SetDatabaseDefaults()

                .AddVertexAt(0, New Point2d(tPoint1.X, tPoint1.Y), 0.0, 0.0, 0.0)
                .AddVertexAt(1, New Point2d(tPoint2.X, tPoint2.Y), 0.0, 0.0, 0.0)

                .Layer = "DEFPOINTS"

                acBlkTblRec.AppendEntity(tNewPolyline)
                Trans.AddNewlyCreatedDBObject(tNewPolyline, True)
            End With

            Trans.Commit()

            Admin.AutoCad.Editor.WriteMessageComplete(Editor, tDescription)

            Return True

        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, tDescription, ex)
            Return False
        Finally
            Trans.Dispose()
        End Try

    End Function

#End Region

#Region " SolCAD 에서만 사용 "

    ''' <summary>
    ''' The user picks slab polylines on "-0004" once. For each start point picked after that, every
    ''' picked slab gets a wall line as long as the slab's X span, plus size texts, stepping down
    ''' (horizontal) or right (vertical) between slabs. The command leaves only through Return:
    ''' False when the point prompt isn't OK or when an error is reported.
    ''' </summary>
    Public Function Run_BySlab_DrawWall(IsHorizontal As Boolean) As Boolean
        Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim tDescription As String

        If IsHorizontal Then
            tDescription = "슬래브 가로 옹벽 그리기"
        Else
            tDescription = "슬래브 세로 옹벽 그리기"
        End If

        Dim Database As Database = Editor.Document.Database
        Admin.AutoCad.Editor.WriteMessage(Editor, tDescription)
        Dim IsFirst As Boolean = True

        Dim tSelectSet As SelectionSet = Nothing
        Dim tInsertPoint As Point3d
        Dim tElementTextFontHeight As Double
        Dim tEntryTextFontHeight As Double
        Dim tElementTextStyleId As ObjectId = ObjectId.Null

        Dim tWidth As Double

        Dim Trans As Transaction = Database.TransactionManager.StartTransaction
        Try
            ' The slabs are picked inside the first transaction, but only their ObjectIds are used
            ' later. The loop reopens each slab in its own transaction.
            tSelectSet = GetSlabUserSelection(Editor)
            If tSelectSet Is Nothing Then Return False

            ' 문자 사이즈, 폰트 구하기
            Dim tVal As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT")
            ' An empty setting falls back to 50 here and to 200 for the entry height below. Val
            ' reads the leading number, so "75mm" gives 75 and text with no leading digits gives
            ' 0.
            If tVal.Length = 0 Then tVal = 50
            tElementTextFontHeight = Val(tVal)

            tVal = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            If tVal.Length = 0 Then tVal = 200
            tEntryTextFontHeight = Val(tVal)

            ' 문자 스타일 생성
            tElementTextStyleId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, Database.TextStyleTableId)

            ' 폭(텍스트 가로길이가 인식이 안되서)
            tWidth = Admin.AutoCad.SolTextStyle.GetWidth(tElementTextFontHeight, tElementTextStyleId)

            ' Committing here keeps the style id from CreateStyleSolArial usable by the texts
            ' created later in the per-point transactions. tWidth, measured above, is the unit
            ' that gfLenH counts are multiplied by when side texts are placed.
            Trans.Commit()
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, tDescription, ex)
            Return False
        Finally
            Trans.Dispose()
        End Try

        '------------------------------------------------------------------------
        ' 루프
        '------------------------------------------------------------------------
        Do
            ' Every pass asks again, so one run of the command can place the same slab set several
            ' times.
            Dim tDlg As New PromptPointOptions(vbLf & " 옹벽의 시작점을 선택하세요!")
            Dim tPointResult As PromptPointResult = Editor.GetPoint(tDlg)

            ' Escape or any other non-OK status ends the command with False, even when earlier
            ' rounds were committed.
            If tPointResult.Status <> PromptStatus.OK Then
                Return False
            End If

            tInsertPoint = tPointResult.Value

            '------------------------------------------------------------------------
            ' 레이어에 그리기
            '----------------------------------------------------------------------
            Dim Trans2 As Transaction = Database.TransactionManager.StartTransaction
            Try
                Dim acBlkTblRec As BlockTableRecord = CType(Trans2.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

                ' Layers are created only in the first round's transaction, and later rounds rely
                ' on them already being there. The flag is cleared before the calls; a failure in
                ' that round ends the command anyway.
                If IsFirst Then
                    IsFirst = False
                    Dim acLyrTbl As LayerTable

                    acLyrTbl = CType(Trans2.GetObject(Database.LayerTableId, OpenMode.ForWrite), LayerTable)

                    Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "-0005", 5)
                    Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "-0001", 1)
                    Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "-0002", 2)
                    Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "-0003", 3)

                    Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "!임시텍스트", 255)
                End If

                Dim tAngle As Double

                ' All picked slabs are laid out in selection-set order from the current start
                ' point, which moves after each slab.
                For Each tSelectedObject As SelectedObject In tSelectSet

                    ' The slab filter admits only LWPolyline entities, so the cast to Polyline
                    ' holds.
                    Dim tPolyline As Polyline = CType(Trans2.GetObject(tSelectedObject.ObjectId, OpenMode.ForRead), Polyline)

                    ' 1. 슬래브에서 길이(a*b) 구하기
                    Dim tText As String = GetSlabText(Editor, Trans2, tPolyline)
                    ' Width and length are the X and Y spans of the slab's extents, whatever its
                    ' shape: extents from (0,0) to (4500,3000) give tWid 4500 and tLen 3000.
                    Dim tWid As Double = Math.Abs(tPolyline.GeometricExtents.MaxPoint.X - tPolyline.GeometricExtents.MinPoint.X)
                    Dim tLen As Double = Math.Abs(tPolyline.GeometricExtents.MaxPoint.Y - tPolyline.GeometricExtents.MinPoint.Y)

                    ' 2. 폴리선 생성
                    Dim tBasicLine As New Polyline

                    With tBasicLine
                        .SetDatabaseDefaults()

                        ' A horizontal wall runs from the start point tWid to the right. A
                        ' vertical wall runs from tWid below the start point up to it. Both use
                        ' the X span, so a vertical wall is as long as the slab is wide.
                        If IsHorizontal Then
                            .AddVertexAt(0, New Point2d(tInsertPoint.X, tInsertPoint.Y), 0.0, 0.0, 0.0)
                            .AddVertexAt(1, New Point2d(tInsertPoint.X + tWid, tInsertPoint.Y), 0.0, 0.0, 0.0)
                        Else
                            .AddVertexAt(0, New Point2d(tInsertPoint.X, tInsertPoint.Y - tWid), 0.0, 0.0, 0.0)
                            .AddVertexAt(1, New Point2d(tInsertPoint.X, tInsertPoint.Y), 0.0, 0.0, 0.0)
                        End If

                        .Layer = "-0005"
                    End With

                    acBlkTblRec.AppendEntity(tBasicLine)
                    Trans2.AddNewlyCreatedDBObject(tBasicLine, True)

                    ' 3. 문자생성
                    Dim tCenter1 As Point3d = Common.AutoCad.Geometry.GetCenter2d(tBasicLine.StartPoint, tBasicLine.EndPoint)
                    ' Each extent is divided by Common.AutoCad.Unit.Length and cut to three
                    ' decimals with RoundDown. With a unit length of 1000, spans of 4567.89 and
                    ' 3200 give "4.567" and "3.2", and tStr3 becomes "4.567*3.2".
                    Dim tStr As String = CStr(Common.MathF.Round(CDec(tWid / Common.AutoCad.Unit.Length), 3, Common.MathF.RoundMode.RoundDown))
                    Dim tStr2 As String = CStr(Common.MathF.Round(CDec(tLen / Common.AutoCad.Unit.Length), 3, Common.MathF.RoundMode.RoundDown))
                    Dim tStr3 As String = tStr & "*" & tStr2
                    Dim tCenter2 As Point3d

                    If IsHorizontal Then
                        ' tCenter2 moves back along the wall by tWidth * (gfLenH(tStr) + 1), and
                        ' tCenter3 moves forward by the same formula using tStr2. With tWidth 40
                        ' and gfLenH 5 the shift is 240. Horizontal walls shift in X, vertical
                        ' walls in Y.
                        tCenter2 = New Point3d(tCenter1.X - tWidth * (Prinevik.PrinevikGeneral.gfLenH(tStr) + 1), tCenter1.Y, tCenter1.Z)
                    Else
                        tCenter2 = New Point3d(tCenter1.X, tCenter1.Y - tWidth * (Prinevik.PrinevikGeneral.gfLenH(tStr) + 1), tCenter1.Z)
                    End If

                    Dim tCenter3 As Point3d

                    If IsHorizontal Then
                        tCenter3 = New Point3d(tCenter1.X + tWidth * (Prinevik.PrinevikGeneral.gfLenH(tStr2) + 1), tCenter1.Y, tCenter1.Z)
                    Else
                        tCenter3 = New Point3d(tCenter1.X, tCenter1.Y + tWidth * (Prinevik.PrinevikGeneral.gfLenH(tStr2) + 1), tCenter1.Z)
                    End If

                    '------------------------------------------------------------------------
                    ' 문자 각도 구하기(0 OR 90) 라디언 단위
                    '------------------------------------------------------------------------
                    If IsHorizontal = False Then
                        tAngle = Common.AutoCad.Geometry.GetRadianFromDegree(90.0)
                    End If

                    '------------------------------------------------------------------------
                    ' 항목문자
                    '------------------------------------------------------------------------
                    If tText.Length > 0 Then
                        Dim tEntryText As New DBText()
                        tEntryText.TextString = tText
                        tEntryText.Layer = "!임시텍스트"
                        tEntryText.Height = tEntryTextFontHeight
                        tEntryText.ColorIndex = gCAD_COLOR_BYLAYER
                        tEntryText.Position = tBasicLine.StartPoint
                        tEntryText.Rotation = tAngle

                        Common.AutoCad.Version.SetTextStyleId(tEntryText, tElementTextStyleId)

                        acBlkTblRec.AppendEntity(tEntryText)
                        Trans2.AddNewlyCreatedDBObject(tEntryText, True)
                    End If

                    '------------------------------------------------------------------------
                    ' 길이 문자1
                    '------------------------------------------------------------------------
                    Dim tLenText As New DBText()
                    ' tStr goes on "-0001" at tCenter2, tStr2 on "-0002" at the midpoint, and the
                    ' product string on "-0003" at tCenter3. All three use the element height and
                    ' the style created at setup.
                    tLenText.TextString = tStr
                    tLenText.Layer = "-0001"
                    tLenText.Height = tElementTextFontHeight
                    tLenText.ColorIndex = gCAD_COLOR_BYLAYER
                    tLenText.Position = tCenter2
                    tLenText.Rotation = tAngle

                    Common.AutoCad.Version.SetTextStyleId(tLenText, tElementTextStyleId)

                    acBlkTblRec.AppendEntity(tLenText)
                    Trans2.AddNewlyCreatedDBObject(tLenText, True)

                    '------------------------------------------------------------------------
                    ' 길이 문자2
                    '------------------------------------------------------------------------
                    Dim tLenText2 As New DBText()
                    tLenText2.TextString = tStr2
                    tLenText2.Layer = "-0002"
                    tLenText2.Height = tElementTextFontHeight
                    tLenText2.ColorIndex = gCAD_COLOR_BYLAYER
                    tLenText2.Position = tCenter1
                    tLenText2.Rotation = tAngle

                    Common.AutoCad.Version.SetTextStyleId(tLenText2, tElementTextStyleId)

                    acBlkTblRec.AppendEntity(tLenText2)
                    Trans2.AddNewlyCreatedDBObject(tLenText2, True)

                    '------------------------------------------------------------------------
                    ' 가로x세로
                    '------------------------------------------------------------------------
                    Dim tLenText3 As New DBText()
                    tLenText3.TextString = tStr3
                    tLenText3.Layer = "-0003"
                    tLenText3.Height = tElementTextFontHeight
                    tLenText3.ColorIndex = gCAD_COLOR_BYLAYER
                    tLenText3.Position = tCenter3
                    tLenText3.Rotation = tAngle

                    Common.AutoCad.Version.SetTextStyleId(tLenText3, tElementTextStyleId)

                    acBlkTblRec.AppendEntity(tLenText3)
                    Trans2.AddNewlyCreatedDBObject(tLenText3, True)

                    '------------------------------------------------------------------------
                    ' 인서트 좌표 이동
                    '------------------------------------------------------------------------
                    If IsHorizontal Then
                        ' The next slab starts three entry heights further on. With the default of
                        ' 200 that is 600 lower for horizontal walls, or 600 to the right for
                        ' vertical ones.
                        tInsertPoint = New Point3d(tInsertPoint.X, tInsertPoint.Y - tEntryTextFontHeight * 3, tInsertPoint.Z)
                    Else
                        tInsertPoint = New Point3d(tInsertPoint.X + tEntryTextFontHeight * 3, tInsertPoint.Y, tInsertPoint.Z)
                    End If

                Next

                ' One commit covers every slab of the round. An error discards the whole round and
                ' ends the command.
                Trans2.Commit()

                Admin.AutoCad.Editor.WriteMessageComplete(Editor, tDescription)

            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, tDescription, ex)
                Return False
            Finally
                Trans2.Dispose()
            End Try
        Loop

    End Function

    ''' <summary>
    ''' The user picks one slab, whose X span, Y span and label are used for every placement. Each
    ''' clicked point on an edge of a "-0004" polyline then gets a "-0006" run traced along that
    ''' outline for the picked slab's X span, with size texts. The outline under the click may
    ''' belong to a different slab than the picked one. Returns False on cancel, or when no slab or
    ''' edge is found under the click.
    ''' </summary>
    Public Function Run_BySlab_AtSlab_Draw(IsDoor As Boolean) As Boolean
        Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim tDescription As String

        If IsDoor Then
            tDescription = "슬래브에 문 그리기"
        Else
            tDescription = "슬래브에 창 그리기"
        End If

        ' This value is used unhalved as the half-width of the box around each click, so the box
        ' side is twice the pick box size. Run_ByVarDic_AtPolyline_Draw halves it instead.
        Dim tPicBoxSize As Double = Common.AutoCad.Version.GetPicBoxSize(Editor)
        Dim Database As Database = Editor.Document.Database
        Admin.AutoCad.Editor.WriteMessage(Editor, tDescription)
        Dim IsFirst As Boolean = True

        Dim tSelectSet As SelectionSet = Nothing
        Dim tElementTextFontHeight As Double
        Dim tEntryTextFontHeight As Double
        Dim tElementTextStyleId As ObjectId = ObjectId.Null

        Dim tWidth As Double

        Dim Trans As Transaction = Database.TransactionManager.StartTransaction
        Try
            ' SingleOnly lets the user pick only one slab.
            tSelectSet = GetSlabOneUserSelection(Editor)
            If tSelectSet Is Nothing Then Return False

            ' 문자 사이즈, 폰트 구하기
            Dim tVal As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT")
            If tVal.Length = 0 Then tVal = 50
            tElementTextFontHeight = Val(tVal)

            tVal = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            If tVal.Length = 0 Then tVal = 200
            tEntryTextFontHeight = Val(tVal)

            ' 문자 스타일 생성
            tElementTextStyleId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, Database.TextStyleTableId)

            ' 폭(텍스트 가로길이가 인식이 안되서)
            tWidth = Admin.AutoCad.SolTextStyle.GetWidth(tElementTextFontHeight, tElementTextStyleId)

            Trans.Commit()
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, tDescription, ex)
            Return False
        Finally
            Trans.Dispose()
        End Try

        '------------------------------------------------------------------------
        ' 루프
        '------------------------------------------------------------------------
        Do
            Dim tDlg As New PromptPointOptions(vbLf & " 슬래브의 변을 선택하세요!")
            Dim tPointResult As PromptPointResult = Editor.GetPoint(tDlg)

            If tPointResult.Status <> PromptStatus.OK Then
                Return False
            End If

            Dim tInsertPoint As Point3d = tPointResult.Value
            Dim Trans2 As Transaction = Database.TransactionManager.StartTransaction

            Try
                ' Looks for the slab under the click with a crossing window of tPicBoxSize on each
                ' side. If none is found, two messages are written and the command ends.
                Dim tScreenSelect As SelectionSet = GetSlabOneScreenSelection(Editor, tInsertPoint, tPicBoxSize)

                If tScreenSelect Is Nothing Then
                    Editor.WriteMessage(vbLf & "슬래브를 선택하지 못했습니다.")
                    Editor.WriteMessage(vbLf & "선택이 잘 안된다면 옵션 - 선택 - 확인란 크기를 더 크게 설정하세요!")
                    Return False
                End If

                ' Size and label come from the slab picked at the start (tSelectSet.Item(0)). The
                ' traced path comes from the first slab found under the click.
                Dim tSelectedPolyline As Polyline = CType(Trans2.GetObject(tSelectSet.Item(0).ObjectId, OpenMode.ForRead), Polyline)
                Dim tScreenPolyline As Polyline = CType(Trans2.GetObject(tScreenSelect.Item(0).ObjectId, OpenMode.ForRead), Polyline)

                ' 1. 슬래브에서 문자열(a*b) 구하기
                Dim tText As String = GetSlabText(Editor, Trans2, tSelectedPolyline)
                Dim tWidth1 As Double = Math.Abs(tSelectedPolyline.GeometricExtents.MaxPoint.X - tSelectedPolyline.GeometricExtents.MinPoint.X)
                Dim tLength1 As Double = Math.Abs(tSelectedPolyline.GeometricExtents.MaxPoint.Y - tSelectedPolyline.GeometricExtents.MinPoint.Y)

                ' 2. 변 찾기
                Dim tPoint As Point3d
                Dim IsRight As Boolean

                ' The clicked slab's vertex array drives both the edge search and the trace.
                ' GetPolygonAtIndex also returns the nearest point on the hit edge in tPoint and
                ' the walking direction in IsRight.
                Dim tCadPolygon As New cPolyline(tScreenPolyline)
                Dim tPointset() As Point3d = tCadPolygon.GetPointArray
                Dim tFindIndex As Integer = GetPolygonAtIndex(tPointset, tInsertPoint, tPoint, IsRight, tPicBoxSize)

                If tFindIndex = -1 Then
                    Editor.WriteMessage(vbLf & "슬래브의 변을 찾지 못했습니다.")
                    Return False
                End If

                ' Walks tWidth1 along the closed outline from tPoint, turning at corners and
                ' wrapping past the last vertex when needed.
                Dim TracePoints() As Point3d = GetLinePolygonTracePoints(tPointset, tFindIndex, tWidth1, tPoint, IsRight)

                Dim acBlkTblRec As BlockTableRecord = CType(Trans2.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

                If IsFirst Then
                    IsFirst = False
                    Dim acLyrTbl As LayerTable = CType(Trans2.GetObject(Database.LayerTableId, OpenMode.ForWrite), LayerTable)

                    Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "-0006", 6)
                    Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "-0001", 1)
                    Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "-0002", 2)
                    Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "-0003", 3)

                    Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "!임시텍스트", 255)
                End If

                Dim tBasicLine As New Polyline

                With tBasicLine
                    .SetDatabaseDefaults()

                    Dim tIndex As Integer = -1

                    ' Vertices are added in trace order, so the polyline starts at the edge point
                    ' and ends where the length runs out.
                    For Each aPoint As Point3d In TracePoints
                        tIndex += 1
                        .AddVertexAt(tIndex, New Point2d(aPoint.X, aPoint.Y), 0.0, 0.0, 0.0)
                    Next

                    .Layer = "-0006"
                End With

                acBlkTblRec.AppendEntity(tBasicLine)
                Trans2.AddNewlyCreatedDBObject(tBasicLine, True)

                ' 3. 문자생성
                Dim tAngle As Double = Common.AutoCad.Geometry.GetRadianFromDegree(Common.AutoCad.Geometry.GetAngleCAD(TracePoints(0), TracePoints(1)))
                Dim tStr As String = CStr(Common.MathF.Round(CDec(tWidth1 / Common.AutoCad.Unit.Length), 3, Common.MathF.RoundMode.RoundDown))
                Dim tStr2 As String = CStr(Common.MathF.Round(CDec(tLength1 / Common.AutoCad.Unit.Length), 3, Common.MathF.RoundMode.RoundDown))
                Dim tStr3 As String = tStr & "*" & tStr2
                Dim tRotate1 As Double
                Dim tRotate2 As Double
                Dim tRotate3 As Double

                ' All three size texts sit on the trace itself. tCenter2 is at half the trace
                ' length; tCenter1 walks back from there and tCenter3 walks forward, by the same
                ' width formula as in Run_BySlab_DrawWall. Each helper returns, in degrees, the
                ' direction of the segment it lands on; the next lines convert these to radians.
                Dim tCenter1 As Point3d = GetLineCenterGoLeftPoint(TracePoints, (tWidth * (Prinevik.PrinevikGeneral.gfLenH(tStr) + 1)), tRotate1)
                Dim tCenter2 As Point3d = GetLineCenterPoint(TracePoints, tRotate2)
                Dim tCenter3 As Point3d = GetLineCenterGoRightPoint(TracePoints, (tWidth * (Prinevik.PrinevikGeneral.gfLenH(tStr2) + 1)), tRotate3)

                tRotate1 = Common.AutoCad.Geometry.GetRadianFromDegree(tRotate1)
                tRotate2 = Common.AutoCad.Geometry.GetRadianFromDegree(tRotate2)
                tRotate3 = Common.AutoCad.Geometry.GetRadianFromDegree(tRotate3)

                '------------------------------------------------------------------------
                ' 항목문자
                '------------------------------------------------------------------------
                If tText.Length > 0 Then
                    Dim tEntryText As New DBText()
                    tEntryText.TextString = tText
                    tEntryText.Layer = "!임시텍스트"
                    tEntryText.Height = tEntryTextFontHeight
                    tEntryText.ColorIndex = gCAD_COLOR_BYLAYER
                    tEntryText.Position = tBasicLine.StartPoint
                    tEntryText.Rotation = tAngle

                    Common.AutoCad.Version.SetTextStyleId(tEntryText, tElementTextStyleId)

                    acBlkTblRec.AppendEntity(tEntryText)
                    Trans2.AddNewlyCreatedDBObject(tEntryText, True)
                End If

                '------------------------------------------------------------------------
                ' 길이 문자1
                '------------------------------------------------------------------------
                Dim tLenText As New DBText()
                tLenText.TextString = tStr
                ' For doors the first size text goes on "-0001"; for windows it goes on "-0004".
                tLenText.Layer = If(IsDoor, "-0001", "-0004")
                tLenText.Height = tElementTextFontHeight
                tLenText.ColorIndex = gCAD_COLOR_BYLAYER
                tLenText.Position = tCenter1
                tLenText.Rotation = tRotate1

                Common.AutoCad.Version.SetTextStyleId(tLenText, tElementTextStyleId)

                acBlkTblRec.AppendEntity(tLenText)
                Trans2.AddNewlyCreatedDBObject(tLenText, True)

                '------------------------------------------------------------------------
                ' 길이 문자2
                '------------------------------------------------------------------------
                Dim tLenText2 As New DBText()
                tLenText2.TextString = tStr2
                tLenText2.Layer = "-0002"
                tLenText2.Height = tElementTextFontHeight
                tLenText2.ColorIndex = gCAD_COLOR_BYLAYER
                tLenText2.Position = tCenter2
                tLenText2.Rotation = tRotate2

                Common.AutoCad.Version.SetTextStyleId(tLenText2, tElementTextStyleId)

                acBlkTblRec.AppendEntity(tLenText2)
                Trans2.AddNewlyCreatedDBObject(tLenText2, True)

                '------------------------------------------------------------------------
                ' 가로x세로
                '------------------------------------------------------------------------
                Dim tLenText3 As New DBText()
                tLenText3.TextString = tStr3
                tLenText3.Layer = "-0003"
                tLenText3.Height = tElementTextFontHeight
                tLenText3.ColorIndex = gCAD_COLOR_BYLAYER
                tLenText3.Position = tCenter3
                tLenText3.Rotation = tRotate3

                Common.AutoCad.Version.SetTextStyleId(tLenText3, tElementTextStyleId)

                acBlkTblRec.AppendEntity(tLenText3)
                Trans2.AddNewlyCreatedDBObject(tLenText3, True)

                Trans2.Commit()

                Admin.AutoCad.Editor.WriteMessageComplete(Editor, tDescription)

            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, tDescription, ex)
                Return False
            Finally
                Trans2.Dispose()
            End Try
        Loop

    End Function

    ''' <summary>
    ''' Returns the first LWPolyline touching a crossing window of half the pick box around
    ''' FindPoint that is on a layer matching "-####" ('#' matches one digit in AutoCAD filters) and
    ''' that gfIsPointOnCurveByGetClosestPointTo accepts at the global point tolerance. Returns
    ''' Nothing if no polyline qualifies.
    ''' </summary>
    Private Function GetPolylineAtPoint(Editor As Editor, Trans As Transaction, FindPoint As Point3d) As Polyline
        Dim tPicBoxSize As Double = Common.AutoCad.Version.GetPicBoxSize(Editor) / 2

        Dim acTypValAr As TypedValue() =
        {
            New TypedValue(-4, "<and"),
            New TypedValue(8, "-####"),
            New TypedValue(0, "LWPolyline"),
            New TypedValue(-4, "and>")}

        Dim CornerPoint1 As New Point3d(FindPoint.X - tPicBoxSize, FindPoint.Y - tPicBoxSize, FindPoint.Z)
        Dim CornerPoint2 As New Point3d(FindPoint.X + tPicBoxSize, FindPoint.Y + tPicBoxSize, FindPoint.Z)

        Dim acSelFtr As New SelectionFilter(acTypValAr)
        Dim tSelectResult As PromptSelectionResult = Editor.SelectCrossingWindow(CornerPoint1, CornerPoint2, acSelFtr)

        If tSelectResult.Status <> PromptStatus.OK Then Return Nothing
        If tSelectResult.Value.Count = 0 Then Return Nothing

        ' Several polylines can cross the window; the first one, in selection order, that passes
        ' the on-curve test wins.
        For Each tSelectedObject As SelectedObject In tSelectResult.Value
            Dim tEntity As Polyline = CType(Trans.GetObject(tSelectedObject.ObjectId, OpenMode.ForRead), Polyline)
            If RalriLia.RalriLiaGeometry.gfIsPointOnCurveByGetClosestPointTo(tEntity, FindPoint, Tolerance.Global.EqualPoint) = True Then
                Return tEntity
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Draws door or window runs along any "-####" polyline, sized from the variable dictionary. A
    ''' non-empty ListNameAndXY must already be "NAME,X,Y" and skips the dictionary prompt:
    ''' "W1,1.2,0.9" draws runs 1.2 * Unit.Length long, labelled "1.2" and "0.9". The document stays
    ''' locked for the whole command, loop included, until the Using block ends on return.
    ''' </summary>
    Public Function Run_ByVarDic_AtPolyline_Draw(IsDoor As Boolean, ListNameAndXY As String) As Boolean
        Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        '----------------------------------------
        Using Editor.Document.LockDocument()
            '----------------------------------------
            Common.AutoCad.Version.SetFocusToDwgView()

            Dim tDescription As String
            If IsDoor Then
                tDescription = "변수사전으로 폴리선에 문 그리기"
            Else
                tDescription = "변수사전으로 폴리선에 창 그리기"
            End If

            ' Halved here, so the edge search box is one pick box wide, unlike
            ' Run_BySlab_AtSlab_Draw.
            Dim tPicBoxSize As Double = Common.AutoCad.Version.GetPicBoxSize(Editor) / 2

            Dim Database As Database = Editor.Document.Database
            Admin.AutoCad.Editor.WriteMessage(Editor, tDescription)
            Dim IsFirst As Boolean = True

            Dim tLenText As String = ""
            Dim tLen As Double
            Dim tWid As Double

            Dim tLen2 As Double
            Dim tWid2 As Double
            Dim tElementTextFontHeight As Double
            Dim tEntryTextFontHeight As Double
            Dim tElementTextStyleId As ObjectId = ObjectId.Null

            Dim tWidth As Double

            Dim Trans As Transaction = Database.TransactionManager.StartTransaction
            Try
                '------------------------------------------------------------------------
                ' 문(WiDoor 변수사전)
                ' 창호(SolStem 변수사전)
                '------------------------------------------------------------------------
                Dim tResultStr As String
                ' An empty argument means the list is chosen through the dictionary dialog; an
                ' empty result from that lookup ends the command.
                If ListNameAndXY.Length = 0 Then
                    tResultStr = GetListNameAndXY_AtVarDic(tDescription)
                    If tResultStr.Length = 0 Then Return False
                Else
                    tResultStr = ListNameAndXY
                End If

                '------------------------------------------------------------------------
                ' 문(WiDoor 변수사전)
                ' 창호(SolStem 변수사전)
                '------------------------------------------------------------------------
                Dim Items As String() = tResultStr.Split({","}, StringSplitOptions.None)
                tLenText = Items(0)
                tLen = CDbl(Items(1))
                tWid = CDbl(Items(2))

                ' The run length used below is tLen2, the X value scaled to drawing units.
                tLen2 = tLen * Common.AutoCad.Unit.Length
                tWid2 = tWid * Common.AutoCad.Unit.Length

                ' 문자 사이즈, 폰트 구하기
                Dim tVal As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT")
                If tVal.Length = 0 Then tVal = 50
                tElementTextFontHeight = Val(tVal)

                tVal = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
                If tVal.Length = 0 Then tVal = 200
                tEntryTextFontHeight = Val(tVal)

                ' 문자 스타일 생성
                tElementTextStyleId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, Database.TextStyleTableId)

                ' 폭(텍스트 가로길이가 인식이 안되서)
                tWidth = Admin.AutoCad.SolTextStyle.GetWidth(tElementTextFontHeight, tElementTextStyleId)

                Trans.Commit()
            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, tDescription, ex)
                Return False
            Finally
                Trans.Dispose()
            End Try

            '------------------------------------------------------------------------
            ' 루프
            '------------------------------------------------------------------------
            Do
                Dim tDlg As New PromptPointOptions(vbLf & " 폴리선의 삽입점을 선택하세요!")

                Dim tPointResult As PromptPointResult = Editor.GetPoint(tDlg)

                If tPointResult.Status <> PromptStatus.OK Then Return False

                Dim tInsertPoint As Point3d = tPointResult.Value

                ' 한번 선택되면 폴리선이 되게
                Dim ConcernPolyline As Polyline = Nothing

                Dim Trans2 As Transaction = Database.TransactionManager.StartTransaction
                Try
                    ' Runs inside Trans2, so the returned polyline stays open for read only until
                    ' this round's transaction is disposed.
                    ConcernPolyline = GetPolylineAtPoint(Editor, Trans2, tInsertPoint)

                    If ConcernPolyline Is Nothing Then
                        Editor.WriteMessage(vbLf & "폴리선을 찾지 못했습니다")
                        Return False
                    End If

                    Dim tIsClosed As Boolean = ConcernPolyline.Closed
                    Dim tNeedLength As Double = tLen2
                    ' An open polyline must be at least tLen2 long, because its trace cannot wrap
                    ' around. Closed polylines wrap along their outline, so they get no length
                    ' check.
                    If tIsClosed = False Then
                        If ConcernPolyline.Length < tNeedLength Then
                            Editor.WriteMessage(vbLf & "길이가 부족합니다")
                            Return False
                        End If
                    End If

                    '// 폴리선 루프
                    Dim tText As String = tLenText
                    Dim tSolPolyline As New cPolyline(ConcernPolyline)
                    Dim tPointset() As Point3d = tSolPolyline.GetPointArray
                    Dim tPoint As Point3d
                    Dim IsRight As Boolean
                    Dim tFindIndex As Integer

                    ' For a closed outline the edge search includes the closing edge from the last
                    ' vertex to the first; for an open polyline it covers only consecutive vertex
                    ' pairs. Both set IsRight for the trace.
                    If tIsClosed Then
                        tFindIndex = GetPolygonAtIndex(tPointset, tInsertPoint, tPoint, IsRight, tPicBoxSize)
                        If tFindIndex = -1 Then
                            Editor.WriteMessage(vbLf & "폴리선을 찾지 못했습니다")
                            Return False
                        End If
                    Else
                        tFindIndex = GetPolylineAtIndex(tPointset, tInsertPoint, tPoint, IsRight, tPicBoxSize)

                        If tFindIndex = -1 Then
                            Editor.WriteMessage(vbLf & "폴리선을 찾지 못했습니다")
                            Return False
                        End If
                    End If

                    Dim TracePoints() As Point3d

                    If tIsClosed Then
                        ' Both traces start at the clicked point tInsertPoint. The open-polyline
                        ' trace shifts back from an end it runs into, so the run keeps its full
                        ' length.
                        TracePoints = GetLinePolygonTracePoints(tPointset, tFindIndex, tNeedLength, tInsertPoint, IsRight)
                    Else
                        TracePoints = GetLinePolylineTracePoints(tPointset, tFindIndex, tNeedLength, tInsertPoint, IsRight)
                    End If

                    Dim acBlkTblRec As BlockTableRecord = CType(Trans2.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

                    If IsFirst Then
                        IsFirst = False
                        Dim acLyrTbl As LayerTable = CType(Trans2.GetObject(Database.LayerTableId, OpenMode.ForWrite), LayerTable)

                        Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "-0006", 6)
                        Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "-0001", 1)
                        Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "-0002", 2)
                        Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "-0003", 3)
                        Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "-0004", 4)

                        Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "!임시텍스트", 255)
                    End If

                    '------------------------------------------------------------------------
                    ' 기본선
                    '------------------------------------------------------------------------
                    Dim tBasicLine As New Polyline

                    With tBasicLine
                        .SetDatabaseDefaults()

                        Dim tIndex As Integer = -1

                        For Each aPoint As Point3d In TracePoints
                            tIndex += 1
                            .AddVertexAt(tIndex, New Point2d(aPoint.X, aPoint.Y), 0.0, 0.0, 0.0)
                        Next

                        .Layer = "-0006"
                    End With

                    acBlkTblRec.AppendEntity(tBasicLine)
                    Trans2.AddNewlyCreatedDBObject(tBasicLine, True)

                    ' 3. 문자생성
                    Dim tAngle As Double = Common.AutoCad.Geometry.GetRadianFromDegree(Common.AutoCad.Geometry.GetAngleCAD(TracePoints(0), TracePoints(1)))
                    ' The labels show the dictionary values as CStr formats them, without the unit
                    ' scaling applied to the geometry.
                    Dim tStr As String = CStr(tLen)
                    Dim tStr2 As String = CStr(tWid)
                    Dim tStr3 As String = tStr & "*" & tStr2
                    Dim tRotate1 As Double
                    Dim tRotate2 As Double
                    Dim tRotate3 As Double

                    Dim tCenter1 As Point3d = GetLineCenterGoLeftPoint(TracePoints, (tWidth * (Prinevik.PrinevikGeneral.gfLenH(tStr) + 1)), tRotate1)
                    Dim tCenter2 As Point3d = GetLineCenterPoint(TracePoints, tRotate2)
                    Dim tCenter3 As Point3d = GetLineCenterGoRightPoint(TracePoints, (tWidth * (Prinevik.PrinevikGeneral.gfLenH(tStr2) + 1)), tRotate3)

                    tRotate1 = Common.AutoCad.Geometry.GetRadianFromDegree(tRotate1)
                    tRotate2 = Common.AutoCad.Geometry.GetRadianFromDegree(tRotate2)
                    tRotate3 = Common.AutoCad.Geometry.GetRadianFromDegree(tRotate3)

                    '------------------------------------------------------------------------
                    ' 항목문자
                    '------------------------------------------------------------------------
                    If tText.Length > 0 Then
                        Dim tEntryText As New DBText()
                        tEntryText.TextString = tText
                        tEntryText.Layer = "!임시텍스트"
                        tEntryText.Height = tEntryTextFontHeight
                        tEntryText.ColorIndex = gCAD_COLOR_BYLAYER
                        tEntryText.Position = tBasicLine.StartPoint
                        tEntryText.Rotation = tAngle

                        Common.AutoCad.Version.SetTextStyleId(tEntryText, tElementTextStyleId)

                        acBlkTblRec.AppendEntity(tEntryText)
                        Trans2.AddNewlyCreatedDBObject(tEntryText, True)
                    End If

                    '------------------------------------------------------------------------
                    ' 길이 문자1
                    '------------------------------------------------------------------------
                    Dim tLenText2 As New DBText()
                    tLenText2.TextString = tStr
                    tLenText2.Layer = If(IsDoor, "-0001", "-0004")
                    tLenText2.Height = tElementTextFontHeight
                    tLenText2.ColorIndex = gCAD_COLOR_BYLAYER
                    tLenText2.Position = tCenter1
                    tLenText2.Rotation = tRotate1

                    Common.AutoCad.Version.SetTextStyleId(tLenText2, tElementTextStyleId)

                    acBlkTblRec.AppendEntity(tLenText2)
                    Trans2.AddNewlyCreatedDBObject(tLenText2, True)

                    '------------------------------------------------------------------------
                    ' 길이 문자2
                    '------------------------------------------------------------------------
                    Dim tLenText3 As New DBText()
                    tLenText3.TextString = tStr2
                    tLenText3.Layer = "-0002"
                    tLenText3.Height = tElementTextFontHeight
                    tLenText3.ColorIndex = gCAD_COLOR_BYLAYER
                    tLenText3.Position = tCenter2
                    tLenText3.Rotation = tRotate2

                    Common.AutoCad.Version.SetTextStyleId(tLenText3, tElementTextStyleId)

                    acBlkTblRec.AppendEntity(tLenText3)
                    Trans2.AddNewlyCreatedDBObject(tLenText3, True)

                    '------------------------------------------------------------------------
                    ' 가로x세로
                    '------------------------------------------------------------------------
                    Dim tLenText4 As New DBText()
                    tLenText4.TextString = tStr3
                    tLenText4.Layer = "-0003"
                    tLenText4.Height = tElementTextFontHeight
                    tLenText4.ColorIndex = gCAD_COLOR_BYLAYER
                    tLenText4.Position = tCenter3
                    tLenText4.Rotation = tRotate3

                    Common.AutoCad.Version.SetTextStyleId(tLenText4, tElementTextStyleId)

                    acBlkTblRec.AppendEntity(tLenText4)
                    Trans2.AddNewlyCreatedDBObject(tLenText4, True)

                    Trans2.Commit()

                    Admin.AutoCad.Editor.WriteMessageComplete(Editor, tDescription)

                Catch ex As System.Exception
                    Admin.AutoCad.Editor.WriteMessageError(Editor, tDescription, ex)
                    Return False
                Finally
                    Trans2.Dispose()
                End Try
            Loop
            '----------------------------------------
        End Using
        '----------------------------------------

    End Function

    ''' <summary>
    ''' Asks once for a dictionary list, then for each picked point draws a straight "-0005" wall
    ''' line X * Unit.Length long, with the list name and size texts. A horizontal line runs right
    ''' from the point; a vertical one runs from below up to the point. Ends with False when the
    ''' point prompt isn't OK or an error is reported.
    ''' </summary>
    Public Function Run_ByVarDic_DrawWall(IsHorizontal As Boolean) As Boolean
        Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim tDescription As String

        If IsHorizontal Then
            tDescription = "변수사전으로 가로 옹벽 그리기"
        Else
            tDescription = "변수사전으로 세로 옹벽 그리기"
        End If

        Dim Database As Database = Editor.Document.Database
        Admin.AutoCad.Editor.WriteMessage(Editor, tDescription)
        Dim tLenText As String = ""
        Dim tLen As Double
        Dim tWid As Double

        Dim tLen2 As Double
        Dim tWid2 As Double
        Dim tElementTextFontHeight As Double
        Dim tEntryTextFontHeight As Double
        Dim tElementTextStyleId As ObjectId = ObjectId.Null

        Dim tWidth As Double

        Dim Trans As Transaction = Database.TransactionManager.StartTransaction
        Try
            '------------------------------------------------------------------------
            ' 문(WiDoor 변수사전)
            ' 창호(SolStem 변수사전)
            '------------------------------------------------------------------------
            Dim tResultStr As String = GetListNameAndXY_AtVarDic(tDescription)
            ' An empty string means the lookup failed or was cancelled; any message was already
            ' shown inside the lookup.
            If tResultStr.Length = 0 Then Return False

            '------------------------------------------------------------------------
            ' 문(WiDoor 변수사전)
            ' 창호(SolStem 변수사전)
            '------------------------------------------------------------------------
            Dim Items As String() = tResultStr.Split({","}, StringSplitOptions.None)
            tLenText = Items(0)
            tLen = CDbl(Items(1))
            tWid = CDbl(Items(2))

            tLen2 = tLen * Common.AutoCad.Unit.Length
            tWid2 = tWid * Common.AutoCad.Unit.Length

            ' 문자 사이즈, 폰트 구하기
            Dim tVal As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT")
            If tVal.Length = 0 Then tVal = 50
            tElementTextFontHeight = Val(tVal)

            tVal = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            If tVal.Length = 0 Then tVal = 200
            tEntryTextFontHeight = Val(tVal)

            ' 문자 스타일 생성
            tElementTextStyleId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, Database.TextStyleTableId)

            ' 폭(텍스트 가로길이가 인식이 안되서)
            tWidth = Admin.AutoCad.SolTextStyle.GetWidth(tElementTextFontHeight, tElementTextStyleId)

            Trans.Commit()
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, tDescription, ex)
            Return False
        Finally
            Trans.Dispose()
        End Try

        ' Declared after setup, so the layers are created in the first placement's transaction.
        Dim IsFirst As Boolean = True

        '------------------------------------------------------------------------
        ' 루프
        '------------------------------------------------------------------------
        Do
            Dim tDlg As New PromptPointOptions(vbLf & " 옹벽의 시작점을 선택하세요!")

            Dim tPointResult As PromptPointResult = Editor.GetPoint(tDlg)

            If tPointResult.Status <> PromptStatus.OK Then Return False

            Dim tInsertPoint As Point3d = tPointResult.Value

            '------------------------------------------------------------------------
            ' 레이어에 그리기
            '----------------------------------------------------------------------
            Dim Trans2 As Transaction = Database.TransactionManager.StartTransaction
            Try
                Dim acBlkTblRec As BlockTableRecord = CType(Trans2.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

                If IsFirst Then
                    IsFirst = False
                    Dim acLyrTbl As LayerTable

                    acLyrTbl = CType(Trans2.GetObject(Database.LayerTableId, OpenMode.ForWrite), LayerTable)

                    Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "-0005", 5)
                    Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "-0001", 1)
                    Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "-0002", 2)
                    Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "-0003", 3)

                    Admin.AutoCad.Layer.CreateLayer(Trans2, Database, acLyrTbl, "!임시텍스트", 255)
                End If

                ' 문/창의 가로길이
                Dim tLength As Double = tLen2

                '------------------------------------------------------------------------
                ' 기본선 - 가로길이
                '------------------------------------------------------------------------
                Dim tPolyline As New Polyline
                With tPolyline
                    .SetDatabaseDefaults()

                    If IsHorizontal Then
                        .AddVertexAt(0, New Point2d(tInsertPoint.X, tInsertPoint.Y), 0.0, 0.0, 0.0)
                        .AddVertexAt(1, New Point2d(tInsertPoint.X + tLength, tInsertPoint.Y), 0.0, 0.0, 0.0)
                    Else
                        .AddVertexAt(0, New Point2d(tInsertPoint.X, tInsertPoint.Y - tLength), 0.0, 0.0, 0.0)
                        .AddVertexAt(1, New Point2d(tInsertPoint.X, tInsertPoint.Y), 0.0, 0.0, 0.0)
                    End If

                    .Layer = "-0005"
                    ' ColorIndex 3 is set on the entity itself, so the line shows that color
                    ' rather than the "-0005" layer color.
                    .ColorIndex = 3
                End With

                acBlkTblRec.AppendEntity(tPolyline)
                Trans2.AddNewlyCreatedDBObject(tPolyline, True)

                Dim tCenter1 As Point3d = Common.AutoCad.Geometry.GetCenter2d(tPolyline.StartPoint, tPolyline.EndPoint)
                Dim tStr As String = CStr(tLen)
                Dim tStr2 As String = CStr(tWid)
                Dim tStr3 As String = tStr & "*" & tStr2
                Dim tCenter2 As Point3d

                If IsHorizontal Then
                    ' Side texts are shifted by tWidth * (gfLenH + 1), as in Run_BySlab_DrawWall,
                    ' but around a line whose length comes from the dictionary.
                    tCenter2 = New Point3d(tCenter1.X - tWidth * (Prinevik.PrinevikGeneral.gfLenH(tStr) + 1), tCenter1.Y, tCenter1.Z)
                Else
                    tCenter2 = New Point3d(tCenter1.X, tCenter1.Y - tWidth * (Prinevik.PrinevikGeneral.gfLenH(tStr) + 1), tCenter1.Z)
                End If

                Dim tCenter3 As Point3d

                If IsHorizontal Then
                    tCenter3 = New Point3d(tCenter1.X + tWidth * (Prinevik.PrinevikGeneral.gfLenH(tStr2) + 1), tCenter1.Y, tCenter1.Z)
                Else
                    tCenter3 = New Point3d(tCenter1.X, tCenter1.Y + tWidth * (Prinevik.PrinevikGeneral.gfLenH(tStr2) + 1), tCenter1.Z)
                End If

                '------------------------------------------------------------------------
                ' 문자 각도 구하기(0 OR 90) 라디언 단위
                '------------------------------------------------------------------------
                Dim tA As Double

                If IsHorizontal = False Then
                    tA = Common.AutoCad.Geometry.GetRadianFromDegree(90.0)
                End If

                '------------------------------------------------------------------------
                ' 항목문자
                '------------------------------------------------------------------------
                Dim tEntryText As New DBText()
                tEntryText.TextString = tLenText
                tEntryText.Layer = "!임시텍스트"
                tEntryText.Height = tEntryTextFontHeight
                tEntryText.ColorIndex = gCAD_COLOR_BYLAYER
                tEntryText.Position = tPolyline.StartPoint
                tEntryText.Rotation = tA

                Common.AutoCad.Version.SetTextStyleId(tEntryText, tElementTextStyleId)

                acBlkTblRec.AppendEntity(tEntryText)
                Trans2.AddNewlyCreatedDBObject(tEntryText, True)

                '------------------------------------------------------------------------
                ' 길이 문자1
                '------------------------------------------------------------------------
                Dim tLenText2 As New DBText()
                tLenText2.TextString = tStr
                tLenText2.Layer = "-0001"
                tLenText2.Height = tElementTextFontHeight
                tLenText2.ColorIndex = gCAD_COLOR_BYLAYER
                tLenText2.Position = tCenter2
                tLenText2.Rotation = tA

                Common.AutoCad.Version.SetTextStyleId(tLenText2, tElementTextStyleId)

                acBlkTblRec.AppendEntity(tLenText2)
                Trans2.AddNewlyCreatedDBObject(tLenText2, True)

                '------------------------------------------------------------------------
                ' 길이 문자2
                '------------------------------------------------------------------------
                Dim tLenText3 As New DBText()
                tLenText3.TextString = tStr2
                tLenText3.Layer = "-0002"
                tLenText3.Height = tElementTextFontHeight
                tLenText3.ColorIndex = gCAD_COLOR_BYLAYER
                tLenText3.Position = tCenter1
                tLenText3.Rotation = tA

                Common.AutoCad.Version.SetTextStyleId(tLenText3, tElementTextStyleId)

                acBlkTblRec.AppendEntity(tLenText3)
                Trans2.AddNewlyCreatedDBObject(tLenText3, True)

                '------------------------------------------------------------------------
                ' 가로x세로
                '------------------------------------------------------------------------
                Dim tLenText4 As New DBText()
                tLenText4.TextString = tStr3
                tLenText4.Layer = "-0003"
                tLenText4.Height = tElementTextFontHeight
                tLenText4.ColorIndex = gCAD_COLOR_BYLAYER
                tLenText4.Position = tCenter3
                tLenText4.Rotation = tA

                Common.AutoCad.Version.SetTextStyleId(tLenText4, tElementTextStyleId)

                acBlkTblRec.AppendEntity(tLenText4)
                Trans2.AddNewlyCreatedDBObject(tLenText4, True)

                Trans2.Commit()

                Admin.AutoCad.Editor.WriteMessageComplete(Editor, tDescription)

            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, tDescription, ex)
                Return False
            Finally
                Trans2.Dispose()
            End Try
        Loop

    End Function

    ''' <summary>
    ''' Asks once for a dictionary list, then at each picked point draws a closed rectangle X wide
    ''' to the right and Y deep downward, both multiplied by Unit.Length. The rectangle goes on
    ''' "-0004" and the list name on "!솔부호". These are the layers the slab commands read:
    ''' GetSlabUserSelection picks "-0004" polylines and GetSlabText finds "!솔부호" texts inside them.
    ''' No setup transaction or text style is used here.
    ''' </summary>
    Public Function Run_ByVarDic_DrawWindow() As Boolean
        Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim tDescription As String

        tDescription = "변수사전으로 창호 그리기"

        Dim Database As Database = Editor.Document.Database
        Admin.AutoCad.Editor.WriteMessage(Editor, tDescription)
        Dim IsFirst As Boolean = True

        Dim tStr As String
        Dim tLen As Double
        Dim tWid As Double
        Dim tEntryTextFontHeight As Double

        ' The setup needs no database objects, so this Try has no transaction or Finally. Parsing
        ' or dictionary errors still end the command with False.
        Try
            '------------------------------------------------------------------------
            ' 문(WiDoor 변수사전)
            ' 창호(SolStem 변수사전)
            '------------------------------------------------------------------------
            Dim tResultStr As String = GetListNameAndXY_AtVarDic(tDescription)
            If tResultStr.Length = 0 Then Return False

            '------------------------------------------------------------------------
            ' 문(WiDoor 변수사전)
            ' 창호(SolStem 변수사전)
            '------------------------------------------------------------------------
            Dim Items As String() = tResultStr.Split({","}, StringSplitOptions.None)
            tStr = Items(0)
            tLen = CDbl(Items(1))
            tWid = CDbl(Items(2))

            ' Both sizes are converted to drawing units before the loop, so the rectangle uses
            ' them directly.
            tLen *= Common.AutoCad.Unit.Length
            tWid *= Common.AutoCad.Unit.Length

            ' 문자 사이즈, 폰트 구하기
            Dim tVal As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
            If tVal.Length = 0 Then tVal = 200
            tEntryTextFontHeight = Val(tVal)

        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, tDescription, ex)
            Return False
        End Try

        '------------------------------------------------------------------------
        ' 루프
        '------------------------------------------------------------------------
        Do
            Dim tDlg As New PromptPointOptions(vbLf & " 창호의 삽입점을 선택하세요!")

            Dim tPointResult As PromptPointResult = Editor.GetPoint(tDlg)

            If tPointResult.Status <> PromptStatus.OK Then Return False

            Dim tInsertPoint As Point3d = tPointResult.Value

            '------------------------------------------------------------------------
            ' 레이어에 그리기
            '----------------------------------------------------------------------
            Dim Trans As Transaction = Database.TransactionManager.StartTransaction
            Try
                Dim acBlkTblRec As BlockTableRecord = CType(Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

                If IsFirst Then
                    IsFirst = False
                    Dim acLyrTbl As LayerTable

                    acLyrTbl = CType(Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite), LayerTable)

                    ' Only "-0004" and "!솔부호" are created, and only in the first round.
                    Admin.AutoCad.Layer.CreateLayer(Trans, Database, acLyrTbl, "-0004", 4)
                    Admin.AutoCad.Layer.CreateLayer(Trans, Database, acLyrTbl, "!솔부호", 255)
                End If

                '------------------------------------------------------------------------
                ' 기본선
                '------------------------------------------------------------------------
                Dim tPolyline As New Polyline
                With tPolyline
                    .SetDatabaseDefaults()

                    ' Vertices run clockwise from the picked top-left corner: (x,y), (x+L,y),
                    ' (x+L,y-W), (x,y-W). Setting Closed adds the fourth side.
                    .AddVertexAt(0, New Point2d(tInsertPoint.X, tInsertPoint.Y), 0.0, 0.0, 0.0)
                    .AddVertexAt(1, New Point2d(tInsertPoint.X + tLen, tInsertPoint.Y), 0.0, 0.0, 0.0)
                    .AddVertexAt(2, New Point2d(tInsertPoint.X + tLen, tInsertPoint.Y - tWid), 0.0, 0.0, 0.0)
                    .AddVertexAt(3, New Point2d(tInsertPoint.X, tInsertPoint.Y - tWid), 0.0, 0.0, 0.0)

                    .Layer = "-0004"

                    .Closed = True
                End With

                acBlkTblRec.AppendEntity(tPolyline)
                Trans.AddNewlyCreatedDBObject(tPolyline, True)

                '------------------------------------------------------------------------
                ' 창/문 문자
                '------------------------------------------------------------------------
                Dim tText As New DBText()
                tText.TextString = tStr
                tText.Layer = "!솔부호"
                tText.Height = tEntryTextFontHeight
                tText.ColorIndex = 4
                ' Position is the insertion point of a left-aligned DBText, so the name starts at
                ' the rectangle's center: a pick at (0,0) with L 1200 and W 900 gives (600,-450).
                ' Because that point lies inside the rectangle, GetSlabText later takes this text
                ' as the rectangle's label.
                tText.Position = Common.AutoCad.Geometry.GetCenter2d(tInsertPoint, New Point3d(tInsertPoint.X + tLen, tInsertPoint.Y - tWid, tInsertPoint.Z))
                acBlkTblRec.AppendEntity(tText)
                Trans.AddNewlyCreatedDBObject(tText, True)

                Trans.Commit()

                Admin.AutoCad.Editor.WriteMessageComplete(Editor, tDescription)

            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, tDescription, ex)
                Return False
            Finally
                Trans.Dispose()
            End Try
        Loop

    End Function

    '------------------------------------------------------------------------
    ' 문(WiDoor 변수사전)
    ' 창호(SolStem 변수사전)
    '------------------------------------------------------------------------
    Private Function GetListNameAndXY_AtVarDic(Description As String) As String
        ' Opens the variable dictionary, passes it to GetListNameAndXY and returns that "NAME,X,Y"
        ' string, or "" on any failure. Every return, including after an exception, passes through
        ' the Finally, which closes whichever of the two recordsets and the database were opened.
        Dim DB As Dao.Database = Nothing
        Dim ListRS As Dao.Recordset = Nothing
        Dim VarRS As Dao.Recordset = Nothing

        Try
            Dim tVarDicFile As String = RalriLia.mRalriLiaAutoCAD.gfGetVarDicFile()
            ' An empty path from gfGetVarDicFile means no dictionary is available, so the method
            ' returns "" without opening anything.
            If tVarDicFile.Length = 0 Then Return ""

            Try
                ' The dictionary must pass gfUpgradeVarDicDB before it is opened. A False result
                ' or any open error gives "" with no message from this method.
                If Sol.SolDatabase.gfUpgradeVarDicDB(tVarDicFile) = False Then Return ""
                DB = Common.Database.MDB.DaoDBEngine.OpenDatabase(tVarDicFile)
                ' The helpers call Seek after setting Index, which needs table-type recordsets;
                ' DAO opens a local table name as one by default.
                ListRS = DB.OpenRecordset("목록")
                VarRS = DB.OpenRecordset("변수")
            Catch ex As System.Exception
                Return ""
            End Try

            ' Exceptions from the lookup, such as a formula that gCalc cannot evaluate, reach the
            ' outer Catch and also return "".
            Return GetListNameAndXY(DB, ListRS, VarRS, Description)

        Catch ex As System.Exception
            Return ""
        Finally
            If VarRS IsNot Nothing Then
                VarRS.Close()
                VarRS = Nothing
            End If
            If ListRS IsNot Nothing Then
                ListRS.Close()
                ListRS = Nothing
            End If
            If DB IsNot Nothing Then
                DB.Close()
                DB = Nothing
            End If
        End Try

    End Function

    '------------------------------------------------------------------------
    ' 문(WiDoor 변수사전)
    ' 창호(SolStem 변수사전)
    '------------------------------------------------------------------------
    Public Function GetListNameAndXY(
            DB As Dao.Database,
            ListRS As Dao.Recordset,
            VarRS As Dao.Recordset,
            Description As String,
            Optional ListName As String = "") As String

        ' Resolves a dictionary list to "NAME,X,Y". The name comes from ListName, or from an input
        ' dialog when ListName is empty. X and Y are the evaluated formulas of the list's width
        ' and height variables. A missing list or variable, or a value not above zero, shows a
        ' message box titled with Description and returns "". ListRS and VarRS must support Seek
        ' on the "명칭" and "목록키변수" indexes.
        Dim tExt As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_WINDOWSYMBOL_X")
        Dim tVarXName As String

        ' The variable names come from the SOLCAD_WINDOWSYMBOL_X and SOLCAD_WINDOWSYMBOL_Y
        ' settings and default to "X" and "Y" when those are unset.
        If tExt.Length = 0 Then
            tVarXName = "X"
        Else
            tVarXName = tExt
        End If

        tExt = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_WINDOWSYMBOL_Y")
        Dim tVarYName As String

        If tExt.Length = 0 Then
            tVarYName = "Y"
        Else
            tVarYName = tExt
        End If

        Dim tRecords() As String = Nothing
        Dim tComboRecords() As String = Nothing

        ' Builds the dialog's autocomplete and combo entries. A dictionary with no lists stops
        ' here.
        If GetVarListNameSet(DB, VarRS, tRecords, tComboRecords, tVarXName, tVarYName) = False Then
            MessageBox.Show("변수사전에 변수 목록이 없습니다.", Description)
            Return ""
        End If

        Dim tListNameStr As String
        Dim tListKeyN As Integer

        If ListName.Length = 0 Then
            Dim frm As New Sol.frmInputBox(Sol.frmInputBox.ENUM_FORMTYPE.Normal)

            frm.cboInput.AutoCompleteCustomSource.AddRange(tRecords)
            frm.cboInput.Items.AddRange(tComboRecords)

            frm.Text = Description
            frm.lblDescription.Text = "목록(변수 목록)을 입력하세요!"

            ' The form is shown modally over the AutoCAD window. ReturnText is read after it
            ' closes, and then the form is disposed.
            Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(frm)

            Dim tInputString As String = If(frm.ReturnText, "")

            frm.Dispose()

            tRecords = Nothing
            tComboRecords = Nothing

            ' A blank entry means no list was given and returns "" without a message.
            If tInputString.Trim.Length = 0 Then Return ""

            ' Combo entries read "NAME X-formula, Y-formula", so only the first space-separated
            ' token is kept: choosing "W1 1200, 900" leaves "W1". The name is then trimmed and
            ' upper-cased.
            If tInputString.Contains(" ") Then
                Dim tArr1() As String = tInputString.Split(" ")
                tInputString = tArr1(0)
            End If

            tListNameStr = tInputString.Trim.ToUpper
        Else
            tListNameStr = ListName.Trim.ToUpper
        End If

        ListRS.Index = "명칭"
        ' Exact-match Seek on the name index; NoMatch means no list has that name.
        ListRS.Seek("=", tListNameStr)

        If ListRS.NoMatch Then
            MessageBox.Show("목록(변수 목록)이 없습니다.", Description)
            Return ""
        End If

        tListKeyN = CInt(ListRS.Fields("키").Value)

        ' The variable index is keyed by list key and variable name, so each Seek finds one
        ' variable of this list.
        VarRS.Index = "목록키변수"
        VarRS.Seek("=", tListKeyN, tVarXName)

        If VarRS.NoMatch Then
            MessageBox.Show("가로 변수 '" & tVarXName & "' 가 없습니다.", Description)
            Return ""
        End If

        ' The formula text is evaluated by gCalc and rounded to three decimals, with .NET's
        ' default to-even rule applied only at exact midpoints; a result of 1.23456 keeps 1.235. A
        ' Null formula becomes "" through the concatenation.
        Dim tXStr As Double = Math.Round(Sol.SolGlobal.gCalc.Evaluate(CStr("" & VarRS.Fields("산식").Value)), 3)

        ' Zero or negative sizes are rejected, so the callers always receive positive X and Y
        ' values.
        If tXStr <= 0 Then
            MessageBox.Show("가로 변수('" & tVarXName & "')값이 없습니다.", Description)
            Return ""
        End If

        VarRS.Seek("=", tListKeyN, tVarYName)

        If VarRS.NoMatch Then
            MessageBox.Show("세로 변수 '" & tVarYName & "' 가 없습니다.", Description)
            Return ""
        End If

        Dim tYStr As Double = Math.Round(Sol.SolGlobal.gCalc.Evaluate(CStr("" & VarRS.Fields("산식").Value)), 3)

        If tYStr <= 0 Then
            MessageBox.Show("세로 변수('" & tVarYName & "')값이 없습니다.", Description)
            Return ""
        End If

        ' Joined with commas for the callers' Split. CStr uses the current culture, which is the
        ' same culture the callers' CDbl reads with.
        Return tListNameStr & "," & CStr(tXStr) & "," & CStr(tYStr)

    End Function

    '------------------------------------------------------------------------
    ' 문(WiDoor 변수사전)
    ' 창호(SolStem 변수사전)
    '------------------------------------------------------------------------
    Private Function GetVarListNameSet(
                         ByRef DB As Dao.Database,
                         ByRef VarRS As Dao.Recordset,
                         ByRef tList() As String,
                         ByRef tComboList() As String,
                                VarXName As String,
                                VarYName As String) As Boolean

        ' Fills both arrays with one display entry per list, sorted by name, in the form "NAME
        ' X-formula, Y-formula", such as "W1 1200, 900". A list missing one of the variables shows
        ' an empty part, as in "W2 , 900". Returns False, leaving the arrays unchanged, when the
        ' list table has no rows.
        Dim Sql As String = "Select 키,명칭 From 목록 Order By 명칭"
        Dim RS As Dao.Recordset = DB.OpenRecordset(Sql)

        If Common.Database.MDB.NoRecord(RS) Then
            RS.Close()
            RS = Nothing
            Return False
        End If

        ' MoveLast before MoveFirst makes DAO's RecordCount the full row count, which the GetRows
        ' call and the array sizes rely on.
        RS.MoveLast()
        RS.MoveFirst()

        ' GetRows returns a fields-by-rows array: TempItems(0, I) is the key and TempItems(1, I)
        ' the name of row I.
        Dim TempItems(,) As Object = CType(RS.GetRows(RS.RecordCount), Object(,))
        Dim tListListCount As Integer = RS.RecordCount

        RS.Close()
        RS = Nothing

        ReDim tList(tListListCount - 1)
        ReDim tComboList(tListListCount - 1)

        ' The index is set once; each list then needs two Seeks, one for the X variable and one
        ' for the Y variable.
        VarRS.Index = "목록키변수"

        For I As Integer = 0 To tListListCount - 1
            Dim tListKeyN As Integer = CInt(TempItems(0, I))

            Dim tVarXStr As String = ""
            Dim tVarYStr As String = ""

            VarRS.Seek("=", tListKeyN, VarXName)

            If VarRS.NoMatch = False Then
                tVarXStr = "" & VarRS.Fields("산식").Value
            End If

            VarRS.Seek("=", tListKeyN, VarYName)

            If VarRS.NoMatch = False Then
                tVarYStr = "" & VarRS.Fields("산식").Value
            End If

            tList(I) = TempItems(1, I) & " " & tVarXStr & ", " & tVarYStr
            tComboList(I) = TempItems(1, I) & " " & tVarXStr & ", " & tVarYStr
        Next

        TempItems = Nothing

        Return True

    End Function

    ''' <summary>
    ''' Scans the edges of a closed outline, beginning with the closing edge from the last vertex to
    ''' vertex 0, for the first edge that crosses a box of SnapSize around FindPoint. For that edge
    ''' it sets FindedInsertPoint from gfGetPointMostShort and IsRight from gfIsRightLine. It
    ''' returns the edge's end index when IsRight and its start index otherwise, which is the first
    ''' vertex the trace walks to: with four vertices and a hit on edge 3→0, it returns 0 or 3.
    ''' Returns -1 when no edge crosses the box.
    ''' </summary>
    Private Function GetPolygonAtIndex(Points() As Point3d, FindPoint As Point3d, ByRef FindedInsertPoint As Point3d, ByRef IsRight As Boolean, SnapSize As Double) As Integer
        Dim CornerPoint1 As New Point3d(FindPoint.X - SnapSize, FindPoint.Y - SnapSize, FindPoint.Z)
        Dim CornerPoint2 As New Point3d(FindPoint.X + SnapSize, FindPoint.Y + SnapSize, FindPoint.Z)

        Dim tMaxIndex As Integer = Points.Length - 1
        Dim tPrePoint As Point3d = Points(tMaxIndex)
        Dim tPreIndex As Integer = tMaxIndex

        For Index As Integer = 0 To tMaxIndex
            Dim tPoint As Point3d = Points(Index)

            If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(CornerPoint1, CornerPoint2, tPrePoint, tPoint) Then
                FindedInsertPoint = RalriLia.RalriLiaGeometry.gfGetPointMostShort(tPrePoint, tPoint, FindPoint)
                IsRight = RalriLia.RalriLiaGeometry.gfIsRightLine(tPrePoint, tPoint)

                If IsRight Then
                    Return Index
                Else
                    Return tPreIndex
                End If
            End If
            tPrePoint = tPoint
            tPreIndex = Index
        Next

        Return -1

    End Function

    ''' <summary>
    ''' Does the same search for an open polyline. Edges run from vertex 0 onward with no closing
    ''' edge, so a hit on edge 0→1 returns 1 or 0, and fewer than two vertices return -1.
    ''' </summary>
    Private Function GetPolylineAtIndex(Points() As Point3d, FindPoint As Point3d, ByRef FindedInsertPoint As Point3d, ByRef IsRight As Boolean, SnapSize As Double) As Integer
        Dim CornerPoint1 As New Point3d(FindPoint.X - SnapSize, FindPoint.Y - SnapSize, FindPoint.Z)
        Dim CornerPoint2 As New Point3d(FindPoint.X + SnapSize, FindPoint.Y + SnapSize, FindPoint.Z)

        Dim tMaxIndex As Integer = Points.Length - 1
        Dim tPrePoint As Point3d = Points(0)
        Dim tPreIndex As Integer = 0

        For Index As Integer = 1 To tMaxIndex
            Dim tPoint As Point3d = Points(Index)

            If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(CornerPoint1, CornerPoint2, tPrePoint, tPoint) Then
                FindedInsertPoint = RalriLia.RalriLiaGeometry.gfGetPointMostShort(tPrePoint, tPoint, FindPoint)
                IsRight = RalriLia.RalriLiaGeometry.gfIsRightLine(tPrePoint, tPoint)

                If IsRight Then
                    Return Index
                Else
                    Return tPreIndex
                End If
            End If
            tPrePoint = tPoint
            tPreIndex = Index
        Next

        Return -1

    End Function

    ''' <summary>
    ''' Returns the points of a run of Length along a closed outline, starting at StartPoint and
    ''' stepping from vertex Index by +1 when IsRight or by -1 otherwise, with wrap-around. On a
    ''' 1000 square, starting at (0,0) toward (1000,0) and then (1000,1000) with Length 1500, it
    ''' returns (0,0), (1000,0), (1000,500): the last leg is cut 500 into the edge.
    ''' </summary>
    Private Function GetLinePolygonTracePoints(SlabPoints() As Point3d, Index As Integer, Length As Double, StartPoint As Point3d, IsRight As Boolean) As Point3d()
        Dim tFindPoints As New List(Of Point3d)
        Dim tTraceLength As Double

        Dim tStartP As Point3d = StartPoint
        Dim tMaxIndex As Integer = SlabPoints.Length - 1
        Dim tIndex As Integer = Index
        Dim tOneIndex As Integer = If(IsRight, +1, -1)

        tFindPoints.Add(StartPoint)

        Do
            Dim tCurrentP As Point3d = SlabPoints(tIndex)
            Dim tLen As Double = Common.AutoCad.Geometry.GetLineLength2d(tStartP, tCurrentP)

            ' A zero-length step, such as starting exactly on a vertex, adds no duplicate point.
            If tLen > 0 Then
                If tTraceLength + tLen >= Length Then
                    ' The leg that reaches Length is cut at the remaining distance Length -
                    ' tTraceLength, and the loop ends.
                    Dim tP As Point3d = RalriLia.RalriLiaGeometry.gfGetLineOnDistancePoint_NoRound(tStartP, tCurrentP, Length - tTraceLength)
                    tTraceLength += tLen

                    tFindPoints.Add(tP)
                    Exit Do
                Else
                    tTraceLength += tLen

                    tFindPoints.Add(tCurrentP)
                End If
            End If

            tStartP = tCurrentP
            tIndex += tOneIndex

            ' The index wraps in the walking direction, so the trace can pass the vertex where the
            ' outline closes.
            If IsRight Then
                If tIndex > tMaxIndex Then
                    tIndex = 0
                End If
            Else
                If tIndex < 0 Then
                    tIndex = tMaxIndex
                End If
            End If
        Loop

        Dim tResults(tFindPoints.Count - 1) As Point3d
        tFindPoints.CopyTo(tResults)

        Return tResults

    End Function

    ''' <summary>
    ''' Same walk on an open polyline, but without wrap-around: the loop also ends when the index
    ''' leaves the array. tPreIndex and tCurrentP remember the last vertex that was reached.
    ''' </summary>
    Private Function GetLinePolylineTracePoints(SlabPoints() As Point3d, Index As Integer, Length As Double, StartPoint As Point3d, IsRight As Boolean) As Point3d()
        Dim tFindPoints As New List(Of Point3d)
        Dim tTraceLength As Double

        Dim tStartP As Point3d = StartPoint
        Dim tMaxIndex As Integer = SlabPoints.Length - 1
        Dim tIndex As Integer = Index

        Dim tOneIndex As Integer = If(IsRight, +1, -1)
        Dim tPreIndex As Integer = tIndex

        tFindPoints.Add(StartPoint)

        Dim tCurrentP As Point3d

        Do
            tCurrentP = SlabPoints(tIndex)
            Dim tLen As Double = Common.AutoCad.Geometry.GetLineLength2d(tStartP, tCurrentP)

            If tLen > 0 Then
                If tTraceLength + tLen >= Length Then
                    Dim tP As Point3d = RalriLia.RalriLiaGeometry.gfGetLineOnDistancePoint_NoRound(tStartP, tCurrentP, Length - tTraceLength)
                    tTraceLength += tLen
                    tFindPoints.Add(tP)
                    Exit Do
                Else
                    tTraceLength += tLen

                    tFindPoints.Add(tCurrentP)
                End If
            End If

            tStartP = tCurrentP
            tPreIndex = tIndex
            tIndex += tOneIndex

            If IsRight Then
                If tIndex > tMaxIndex Then Exit Do
            Else
                If tIndex < 0 Then Exit Do
            End If
        Loop

        ' If an end was reached before Length, the run is rebuilt from that end vertex walking the
        ' other way and then reversed, so it keeps its full length and stops at the end. For
        ' (0,0)-(1000,0), a start at (800,0) walking right and Length 500, the first pass gets
        ' only 200; the second pass gives (1000,0), (500,0), which is returned as (500,0),
        ' (1000,0).
        If tTraceLength < Length Then
            Dim DirReverse() As Point3d = GetLinePolylineTracePoints(SlabPoints, tPreIndex, Length, tCurrentP, Not IsRight)
            Array.Reverse(DirReverse)
            Return DirReverse
        Else
            Dim tResults(tFindPoints.Count - 1) As Point3d
            tFindPoints.CopyTo(tResults)
            Return tResults
        End If

    End Function

    ''' <summary>
    ''' Returns the TextString of the first DBText on "!솔부호" whose position cPolyline.IsContain
    ''' places inside SlabPolyline, or "" when there is no such text or no text on that layer. The
    ''' texts are searched over the whole drawing, not just the screen.
    ''' </summary>
    Private Function GetSlabText(Editor As Editor, ByRef Trans As Transaction, ByRef SlabPolyline As Polyline) As String
        Dim tSelectSet As SelectionSet = GetSlabTextSelection(Editor)
        If tSelectSet Is Nothing Then Return ""

        Dim tSolPolyline As New cPolyline(SlabPolyline)

        For Each tSelectedObject As SelectedObject In tSelectSet
            Dim tDBText As DBText = CType(Trans.GetObject(tSelectedObject.ObjectId, OpenMode.ForRead), DBText)

            If tSolPolyline.IsContain(tDBText.Position) Then
                Return tDBText.TextString
            End If
        Next

        Return ""

    End Function

    ' LineList : 비교할 선분목록
    ' SetLine : 설정할 선분
    ' CenterMinPoint : 설정할 선분의 중점(Square)
    ' CenterMaxPoint : 설정할 선분의 중점(Square)
    Private Function LineFindPointSet(ByRef LineList As List(Of _Line), SetLine As _Line, CenterMinPoint As Point3d, CenterMaxPoint As Point3d) As _ComparePoint()
        ' Finds the crossing lines in LineList nearest the middle of SetLine on each side and
        ' returns them as new ends. tMin_* tracks crossings reached from MinPoint through the
        ' center box, which lie on the MaxPoint side, and becomes the new MaxPoint; tMax_* does
        ' the reverse. For SetLine from x=0 to x=6000 with crossings at 1000, 2000, 4500 and 5500,
        ' the result is (2000, True), (4500, True).
        Dim tSetLine_MinPoint As Point3d = SetLine.MinPoint
        Dim tSetLine_MaxPoint As Point3d = SetLine.MaxPoint
        Dim tSetLine_Angle As Double = SetLine.Angle
        Dim tMin_Length As Double = 0
        Dim tMax_Length As Double = 0
        Dim tMin_Index As Integer = -1
        Dim tMax_Index As Integer = -1
        Dim tMin_Point As Point3d
        Dim tMax_Point As Point3d

        For Index As Integer = 0 To LineList.Count - 1
            Dim aLine As _Line = LineList(Index)

            '------------------------------------------------------------------------
            ' 두선 사이의 각도가 같으면 패스한다.
            '------------------------------------------------------------------------
            If RalriLia.RalriLiaGeometry.gfIsEqualAngleAround(tSetLine_Angle, aLine.Angle) Then
                Continue For
            End If

            '------------------------------------------------------------------------
            ' 교점을 구한다.
            '------------------------------------------------------------------------
            Dim Point_Line As Point3d = RalriLia.RalriLiaGeometry.gfGetIntersectBeamBeam(aLine.MinPoint, aLine.MaxPoint, tSetLine_MinPoint, tSetLine_MaxPoint)

            ' 교점을 기준으로 1씩 증가시키면 박스값이 나온다.
            Dim aPoint1 As New Point3d(Point_Line.X - 1, Point_Line.Y - 1, Point_Line.Z)
            Dim aPoint2 As New Point3d(Point_Line.X + 1, Point_Line.Y + 1, Point_Line.Z)

            If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(aPoint1, aPoint2, aLine.MinPoint, aLine.MaxPoint) Then
                ' 속해있다.

                ' 교점이 서로 같은 경우에는
                '     두선의 각도가 같은경우 Continue For
                '     다른경우 아래체크
                Dim tPointX As Point3d = New Point3d(System.Math.Round(Point_Line.X, 4, MidpointRounding.AwayFromZero), System.Math.Round(Point_Line.Y, 4, MidpointRounding.AwayFromZero), System.Math.Round(Point_Line.Z, 4, MidpointRounding.AwayFromZero))
                Dim tPoint1 As Point3d = New Point3d(System.Math.Round(aLine.MinPoint.X, 4, MidpointRounding.AwayFromZero), System.Math.Round(aLine.MinPoint.Y, 4, MidpointRounding.AwayFromZero), System.Math.Round(aLine.MinPoint.Z, 4, MidpointRounding.AwayFromZero))
                Dim tPoint2 As Point3d = New Point3d(System.Math.Round(aLine.MaxPoint.X, 4, MidpointRounding.AwayFromZero), System.Math.Round(aLine.MaxPoint.Y, 4, MidpointRounding.AwayFromZero), System.Math.Round(aLine.MaxPoint.Z, 4, MidpointRounding.AwayFromZero))

                ' 교점이 상대선에 속해 있는경우(꼭짓점이 교점인경우)
                If tPointX.IsEqualTo(tPoint1) OrElse tPointX.IsEqualTo(tPoint2) Then Continue For

                ' 기준 점에 속한 상대선의 교점인지 체크 해야한다.
                If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(CenterMinPoint, CenterMaxPoint, SetLine.MinPoint, Point_Line) Then
                    ' 기준점에 속해있을때에는 거리가 작은것으로 체크한다.
                    Dim tLength As Double = Common.AutoCad.Geometry.GetLineLength2d(SetLine.MinPoint, Point_Line)
                    ' The segment from SetLine.MinPoint to the crossing passes the center box.
                    ' tMin_Length 0 marks that nothing has been recorded yet; after that, only a
                    ' strictly shorter distance from MinPoint replaces the candidate, so the
                    ' crossing nearest the middle on this side wins.
                    If tMin_Length = 0 Then
                        tMin_Index = Index
                        tMin_Point = Point_Line
                        tMin_Length = tLength
                    Else
                        If tMin_Length > tLength Then
                            tMin_Index = Index
                            tMin_Point = Point_Line
                            tMin_Length = tLength
                        End If
                    End If
                Else
                    ' Tested only when the first test fails: the segment from MaxPoint passes the
                    ' center box, so the crossing lies on the MinPoint side and the one nearest
                    ' MaxPoint is kept.
                    If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(CenterMinPoint, CenterMaxPoint, SetLine.MaxPoint, Point_Line) Then
                        Dim tLength As Double = Common.AutoCad.Geometry.GetLineLength2d(SetLine.MaxPoint, Point_Line)
                        If tMax_Length = 0 Then
                            tMax_Index = Index
                            tMax_Point = Point_Line
                            tMax_Length = tLength
                        Else
                            If tMax_Length > tLength Then
                                tMax_Index = Index
                                tMax_Point = Point_Line
                                tMax_Length = tLength
                            End If
                        End If
                    End If
                End If
            End If
        Next

        Dim tIsMinFix As Boolean = False
        Dim tIsMaxFix As Boolean = False

        ' Swaps the sides: the crossing found from MinPoint replaces MaxPoint, and the one found
        ' from MaxPoint replaces MinPoint. Each keeps its own flag in the returned pair.
        If tMin_Index > -1 Then
            tSetLine_MaxPoint = tMin_Point
            tIsMinFix = True
        End If

        If tMax_Index > -1 Then
            tSetLine_MinPoint = tMax_Point
            tIsMaxFix = True
        End If

        Dim tCompareResults(1) As _ComparePoint
        tCompareResults(0) = New _ComparePoint(tSetLine_MinPoint, tIsMaxFix)
        tCompareResults(1) = New _ComparePoint(tSetLine_MaxPoint, tIsMinFix)

        Return tCompareResults

    End Function

    ''' <summary>
    ''' Works like LineFindPointSet for pillar boxes, in two steps. First SetLine is crossed with
    ''' each box's Min-to-Max diagonal to find the nearest pillar on each side of the middle. Then
    ''' the segment from the matching end to that crossing is intersected with the box itself, and
    ''' the box point nearest that end becomes the new end, so the line stops at the pillar's near
    ''' face instead of its diagonal.
    ''' </summary>
    Private Function PillarFindPointSet(ByRef PillarList As List(Of _Pillar), SetLine As _Line, CenterMinPoint As Point3d, CenterMaxPoint As Point3d) As _ComparePoint()
        Dim tSetLine_MinPoint As Point3d = SetLine.MinPoint
        Dim tSetLine_MaxPoint As Point3d = SetLine.MaxPoint
        Dim tMin_Length As Double = 0
        Dim tMax_Length As Double = 0
        Dim tMin_Index As Integer = -1
        Dim tMax_Index As Integer = -1
        Dim tMin_Point As Point3d
        Dim tMax_Point As Point3d

        For Index As Integer = 0 To PillarList.Count - 1
            Dim tPillar As _Pillar = PillarList(Index)

            '------------------------------------------------------------------------
            ' 교점을 구한다.
            '------------------------------------------------------------------------
            Dim tPoint_Pillar As Point3d = RalriLia.RalriLiaGeometry.gfGetIntersectBeamBeam(tPillar.MinPoint, tPillar.MaxPoint, tSetLine_MinPoint, tSetLine_MaxPoint)
            ' Nothing for the Point3d structure is its default value (0,0,0), so a crossing
            ' returned at the origin is treated as none.
            If tPoint_Pillar = Nothing Then Continue For

            Dim tPoint1_Pillar As New Point3d(tPoint_Pillar.X - 1, tPoint_Pillar.Y - 1, tPoint_Pillar.Z)
            Dim tPoint2_Pillar As New Point3d(tPoint_Pillar.X + 1, tPoint_Pillar.Y + 1, tPoint_Pillar.Z)

            ' A 2 x 2 box around the crossing tests whether it lies on the diagonal within the
            ' pillar, rather than on the diagonal's extension.
            If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(tPoint1_Pillar, tPoint2_Pillar, tPillar.MinPoint, tPillar.MaxPoint) Then
                ' 기준점에 속해있을때에는 거리가 작은것으로 체크한다.
                If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(CenterMinPoint, CenterMaxPoint, SetLine.MinPoint, tPoint_Pillar) Then
                    Dim tLength As Double = Common.AutoCad.Geometry.GetLineLength2d(SetLine.MinPoint, tPoint_Pillar)
                    If tMin_Length = 0 Then
                        tMin_Index = Index
                        tMin_Point = tPoint_Pillar
                        tMin_Length = tLength
                    Else
                        If tMin_Length > tLength Then
                            tMin_Index = Index
                            tMin_Point = tPoint_Pillar
                            tMin_Length = tLength
                        End If
                    End If
                Else
                    If RalriLia.RalriLiaGeometry.gfIsIntersectBoxLine(CenterMinPoint, CenterMaxPoint, SetLine.MaxPoint, tPoint_Pillar) Then
                        Dim tLength As Double = Common.AutoCad.Geometry.GetLineLength2d(SetLine.MaxPoint, tPoint_Pillar)
                        If tMax_Length = 0 Then
                            tMax_Index = Index
                            tMax_Point = tPoint_Pillar
                            tMax_Length = tLength
                        Else
                            If tMax_Length > tLength Then
                                tMax_Index = Index
                                tMax_Point = tPoint_Pillar
                                tMax_Length = tLength
                            End If
                        End If
                    End If
                End If
            End If
        Next

        Dim tIsMinFix As Boolean = False
        Dim tIsMaxFix As Boolean = False

        ' tMin_Index, tMax_Index 체크되어 있으면 에정한 선분 교차점 구한다.
        ' tMin_Index 기준점 속해 있는경우
        If tMin_Index > -1 Then
            ' 기둥 폴리선
            Dim tPillar As _Pillar

            ' Intersects the pillar box with the segment from SetLine.MinPoint to the diagonal
            ' crossing. The box point nearest MinPoint, the face met first, becomes the new
            ' MaxPoint.
            tPillar = PillarList(tMin_Index)

            ' 교점을 구한다.
            Dim tResults As List(Of Point3d) = RalriLia.RalriLiaGeometry.gfGetIntersectsBoxLine(tPillar.MinPoint, tPillar.MaxPoint, SetLine.MinPoint, tMin_Point)

            ' 속해있는 교점이 없거나 같으면 Pass
            If tResults.Count > 0 Then
                Dim tGoalD As Point3d = Nothing
                Dim tLen As Double = 0

                For Each aPoint As Point3d In tResults
                    Dim tTmpLen As Double = Common.AutoCad.Geometry.GetLineLength2d(SetLine.MinPoint, aPoint)
                    If tLen = 0 Then
                        tLen = tTmpLen
                        tGoalD = aPoint
                    Else
                        If tLen > tTmpLen Then
                            tLen = tTmpLen
                            tGoalD = aPoint
                        End If
                    End If
                Next

                tSetLine_MaxPoint = tGoalD
                tIsMinFix = True
            End If
        End If

        ' Same face search for the pillar on the MinPoint side, measured from SetLine.MaxPoint;
        ' the result replaces MinPoint.
        If tMax_Index > -1 Then
            ' 기둥 폴리선
            Dim tPillar As _Pillar

            tPillar = PillarList(tMax_Index)

            Dim Results As List(Of Point3d) = RalriLia.RalriLiaGeometry.gfGetIntersectsBoxLine(tPillar.MinPoint, tPillar.MaxPoint, SetLine.MaxPoint, tMax_Point)

            If Results.Count > 0 Then
                Dim tGoalD As Point3d = Nothing
                Dim tLen As Double = 0

                For Each aPoint As Point3d In Results
                    Dim tTmpLen As Double = Common.AutoCad.Geometry.GetLineLength2d(SetLine.MaxPoint, aPoint)
                    If tLen = 0 Then
                        tLen = tTmpLen
                        tGoalD = aPoint
                    Else
                        If tLen > tTmpLen Then
                            tLen = tTmpLen
                            tGoalD = aPoint
                        End If
                    End If
                Next

                tSetLine_MinPoint = tGoalD
                tIsMaxFix = True
            End If
        End If

        Dim tCompareResults(1) As _ComparePoint
        tCompareResults(0) = New _ComparePoint(tSetLine_MinPoint, tIsMaxFix)
        tCompareResults(1) = New _ComparePoint(tSetLine_MaxPoint, tIsMinFix)

        Return tCompareResults

    End Function

    ''' <summary>
    ''' Returns the LWPolylines on layer "-0002" that touch a crossing window over the area from
    ''' GetCADScreenSize, or Nothing when there are none. A crossing window only finds objects
    ''' within that window, so pillars outside it are not considered.
    ''' </summary>
    Private Function GetPillarPolylineSelectionScreenAll(Editor As Editor) As SelectionSet
        ' 1. 기둥로드 검색
        Dim acTypValAr As TypedValue() =
            {New TypedValue(-4, "<and"),
             New TypedValue(8, "-0002"),
             New TypedValue(0, "LWPolyline"),
             New TypedValue(-4, "and>")}
        Dim acSelFtr As SelectionFilter = New SelectionFilter(acTypValAr)
        Dim tScreenSize As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
        Dim tSelectResult As PromptSelectionResult = Editor.SelectCrossingWindow(tScreenSize.MinPoint, tScreenSize.MaxPoint, acSelFtr)

        If tSelectResult.Status <> PromptStatus.OK Then Return Nothing
        If tSelectResult.Value.Count = 0 Then Return Nothing

        Return tSelectResult.Value

    End Function

    ''' <summary>
    ''' Returns the entities in the screen window that are either LWPolylines on LayerName or Lines
    ''' and LWPolylines on "!임시텍스트" (group 8 is the layer, 0 the type, and -4 brackets the OR and
    ''' AND), or Nothing when there are none.
    ''' </summary>
    Private Function GetPolylineSelectionScreenAllExt(Editor As Editor, LayerName As String) As SelectionSet
        Dim acTypValAr As TypedValue() =
            {
            New TypedValue(-4, "<or"),
            New TypedValue(-4, "<and"),
            New TypedValue(8, LayerName),
            New TypedValue(0, "LWPolyline"),
            New TypedValue(-4, "and>"),
            New TypedValue(-4, "<and"),
            New TypedValue(8, "!임시텍스트"),
            New TypedValue(-4, "<or"),
            New TypedValue(0, "LWPolyline"),
            New TypedValue(0, "Line"),
            New TypedValue(-4, "or>"),
            New TypedValue(-4, "and>"),
            New TypedValue(-4, "or>")
            }

        Dim acSelFtr As SelectionFilter = New SelectionFilter(acTypValAr)
        Dim tScreenSize As Admin.AutoCad.SolAreaBox = Common.AutoCad.Util.GetCADScreenSize(Editor)
        Dim tSelectResult As PromptSelectionResult = Editor.SelectCrossingWindow(tScreenSize.MinPoint, tScreenSize.MaxPoint, acSelFtr)

        If tSelectResult.Status <> PromptStatus.OK Then Return Nothing
        If tSelectResult.Value.Count = 0 Then Return Nothing

        Return tSelectResult.Value

    End Function

    ''' <summary>
    ''' Prompts the user to pick Lines or LWPolylines on any layer. Returns Nothing on cancel or an
    ''' empty pick.
    ''' </summary>
    Private Function GetSelectionLineAndPolyline(Editor As Editor) As SelectionSet
        Dim acTypValAr As TypedValue() =
            {
            New TypedValue(-4, "<or"),
            New TypedValue(0, "Line"),
            New TypedValue(0, "LWPolyline"),
            New TypedValue(-4, "or>")
            }

        Dim acSelFtr As SelectionFilter = New SelectionFilter(acTypValAr)
        Dim tSelectResult As PromptSelectionResult = Editor.GetSelection(acSelFtr)

        If tSelectResult.Status <> PromptStatus.OK Then Return Nothing
        If tSelectResult.Value.Count = 0 Then Return Nothing

        Return tSelectResult.Value

    End Function

    ''' <summary>
    ''' Moves ShortLine sideways by Distance / 2 toward TempCenterLine.MinPoint and returns the
    ''' moved copy, at the same length. Angles are in degrees, as the 90, 180 and 360 arithmetic
    ''' shows. For ShortLine (0,0)-(1000,0) with a center at (0,100) and Distance 200, the result is
    ''' (0,100)-(1000,100).
    ''' </summary>
    Private Function GetRightAngleLine(TempCenterLine As _Line, ShortLine As _Line, Distance As Double) As _Line
        Dim tHalfDis As Double = Distance / 2
        Dim tCenterLineAngle As Double = Common.AutoCad.Geometry.GetAngle(ShortLine.MinPoint, TempCenterLine.MinPoint)
        Dim tOkAngle As Double

        '------------------------------------------------------------------------
        ' xy평면에서 TempCenterLine.MinPoint 가 ShortLine 에 왼쪽에 있으면 True
        '------------------------------------------------------------------------
        If tCenterLineAngle > ShortLine.Angle AndAlso tCenterLineAngle < ShortLine.Angle + 180 Then
            ' A center direction strictly between the line's angle and that angle plus 180 means
            ' the center lies to the left, so the offset turns +90. Any other direction turns -90,
            ' kept within 0 to 360: an angle of 30 gives (360 - 60) Mod 360 = 300.
            tOkAngle = ShortLine.Angle + 90
        Else
            tOkAngle = (360 + (ShortLine.Angle - 90)) Mod 360
        End If

        ' Both ends move by the same angle and distance, so the result stays parallel to
        ' ShortLine.
        Dim tPoint1 As Point3d = RalriLia.RalriLiaGeometry.gfGetMovePoint(ShortLine.MinPoint, tOkAngle, tHalfDis)
        Dim tPoint2 As Point3d = RalriLia.RalriLiaGeometry.gfGetMovePoint(ShortLine.MaxPoint, tOkAngle, tHalfDis)

        Return New _Line(tPoint1, tPoint2)

    End Function

#Region " 슬래브에서 사용 "

    ''' <summary>
    ''' Prompts for any number of LWPolylines on layer "-0004". Returns Nothing on cancel or an
    ''' empty pick.
    ''' </summary>
    Private Function GetSlabUserSelection(Editor As Editor) As SelectionSet
        Dim acTypValAr As TypedValue() =
            {New TypedValue(-4, "<and"),
             New TypedValue(8, "-0004"),
             New TypedValue(0, "LWPolyline"),
             New TypedValue(-4, "and>")}

        Dim acSelOpt As New PromptSelectionOptions()
        acSelOpt.MessageForAdding = vbLf & "슬래브('-0004'레이어) 폴리선 선택: "

        Dim acSelFtr As SelectionFilter = New SelectionFilter(acTypValAr)
        Dim tSelectResult As PromptSelectionResult = Editor.GetSelection(acSelOpt, acSelFtr)

        If tSelectResult.Status <> PromptStatus.OK Then Return Nothing
        If tSelectResult.Value.Count = 0 Then Return Nothing

        Return tSelectResult.Value

    End Function

    ''' <summary>
    ''' Same filter and prompt as GetSlabUserSelection, but SingleOnly ends the prompt after one
    ''' pick.
    ''' </summary>
    Private Function GetSlabOneUserSelection(Editor As Editor) As SelectionSet
        Dim acTypValAr As TypedValue() =
            {New TypedValue(-4, "<and"),
             New TypedValue(8, "-0004"),
             New TypedValue(0, "LWPolyline"),
             New TypedValue(-4, "and>")}

        Dim acSelOpt As New PromptSelectionOptions()
        acSelOpt.MessageForAdding = vbLf & "슬래브('-0004'레이어) 폴리선 선택: "
        acSelOpt.SingleOnly = True

        Dim acSelFtr As SelectionFilter = New SelectionFilter(acTypValAr)
        Dim tSelectResult As PromptSelectionResult = Editor.GetSelection(acSelOpt, acSelFtr)

        If tSelectResult.Status <> PromptStatus.OK Then Return Nothing
        If tSelectResult.Value.Count = 0 Then Return Nothing

        Return tSelectResult.Value

    End Function

    ''' <summary>
    ''' Returns every Text entity on "!솔부호" in the whole drawing through SelectAll, with no screen
    ''' limit, or Nothing if there are none.
    ''' </summary>
    Private Function GetSlabTextSelection(Editor As Editor) As SelectionSet
        Dim acTypValAr As TypedValue() =
            {New TypedValue(-4, "<and"),
             New TypedValue(8, "!솔부호"),
             New TypedValue(0, "Text"),
             New TypedValue(-4, "and>")}

        Dim acSelFtr As SelectionFilter = New SelectionFilter(acTypValAr)
        Dim tSelectResult As PromptSelectionResult = Editor.SelectAll(acSelFtr)

        If tSelectResult.Status <> PromptStatus.OK Then Return Nothing
        If tSelectResult.Value.Count = 0 Then Return Nothing

        Return tSelectResult.Value

    End Function

    ''' <summary>
    ''' Returns the "-0004" LWPolylines touching a crossing window of SnapSize on each side of
    ''' FindPoint, or Nothing. The callers use only Item(0).
    ''' </summary>
    Private Function GetSlabOneScreenSelection(Editor As Editor, FindPoint As Point3d, SnapSize As Double) As SelectionSet
        Dim acTypValAr As TypedValue() =
            {New TypedValue(-4, "<and"),
             New TypedValue(8, "-0004"),
             New TypedValue(0, "LWPolyline"),
             New TypedValue(-4, "and>")}

        Dim CornerPoint1 As New Point3d(FindPoint.X - SnapSize, FindPoint.Y - SnapSize, FindPoint.Z)
        Dim CornerPoint2 As New Point3d(FindPoint.X + SnapSize, FindPoint.Y + SnapSize, FindPoint.Z)

        Dim acSelFtr As SelectionFilter = New SelectionFilter(acTypValAr)
        Dim tSelectResult As PromptSelectionResult = Editor.SelectCrossingWindow(CornerPoint1, CornerPoint2, acSelFtr)

        If tSelectResult.Status <> PromptStatus.OK Then Return Nothing
        If tSelectResult.Value.Count = 0 Then Return Nothing

        Return tSelectResult.Value

    End Function

#End Region

#Region " 객물예산서 "

    ''' <summary>
    ''' Returns the point halfway along the whole path through GetLineCenterPoint_Trace_Length, and
    ''' sets Rotate to the direction, in degrees, of the segment holding it. For the path
    ''' (0,0)-(1000,0)-(1000,1000), the total is 2000 and the result is (1000,0) with the first
    ''' segment's direction.
    ''' </summary>
    Private Function GetLineCenterPoint(Points() As Point3d, ByRef Rotate As Double) As Point3d
        Dim tLength As Double
        Dim MaxIndex As Integer = Points.Length - 1
        Dim PrePoint As Point3d = Points(0)

        For Index As Integer = 1 To MaxIndex
            Dim tPoint As Point3d = Points(Index)

            tLength += Common.AutoCad.Geometry.GetLineLength2d(PrePoint, tPoint)

            PrePoint = tPoint
        Next

        Dim tHalf As Double = tLength / 2

        Return GetLineCenterPoint_Trace_Length(Points, tHalf, Rotate)
    End Function

    ''' <summary>
    ''' Finds the halfway distance like GetLineCenterPoint, then walks back GoLength toward
    ''' Points(0). For (0,0)-(1000,0) and GoLength 240 it returns (260,0).
    ''' </summary>
    Private Function GetLineCenterGoLeftPoint(Points() As Point3d, GoLength As Double, ByRef Rotate As Double) As Point3d
        Dim tLength As Double
        Dim MaxIndex As Integer = Points.Length - 1
        Dim PrePoint As Point3d = Points(0)

        For Index As Integer = 1 To MaxIndex
            Dim tPoint As Point3d = Points(Index)

            tLength += Common.AutoCad.Geometry.GetLineLength2d(PrePoint, tPoint)

            PrePoint = tPoint
        Next

        Dim tHalf As Double = tLength / 2

        Return GetLineCenterPoint_Trace_Length_GoLeft(Points, tHalf, GoLength, Rotate)
    End Function

    ''' <summary>
    ''' Finds the halfway distance, then walks forward GoLength toward the last point. For
    ''' (0,0)-(1000,0) and GoLength 240 it returns (740,0).
    ''' </summary>
    Private Function GetLineCenterGoRightPoint(Points() As Point3d, GoLength As Double, ByRef Rotate As Double) As Point3d
        Dim tLength As Double
        Dim MaxIndex As Integer = Points.Length - 1
        Dim PrePoint As Point3d = Points(0)

        For Index As Integer = 1 To MaxIndex
            Dim tPoint As Point3d = Points(Index)

            tLength += Common.AutoCad.Geometry.GetLineLength2d(PrePoint, tPoint)

            PrePoint = tPoint
        Next

        Dim tHalf As Double = tLength / 2

        Return GetLineCenterPoint_Trace_Length_GoRight(Points, tHalf, GoLength, Rotate)
    End Function

    Private Function GetLineCenterPoint_Trace_Length(Points() As Point3d, Radius As Double, ByRef Rotate As Double) As Point3d
        Dim tLength As Double
        Dim PrePoint As Point3d = Points(0)
        Dim MaxIndex As Integer = Points.Length - 1

        For Index As Integer = 1 To MaxIndex
            Dim tPoint As Point3d = Points(Index)

            Dim tLen As Double = Common.AutoCad.Geometry.GetLineLength2d(PrePoint, tPoint)

            ' The first segment whose running length reaches Radius holds the point, Radius -
            ' tLength in from its start. Rotate is that segment's direction, in degrees.
            If Radius <= tLength + tLen Then
                Rotate = Common.AutoCad.Geometry.GetAngleCAD(PrePoint, tPoint)

                Dim tDis As Double = Radius - tLength

                Return RalriLia.RalriLiaGeometry.gfGetLineOnDistancePoint(PrePoint, tPoint, tDis)
            End If

            tLength += tLen
            PrePoint = tPoint
        Next

        ' If Radius lies past the end of the path, the last point is returned with the direction
        ' of the last segment.
        Rotate = Common.AutoCad.Geometry.GetAngleCAD(Points(MaxIndex - 1), Points(MaxIndex))

        Return Points(MaxIndex)

    End Function

    Private Function GetLineCenterPoint_Trace_Length_GoLeft(Points() As Point3d, Radius As Double, GoLength As Double, ByRef Rotate As Double) As Point3d
        Dim tLength As Double
        Dim PrePoint As Point3d = Points(0)
        Dim tMaxIndex As Integer = Points.Length - 1
        Dim tIndex As Integer

        For Index As Integer = 1 To tMaxIndex
            Dim tPoint As Point3d = Points(Index)

            Dim tLen As Double = Common.AutoCad.Geometry.GetLineLength2d(PrePoint, tPoint)

            If Radius <= tLength + tLen Then
                ' The backward walk starts at the start vertex of the segment holding the
                ' midpoint. PrePoint becomes the midpoint itself.
                tIndex = Index - 1

                Dim tDis As Double = Radius - tLength

                PrePoint = RalriLia.RalriLiaGeometry.gfGetLineOnDistancePoint(PrePoint, tPoint, tDis)

                Exit For
            End If

            tLength += tLen
            PrePoint = tPoint
        Next

        tLength = 0

        For Index As Integer = tIndex To 0 Step -1
            Dim tPoint As Point3d = Points(Index)

            Dim tLen As Double = Common.AutoCad.Geometry.GetLineLength2d(PrePoint, tPoint)

            If GoLength <= tLength + tLen Then
                ' Rotate uses the path's forward direction (from tPoint to PrePoint), so the text
                ' reads the same way as the path even though the walk runs backward.
                Rotate = Common.AutoCad.Geometry.GetAngleCAD(tPoint, PrePoint)

                Dim tDis As Double = GoLength - tLength

                Return RalriLia.RalriLiaGeometry.gfGetLineOnDistancePoint(PrePoint, tPoint, tDis)
            End If

            tLength += tLen
            PrePoint = tPoint
        Next

        ' If GoLength reaches past Points(0), the text goes at Points(0), with the first segment's
        ' direction.
        Rotate = Common.AutoCad.Geometry.GetAngleCAD(Points(0), Points(1))

        Return Points(0)

    End Function

    Private Function GetLineCenterPoint_Trace_Length_GoRight(Points() As Point3d, Radius As Double, GoLength As Double, ByRef Rotate As Double) As Point3d
        Dim tLength As Double
        Dim PrePoint As Point3d = Points(0)
        Dim tMaxIndex As Integer = Points.Length - 1
        Dim tIndex As Integer

        For Index As Integer = 1 To tMaxIndex
            Dim tPoint As Point3d = Points(Index)

            Dim tLen As Double = Common.AutoCad.Geometry.GetLineLength2d(PrePoint, tPoint)

            If Radius <= tLength + tLen Then
                ' The forward walk starts at the end vertex of the segment holding the midpoint,
                ' after the midpoint itself.
                tIndex = Index

                Dim tDis As Double = Radius - tLength

                PrePoint = RalriLia.RalriLiaGeometry.gfGetLineOnDistancePoint(PrePoint, tPoint, tDis)

                Exit For
            End If

            tLength += tLen
            PrePoint = tPoint
        Next

        tLength = 0

        For Index As Integer = tIndex To tMaxIndex
            Dim tPoint As Point3d = Points(Index)

            Dim tLen As Double = Common.AutoCad.Geometry.GetLineLength2d(PrePoint, tPoint)

            If GoLength <= tLength + tLen Then
                Rotate = Common.AutoCad.Geometry.GetAngleCAD(PrePoint, tPoint)

                Dim tDis As Double = GoLength - tLength

                Return RalriLia.RalriLiaGeometry.gfGetLineOnDistancePoint(PrePoint, tPoint, tDis)
            End If

            tLength += tLen
            PrePoint = tPoint
        Next

        ' If GoLength reaches past the last point, the text goes there, with the last segment's
        ' direction.
        Rotate = Common.AutoCad.Geometry.GetAngleCAD(Points(tMaxIndex - 1), Points(tMaxIndex))

        Return Points(tMaxIndex)

    End Function

#End Region

#End Region

#Region " SolRoad(레이어명의 두번째기호가 s인경우) "

#Region " 솔벽체 그리기(-0005 레이어에 솔 사각 박스가 있는경우 중앙폴리선 그리기) "
    ''' <summary>
    ''' For every work area from GetWorkAreasUseFlexHeight, it erases the existing "-0005" polylines
    ''' and draws, for each closed four-vertex polyline on another "-####" layer, a "-0005" line
    ''' joining the midpoints of its shortest side and the side two positions later. Rerunning
    ''' therefore replaces earlier center lines in the same areas. Reports how many lines were
    ''' drawn.
    ''' </summary>
    Public Sub Run_ByRectangle_DrawWall(CommandClassName As String)
        Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim Database As Database = Editor.Document.Database
        Dim tDescription As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)
        Admin.AutoCad.Editor.WriteMessage(Editor, tDescription)

        ' Nothing means there are no work areas: the command reports this and ends before any
        ' transaction starts.
        Dim tSolAreaList() As Admin.AutoCad.SolAreaBox = Admin.AutoCad.SolAreaBox.GetWorkAreasUseFlexHeight
        If tSolAreaList Is Nothing Then
            Editor.WriteMessage(vbLf & tDescription & " 완료 - 솔영역이 없습니다")
            Exit Sub
        End If

        Dim Trans As Transaction = Database.TransactionManager.StartTransaction

        Try
            Dim tAcBlkTblRec As BlockTableRecord = CType(Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
            Dim acLyrTbl As LayerTable = CType(Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite), LayerTable)
            Admin.AutoCad.Layer.CreateLayer(Trans, Database, acLyrTbl, "-0005", 5)

            ' Ids of the erased polylines are collected so ReclaimMemory can be given them after
            ' the commit.
            Dim tNewIds As New ObjectIdCollection
            Dim tSelect As New Admin.AutoCad.SolSelect
            Dim tCount As Integer

            '------------------------------------------------------------------------
            ' -####에서 -0005 선과 솔 사각형 폴리선 찾기
            ' 문, 창문의 경우 폴리선이 2개가 나오고  멀리 떨어져 있는폴리선이 있을것입니다.
            ' 벽체의 중앙폴리선을 그리면서 굵기 -0005에 문창문 폴리선들이 
            ' 삭제되지 않도록 주의 바랍니다.
            '------------------------------------------------------------------------
            For Each tSolArea As Admin.AutoCad.SolAreaBox In tSolAreaList
                ' GetPolylineList receives the transaction, the area and the "-####" layer
                ' pattern, so the entities it returns are open in this transaction.
                Dim tPolylineList As List(Of Entity) = tSelect.GetPolylineList(Editor, Trans, tSolArea, "-####")

                For Each tPolyline As Polyline In tPolylineList
                    If tPolyline.Layer = "-0005" Then
                        tNewIds.Add(tPolyline.ObjectId)
                        ' The polyline was opened for read, so UpgradeOpen is needed before Erase.
                        tPolyline.UpgradeOpen()
                        tPolyline.Erase()
                    Else
                        If tPolyline.Closed = True AndAlso tPolyline.NumberOfVertices = 4 Then
                            ' Returns Nothing unless the segment search finds a shortest side and
                            ' a side two places later. A 3000 x 200 rectangle gives the midpoints
                            ' of its two 200 sides, so the line runs along the long axis.
                            Dim tPoints() As Point3d = GetMinLengthTwoCenterPointAtRect(tPolyline)
                            If tPoints IsNot Nothing Then
                                Dim tNewPolyline As New Polyline
                                With tNewPolyline
                                    .SetDatabaseDefaults()
                                    .AddVertexAt(0, New Point2d(tPoints(0).X, tPoints(0).Y), 0.0, 0.0, 0.0)
                                    .AddVertexAt(1, New Point2d(tPoints(1).X, tPoints(1).Y), 0.0, 0.0, 0.0)
                                    .Layer = "-0005"
                                    .ColorIndex = 5
                                End With

                                tAcBlkTblRec.AppendEntity(tNewPolyline)
                                Trans.AddNewlyCreatedDBObject(tNewPolyline, True)

                                tCount += 1
                            End If
                        End If
                    End If
                Next
            Next

            Trans.Commit()

            ' Called only after Commit, so the erases are already written when the ids are handed
            ' over.
            Common.AutoCad.[Erase].ReclaimMemory(Editor, tNewIds)

            Editor.WriteMessage(vbLf & tDescription & " 완료 (" & tCount.ToString & " 개)")
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, tDescription, ex)
        Finally
            Trans.Dispose()
        End Try

    End Sub

#End Region

#Region " 솔벽체 그리기(중앙폴리선에서 폭만큼 그리기) "
    ''' <summary>
    ''' Draws one closed rectangle per picked line, arc or polyline on a "-####" layer, Width wide
    ''' and Height high. The rectangles are placed side by side to the right of a picked point, in
    ''' _ItemSorter order, keeping each source's layer and color. For widths 3000 and 1500 with
    ''' height 200 from (0,0), they span x 0 to 3000 and 3000 to 4500.
    ''' </summary>
    Public Sub Run_ByThickness_DrawWall(CommandClassName As String)
        Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim Database As Database = Editor.Document.Database
        Dim tDescription As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)
        Admin.AutoCad.Editor.WriteMessage(Editor, tDescription)

        Dim Trans As Transaction = Database.TransactionManager.StartTransaction

        Try
            Dim tAcBlkTblRec As BlockTableRecord = CType(Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
            Dim tSelect As New Admin.AutoCad.SolSelect
            Dim tCount As Integer
            Dim tItems As New List(Of _Item)

            ' 선, 호, 중앙폴리선 선택
            Dim tSelectedSet As SelectionSet = GetPolylineAndLineAndArcList(Editor, "-####")
            ' Exit Sub inside Try still runs Finally, so the uncommitted transaction is disposed.
            If tSelectedSet Is Nothing Then Exit Sub

            Dim tDlg As New PromptPointOptions(vbLf & " 옹벽의 시작점을 선택하세요!")
            Dim tPointResult As PromptPointResult = Editor.GetPoint(tDlg)
            If tPointResult.Status <> PromptStatus.OK Then Exit Sub

            Dim BasePont As Point3d = tPointResult.Value

            For Each tSelectedObject As SelectedObject In tSelectedSet
                Dim tEntity As Entity = CType(Trans.GetObject(tSelectedObject.ObjectId, OpenMode.ForRead), Entity)
                tItems.Add(New _Item(tEntity))
            Next

            ' The sort orders items by layer name, then by lower center Y, then by higher center
            ' X.
            If tItems.Count > 1 Then
                Dim tCompare As New _ItemSorter
                tItems.Sort(tCompare)
            End If

            For Each tItem As _Item In tItems
                ' Items with no positive width or height are skipped, such as zero-thickness
                ' entities (Height is Thickness) or closed non-rectangular polylines (Width -1).
                ' They also take no space in the row.
                If tItem.Width <= 0 OrElse tItem.Height <= 0 Then
                    Continue For
                End If

                Dim tNums As Integer = 3
                Dim tPoints(tNums) As Point3d

                tPoints(0) = BasePont
                tPoints(1) = New Point3d(BasePont.X, BasePont.Y + tItem.Height, BasePont.Z)
                tPoints(2) = New Point3d(BasePont.X + tItem.Width, BasePont.Y + tItem.Height, BasePont.Z)
                tPoints(3) = New Point3d(BasePont.X + tItem.Width, BasePont.Y, BasePont.Z)

                Dim tPolyline As New Polyline
                With tPolyline
                    .SetDatabaseDefaults()

                    For index As Integer = 0 To tNums
                        .AddVertexAt(index, New Point2d(tPoints(index).X, tPoints(index).Y), 0.0, 0.0, 0.0)
                    Next

                    .Closed = True

                    .Layer = tItem.LayerName
                    .ColorIndex = tItem.ColorIndex
                End With

                tAcBlkTblRec.AppendEntity(tPolyline)
                Trans.AddNewlyCreatedDBObject(tPolyline, True)

                tCount += 1

                ' Only X advances, by the width just drawn, so all rectangles share the picked
                ' baseline.
                BasePont = New Point3d(BasePont.X + tItem.Width, BasePont.Y, BasePont.Z)
            Next

            Trans.Commit()

            Editor.WriteMessage(vbLf & tDescription & " 완료 (" & tCount.ToString & " 개)")

        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, tDescription, ex)
        Finally
            Trans.Dispose()
        End Try

    End Sub

#End Region

#Region " 솔벽체 그리기(중앙폴리선기준으로 두께 설정해서 그리기) "
    ''' <summary>
    ''' The largest closed polyline among the picks is taken as the center box. It is laid out first
    ''' as a "-0001" rectangle sized long side by short side. Each of its segments follows as a
    ''' "-0002" item with the box's Thickness as height, reduced by any picked entity lying on that
    ''' segment. The other picks are laid out too, all sorted by _ItemSorter, in one row from the
    ''' picked point.
    ''' </summary>
    Public Sub Run_ByThickness_Finish(CommandClassName As String)
        Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim Database As Database = Editor.Document.Database
        Dim tDescription As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)
        Admin.AutoCad.Editor.WriteMessage(Editor, tDescription)

        Dim Trans As Transaction = Database.TransactionManager.StartTransaction

        Try
            Dim tAcBlkTblRec As BlockTableRecord = CType(Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
            Dim tSelect As New Admin.AutoCad.SolSelect
            Dim tCount As Integer

            ' 선, 호, 중앙폴리선 선택
            Dim tSelectedSet As SelectionSet = GetPolylineAndLineAndArcList(Editor, "-####")
            If tSelectedSet Is Nothing Then Exit Sub

            Dim tDlg As New PromptPointOptions(vbLf & " 옹벽의 시작점을 선택하세요!")
            Dim tPointResult As PromptPointResult = Editor.GetPoint(tDlg)
            If tPointResult.Status <> PromptStatus.OK Then Exit Sub

            Dim BasePont As Point3d = tPointResult.Value

            Dim tEntitys As New List(Of Entity)

            For Each tSelectedObject As SelectedObject In tSelectedSet
                Dim tEntity As Entity = CType(Trans.GetObject(tSelectedObject.ObjectId, OpenMode.ForRead), Entity)
                tEntitys.Add(tEntity)
            Next

            '------------------------------------------------------------------------
            ' 가장 큰면적의 닫힌 폴리선찾는다.
            '------------------------------------------------------------------------
            Dim tCentherBox_Index As Integer = GetMostAreaPolylineIndex(tEntitys)
            If tCentherBox_Index = -1 Then
                MessageBox.Show("닫힌 중앙 폴리선이 없습니다.")
                Exit Sub
            End If

            ' 중앙 폴리선
            Dim tCentherBox As Polyline = CType(tEntitys(tCentherBox_Index), Polyline)

            ' 중앙폴리선을 제거
            tEntitys.RemoveAt(tCentherBox_Index)

            '------------------------------------------------------------------------
            ' 중앙 폴리선에서 호와 선분의 단면 속성을 만든다.
            ' 입력박스의  Height 로 호적용(기둥과 겹치지 않는 부분 삭제됨)
            '------------------------------------------------------------------------
            Dim tSegmentList As List(Of _Item) = GetSegmentItemList(tCentherBox)
            If tSegmentList.Count = 0 Then
                MessageBox.Show("닫힌 중앙 폴리선에 선/호 단락이 없습니다.")
                Exit Sub
            End If

            ' 03. 중앙폴리선의 면적에서 장변과 단변을 구한다.
            Dim tLongSide As Double
            Dim tShortSide As Double

            ' The long and short sides come from Admin.Rule.GetLongShortSide, using the box's
            ' horizontal span, vertical span and area. Either result at zero or below ends the
            ' command.
            Admin.Rule.GetLongShortSide(Common.AutoCad.Util.GetHorizontal(tCentherBox),
                               Common.AutoCad.Util.GetVertical(tCentherBox),
                               tCentherBox.Area,
                               tLongSide,
                               tShortSide)

            If tLongSide <= 0 OrElse tShortSide <= 0 Then
                MessageBox.Show("중앙 폴리선에서 장변과 단변을 구할 수 없습니다.")
                Exit Sub
            End If

            ' 중앙 단면 속성 생성
            Dim tCentherSection As New _Item(False, "-0001", tCentherBox.ColorIndex, tLongSide, tShortSide, 0, Nothing, Nothing, Nothing)

            ' 주변 단면 속성 생성
            Dim tLineItems As New List(Of _Item)

            ' Every remaining pick becomes an item. SetOverLap then subtracts the height of each
            ' one that lies exactly on a center-box segment from that segment's height.
            For Each tLineEntity As Entity In tEntitys
                tLineItems.Add(New _Item(tLineEntity))
            Next

            ' 호값 설정
            SetOverLap(tSegmentList, tLineItems)

            ' 리스트 합치기
            tLineItems.AddRange(tSegmentList)

            ' 리스트 소트
            If tLineItems.Count > 1 Then
                ' Segment items and other picks are sorted together.
                Dim tCompare As New _ItemSorter
                tLineItems.Sort(tCompare)
            End If

            ' 리스트 합치기
            Dim tList As New List(Of _Item)

            ' 중앙단면 추가
            tList.Add(tCentherSection)

            ' The center section stays first in the row because it is added before the sorted
            ' list.
            tList.AddRange(tLineItems)

            For Each tItem As _Item In tList
                If tItem.Width <= 0 OrElse tItem.Height <= 0 Then
                    Continue For
                End If

                Dim tNums As Integer = 3
                Dim tPoints(tNums) As Point3d

                tPoints(0) = BasePont
                tPoints(1) = New Point3d(BasePont.X, BasePont.Y + tItem.Height, BasePont.Z)
                tPoints(2) = New Point3d(BasePont.X + tItem.Width, BasePont.Y + tItem.Height, BasePont.Z)
                tPoints(3) = New Point3d(BasePont.X + tItem.Width, BasePont.Y, BasePont.Z)

                Dim tPolyline As New Polyline
                With tPolyline
                    .SetDatabaseDefaults()

                    For Index As Integer = 0 To tNums
                        .AddVertexAt(Index, New Point2d(tPoints(Index).X, tPoints(Index).Y), 0.0, 0.0, 0.0)
                    Next

                    .Closed = True

                    .Layer = tItem.LayerName
                    .ColorIndex = tItem.ColorIndex
                End With

                tAcBlkTblRec.AppendEntity(tPolyline)
                Trans.AddNewlyCreatedDBObject(tPolyline, True)

                tCount += 1

                BasePont = New Point3d(BasePont.X + tItem.Width, BasePont.Y, BasePont.Z)
            Next


            Trans.Commit()
            Editor.WriteMessage(vbLf & tDescription & " 완료 (" & tCount.ToString & " 개)")

        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, tDescription, ex)
        Finally
            Trans.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' For every segment item, the height of any check item that has a segment with the same sorted
    ''' ends and the same center is subtracted, and matches add up. A segment of thickness 300
    ''' overlaid by a line of thickness 100 ends at 200. Only the first segment of each main item is
    ''' compared; GetSegmentItemList builds these items with exactly one.
    ''' </summary>
    Private Sub SetOverLap(MainList As List(Of _Item), CheckList As List(Of _Item))
        For Each MainItem As _Item In MainList
            For Each CheckItem As _Item In CheckList
                Dim tSegment1 As _Segment = MainItem.SegmentList(0)

                For Each tSegment2 As _Segment In CheckItem.SegmentList
                    If Common.AutoCad.Geometry.EqualPoint2d(tSegment1.SortPoint1, tSegment2.SortPoint1) _
                        AndAlso Common.AutoCad.Geometry.EqualPoint2d(tSegment1.SortPoint2, tSegment2.SortPoint2) _
                        AndAlso Common.AutoCad.Geometry.EqualPoint2d(tSegment1.CenterPoint, tSegment2.CenterPoint) Then
                        MainItem.SetHeight(MainItem.Height - CheckItem.Height)
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns the index of the closed polyline with the largest area, or -1 when none has an area
    ''' above zero. On equal areas the first one is kept, because only a strictly larger area
    ''' replaces it.
    ''' </summary>
    Private Function GetMostAreaPolylineIndex(EntityList As List(Of Entity)) As Integer
        Dim tArea As Double
        Dim tIndex As Integer = -1

        For I As Integer = 0 To EntityList.Count - 1
            Dim tEntity As Entity = EntityList(I)

            If TypeOf tEntity Is Polyline Then
                Dim tPolyline As Polyline = CType(tEntity, Polyline)
                If tPolyline.Closed AndAlso tArea < tPolyline.Area Then
                    tArea = tPolyline.Area
                    tIndex = I
                End If
            End If
        Next

        Return tIndex

    End Function

    ''' <summary>
    ''' Builds one "-0002" item per line or arc segment, with the polyline's color. Width and area
    ''' are the segment length and height is the polyline's Thickness. Other segment types add no
    ''' item.
    ''' </summary>
    Private Function GetSegmentItemList(Polyline As Polyline) As List(Of _Item)
        Dim tList As New List(Of _Item)
        Dim tLayerName As String = "-0002"
        Dim tColorIndex As Integer = Polyline.ColorIndex
        Dim tThickness As Double = Polyline.Thickness

        For Index As Integer = 0 To Polyline.NumberOfVertices - 1
            Select Case Polyline.GetSegmentType(Index)
                Case SegmentType.Line
                    Dim tLine As LineSegment3d = Polyline.GetLineSegmentAt(Index)
                    Dim dDistance As Double = tLine.Length
                    Dim dArea As Double = dDistance
                    Dim tCenterPoint As Point3d = Common.AutoCad.Geometry.GetCenter2d(tLine.StartPoint, tLine.EndPoint)

                    Dim tItem As New _Item(False, tLayerName, tColorIndex, dDistance, tThickness, dArea, tCenterPoint, tLine.StartPoint, tLine.EndPoint)

                    tList.Add(tItem)
                Case SegmentType.Arc
                    Dim tArc As CircularArc3d = Polyline.GetArcSegmentAt(Index)
                    ' An arc's length comes from GetArcLengthByRadian with the radius and EndAngle
                    ' of the CircularArc3d. Its center point comes from gfGetArcOnCenter.
                    Dim dDistance As Double = Common.AutoCad.Geometry.GetArcLengthByRadian(tArc.Radius, tArc.EndAngle)
                    Dim dArea As Double = dDistance
                    Dim tCenterPoint As Point3d = RalriLia.RalriLiaGeometry.gfGetArcOnCenter(tArc.StartAngle, tArc.EndAngle, tArc.Radius, tArc.Center)

                    Dim tItem As New _Item(True, tLayerName, tColorIndex, dDistance, tThickness, dArea, tCenterPoint, Common.AutoCad.Version.CircularArc_StartPoint(tArc), Common.AutoCad.Version.CircularArc_EndPoint(tArc))

                    tList.Add(tItem)
            End Select
        Next

        Return tList

    End Function

    ''' <summary>
    ''' Prompts for LWPolylines, Lines or Arcs on LayerName, which callers pass as "-####" for any
    ''' dash-and-four-digit layer. Returns Nothing on cancel or an empty pick.
    ''' </summary>
    Private Function GetPolylineAndLineAndArcList(Editor As Editor, LayerName As String) As SelectionSet
        Dim tResultList As New List(Of TypedValue)
        tResultList.Add(New TypedValue(-4, "<and"))
        tResultList.Add(New TypedValue(8, LayerName))
        tResultList.Add(New TypedValue(-4, "<or"))
        tResultList.Add(New TypedValue(0, "LWPolyline"))
        tResultList.Add(New TypedValue(0, "Line"))
        tResultList.Add(New TypedValue(0, "Arc"))
        tResultList.Add(New TypedValue(-4, "or>"))
        tResultList.Add(New TypedValue(-4, "and>"))
        Dim acSelFtr As SelectionFilter = New SelectionFilter(tResultList.ToArray)
        Dim tSelectResult As PromptSelectionResult = Editor.GetSelection(acSelFtr)

        If tSelectResult.Status <> PromptStatus.OK Then Return Nothing
        If tSelectResult.Value.Count = 0 Then Return Nothing

        Return tSelectResult.Value

    End Function

#End Region

#Region " 닫힌 폴리선에서 중앙점 구하기 "
    ''' <summary>
    ''' Keeps the line and arc segments whose rounded length is above zero, finds the shortest, and
    ''' pairs it with the segment two positions later. It returns the Center of both, or Nothing
    ''' when fewer than two segments remain or that position does not exist. On equal lengths the
    ''' first shortest is kept.
    ''' </summary>
    Private Function GetMinLengthTwoCenterPointAtRect(Polyline As Polyline) As Point3d()
        Dim tLineDic As New List(Of _LineArcSegment)
        Dim tIndex As Integer
        Dim tMinLen As Double

        With Polyline
            For Index As Integer = 0 To .NumberOfVertices - 1
                Select Case .GetSegmentType(Index)
                    Case SegmentType.Line
                        Dim Segment As New _LineArcSegment(.GetLineSegmentAt(Index), Index)
                        If Segment.Length > 0 Then
                            tLineDic.Add(Segment)
                        End If
                    Case SegmentType.Arc
                        Dim Segment As New _LineArcSegment(.GetArcSegmentAt(Index), Index, .GetBulgeAt(Index))
                        If Segment.Length > 0 Then
                            tLineDic.Add(Segment)
                        End If
                End Select
            Next

            If tLineDic.Count < 2 Then Return Nothing

            tIndex = 0
            tMinLen = tLineDic(0).Length

            For I As Integer = 1 To tLineDic.Count - 1
                Dim aSegment As _LineArcSegment = tLineDic(I)
                If aSegment.Length < tMinLen Then
                    tMinLen = aSegment.Length
                    tIndex = I
                End If
            Next

            ' The Mod 4 counts positions in the filtered list, which matches the polyline's sides
            ' only when all four sides were kept.
            Dim tPick As Integer = (tIndex + 2) Mod 4
            If tPick >= tLineDic.Count Then Return Nothing

            Return {tLineDic(tIndex).Center, tLineDic(tPick).Center}
        End With

    End Function

#End Region

    ''' <summary>
    ''' Holds the start and end of a Line or Polyline as given, unlike _Line, which reorders and
    ''' rounds them, plus a Done flag.
    ''' </summary>
    Friend Class _LineLight
        Public StartPoint As Point3d
        Public EndPoint As Point3d
        Public Done As Boolean

        Public Sub New(StartPoint As Point3d, EndPoint As Point3d)
            Me.StartPoint = StartPoint
            Me.EndPoint = EndPoint
        End Sub

        Public Sub New(Line As Line)
            StartPoint = Line.StartPoint
            EndPoint = Line.EndPoint
        End Sub

        Public Sub New(Polyline As Polyline)
            StartPoint = Polyline.StartPoint
            EndPoint = Polyline.EndPoint
        End Sub

    End Class

    ''' <summary>
    ''' Holds one candidate end from the FindPointSet helpers. IsFix is True when Point is a found
    ''' crossing rather than the unchanged end of the offset line.
    ''' </summary>
    Private Class _ComparePoint
        Public Point As Point3d
        Public IsFix As Boolean

        Public Sub New(Point As Point3d, IsFix As Boolean)
            Me.Point = Point
            Me.IsFix = IsFix
        End Sub
    End Class

    ' 기둥
    Private Class _Pillar
        Public MinPoint As Point3d
        Public MaxPoint As Point3d

        ''' <summary>
        ''' A pillar is reduced to the min and max corners of its geometric extents. Both the
        ''' diagonal test and the face search in PillarFindPointSet work on this box.
        ''' </summary>
        Public Sub New(ByRef Polyline As Polyline)
            MinPoint = Polyline.GeometricExtents.MinPoint
            MaxPoint = Polyline.GeometricExtents.MaxPoint
        End Sub

        Public Sub New(MinPoint As Point3d, MaxPoint As Point3d)
            Me.MinPoint = MinPoint
            Me.MaxPoint = MaxPoint
        End Sub
    End Class

    ' 직선
    Private Class _Line
        ''' <summary>
        ''' Holds the ends as ordered and rounded by gfPoint3dMinRound4 and gfPoint3dMaxRound4, plus
        ''' the 2D length and the angle from MinPoint to MaxPoint. Angle is what LineFindPointSet
        ''' compares and what GetRightAngleLine measures its side test against.
        ''' </summary>
        Public MinPoint As Point3d
        Public MaxPoint As Point3d
        Public Length As Double
        Public Angle As Double
        Public Done As Boolean

        Public Sub New(ByRef Line As Line)
            With Line
                MinPoint = RalriLia.RalriLiaGeometry.gfPoint3dMinRound4(.StartPoint, .EndPoint)
                MaxPoint = RalriLia.RalriLiaGeometry.gfPoint3dMaxRound4(.StartPoint, .EndPoint)
                Length = Common.AutoCad.Geometry.GetLineLength2d(MinPoint, MaxPoint)
                Angle = Common.AutoCad.Geometry.GetAngle(MinPoint, MaxPoint)
            End With
        End Sub

        Public Sub New(ByRef Polyline As Polyline)
            With Polyline
                MinPoint = RalriLia.RalriLiaGeometry.gfPoint3dMinRound4(.StartPoint, .EndPoint)
                MaxPoint = RalriLia.RalriLiaGeometry.gfPoint3dMaxRound4(.StartPoint, .EndPoint)
                Length = Common.AutoCad.Geometry.GetLineLength2d(MinPoint, MaxPoint)
                Angle = Common.AutoCad.Geometry.GetAngle(MinPoint, MaxPoint)
            End With
        End Sub

        Public Sub New(Point1 As Point3d, Point2 As Point3d)
            MinPoint = RalriLia.RalriLiaGeometry.gfPoint3dMinRound4(Point1, Point2)
            MaxPoint = RalriLia.RalriLiaGeometry.gfPoint3dMaxRound4(Point1, Point2)
            Length = Common.AutoCad.Geometry.GetLineLength2d(MinPoint, MaxPoint)
            Angle = Common.AutoCad.Geometry.GetAngle(MinPoint, MaxPoint)
        End Sub

    End Class

    Private Class _LineArcSegment
        Public _Length As Double
        Public _Center As Point3d
        ''' <summary>
        ''' CInt rounds to the nearest integer, with halves going to even, so 0.4 becomes 0 and 2.5
        ''' becomes 2. Segments under half a unit therefore count as zero length and are dropped in
        ''' GetMinLengthTwoCenterPointAtRect.
        ''' </summary>
        Public ReadOnly Property Length As Integer
            Get
                Return CInt(_Length)
            End Get
        End Property
        Public ReadOnly Property Center As Point3d
            Get
                Return _Center
            End Get
        End Property

        Private _SegmentIndex As Integer
        Public ReadOnly Property SegmentIndex As Integer
            Get
                Return _SegmentIndex
            End Get
        End Property

        Public Sub New(LineSegment As LineSegment3d, SegmentIndex As Integer)
            _SegmentIndex = SegmentIndex
            _Length = Common.AutoCad.Geometry.GetLineLength2d(LineSegment.StartPoint, LineSegment.EndPoint)
            _Center = Common.AutoCad.Geometry.GetCenter2d(LineSegment.StartPoint, LineSegment.EndPoint)
        End Sub

        Public Sub New(CircularArc As CircularArc3d, SegmentIndex As Integer, Bulge As Double)
            With CircularArc
                _SegmentIndex = SegmentIndex
                _Length = Common.AutoCad.Geometry.GetArcLengthByRadian(.Radius, .EndAngle)

                ' For an arc, _Center is a point on the arc, not its midpoint: the start direction
                ' turned by one fifth of EndAngle, and turned the other way when Bulge is
                ' negative. With EndAngle π/2 that is π/10 past the start direction.
                Dim tStartRadian As Double = Common.AutoCad.Geometry.GetRadianFromDegree(Common.AutoCad.Geometry.GetAngleCAD(.Center, .StartPoint))
                Dim tPoint As Double = .EndAngle * 0.2

                If Bulge < 0 Then
                    tPoint = -tPoint
                End If

                Dim tResultRadian As Double = tStartRadian + tPoint

                _Center = New Point3d(.Center.X + Math.Cos(tResultRadian) * .Radius, .Center.Y + Math.Sin(tResultRadian) * .Radius, .Center.Z)

            End With
        End Sub

    End Class

    Private Class _Segment
        Private _SortPoint1 As Point3d
        Public ReadOnly Property SortPoint1 As Point3d
            Get
                Return _SortPoint1
            End Get
        End Property

        Private _SortPoint2 As Point3d
        Public ReadOnly Property SortPoint2 As Point3d
            Get
                Return _SortPoint2
            End Get
        End Property

        Private _CenterPoint As Point3d
        Public ReadOnly Property CenterPoint As Point3d
            Get
                Return _CenterPoint
            End Get
        End Property

        ''' <summary>
        ''' Stores the two ends in a fixed order, by X, or by Y when EqualValue finds the X values
        ''' equal, using gfThanBigValue. Two segments with the same ends drawn in opposite
        ''' directions therefore compare equal in SetOverLap.
        ''' </summary>
        Public Sub New(StartPoint As Point3d, EndPoint As Point3d, CenterPoint As Point3d)
            If Common.AutoCad.Geometry.EqualValue(StartPoint.X, EndPoint.X) Then
                If RalriLia.RalriLiaGeometry.gfThanBigValue(StartPoint.Y, EndPoint.Y) Then
                    _SortPoint1 = StartPoint
                    _SortPoint2 = EndPoint
                Else
                    _SortPoint1 = EndPoint
                    _SortPoint2 = StartPoint
                End If
            Else
                If RalriLia.RalriLiaGeometry.gfThanBigValue(StartPoint.X, EndPoint.X) Then
                    _SortPoint1 = StartPoint
                    _SortPoint2 = EndPoint
                Else
                    _SortPoint1 = EndPoint
                    _SortPoint2 = StartPoint
                End If
            End If

            _CenterPoint = CenterPoint
        End Sub

    End Class

    Private Class _ItemSorter
        Implements IComparer(Of _Item)

        ''' <summary>
        ''' Orders by layer name first, using String.CompareTo, which is culture-sensitive. Then
        ''' lower center Y comes first, then higher center X, with the gfThan tests deciding each
        ''' step; items that pass none of these tests return 0.
        ''' </summary>
        Friend Function Compare(a As _Item, b As _Item) As Integer Implements IComparer(Of _Item).Compare
            ' 1. 레이어명 우선
            Dim CompareLayer As Integer = a.LayerName.CompareTo(b.LayerName)

            If CompareLayer <> 0 Then Return CompareLayer

            ' 2. Y값 낮은것이 우선
            If RalriLia.RalriLiaGeometry.gfThanSmallValue(a.CenterPoint.Y, b.CenterPoint.Y) Then
                Return -1
            End If

            If RalriLia.RalriLiaGeometry.gfThanBigValue(a.CenterPoint.Y, b.CenterPoint.Y) Then
                Return +1
            End If

            ' 3. X값 높은것이 우선
            If RalriLia.RalriLiaGeometry.gfThanBigValue(a.CenterPoint.X, b.CenterPoint.X) Then
                Return -1
            End If

            If RalriLia.RalriLiaGeometry.gfThanSmallValue(a.CenterPoint.X, b.CenterPoint.X) Then
                Return +1
            End If

            Return 0
        End Function

    End Class

    ''' <summary>
    ''' A section item for the layouts: layer, color, width, height, area, a center point for
    ''' sorting and the segments used for overlap matching. Only SetHeight changes it after
    ''' construction.
    ''' </summary>
    Private Class _Item
        Private _IsArc As Boolean
        Public ReadOnly Property IsArc As Boolean
            Get
                Return _IsArc
            End Get
        End Property

        Private _LayerName As String
        Public ReadOnly Property LayerName As String
            Get
                Return _LayerName
            End Get
        End Property

        Private _ColorIndex As Integer
        Public ReadOnly Property ColorIndex As Integer
            Get
                Return _ColorIndex
            End Get
        End Property

        Private _Width As Double
        Public ReadOnly Property Width As Double
            Get
                Return _Width
            End Get
        End Property

        Private _Height As Double
        Public ReadOnly Property Height As Double
            Get
                Return _Height
            End Get
        End Property

        Private _Area As Double
        Public ReadOnly Property Area As Double
            Get
                Return _Area
            End Get
        End Property

        Private _CenterPoint As Point3d
        Public ReadOnly Property CenterPoint As Point3d
            Get
                Return _CenterPoint
            End Get
        End Property

        Private _SegmentList As List(Of _Segment)
        Public ReadOnly Property SegmentList As List(Of _Segment)
            Get
                Return _SegmentList
            End Get
        End Property

        ' 라인/호/중앙폴리선
        Public Sub New(Entity As Entity)
            ' A Line or Arc gives width and area from its length, height from Thickness, and one
            ' segment. A closed polyline gives width from gfGetMostLongSegmentLength when
            ' gfIsRectangle accepts it, or -1 otherwise, with its area; an open one gives its
            ' length. Every polyline contributes one segment per line or arc piece, centered on
            ' its extents. Other entity types leave the width at 0 and the segment list empty.
            _LayerName = Entity.Layer
            _ColorIndex = Entity.ColorIndex

            _SegmentList = New List(Of _Segment)

            Select Case True
                Case TypeOf Entity Is Line
                    Dim tLine As Line = CType(Entity, Line)

                    _Width = tLine.Length
                    _Height = tLine.Thickness
                    _Area = tLine.Length

                    _CenterPoint = Common.AutoCad.Geometry.GetCenter2d(tLine.StartPoint, tLine.EndPoint)

                    _SegmentList.Add(New _Segment(tLine.StartPoint, tLine.EndPoint, _CenterPoint))
                Case TypeOf Entity Is Arc
                    _IsArc = True
                    Dim tArc As Arc = CType(Entity, Arc)

                    _Width = tArc.Length
                    _Height = tArc.Thickness
                    _Area = tArc.Length

                    _CenterPoint = RalriLia.RalriLiaGeometry.gfGetArcOnCenter(tArc)

                    _SegmentList.Add(New _Segment(tArc.StartPoint, tArc.EndPoint, _CenterPoint))
                Case TypeOf Entity Is Polyline
                    Dim tPolyline As Polyline = CType(Entity, Polyline)

                    _Height = tPolyline.Thickness

                    If tPolyline.Closed Then
                        ' 중앙 폴리선
                        If RalriLia.RalriLiaGeometry.gfIsRectangle(tPolyline) Then
                            _Width = RalriLia.RalriLiaGeometry.gfGetMostLongSegmentLength(tPolyline)
                        Else
                            ' The -1 width makes both layout commands skip closed polylines that
                            ' are not rectangles.
                            _Width = -1
                        End If
                        _Area = tPolyline.Area
                    Else
                        _Width = tPolyline.Length
                        _Area = tPolyline.Length
                    End If

                    _CenterPoint = Common.AutoCad.Geometry.GetCenter2d(tPolyline.GeometricExtents.MinPoint, tPolyline.GeometricExtents.MaxPoint)

                    For Index As Integer = 0 To tPolyline.NumberOfVertices - 1
                        Select Case tPolyline.GetSegmentType(Index)
                            Case SegmentType.Line
                                Dim tLine As LineSegment3d = tPolyline.GetLineSegmentAt(Index)
                                Dim tSegmentCenter As Point3d = Common.AutoCad.Geometry.GetCenter2d(tLine.StartPoint, tLine.EndPoint)

                                _SegmentList.Add(New _Segment(tLine.StartPoint, tLine.EndPoint, tSegmentCenter))
                            Case SegmentType.Arc
                                Dim tArc As CircularArc3d = tPolyline.GetArcSegmentAt(Index)
                                Dim tSegmentCenter As Point3d = RalriLia.RalriLiaGeometry.gfGetArcOnCenter(tArc.StartAngle, tArc.EndAngle, tArc.Radius, tArc.Center)

                                _SegmentList.Add(New _Segment(Common.AutoCad.Version.CircularArc_StartPoint(tArc), Common.AutoCad.Version.CircularArc_EndPoint(tArc), tSegmentCenter))
                        End Select
                    Next

            End Select

        End Sub

        ''' <summary>
        ''' Builds an item from computed values, as for the center section and the center-box
        ''' segments. Its single segment is built from StartPoint and EndPoint around BasePoint,
        ''' which is the one SetOverLap compares.
        ''' </summary>
        Public Sub New(IsArc As Boolean, LayerName As String, ColorIndex As Integer, Width As Double, Height As Double, Area As Double, BasePoint As Point3d, StartPoint As Point3d, EndPoint As Point3d)
            _IsArc = IsArc
            _LayerName = LayerName
            _ColorIndex = ColorIndex
            _Width = Width
            _Height = Height
            _Area = Area
            _CenterPoint = BasePoint

            _SegmentList = New List(Of _Segment)
            _SegmentList.Add(New _Segment(StartPoint, EndPoint, _CenterPoint))
        End Sub

        ''' <summary>
        ''' SetOverLap uses this to lower a segment's height by the heights of entities lying on it;
        ''' the value may drop to zero or below, and the layout then skips the item.
        ''' </summary>
        Public Sub SetHeight(Height As Double)
            _Height = Height
        End Sub

    End Class

#End Region

End Class
End Namespace
