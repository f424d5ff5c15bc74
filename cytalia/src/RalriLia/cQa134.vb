Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
Public Class cQa134 '-- 길이/면적 리스트
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CmdName As String = gQACommands.GetCommandText(Me.GetType.Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)

        ' The "<or" and "or>" pair accepts any one of the listed types. The "*Polyline" wildcard
        ' matches both DXF names that end in POLYLINE.
        Dim Values() As TypedValue = {New TypedValue(DxfCode.Operator, "<or"),
                                      New TypedValue(DxfCode.Start, "Line"),
                                      New TypedValue(DxfCode.Start, "Arc"),
                                      New TypedValue(DxfCode.Start, "Circle"),
                                      New TypedValue(DxfCode.Start, "*Polyline"),
                                      New TypedValue(DxfCode.Operator, "or>")}
        ' Cancelling or selecting nothing ends the command before any table row is built.
        Dim PickResult As PromptSelectionResult = Editor.GetSelection(New PromptSelectionOptions With {.MessageForAdding = vbLf & " 선,호,원,폴리선 선택: "}, New SelectionFilter(Values))
        If PickResult.Status <> PromptStatus.OK Then Exit Sub

        Dim Rows As New List(Of Admin.AutoCad.TextBoxGrid.RowTextData)
        Rows.Add(New Admin.AutoCad.TextBoxGrid.RowTextData({"번호", "레이어", "객체", "길이", "면적"}))
        Dim SumLength As Double, SumArea As Double
        Using Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
            For Each Picked As SelectedObject In PickResult.Value
                ' Every type the filter lets through derives from Curve, so this cast holds for
                ' the selection.
                Dim Curve As Curve = Trans.GetObject(Picked.ObjectId, OpenMode.ForRead)
                ' The raw geometric length passes through Unit.GetLength, so the table and the
                ' total show converted values.
                Dim Length As Double = Admin.AutoCad.Unit.GetLength(Common.AutoCad.Geometry.GetLength(Curve))
                ' 면적은 닫힌 폴리선과 원만
                Dim IsClosed As Boolean = TypeOf Curve Is Circle OrElse (TypeOf Curve Is Polyline AndAlso DirectCast(Curve, Polyline).Closed)
                ' Only circles and closed Polyline objects get an area. Polyline2d and Polyline3d
                ' are not Polyline, so they show no area even when closed. Open curves add 0 to
                ' SumArea.
                Dim Area As Double = If(IsClosed, Admin.AutoCad.Unit.GetArea(Curve.Area), 0)
                SumLength += Length : SumArea += Area
                ' Rows.Count is read before Add and already counts the header, so the first curve
                ' is numbered 1 and the second 2.
                Rows.Add(New Admin.AutoCad.TextBoxGrid.RowTextData({CStr(Rows.Count), Curve.Layer, Curve.GetRXClass.DxfName, Length.ToString, If(IsClosed, Area.ToString, "")}))
            Next
        End Using
        ' The totals row sums the converted values, and its area total includes closed curves
        ' only.
        Rows.Add(New Admin.AutoCad.TextBoxGrid.RowTextData({"합계", "", "", SumLength.ToString, SumArea.ToString}))

        PrintTable(Editor, CmdName, Rows)
    End Sub

    ''' <summary>
    ''' 삽입점을 받아 '!임시텍스트' 레이어에 표를 쓴다 (QA123, QA134).
    ''' </summary>
    Friend Shared Sub PrintTable(Editor As Editor, CmdName As String, Rows As List(Of Admin.AutoCad.TextBoxGrid.RowTextData))
        ' A cancelled point prompt returns before any transaction is opened, so the drawing is not
        ' touched.
        Dim PointResult As PromptPointResult = Editor.GetPoint(vbLf & "표의 삽입점 : ")
        If PointResult.Status <> PromptStatus.OK Then Exit Sub

        ' An empty stored value falls back to "200". The string is parsed by CDbl inside the Try
        ' below, so a non-numeric value ends in the error message with nothing committed.
        Dim TextHeight As String = Admin.AutoCad.ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
        If TextHeight.Length = 0 Then TextHeight = CStr(200.0)

        Dim Db As Database = Editor.Document.Database
        Using Trans As Transaction = Db.TransactionManager.StartTransaction
            Try
                ' The table goes into whichever space is current, model or paper.
                Dim BlockRecord As BlockTableRecord = Trans.GetObject(Db.CurrentSpaceId, OpenMode.ForWrite)
                Dim LayerTable As LayerTable = Trans.GetObject(Db.LayerTableId, OpenMode.ForWrite)
                ' The layer is created in the same transaction before the grid is written.
                Admin.AutoCad.Layer.CreateLayer(Trans, Db, LayerTable, "!임시텍스트", 256)
                Dim TextStyleId As ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, Db.TextStyleTableId)

                Dim Grid As New Admin.AutoCad.TextBoxGrid
                Grid.PrintArray(Trans, BlockRecord, PointResult.Value, TextStyleId, CDbl(TextHeight), String.Empty, Rows)
                ' Commit runs only after PrintArray returns. If anything throws first, the
                ' transaction is disposed uncommitted.
                Trans.Commit()
                Admin.AutoCad.Editor.WriteMessageComplete(Editor, CmdName)
            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, CmdName, ex)
            End Try
        End Using
    End Sub

End Class
End Namespace
