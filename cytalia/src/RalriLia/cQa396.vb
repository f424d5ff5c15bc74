' Builds a slab list from the selection, converts it to text lines and writes them with
' Excel.Output_Excel_Comma. One transaction spans reading and output, and it is committed only
' after the output call returns.
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin
Imports cytalia.Common
Imports Excel = cytalia.Admin.Excel

Namespace RalriLia
Public Class cQa396
    Inherits MelteLorCommand

    Public Sub New()
    End Sub

    Public Overrides Sub Run()
        Dim oEditor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText As String = gQACommands.GetCommandText(Me.GetType().Name)
        AutoCad.Editor.WriteMessage(oEditor, CommandText)

        Dim oSelectionSet As Autodesk.AutoCAD.EditorInput.SelectionSet = AutoCad.Selection.GetSelection(oEditor)
        If IsNothing(oSelectionSet) = False Then
            ' The same value from GetDecCurrent is given to both the slab builder and the line
            ' formatter.
            Dim decCurrent As Integer = AutoCad.Formula.GetDecCurrent
            Dim oTrans As Autodesk.AutoCAD.DatabaseServices.Transaction = oEditor.Document.Database.TransactionManager.StartTransaction
            Try
                Dim oSlabList As List(Of AutoCad.AutoDraw.Slab) = AutoCad.AutoDraw.Slab.GetListByPolyline(oTrans, oSelectionSet, decCurrent)

                ' This exit, like the empty-list exit below, goes through Finally, which disposes
                ' the transaction without committing it.
                If oSlabList Is Nothing OrElse oSlabList.Count = 0 Then
                    oEditor.WriteMessage(vbLf & CommandText & " 산출 내용이 없습니다")
                    Exit Sub
                End If

                Dim oWriter As New cCmd_WriteTextLineOnRectCenter
                Dim lstString As List(Of String) = oWriter.GetInteriorAreaInsertPointByLayerTextExcelBySolProp(oSlabList, decCurrent)
                If lstString.Count = 0 Then
                    Exit Sub
                End If

                ' If output throws, Commit is skipped and the error is reported instead.
                Excel.Output_Excel_Comma(lstString)

                oTrans.Commit()

                AutoCad.Editor.WriteMessageComplete(oEditor, CommandText)
            Catch ex As Exception
                AutoCad.Editor.WriteMessageError(oEditor, CommandText, ex)
            Finally
                oTrans.Dispose()
            End Try
        End If
    End Sub

End Class
End Namespace
