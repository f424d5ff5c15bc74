' Connects block references with polylines and reshapes existing polylines between straight,
' right-angle and detour forms in the active AutoCAD drawing. LinkPolyline prompts for blocks one
' after another. For each new pick it seeds a two-vertex polyline between the previous and current
' insertion points, and RemakePolyline rewrites that polyline's vertices for the chosen
' DrawMethod, optionally rounding corners through gfConvertCornerChamfer. ConvertInverse passes
' each picked polyline to ConvertInversePolyline3 or ConvertInversePolyline5, which classify its
' end points and current shape and call RemakePolyline with a new shape. The corner-rounding
' commands read their radius from the ChamferRadius setting through GetSetting, and every edit is
' committed only after it completes inside a transaction.
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.RalriLia
Imports System.Math
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Namespace RalriLia
''' <summary>
''' Has no fields; each public Sub is a self-contained command that takes the active document's
''' editor and database when it starts.
''' </summary>
Friend Class cCmd_BlockLinkPolyline
    ''' <summary>
    ''' Shapes that RemakePolyline can build. Direct keeps the two ends. RightAngleX runs
    ''' horizontally then vertically, and RightAngleY vertically then horizontally. The Round values
    ''' make a three-segment detour 400 units beyond the higher end, the lower end, the leftmost end
    ''' or the rightmost end.
    ''' </summary>
    Public Enum DrawMethod As Integer
        Direct = 0
        RightAngleX = 1
        RightAngleY = 2
        RoundUp = 3
        RoundDown = 4
        RoundLeft = 5
        RoundRight = 6
    End Enum

    Public Enum CurveEnum As Integer
        Straight = 0
        Round1
        Round2
    End Enum


    ''' <summary>
    ''' Runs a chained linking command. The first pick fixes a start block, and each later pick
    ''' draws one polyline from the previous block's insertion point to the new one; that new block
    ''' then starts the next link, so picks A, B, C give A–B and B–C. Picking stops on cancel, an
    ''' empty pick or any other non-OK status, and an exception ends the command after reporting how
    ''' many links were drawn.
    ''' </summary>
    Public Sub LinkPolyline(ByVal DrawMethod As DrawMethod)
        UpdateScreen()
        Dim Editor As Editor = DocumentManager.MdiActiveDocument.Editor
        Dim CommandDescription As String
        Select Case DrawMethod
            Case DrawMethod.Direct
                CommandDescription = "블록간 직선 그리기"
            Case DrawMethod.RightAngleX
                CommandDescription = "블록간 좌우 곡선 그리기"
            Case DrawMethod.RightAngleY
                CommandDescription = "블록간 상하 곡선 그리기"
            Case DrawMethod.RoundUp
                CommandDescription = "블록간 상 곡선 그리기"
            Case DrawMethod.RoundDown
                CommandDescription = "블록간 하 곡선 그리기"
            Case DrawMethod.RoundLeft
                CommandDescription = "블록간 좌 곡선 그리기"
            Case DrawMethod.RoundRight
                CommandDescription = "블록간 우 곡선 그리기"
            ' An unknown DrawMethod value ends the command before any prompt, because there is no
            ' description to show.
            Case Else
                Exit Sub
        End Select
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandDescription)
        Dim NowDrawMethod As DrawMethod = DrawMethod
        Dim Database As Database = Editor.Document.Database
        Dim pselres As PromptSelectionResult

        ' Only PromptStatus.Error re-prompts; Cancel and the other statuses fall through to the
        ' checks below and end the command without a message.
        Do
            pselres = GetUserSelectResultBlock(Editor)
        Loop While pselres.Status = PromptStatus.Error

        If pselres.Status <> PromptStatus.OK Then Exit Sub
        If pselres.Value.Count = 0 Then Exit Sub
        Dim FirstInsertId As ObjectId = pselres.Value(0).ObjectId
        Dim IsChecklayer As Boolean = True
        ' GetSetting returns "150" when the registry value is absent.
        Dim ChamferRadiusString As String = GetSetting("SOLNETAPI", "Config", "ChamferRadius", "150")
        Dim ChamferRadius As Double = "150"
        ' When the text is not a number, TryParse writes 0 into ChamferRadius, so a non-numeric
        ' setting gives a radius of 0 rather than 150.
        If Not String.IsNullOrEmpty(ChamferRadiusString) Then
            Double.TryParse(ChamferRadiusString, ChamferRadius)
        End If

        Dim Count As Integer = 0
        Do
            Try
                ' The requested method is restored on each pass, because the same-coordinate check
                ' below may have switched the previous link to Direct.
                NowDrawMethod = DrawMethod
                Do
                    pselres = GetUserSelectResultBlock(Editor)
                Loop While pselres.Status = PromptStatus.Error
                If pselres.Status <> PromptStatus.OK Then Exit Do
                If pselres.Value.Count = 0 Then Exit Do

                Dim SecondInsertId As ObjectId = pselres.Value(0).ObjectId

                ' Each link gets its own transaction, so links already committed stay in the
                ' drawing if a later link throws.
                Using Transaction As Transaction = Database.TransactionManager.StartTransaction
                    Dim LayerTable As LayerTable = Transaction.GetObject(Database.LayerTableId, OpenMode.ForWrite)
                    Dim BlockTableRecord As BlockTableRecord = Transaction.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)

                    ' Layer "-0002" is prepared only in the first transaction, and later links
                    ' rely on it already existing.
                    If IsChecklayer Then
                        Admin.AutoCad.Layer.CreateLayer(Transaction, Database, LayerTable, "-0002", 2)
                        IsChecklayer = False
                    End If

                    Dim FirstInsert As BlockReference = Transaction.GetObject(FirstInsertId, OpenMode.ForWrite)
                    Dim SecondInsert As BlockReference = Transaction.GetObject(SecondInsertId, OpenMode.ForWrite)

                    '#Region " 곡선 여부 "
                    Select Case NowDrawMethod
                        ' When the two ends share an X or a Y there is no corner to make, so the
                        ' link becomes a straight line. EqualValue is used here rather than exact
                        ' equality.
                        Case DrawMethod.RightAngleX, DrawMethod.RightAngleY
                            '두 블럭의 X 혹은 Y 가 같으면 직선으로 변경
                            If Common.AutoCad.Geometry.EqualValue(FirstInsert.Position.X, SecondInsert.Position.X) OrElse Common.AutoCad.Geometry.EqualValue(FirstInsert.Position.Y, SecondInsert.Position.Y) Then NowDrawMethod = DrawMethod.Direct
                        ' Up and down detours fall back to Direct only when the blocks share an X,
                        ' where both vertical legs would lie on one line.
                        Case DrawMethod.RoundUp, DrawMethod.RoundDown
                            If Common.AutoCad.Geometry.EqualValue(FirstInsert.Position.X, SecondInsert.Position.X) Then NowDrawMethod = DrawMethod.Direct
                        ' Left and right detours fall back to Direct only when the blocks share a
                        ' Y, where both horizontal legs would overlap.
                        Case DrawMethod.RoundLeft, DrawMethod.RoundRight
                            If Common.AutoCad.Geometry.EqualValue(FirstInsert.Position.Y, SecondInsert.Position.Y) Then NowDrawMethod = DrawMethod.Direct
                        Case DrawMethod.Direct
                    End Select

                    ' These two insertion points are only a seed. RemakePolyline reorders them
                    ' left to right and replaces them with the final vertex list.
                    Dim Poly As Polyline = New Polyline
                    Poly.SetDatabaseDefaults()
                    Poly.AddVertexAt(0, New Point2d(FirstInsert.Position.X, FirstInsert.Position.Y), 0, 0, 0)
                    Poly.AddVertexAt(1, New Point2d(SecondInsert.Position.X, SecondInsert.Position.Y), 0, 0, 0)
                    RemakePolyline(Poly, NowDrawMethod, True, ChamferRadius)

                    Poly.Layer = "-0002"

                    BlockTableRecord.AppendEntity(Poly)
                    Transaction.AddNewlyCreatedDBObject(Poly, True)
                    Transaction.Commit()
                    Count += 1
                    ' The block just linked becomes the start of the next link, but only after its
                    ' link has been committed.
                    FirstInsertId = SecondInsertId
                End Using

            Catch ex As System.Exception
                ' If nothing was drawn yet, the shared error reporter is used; otherwise the
                ' message also states how many links succeeded before the failure.
                If Count = 0 Then
                    Admin.AutoCad.Editor.WriteMessageError(Editor, CommandDescription, ex)
                Else
                    Editor.WriteMessage(vbLf & CommandDescription & " (" & Count.ToString & " 개) 완료 후 오류! " & ex.Message)
                End If
                Exit Sub
            End Try
        Loop

        ' Reached only when the user stops picking.
        Editor.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & Count.ToString & " 개)")
    End Sub

    ''' <summary>
    ''' Rewrites PLine's vertices for DrawMethod from its current start and end points, sorted so
    ''' that the lower-X point comes first; when the X values are equal, the end point comes first.
    ''' New vertices are inserted from index 0 onward, which pushes the old vertices back, and
    ''' RemoveVertex then drops everything from the first old index. The result runs from the sorted
    ''' start to the sorted end and may therefore reverse the original direction. Chamfer decides
    ''' whether gfConvertCornerChamfer is then applied with ChamferRadius; the Direct case never
    ''' calls it.
    ''' </summary>
    Private Sub RemakePolyline(ByVal PLine As Polyline, ByVal DrawMethod As DrawMethod, ByVal Chamfer As Boolean, ByVal ChamferRadius As Double)
        ' Fixed offset for the detour shapes; the ChamferRadius setting does not change it.
        Dim MinRadius As Double = 400
        Dim NumOfVertices As Integer = PLine.NumberOfVertices - 1

        Dim SortStartPoint, SortEndPoint As Point3d
        '선 정렬 (좌측점에서 우측점으로)
        If PLine.StartPoint.X < PLine.EndPoint.X Then
            SortStartPoint = PLine.StartPoint
            SortEndPoint = PLine.EndPoint
        Else
            SortStartPoint = PLine.EndPoint
            SortEndPoint = PLine.StartPoint
        End If

        Select Case DrawMethod
            Case DrawMethod.Direct
                ' Old vertices [A,B] become [S,E,A,B], and RemoveVertex(PLine, 2) trims them back
                ' to [S,E].
                PLine.AddVertexAt(0, New Point2d(SortStartPoint.X, SortStartPoint.Y), 0, 0, 0)
                PLine.AddVertexAt(1, New Point2d(SortEndPoint.X, SortEndPoint.Y), 0, 0, 0)
                RemoveVertex(PLine, 2)
            ' Ends (0,0) and (1000,500) give (0,0),(1000,0),(1000,500): a horizontal leg at the
            ' left point's Y, then a vertical leg.
            Case DrawMethod.RightAngleX
                PLine.AddVertexAt(0, New Point2d(SortStartPoint.X, SortStartPoint.Y), 0, 0, 0)
                PLine.AddVertexAt(1, New Point2d(SortEndPoint.X, SortStartPoint.Y), 0, 0, 0)
                PLine.AddVertexAt(2, New Point2d(SortEndPoint.X, SortEndPoint.Y), 0, 0, 0)
                RemoveVertex(PLine, 3)
                If Chamfer Then
                    RalriLia.RalriLiaGeometry.gfConvertCornerChamfer(PLine, ChamferRadius)
                End If
            ' Ends (0,0) and (1000,500) give (0,0),(0,500),(1000,500): a vertical leg at the left
            ' point's X, then a horizontal leg.
            Case DrawMethod.RightAngleY
                PLine.AddVertexAt(0, New Point2d(SortStartPoint.X, SortStartPoint.Y), 0, 0, 0)
                PLine.AddVertexAt(1, New Point2d(SortStartPoint.X, SortEndPoint.Y), 0, 0, 0)
                PLine.AddVertexAt(2, New Point2d(SortEndPoint.X, SortEndPoint.Y), 0, 0, 0)
                RemoveVertex(PLine, 3)
                If Chamfer Then
                    RalriLia.RalriLiaGeometry.gfConvertCornerChamfer(PLine, ChamferRadius)
                End If
            Case DrawMethod.RoundUp
                ' YVAL is the higher end's Y plus 400. Ends (0,0) and (1000,500) give YVAL 900 and
                ' the vertices (0,0),(0,900),(1000,900),(1000,500).
                Dim YVAL As Double
                If SortStartPoint.Y > SortEndPoint.Y Then
                    YVAL = SortStartPoint.Y + MinRadius
                Else
                    YVAL = SortEndPoint.Y + MinRadius
                End If
                PLine.AddVertexAt(0, New Point2d(SortStartPoint.X, SortStartPoint.Y), 0, 0, 0)
                PLine.AddVertexAt(1, New Point2d(SortStartPoint.X, YVAL), 0, 0, 0)
                PLine.AddVertexAt(2, New Point2d(SortEndPoint.X, YVAL), 0, 0, 0)
                PLine.AddVertexAt(3, New Point2d(SortEndPoint.X, SortEndPoint.Y), 0, 0, 0)
                RemoveVertex(PLine, 4)
                If Chamfer Then
                    RalriLia.RalriLiaGeometry.gfConvertCornerChamfer(PLine, ChamferRadius)
                End If
            Case DrawMethod.RoundDown
                ' YVAL is the lower end's Y minus 400. Ends (0,0) and (1000,500) give YVAL -400,
                ' so the detour passes below both points.
                Dim YVAL As Double
                If SortStartPoint.Y < SortEndPoint.Y Then
                    YVAL = SortStartPoint.Y - MinRadius
                Else
                    YVAL = SortEndPoint.Y - MinRadius
                End If
                PLine.AddVertexAt(0, New Point2d(SortStartPoint.X, SortStartPoint.Y), 0, 0, 0)
                PLine.AddVertexAt(1, New Point2d(SortStartPoint.X, YVAL), 0, 0, 0)
                PLine.AddVertexAt(2, New Point2d(SortEndPoint.X, YVAL), 0, 0, 0)
                PLine.AddVertexAt(3, New Point2d(SortEndPoint.X, SortEndPoint.Y), 0, 0, 0)
                RemoveVertex(PLine, 4)
                If Chamfer Then
                    RalriLia.RalriLiaGeometry.gfConvertCornerChamfer(PLine, ChamferRadius)
                End If
            Case DrawMethod.RoundLeft
                ' The ends are already sorted, so this test takes the start X whenever it is
                ' smaller, and XVAL is the leftmost X minus 400. Two ends at x=0 give a detour
                ' along x=-400.
                Dim XVAL As Double
                If SortStartPoint.X < SortEndPoint.X Then
                    XVAL = SortStartPoint.X - MinRadius
                Else
                    XVAL = SortEndPoint.X - MinRadius
                End If
                PLine.AddVertexAt(0, New Point2d(SortStartPoint.X, SortStartPoint.Y), 0, 0, 0)
                PLine.AddVertexAt(1, New Point2d(XVAL, SortStartPoint.Y), 0, 0, 0)
                PLine.AddVertexAt(2, New Point2d(XVAL, SortEndPoint.Y), 0, 0, 0)
                PLine.AddVertexAt(3, New Point2d(SortEndPoint.X, SortEndPoint.Y), 0, 0, 0)
                RemoveVertex(PLine, 4)
                If Chamfer Then
                    RalriLia.RalriLiaGeometry.gfConvertCornerChamfer(PLine, ChamferRadius)
                End If
            Case DrawMethod.RoundRight
                ' After sorting, SortStartPoint.X is never greater than SortEndPoint.X, so XVAL is
                ' always the right end's X plus 400.
                Dim XVAL As Double
                If SortStartPoint.X > SortEndPoint.X Then
                    XVAL = SortStartPoint.X + MinRadius
                Else
                    XVAL = SortEndPoint.X + MinRadius
                End If
                PLine.AddVertexAt(0, New Point2d(SortStartPoint.X, SortStartPoint.Y), 0, 0, 0)
                PLine.AddVertexAt(1, New Point2d(XVAL, SortStartPoint.Y), 0, 0, 0)
                PLine.AddVertexAt(2, New Point2d(XVAL, SortEndPoint.Y), 0, 0, 0)
                PLine.AddVertexAt(3, New Point2d(SortEndPoint.X, SortEndPoint.Y), 0, 0, 0)
                RemoveVertex(PLine, 4)
                If Chamfer Then
                    RalriLia.RalriLiaGeometry.gfConvertCornerChamfer(PLine, ChamferRadius)
                End If
            ' Any other value leaves the vertices unchanged.
            Case Else
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Removes every vertex whose index is MinVertexIndex or higher. It works from the end so that
    ''' the indices still to be visited do not shift, and it never touches index 0. With 4 vertices
    ''' and MinVertexIndex 2, it removes index 3 and then index 2.
    ''' </summary>
    Private Sub RemoveVertex(ByVal PLine As Polyline, ByVal MinVertexIndex As Integer)
        For I As Integer = PLine.NumberOfVertices - 1 To 1 Step -1
            If I < MinVertexIndex Then Exit For
            PLine.RemoveVertexAt(I)
        Next
    End Sub

    ''' <summary>
    ''' Repeatedly asks for one polyline and reshapes it in place, committing each pick in its own
    ''' transaction. IncludeRightAngle selects ConvertInversePolyline5, which also decides between
    ''' rounded and unrounded corners from HasArc; otherwise ConvertInversePolyline3 is used. The
    ''' loop ends on any non-OK prompt status or on the first exception, which is reported.
    ''' </summary>
    Public Sub ConvertInverse(ByVal CommandDescription As String, ByVal IncludeRightAngle As Boolean)
        Dim Editor As Editor = DocumentManager.MdiActiveDocument.Editor
        Dim Database As Database = Editor.Document.Database
        Dim ChamferRadiusString As String = GetSetting("SOLNETAPI", "Config", "ChamferRadius", "150")
        Dim ChamferRadius As Double = "150"
        If Not String.IsNullOrEmpty(ChamferRadiusString) Then
            Double.TryParse(ChamferRadiusString, ChamferRadius)
        End If

        Dim poptres As PromptEntityOptions = New PromptEntityOptions(vbLf & CommandDescription)
        poptres.SetRejectMessage(vbLf & "폴리선 선택")
        ' With exact matching set to True, only the Polyline class itself can be picked, and other
        ' types get the reject message above.
        poptres.AddAllowedClass(GetType(Polyline), True)

        Dim entres As PromptEntityResult

        Dim Pass As Boolean = True
        Dim Count As Integer = 0
        ' Only the Exit Do statements end this loop.
        Do While Pass
            entres = Editor.GetEntity(poptres)
            Select Case entres.Status
                Case PromptStatus.OK
                    Using trans As Transaction = Database.TransactionManager.StartTransaction
                        Try
                            Dim Poly As Polyline = trans.GetObject(entres.ObjectId, OpenMode.ForWrite)
                            If IncludeRightAngle Then
                                ConvertInversePolyline5(Poly, ChamferRadius)
                            Else
                                ConvertInversePolyline3(Poly, ChamferRadius)
                            End If
                            trans.Commit()
                            Count += 1
                        Catch ex As System.Exception
                            Count = -1
                            Admin.AutoCad.Editor.WriteMessageError(Editor, CommandDescription, ex)
                            Exit Do
                        End Try
                    End Using

                Case Else
                    Exit Do
            End Select
        Loop
    End Sub
    ''' <summary>
    ''' Flips each selected polyline by rotating it 180 degrees about the UCS Z axis, around the
    ''' point that GetCenter2d gives for its ends. All polylines share one transaction, so an
    ''' exception leaves it uncommitted and discards every change already made in the loop.
    ''' </summary>
    Public Sub ConvertInverseOld()
        Dim Editor As Editor = DocumentManager.MdiActiveDocument.Editor
        Dim CommandDescription As String = "곡선 방향 바꾸기"
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandDescription)
        Dim Database As Database = Editor.Document.Database
        Dim SelectSet As SelectionSet = GetUserSelectSolTypePolyline(Editor)
        If SelectSet Is Nothing Then Exit Sub
        Dim Count As Integer
        ' The UCS Z axis is used so that the flip happens in the user's current drawing plane.
        Dim UCS As Matrix3d = Editor.CurrentUserCoordinateSystem

        Using Transaction As Transaction = Database.TransactionManager.StartTransaction
            Try
                For Each SelectObject As SelectedObject In SelectSet
                    Dim Poly As Polyline = Transaction.GetObject(SelectObject.ObjectId, OpenMode.ForWrite)
                    If ConvertInversePolylineOld(Poly, UCS) Then Count += 1
                Next
                Transaction.Commit()
                Editor.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & Count.ToString & " 개)")
            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, CommandDescription, ex)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Chooses the next shape for a polyline from where its ends lie and from its current form,
    ''' then rebuilds it through RemakePolyline. It returns False, leaving the polyline untouched,
    ''' only when the start and end have exactly equal X and Y.
    ''' </summary>
    Private Function ConvertInversePolyline3(ByVal Poly As Polyline, ByVal ChamferRadius As Double) As Boolean
        ' Exactly two vertices, no bulges and a length above 0.0001; any other polyline is treated
        ' as one that has already been reshaped.
        Dim IsStraight As Boolean = Poly.NumberOfVertices = 2 AndAlso Poly.HasBulges = False AndAlso Poly.Length > 0.0001
        ' Reference point that the centroid of a reshaped polyline is compared against.
        Dim StartToEndCenter As Point3d = Common.AutoCad.Geometry.GetCenter2d(Poly.StartPoint, Poly.EndPoint)

        ' The three placements (both coordinates differ, same X, same Y) are told apart by exact
        ' comparison, not by EqualValue.
        If Poly.StartPoint.X <> Poly.EndPoint.X AndAlso Poly.StartPoint.Y <> Poly.EndPoint.Y Then
            'I자 배치
            Dim SortStartPoint, SortEndPoint As Point3d
            '선 정렬 (좌측점에서 우측점으로)
            If Poly.StartPoint.X < Poly.EndPoint.X Then
                SortStartPoint = Poly.StartPoint
                SortEndPoint = Poly.EndPoint
            Else
                SortStartPoint = Poly.EndPoint
                SortEndPoint = Poly.StartPoint
            End If

            ' True when the line rises from left to right, e.g. (0,0) to (1000,500). Equal Y
            ' cannot reach this point, because this branch requires the Y values to differ.
            Dim IsY_LargeAndX_Small As Boolean = SortStartPoint.Y < SortEndPoint.Y

            ' A straight line becomes RightAngleX when it rises and RightAngleY when it falls. In
            ' both cases the corner lies below the line: (1000,0) for (0,0)–(1000,500), and (0,0)
            ' for (0,500)–(1000,0).
            If IsStraight Then
                '선형 직각변환
                If IsY_LargeAndX_Small Then
                    RemakePolyline(Poly, DrawMethod.RightAngleX, True, ChamferRadius)
                Else
                    RemakePolyline(Poly, DrawMethod.RightAngleY, True, ChamferRadius)
                End If
            Else
                '기존 선의 정중앙 지점
                Dim CenterPoint As Point3d = Common.AutoCad.PolylineTool.GetCentroid(Poly)
                ' For a rising pair, a centroid right of the end-to-end center gives a rounded
                ' RightAngleY; otherwise the polyline becomes a plain Direct line. The RightAngleX
                ' shape for (0,0)–(1000,500) has its corner at x=1000, right of the center x=500.
                If IsY_LargeAndX_Small Then
                    If StartToEndCenter.X < CenterPoint.X Then
                        RemakePolyline(Poly, DrawMethod.RightAngleY, True, ChamferRadius)
                    Else
                        RemakePolyline(Poly, DrawMethod.Direct, False, ChamferRadius)
                    End If
                Else
                    ' For a falling pair the choice reverses: a centroid to the right gives
                    ' Direct, and otherwise a rounded RightAngleX is built.
                    If StartToEndCenter.X < CenterPoint.X Then
                        RemakePolyline(Poly, DrawMethod.Direct, False, ChamferRadius)
                    Else
                        RemakePolyline(Poly, DrawMethod.RightAngleX, True, ChamferRadius)
                    End If
                End If

            End If

        ElseIf Poly.StartPoint.X = Poly.EndPoint.X AndAlso Poly.StartPoint.Y <> Poly.EndPoint.Y Then
            ' Vertical ends. A straight line gets a rounded left detour at X minus 400. A reshaped
            ' polyline whose centroid lies right of the center becomes Direct, and any other
            ' becomes a rounded right detour.
            If IsStraight Then
                RemakePolyline(Poly, DrawMethod.RoundLeft, True, ChamferRadius)
            Else
                '기존 선의 정중앙 지점
                Dim CenterPoint As Point3d = Common.AutoCad.PolylineTool.GetCentroid(Poly)
                If StartToEndCenter.X < CenterPoint.X Then
                    RemakePolyline(Poly, DrawMethod.Direct, False, ChamferRadius)
                Else
                    RemakePolyline(Poly, DrawMethod.RoundRight, True, ChamferRadius)
                End If
            End If
        ElseIf Poly.StartPoint.Y = Poly.EndPoint.Y AndAlso Poly.StartPoint.X <> Poly.EndPoint.X Then
            ' Horizontal ends. A straight line gets a rounded downward detour. A reshaped polyline
            ' whose centroid lies above the center becomes Direct, and any other becomes a rounded
            ' upward detour.
            If IsStraight Then
                RemakePolyline(Poly, DrawMethod.RoundDown, True, ChamferRadius)
            Else
                '기존 선의 정중앙 지점
                Dim CenterPoint As Point3d = Common.AutoCad.PolylineTool.GetCentroid(Poly)
                If StartToEndCenter.Y < CenterPoint.Y Then
                    RemakePolyline(Poly, DrawMethod.Direct, False, ChamferRadius)
                Else
                    RemakePolyline(Poly, DrawMethod.RoundUp, True, ChamferRadius)
                End If
            End If
        Else
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Uses the same placement tests as ConvertInversePolyline3. Here, though, straight lines are
    ''' reshaped without rounding, and each non-straight case also consults IsRightAngle. When
    ''' IsRightAngle is True the new shape is left unrounded; otherwise gfConvertCornerChamfer is
    ''' applied. It returns False only for ends with exactly equal coordinates.
    ''' </summary>
    Private Function ConvertInversePolyline5(ByVal Poly As Polyline, ByVal ChamferRadius As Double) As Boolean
        Dim IsStraight As Boolean = Poly.NumberOfVertices = 2 AndAlso Poly.HasBulges = False AndAlso Poly.Length > 0.0001
        Dim StartToEndCenter As Point3d = Common.AutoCad.Geometry.GetCenter2d(Poly.StartPoint, Poly.EndPoint)
        ' Holds what HasArc reports, and selects the unrounded choice in every non-straight case
        ' below.
        Dim IsRightAngle As Boolean = Common.AutoCad.PolylineTool.HasArc(Poly)

        If Poly.StartPoint.X <> Poly.EndPoint.X AndAlso Poly.StartPoint.Y <> Poly.EndPoint.Y Then
            'I자 배치
            Dim SortStartPoint, SortEndPoint As Point3d
            '선 정렬 (좌측점에서 우측점으로)
            If Poly.StartPoint.X < Poly.EndPoint.X Then
                SortStartPoint = Poly.StartPoint
                SortEndPoint = Poly.EndPoint
            Else
                SortStartPoint = Poly.EndPoint
                SortEndPoint = Poly.StartPoint
            End If

            Dim IsY_LargeAndX_Small As Boolean = SortStartPoint.Y < SortEndPoint.Y

            ' Same choice as in the straight case of ConvertInversePolyline3, but with rounding
            ' switched off.
            If IsStraight Then
                '선형 직각변환
                If IsY_LargeAndX_Small Then
                    RemakePolyline(Poly, DrawMethod.RightAngleX, False, ChamferRadius)
                Else
                    RemakePolyline(Poly, DrawMethod.RightAngleY, False, ChamferRadius)
                End If
            Else
                '기존 선의 정중앙 지점
                Dim CenterPoint As Point3d = Common.AutoCad.PolylineTool.GetCentroid(Poly)
                ' Rising pair. With the centroid to the right, IsRightAngle gives an unrounded
                ' RightAngleY and otherwise a rounded RightAngleX. With the centroid not to the
                ' right, it gives Direct and otherwise a rounded RightAngleY.
                If IsY_LargeAndX_Small Then
                    If StartToEndCenter.X < CenterPoint.X Then
                        If IsRightAngle Then
                            RemakePolyline(Poly, DrawMethod.RightAngleY, False, ChamferRadius)
                        Else
                            RemakePolyline(Poly, DrawMethod.RightAngleX, True, ChamferRadius)
                        End If

                    Else
                        If IsRightAngle Then
                            RemakePolyline(Poly, DrawMethod.Direct, False, ChamferRadius)
                        Else
                            RemakePolyline(Poly, DrawMethod.RightAngleY, True, ChamferRadius)
                        End If


                    End If
                Else
                    ' Falling pair. With the centroid to the right, IsRightAngle gives Direct and
                    ' otherwise a rounded RightAngleX. With the centroid not to the right, it
                    ' gives an unrounded RightAngleX and otherwise a rounded RightAngleY.
                    If StartToEndCenter.X < CenterPoint.X Then
                        If IsRightAngle Then
                            RemakePolyline(Poly, DrawMethod.Direct, False, ChamferRadius)
                        Else
                            RemakePolyline(Poly, DrawMethod.RightAngleX, True, ChamferRadius)
                        End If

                    Else
                        If IsRightAngle Then
                            RemakePolyline(Poly, DrawMethod.RightAngleX, False, ChamferRadius)
                        Else
                            RemakePolyline(Poly, DrawMethod.RightAngleY, True, ChamferRadius)
                        End If


                    End If
                End If

            End If

        ElseIf Poly.StartPoint.X = Poly.EndPoint.X AndAlso Poly.StartPoint.Y <> Poly.EndPoint.Y Then
            If IsStraight Then
                RemakePolyline(Poly, DrawMethod.RoundLeft, False, ChamferRadius)
            Else
                '기존 선의 정중앙 지점
                Dim CenterPoint As Point3d = Common.AutoCad.PolylineTool.GetCentroid(Poly)
                ' Vertical ends, centroid to the right: IsRightAngle gives Direct, and otherwise a
                ' rounded right detour. Centroid not to the right: IsRightAngle gives an unrounded
                ' right detour, and otherwise a rounded left detour.
                If StartToEndCenter.X < CenterPoint.X Then
                    If IsRightAngle Then
                        RemakePolyline(Poly, DrawMethod.Direct, False, ChamferRadius)
                    Else
                        RemakePolyline(Poly, DrawMethod.RoundRight, True, ChamferRadius)
                    End If
                Else
                    If IsRightAngle Then
                        RemakePolyline(Poly, DrawMethod.RoundRight, False, ChamferRadius)
                    Else
                        RemakePolyline(Poly, DrawMethod.RoundLeft, True, ChamferRadius)
                    End If
                End If
            End If
        ElseIf Poly.StartPoint.Y = Poly.EndPoint.Y AndAlso Poly.StartPoint.X <> Poly.EndPoint.X Then
            If IsStraight Then
                RemakePolyline(Poly, DrawMethod.RoundDown, False, ChamferRadius)
            Else
                '기존 선의 정중앙 지점
                Dim CenterPoint As Point3d = Common.AutoCad.PolylineTool.GetCentroid(Poly)
                ' Horizontal ends, centroid above: IsRightAngle gives Direct, and otherwise a
                ' rounded upward detour. Centroid not above: IsRightAngle gives an unrounded
                ' upward detour, and otherwise a rounded downward detour.
                If StartToEndCenter.Y < CenterPoint.Y Then
                    If IsRightAngle Then
                        RemakePolyline(Poly, DrawMethod.Direct, False, ChamferRadius)
                    Else
                        RemakePolyline(Poly, DrawMethod.RoundUp, True, ChamferRadius)
                    End If
                Else
                    If IsRightAngle Then
                        RemakePolyline(Poly, DrawMethod.RoundUp, False, ChamferRadius)
                    Else
                        RemakePolyline(Poly, DrawMethod.RoundDown, True, ChamferRadius)
                    End If
                End If
            End If
        Else
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns False, so the caller counts nothing, when reading the end points throws; otherwise
    ''' it rotates the polyline and returns True.
    ''' </summary>
    Private Function ConvertInversePolylineOld(ByVal Poly As Polyline, ByVal UCS As Matrix3d) As Boolean
        Dim StartPoint As Point3d
        Dim EndPoint As Point3d
        Try
            StartPoint = Poly.StartPoint
            EndPoint = Poly.EndPoint
        Catch
            Return False
        End Try
        Dim CenterPoint As Point3d = Common.AutoCad.Geometry.GetCenter2d(StartPoint, EndPoint)
        ' A half turn about the point between the ends moves each end to where the other was and
        ' puts any curve on the opposite side.
        Dim ChangeMatrix As Matrix3d = Matrix3d.Rotation(Math.PI, UCS.CoordinateSystem3d.Zaxis, CenterPoint)
        Poly.TransformBy(ChangeMatrix)
        Return True
    End Function

    ''' <summary>
    ''' Rounds the corners of each selected polyline on a "-####" layer with the configured radius,
    ''' all within one transaction. Count includes only the polylines for which
    ''' gfConvertCornerChamfer returns True.
    ''' </summary>
    Public Sub ConvertCornerArc()
        Dim Editor As Editor = DocumentManager.MdiActiveDocument.Editor
        Dim CommandDescription As String = "직각 폴리선 곡선화하기"
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandDescription)
        Dim Database As Database = Editor.Document.Database
        Dim SelectSet As SelectionSet = GetUserSelectPolyline(Editor)
        If SelectSet Is Nothing Then Exit Sub
        Dim Count As Integer

        Dim ChamferRadiusString As String = GetSetting("SOLNETAPI", "Config", "ChamferRadius", "150")
        Dim ChamferRadius As Double = "150"
        If Not String.IsNullOrEmpty(ChamferRadiusString) Then
            Double.TryParse(ChamferRadiusString, ChamferRadius)
        End If

        Using Transaction As Transaction = Database.TransactionManager.StartTransaction
            Try
                For Each SelectObject As SelectedObject In SelectSet
                    Dim Poly As Polyline = Transaction.GetObject(SelectObject.ObjectId, OpenMode.ForWrite)
                    If RalriLia.RalriLiaGeometry.gfConvertCornerChamfer(Poly, ChamferRadius) Then Count += 1
                Next
                Transaction.Commit()
                Editor.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & Count.ToString & " 개)")
            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, CommandDescription, ex)
            End Try
        End Using
    End Sub

    Private Function GetUserSelectBlock(ByVal Editor As Editor) As SelectionSet
        ' Bounds of 2 give three elements, indices 0 to 2, for the opening operator, the type test
        ' and the closing operator.
        Dim typValues(2) As TypedValue
        typValues.SetValue(New TypedValue(DxfCode.Operator, "<and"), 0)
        typValues.SetValue(New TypedValue(DxfCode.Start, "Insert"), 1)
        typValues.SetValue(New TypedValue(DxfCode.Operator, "and>"), 2)

        Dim selFilter As New SelectionFilter(typValues)
        Dim selOptions As New PromptSelectionOptions
        selOptions.MessageForAdding = vbLf & " 블록 선택: "
        ' SingleOnly ends the selection after one pick, so index 0 is the only block of interest.
        selOptions.SingleOnly = True

        Dim selRes As PromptSelectionResult = Editor.GetSelection(selOptions, selFilter)

        ' Every non-OK status and every empty selection both give Nothing, so callers cannot tell
        ' a cancel from an error.
        If selRes.Status <> PromptStatus.OK Then
            Return Nothing
        ElseIf selRes.Value.Count = 0 Then
            Return Nothing
        Else
            Return selRes.Value
        End If
    End Function
    ''' <summary>
    ''' Same filter and prompt as GetUserSelectBlock, but the raw result is returned so that
    ''' LinkPolyline can retry on Error and stop on other statuses.
    ''' </summary>
    Private Function GetUserSelectResultBlock(ByVal Editor As Editor) As PromptSelectionResult
        Dim typValues(2) As TypedValue
        typValues.SetValue(New TypedValue(DxfCode.Operator, "<and"), 0)
        typValues.SetValue(New TypedValue(DxfCode.Start, "Insert"), 1)
        typValues.SetValue(New TypedValue(DxfCode.Operator, "and>"), 2)

        Dim selFilter As New SelectionFilter(typValues)
        Dim selOptions As New PromptSelectionOptions
        selOptions.MessageForAdding = vbLf & " 블록 선택: "
        selOptions.SingleOnly = True
        Return Editor.GetSelection(selOptions, selFilter)

    End Function

    Private Function GetUserSelectSolTypePolyline(ByVal Editor As Editor) As SelectionSet
        ' In AutoCAD wildcards each # matches one digit, so only layers named "-" followed by four
        ' digits, such as "-0002", pass; only lightweight polylines ("LWPolyline") are accepted.
        Dim typValues(3) As TypedValue
        typValues.SetValue(New TypedValue(DxfCode.Operator, "<and"), 0)
        typValues.SetValue(New TypedValue(DxfCode.LayerName, "-####"), 1)
        typValues.SetValue(New TypedValue(DxfCode.Start, "LWPolyline"), 2)
        typValues.SetValue(New TypedValue(DxfCode.Operator, "and>"), 3)

        Dim selFilter As New SelectionFilter(typValues)
        Dim selOptions As New PromptSelectionOptions
        selOptions.MessageForAdding = vbLf & " 폴리선(-0002) 선택: "

        Dim selRes As PromptSelectionResult = Editor.GetSelection(selOptions, selFilter)

        If selRes.Status <> PromptStatus.OK Then
            Return Nothing
        ElseIf selRes.Value.Count = 0 Then
            Return Nothing
        Else
            Return selRes.Value
        End If
    End Function

    ''' <summary>
    ''' Same filter as GetUserSelectSolTypePolyline; only the prompt text differs. It returns
    ''' Nothing on any non-OK status or empty selection.
    ''' </summary>
    Private Function GetUserSelectPolyline(ByVal Editor As Editor) As SelectionSet
        Dim typValues(3) As TypedValue
        typValues.SetValue(New TypedValue(DxfCode.Operator, "<and"), 0)
        typValues.SetValue(New TypedValue(DxfCode.LayerName, "-####"), 1)
        typValues.SetValue(New TypedValue(DxfCode.Start, "LWPolyline"), 2)
        typValues.SetValue(New TypedValue(DxfCode.Operator, "and>"), 3)

        Dim selFilter As New SelectionFilter(typValues)
        Dim selOptions As New PromptSelectionOptions
        selOptions.MessageForAdding = vbLf & " 폴리선(-####) 선택: "

        Dim selRes As PromptSelectionResult = Editor.GetSelection(selOptions, selFilter)

        If selRes.Status <> PromptStatus.OK Then
            Return Nothing
        ElseIf selRes.Value.Count = 0 Then
            Return Nothing
        Else
            Return selRes.Value
        End If
    End Function

End Class
End Namespace
