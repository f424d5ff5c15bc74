' Copies extension-dictionary values from source entities to target entities on the same layer.
' Both sets are picked by the user from entities on layers named by a hyphen and four digits. The
' first prompt collects sources, and only the first selected source per layer is kept, with its
' entries captured as a list. The second prompt collects targets; each target whose layer has a
' captured source receives that list through ExtDict.SetEntityValues, and other targets are
' skipped. Everything runs in one transaction committed after all targets, and the number of
' updated targets is reported.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin.AutoCad
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
Public Class cQa406 'class name is command name
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim oEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim cmdText As String = gQACommands.GetCommandText(Me.GetType.Name)

        Admin.AutoCad.Editor.WriteMessage(oEditor, cmdText)

        Dim oSelection As SelectionSet = GetSolTypeSelection(oEditor, "원본")
        If oSelection Is Nothing Then
            Exit Sub
        End If

        Dim trans As Transaction = oEditor.Document.Database.TransactionManager.StartTransaction
        Try
            Dim hashOriginal As New Dictionary(Of String, Entity)
            Dim propDict As New Dictionary(Of String, List(Of ExtDict.KeyValue))
            For Each selOne As SelectedObject In oSelection
                Dim ent As Entity = DirectCast(trans.GetObject(selOne.ObjectId, OpenMode.ForRead), Entity)
                Dim layer As String = ent.Layer
                ' Later sources on an already seen layer are ignored, so selection order decides
                ' which source a layer uses.
                If hashOriginal.ContainsKey(layer) = False Then
                    hashOriginal.Add(layer, ent)
                    propDict.Add(layer, ExtDict.GetEntityDict(trans, ent).Values.ToList)
                End If
            Next

            oSelection = GetSolTypeSelection(oEditor, "대상")
            If oSelection Is Nothing Then
                ' Cancelling the target prompt leaves without Commit, and Finally disposes the
                ' transaction.
                Exit Sub
            End If

            Dim cnt As Integer = 0
            For Each selOne As SelectedObject In oSelection
                Dim ent As Entity = DirectCast(trans.GetObject(selOne.ObjectId, OpenMode.ForRead), Entity)
                Dim layer As String = ent.Layer
                If hashOriginal.ContainsKey(layer) = False Then
                    Continue For
                End If

                Dim entOriginal As Entity = hashOriginal(layer)
                ExtDict.SetEntityValues(trans, ent, propDict(layer))
                cnt += 1
            Next

            trans.Commit()

            oEditor.WriteMessage(vbLf + cmdText + " 완료! (" & cnt & " 개)")
        Catch ex As Exception
            Admin.AutoCad.Editor.WriteMessageError(oEditor, cmdText, ex)

        Finally
            trans.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' # matches one digit in AutoCAD wildcards, so only entities on layers like -0123 can be
    ''' picked. Message is shown in the prompt, and a cancel or an empty pick returns Nothing.
    ''' </summary>
    Private Shared Function GetSolTypeSelection(Editor As Editor, Message As String) As SelectionSet
        Dim lst As New List(Of TypedValue) From {
            New TypedValue(DxfCode.Operator, "<and"),
            New TypedValue(DxfCode.LayerName, "-####"),
            New TypedValue(DxfCode.Operator, "and>")
        }

        Dim opts As New PromptSelectionOptions With {
            .MessageForAdding = vbLf + Message + " '-####' 선택: "
        }

        Dim filter As New SelectionFilter(lst.ToArray)

        Dim prSelection As PromptSelectionResult = Editor.GetSelection(opts, filter)
        If prSelection.Status <> PromptStatus.OK Then Return Nothing
        If prSelection.Value.Count = 0 Then Return Nothing

        Return prSelection.Value
    End Function

End Class
End Namespace
