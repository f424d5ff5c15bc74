' Provides Shared helpers around an AutoCAD command-line editor. These include message writers
' that start a new line and add fixed status suffixes, a drag prompt that reports the displacement
' the user chose, and a point-monitor lookup that resolves the entity under the cursor.
Imports Autodesk.AutoCAD.Geometry

Imports AcApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports ACDB = Autodesk.AutoCAD.DatabaseServices
Imports ACED = Autodesk.AutoCAD.EditorInput

Namespace Admin.AutoCad
Public Class Editor

    '********** Editor Write ***********************
    Public Shared Sub WriteMessage(ED As ACED.Editor, Message As String)
        ED.WriteMessage(vbLf & Message)
    End Sub

    Public Shared Sub WriteNotSupportCADMessage(ED As ACED.Editor, Message As String)
        ED.WriteMessage(vbLf & Message & " - 이 명령은 현 대안캐드를 지원하지 않습니다")
    End Sub

    Public Shared Sub WriteMessageError(ED As ACED.Editor, CommandDescription As String, Ex As Exception)
        ED.WriteMessage(vbLf & CommandDescription & " 오류! - " & Ex.Message)
    End Sub

    Public Shared Sub WriteMessageError(ED As ACED.Editor, Ex As Exception)
        ED.WriteMessage(vbLf & "오류! - " & Ex.Message)
    End Sub

    Public Shared Sub WriteMessageComplete(ED As ACED.Editor, CommandDescription As String)
        ED.WriteMessage(vbLf & CommandDescription & " 완료!")
    End Sub

    Public Shared Sub WriteMessageComplete(ED As ACED.Editor, CommandDescription As String, Count As Integer)
        ED.WriteMessage(vbLf & CommandDescription & " 완료! " & "(" & Count & " 개)")
    End Sub

    '********** Editor Drag ***********************

    Public Shared Function Drag(ED As ACED.Editor,
                                DragObjectIds As ACDB.ObjectId(),
                                BasePoint As Point3d,
                                ByRef Displacement As Matrix3d,
                                PromptPointMessage As String) _
        As ACED.PromptPointResult

        If String.IsNullOrEmpty(PromptPointMessage) Then
            PromptPointMessage = "삽입점: "
        End If

        If BasePoint = New Point3d() Then BasePoint = Point3d.Origin

        Dim ss As ACED.SelectionSet = ACED.SelectionSet.FromObjectIds(DragObjectIds)
        ' Holds the last accepted displacement. It stays the identity if the cursor never
        ' leaves BasePoint.
        Dim disp As Matrix3d = Matrix3d.Identity
        ' The UCS is read once before dragging, and each cursor point is transformed by it before
        ' being compared with BasePoint.
        Dim ucs As Matrix3d = ED.CurrentUserCoordinateSystem
        Dim res As ACED.PromptPointResult =
            ED.Drag(ss,
                    vbLf & PromptPointMessage,
                    Function(tCurrentPoint As Point3d, ByRef tTransMatrix As Matrix3d) _
                    As ACED.SamplerStatus
                        Dim tCPoint As Point3d = tCurrentPoint.TransformBy(ucs)
                        ' Returning NoChange while the cursor sits on the base point skips a
                        ' redraw and leaves disp unchanged.
                        If tCPoint.IsEqualTo(BasePoint) Then
                            Return ACED.SamplerStatus.NoChange
                        End If

                        ' Example: base (0,0,0) and a transformed cursor at (5,2,0) move the
                        ' dragged objects by (5,2,0).
                        tTransMatrix = Matrix3d.Displacement(BasePoint.GetVectorTo(tCPoint))

                        disp = tTransMatrix

                        Return ACED.SamplerStatus.OK
                    End Function)

        ' This is set whatever the prompt status is, so callers must check res.Status before
        ' applying it.
        Displacement = disp
        Return res
    End Function


    '********** Editor Monitor ***********************

    Public Shared Function GetMonitorObjectId(Editor As ACED.Editor, e As ACED.PointMonitorEventArgs) As ACDB.ObjectId

        ' A null id from the nested-entity lookup ends the search with a null ObjectId.
        Dim xId As ACDB.ObjectId = Common.AutoCad.Util.GetNestedEntity(Editor, e.Context.ComputedPoint)
        If xId = Nothing Then
            Return Nothing
        End If

        ' Prefers the first id of the first picked path when the context reports picked entities.
        ' The nested lookup result is the fallback when either array is empty.
        Dim pickResults As ACDB.FullSubentityPath() = e.Context.GetPickedEntities()
        If pickResults.Length < 1 Then
            Return xId
        End If

        Dim entIds As ACDB.ObjectId() = pickResults(0).GetObjectIds()
        If entIds.Length < 1 Then
            Return xId
        End If

        Return entIds(0)

    End Function

End Class
End Namespace
