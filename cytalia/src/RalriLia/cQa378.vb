Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace RalriLia
''' <summary>
''' Counts selected block references by block name and adds up the lengths of selected lines, arcs
''' and polylines by layer, then prints the totals as a table.
''' </summary>
Public Class cQa378 '-- 솔신 전기 산출: 선택 객체 집계
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CmdName As String = gQACommands.GetCommandText(Me.GetType.Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)

        Dim Sels As SelectionSet = mAutoCADSelection.gfGetUserSelection(Editor)
        ' If the selection helper returns Nothing, the command ends before any transaction is
        ' opened.
        If Sels Is Nothing Then Exit Sub

        ' 블록: 블록 이름별 개수, 선/호/폴리선: 레이어별 길이 합계
        Dim BlockCounts As New SortedDictionary(Of String, Integer)
        Dim LayerLengths As New SortedDictionary(Of String, Double)
        ' The transaction is only read from and is disposed without Commit, which loses nothing
        ' because no object is changed.
        Using Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
            For Each Sel As SelectedObject In Sels
                Dim Entity As Entity = Trans.GetObject(Sel.ObjectId, OpenMode.ForRead)
                If TypeOf Entity Is BlockReference Then
                    Dim Name As String = DirectCast(Entity, BlockReference).Name
                    If BlockCounts.ContainsKey(Name) Then BlockCounts(Name) += 1 Else BlockCounts.Add(Name, 1)
                ElseIf TypeOf Entity Is Line OrElse TypeOf Entity Is Arc OrElse TypeOf Entity Is Polyline Then
                    Dim Length As Double = Common.AutoCad.Geometry.GetLength(DirectCast(Entity, Curve))
                    ' For example, lines of 100 and 50 on layer "E" end up as a single row with
                    ' 150.
                    If LayerLengths.ContainsKey(Entity.Layer) Then LayerLengths(Entity.Layer) += Length Else LayerLengths.Add(Entity.Layer, Length)
                End If
            Next
        End Using
        If BlockCounts.Count = 0 AndAlso LayerLengths.Count = 0 Then
            Editor.WriteMessage(vbLf & CmdName & " - 집계할 객체가 없습니다.")
            Exit Sub
        End If

        ' The header row comes first, then block rows, then length rows, each group in key order
        ' because both dictionaries are SortedDictionary.
        Dim Rows As New List(Of Admin.AutoCad.TextBoxGrid.RowTextData)
        Rows.Add(New Admin.AutoCad.TextBoxGrid.RowTextData({"구분", "명칭", "수량"}))
        For Each Item In BlockCounts
            Rows.Add(New Admin.AutoCad.TextBoxGrid.RowTextData({"블록", Item.Key, CStr(Item.Value)}))
        Next
        For Each Item In LayerLengths
            Rows.Add(New Admin.AutoCad.TextBoxGrid.RowTextData({"길이", Item.Key, CStr(Admin.AutoCad.Unit.GetLength(Item.Value))}))
        Next

        cQa134.PrintTable(Editor, CmdName, Rows)
    End Sub

End Class
End Namespace
