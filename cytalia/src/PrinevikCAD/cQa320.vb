' Extends lines so they run edge to edge inside closed outlines. Run sorts the picked entities
' into boxes (closed polylines, circles, ellipses) and lines (lines and one-segment open
' polylines). SetBoxInLine gives each line to the first box that holds both its ends, and
' _Box.Extend moves each held line's ends onto that box's outline. Everything happens in one
' transaction that is committed after all boxes are done, so an exception undoes every change. The
' editor then reports how many lines were extended.
Imports System.ComponentModel
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Publishing
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.Mathmatics
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line

Namespace PrinevikCAD
Public Class cQa320
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Ed As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim STitle As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)


        ' 시작 메시지
        cytalia.Admin.AutoCad.Editor.WriteMessage(Ed, STitle)

        Dim Sel As New SolSelect
        ' Nothing means the prompt was cancelled or matched nothing, and the command then ends
        ' after the start message.
        Dim sset As SelectionSet = GetUserSelection(Ed)

        If Not sset Is Nothing Then
            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Ed.Document
            Dim db As Database = doc.Database

            Using tr As Transaction = db.TransactionManager.StartTransaction()
                Dim ms As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
                Dim bt As BlockTable = tr.GetObject(db.BlockTableId, OpenMode.ForRead)

                Try
                    Dim BoxList As New List(Of _Box)
                    Dim LineList As New List(Of LineEx)


                    For Each item As SelectedObject In sset
                        ' Opened for read only; Extend upgrades a line to write just before it
                        ' changes it.
                        Dim ent As Entity = tr.GetObject(item.ObjectId, OpenMode.ForRead)

                        ' The first matching TypeOf wins. Open polylines with more than one
                        ' segment fall through without being collected.
                        Select Case True
                            Case TypeOf ent Is Polyline
                                Dim poly As Polyline = ent

                                If poly.Closed Then
                                    BoxList.Add(New _Box(poly))
                                Else
                                    ' 열려있는 폴리선 처리 로직 추가
                                    ' 단 선이 두개이상인것은 제외
                                    If cytalia.Common.AutoCad.PolylineTool.GetSegementLineCount(poly) = 1 Then
                                        LineList.Add(New LineEx(poly))
                                    End If
                                End If

                            Case TypeOf ent Is Circle
                                Dim circ As Circle = ent
                                BoxList.Add(New _Box(circ))

                            Case TypeOf ent Is Ellipse
                                Dim ellipse As Ellipse = ent
                                BoxList.Add(New _Box(ellipse))

                            Case TypeOf ent Is Line
                                LineList.Add(New LineEx(CType(ent, Line)))


                        End Select

                    Next

                    ' Runs before Commit because the collected entities can only be used while the
                    ' transaction is open.
                    Dim Successcount As Integer = SetBoxInLine(BoxList, LineList)

                    tr.Commit()

                    ' 완료 메시지
                    Ed.WriteMessage($"{vbLf}{STitle} 완료! ({Successcount.ToString}개)")

                Catch EX As Exception
                    cytalia.Admin.AutoCad.Editor.WriteMessageError(Ed, STitle, EX)
                Finally

                End Try
            End Using


        End If

    End Sub

    ''' <summary>
    ''' Assigns lines greedily in BoxList order: a line taken by one box leaves LineList, so no
    ''' later box sees it, even one that also encloses it. Returns the sum of the Extend results,
    ''' which counts only the lines actually moved.
    ''' </summary>
    Private Function SetBoxInLine(BoxList As List(Of _Box), LineList As List(Of LineEx)) As Integer
        Dim count As Integer

        For Each Box As _Box In BoxList
            ' Walks backwards so RemoveAt(i) does not shift an unvisited line into a slot the loop
            ' has already passed.
            For i As Integer = LineList.Count - 1 To 0 Step -1
                Dim Line As LineEx = LineList(i)

                ' A line with only one end inside stays in the list for the boxes that follow.
                If Box.IsContain(Line.StartPoint) AndAlso Box.IsContain(Line.EndPoint) Then
                    Box.AddLine(Line)
                    LineList.RemoveAt(i)
                End If
            Next

            count = count + Box.Extend

        Next

        Return count
    End Function

    ''' <summary>
    ''' Holds one closed outline: the drawing entity, used for intersections, a cPolyline built from
    ''' it for the inside test, and the lines assigned to it.
    ''' </summary>
    Private Class _Box
        Public CPolyline As cPolyline
        Public Entity As Entity ' cad 원본
        Public LineList As List(Of LineEx)

        Public Sub New(Entity As Entity)
            Me.Entity = Entity

            Select Case True
                Case TypeOf Entity Is Polyline
                    CPolyline = New cPolyline(CType(Entity, Polyline))
                Case TypeOf Entity Is Circle
                    CPolyline = New cPolyline(CType(Entity, Circle))
                Case TypeOf Entity Is Ellipse
                    CPolyline = New cPolyline(CType(Entity, Ellipse))
                Case Else
                    Throw New Exception("Box에 지원하지 않는 개체입니다")
            End Select

            LineList = New List(Of LineEx)
        End Sub

        Public Function IsContain(Point As Point3d) As Boolean
            Return CPolyline.IsContain(Point)
        End Function

        Public Sub AddLine(Line As LineEx)
            LineList.Add(Line)
        End Sub

        ''' <summary>
        ''' For each held line, intersects the line, extended both ways, with the outline and moves
        ''' its ends to the two hits. Example: a rectangle (0,0)-(10,4) holding a line (2,2)-(5,2)
        ''' gives hits at x=0 and x=10, so the line becomes (0,2)-(10,2). Any other hit count leaves
        ''' the line unchanged and uncounted. Which end takes which hit follows the order
        ''' IntersectWith returns them in.
        ''' </summary>
        Public Function Extend() As Integer
            Dim count As Integer
            Dim Plane As Plane = Entity.GetPlane

            For Each Line As LineEx In LineList
                Dim intersectionPoints As New Point3dCollection
                Entity.IntersectWith(Line.Entity, Intersect.ExtendBoth, Plane, intersectionPoints, IntPtr.Zero, IntPtr.Zero)

                If intersectionPoints.Count = 2 Then
                    If TypeOf Line.Entity Is Line Then
                        Dim Li As Line = Line.Entity
                        Li.UpgradeOpen()
                        Li.StartPoint = intersectionPoints.Item(0)
                        Li.EndPoint = intersectionPoints.Item(1)
                    Else
                        ' 폴리일 경우
                        Dim Po As Polyline = Line.Entity
                        Po.UpgradeOpen()
                        ' Inserting at 0 and 1 pushes the old vertices to 2 and 3, and removing
                        ' index 2 twice drops them. For a two-vertex polyline this leaves just the
                        ' new pair, and the zero widths and bulge keep it a straight segment.
                        Po.AddVertexAt(0, New Point2d(intersectionPoints.Item(0).X, intersectionPoints.Item(0).Y), 0, 0, 0)
                        Po.AddVertexAt(1, New Point2d(intersectionPoints.Item(1).X, intersectionPoints.Item(1).Y), 0, 0, 0)

                        Po.RemoveVertexAt(2)
                        Po.RemoveVertexAt(2)
                    End If
                    count = count + 1
                End If

            Next

            Return count
        End Function
    End Class

    ''' <summary>
    ''' Accepts only lines, lightweight polylines, circles and ellipses on layers named a dash plus
    ''' four digits (# matches one digit). Returns Nothing on a cancel or an empty result.
    ''' </summary>
    Private Function GetUserSelection(Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
        ' 선택 필터 설정 (폴리선, 원, 타원, 선만 선택)
        Dim Filter As TypedValue() = {
                                New TypedValue(DxfCode.Operator, "<and"),
                                New TypedValue(DxfCode.LayerName, "-####"),
                                New TypedValue(DxfCode.Operator, "<or"),
                                New TypedValue(DxfCode.Start, "Line"),
                                New TypedValue(DxfCode.Start, "LWPolyline"),
                                New TypedValue(DxfCode.Start, "Circle"),
                                New TypedValue(DxfCode.Start, "Ellipse"),
                                New TypedValue(DxfCode.Operator, "or>"),
                                New TypedValue(DxfCode.Operator, "and>")}

        Dim selFilter As New SelectionFilter(Filter)
        Dim opts As New PromptSelectionOptions()
        opts.MessageForAdding = vbLf & " 솔타입 폴리선/원/타원/선 선택: "


        Dim res As PromptSelectionResult = Editor.GetSelection(opts, selFilter)

        If Not res.Status = PromptStatus.OK Then
            Return Nothing
        ElseIf res.Value.Count = 0 Then
            Return Nothing
        Else
            Return res.Value
        End If

    End Function


End Class
End Namespace
