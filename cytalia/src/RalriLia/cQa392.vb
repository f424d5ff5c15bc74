' Draws a two-point polyline between endpoints found inside picked boxes and passes it, with the
' selected entities, to a shared-point join, repeating until the user cancels. Each pass of Run
' opens its own transaction. SelectWorkArea gives a box, GetAreaSelection selects Lines and
' LWPolylines on "-####" layers that cross it, and SetPointDict gathers their in-box points. A
' second box is requested only when the first yields fewer than two points. A pass that ends with
' any count other than two is never committed, so it adds nothing.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin
Imports cytalia.Common

Namespace RalriLia
Public Class cQa392
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim oEditor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
        AutoCad.Editor.WriteMessage(oEditor, CommandText)

        ' Continue While leaves the Using block without Commit, so disposal discards that pass and
        ' the loop prompts again.
        While True
            Dim oDB As Database = oEditor.Document.Database
            Using oTrans As Transaction = oDB.TransactionManager.StartTransaction()
                Try
                    Dim oInfo As AutoCad.SolAreaBox = AutoCad.SolAreaBox.SelectWorkArea(oEditor, "첫 점")
                    ' A Nothing result ends the whole command, not just this pass; nothing has
                    ' been written yet, so the commit saves no changes.
                    If IsNothing(oInfo) Then
                        oTrans.Commit()
                        Exit While
                    End If
                    Dim ssSelectMatch As Autodesk.AutoCAD.EditorInput.SelectionSet = GetAreaSelection(oEditor, oTrans, oInfo)
                    If IsNothing(ssSelectMatch) Then
                        oTrans.Commit()
                        Exit While
                    End If
                    ' Keys are the rounded points from GetPointInt and values are the exact
                    ' coordinates. Endpoints with the same rounded X and Y and an equal Z
                    ' therefore count as one point, and the first one found is kept.
                    Dim rstDict As New Dictionary(Of Point3d, Point3d)
                    Dim layerName As String = SetPointDict(oTrans, ssSelectMatch, rstDict, oInfo)
                    ' Only the first selection's ids are recorded here; the second selection's ids
                    ' are added after its count check passes.
                    Dim lstId As New List(Of ObjectId)
                    lstId.AddRange(ssSelectMatch.GetObjectIds)
                    If rstDict.Count > 2 Then
                        oEditor.WriteMessage(vbLf & CommandText & " - " & rstDict.Count & "점이 검출 되었습니다. 두 점 만 가능합니다")
                        Continue While
                    End If

                    ' With zero or one point so far, a second box supplies the rest. layerName is
                    ' then taken from the second selection, so the new polyline gets the layer of
                    ' the last entity read there.
                    If rstDict.Count <> 2 Then
                        Dim oInfo2 As AutoCad.SolAreaBox = AutoCad.SolAreaBox.SelectWorkArea(oEditor, "끝 점")
                        If IsNothing(oInfo2) Then
                            oTrans.Commit()
                            Exit While
                        End If
                        Dim ssSelectMatch2 As Autodesk.AutoCAD.EditorInput.SelectionSet = GetAreaSelection(oEditor, oTrans, oInfo2)
                        If IsNothing(ssSelectMatch2) Then
                            oTrans.Commit()
                            Exit While
                        End If
                        layerName = SetPointDict(oTrans, ssSelectMatch2, rstDict, oInfo2)
                        If rstDict.Count <> 2 Then
                            oEditor.WriteMessage(vbLf & CommandText & " - " & rstDict.Count & "점이 검출 되었습니다. 두 점 만 가능합니다")
                            Continue While
                        End If
                        lstId.AddRange(ssSelectMatch2.GetObjectIds)
                    End If

                    Dim oModelBlockTableRecord As BlockTableRecord = oTrans.GetObject(oDB.CurrentSpaceId, OpenMode.ForWrite)
                    ' The points are used in the order the dictionary yields its values; only X
                    ' and Y are copied, so the source Z is dropped.
                    Dim pt1 As Point3d = rstDict.Values(0)
                    Dim pt2 As Point3d = rstDict.Values(1)

                    Dim oPolyLine As New Polyline()
                    With oPolyLine
                        .SetDatabaseDefaults()
                        .AddVertexAt(0, New Point2d(pt1.X, pt1.Y), 0, 0, 0)
                        .AddVertexAt(1, New Point2d(pt2.X, pt2.Y), 0, 0, 0)
                        .Layer = layerName
                    End With
                    oModelBlockTableRecord.AppendEntity(oPolyLine)
                    oTrans.AddNewlyCreatedDBObject(oPolyLine, True)

                    ' The new polyline comes first, followed by every entity selected in the box
                    ' or boxes, each opened for write.
                    Dim lstSelEntity As New List(Of Entity) From {oPolyLine}
                    For Each oId As ObjectId In lstId
                        Dim oEntity As Entity = oTrans.GetObject(oId, OpenMode.ForWrite)
                        lstSelEntity.Add(oEntity)
                    Next
                    Dim oJoin As New Admin.AutoCad.Util.JoinEntity
                    Dim oIdCol As New ObjectIdCollection
                    ' oIdCol is passed to the join call here, and only after Commit is it passed
                    ' to ReclaimMemory.
                    oJoin.JoineEntitySharePoint(oEditor, oTrans, lstSelEntity.ToArray, oIdCol, True)

                    oTrans.Commit()

                    Common.AutoCad.Erase.ReclaimMemory(oEditor, oIdCol)

                    AutoCad.Editor.WriteMessageComplete(oEditor, CommandText)

                Catch ex As Exception
                    ' An error ends the loop; the Using block then disposes the uncommitted
                    ' transaction, discarding this pass's polyline.
                    AutoCad.Editor.WriteMessageError(oEditor, CommandText, ex)
                    Exit While
                End Try
            End Using
        End While
    End Sub

    ''' <summary>
    ''' For each Line it takes both endpoints, and for each Polyline it takes the points from
    ''' GetPoints; other entity types are skipped. Points inside Area are added to PointDict. The
    ''' containment test uses the exact point, while the key uses the rounded one. It returns the
    ''' layer of the last entity visited, including skipped types, because the layer is read before
    ''' the type check; an empty set returns an empty string.
    ''' </summary>
    Private Function SetPointDict(Trans As Transaction, Sels As Autodesk.AutoCAD.EditorInput.SelectionSet,
                                  PointDict As Dictionary(Of Point3d, Point3d), Area As AutoCad.SolAreaBox) As String
        Dim layerName As String = String.Empty

        For Each oID As Autodesk.AutoCAD.EditorInput.SelectedObject In Sels
            Dim oEntity As Entity = Trans.GetObject(oID.ObjectId, OpenMode.ForRead)
            layerName = oEntity.Layer
            Dim pt3ds() As Point3d

            Select Case True
                Case TypeOf oEntity Is Line
                    Dim oLine As Line = oEntity
                    pt3ds = {oLine.StartPoint, oLine.EndPoint}
                Case TypeOf oEntity Is Polyline
                    Dim oPolyLine As Polyline = oEntity
                    pt3ds = Common.AutoCad.Geometry.GetPoints(oPolyLine)
                Case Else
                    Continue For
            End Select

            For Each pt3d As Point3d In pt3ds
                Dim pointInt As Point3d = GetPointInt(pt3d)
                If Area.IsContain(pt3d) Then
                    If PointDict.ContainsKey(pointInt) = False Then
                        PointDict.Add(pointInt, pt3d)
                    End If
                End If
            Next
        Next

        Return layerName
    End Function

    ''' <summary>
    ''' X and Y are rounded to whole units with halves away from zero, and Z is kept as it is. For
    ''' example, (10.5, 3.49, 2) becomes (11, 3, 2), and (-2.5, 7.5, 0) becomes (-3, 8, 0). Likewise
    ''' (100.4, 50.2) and (99.6, 49.8) share the key (100, 50).
    ''' </summary>
    Private Function GetPointInt(Point As Point3d) As Point3d
        Return New Point3d(Math.Round(Point.X, 0, MidpointRounding.AwayFromZero), Math.Round(Point.Y, 0, MidpointRounding.AwayFromZero), Point.Z)
    End Function

    ''' <summary>
    ''' Makes a crossing selection over the rectangle built from Area. It keeps only LWPolylines or
    ''' Lines on layers matching "-####", where '#' matches one digit. The temporary rectangle is
    ''' never added to the database and is disposed at End Using. Any status other than OK returns
    ''' Nothing.
    ''' </summary>
    Private Function GetAreaSelection(Editor As Autodesk.AutoCAD.EditorInput.Editor, Trans As Transaction, Area As AutoCad.SolAreaBox) As Autodesk.AutoCAD.EditorInput.SelectionSet
        Dim lstTypedValue As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue) From {
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "-####"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<or"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "LWPolyline"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Line"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "or>"),
                            New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>")}
        Using areaPoly As Polyline = MakePolyline(Area)

        Dim oPromptSelectionResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult =
        Common.AutoCad.Selection.SelectByPolygonNoZoom(Editor, areaPoly, Common.AutoCad.Selection.PolygonSelectionMode.Crossing, lstTypedValue.ToArray)
        If oPromptSelectionResult.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
            Return Nothing
        End If
        Return oPromptSelectionResult.Value
        End Using
    End Function

    ''' <summary>
    ''' Places the box's corners in the order min, (minX, maxY), max, (maxX, minY), tracing its
    ''' outline in one direction.
    ''' </summary>
    Private Shared Function MakePolyline(AreaBox As AutoCad.SolAreaBox) As Polyline
        Dim oPolyLine As New Polyline()
        With oPolyLine
            .SetDatabaseDefaults()
            .AddVertexAt(0, New Point2d(AreaBox.MinPoint.X, AreaBox.MinPoint.Y), 0, 0, 0)
            .AddVertexAt(1, New Point2d(AreaBox.MinPoint.X, AreaBox.MaxPoint.Y), 0, 0, 0)
            .AddVertexAt(2, New Point2d(AreaBox.MaxPoint.X, AreaBox.MaxPoint.Y), 0, 0, 0)
            .AddVertexAt(3, New Point2d(AreaBox.MaxPoint.X, AreaBox.MinPoint.Y), 0, 0, 0)
        End With
        Return oPolyLine
    End Function

End Class
End Namespace
