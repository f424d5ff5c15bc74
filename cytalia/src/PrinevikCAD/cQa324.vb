' Draws a horizontal line for each selected lightweight polyline, on a layer named a dash plus
' four digits, that Geometry.RightRectangle turns into a non-null RectangleBox. Polylines that
' yield a null box are skipped. The lines from GetHorizontalLine go on layer -0004 in the active
' space, and the final count is the number of lines added. Layer setup, line creation and the
' commit share one transaction, so an exception undoes all of it.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin.AutoCad
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line

Namespace PrinevikCAD
Public Class cQa324
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Ed As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim STitle As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)
        ' 시작 메시지
        cytalia.Admin.AutoCad.Editor.WriteMessage(Ed, STitle)


        Dim Sel As New SolSelect
        Dim sset As Autodesk.AutoCAD.EditorInput.SelectionSet = GetPolylineSelection(Ed)
        If Not sset Is Nothing Then

            Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Ed.Document
            Dim db As Database = doc.Database

            Using tr As Transaction = db.TransactionManager.StartTransaction()
                Dim ms As BlockTableRecord = tr.GetObject(db.CurrentSpaceId, OpenMode.ForWrite)
                Dim lt As LayerTable = tr.GetObject(db.LayerTableId, OpenMode.ForWrite)

                Try

                    Dim layername As String = "-0004"
                    ' Runs before the loop with the layer table open for write, so whatever it
                    ' sets up for -0004 is in place before the first line is put on that layer.
                    Layer.CreateLayerSolNumberType(tr, db, lt, layername)

                    Dim Successcount As Integer
                    Dim LineList As New List(Of Line)

                    For Each item As SelectedObject In sset
                        ' The polyline is only read; it stays as it is and the new line is added
                        ' beside it.
                        Dim rect As RectangleBox = Geometry.RightRectangle(tr.GetObject(item.ObjectId, OpenMode.ForRead))
                        If Not rect.IsNull Then

                            Dim Hline As Line = rect.GetHorizontalLine(layername)

                            ' AppendEntity comes first so the line has an owner.
                            ' AddNewlyCreatedDBObject then ties it to the transaction, so it is
                            ' committed or discarded along with it.
                            ms.AppendEntity(Hline)
                            tr.AddNewlyCreatedDBObject(Hline, True)

                            Successcount = Successcount + 1
                        End If
                    Next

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
    ''' The filter ANDs a layer name of a dash plus four digits (# matches one digit) with the
    ''' LWPolyline type, so older heavy 2D/3D polylines cannot be picked. Returns Nothing on a
    ''' cancel or an empty result.
    ''' </summary>
    Private Function GetPolylineSelection(Editor As Autodesk.AutoCAD.EditorInput.Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
        ' 선택 필터 설정 (폴리선 필터)
        Dim Filter As TypedValue() = {New TypedValue(DxfCode.Operator, "<and"), New TypedValue(DxfCode.LayerName, "-####"), New TypedValue(DxfCode.Start, "LWPolyline"), New TypedValue(DxfCode.Operator, "and>")}
        Dim selFilter As New SelectionFilter(Filter)
        Dim opts As New PromptSelectionOptions()
        opts.MessageForAdding = vbLf & " 솔타입 폴리선 선택: "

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
