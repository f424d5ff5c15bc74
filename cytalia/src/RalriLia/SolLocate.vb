' Two editor commands move the view of the active drawing. One centers the view on a typed
' comma-separated coordinate. The other finds an entity by a typed handle, zooms so its extents
' fill a configurable share of the screen, and leaves it preselected. Both prompt through the
' Editor and stop with a message when the prompt is not OK or the input cannot be read. Their view
' work runs inside a transaction whose errors are reported through Admin.AutoCad.Editor, and
' GetCoodinate parses the text for the first command.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Namespace RalriLia
Class SolLocate
    Public Sub RunCoord()
        Dim Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName = "좌표 이동"
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)
        Dim PromptResult = Editor.GetString(vbLf & " 좌표 입력: ")
        ' 5100 is the value of PromptStatus.OK, so cancelled or empty input ends the command here.
        If PromptResult.Status <> 5100 Then
            Editor.WriteMessage(vbLf & CommandName & " - 좌표 없음")
            Exit Sub
        End If

        Dim CommaCoordinate = PromptResult.StringResult
        Dim Coodinate = GetCoodinate(CommaCoordinate)
        ' GetCoodinate returns Nothing for any text it cannot read as two or three numbers.
        If Coodinate Is Nothing Then
            Editor.WriteMessage(vbLf & CommandName & "- 좌표 오류")
            Exit Sub
        End If
        Dim X = Coodinate(0)
        Dim Y = Coodinate(1)
        Dim Z = Coodinate(2)

        Using Trans = Editor.Document.Database.TransactionManager.StartTransaction

            Try
                Dim CurrentView = Editor.GetCurrentView
                ' The view center is set relative to the view target, so the typed X and Y are
                ' offset by the target's X and Y; only X and Y move the view.
                CurrentView.CenterPoint = New Point2d(X - CurrentView.Target.X, Y - CurrentView.Target.Y)
                Editor.SetCurrentView(CurrentView)


                Trans.Commit()
                Admin.AutoCad.Editor.WriteMessageComplete(Editor, CommandName)
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)
            End Try
        End Using
    End Sub

    Public Sub RunHandle()
        Dim Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandName = "좌표 이동"
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)
        Dim PromptResult = Editor.GetString(vbLf & " 핸들 입력: ")
        If PromptResult.Status <> 5100 Then
            Editor.WriteMessage(vbLf & CommandName & " - 핸들 없음")
            Exit Sub
        End If

        Dim Handle = PromptResult.StringResult
        If Not IsNumeric(Handle) Then
            Editor.WriteMessage(vbLf & CommandName & " - 핸들 없음")
            Exit Sub
        End If
        ' The text must pass IsNumeric and is then read as a decimal Long to build the Handle.
        Dim MyHandle As New Handle(Long.Parse(Handle))

        ' This is the percentage of the screen the object should fill. It is read from the
        ' SOLNETAPI Config settings with 30 as the default, and 0 means recenter without zooming.
        Dim Percent = Val(GetSetting("SOLNETAPI", "Config", "SelectItemPercentAtScreen", "30"))

        Dim Db = Editor.Document.Database
        Using Trans = Db.TransactionManager.StartTransaction
            Try


                ' The False argument is createIfNotFound, so the lookup never adds a handle to the
                ' database.
                Dim ObjectId = Db.GetObjectId(False, MyHandle, 0)
                Dim Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(Trans.GetObject(ObjectId, OpenMode.ForRead))
                Dim MinPoint = Extents3d.MinPoint
                Dim MaxPoint = Extents3d.MaxPoint
                Dim CenterPoint2d = Common.AutoCad.Geometry.GetCenter2d(MinPoint, MaxPoint)

                If Percent = 0 Then
                    Common.AutoCad.View.SetViewCenterByPoint(Editor, CenterPoint2d)
                Else
                    'Percent  30%
                    Dim Scale = Percent / 100
                    ' Half the extent is divided by the fraction. For example, a 60-wide object at
                    ' 30 percent gives 30 / 0.3 = 100, so the window is 200 wide and the object
                    ' fills 60/200 = 30 percent of it.
                    Dim XDistance = ((MaxPoint.X - MinPoint.X) / 2) / Scale
                    Dim YDistance = ((MaxPoint.Y - MinPoint.Y) / 2) / Scale
                    Dim P1 = New Point3d(CenterPoint2d.X - XDistance, CenterPoint2d.Y - YDistance, CenterPoint2d.Z)
                    Dim P2 = New Point3d(CenterPoint2d.X + XDistance, CenterPoint2d.Y + YDistance, CenterPoint2d.Z)
                    Common.AutoCad.View.ZoomWindow(Editor, P1, P2)

                End If

                ' The object becomes the implied selection for the next command, and UpdateScreen
                ' repaints after the zoom.
                Editor.SetImpliedSelection({ObjectId})
                Editor.UpdateScreen()
                Trans.Commit()
                Admin.AutoCad.Editor.WriteMessageComplete(Editor, CommandName)
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)
            End Try
        End Using
    End Sub
    Private Function GetCoodinate(CommaCoordinate As String) As Double()
        ' A comma is required, so a single number is rejected. Empty pieces are dropped, so
        ' "10,,20" reads as two values.
        If CommaCoordinate.Contains(",") = False Then
            Return Nothing
        End If
        Dim CoorSplit = CommaCoordinate.Split({","c}, StringSplitOptions.RemoveEmptyEntries)
        If CoorSplit.Length <> 2 AndAlso CoorSplit.Length <> 3 Then Return Nothing
        Dim X As Double
        Dim Y As Double
        Dim Z As Double
        Try
            X = Double.Parse(CoorSplit(0))
            Y = Double.Parse(CoorSplit(1))
            ' With two values Z stays 0, so "10,20" gives {10, 20, 0}. Any piece Double.Parse
            ' rejects returns Nothing through the Catch.
            If CoorSplit.Length = 3 Then
                Z = Double.Parse(CoorSplit(2))
            End If
            Return {X, Y, Z}
        Catch
            Return Nothing
        End Try

    End Function


End Class
End Namespace
