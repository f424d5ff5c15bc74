' Moves user-selected lightweight polylines onto the "-Sol-FH" layer with colour index 255, then
' writes an entry value typed into a dialog onto each of them. Run gets the selection before
' starting a transaction and changes layer and colour in that transaction. It then hands the same
' transaction and selection to SetEntry, so both stages commit together. If the dialog is left
' blank, SetEntry returns -1 and writes nothing, but Run ignores the result and still commits the
' layer and colour changes.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
  Public Class cSFH
    Inherits MelteLorCommand

    Public Overrides Sub Run()

      Dim ED As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
      Dim sJob As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
      Admin.AutoCad.Editor.WriteMessage(ED, sJob)

      'Select entities
      Dim psOpts As New PromptSelectionOptions
      psOpts.MessageForAdding = vbLf & "폴리선 선택: "

      ' Select an object
      Dim Sels As SelectionSet = GetUserSelectionPolyline(ED)
      ' A cancelled or empty selection exits before any transaction is started.
      If Sels Is Nothing Then Exit Sub

      Dim oDB As Database = ED.Document.Database
      Dim myTrans As Transaction = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction

      Try

        Dim oLayerTable As LayerTable = myTrans.GetObject(oDB.LayerTableId, OpenMode.ForWrite)
        ' The layer table is open for write so the layer can be added; 255 matches the colour
        ' index given to each entity below.
        Admin.AutoCad.Layer.CreateLayer(myTrans, oDB, oLayerTable, "-Sol-FH", 255)

        For Each SOBJ As SelectedObject In Sels

          Dim ObjEntity As Entity = myTrans.GetObject(SOBJ.ObjectId, OpenMode.ForRead)
          ' The entity is opened for read and then upgraded to write in place. SetEntry later asks
          ' the same transaction for the same id for write, which yields the already-open object.
          ObjEntity.UpgradeOpen()

          ObjEntity.Layer = "-Sol-FH"
          ObjEntity.ColorIndex = 255

        Next

        SetEntry(myTrans, Sels)
        myTrans.Commit()

        Admin.AutoCad.Editor.WriteMessageComplete(ED, sJob)

      Catch ex As System.Exception
        Admin.AutoCad.Editor.WriteMessageError(ED, sJob, ex)
      Finally
        myTrans.Dispose()
      End Try

    End Sub

    ''' <summary>
    ''' Asks for a value in a modal input dialog and writes it as the entry on each selected entity
    ''' inside the caller's transaction. It returns the number written, or -1 for blank input, and
    ''' leaves the commit to the caller.
    ''' </summary>
    Public Function SetEntry(ByVal Trans As Transaction, ByVal Sels As SelectionSet) As Integer

      Dim sJobTitle As String = "층고영역 폴리선 엔트리(요소) 값 바꾸기"
      Dim inputForm As Sol.frmInputBox = New Sol.frmInputBox(Sol.frmInputBox.ENUM_FORMTYPE.Code)
      inputForm.Text = sJobTitle
      inputForm.lblDescription.Text = "층고영역 폴리선 엔트리(요소) 값을 입력하세요!"

      Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(inputForm)

      ' A null ReturnText becomes "", so it is treated like whitespace-only input and gives -1.
      Dim sNew As String = If(inputForm.ReturnText, "")
      inputForm.Dispose()
      If sNew.Trim.Length = 0 Then
        Return -1
      End If

      Dim dTargetEntityCount As Integer

      For Each SOBJ As SelectedObject In Sels
        Dim ObjEntity As Entity = Trans.GetObject(SOBJ.ObjectId, OpenMode.ForWrite)
        Admin.AutoCad.ExtDict.SetEntityEntryValue(Trans, ObjEntity, sNew)
        dTargetEntityCount += 1
      Next

      Return dTargetEntityCount

    End Function

    ''' <summary>
    ''' Same pattern as the filter in cQau but with no layer restriction: any lightweight polyline
    ''' is accepted, and Nothing is returned on cancel or an empty set.
    ''' </summary>
    Private Function GetUserSelectionPolyline(ByVal Editor As Editor) As SelectionSet
      Dim filterlist As List(Of TypedValue) = New List(Of TypedValue)()
      filterlist.Add(New TypedValue(CInt(DxfCode.Operator), "<and"))
      filterlist.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
      filterlist.Add(New TypedValue(CInt(DxfCode.Operator), "and>"))
      Dim filter As SelectionFilter = New SelectionFilter(filterlist.ToArray)

      Dim SelectionRes As PromptSelectionResult = Editor.GetSelection(filter)

      If SelectionRes.Status <> PromptStatus.OK Then
        GetUserSelectionPolyline = Nothing
      ElseIf SelectionRes.Value.Count = 0 Then
        GetUserSelectionPolyline = Nothing
      Else
        GetUserSelectionPolyline = SelectionRes.Value
      End If
    End Function

  End Class

End Namespace
