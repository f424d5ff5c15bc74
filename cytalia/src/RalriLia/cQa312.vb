' Moves each selected single-line text onto a layer named after its own contents, creating that
' layer through Layer.CreateLayer, all inside one transaction. A cancelled prompt or an empty
' selection prints a message and stops before any transaction starts. The final message reports
' how many texts were moved.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin.AutoCad

Namespace RalriLia
''' <summary>
''' 문자 레이어 변경 - QAText q26
''' </summary>
Public Class cQa312
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim ed = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandDescription = gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(ed, CommandDescription)

        Dim typeValueFilters(0) As TypedValue
        typeValueFilters.SetValue(New TypedValue(DxfCode.Start, "Text"), 0)
        Dim filter = New SelectionFilter(typeValueFilters)

        Dim res = ed.GetSelection(filter)
        If res.Status <> PromptStatus.OK Then
            ed.WriteMessage(vbLf & CommandDescription & " 취소")
            Exit Sub
        End If

        If res.Value.Count = 0 Then
            ed.WriteMessage(vbLf & CommandDescription & " : 선택한 텍스트가 없습니다")
            Exit Sub
        End If

        Dim db = ed.Document.Database
        Dim trans As Transaction = db.TransactionManager.StartTransaction
        Dim counter As Integer
        Try
            Dim CurrentSpace = CType(trans.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
            Dim layerTable = CType(trans.GetObject(db.LayerTableId, OpenMode.ForWrite), LayerTable)

            Dim sels = res.Value
            ' Each text has its own Try: any exception while creating or assigning its layer skips
            ' that text uncounted and the loop continues. Example: texts "WALL" and "DOOR" land on
            ' layers WALL and DOOR, and the report reads 2.
            For Each sel As SelectedObject In sels
                Dim dbtext = CType(trans.GetObject(sel.ObjectId, OpenMode.ForRead), DBText)

                Try
                    Layer.CreateLayer(trans, db, layerTable, dbtext.TextString)

                    dbtext.UpgradeOpen()
                    dbtext.Layer = dbtext.TextString
                    counter += 1
                Catch

                End Try
            Next

            ' One Commit covers every successful change; an exception outside the inner Try
            ' reaches the outer Catch, and Dispose then aborts all of them.
            trans.Commit()

            ed.WriteMessage(vbLf & CommandDescription & " 완료! (" & counter.ToString & " 개)")
        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(ed, CommandDescription, ex)
            Exit Sub
        Finally
            trans.Dispose()
        End Try
    End Sub
End Class
End Namespace
