' Puts the selected texts onto consecutively numbered layers in the order GetTextByPositionOrder
' returns them, so numbering follows position. Layer names come from
' Layer.GetSolTypeLayerNameByNumber, and each layer is created through CreateLayerSolNumberType
' before assignment. Everything runs in one transaction that is committed once after the loop.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports cytalia.Admin.AutoCad

Namespace RalriLia
''' <summary>
''' 문자 숫자 레이어 변경
''' </summary>
Public Class cQa313
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim ed = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandDescription = gQACommands.GetCommandText(Me.GetType().Name)
        Editor.WriteMessage(ed, CommandDescription)

        Dim solSel As New SolSelect
        Dim select_DBTexts = solSel.GetTextUserSelection(ed, "")
        If select_DBTexts Is Nothing Then
            Exit Sub
        End If

        Dim db = ed.Document.Database
        Dim trans = db.TransactionManager.StartTransaction
        Try
            Dim dbTexts = solSel.GetTextByPositionOrder(trans, select_DBTexts)
            If dbTexts.Count = 0 Then
                ed.WriteMessage(vbLf & CommandDescription & " : 작업할 문자가 없습니다")
                ' Exiting inside Try still runs Finally, so the transaction is disposed without
                ' Commit.
                Exit Sub
            End If

            Dim currentSpace = CType(trans.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
            Dim layerTable = CType(trans.GetObject(db.LayerTableId, OpenMode.ForWrite), LayerTable)

            Dim cOldLayerIndex As Integer
            Dim iStartIndex As Integer

            ' If the first text is already on a numbered layer, its number seeds the count and
            ' that text keeps its layer; otherwise numbering starts at 1 with the first text.
            ' Example: a first text on the layer for number 4 gives the next three texts the
            ' layers for 5, 6 and 7.
            Dim data = dbTexts(0)
            If Layer.IsSolTypeLayer(data.Layer) Then
                cOldLayerIndex = Layer.GetNumberBySolTypeLayerName(data.Layer)
                iStartIndex = 1
            Else
                cOldLayerIndex = 0
                iStartIndex = 0
            End If

            Dim nCounter = 0
            For i = iStartIndex To dbTexts.Count - 1
                ' The number is advanced before the inner Try, so a text that fails still uses up
                ' its number and the next text does not reuse it.
                cOldLayerIndex += 1

                Dim strLayer As String = Layer.GetSolTypeLayerNameByNumber(cOldLayerIndex)
                Dim dbText = dbTexts(i)

                ' A failure on one text is swallowed, leaving it on its old layer and out of
                ' nCounter.
                Try
                    Layer.CreateLayerSolNumberType(trans, db, layerTable, strLayer)

                    dbText.UpgradeOpen()
                    dbText.Layer = strLayer
                    nCounter += 1
                Catch
                End Try
            Next
            trans.Commit()

            ed.WriteMessage(vbLf & CommandDescription & " 완료! (" & nCounter.ToString & " 개)")
        Catch ex As Exception
            Editor.WriteMessageError(ed, CommandDescription, ex)
            Exit Sub
        Finally
            trans.Dispose()
        End Try
    End Sub
End Class
End Namespace
