' Finds every insert of the block named "-Sol-E1" in the drawing without prompting the user. It
' then opens those inserts read-only as block references inside a transaction the caller supplies.
' GetPipeBlockAll returns Nothing when no insert matches, and GetBlocks turns that into an empty
' list.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace TestCommand.TestList
Class Test3

    Public Sub New()

    End Sub

    Public Sub Run()

    End Sub

    Private Function GetBlocks(Trans As Transaction, Sels As SelectionSet) As List(Of BlockReference)

        Dim RetList As New List(Of BlockReference)
        ' A Nothing selection yields an empty list, so callers can loop over the result without
        ' checking it.
        If Sels Is Nothing Then Return RetList


        For Each Id As ObjectId In Sels.GetObjectIds
            ' The cast to BlockReference relies on the selection holding only inserts, which the
            ' filter in GetPipeBlockAll ensures.
            RetList.Add(Trans.GetObject(Id, OpenMode.ForRead))
        Next

        Return RetList

    End Function

    Private Function GetPipeBlockAll(ByRef Editor As Editor) As SelectionSet

        ' The -4 codes wrap the entity-type and block-name tests in a single AND group.
        Dim TypeVal() As TypedValue = {New TypedValue(-4, "<and"),
                                       New TypedValue(DxfCode.Start, "Insert"),
                                       New TypedValue(DxfCode.BlockName, "-Sol-E1"),
                                       New TypedValue(-4, "and>")}

        Dim Sfltr As New SelectionFilter(TypeVal)

        ' SelectAll scans the whole drawing and applies the filter without asking the user to pick
        ' anything.
        Dim PromptSS As PromptSelectionResult = Editor.SelectAll(Sfltr)

        If PromptSS.Status <> PromptStatus.OK Then Return Nothing
        If PromptSS.Value.Count = 0 Then Return Nothing
        Return PromptSS.Value
    End Function

End Class
End Namespace
