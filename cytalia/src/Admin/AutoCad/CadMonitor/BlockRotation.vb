' Rotates picked blocks and texts in 45-degree steps and shows a live rotation hint for blocks
' under the cursor. Start attaches Monitor to the editor's PointMonitor event, then loops on
' entity picks. Each pick is turned clockwise by one step in its own transaction, and the new
' angle is echoed in degrees. While the prompt is open, Monitor highlights the block reference
' under the cursor, records it in _ObjectId, and draws a transient arrow along its rotation with a
' label of its angle. UnHighlight clears that highlight before each hover and once more when Start
' ends, after the handler is removed.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace Admin.AutoCad.CadMonitor
Class BlockRotation

    ''' <summary>
    ''' These sizes are in screen pixels after DPI conversion; Monitor divides them by the
    ''' viewport's pixels per drawing unit, so the arrow and label keep the same on-screen size at
    ''' any zoom.
    ''' </summary>
    Private _ArrowLineLength As Double = Common.Windows.Dpi.ConvertDpiF(150)
    Private _ArrowLength As Double = Common.Windows.Dpi.ConvertDpiF(15)

    Private _TextHeight As Double = Common.Windows.Dpi.ConvertDpiF(12)
    Private _InfoPointDistance As Double = Common.Windows.Dpi.ConvertDpiF(5)
    Private _InfoColor As System.Drawing.Color = System.Drawing.Color.Gold
    ''' <summary>
    ''' Holds the block currently highlighted by Monitor, or Nothing; it is shared with UnHighlight,
    ''' which clears it once the highlight is removed.
    ''' </summary>
    Private _ObjectId As ObjectId

    Public Sub Start()
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        ' The handler is hooked before the pick loop so the hint shows during the prompt; the
        ' Finally block detaches it however the loop ends.
        AddHandler Editor.PointMonitor, AddressOf Monitor

        Common.AutoCad.Version.TurnForcedPickOn(Editor)
        Try
            Dim PromptEntityOptions As New PromptEntityOptions(vbLf & "블록/문자 회전")
            PromptEntityOptions.SetRejectMessage(vbLf & "블록/문자를 선택 하세요")
            PromptEntityOptions.AddAllowedClass(GetType(BlockReference), True)
            PromptEntityOptions.AddAllowedClass(GetType(DBText), True)
            PromptEntityOptions.AddAllowedClass(GetType(MText), True)


            ' Repeats until the user cancels or presses Enter, since any status other than OK ends
            ' the loop.
            While (True)
                Dim PromptEntityResult As PromptEntityResult = Editor.GetEntity(PromptEntityOptions)
                If PromptEntityResult.Status <> PromptStatus.OK Then
                    Exit While
                End If
                Dim divAngle As Double = 0.7853981633974483 '45도
                Dim resultDegree As String = ""
                Using Transaction As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
                    Try
                        Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Transaction.GetObject(PromptEntityResult.ObjectId, OpenMode.ForRead)
                        Dim rotation As Double

                        ' Select Case True runs the first branch whose type test holds. Each
                        ' branch reopens the entity for write and subtracts 45 degrees, so a block
                        ' at 90 degrees becomes 45 degrees, which turns it clockwise.
                        Select Case True
                            Case TypeOf Entity Is BlockReference
                                With CType(Entity, BlockReference)
                                    .UpgradeOpen()
                                    .Rotation -= divAngle
                                    rotation = .Rotation
                                End With
                            Case TypeOf Entity Is DBText
                                With CType(Entity, DBText)
                                    .UpgradeOpen()
                                    .Rotation -= divAngle
                                    rotation = .Rotation
                                End With
                            Case TypeOf Entity Is MText
                                With CType(Entity, MText)
                                    .UpgradeOpen()
                                    .Rotation -= divAngle
                                    rotation = .Rotation
                                End With
                            Case Else
                                Continue While
                        End Select

                        ' The angle is converted to degrees only for the message; the commit after
                        ' it is what keeps the new rotation.
                        resultDegree = Common.AutoCad.Geometry.GetDegreeFromRadian(rotation) & "˚"
                        Transaction.Commit()
                    Catch ex As Exception
                    End Try

                End Using
                ' If the transaction threw, the inner Catch leaves resultDegree empty, so only a
                ' blank line is written.
                Editor.WriteMessage(vbLf & resultDegree)
            End While
        Catch ex As Exception
            Editor.WriteMessageError(ex)
            Exit Sub
        Finally
            RemoveHandler Editor.PointMonitor, AddressOf Monitor
            UnHighlight(Editor)
        End Try
    End Sub

    Private Sub Monitor(sender As Object, e As PointMonitorEventArgs)
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        ' Clears the previous hover highlight first, so at most one block stays highlighted as the
        ' cursor moves.
        UnHighlight(Editor)
        Dim ObjectId As ObjectId = Editor.GetMonitorObjectId(e)
        If ObjectId = Nothing Then
            Exit Sub
        End If
        Using Lock As Autodesk.AutoCAD.ApplicationServices.DocumentLock = Editor.Document.LockDocument
            Using Transaction As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
                Try
                    '픽셀 기준점 설정
                    Dim Point3d As Point3d = New Point3d(1, 1, 0)
                    ' Gives the number of pixels per drawing unit at this viewport's current zoom.
                    Dim Point2d As Point2d = e.Context.DrawContext.Viewport.GetNumPixelsInUnitSquare(Point3d)
                    '화살표가 노출될 거리 추출
                    Dim ArrowLineLength As Double = _ArrowLineLength / Point2d.X
                    Dim ArrowLength As Double = _ArrowLength / Point2d.X
                    Dim TextHeight As Double = _TextHeight / Point2d.X

                    Dim EndPoint As Point3d
                    Dim ArrowPolyline As Polyline
                    Dim TextPoint As Point3d
                    Dim dRotation As Double

                    Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Transaction.GetObject(ObjectId, OpenMode.ForRead)
                    ' Only block references get a hint; texts, which Start also accepts, leave
                    ' Monitor without drawing anything.
                    Select Case True
                        Case TypeOf Entity Is BlockReference
                            '객체 형식 변환
                            Dim BlockReference As BlockReference = CType(Entity, BlockReference)
                            ' EndPoint comes from the block's insertion point, its rotation and
                            ' the scaled length, and the arrow runs from the insertion point to
                            ' it.
                            EndPoint = RalriLia.RalriLiaGeometry.gfGetMovePointByRadianCAD(
                                BlockReference.Position, BlockReference.Rotation, ArrowLineLength)
                            ArrowPolyline = GetArrowPolyline(BlockReference.Position, EndPoint, ArrowLength)
                            TextPoint = BlockReference.Position
                            dRotation = BlockReference.Rotation

                            Entity.Highlight()
                            _ObjectId = Entity.ObjectId

                        Case Else
                            Exit Sub
                    End Select

                    '커서 설정 거리만큼 화살표가 그려진 화살표 선 그리기
                    e.Context.DrawContext.Geometry.Draw(ArrowPolyline)

                    ' The label and arrow are never added to the database; they exist only as
                    ' transient geometry drawn for this cursor position and are disposed right
                    ' after drawing.
                    Dim DBText As New DBText
                    DBText.SetDatabaseDefaults()
                    DBText.Position = TextPoint
                    DBText.TextString = Common.AutoCad.Geometry.GetDegreeFromRadian(dRotation) & "˚"
                    DBText.Height = TextHeight
                    DBText.Color = Autodesk.AutoCAD.Colors.Color.FromColor(_InfoColor)
                    e.Context.DrawContext.Geometry.Draw(DBText)


                    ArrowPolyline.Dispose()
                    DBText.Dispose()
                Catch ex As Exception
                End Try
            End Using

        End Using
    End Sub

    ''' <summary>
    ''' Builds a three-vertex polyline: a zero-width shaft from StartPoint to a point ArrowDistance
    ''' short of EndPoint, then a segment whose width tapers from ArrowDistance to zero, which draws
    ''' the head. With a 15-unit line and ArrowDistance 1.5, the head starts 13.5 units along.
    ''' </summary>
    Private Function GetArrowPolyline(StartPoint As Point3d, EndPoint As Point3d, ArrowDistance As Double) As Polyline
        Dim Line As New Autodesk.AutoCAD.DatabaseServices.Line(StartPoint, EndPoint)
        Dim ArrowPoint3d As Point3d = Line.GetPointAtDist(Line.Length - ArrowDistance)

        Dim Polyline As New Polyline
        Polyline.SetDatabaseDefaults()
        Polyline.AddVertexAt(
            0, New Point2d(StartPoint.X, StartPoint.Y), 0, 0, 0)
        Polyline.AddVertexAt(
            1, New Point2d(ArrowPoint3d.X, ArrowPoint3d.Y), 0, ArrowDistance, 0)
        Polyline.AddVertexAt(
            2, New Point2d(EndPoint.X, EndPoint.Y), 0, 0, 0)
        ' Layer 0 and the info color are set after the database defaults, so the arrow does not
        ' take the current layer's color.
        Polyline.Layer = "0"
        Polyline.Color = Autodesk.AutoCAD.Colors.Color.FromColor(_InfoColor)

        Return Polyline
    End Function

    Private Sub UnHighlight(Editor As Autodesk.AutoCAD.EditorInput.Editor)
        ' Does nothing when no block is recorded.
        If _ObjectId <> Nothing Then
            Using Editor.Document.LockDocument
                Using Transaction As Transaction = Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
                    Try
                        Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Transaction.GetObject(_ObjectId, OpenMode.ForRead)
                        Entity.Unhighlight()
                        ' The id is reset only after a successful unhighlight; on failure the
                        ' error is printed and the id is kept, so the next call tries again.
                        _ObjectId = Nothing
                    Catch ex As Exception
                        Editor.WriteMessage(vbLf & "오류: " & ex.Message)
                    End Try
                End Using
            End Using
        End If
    End Sub
End Class
End Namespace
