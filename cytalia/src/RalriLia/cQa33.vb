' Labels the selected lines and lightweight polylines. Each one is put on the "-0005" layer, with
' plain lines replaced by equivalent two-vertex polylines, and a "W1" text is placed at the point
' cPolyline.GetCenterOnPoint returns. Polylines already on "-0005" get no label, so running again
' adds no duplicate labels to them. The font height comes from a stored setting, both layers are
' made before the loop, and erased line ids reach ReclaimMemory after the single commit. An
' exception skips the commit, discarding every change.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Common.AutoCad
Imports cytalia.Admin.AutoCad.ExtDict
Imports cytalia.Admin.AutoCad
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
Public Class cQa33 : Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim EDITOR As Autodesk.AutoCAD.EditorInput.Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim strCmdName As String = gQACommands.GetCommandText(Me.GetType.Name)
        cytalia.Admin.AutoCad.Editor.WriteMessage(EDITOR, strCmdName)

        Dim Database As Database = EDITOR.Document.Database
        Using Trans As Transaction = Database.TransactionManager.StartTransaction

            Try
                Dim SS = Me.GetSelection_Line_ByUser(EDITOR)
                If SS Is Nothing Then Return

                '//폰트 크기
                Dim strFontHeight As String = GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
                ' An empty setting falls back to 200, with the integer converted implicitly to the
                ' string "200".
                If strFontHeight.Length = 0 Then strFontHeight = 200
                ' Val reads the leading number and ignores trailing text, so "150mm" gives 150 and
                ' a non-numeric value gives 0.
                Dim FontHeight As Double = Val(strFontHeight)
                Const LayerText As String = "!솔부호"

                Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)
                ' Both layers exist before the loop assigns them, and "-0005" is created with an
                ' extra argument of 5.
                Layer.CreateLayer(Trans, Database, LayerTable, "-0005", 5)
                Layer.CreateLayer(Trans, Database, LayerTable, LayerText)

                Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
                Dim EraseObjectIds As New ObjectIdCollection

                '//생성 개수
                Dim CreateCount As Integer = 0
                For Each ObjectID As SelectedObject In SS
                    Dim Entity As Entity = Trans.GetObject(ObjectID.ObjectId, OpenMode.ForRead)
                    '//문자열로 변환, 폴리선으로 변환, 지우기
                    Dim Polyline As Polyline
                    ' Only Polyline and Line reach the labeling code, and Polyline is assigned in
                    ' both branches, so it always refers to the entity that gets the text.
                    Select Case True
                        Case TypeOf Entity Is Polyline
                            Polyline = Entity
                            '//지관 안터지는 거
                            If Entity.Layer = "-0005" Then Continue For
                            ' The entity was opened for read, so it is upgraded before its layer
                            ' is changed in place.
                            Entity.UpgradeOpen()
                            Entity.Layer = "-0005"

                        Case TypeOf Entity Is Line
                            Dim Line As Line = Entity

                            '//폴리선으로 변환
                            Polyline = New Polyline
                            ' Only X and Y are copied, and the new polyline goes straight onto
                            ' "-0005".
                            With Polyline
                                .SetDatabaseDefaults()
                                .AddVertexAt(0, New Point2d(Line.StartPoint.X, Line.StartPoint.Y), 0, 0, 0)
                                .AddVertexAt(1, New Point2d(Line.EndPoint.X, Line.EndPoint.Y), 0, 0, 0)
                                .Layer = "-0005"
                            End With
                            ' The polyline is appended and registered before cPolyline reads it;
                            ' then the source line is erased and its id saved for ReclaimMemory.
                            BlockTableRecord.AppendEntity(Polyline)
                            Trans.AddNewlyCreatedDBObject(Polyline, True)

                            Line.UpgradeOpen()
                            Line.Erase()
                            EraseObjectIds.Add(ObjectID.ObjectId)

                        ' Any other type gets no label.
                        Case Else
                            Continue For

                    End Select

                    '//해당 위치에 문자열 쓰기
                    Dim Solpolyline As New cPolyline(Polyline)
                    ' The label text, layer, height and color index 5 are fixed, and the position
                    ' comes from the polyline wrapper built above.
                    Dim DBText As New DBText
                    With DBText
                        .TextString = "W1"
                        .Layer = LayerText
                        .Height = FontHeight
                        .ColorIndex = 5
                        .Position = Solpolyline.GetCenterOnPoint
                    End With
                    BlockTableRecord.AppendEntity(DBText)
                    Trans.AddNewlyCreatedDBObject(DBText, True)

                    ' Counts labels created, reported in the completion message.
                    CreateCount += 1

                Next
                Trans.Commit()

                '//지우기
                [Erase].ReclaimMemory(EDITOR, EraseObjectIds)

                EDITOR.WriteMessage(vbLf & strCmdName & " 완료! (" & CreateCount.ToString & " 개)")
            Catch Exp As System.Exception
                EDITOR.WriteMessageError(strCmdName, Exp)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Prompts with a custom message and accepts only LWPolyline and Line. It returns Nothing on
    ''' cancel or an empty result, so Run exits before making any change.
    ''' </summary>
    Private Function GetSelection_Line_ByUser(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
        Const strQuery As String = "폴리선, 선 선택: "

        Dim typeValues() As TypedValue = {
                                  New TypedValue(DxfCode.Operator, "<or"),
                                      New TypedValue(DxfCode.Start, "LWPolyline"),
                                      New TypedValue(DxfCode.Start, "Line"),
                                  New TypedValue(DxfCode.Operator, "or>")
            }
        Dim Filter As New SelectionFilter(typeValues)

        Dim Option1 As New PromptSelectionOptions
        With Option1
            .MessageForAdding = vbLf & strQuery
        End With

        Dim CirSS As PromptSelectionResult = Editor.GetSelection(Option1, Filter)
        If CirSS.Status <> PromptStatus.OK Then Return Nothing
        If CirSS.Value.Count = 0 Then Return Nothing

        Return CirSS.Value
    End Function

End Class
End Namespace
