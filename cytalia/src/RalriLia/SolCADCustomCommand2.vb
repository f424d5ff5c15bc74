' Holds two inspection commands. cQay builds a NordaToSelect instance for the QAY selection type,
' runs it and disposes it. cQaz prints the stored entry value of entities. It reads from the
' pre-picked selection when there is one and otherwise prompts in a loop, reading each pick in its
' own transaction.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Imports Autodesk.AutoCAD.GraphicsSystem

Imports Autodesk.AutoCAD.Geometry


Namespace RalriLia
  Public Class cQay
    Inherits MelteLorCommand

    Public Overrides Sub Run()
      Dim bimSelect As Admin.AutoCad.CadMonitor.NordaToSelect = New Admin.AutoCad.CadMonitor.NordaToSelect(Admin.AutoCad.CadMonitor.NordaToSelect.SelectType.QAY)
      bimSelect.Run()
      bimSelect.Dispose()
    End Sub
  End Class


  Public Class cQaz
    Inherits MelteLorCommand

    Public Overrides Sub Run()

      Dim ED As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
      ' The job label is looked up by this class's name, so renaming the class changes the text
      ' shown.
      Dim sJob As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
      Admin.AutoCad.Editor.WriteMessage(ED, sJob)
      Dim oDB As Database = ED.Document.Database

      Try
        Dim resEnt As PromptSelectionResult = ED.SelectImplied

        Dim resId As ObjectId
        Dim resEntity As Entity
        Dim sEntry As String

        If resEnt.Status = PromptStatus.OK Then
          If resEnt.Value Is Nothing Then Exit Sub

          ' Only the first pre-selected object is read; any others are ignored.
          resId = resEnt.Value(0).ObjectId

          Using myTrans As Transaction = oDB.TransactionManager.StartTransaction
            resEntity = myTrans.GetObject(resId, OpenMode.ForRead)
            sEntry = Admin.AutoCad.ExtDict.GetEntityValue_Entry(myTrans, resEntity)
            ' A blank or missing entry prints as "None!".
            If String.IsNullOrWhiteSpace(sEntry) Then sEntry = "None!"
            myTrans.Commit()
            ED.WriteMessage(vbLf & sJob & ": " & sEntry)
          End Using

        Else ' Prompt for object
          Dim borderOptions As New PromptEntityOptions(vbLf & "Entity 선택")
          borderOptions.SetRejectMessage(vbLf & "Entity 선택")

          ' Repeats picks until the prompt returns a status other than OK or Error. An Error
          ' status only re-prompts.
          Do
            ' Each pass opens and ends its own transaction, and Continue Do or Exit Sub inside
            ' Using still disposes it.
            Using myTrans As Transaction = oDB.TransactionManager.StartTransaction

              Dim resBorderObj As PromptEntityResult = ED.GetEntity(borderOptions)
              If resBorderObj.Status = PromptStatus.Error Then
                Continue Do
              ElseIf resBorderObj.Status <> PromptStatus.OK Then
                Exit Sub
              End If

              resEntity = myTrans.GetObject(resBorderObj.ObjectId, OpenMode.ForRead)
              sEntry = Admin.AutoCad.ExtDict.GetEntityValue_Entry(myTrans, resEntity)
              If String.IsNullOrWhiteSpace(sEntry) Then sEntry = "None!"
              ED.WriteMessage(vbLf & sJob & ": " & sEntry)

              myTrans.Commit()
            End Using
          Loop

        End If
      Catch ex As System.Exception
        Admin.AutoCad.Editor.WriteMessageError(ED, sJob, ex)
      End Try


    End Sub

  End Class

End Namespace
