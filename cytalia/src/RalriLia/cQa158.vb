' Moves a set of entities onto a numbered layer. It uses the pickfirst selection if there is one
' and otherwise prompts for one. It then asks for a number from 1 to 9999, creates the layer named
' from that number, and reassigns each entity inside one transaction before reporting the count.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime

Imports cytalia.Common
Imports cytalia.Common_OLD

Namespace RalriLia
Public Class cQa158
    Inherits MelteLorCommand
    Public Overrides Sub Run()
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CmdName As String = gQACommands.GetCommandText(Me.GetType().Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)
        Dim Db As Database = Editor.Document.Database


        Dim ent_selected As PromptSelectionResult = Editor.SelectImplied()
        Dim EntitySelectionSet As SelectionSet

        ' An existing implied selection is used as it is; the user is prompted only when there is
        ' none.
        If ent_selected.Status = PromptStatus.OK Then
            EntitySelectionSet = ent_selected.Value
        Else
            EntitySelectionSet = mAutoCADSelection.gfGetUserSelection(Editor)
        End If

        If EntitySelectionSet Is Nothing Then GoTo Pro_Exit


        Dim InputString As String = ""
        Dim ContactNum As Integer = 0
        While True
            ' The previous input is shown again as the default, so an entry such as "12a" or "0"
            ' can be corrected; an empty or cancelled box ends the command.
            InputString = InputBox("1 ~ 9999 사이의 숫자를 입력하세요", "솔타입 숫자 입력(" & EntitySelectionSet.Count & " 개)", InputString)
            InputString = InputString.Trim()
            If InputString.Length = 0 Then Exit Sub

            If Integer.TryParse(InputString, ContactNum) Then
                ContactNum = Convert.ToInt32(InputString)
                If ContactNum >= 1 And ContactNum <= 9999 Then
                    Exit While
                End If
            End If
        End While

        ' For example, 7 gives "-0007" and 1234 gives "-1234"; this string becomes both the layer
        ' name and each entity's layer.
        Dim strNum = Format(ContactNum, "-0000")

        Dim Tr As Transaction = Db.TransactionManager.StartTransaction()
        Try
            Dim btr_LayerTable As LayerTable = Tr.GetObject(Db.LayerTableId, OpenMode.ForWrite)

            Dim ColorIndex As Integer = Admin.AutoCad.Layer.GetLayerColorIndexByMod6(ContactNum)


            Admin.AutoCad.Layer.CreateLayer(Tr, Db, btr_LayerTable, strNum, ColorIndex)
            Dim count As Integer = 0
            For Each ObjID As SelectedObject In EntitySelectionSet
                Try
                    ' An entity that cannot be reassigned is skipped silently and is not counted.
                    CType(Tr.GetObject(ObjID.ObjectId, OpenMode.ForWrite), Entity).Layer = strNum
                    count = count + 1
                Catch ex As System.Exception

                End Try

            Next
            ' If no entity moved, nothing is committed, so the new layer is discarded too, yet the
            ' message still reports 0.
            If count > 0 Then Tr.Commit()


            Editor.WriteMessage(vbLf & CmdName & " 완료! (" & count.ToString & " 개)")
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, CmdName, ex)
        Finally
            Tr.Dispose()
        End Try
        Exit Sub
Pro_Exit:
    End Sub




End Class
End Namespace
