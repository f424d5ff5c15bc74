' Defines AutoCAD commands that derive from MelteLorCommand; most look up their description in
' gQACommands by class name, then prompt, select or open a form. The main path runs through
' cQa468.Work and is shared by cQa468 and cQa469. It collects closed lightweight polylines as
' boxes and puts single-line texts into a spatial grid. Each text goes to the first box whose
' extents hold its insertion point, and the boxes are then sorted and packed into one row,
' carrying their texts. Other commands open configuration or dictionary forms, pass a filtered
' selection to a form, or sweep all lightweight polylines to repair width and erase empty ones.
Imports Autodesk.AutoCAD.ApplicationServices
Imports cytalia.Admin
Imports cytalia.Common
Imports cytalia.Sol
Imports cytalia.SolDirectX
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia

Public Class cQa468
  Inherits MelteLorCommand

  Public Sub New()
  End Sub
  ''' <summary>
  ''' Passes False, so the boxes and texts are rearranged in place rather than copied.
  ''' </summary>
  Public Overrides Sub Run()

    Dim CommandDescription As String = gQACommands.GetCommandText(Me.GetType.Name)
    Me.Work(CommandDescription, False)
  End Sub

  ''' <summary>
  ''' When UseInsertPoint is True, every closed polyline and text is first cloned into the current
  ''' space and only the clones move, with the first box's top-left placed on the picked point.
  ''' Otherwise the originals move and the first box stays where it is. All changes share one
  ''' transaction, so an early Return or an exception leaves the drawing unchanged.
  ''' </summary>
  Public Sub Work(CommandDescription As String, UseInsertPoint As Boolean)
    Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
    ' An empty string makes GetPolylineTextUserSelection use its default prompt; Nothing means the
    ' user cancelled or selected nothing.
    Dim ss As SelectionSet = GetPolylineTextUserSelection(ed, [String].Empty)
    If ss Is Nothing Then Exit Sub


    Dim ptIns As Point3d
    ' The point is asked for after the selection, and cancelling it ends the command before any
    ' transaction is opened.
    If UseInsertPoint Then
      Dim ptRet As PromptPointResult = ed.GetPoint(vbLf + " 삽입점 : ")
      If ptRet.Status <> PromptStatus.OK Then Exit Sub
      ptIns = ptRet.Value
    End If

    Dim db As Database = ed.Document.Database

    Using TR As Transaction = Core.Application.DocumentManager.MdiActiveDocument.Database.TransactionManager.StartTransaction
      Try
        Dim BlockTableRecord As BlockTableRecord = Nothing
        ' The space is opened only in insert mode, where the clones are appended to it; in the
        ' other mode it stays Nothing and is never used.
        If UseInsertPoint Then BlockTableRecord = DirectCast(TR.GetObject(db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

        Dim TableBoxList = New List(Of TableBox)()
        Dim TextGrid = New Common.AutoCad.SpatialGrid2d(Of DBText)(_GRID_CELLSIZE)

        For Each id As ObjectId In ss.GetObjectIds()
          ' Opened for write because, outside insert mode, these same entities are transformed by
          ' TableBox.Move.
          Dim Entity As Entity = DirectCast(TR.GetObject(id, OpenMode.ForWrite), Entity)
          Dim pl As Polyline = TryCast(Entity, Polyline)
          If pl IsNot Nothing Then
            ' Open polylines are ignored, and in insert mode they are not copied.
            If pl.Closed Then
              If UseInsertPoint Then
                Dim plc As Polyline = DirectCast(pl.Clone(), Polyline)
                BlockTableRecord.AppendEntity(plc)
                TR.AddNewlyCreatedDBObject(plc, True)
                TableBoxList.Add(New TableBox(plc))
              Else
                '원본
                TableBoxList.Add(New TableBox(pl))
              End If
            End If
          Else
            Dim Text As DBText = TryCast(Entity, DBText)
            If Text IsNot Nothing Then
              ' In insert mode every selected text is cloned, including texts that later fall in
              ' no box; those copies stay at the source position.
              If UseInsertPoint Then
                'Move
                Dim t As DBText = DirectCast(Text.Clone(), DBText)
                BlockTableRecord.AppendEntity(t)
                TR.AddNewlyCreatedDBObject(t, True)
                Admin.AutoCad.ExtDict.InheritSolProp(TR, t, Text)
                TextGrid.Add(t, t.Position)
              Else
                TextGrid.Add(Text, Text.Position)
              End If
            End If
          End If
        Next

        ' Returning here disposes the transaction without Commit, so any clones added above are
        ' discarded.
        If TableBoxList.Count = 0 Then
          ed.WriteMessage(vbLf + CommandDescription + ": 박스 폴리선이 선택되지 않았습니다.")
          Return
        End If

        ' Keeps each text in at most one box. Where boxes overlap, the box earlier in selection
        ' order wins, because assignment runs before the sort.
        Dim usedTexts = New HashSet(Of DBText)()

        For Each box As TableBox In TableBoxList
          ' The grid only narrows the search to nearby texts. The containment test below decides
          ' membership from the text's Position alone, not from its full outline.
          Dim cand = TextGrid.GetCandidates(box.MinPoint, box.MaxPoint)
          For Each t As DBText In cand
            If usedTexts.Contains(t) Then Continue For
            If RalriLia.RalriLiaGeometry.gfIsContainBoxPoint(box.MinPoint, box.MaxPoint, t.Position) Then
              box.AddText(t)
              usedTexts.Add(t)
            End If
          Next
        Next


        ' Orders boxes by top edge, highest first, then by left edge, leftmost first, when the
        ' tops match. Example: top-left corners (0,100), (50,100) and (0,200) sort to (0,200),
        ' (0,100), (50,100). The X rule applies only when the tops are exactly equal.
        TableBoxList.Sort(Function(a, b) If(a.BoxLeftTop.Y = b.BoxLeftTop.Y, a.BoxLeftTop.X.CompareTo(b.BoxLeftTop.X), -1 * a.BoxLeftTop.Y.CompareTo(b.BoxLeftTop.Y)))

        'TableBox 를 재배열
        Dim MoveCount As Integer = 0
        'TableBoxList의 첫번째 빼고 나머지 TableBox는 이전 TableBox에 붙여준다.
        Dim PreviousTableBox As TableBox = TableBoxList(0)
        If UseInsertPoint Then PreviousTableBox.Move(ptIns) '첫번째 TableBox 삽입점에 이동
        ' Each box's top-left is placed at the previous box's top-right, so all boxes end up in
        ' one row aligned on their top edges. Example: a previous top-left of (0,100) with width
        ' 40 moves the next box so its top-left is (40,100). This depends on Move refreshing
        ' BoxLeftTop and BoxWidth.
        For i As Integer = 1 To TableBoxList.Count - 1
          Dim currentTableBox As TableBox = TableBoxList(i)
          Dim pt As New Point3d(PreviousTableBox.BoxLeftTop.X + PreviousTableBox.BoxWidth, PreviousTableBox.BoxLeftTop.Y, PreviousTableBox.BoxLeftTop.Z)
          currentTableBox.Move(pt)
          ' Counts only the boxes after the first, so the reported number is one less than the box
          ' count, even when the first box is moved to the insert point.
          MoveCount += 1
          PreviousTableBox = currentTableBox
        Next
        TR.Commit()
        ed.WriteMessage(vbLf + CommandDescription + ": " + CStr(MoveCount) + " 개 박스 이동")
      Catch ex As Exception
        Admin.AutoCad.Editor.WriteMessageError(ed, ex)
      End Try
    End Using
  End Sub


  ''' <summary>
  ''' Wraps one closed polyline together with its axis-aligned extents and the texts assigned to it,
  ''' so the whole group can be displaced as a unit.
  ''' </summary>
  Private Class TableBox
    Public Property MinPoint() As Point3d
    Public Property MaxPoint() As Point3d
    Public Property Polyline() As Polyline
    Public Property BoxLeftTop() As Point3d
    Public Property BoxWidth() As Double
    Public Property TextList() As List(Of DBText)
    Public Sub New(Polyline As Polyline)
      Me.Polyline = Polyline
      SetPolyline(Polyline)
      TextList = New List(Of DBText)()
    End Sub

    Private Sub SetPolyline(Polyline As Polyline)
      Dim GeometricExtents = Polyline.GeometricExtents
      MinPoint = GeometricExtents.MinPoint
      MaxPoint = GeometricExtents.MaxPoint
      ' Top-left corner of the extents, keeping the lower Z; this is the anchor that Move aligns
      ' to Position.
      BoxLeftTop = New Point3d(MinPoint.X, MaxPoint.Y, MinPoint.Z)
      BoxWidth = MaxPoint.X - MinPoint.X
    End Sub

    Public Sub AddText(Text As DBText)
      TextList.Add(Text)
    End Sub

    ''' <summary>
    ''' Displaces the polyline and its texts by the same vector, from BoxLeftTop to Position, then
    ''' recomputes the extents so callers see the new corner and width.
    ''' </summary>
    Public Sub Move(Position As Point3d)
      Dim directionVector = Position - BoxLeftTop
      Polyline.TransformBy(Matrix3d.Displacement(directionVector))
      For Each t As DBText In TextList
        t.TransformBy(Matrix3d.Displacement(directionVector))
      Next

      '재설정
      SetPolyline(Polyline)
    End Sub

  End Class
  ''' <summary>
  ''' Cell size handed to the text grid created in Work.
  ''' </summary>
  Private Const _GRID_CELLSIZE As Double = 300.0

  Private Function GetPolylineTextUserSelection(Editor As Editor, SelectionMessage As String) As SelectionSet

    ' Restricts picks to lightweight polylines or single-line text; no other entity type can be
    ' selected.
    Dim ssTypeValues As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue)() From {New TypedValue(CInt(DxfCode.Operator), "<or"), New TypedValue(CInt(DxfCode.Start), "LWPolyline"), New TypedValue(CInt(DxfCode.Start), "Text"), New TypedValue(CInt(DxfCode.Operator), "or>")}


    Dim ssFilter As New SelectionFilter(ssTypeValues.ToArray())
    Dim ssRes As PromptSelectionResult
    Dim ssOpts As New PromptSelectionOptions()

    If SelectionMessage.Length > 0 Then
      ssOpts.MessageForAdding = vbLf & SelectionMessage
    Else
      ssOpts.MessageForAdding = vbLf & "폴리선/문자 선택: "
    End If

    ssRes = Editor.GetSelection(ssOpts, ssFilter)
    ' Both cancellation and an empty selection return Nothing, which the caller treats as a silent
    ' exit.
    If ssRes.Status <> PromptStatus.OK Then Return Nothing
    If ssRes.Value.Count = 0 Then Return Nothing

    Return ssRes.Value
  End Function

End Class

''' <summary>
''' Does the same work as cQa468 but in insert mode, with the description looked up under this
''' class's own name.
''' </summary>
Public Class cQa469
  Inherits MelteLorCommand

  Public Sub New()
  End Sub
  Public Overrides Sub Run()

    Dim CommandDescription As String = gQACommands.GetCommandText(Me.GetType.Name)
    ' A new cQa468 is created only to reach Work; its Run is not called.
    Dim c As New cQa468
    c.Work(CommandDescription, True)
  End Sub


End Class

Public Class cQa
  Inherits MelteLorCommand

  Public Sub New()
  End Sub
  Public Overrides Sub Run()

    CadMenu.SolNetApiUserButton.ShowQAMenu()
  End Sub
End Class

Public Class cQaa
  Inherits MelteLorCommand

  Public Sub New()
  End Sub
  ''' <summary>
  ''' Collects object ids under a filter and hands them to the modal form, which receives ids rather
  ''' than opened entities. The transaction is used only during selection and is never committed.
  ''' </summary>
  Public Overrides Sub Run()

    Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor

    Dim CommandName As String = "전력간선 작업 도구"
    Admin.AutoCad.Editor.WriteMessage(ed, CommandName)

    Dim ids() As ObjectId
    Using tr As Transaction = ed.Document.Database.TransactionManager.StartTransaction

      Dim ssPower As SelectionSet
      Try
        ssPower = GetSelection_PowerTrunc(ed)
        If ssPower Is Nothing Then Exit Sub
        ids = ssPower.GetObjectIds() '선택이가능하면 ODA에서 사용할 id를 만든다.
      Catch ex As Exception
        Admin.AutoCad.Editor.WriteMessageError(ed, CommandName, ex)
        Exit Sub
      Finally
      End Try
    End Using

    Dim BackColor As System.Drawing.Color = System.Drawing.Color.Black

    gfrmDraw_PowerTruncAuto = New frmDraw_PowerTruncAuto
    gfrmDraw_PowerTruncAuto.SP.BackColor = BackColor
    'AutoCADForm 다이어로그를 만들기 위해서는 방법이 달라요..
    gfrmDraw_PowerTruncAuto.Text = CommandName
    gfrmDraw_PowerTruncAuto.ObjectIds = ids

    ' Blocks until the form closes; the global reference is then disposed and cleared, so a later
    ' run starts with a new form.
    Application.ShowModalDialog(gfrmDraw_PowerTruncAuto)
    gfrmDraw_PowerTruncAuto.Dispose()
    gfrmDraw_PowerTruncAuto = Nothing

  End Sub
  Private Function GetSelection_PowerTrunc(ByRef Editor As Editor) As SelectionSet

    ' Accepts either lightweight polylines on the layer named exactly "-0001", or block references
    ' on any layer named as a hyphen followed by four digits, since # in a layer filter matches
    ' one digit.
    Dim ssTypeValues() As TypedValue = {New TypedValue(CInt(DxfCode.Operator), "<or"),
                                        New TypedValue(CInt(DxfCode.Operator), "<and"),
                                        New TypedValue(CInt(DxfCode.Start), "LWPolyline"),
                                        New TypedValue(CInt(DxfCode.LayerName), "-0001"),
                                        New TypedValue(CInt(DxfCode.Operator), "and>"),
                                        New TypedValue(CInt(DxfCode.Operator), "<and"),
                                        New TypedValue(CInt(DxfCode.Start), "Insert"),
                                        New TypedValue(CInt(DxfCode.LayerName), "-####"),
                                        New TypedValue(CInt(DxfCode.Operator), "and>"),
                                        New TypedValue(CInt(DxfCode.Operator), "or>")}

    Dim ssFilter As New SelectionFilter(ssTypeValues)
    Dim ssOpts As New PromptSelectionOptions()
    ssOpts.MessageForAdding = vbLf & "선택: "

    Dim ssRes As PromptSelectionResult = Editor.GetSelection(ssOpts, ssFilter)
    If ssRes.Status <> PromptStatus.OK Then Return Nothing
    If ssRes.Value.Count = 0 Then Return Nothing

    Return ssRes.Value
  End Function

  Private Function GetSelection_Test(ByRef Editor As Editor) As SelectionSet

    ' Matches lines, lightweight polylines, arcs or circles; the enclosing and group holds only
    ' the or group, so it adds no condition.
    Dim ssTypeValues() As TypedValue = {New TypedValue(CInt(DxfCode.Operator), "<and"),
                                        New TypedValue(CInt(DxfCode.Operator), "<or"),
                                        New TypedValue(CInt(DxfCode.Start), "Line"),
                                        New TypedValue(CInt(DxfCode.Start), "LWPolyline"),
                                        New TypedValue(CInt(DxfCode.Start), "Arc"),
                                        New TypedValue(CInt(DxfCode.Start), "Circle"),
                                        New TypedValue(CInt(DxfCode.Operator), "or>"),
                                        New TypedValue(CInt(DxfCode.Operator), "and>")}

    Dim ssFilter As New SelectionFilter(ssTypeValues)
    Dim ssOpts As New PromptSelectionOptions()
    ssOpts.MessageForAdding = vbLf & "선택: "

    Dim ssRes As PromptSelectionResult = Editor.GetSelection(ssOpts, ssFilter)
    If ssRes.Status <> PromptStatus.OK Then Return Nothing
    If ssRes.Value.Count = 0 Then Return Nothing

    Return ssRes.Value
  End Function

End Class

Public Class cQab
  Inherits MelteLorCommand

  Public Sub New()
  End Sub
  Public Overrides Sub Run()
    Dim Editor As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor

    Dim CommandName As String = gQACommands.GetCommandText(Me.GetType.Name)
    Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

    ' The actual work is done by cCmd_WriteTextLineOnRectCenter.LineLength, which receives the
    ' command name and True.
    Dim L As New cCmd_WriteTextLineOnRectCenter
    L.LineLength(CommandName, True)

  End Sub

End Class

Public Class cQac
  Inherits MelteLorCommand

  Public Sub New()
  End Sub
  Public Overrides Sub Run()
    Dim frm As New frmConfig
    ' Modal, so the form is disposed only after the user closes it.
    Application.ShowModalDialog(frm)
    frm.Dispose()
  End Sub

End Class

Public Class cQad
  Inherits MelteLorCommand

  Public Sub New()
  End Sub
  ''' <summary>
  ''' Uses a selection made before the command starts to seed the search name of the variable
  ''' dictionary form.
  ''' </summary>
  Public Overrides Sub Run()
    Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor
    Dim db As Database = ed.Document.Database
    Dim Name As String = ""
    Using tr As Transaction = db.TransactionManager.StartTransaction
      Dim Res = ed.SelectImplied
      Dim ss As SelectionSet = Nothing
      If Res.Status = PromptStatus.OK Then
        ss = Res.Value
      End If
      If ss IsNot Nothing Then
        ' Only the first pre-selected object is inspected; if it is not a single-line text, Name
        ' stays empty. The transaction is never committed, so nothing is written.
        Dim Entity As Entity = DirectCast(tr.GetObject(ss(0).ObjectId, OpenMode.ForWrite), Entity)
        If TypeOf Entity Is DBText Then
          Dim txt = DirectCast(Entity, DBText)
          Name = txt.TextString
        End If
      End If
    End Using
    db = Nothing
    ed = Nothing

    ' Modeless, so the command returns while the form stays open, and the form is not disposed
    ' here.
    Application.ShowModelessDialog(New frmVarDic With {.FindListName = Name})

  End Sub

End Class

Public Class cQadd
  Inherits MelteLorCommand

  Public Sub New()
  End Sub
  Public Overrides Sub Run()
    Dim frm As New frmVarDicShared
    Application.ShowModalDialog(frm)
    frm.Dispose()
  End Sub

End Class

Public Class cQae
  Inherits MelteLorCommand

  Public Sub New()
  End Sub
  Public Overrides Sub Run()
    ' The entry dictionary form is shown only when gfItemAddRuleRead returns True; otherwise the
    ' command does nothing.
    If SolDatabase.gfItemAddRuleRead Then
      Application.ShowModelessDialog(New frmSanEntryDic())
    End If
  End Sub

End Class

Public Class cQaERRIP
  Inherits MelteLorCommand


  Public Sub New()
  End Sub
  ''' <summary>
  ''' Scans every lightweight polyline in the drawing without prompting. It repairs polylines whose
  ''' constant width cannot be read and erases those that PolylineTool.NullLineAndArc reports, then
  ''' prints both counts.
  ''' </summary>
  Public Overrides Sub Run()

    Dim ed As Editor = Core.Application.DocumentManager.MdiActiveDocument.Editor

    Dim CommandName As String = gQACommands.GetCommandText(Me.GetType.Name)
    Admin.AutoCad.Editor.WriteMessage(ed, CommandName)

    Using TR As Transaction = ed.Document.Database.TransactionManager.StartTransaction

      Dim ss As SelectionSet
      Dim EmptyEraseCount As Integer
      Dim ErrWidthCount As Integer
      Try
        ss = GetPolylineAll(ed)
        If ss Is Nothing Then
          ed.WriteMessage(vbLf + CommandName + " - 폴리선 없음")
          Exit Sub
        End If

        Dim ObjectIdCollection As New ObjectIdCollection
        For Each so As SelectedObject In ss
          ' Entities are opened for read and upgraded to write only when a change is needed.
          If TypeOf DirectCast(TR.GetObject(so.ObjectId, OpenMode.ForRead), Entity) Is Polyline Then
            Dim pl As Polyline = DirectCast(TR.GetObject(so.ObjectId, OpenMode.ForRead), Polyline)
            Try
              ' Reading ConstantWidth serves as the test: if the read throws, the width is set to
              ' 0 and the polyline is counted as repaired.
              Dim width = pl.ConstantWidth
            Catch ex As Exception
              If Not pl.IsWriteEnabled Then pl.UpgradeOpen()
              pl.ConstantWidth = 0.0
              ErrWidthCount += 1
            End Try
            ' A polyline can be width-repaired and erased in the same pass, so it may count in
            ' both totals.
            If Common.AutoCad.PolylineTool.NullLineAndArc(pl) Then
              If Not pl.IsWriteEnabled Then pl.UpgradeOpen()
              ObjectIdCollection.Add(pl.ObjectId)
              pl.Erase() '라인이 없은 폴리선
              EmptyEraseCount += 1
            End If
          End If
        Next

        TR.Commit()
        ' The erased ids reach ReclaimMemory only after the commit, and this call is skipped if an
        ' exception occurs earlier.
        Common.AutoCad.Erase.ReclaimMemory(ed, ObjectIdCollection)
        ed.WriteMessage(vbLf + CommandName + " 완료!" + vbLf + " - 삭제 " + EmptyEraseCount.ToString + " 개: 선(또는 호)가 없음," + vbLf + " - 전역폭 오류 수정 " + ErrWidthCount.ToString + " 개")
      Catch ex As Exception
        Admin.AutoCad.Editor.WriteMessageError(ed, CommandName, ex)
      Finally
      End Try
    End Using
  End Sub


  Private Function GetPolylineAll(Editor As Editor) As SelectionSet

    Dim ssTypeValues As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue)() From {
      New TypedValue(CInt(DxfCode.Operator), "<and"),
      New TypedValue(CInt(DxfCode.Start), "LWPolyline"),
      New TypedValue(CInt(DxfCode.Operator), "and>")
    }
    Dim ssFilter As New SelectionFilter(ssTypeValues.ToArray())

    ' SelectAll covers the whole drawing and never prompts the user.
    Dim ssRes As PromptSelectionResult = Editor.SelectAll(ssFilter)
    If ssRes.Status <> PromptStatus.OK Then Return Nothing
    If ssRes.Value.Count = 0 Then Return Nothing

    Return ssRes.Value
  End Function
End Class

Public Class cQaf
  Inherits MelteLorCommand

  Public Sub New()
  End Sub
  Public Overrides Sub Run()
    ' Delegates entirely to cCmd_TraceLine.RunErrorEntity.
    Dim cmd As New cCmd_TraceLine
    cmd.RunErrorEntity()
  End Sub
End Class

End Namespace
