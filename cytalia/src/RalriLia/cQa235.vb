' Moves selected texts onto layers chosen by the table cell they sit in. The user picks texts and
' lines, and the lines go to MakeTableBox.GetCells, which yields cells that carry a layer name and
' color index. Each text whose insertion point lies in a cell is queued with that target. Target
' layers are created once per name, the texts are moved, and everything commits in one
' transaction; any exception is printed and nothing is committed.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices

Namespace RalriLia
Public Class cQa235 : Inherits MelteLorCommand

   Public Sub New()
      MyBase.New
   End Sub

   Public Overrides Sub Run()
      Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
      Const Command As String = "재료마감표 레이어 지정"
      Editor.WriteMessage(vbLf & Command)

      Dim Db As Database = Editor.Document.Database
      Dim Trans As Transaction = Db.TransactionManager.StartTransaction
      Try
         Dim Sels As SelectionSet = GetSelectionTextAndLine(Editor)
         ' A cancelled or empty selection exits here, and Finally still disposes the uncommitted
         ' transaction.
         If Sels Is Nothing Then Exit Sub

         Dim MakeTableBox As New Etc.MakeTableBox
         Dim LineList As New List(Of Admin.AutoCad.SimpleLine)
         Dim LayerTextList As New List(Of LayerText)
         For Each SObj As SelectedObject In Sels
            Dim Entity As Entity = Trans.GetObject(SObj.ObjectId, OpenMode.ForRead)
            Select Case True
               Case TypeOf Entity Is Line
                  Dim Line As Line = Entity
                  LineList.Add(New Admin.AutoCad.SimpleLine(Line.StartPoint, Line.EndPoint))

               Case TypeOf Entity Is DBText
                  LayerTextList.Add(New LayerText(Entity))
            End Select
         Next

         ' At least one text and two lines are required before cells are built.
         If LayerTextList.Count = 0 Then
            Editor.WriteMessage(vbLf & Command & " 텍스트가 없습니다")
            Exit Sub
         End If
         If LineList.Count < 2 Then
            Editor.WriteMessage(vbLf & Command & " 선이 부족합니다")
            Exit Sub
         End If

         Dim CellList As List(Of Admin.AutoCad.DBTextCell) = MakeTableBox.GetCells(LineList)

         Dim ChangeList As New List(Of LayerText)
         For Each DBTextCell As Admin.AutoCad.DBTextCell In CellList
            ' Walking backwards lets RemoveAt drop a match without skipping the next text, and
            ' each text goes to the first cell containing it: with texts A, B, C and a cell
            ' holding A and C, indexes 2 and 0 are removed, leaving B.
            For Index As Integer = LayerTextList.Count - 1 To 0 Step -1
               Dim LayerText As LayerText = LayerTextList(Index)
               If DBTextCell.Contains(LayerText.Position) Then
                  LayerText.NewLayerName = DBTextCell.LayerName
                  LayerText.NewLayerColorIndex = DBTextCell.LayerColorIndex
                  ChangeList.Add(LayerText)
                  LayerTextList.RemoveAt(Index)
               End If
            Next
         Next
         If ChangeList.Count = 0 Then
            Editor.WriteMessage(vbLf & Command & " 수정할 텍스트가 없습니다")
            Exit Sub
         End If

         Dim LayerTable As LayerTable = Trans.GetObject(Db.LayerTableId, OpenMode.ForWrite)
         ' Tracks names already passed to CreateLayer in this run, so each layer is created once,
         ' with the color of the first text bound for it.
         Dim CreatedLayerNames As New Dictionary(Of String, Boolean)

         Dim Count As Integer = 0
         For Each LayerText As LayerText In ChangeList
            If Not CreatedLayerNames.ContainsKey(LayerText.NewLayerName) Then
               CreatedLayerNames.Add(LayerText.NewLayerName, True)
               Admin.AutoCad.Layer.CreateLayer(Trans, Db, LayerTable, LayerText.NewLayerName, LayerText.NewLayerColorIndex)
            End If

            ' Texts were opened for read; if the upgrade or the layer change throws, the loop
            ' stops and the catch prints the error without committing.
            LayerText.Text.UpgradeOpen
            LayerText.Text.Layer = LayerText.NewLayerName
            Count += 1
         Next

         Trans.Commit()
         Editor.WriteMessage(vbLf & Command & " 완료! (" & Count.ToString & " 개)")
      Catch ex As Exception
         Editor.WriteMessage(vbLf & Command & vbLf & "오류! " & ex.Message)
      Finally
         Trans.Dispose()
      End Try
   End Sub

   Private Function GetSelectionTextAndLine(ByRef Editor As Editor) As SelectionSet
      Dim FilterList(6) As TypedValue
      FilterList(0) = New TypedValue(DxfCode.Operator, "<or")
      FilterList(1) = New TypedValue(DxfCode.Operator, "<and")
      ' Lines count only when their layer matches a hyphen followed by Var.LayerNameSol, while
      ' texts pass on any layer.
      FilterList(2) = New TypedValue(DxfCode.LayerName, "-" & Common.AutoCad.Var.LayerNameSol)
      FilterList(3) = New TypedValue(DxfCode.Start, "Line")
      FilterList(4) = New TypedValue(DxfCode.Operator, "and>")
      FilterList(5) = New TypedValue(DxfCode.Start, "Text")
      FilterList(6) = New TypedValue(DxfCode.Operator, "or>")
      Dim SelFilter As New SelectionFilter(FilterList)

      Dim SelOp As New PromptSelectionOptions
      SelOp.MessageForAdding = vbLf & "문자, 솔타입 선  선택: "

      Dim Res As PromptSelectionResult = Editor.GetSelection(SelOp, SelFilter)
      If Not Res.Status = PromptStatus.OK Then
         Return Nothing
      ElseIf Res.Value.Count = 0 Then
         Return Nothing
      End If
      Return Res.Value
   End Function

   ''' <summary>
   ''' Pairs a selected text with its insertion point, read once at construction, and the target
   ''' layer name and color set on a cell match.
   ''' </summary>
   Private Class LayerText
      Public Text As DBText
      Public Position As Autodesk.AutoCAD.Geometry.Point3d
      Public NewLayerName As String
      Public NewLayerColorIndex As Integer
      Public Sub New(ByVal Text As DBText)
         Me.Text = Text
         Position = Text.Position
      End Sub
   End Class
End Class
End Namespace
