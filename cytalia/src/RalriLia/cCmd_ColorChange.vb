' Recolors selected drawing entities in the active AutoCAD document, but only those that carry a
' non-empty entry value. Run opens one transaction and asks GetUserSelection for either block
' references or everything except block references. It then prompts for a color index and applies
' it inside the same transaction. All changes are committed together at the end.
Namespace RalriLia
Class cCmd_ColorChange
    Enum ObjectType As Integer
        Block = 0
        NoneBlock = 1
    End Enum
    Public Sub Run(ByVal ObjectType As ObjectType)
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim str_Function As String = If(ObjectType = ObjectType.Block, "엔트리 객체 색상 바꾸기(블록)", "엔트리 객체 색상 바꾸기(블록외)")
        Admin.AutoCad.Editor.WriteMessage(Editor, str_Function)
        Using Trans As Autodesk.AutoCAD.DatabaseServices.Transaction = Editor.Document.Database.TransactionManager.StartTransaction
            Try
                Dim SelectionSet As Autodesk.AutoCAD.EditorInput.SelectionSet = GetUserSelection(Editor, ObjectType)
                ' Leaving here, or at the empty-input check below, disposes the transaction
                ' without Commit, so the drawing is left untouched.
                If SelectionSet Is Nothing Then Exit Sub
                Dim str_ColorIndex As String = InputBox("색상 인덱스를 입력하세요!ByLayer=" & 256 & ", ByBlock=" & 0 & ")", str_Function, "").Trim
                If str_ColorIndex.Length = 0 Then Exit Sub
                ' Val reads only the leading number, so "7abc" gives 7 and "abc" gives 0, which is
                ' ByBlock; CInt then rounds, so "2.5" becomes 2.
                Dim ColorIndex As Integer = CInt(Val(str_ColorIndex))
                Dim Count As Integer
                For Each ItemOfSet As Autodesk.AutoCAD.EditorInput.SelectedObject In SelectionSet
                    Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = CType(Trans.GetObject(ItemOfSet.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity)
                    ' A Nothing result counts as empty, so entities without an entry value are
                    ' skipped and never opened for write.
                    Dim str_Entry As String = If(Admin.AutoCad.ExtDict.GetEntityValue_Entry(Trans, Entity), "")
                    If str_Entry.Length = 0 Then Continue For
                    ' Only entities that will actually be changed are upgraded from read to write
                    ' mode.
                    Entity.UpgradeOpen()
                    Entity.ColorIndex = ColorIndex
                    Count += 1
                Next
                ' Commit comes after the loop, so an exception partway through discards every
                ' color change made so far.
                Trans.Commit()
                Editor.WriteMessage(vbLf & str_Function & " 완료! (" & Count.ToString & " 개)")
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, str_Function, ex)
            End Try
        End Using
    End Sub
    Private Function GetUserSelection(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal ObjectType As ObjectType) As Autodesk.AutoCAD.EditorInput.SelectionSet
        Dim SearchCriteria As Autodesk.AutoCAD.DatabaseServices.TypedValue()
        ' DXF start code "Insert" matches block references; the other branch wraps the same test
        ' in a not-group to match every other entity type.
        If ObjectType = ObjectType.Block Then
            SearchCriteria = {New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"),
                              New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Insert"),
                              New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>")}
        Else
            SearchCriteria = {New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<not"),
                              New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Insert"),
                              New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "not>")}
        End If
        Dim SelectionOption As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions With {.MessageForAdding = vbLf & If(ObjectType = ObjectType.Block, "블록", "블록외") & " 선택: "}
        Dim SelectionResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult =
            Editor.GetSelection(SelectionOption, New Autodesk.AutoCAD.EditorInput.SelectionFilter(SearchCriteria))
        ' A cancelled prompt or an empty selection both yield Nothing, which Run treats as a
        ' silent abort.
        If SelectionResult.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then Return Nothing
        If SelectionResult.Value.Count = 0 Then Return Nothing
        Return SelectionResult.Value
    End Function
End Class
End Namespace
