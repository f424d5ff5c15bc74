' Finds every object whose length matches one picked line, arc, circle, ellipse or polyline and
' makes them the active selection. A transaction is opened only after a successful pick and is
' never committed. Disposing it therefore rolls back anything done through it, so the command's
' visible result is just the implied selection and a count.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
Public Class cQa466
    Inherits MelteLorCommand
    '
    Public Overrides Sub Run()
        Dim msg As String = "길이 값이 같은 객체 선택"
        '
        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim acSSPrompt As PromptEntityOptions = New PromptEntityOptions(msg)
        acSSPrompt.SetRejectMessage(vbLf & "선/호/원/타원/폴리선만 선택할 수 있습니다.")
        acSSPrompt.AddAllowedClass(GetType(Line), True)
        acSSPrompt.AddAllowedClass(GetType(Arc), True)
        acSSPrompt.AddAllowedClass(GetType(Circle), True)
        acSSPrompt.AddAllowedClass(GetType(Ellipse), True)
        ' The True flag means each listed class is matched exactly, so subclasses of these types
        ' are rejected.
        acSSPrompt.AddAllowedClass(GetType(Polyline), True)
        '
        Dim acSSPromptRes As PromptEntityResult = ed.GetEntity(acSSPrompt)
        Dim id As ObjectId
        If acSSPromptRes.Status = PromptStatus.OK Then
            id = acSSPromptRes.ObjectId
            Dim db As Autodesk.AutoCAD.DatabaseServices.Database = ed.Document.Database
            Dim tr As Transaction = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
            Try
                Dim s_ent As Entity = DirectCast(tr.GetObject(id, OpenMode.ForRead), Entity)

                Dim ext As Autodesk.AutoCAD.DatabaseServices.Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(s_ent)
                Dim extPoints = New Point3d() {ext.MinPoint, ext.MaxPoint}
                '
                Dim areaBox As Admin.AutoCad.SolAreaBox = Nothing
                Dim sel As New cytalia.Admin.AutoCad.SolSelect
                Dim msgAdd As String = ""
                ' The helper is given no area box, the picked entity as the reference and True,
                ' and returns the matching ids.
                Dim sameLons As List(Of ObjectId) = sel.GetSameLengthObjectIdList(ed, tr, areaBox, s_ent, True, msgAdd)
                If sameLons.Count <> 0 Then
                    ' The previous implied selection is cleared before the new ids are set, so
                    ' only the matches stay selected. UpdateScreen then redraws the display so the
                    ' highlighting appears.
                    Common.AutoCad.Selection.ClearImpliedSelection(ed)
                    ed.SetImpliedSelection(sameLons.ToArray)
                    ed.UpdateScreen()
                    '
                    ed.WriteMessage(ControlChars.Lf & msg & ": " & sameLons.Count & " 개")
                End If
            Catch ex As System.Exception
                ' Errors are reported through the shared helper; no commit has happened, so the
                ' transaction is simply disposed.
                Admin.AutoCad.Editor.WriteMessageError(ed, ex)
            Finally
                tr.Dispose()
            End Try
        End If
    End Sub
End Class
End Namespace
