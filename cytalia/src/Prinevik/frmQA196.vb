' Groups AutoCAD drawing entities by layer and entity kind, lets the user type a number for each
' group, and moves every entity of each numbered group onto a layer whose name and colour are
' derived from that number. CaseLoadGrid gathers entities through GetPrinevikKnown and buckets
' them in _LayerPerEntityListDict under "layer,typeNumber,name" keys, one grid row per key, with
' the key kept in RowData. CaseRun reads the numbers back from column 3, finds each group by its
' row key, and rewrites the dictionary and the rows as layers change. Optional follow-up steps run
' after the main transaction commits: centering block insertion points, joining polylines and
' pulling lines to block centers; check menu items choose them and are persisted through
' GetSetting/SaveSetting. The grid must be loaded before CaseRun or CaseGetSelectObjectIds can
' resolve a row key.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.PrinevikCAD
Imports cytalia.Admin.AutoCad
Imports cytalia.Common
Imports cytalia.RalriLia.RalriLiaGeometry
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line

Namespace Prinevik
Public Class frmQA196
  Inherits frmQAToolBase


  ''' <summary>
  ''' Check items added under the after-work menu; their Checked states decide which follow-up steps
  ''' CaseRun performs, and CaseSaveOption stores them under this form's name.
  ''' </summary>
  Private mnuConvertLineToPolyline As New ToolStripMenuItem("선 -> 폴리선")
  Private mnuJoinPolyline As New ToolStripMenuItem("연결 폴리선")
  Private mnuInsertionPointToCenter As New ToolStripMenuItem("블록 삽입점 중심")
  Private mnuAttachLineMoveBlockCenter As New ToolStripMenuItem("블록에 걸쳐있는 라인 중심으로 당기기")

  ''' <summary>
  ''' Separator between the three parts of a group key; keys are built with a literal comma
  ''' elsewhere in this class, so the two must stay the same character.
  ''' </summary>
  Private Const _SplitString As String = ","


  ''' <summary>
  ''' Registry value names used by both CaseLoadOption and CaseSaveOption; renaming one without the
  ''' other resets the option to its default.
  ''' </summary>
  Private Const _REG_KEY_CONVERT_LINE_TO_POLYLINE As String = "ConvertLinetoPolyline"
  Private Const _REG_KEY_JOIN_POLYLINE As String = "JoinPolyline"
  Private Const _REG_KEY_INSERTIONPOINT_TO_CENTER As String = "InsertionPointToCenter"
  Private Const _REG_KEY_ATTACHLINE_MOVE_BLOCK_CENTER = "AttachLineMoveBlockCenter"

  ''' <summary>
  ''' Group key to the entities in that group. CaseLoadGrid rebuilds it, and CaseRun may remove a
  ''' line group and merge its new polylines into a polyline key, so the keys held in grid RowData
  ''' must stay in step with this dictionary.
  ''' </summary>
  Private _LayerPerEntityListDict As Dictionary(Of String, List(Of _LayerPerEntity))

  ''' <summary>
  ''' Display names indexed by the integer value of _EntityType, so the order must match the enum:
  ''' _EntityType.Polyline (1) gives the second entry. A new enum member needs a name at the same
  ''' position.
  ''' </summary>
  Private Shared _EntityTypeName() As String = {"선", "다각선", "다각형", "호", "원", "타원", "블록", "해치", "문자"}

  ''' <summary>
  ''' Registers this form's handlers on the base form's Case events; the base decides when each one
  ''' is raised.
  ''' </summary>
  Public Sub New(ByVal CommandClassName As String)
    MyBase.New(CommandClassName)
    PrinevikGeneral.SetImageSizeScale(Me.Controls)
    AddMenuAfterOptions()

    AddHandler MyBase.CaseInit, AddressOf CaseInit
    AddHandler MyBase.CaseLoadFormSize, AddressOf CaseLoadFormSize
    AddHandler MyBase.CaseSaveFormSize, AddressOf CaseSaveFormSize
    AddHandler MyBase.CaseLoadOption, AddressOf CaseLoadOption
    AddHandler MyBase.CaseSaveOption, AddressOf CaseSaveOption
    AddHandler MyBase.CaseInitGrid, AddressOf CaseInitGrid
    AddHandler MyBase.CaseLoadGrid, AddressOf CaseLoadGrid
    AddHandler MyBase.CaseRun, AddressOf CaseRun
    AddHandler MyBase.CaseGetSelectObjectIds, AddressOf CaseGetSelectObjectIds
  End Sub


  ''' <summary>
  ''' CheckOnClick lets each item toggle its own Checked state, which is the value CaseSaveOption
  ''' writes and CaseRun reads.
  ''' </summary>
  Private Sub AddMenuAfterOptions()
    mnuConvertLineToPolyline.CheckOnClick = True
    mnuJoinPolyline.CheckOnClick = True
    mnuInsertionPointToCenter.CheckOnClick = True
    mnuAttachLineMoveBlockCenter.CheckOnClick = True
    mnuWorkAfterOption.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {mnuConvertLineToPolyline, mnuJoinPolyline, mnuInsertionPointToCenter, mnuAttachLineMoveBlockCenter})
  End Sub


  Private Sub CaseInit(ByVal s As Object, ByVal e As EventArgs)
    ''기능옵션 표시

    Me.mnuWorkAfterOption.Visible = True

    ' The tooltip shows the same _CONST_SELECT_LIMIT that CaseGetSelectObjectIds enforces when
    ' supplying a row's ids.
    Me.mnuOption_AutoSelect.ToolTipText = "선택 개수 한계 " & _CONST_SELECT_LIMIT & " 개"

  End Sub

  Private Sub CaseLoadFormSize(ByVal s As Object, ByVal e As EventArgs)

    psLoadFormSize(Me)

    Common.Windows.Form.EnsureVisible(Me)

  End Sub

  Private Sub CaseSaveFormSize(ByVal s As Object, ByVal e As EventArgs)
    psSaveFormSize(Me)
  End Sub

  Private Sub CaseLoadOption(ByVal s As Object, ByVal e As EventArgs)
    ' GetSetting returns a string that is converted to Boolean on assignment; the default "True"
    ' means all four follow-up options start checked when nothing has been saved yet.
    Me.mnuConvertLineToPolyline.Checked = GetSetting("SOLNETAPI", Me.Name, _REG_KEY_CONVERT_LINE_TO_POLYLINE, CStr(True))
    Me.mnuJoinPolyline.Checked = GetSetting("SOLNETAPI", Me.Name, _REG_KEY_JOIN_POLYLINE, CStr(True))
    Me.mnuInsertionPointToCenter.Checked = GetSetting("SOLNETAPI", Name, _REG_KEY_INSERTIONPOINT_TO_CENTER, CStr(True))
    Me.mnuAttachLineMoveBlockCenter.Checked = GetSetting("SOLNETAPI", Name, _REG_KEY_ATTACHLINE_MOVE_BLOCK_CENTER, CStr(True))
  End Sub

  Private Sub CaseSaveOption(ByVal s As Object, ByVal e As EventArgs)
    SaveSetting("SOLNETAPI", Me.Name, _REG_KEY_CONVERT_LINE_TO_POLYLINE, CStr(Me.mnuConvertLineToPolyline.Checked))
    SaveSetting("SOLNETAPI", Me.Name, _REG_KEY_JOIN_POLYLINE, CStr(Me.mnuJoinPolyline.Checked))
    SaveSetting("SOLNETAPI", Me.Name, _REG_KEY_INSERTIONPOINT_TO_CENTER, CStr(Me.mnuInsertionPointToCenter.Checked))
    SaveSetting("SOLNETAPI", Name, _REG_KEY_ATTACHLINE_MOVE_BLOCK_CENTER, CStr(Me.mnuAttachLineMoveBlockCenter.Checked))
  End Sub

  Private Sub CaseInitGrid(ByVal s As Object, ByVal e As EventArgs)
    With Me.grdList
      ' Redraw is switched off while the columns are reconfigured and switched back on at the end.
      .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

      .ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSort
      .ExtendLastCol = True

      ' Five columns: 0 holds the running number and a picture, 1 the layer, 2 the entity name
      ' with its count, 3 the user's number and 4 the result count. With three fixed columns, only
      ' 3 and 4 are non-fixed.
      .Cols = 5
      .Rows = 1

      .FixedCols = 3
      .FixedRows = 1

      '행 1개로.
      .Rows = .FixedRows

      .ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
      .ColAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
      .ColAlignment(3) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
      .ColAlignment(4) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter

      .TextMatrix(0, 1) = _CONST_LAYER
      .TextMatrix(0, 2) = _CONST_PROP
      .TextMatrix(0, 3) = _CONST_INPUTNUMBER
      .TextMatrix(0, 4) = _CONST_RESULT

      .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
    End With
  End Sub


  Private Sub CaseLoadGrid(ByVal s As Object, ByVal e As EventArgs)
    Dim _ObjectCount As Int32
    Dim _EntityCount As Int32
    Dim _Row As Int32

    ' The dictionary is created once and cleared on every later load, so a load that fails early
    ' leaves no groups from a previous load.
    If Me._LayerPerEntityListDict Is Nothing Then
      Me._LayerPerEntityListDict = New Dictionary(Of String, List(Of _LayerPerEntity))
    Else
      Me._LayerPerEntityListDict.Clear()
    End If
    ' Data rows are removed before any drawing access, so an early exit below leaves an empty
    ' grid.
    Me.grdList.Rows = Me.grdList.FixedRows

    ' Layers actually used by grouped entities; only these get a colour picture.
    Dim _InternalLayerDict As New Dictionary(Of String, Boolean)
    ' Keys in first-seen order; they are sorted later for display.
    Dim _LayerPerEntityKeyList As New List(Of String)
    Dim LayerNameImageDict As New Dictionary(Of String, System.Drawing.Image)

    Try
      Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
      gsStatus(Me, "준비...")
      Dim Database As Database = Editor.Document.Database
      Dim Trans As Transaction = Database.TransactionManager.StartTransaction()

      Try
        ' Exit Sub inside the Try still runs both Finally blocks, so the transaction is disposed
        ' and the status cleared.
        Dim Entitys As List(Of Entity) = GetPrinevikKnown(Editor, Trans)
        If Entitys.Count = 0 Then Exit Sub

        Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForRead)

        ' Only entities on layers in this dictionary are grouped; entities on other layers are
        ' skipped.
        Dim LayerDict As Dictionary(Of String, Boolean) = FilterLayerList(Trans, LayerTable)

        For Each Entity As Entity In Entitys
          If LayerDict.ContainsKey(Entity.Layer) Then
            Dim LPE As New _LayerPerEntity(Entity)

            If _InternalLayerDict.ContainsKey(LPE.LayerName) = False Then _InternalLayerDict.Add(LPE.LayerName, True)

            ' An open polyline on layer "A" gives the key "A,1,다각선", while a block reference named
            ' "B1" on "A" gives "A,6,B1", so every block name gets its own row.
            Dim Key As String = LPE.LayerName & "," & CStr(LPE.EntityType) & "," & LPE.EntityName

            ' The first entity for a key creates its list and records the key's order; later ones
            ' are appended.
            If Me._LayerPerEntityListDict.ContainsKey(Key) Then
              Me._LayerPerEntityListDict.Item(Key).Add(LPE)
            Else
              _LayerPerEntityKeyList.Add(Key)
              Dim LayerPerEntityList As New List(Of _LayerPerEntity)

              LayerPerEntityList.Add(LPE)

              Me._LayerPerEntityListDict.Add(Key, LayerPerEntityList)
            End If
          End If

        Next

        ' One picture per used layer, made from the layer colour and stored under the record's
        ' Name, which row building later looks up by the key's layer part.
        For Each LayerName As String In _InternalLayerDict.Keys
          '레이어 이미지 
          Dim LayerId As ObjectId = LayerTable(LayerName)

          Using LayerTableRecord As LayerTableRecord = CType(Trans.GetObject(LayerId, OpenMode.ForRead), LayerTableRecord)

            LayerNameImageDict.Add(LayerTableRecord.Name, GetLineColorImage(LayerTableRecord.Color.ColorValue))

          End Using

        Next

      Catch ex As Exception
        ' An error inside the transaction is shown but not rethrown, so any groups gathered before
        ' it are still put in the grid below.
        MessageBox.Show(ex.Message)
      Finally
        ' The transaction only reads, so it is disposed without Commit.
        Trans.Dispose()

      End Try

    Catch ex As Exception
      ' An outer failure, such as no active document, stops the load; Finally still clears the
      ' status text.
      gsStatus(Me, ex.Message)
      Exit Sub
    Finally
      gsStatus(Me, "")
    End Try

    ' With no groups, the grid stays empty and is not rebuilt.
    If Me._LayerPerEntityListDict.Count = 0 Then Exit Sub

    gsStatus(Me, "로딩...")

    ' Ordinary string sort of the whole key: layer name first, then the type number as text, then
    ' the name. Type numbers are single digits 0 to 8, so "A,1,…" comes before "A,6,…" as in
    ' numeric order.
    _LayerPerEntityKeyList.Sort()

    With Me.grdList

      .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

      .Rows = .FixedRows
      ' _Row starts one before the first data row and is incremented before use, so it always
      ' points at the row AddItem just appended.
      _Row = .FixedRows - 1

      For Each Key In _LayerPerEntityKeyList
        Dim EntityCount As Int32 = Me._LayerPerEntityListDict.Item(Key).Count

        Dim KeySplits() As String = Key.Split(_SplitString)

        Dim LayerName As String = KeySplits(0)
        ' The numeric text written with CStr is turned back into the enum: "6" gives
        ' Blockreference.
        Dim EntityType As _EntityType = CType(KeySplits(1), _EntityType)
        Dim EntityName As String = KeySplits(2)

        _Row += 1
        _EntityCount += 1

        ' Tab-separated cells: column 0 the running number, 1 the layer, 2 the name with its count
        ' such as "선 (12)"; columns 3 and 4 are left empty for the user's number and the result.
        .AddItem(_EntityCount & vbTab & LayerName & vbTab & EntityName & " (" & EntityCount & ")" & vbTab)

        If EntityType = _EntityType.Blockreference Then
          ' Block rows show the _ImageList picture keyed by the block name; other rows show the
          ' layer colour picture.
          .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpPicture, _Row, 0) = _ImageList.Images(KeySplits(2))
        Else
          .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpPicture, _Row, 0) = LayerNameImageDict.Item(LayerName)
        End If

        ' RowData keeps the full key, so CaseRun and CaseGetSelectObjectIds still find the right
        ' group after the explorer bar re-sorts the rows.
        .RowData(_Row) = Key

        _ObjectCount += EntityCount

      Next


      Me.AutoResizeGrid()

      .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect

      gsStatus(Me, _LayerPerEntityKeyList.Count & "개 목록, " & _ObjectCount & "개 객체")

      SetSelectItem()

    End With


  End Sub


  ''' <summary>
  ''' Returns the entities found by SolSelect.GetSolKnownList, limited to the chosen area box, or to
  ''' the whole drawing when AreaBox is Nothing.
  ''' </summary>
  Private Function GetPrinevikKnown(ByVal Editor As Editor, ByVal Trans As Transaction) As List(Of Entity)
    Dim AreaBox As SolAreaBox

    ' Index 0 of the work-area list means the whole drawing. Any other index is one past its
    ' position in _PrinevikAreaList.
    If Me.tscWorkArea.SelectedIndex = 0 Then
      AreaBox = Nothing
    Else
      Dim CurrentBox As SolAreaBox = Me._SolAreaList(Me.tscWorkArea.SelectedIndex - 1)
      ' The corners are copied into a new box with an empty name rather than passing the list item
      ' itself.
      AreaBox = New SolAreaBox(CurrentBox.MinPoint, CurrentBox.MaxPoint, String.Empty)
    End If

    Dim SolSelect As New SolSelect()
    Return SolSelect.GetSolKnownList(Editor, Trans, AreaBox)

  End Function

  ''' <summary>
  ''' Collects the rows that have a number, then moves each group to its numbered layer inside one
  ''' locked transaction, creating the layer and, if chosen, replacing lines with polylines. After
  ''' Commit it runs the chosen follow-up steps and reloads the grid if any step that changes
  ''' geometry ran. e.Bool is set only on the success path, because the error path exits first.
  ''' </summary>
  Private Sub CaseRun(ByVal s As Object, ByVal e As BoolEventArgs)

    Dim CaptionText As String = "번호 레이어 만들기"

    Dim ListLayerPerEntity As New List(Of String)
    Dim ListNumber As New List(Of Int32)
    Dim ListRow As New List(Of Int32)

    Dim _Row As Int32 = Me.grdList.FixedRows

    ' Only rows with text in column 3 take part; each row's group comes from RowData, not from the
    ' visible text.
    For _Row = Me.grdList.FixedRows To Me.grdList.Rows - 1
      Dim sNumber As String = Me.grdList.TextMatrix(_Row, 3)
      If sNumber.Trim.Length = 0 Then Continue For

      ' Text that is not a whole number makes Convert.ToInt32 throw here, before any transaction
      ' is started.
      Dim Number As Int32 = Convert.ToInt32(sNumber)

      ' Out-of-range numbers become 0 and are still processed: 10000 becomes 0, so that group goes
      ' to whatever layer Layer.GetSolTypeLayerNameByNumber returns for 0.
      If Number < 1 OrElse Number > 9999 Then
        Number = 0
      End If

      ' These three lists are parallel; index Idx in the main loop reads the same row from each.
      ListLayerPerEntity.Add(CStr(Me.grdList.RowData(_Row)))
      ListNumber.Add(Number)
      ListRow.Add(_Row)
    Next

    If ListLayerPerEntity.Count = 0 Then
      gsStatus(Me, "작업 내용이 없습니다")
      Exit Sub
    End If

    ClearResult()

    Dim ConvertLineToPolyline As Boolean = Me.mnuConvertLineToPolyline.Checked
    Dim JoinPolyline As Boolean = Me.mnuJoinPolyline.Checked
    Dim InsertionPointToCenter As Boolean = Me.mnuInsertionPointToCenter.Checked
    Dim AttachLineMoveBlockCenter As Boolean = Me.mnuAttachLineMoveBlockCenter.Checked

    Dim ResultLayerNameDict As New Dictionary(Of String, Boolean)
    ' Block names already seen, so only one reference per block name is collected and
    ' MoveCenterInsertionPoint runs once per name.
    Dim ResultBlockNameDict As New Dictionary(Of String, Boolean)
    Dim ResultBlockIds As New ObjectIdCollection

    gsStatus(Me, "번호 매기기...")

    Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
    Dim Database As Database = Editor.Document.Database

    ' Writing to the drawing from a form requires the document lock; it is held until the main
    ' transaction is finished.
    Using LockDocument As DocumentLock = Editor.Document.LockDocument()

      Dim Trans As Transaction = Database.TransactionManager.StartTransaction()

      Try
        ' The layer table is opened for write so CreateLayer can add layers, and the current space
        ' so converted polylines can be appended.
        Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)
        Dim currentSpace As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)

        Dim RowCount As Int32 = ListLayerPerEntity.Count
        Dim ChangeCount As Int32
        Dim oldProgress As Int32 = 0


        ' Ids of original lines replaced by polylines; they are erased only after the loop, just
        ' before Commit.
        Dim LineIds As New ObjectIdCollection

        Call gsProgress(Me, 0)
        grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

        For Idx As Int32 = 0 To ListLayerPerEntity.Count - 1

          ' With 3 rows the progress values are 33, 67 and 100, since 33.33 and 66.67 are rounded;
          ' a value is reported only when it changes.
          Dim Progress As Int32 = Convert.ToInt32(((Idx + 1) / RowCount) * 100)

          If Progress <> oldProgress Then
            oldProgress = Progress
            Call gsProgress(Me, Progress)
          End If

          Dim LayerPerEntityKey As String = ListLayerPerEntity.Item(Idx)

          '일단 번호로 
          Dim LayerNumber As Int32 = ListNumber.Item(Idx)

          ' Layer name and colour both come from the number, so rows given the same number share
          ' one layer.
          Dim LayerName As String = Layer.GetSolTypeLayerNameByNumber(LayerNumber)

          Dim LayerColor As Int32 = Layer.GetLayerColorIndexByMod6(LayerNumber)

          Call Layer.CreateLayer(Trans, Database, LayerTable, LayerName, LayerColor)

          Dim KeySplits() As String = LayerPerEntityKey.Split(_SplitString)
          Dim InternalLayerName As String = KeySplits(0)
          Dim EntityType As _EntityType = CType(KeySplits(1), _EntityType)
          Dim EntityName As String = KeySplits(2)


          Dim _LayerPerEntityList As List(Of _LayerPerEntity) = Me._LayerPerEntityListDict(LayerPerEntityKey)
          ChangeCount = 0
          ' Lines are converted only when the option is on; otherwise they fall to the last branch
          ' and only change layer.
          If EntityType = _EntityType.Line AndAlso ConvertLineToPolyline Then

            Dim PolylineLayerPerEntityList As New List(Of _LayerPerEntity)

            For Each LayerPerEntity In _LayerPerEntityList

              Dim Line As Line = Trans.GetObject(LayerPerEntity.ObjectId, OpenMode.ForRead)

              ' ChangeCount counts only entities whose layer differed: 10 lines with 3 already on
              ' the target layer give 7.
              If Line.Layer <> LayerName Then
                Line.UpgradeOpen()
                Line.Layer = LayerName
                ChangeCount += 1
              End If

              ' The line's layer is set before conversion, and the new polyline is grouped under
              ' the target layer's key below.
              Dim plyPoly As Polyline = AutoCad.Geometry.ConvertToPolyline(Line)

              currentSpace.AppendEntity(plyPoly)

              Trans.AddNewlyCreatedDBObject(plyPoly, True)

              ' The wrapper for the new polyline gets type Polyline or Polygon from its Closed
              ' flag.
              PolylineLayerPerEntityList.Add(New _LayerPerEntity(plyPoly))


              LineIds.Add(Line.ObjectId)

            Next

            '여기서 삭제도 하므로

            Me._LayerPerEntityListDict.Remove(LayerPerEntityKey)

            ' The line key is dropped and the polylines are regrouped under the target layer with
            ' the open-polyline type, such as "L,1,다각선". If an earlier row already created that
            ' key they are appended to it, and this row now points at the merged key.
            LayerPerEntityKey = LayerName & "," & CStr(_EntityType.Polyline) & "," & _EntityTypeName(_EntityType.Polyline)

            If Me._LayerPerEntityListDict.ContainsKey(LayerPerEntityKey) Then
              Me._LayerPerEntityListDict.Item(LayerPerEntityKey).AddRange(PolylineLayerPerEntityList)
            Else
              Me._LayerPerEntityListDict.Add(LayerPerEntityKey, PolylineLayerPerEntityList)
            End If

          ElseIf EntityType = _EntityType.Blockreference Then
            For Each LayerPerEntity In _LayerPerEntityList

              Dim bRef As BlockReference = Trans.GetObject(LayerPerEntity.ObjectId, OpenMode.ForRead)

              If bRef.Layer <> LayerName Then
                bRef.UpgradeOpen()
                bRef.Layer = LayerName
                ChangeCount += 1
              End If

              ' With centering on, the first reference of each block name is recorded; others with
              ' the same name are skipped.
              If InsertionPointToCenter Then
                If ResultBlockNameDict.ContainsKey(bRef.Name) = False Then
                  ResultBlockNameDict.Add(bRef.Name, True)
                  ResultBlockIds.Add(bRef.ObjectId)
                End If
              End If

            Next


          Else
            For Each LayerPerEntity In _LayerPerEntityList

              Dim Entity As Entity = Trans.GetObject(LayerPerEntity.ObjectId, OpenMode.ForRead)

              If Entity.Layer <> LayerName Then
                Entity.UpgradeOpen()
                Entity.Layer = LayerName
                ChangeCount += 1
              End If

            Next
          End If

          ' Set of target layers that the join and pull steps use to limit which entities they
          ' touch.
          If ResultLayerNameDict.ContainsKey(LayerName) = False Then
            ResultLayerNameDict.Add(LayerName, True)
          End If

          ' The row shows the change count, the new layer and the key now in use. Its count is
          ' taken from the dictionary, so a merged polyline key also counts polylines added by
          ' earlier rows.
          Me.grdList.TextMatrix(ListRow.Item(Idx), 4) = ChangeCount
          Me.grdList.TextMatrix(ListRow.Item(Idx), 1) = LayerName
          Me.grdList.RowData(ListRow.Item(Idx)) = LayerPerEntityKey
          Me.grdList.TextMatrix(ListRow.Item(Idx), 2) = EntityName & " (" & Me._LayerPerEntityListDict(LayerPerEntityKey).Count & ")"

        Next

        ' The replaced lines are erased in the same transaction, so the conversion and the erase
        ' commit together.
        Call AutoCad.Erase.ObjectIds(Editor, Trans, LineIds)
        Trans.Commit()

        ' Called only after Commit, with the same ids that were erased.
        Call AutoCad.Erase.ReclaimMemory(Editor, LineIds)

        Call Editor.WriteMessage(vbLf & CaptionText & " 완료")
        gsStatus(Me, "완료!")

      Catch ex As Exception
        ' No Commit is reached on this path, so the transaction is aborted and every change
        ' made in the loop is abandoned. The result column is cleared and the list reloaded to match.
        ClearResult()
        Trans.Abort()
        If Me._IsClose = False Then LoadGrid()
        gsStatus(Me, "오류! " & ex.Message)
        Admin.AutoCad.Editor.WriteMessageError(Editor, CaptionText, ex)
        Exit Sub
      Finally
        ' Runs on both paths: disposes the transaction, refreshes the screen, sets progress to 100
        ' and turns grid redraw back on.
        Trans.Dispose()
        Editor.UpdateScreen()
        Call gsProgress(Me, 100)
        grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
      End Try

    End Using

    ' Follow-up steps run after the lock is released; the centering step opens its own lock and
    ' transaction, so an error there does not undo the committed layer changes.
    If ResultBlockIds.Count > 0 Then
      Me.AfterWork_InsertionPointToCenter(ResultBlockIds)
    End If

    ' Only the join and pull steps set the reload flag; centering alone leaves the grid as it is.
    Dim Redaw As Boolean = False

    If JoinPolyline AndAlso ResultLayerNameDict.Count > 0 Then
      Me.AfterWork_JoinPolyline(ResultLayerNameDict)
      Redaw = True
    End If

    If AttachLineMoveBlockCenter AndAlso ResultLayerNameDict.Count > 0 Then
      Me.AfterWork_BlockCenterTakeLine(ResultLayerNameDict)
      Redaw = True
    End If

    If Redaw AndAlso Me._IsClose = False Then
      LoadGrid()
      gsStatus(Me, "후속작업 이유로 목록을 갱신 하였습니다.")
    End If

    Editor.UpdateScreen()

    ' Reports success to the base form; the error path above exits before this line.
    e.Bool = True

  End Sub

  ''' <summary>
  ''' Moves the insertion point of each given block reference through Block.MoveCenterInsertionPoint
  ''' in one transaction. On error nothing is committed and a message is shown; the regen in Finally
  ''' runs either way.
  ''' </summary>
  Private Sub AfterWork_InsertionPointToCenter(ByVal ObjectIdCollection As ObjectIdCollection)

    Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

    Using DocumentLock As DocumentLock = Editor.Document.LockDocument()

      Dim Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction()

      Try

        For Each ObjectId As ObjectId In ObjectIdCollection
          Call AutoCad.Block.MoveCenterInsertionPoint(Trans, ObjectId, True)
        Next

        Trans.Commit()
      Catch ex As Exception
        MessageBox.Show(ex.Message, "블록 삽입점 중심")
      Finally
        Trans.Dispose()
        Call AutoCad.Block.Regen(Editor)


      End Try

    End Using

  End Sub

  ''' <summary>
  ''' Collects lines, arcs and lightweight polylines on the result layers, and inside the area box
  ''' unless the whole drawing is chosen, then hands them to JoinEntity; nothing happens when none
  ''' are found.
  ''' </summary>
  Private Sub AfterWork_JoinPolyline(ByVal LayerNameDict As Dictionary(Of String, Boolean))

    Dim ListPolylineId As List(Of ObjectId) = Me.GetPolylineLayerPerEntityDictionary(LayerNameDict, Me.tscWorkArea.SelectedIndex)

    If ListPolylineId Is Nothing OrElse ListPolylineId.Count = 0 Then Exit Sub

    Dim JoinEntity As New Admin.AutoCad.Util.JoinEntity

    Call JoinEntity.JoineEntitySharePoint_AtCallQATool(ListPolylineId.ToArray)


  End Sub

  ''' <summary>
  ''' Collects lines, lightweight polylines and block references on the result layers and inside the
  ''' area, then hands them to cCmd_BlockContact; nothing happens when none are found.
  ''' </summary>
  Private Sub AfterWork_BlockCenterTakeLine(ByVal LayerNameDict As Dictionary(Of String, Boolean))

    Dim ListPolylineId As List(Of ObjectId) = Me.GetObjectIdListForBlockCenterTakeLine(LayerNameDict, Me.tscWorkArea.SelectedIndex)

    If ListPolylineId Is Nothing OrElse ListPolylineId.Count = 0 Then Exit Sub

    Dim BlockContact As New cCmd_BlockContact

    Call BlockContact.OutlineToCenter_AtLockDocument(ListPolylineId, True, False)


  End Sub

  ''' <summary>
  ''' Returns the ids of all lines and lightweight polylines when the area index is 0, or only those
  ''' whose best-fit extents lie inside the chosen area box; the result is empty when nothing is
  ''' selected or an error occurs.
  ''' </summary>
  Private Function GetLinePolylineObjectIdCollection(ByVal AreaComboIndex As Int32) As ObjectIdCollection
    Dim GetAll As Boolean = (AreaComboIndex = 0)

    Dim ObjectIdCollection As New ObjectIdCollection

    Try
      Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
      Dim SelectionSet As SelectionSet = GetSelectionAllLinePolyline(Editor)
      If SelectionSet Is Nothing Then Return ObjectIdCollection
      Dim Database As Database = Editor.Document.Database

      Dim Trans As Transaction = Database.TransactionManager.StartTransaction()

      Try

        If GetAll Then

          For Each SelectObject As SelectedObject In SelectionSet
            ObjectIdCollection.Add(SelectObject.ObjectId)
          Next

        Else

          Dim Target As SolAreaBox = Me._SolAreaList(AreaComboIndex - 1)
          Dim MinPoint As Point3d
          Dim MaxPoint As Point3d

          For Each SelectObject As SelectedObject In SelectionSet

            Dim Entity As Entity = Trans.GetObject(SelectObject.ObjectId, OpenMode.ForRead)

            Try
              ' Entities whose extents cannot be computed are skipped rather than ending the whole
              ' scan.
              Dim _Extents3d As Extents3d = AutoCad.Geometry.GeometryExtentsBestFit(Entity)
              MinPoint = _Extents3d.MinPoint
              MaxPoint = _Extents3d.MaxPoint
            Catch ex As Exception
              Continue For
            End Try

            ' The target box comes first in the arguments and the entity's extents second.
            If gfIsContainBoxBox(Target.MinPoint, Target.MaxPoint, MinPoint, MaxPoint) Then
              ObjectIdCollection.Add(SelectObject.ObjectId)
            End If


          Next

        End If

      Catch ex As Exception
        MessageBox.Show(ex.Message)
      Finally
        Trans.Dispose()

      End Try

    Catch ex As Exception
      gsStatus(Me, ex.Message)
      Return ObjectIdCollection
    End Try

    Return ObjectIdCollection

  End Function


  ''' <summary>
  ''' Returns Nothing when the selection is empty or the outer setup fails. An error inside the loop
  ''' is shown, and the ids gathered up to then are still returned.
  ''' </summary>
  Private Function GetObjectIdListForBlockCenterTakeLine(ByVal LayerNameDict As Dictionary(Of String, Boolean), ByVal AreaComboIndex As Int32) As List(Of ObjectId)

    Dim GetAll As Boolean


    Try
      Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
      Dim SelectionSet As SelectionSet = Me.GetSelection_PrinevikTypeBlockAndLinePolyline(Editor)
      If SelectionSet Is Nothing Then Return Nothing
      Dim ObjectIdList As New List(Of ObjectId)

      Dim Database As Database = Editor.Document.Database

      Dim Trans As Transaction = Database.TransactionManager.StartTransaction()

      Try
        Dim Target As SolAreaBox

        ' Index 0 means the whole drawing: GetAll skips the extents test, and Target, left as
        ' Nothing, is read only when GetAll is False.
        If AreaComboIndex = 0 Then
          GetAll = True
          Target = Nothing
        Else
          Dim CurrentBox As SolAreaBox = Me._SolAreaList(AreaComboIndex - 1)
          Target = New SolAreaBox(CurrentBox.MinPoint, CurrentBox.MaxPoint, String.Empty)
        End If

        Dim MinPoint As Point3d
        Dim MaxPoint As Point3d

        For Each SelectObject As SelectedObject In SelectionSet

          Dim Entity As Entity = Trans.GetObject(SelectObject.ObjectId, OpenMode.ForRead)

          ' Only entities on the layers given by the caller, which are the target layers from
          ' CaseRun, are considered.
          If LayerNameDict.ContainsKey(Entity.Layer) Then

            If Not GetAll Then
              Try
                Dim _Extents3d As Extents3d = AutoCad.Geometry.GeometryExtentsBestFit(Entity)
                MinPoint = _Extents3d.MinPoint
                MaxPoint = _Extents3d.MaxPoint
              Catch ex As Exception
                Continue For
              End Try

              If gfIsContainBoxBox(Target.MinPoint, Target.MaxPoint, MinPoint, MaxPoint) = False Then
                Continue For
              End If

            End If

            ObjectIdList.Add(Entity.ObjectId)
          End If

        Next

      Catch ex As Exception
        MessageBox.Show(ex.Message)
      Finally
        Trans.Dispose()

      End Try

      Return ObjectIdList

    Catch ex As Exception
      gsStatus(Me, ex.Message)
      Return Nothing
    End Try

  End Function

  ''' <summary>
  ''' Same rules as GetObjectIdListForBlockCenterTakeLine, but over lines, arcs and lightweight
  ''' polylines.
  ''' </summary>
  Private Function GetPolylineLayerPerEntityDictionary(ByVal LayerNameDict As Dictionary(Of String, Boolean), ByVal AreaComboIndex As Int32) As List(Of ObjectId)

    Dim GetAll As Boolean

    Try
      Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
      Dim SelectionSet As SelectionSet = GetSelectionAllLineArcPolyline(Editor)
      If SelectionSet Is Nothing Then Return Nothing
      Dim ObjectIdList As New List(Of ObjectId)

      Dim Database As Database = Editor.Document.Database

      Dim Trans As Transaction = Database.TransactionManager.StartTransaction()

      Try
        Dim Target As SolAreaBox

        If AreaComboIndex = 0 Then
          GetAll = True
          Target = Nothing
        Else
          Dim CurrentBox As SolAreaBox = Me._SolAreaList(AreaComboIndex - 1)
          Target = New SolAreaBox(CurrentBox.MinPoint, CurrentBox.MaxPoint, String.Empty)
        End If

        Dim MinPoint As Point3d
        Dim MaxPoint As Point3d

        For Each SelectObject As SelectedObject In SelectionSet

          Dim Entity As Entity = Trans.GetObject(SelectObject.ObjectId, OpenMode.ForRead)

          If LayerNameDict.ContainsKey(Entity.Layer) Then

            If Not GetAll Then
              Try
                Dim _Extents3d As Extents3d = AutoCad.Geometry.GeometryExtentsBestFit(Entity)
                MinPoint = _Extents3d.MinPoint
                MaxPoint = _Extents3d.MaxPoint
              Catch ex As Exception
                Continue For
              End Try

              If gfIsContainBoxBox(Target.MinPoint, Target.MaxPoint, MinPoint, MaxPoint) = False Then
                Continue For
              End If

            End If

            ObjectIdList.Add(Entity.ObjectId)
          End If

        Next

      Catch ex As Exception
        MessageBox.Show(ex.Message)
      Finally
        Trans.Dispose()

      End Try

      Return ObjectIdList

    Catch ex As Exception
      gsStatus(Me, ex.Message)
      Return Nothing
    End Try

  End Function


  Private Function GetSelectionAllLineArcPolyline(ByVal Editor As Editor) As SelectionSet

    ' Group code 8 restricts the layer name to the wildcard pattern, code 0 lists the accepted
    ' entity types, and the -4 entries bracket these into an AND of the layer test with an OR of
    ' the types.
    Dim TypedValues() As TypedValue = {New TypedValue(-4, "<and"), New TypedValue(8, "-####"), _
                                       New TypedValue(-4, "<or"), New TypedValue(0, "Line"), New TypedValue(0, "Arc"), New TypedValue(0, "LWPolyline"), _
                                       New TypedValue(-4, "or>"), New TypedValue(-4, "and>")}

    Dim SelectionFilter As New SelectionFilter(TypedValues)

    Dim PromptSelectionResult As PromptSelectionResult = Editor.SelectAll(SelectionFilter)

    ' A status other than OK, for example when nothing matches, returns Nothing, which callers
    ' treat as no work.
    If PromptSelectionResult.Status <> PromptStatus.OK Then Return Nothing

    If PromptSelectionResult.Value.Count = 0 Then Return Nothing

    Return PromptSelectionResult.Value


  End Function

  Private Function GetSelection_PrinevikTypeBlockAndLinePolyline(ByRef Editor As Editor) As SelectionSet

    Dim TypedValues() As TypedValue = {New TypedValue(-4, "<and"), New TypedValue(8, "-####"), _
                                       New TypedValue(-4, "<or"), New TypedValue(0, "Line"), New TypedValue(0, "LWPolyline"), New TypedValue(0, "Insert"), _
                                       New TypedValue(-4, "or>"), New TypedValue(-4, "and>")}

    Dim SelectionFilter As New SelectionFilter(TypedValues)

    Dim PromptSelectionResult As PromptSelectionResult = Editor.SelectAll(SelectionFilter)

    If PromptSelectionResult.Status <> PromptStatus.OK Then Return Nothing

    If PromptSelectionResult.Value.Count = 0 Then Return Nothing

    Return PromptSelectionResult.Value

  End Function

  Private Function GetSelectionAllLinePolyline(ByVal Editor As Editor) As SelectionSet

    Dim TypedValues() As TypedValue = {New TypedValue(-4, "<and"), New TypedValue(8, "-####"), _
                                       New TypedValue(-4, "<or"), New TypedValue(0, "Line"), New TypedValue(0, "LWPolyline"), _
                                       New TypedValue(-4, "or>"), New TypedValue(-4, "and>")}

    Dim SelectionFilter As New SelectionFilter(TypedValues)

    Dim PromptSelectionResult As PromptSelectionResult = Editor.SelectAll(SelectionFilter)

    If PromptSelectionResult.Status <> PromptStatus.OK Then Return Nothing

    If PromptSelectionResult.Value.Count = 0 Then Return Nothing

    Return PromptSelectionResult.Value

  End Function

  ''' <summary>
  ''' Supplies a row's entity ids to the base form. When the group is empty or larger than
  ''' _CONST_SELECT_LIMIT, e.ObjectIds is left unset: with a limit of 500, a group of 600 supplies
  ''' nothing.
  ''' </summary>
  Private Sub CaseGetSelectObjectIds(ByVal s As Object, ByVal e As ObjectIdsEventArgs)

    Dim Key As String = CStr(Me.grdList.RowData(e.Row))

    ' The key must exist in the dictionary; the indexer throws for a key that is not there.
    Dim _LayerPerEntityList As List(Of _LayerPerEntity) = Me._LayerPerEntityListDict(Key)

    Dim sCount As Int32 = _LayerPerEntityList.Count

    If sCount = 0 OrElse sCount > _CONST_SELECT_LIMIT Then Exit Sub

    ReDim e.ObjectIds(sCount - 1)

    For i As Int32 = 0 To sCount - 1
      e.ObjectIds(i) = _LayerPerEntityList.Item(i).ObjectId
    Next

  End Sub

  ''' <summary>
  ''' Snapshot of one entity: its id, layer, kind and display name. An entity of a type not listed
  ''' below keeps the default kind Line and a name of Nothing.
  ''' </summary>
  Private Class _LayerPerEntity

    Public ObjectId As ObjectId
    Public EntityType As _EntityType
    Public EntityName As String
    Public LayerName As String


    Public Sub New(ByVal Entity As Entity)
      Me.ObjectId = Entity.ObjectId
      Me.LayerName = Entity.Layer

      Select Case True
        Case TypeOf Entity Is Line
          Me.EntityType = _EntityType.Line
          Me.EntityName = Me.GetEntityTypeName
        ' A closed polyline becomes Polygon and an open one Polyline, so the two form separate
        ' groups on the same layer.
        Case TypeOf Entity Is Polyline
          If CType(Entity, Polyline).Closed Then
            Me.EntityType = _EntityType.Polygon
          Else
            Me.EntityType = _EntityType.Polyline
          End If

          Me.EntityName = Me.GetEntityTypeName

        Case TypeOf Entity Is Arc
          Me.EntityType = _EntityType.Arc
          Me.EntityName = Me.GetEntityTypeName
        Case TypeOf Entity Is Circle
          Me.EntityType = _EntityType.Circle
          Me.EntityName = Me.GetEntityTypeName
        Case TypeOf Entity Is Ellipse
          Me.EntityType = _EntityType.Ellipse
          Me.EntityName = Me.GetEntityTypeName

        Case TypeOf Entity Is BlockReference
          Me.EntityType = _EntityType.Blockreference

          Dim BlockRef As BlockReference = CType(Entity, BlockReference)

          Me.EntityName = BlockRef.Name

        Case TypeOf Entity Is Hatch
          Me.EntityType = _EntityType.Hatch
          Me.EntityName = Me.GetEntityTypeName

        ' Single-line and multiline text share the Text kind, so both land in one group per layer.
        Case TypeOf Entity Is DBText, TypeOf Entity Is MText
          Me.EntityType = _EntityType.Text
          Me.EntityName = Me.GetEntityTypeName

      End Select
    End Sub

    ''' <summary>
    ''' Looks up the shared name array by the numeric value of the kind.
    ''' </summary>
    Private Function GetEntityTypeName() As String
      Return _EntityTypeName(EntityType)
    End Function
  End Class

  ''' <summary>
  ''' Values 0 to 8 are written into keys with CStr and read back with CType, and the order must
  ''' match _EntityTypeName.
  ''' </summary>
  Private Enum _EntityType

    Line
    Polyline
    Polygon
    Arc
    Circle
    Ellipse
    Blockreference
    Hatch
    Text

  End Enum


End Class
End Namespace
