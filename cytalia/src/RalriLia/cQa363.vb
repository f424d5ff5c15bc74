' Runs a loop in which the user clicks points; for each click, the polyline segment under the
' point gets a middle-centred text label made of its length and the polyline's thickness, both
' divided by Unit.Length. The text height comes from the stored setting RoomInfo_TextHeight and
' falls back to 100. A stored value that is not numeric makes that conversion throw before any
' prompt is shown. For each point, GetTextAtPoint finds the segment among polylines that pass
' GetFilter and returns the label and its angle. Run then creates the text on a fixed layer in a
' transaction of its own. The loop ends only when the point prompt returns something other than
' OK.
Option Explicit On
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.Runtime
Imports cytalia.Common.AutoCad
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput

Namespace RalriLia
    Public Class cQa363
        Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim aEditor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim aCommandText = gQACommands.GetCommandText(Me.GetType.Name)
            Admin.AutoCad.Editor.WriteMessage(aEditor, aCommandText)
            '문자크기 환경변수 읽기
            Dim aTextHeight As Double = CType(GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100"), Double)
            Dim aDb = aEditor.Document.Database
            '점찍기
            While True
                Dim aPtResult As PromptPointResult = aEditor.GetPoint(vbLf & " 공제 문자 삽입점: ")
                If aPtResult.Status <> PromptStatus.OK Then Exit Sub
                Dim aInputPoint As Point3d = aPtResult.Value
                ' Each click gets its own transaction. It is committed only after the text has
                ' been appended, and the Finally disposes it, so an empty result or an exception
                ' leaves the drawing unchanged.
                Dim aTrans = aDb.TransactionManager.StartTransaction
                Try
                    Dim aAngle As Double
                    '클릭한 중심좌표에 해당되는 내부문자 구하기
                    Dim aText As String = GetTextAtPoint(aEditor, aTrans, aAngle, aInputPoint)
                    ' An empty label means no segment passed the hit tests. Continue While still
                    ' runs the Finally, which discards the uncommitted transaction.
                    If aText.Length = 0 Then Continue While
                    Dim aLayerTable As LayerTable = aTrans.GetObject(aDb.LayerTableId, OpenMode.ForWrite)
                    Dim aBlockTable As BlockTableRecord = aTrans.GetObject(aDb.CurrentSpaceId, OpenMode.ForWrite)
                    Dim aTextStyleId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(aTrans, aDb.TextStyleTableId)
                    'DbText 생성
                    '레이어 생성 - 반호박스 영역
                    Dim aLayerName As String = "!임시텍스트"
                    Admin.AutoCad.Layer.CreateLayer(aTrans, aDb, aLayerTable, aLayerName, 255)
                    'DbTEXT 생성
                    Dim aDbText = New DBText With {.TextString = aText,
                            .Rotation = GetRadianFromDegree(aAngle),
                            .Justify = AttachmentPoint.MiddleCenter,
                            .AlignmentPoint = aInputPoint,
                            .Height = aTextHeight}
                    '문자 스타일 입력
                    Version.SetTextStyleId(aDbText, aTextStyleId)
                    aDbText.Layer = aLayerName
                    ' The text must be appended to the current space and registered with the
                    ' transaction before Commit, or it is not kept.
                    aBlockTable.AppendEntity(aDbText)
                    aTrans.AddNewlyCreatedDBObject(aDbText, True)
                    aTrans.Commit()
                    aEditor.WriteMessage(vbLf & aCommandText & " 완료")
                Catch ex As System.Exception
                    ' A failure is only reported, and the loop goes on to prompt for the next
                    ' point.
                    aEditor.WriteMessage(vbLf & aCommandText & " 오류 - " & ex.Message)
                Finally
                    aTrans.Dispose()
                End Try
            End While
        End Sub

        ''' <summary>
        ''' Returns "side*thickness" for the first segment, in selection order, whose hit test
        ''' contains FindPoint, and sets Angle from that segment's endpoints. It returns an empty
        ''' string when the selection fails, finds nothing, or no segment matches.
        ''' </summary>
        Private Function GetTextAtPoint(ByVal Editor As Editor, ByVal Trans As Transaction,
                                         ByRef Angle As Double, ByRef FindPoint As Point3d) As String
            '검색대상 폴리선은  해당도면에 One 선안에 있다.
            Dim aMinErrPoint As Double = 0.0001
            Dim aFindPoint2d = New Point2d(FindPoint.X, FindPoint.Y)
            Dim aMinPoint = New Point3d(FindPoint.X - aMinErrPoint, FindPoint.Y - aMinErrPoint, FindPoint.Z)
            Dim aMaxPoint = New Point3d(FindPoint.X + aMinErrPoint, FindPoint.Y + aMinErrPoint, FindPoint.Z)
            '쉬운선택 1000000개 이상 비선택 된다.
            Dim aCadWindowArea = Util.GetCADScreenBounds(Editor)
            ' The crossing window covers the visible screen area, so polylines outside the current
            ' view are never tested.
            Dim aSelResult = Editor.SelectCrossingWindow(aCadWindowArea.MinPoint, aCadWindowArea.MaxPoint, GetFilter())
            If aSelResult.Status <> PromptStatus.OK Then
                Return String.Empty
            End If
            If aSelResult.Value.Count = 0 Then Return String.Empty
            '선택이 안됐으면 패스
            Dim aSide As Double
            Dim aThinkness As Double
            Dim aPtList As New List(Of Point3d)
            ' aSide is not reset for each polyline: it stays 0 until a hit, and the outer loop
            ' stops as soon as it becomes positive, so aThinkness and aPtList always describe the
            ' matching polyline.
            For Each aSelObj As SelectedObject In aSelResult.Value
                Dim aPline As Polyline = CType(Trans.GetObject(aSelObj.ObjectId, OpenMode.ForRead), Polyline)
                ' Thickness is scaled by Unit.Length and rounded to three decimals before any
                ' segment is tested. A later polyline overwrites it when this one has no hit.
                aThinkness = Math.Round(aPline.Thickness / Unit.Length, 3, MidpointRounding.AwayFromZero)
                aPtList.Clear()
                '세그먼트에서 세그먼트 타입에 상관없이 안에 포함되는지 체크
                For i As Integer = 0 To aPline.NumberOfVertices - 1
                    Select Case aPline.GetSegmentType(i)
                        Case SegmentType.Line
                            Dim aLine As LineSegment3d = aPline.GetLineSegmentAt(i)
                            If IsOnLine(aLine.StartPoint, aLine.EndPoint, FindPoint) Then
                                aSide = aLine.Length
                                aPtList.Add(aLine.StartPoint)
                                aPtList.Add(aLine.EndPoint)
                                Exit For
                            End If
                        Case SegmentType.Arc
                            Dim aArc As CircularArc3d = aPline.GetArcSegmentAt(i)
                            Dim aStartAngle As Double
                            Dim aEndAngle As Double
                            ' For a negative bulge, the end and start points are swapped, so
                            ' IsOnArc receives the angle range in the opposite order from a
                            ' positive bulge.
                            If aPline.GetBulgeAt(i) < 0 Then
                                '반시계방향 회전
                                aStartAngle = GetRadianCAD(aArc.Center, CircularArc_EndPoint(aArc))
                                aEndAngle = GetRadianCAD(aArc.Center, CircularArc_StartPoint(aArc))
                            Else
                                aStartAngle = GetRadianCAD(aArc.Center, CircularArc_StartPoint(aArc))
                                aEndAngle = GetRadianCAD(aArc.Center, CircularArc_EndPoint(aArc))
                            End If
                            If IsOnArc(aArc.Center, aArc.Radius, aStartAngle, aEndAngle, FindPoint) Then
                                ' For an arc, the side is computed by GetArcLengthByRadian from
                                ' the arc's radius and its EndAngle.
                                aSide = GetArcLengthByRadian(aArc.Radius, aArc.EndAngle)
                                aPtList.Add(CircularArc_StartPoint(aArc))
                                aPtList.Add(CircularArc_EndPoint(aArc))
                                Exit For
                            End If
                    End Select
                Next

                ' A positive side means this polyline produced the hit, so no further polylines
                ' are read.
                If aSide > 0.0 Then Exit For
            Next

            ' If aSide is still zero, no polyline had a hit; a hit on a zero-length line also
            ' lands here.
            If aSide = 0.0 Then Return String.Empty
            ' Sorting by X, then by Y on ties, puts the leftmost endpoint first, so the label
            ' angle does not depend on which way the segment was drawn. For example, endpoints
            ' (10,5) and (0,0) sort to (0,0), (10,5).
            If aPtList.Count > 1 Then
                '처음 시작점을 정렬한다.
                aPtList.Sort(Function(a, b)
                                 If a.X = b.X Then
                                     Return a.Y.CompareTo(b.Y)
                                 Else
                                     Return a.X.CompareTo(b.X)
                                 End If
                             End Function)
            End If
            ' Every hit adds both endpoints, so two points are present here.
            Angle = GetAngleCAD(aPtList(0), aPtList(1))
            aSide = Math.Round(aSide / Unit.Length, 3, MidpointRounding.AwayFromZero)
            ' For example, with Unit.Length 1000, a side of 2500 and a thickness of 200 give
            ' "2.5*0.2".
            Return aSide & "*" & aThinkness
        End Function

        ''' <summary>
        ''' Builds an AND filter for lightweight polylines whose layer name matches the wildcard
        ''' -####, where each # matches one digit.
        ''' </summary>
        Private Function GetFilter() As SelectionFilter
            Dim aTvs As New List(Of TypedValue)
            aTvs.Add(New TypedValue(DxfCode.Operator, "<and"))
            aTvs.Add(New TypedValue(DxfCode.LayerName, "-####"))
            aTvs.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
            aTvs.Add(New TypedValue(DxfCode.Operator, "and>"))
            Return New SelectionFilter(aTvs.ToArray)
        End Function
    End Class
End Namespace
