Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Application = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports AdminAutoCad = cytalia.Admin.AutoCad
Imports CommonAutoCad = cytalia.Common.AutoCad
Imports SolAreaBox = cytalia.Admin.AutoCad.SolAreaBox

Namespace RalriLia
Partial Friend Class cCmd_Select

    ''' <summary>
    ''' 선택한 선/호/닫히지 않은 폴리선과 같은 레이어, 같은 색상의 선, 호, 닫히지 않은 폴리선 선택
    ''' </summary>
    Public Sub Select_LineArcPolyline(ByVal CommandDescription As String)

        ' Takes the user's pick and reads the first selected entity inside a transaction. It then
        ' asks SolSelect for the ids of lines, arcs and open polylines that match that entity. The
        ' search is limited to the smallest area box around the entity, or to the screen area when
        ' no box is found. The result becomes the editor's pickfirst selection.
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        AdminAutoCad.Editor.WriteMessage(Editor, CommandDescription)

        ' 선택
        Dim SelectionSet As SelectionSet = GetUserSelection(Editor)
        ' A Nothing result ends the command before any transaction is started, so there is nothing
        ' to dispose.
        If SelectionSet Is Nothing Then Exit Sub

        ' This transaction is only read from and never committed; Finally disposes it on every
        ' path, including errors.
        Dim Transaction As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
        Try
            ' 선택된 도형: 레이어, 색상만 사용
            Dim u_Entity As Entity = Transaction.GetObject(SelectionSet(0).ObjectId, OpenMode.ForRead)
            ' The entity's extents are used only to find the area box that surrounds it.
            Dim u_Extents3d As Extents3d = CommonAutoCad.Geometry.GeometryExtentsBestFit(u_Entity)

            ' 구역 박스가 없으면 화면 영역
            Dim Area As SolAreaBox = SolAreaBox.FindMinAreaBox(SolAreaBox.GetDependentBoxListOnly(False), {u_Extents3d.MinPoint, u_Extents3d.MaxPoint})
            ' The screen size is assigned to the same SolAreaBox variable, so the search falls
            ' back to the visible drawing area.
            If Area Is Nothing Then Area = CommonAutoCad.Util.GetCADScreenSize(Editor)

            Dim InfoText As String = ""
            Dim SolSelect As New AdminAutoCad.SolSelect
            Dim SelectionIds As List(Of ObjectId) = SolSelect.GetSameArcLineOpenPolylineObjectIdList(Editor, Transaction, Area, u_Entity, False, InfoText)

            ' The found ids stay selected in the drawing, so a following command can act on them.
            Editor.SetImpliedSelection(SelectionIds.ToArray)

            Editor.WriteMessage(vbLf & CommandDescription & " 완료! (" & SelectionIds.Count.ToString & " 개)")

        Catch ex As Exception

            AdminAutoCad.Editor.WriteMessageError(Editor, CommandDescription, ex)

        Finally

            Transaction.Dispose()

        End Try

    End Sub

End Class
End Namespace
