' Reads texts and lines from a filtered user selection, formats them into lines through
' cCmd_WriteTextLineOnRectCenter, and writes those with Excel.Output_Excel_Comma. The transaction
' is opened before the selection prompt and disposed in Finally. It is committed only after output
' succeeds, so every early exit (no selection, no lines) leaves it uncommitted.
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin
Imports cytalia.Common
Imports Excel = cytalia.Admin.Excel

Namespace RalriLia
Public Class cQa398
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim oEditor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
        AutoCad.Editor.WriteMessage(oEditor, CommandText)

        ' decCurrent is read before any prompt and passed unchanged to the formatter.
        Dim decCurrent As Integer = AutoCad.Formula.GetDecCurrent
        Dim oTrans As Autodesk.AutoCAD.DatabaseServices.Transaction = oEditor.Document.Database.TransactionManager.StartTransaction
        Try
            Dim oSelectionSet As Autodesk.AutoCAD.EditorInput.SelectionSet = GetLineAndTextSolType2UserSelection(oEditor)
            If IsNothing(oSelectionSet) Then
                Exit Sub
            End If

            Dim oWriter As New cCmd_WriteTextLineOnRectCenter
            ' An empty list ends the command with no output and no completion message.
            Dim lstString As List(Of String) = oWriter.GetInteriorWallByLayerTextExcelBySolProp(oTrans, oSelectionSet, decCurrent)
            If lstString.Count = 0 Then
                Exit Sub
            End If

            Excel.Output_Excel_Comma(lstString)

            oTrans.Commit()

            AutoCad.Editor.WriteMessageComplete(oEditor, CommandText)
        Catch ex As Exception
            AutoCad.Editor.WriteMessageError(oEditor, CommandText, ex)
        Finally
            oTrans.Dispose()
        End Try
    End Sub


    ''' <summary>
    ''' Accepts either of two groups. The first is Text entities on layer "-0002" or on the layer
    ''' pattern "!임시텍스트" as written. The second is Line and LWPolyline entities on layers matching
    ''' "-####". The outer "&lt;or" wraps two "&lt;and" groups, each holding its own "&lt;or", so
    ''' each opening operator must keep its matching closer when the list is edited. Returns Nothing
    ''' when the prompt does not end with OK or selects no objects.
    ''' </summary>
    Private Function GetLineAndTextSolType2UserSelection(Editor As Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
        Dim lstType As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue)
        lstType.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<or"))
        lstType.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"))
        ' The first group matches only entities whose type name is "Text", so MText is not
        ' included.
        lstType.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Text"))
        lstType.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<or"))
        lstType.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "-0002"))
        lstType.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "!임시텍스트"))
        lstType.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "or>"))
        lstType.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>"))
        ' For the second group, '#' matches one digit, so a layer such as -0001 qualifies while
        ' -001 or -00A does not.
        lstType.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"))
        lstType.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "-####"))
        lstType.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<or"))
        lstType.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Line"))
        lstType.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "LWPolyline"))
        lstType.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "or>"))
        lstType.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>"))
        lstType.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "or>"))

        Dim oOption As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions
        oOption.MessageForAdding = vbLf & "벽체, 창호 문자와 -####' 선, 폴리선 선택: "
        Dim oFilter As New Autodesk.AutoCAD.EditorInput.SelectionFilter(lstType.ToArray)
        Dim oPromptSelectionResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.GetSelection(oOption, oFilter)
        If oPromptSelectionResult.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
            Return Nothing
        ElseIf oPromptSelectionResult.Value.Count = 0 Then
            Return Nothing
        End If
        Return oPromptSelectionResult.Value
    End Function

End Class
End Namespace
