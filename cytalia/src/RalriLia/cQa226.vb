' Restyles every single-line text in the drawing, including text inside block definitions reached
' through block references at any depth, to the style id from SolTextStyle.CreateStyleSolArial.
' One transaction covers the whole job: select TEXT and INSERT entities, unlock locked layers,
' gather DBText objects via GetBlockTextList, switch styles with ChangeTextStyleId, relock those
' layers, regenerate and commit. Any exception is printed, and the transaction is disposed
' uncommitted.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Common

Namespace RalriLia
Public Class cQa226 : Inherits MelteLorCommand

   Public Sub New()
      MyBase.New
   End Sub
   Public Overrides Sub Run()
      ChangeTextStyle_SolArial
   End Sub


   Private Sub ChangeTextStyle_SolArial()
      Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
      Const Command As String = "모든 문자 솔굴림체로 바꾸기"
      Editor.WriteMessage(vbLf & Command)

      Dim Db As Database = Editor.Document.Database
      ' Early exits and errors leave this transaction uncommitted, and Finally disposes it, which
      ' discards any unlocks or style changes already made.
      Dim Trans As Transaction = Db.TransactionManager.StartTransaction
      Dim Count As Integer = 0
      Try
         Dim Sels As SelectionSet = GetSels(Editor)
         If Sels Is Nothing Then Exit Sub

         Dim LockedLayerIdList As New List(Of ObjectId)

         Dim LayerTable As LayerTable = Trans.GetObject(Db.LayerTableId, OpenMode.ForWrite)
         For Each LayerId As ObjectId In LayerTable
            Using LayerTableRecord As LayerTableRecord = Trans.GetObject(LayerId, OpenMode.ForWrite)
               If LayerTableRecord.IsLocked Then
                  ' A failed unlock is ignored and the layer stays off the list, so it is not
                  ' relocked later.
                  Try
                     LayerTableRecord.IsLocked = False
                     LockedLayerIdList.Add(LayerId)
                  Catch ex As Exception
                  End Try
               End If
            End Using
         Next

         Dim NewTextStyleId As Autodesk.AutoCAD.DatabaseServices.ObjectId = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(Trans, Db.TextStyleTableId)
         Dim DBTextList As New List(Of DBText)
         For Each SObj As SelectedObject In Sels
            Dim Entity As Entity = Trans.GetObject(SObj.ObjectId, OpenMode.ForRead)
            Select Case True
               Case TypeOf Entity Is DBText
                  DBTextList.Add(Entity)

               Case TypeOf Entity Is BlockReference
                  GetBlockTextList(Trans, Entity, DBTextList)

               ' Only texts and inserts reach Count, so it tallies selected objects, not changed
               ' texts: 3 texts plus 2 inserts each holding 4 texts gives Count 5 but 11 listed
               ' texts.
               Case Else
                  Continue For
            End Select
            Count += 1
         Next

         For Each DBText As DBText In DBTextList
            ChangeTextStyleId(DBText, NewTextStyleId)
         Next

         ' Relocking before Commit leaves exactly the layers that were locked before this run
         ' locked again.
         For Each LayerId As ObjectId In LockedLayerIdList
            Using LayerTableRecord As LayerTableRecord = Trans.GetObject(LayerId, OpenMode.ForWrite)
               Try
                  LayerTableRecord.IsLocked = True
               Catch ex As Exception
               End Try
            End Using
         Next

         Common.AutoCad.Block.Regen(Editor)
         Trans.Commit()
         Editor.WriteMessage(vbLf & Command & " 완료! (" & Count.ToString & " 개)")

      Catch ex As Exception
         Editor.WriteMessage(vbLf & Command & vbLf & "오류! " & ex.Message)
      Finally
         Trans.Dispose()
      End Try
   End Sub

   ''' <summary>
   ''' Upgrades to write only when the style differs, because collected texts were opened for read;
   ''' a block's texts listed twice are skipped the second time.
   ''' </summary>
   Private Sub ChangeTextStyleId(Text As DBText, TextStyleId As ObjectId)
      Dim TextStyleId2 As ObjectId = Common.AutoCad.Version.GetTextStyleId(Text)
      If TextStyleId2 <> TextStyleId Then
         If Text.IsWriteEnabled = False Then
            Text.UpgradeOpen
         End If
         Common.AutoCad.Version.SetTextStyleId(Text, TextStyleId)
      End If
   End Sub

   ''' <summary>
   ''' Edits the block definition, so every insert of it changes; nested references recurse.
   ''' AttributeDefinition derives from DBText and is collected too. Returns True when the list
   ''' grew, which Run ignores.
   ''' </summary>
   Private Function GetBlockTextList(ByVal Trans As Transaction, ByVal Block As BlockReference, ByVal TextList As List(Of DBText)) As Boolean
      Dim BeforeCount As Integer = TextList.Count
      Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(Block.BlockTableRecord, OpenMode.ForRead)
      For Each ObjectId As ObjectId In BlockTableRecord
         Dim Entity As Entity = Trans.GetObject(ObjectId, OpenMode.ForRead)
         If Entity IsNot Nothing Then
            Select Case True

               Case TypeOf Entity Is DBText
                  Dim Text As DBText = Entity
                  TextList.Add(Text)

               Case TypeOf Entity Is BlockReference
                  GetBlockTextList(Trans, Entity, TextList)
            End Select
         End If
      Next
      Return Not BeforeCount = TextList.Count
   End Function

   ''' <summary>
   ''' SelectAll needs no user picks; a failed or empty result returns Nothing so the caller exits.
   ''' </summary>
   Private Function GetSels(ByRef Editor As Editor) As SelectionSet
      Dim FilterList(3) As TypedValue
      FilterList(0) = New TypedValue(DxfCode.Operator, "<or")
      FilterList(1) = New TypedValue(DxfCode.Start, "Text")
      FilterList(2) = New TypedValue(DxfCode.Start, "Insert")
      FilterList(3) = New TypedValue(DxfCode.Operator, "or>")
      Dim SelFilter As New SelectionFilter(FilterList)
      Dim Res As PromptSelectionResult = Editor.SelectAll(SelFilter)
      If Not Res.Status = PromptStatus.OK Then
         Return Nothing
      ElseIf Res.Value.Count = 0 Then
         Return Nothing
      End If
      Return Res.Value
   End Function

End Class
End Namespace
