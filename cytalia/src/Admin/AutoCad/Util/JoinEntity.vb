' Joins open lines, arcs and polylines whose endpoints meet into longer polylines, working inside
' an AutoCAD transaction. GetLayerLineListDict wraps each entity in an _Item, turning lines and
' arcs into new polylines, and groups them by layer, or into one "ALL" group when IgnoreLayer is
' set. Join indexes the rounded endpoints of each group and walks chains outward from every item,
' merging neighbours through the shared geometry helper. Modify then adds new merged polylines to
' the current space and erases the entities that were absorbed or replaced. Every public join
' overload expects the caller to own and commit the transaction, except the AtCallQATool entry,
' which locks the document and manages its own.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry

Namespace Admin.AutoCad.Util
 Friend Class JoinEntity
  ''' <summary>
  ''' Runs the whole join as a standalone command on the active document. If any step throws, the
  ''' transaction is disposed without Commit, so AutoCAD rolls back every change and only the error
  ''' message is written.
  ''' </summary>
  Public Sub JoineEntitySharePoint_AtCallQATool(ObjectIds As Autodesk.AutoCAD.DatabaseServices.ObjectId())
   Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
   Dim CommandName As String = "연결 폴리선 만들기"
   cytalia.Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)
   Using Editor.Document.LockDocument()
    Using Trans As Autodesk.AutoCAD.DatabaseServices.Transaction = Editor.Document.Database.TransactionManager.StartTransaction()
     Try
      Dim Erased As New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection
      ' IgnoreLayer is False here, so entities on different layers never merge.
      Dim Polylines As List(Of Autodesk.AutoCAD.DatabaseServices.Polyline) = JoineEntitySharePoint(Editor, Trans, ObjectIds, Erased, False)
      Trans.Commit()
      ' Runs only after Commit, on the ids that Modify gathered for deletion.
      cytalia.Common.AutoCad.Erase.ReclaimMemory(Editor, Erased)
      Editor.WriteMessage(vbLf & CommandName & " 완료! (" & Polylines.Count.ToString & " 개)")
     Catch Ex As System.Exception
      cytalia.Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, Ex)
     End Try
    End Using
   End Using
  End Sub
  ''' <summary>
  ''' CBlocks is handed unchanged to the geometry join call for every merge attempt; the other
  ''' overloads pass Nothing instead.
  ''' </summary>
  Public Function JoineEntitySharePoint(Editor As Autodesk.AutoCAD.EditorInput.Editor, Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ObjectIds As Autodesk.AutoCAD.DatabaseServices.ObjectId(), CBlocks As cytalia.RalriLia.cBlock(), Erased As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection, IgnoreLayer As Boolean) As List(Of Autodesk.AutoCAD.DatabaseServices.Polyline)
   Dim LayerLineListDict As Dictionary(Of String, List(Of _Item)) = GetLayerLineListDict(Trans, ObjectIds, IgnoreLayer)
   Join(LayerLineListDict, CBlocks)
   Return Modify(Editor, Trans, LayerLineListDict, Erased, False)
  End Function
  Public Function JoineEntitySharePoint(Editor As Autodesk.AutoCAD.EditorInput.Editor, Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ObjectIds As Autodesk.AutoCAD.DatabaseServices.ObjectId(), Erased As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection, IgnoreLayer As Boolean) As List(Of Autodesk.AutoCAD.DatabaseServices.Polyline)
   Dim LayerLineListDict As Dictionary(Of String, List(Of _Item)) = GetLayerLineListDict(Trans, ObjectIds, IgnoreLayer)
   Join(LayerLineListDict, Nothing)
   Return Modify(Editor, Trans, LayerLineListDict, Erased, False)
  End Function
  ''' <summary>
  ''' Works on entities that are already open, not on ids. Unlike the ObjectId path, closed
  ''' polylines stay in the groups, but Join leaves their endpoints out of the point index.
  ''' Polylines must be writable, because their elevation is set to zero.
  ''' </summary>
  Public Function JoineEntitySharePoint(Editor As Autodesk.AutoCAD.EditorInput.Editor, Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, Entities As Autodesk.AutoCAD.DatabaseServices.Entity(), DeleteObjectIds As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection, IgnoreLayer As Boolean) As List(Of Autodesk.AutoCAD.DatabaseServices.Polyline)
   Dim LayerLineListDict As Dictionary(Of String, List(Of _Item)) = GetLayerLineListDict(Entities, IgnoreLayer)
   Join(LayerLineListDict, Nothing)
   Return Modify(Editor, Trans, LayerLineListDict, DeleteObjectIds, False)
  End Function

  ''' <summary>
  ''' Same as the ObjectId overload except that ReturnPolyline is True. Unjoined items are returned
  ''' too, and for an unjoined line or arc that is the converted polyline, which is never appended
  ''' to the drawing.
  ''' </summary>
  Public Function JoineEntitySharePointReturnPolyline(Editor As Autodesk.AutoCAD.EditorInput.Editor, Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ObjectIds As Autodesk.AutoCAD.DatabaseServices.ObjectId(), DeleteObjectIds As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection, IgnoreLayer As Boolean) As List(Of Autodesk.AutoCAD.DatabaseServices.Polyline)
   Dim LayerLineListDict As Dictionary(Of String, List(Of _Item)) = GetLayerLineListDict(Trans, ObjectIds, IgnoreLayer)
   Join(LayerLineListDict, Nothing)
   Return Modify(Editor, Trans, LayerLineListDict, DeleteObjectIds, True)
  End Function

  ''' <summary>
  ''' Turns the flags set by Join into database changes and builds the result list, which holds only
  ''' the surviving merged polylines unless ReturnPolyline is set.
  ''' </summary>
  Private Function Modify(Editor As Autodesk.AutoCAD.EditorInput.Editor, Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, LayerLineListDict As Dictionary(Of String, List(Of _Item)), DeleteObjectIds As Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection, ReturnPolyline As Boolean) As List(Of Autodesk.AutoCAD.DatabaseServices.Polyline)
   Dim CurrentSpace As Autodesk.AutoCAD.DatabaseServices.BlockTableRecord = Trans.GetObject(Editor.Document.Database.CurrentSpaceId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
   Dim Polylines As New List(Of Autodesk.AutoCAD.DatabaseServices.Polyline)
   For Each List As List(Of _Item) In LayerLineListDict.Values
    For Each Item As _Item In List
     ' Erased marks both neighbours absorbed into another item and lines or arcs whose converted
     ' polyline replaced them. Their ids are appended to the caller's collection, which may
     ' already hold other ids.
     If Item.Erased Then DeleteObjectIds.Add(Item.Entity.ObjectId)
     If Item.IsOut = False Then
      If Item.Modified Then
       ' Only polylines converted from lines or arcs are new objects; an existing polyline was
       ' edited in place and is already in the database.
       If Item.IsNew Then
        CurrentSpace.AppendEntity(Item.Polyline)
        Trans.AddNewlyCreatedDBObject(Item.Polyline, True)
       End If
       Polylines.Add(Item.Polyline)
      ElseIf ReturnPolyline Then
       Polylines.Add(Item.Polyline)
      End If
     End If
    Next
   Next
   ' Erasure runs after all new polylines are appended, and covers every id in the collection, not
   ' only those added here.
   cytalia.Common.AutoCad.Erase.ObjectIds(Editor, Trans, DeleteObjectIds)
   Return Polylines
  End Function
  Private Sub JoinOld(LayerLineListDict As Dictionary(Of String, List(Of _Item)))
   For Each List As List(Of _Item) In LayerLineListDict.Values
    Dim Max_Index As Integer = List.Count - 1
    Dim SharePointCount As Integer
    Do
     SharePointCount = 0
     For Index1 As Integer = 0 To Max_Index
      Dim _Item1 As _Item = List(Index1)
      If _Item1.IsOut = False Then
       If _Item1.ItemType <> ItemTypeEnum.Polyline OrElse _Item1.Polyline.Closed = False Then
        For Index2 As Integer = Index1 + 1 To Max_Index
         Dim _Item2 As _Item = List(Index2)
         If _Item2.IsOut = False Then
          If _Item2.ItemType <> ItemTypeEnum.Polyline OrElse _Item2.Polyline.Closed = False Then
           Try
            If cytalia.Common.AutoCad.Geometry.JoineEntitySharePoint(_Item1.Polyline, _Item2.Polyline) Then
             If _Item1.IsNew Then _Item1.Erased = True
             _Item1.Modified = True
             _Item2.Erased = True
             _Item2.IsOut = True
             SharePointCount += 1
            End If
           Catch Ex As System.Exception

           End Try
          End If
         End If
        Next
       End If
      End If
     Next
    Loop While SharePointCount <> 0
   Next
  End Sub

  ''' <summary>
  ''' Entity의 끝점에서 다음 시작점과 연결 할수 있는가?
  ''' </summary>
  Private Sub Join(LayerLineListDict As Dictionary(Of String, List(Of _Item)), CBlocks As cytalia.RalriLia.cBlock())
   ' For each group, links every item to the item sharing its start point and the item sharing its
   ' end point. It then follows those links from each surviving item, merging neighbour after
   ' neighbour until the chain ends, loops back or branches.
   For Each List As List(Of _Item) In LayerLineListDict.Values
    ' Keyed by rounded endpoint; each value is the set of list indexes of items that start or end
    ' there.
    Dim PointDic As New Dictionary(Of Point3d, HashSet(Of Integer))
    Dim Max_Index As Integer = List.Count - 1
    For Index As Integer = 0 To Max_Index
     Dim _Item As _Item = List(Index)
     _Item.Index = Index
     ' Endpoints of closed polylines are never indexed, so nothing links to them.
     If _Item.ItemType <> ItemTypeEnum.Polyline OrElse _Item.Polyline.Closed = False Then
      Dim Points As Point3d() = {_Item.StartPoint, _Item.EndPoint}
      For Each Pt As Point3d In Points
       If PointDic.ContainsKey(Pt) Then
        PointDic(Pt).Add(Index)
       Else
        PointDic.Add(Pt, New HashSet(Of Integer) From {Index})
       End If
      Next
     End If
    Next
    For Index As Integer = 0 To Max_Index
     Dim _Item As _Item = List(Index)
     ' Only the first other index found at a point is kept. Where three or more items meet, each
     ' item links to just one of them, and the lookup leaves -1 when no other item shares the
     ' point.
     If PointDic.ContainsKey(_Item.StartPoint) Then
      For Each I As Integer In PointDic(_Item.StartPoint)
       If I <> Index Then
        _Item.StartIndex = I
        Exit For
       End If
      Next
     End If
     If PointDic.ContainsKey(_Item.EndPoint) Then
      For Each I As Integer In PointDic(_Item.EndPoint)
       If I <> Index Then
        _Item.EndIndex = I
        Exit For
       End If
      Next
     End If
    Next
    ' Example: lines A(0), B(1) and C(2) in a chain give A.EndIndex=1, B.StartIndex=0,
    ' B.EndIndex=2, C.StartIndex=1. From A, the end walk merges B (bk 0 = B.StartIndex, so next is
    ' B.EndIndex=2), then merges C (next is C.EndIndex=-1), and stops.
    For Index1 As Integer = 0 To Max_Index
     Dim Item As _Item = List(Index1)
     If Item.IsOut = False Then
      Dim bkStartIndex As Integer = Item.Index
      Do
       ' Stops at an open end (-1), or when the chain has come back to the item the walk started
       ' from.
       If Item.StartIndex = Index1 OrElse Item.StartIndex = -1 Then Exit Do
       Dim _Item2 As _Item = List(Item.StartIndex)
       If _Item2.IsOut Then Exit Do
       ' The helper returns whether the two polylines were merged. Only then is the neighbour
       ' marked absorbed, and the walk advances either way.
       If cytalia.Common.AutoCad.Geometry.JoineEntitySharePoint(Item.Polyline, _Item2.Polyline, CBlocks) Then
        If Item.IsNew Then Item.Erased = True
        Item.Modified = True
        _Item2.Erased = True
        _Item2.IsOut = True
       End If

       ' bkStartIndex holds the item reached just before _Item2. Whichever end of _Item2 links
       ' back to it, the opposite end gives the next item, whatever way _Item2 is drawn.
       If bkStartIndex = _Item2.StartIndex Then
        Item.StartIndex = _Item2.EndIndex
       ElseIf bkStartIndex = _Item2.EndIndex Then
        Item.StartIndex = _Item2.StartIndex
       Else
        ' _Item2 does not link back, for example at a branch point with three items; the chain is
        ' not followed further.
        Exit Do
       End If
       bkStartIndex = _Item2.Index
      Loop

      If Item.IsOut = False Then
       Dim bkEndIndex As Integer = Item.Index
       ' Repeats the walk from the end point of the same item, which may have grown during the
       ' start walk.
       Do
        If Item.EndIndex = Index1 OrElse Item.EndIndex = -1 Then Exit Do
        Dim _Item2 As _Item = List(Item.EndIndex)
        If _Item2.IsOut Then Exit Do
        If cytalia.Common.AutoCad.Geometry.JoineEntitySharePoint(Item.Polyline, _Item2.Polyline, CBlocks) Then
         If Item.IsNew Then Item.Erased = True
         Item.Modified = True
         _Item2.Erased = True
         _Item2.IsOut = True
        End If


        If bkEndIndex = _Item2.StartIndex Then
         Item.EndIndex = _Item2.EndIndex
        ElseIf bkEndIndex = _Item2.EndIndex Then
         Item.EndIndex = _Item2.StartIndex
        Else
         Exit Do
        End If
        bkEndIndex = _Item2.Index
       Loop
      End If
     End If
    Next
   Next
  End Sub

  ''' <summary>
  ''' Opens each id and builds per-layer groups of _Item. Closed polylines are skipped entirely.
  ''' </summary>
  Private Function GetLayerLineListDict(Trans As Autodesk.AutoCAD.DatabaseServices.Transaction, ObjectIds As Autodesk.AutoCAD.DatabaseServices.ObjectId(), IgnoreLayer As Boolean) As Dictionary(Of String, List(Of _Item))
   Dim LayerLineListDict As New Dictionary(Of String, List(Of _Item))
   For Each ObjectId As Autodesk.AutoCAD.DatabaseServices.ObjectId In ObjectIds
    ' Opened ForWrite because existing polylines get their elevation zeroed and are later extended
    ' in place.
    Dim Ent As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
    Dim _Item As _Item = Nothing
    Dim LayerName As String
    Select Case True
     Case TypeOf Ent Is Autodesk.AutoCAD.DatabaseServices.Polyline
      If DirectCast(Ent, Autodesk.AutoCAD.DatabaseServices.Polyline).Closed Then
       Continue For
      Else
       _Item = New _Item(DirectCast(Ent, Autodesk.AutoCAD.DatabaseServices.Polyline))
      End If
     Case TypeOf Ent Is Autodesk.AutoCAD.DatabaseServices.Line
      _Item = New _Item(DirectCast(Ent, Autodesk.AutoCAD.DatabaseServices.Line))
     Case TypeOf Ent Is Autodesk.AutoCAD.DatabaseServices.Arc
      _Item = New _Item(DirectCast(Ent, Autodesk.AutoCAD.DatabaseServices.Arc))
    End Select
    ' With IgnoreLayer every item shares one group, so entities on any layers may merge.
    If IgnoreLayer Then
     LayerName = "ALL"
    Else
     LayerName = Ent.Layer
    End If
    If LayerLineListDict.ContainsKey(LayerName) Then
     LayerLineListDict(LayerName).Add(_Item)
    Else
     Dim Items As New List(Of _Item) From {_Item}
     LayerLineListDict.Add(LayerName, Items)
    End If
   Next
   Return LayerLineListDict
  End Function

  ''' <summary>
  ''' Same grouping for entities already open, without the closed-polyline skip.
  ''' </summary>
  Private Function GetLayerLineListDict(Entities As Autodesk.AutoCAD.DatabaseServices.Entity(), IgnoreLayer As Boolean) As Dictionary(Of String, List(Of _Item))
   Dim LayerLineListDict As New Dictionary(Of String, List(Of _Item))
   For Each Ent As Autodesk.AutoCAD.DatabaseServices.Entity In Entities
    Dim _Item As _Item = Nothing
    Dim LayerName As String
    Select Case True
     Case TypeOf Ent Is Autodesk.AutoCAD.DatabaseServices.Polyline
      Dim Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline = DirectCast(Ent, Autodesk.AutoCAD.DatabaseServices.Polyline)
      _Item = New _Item(DirectCast(Ent, Autodesk.AutoCAD.DatabaseServices.Polyline))
     Case TypeOf Ent Is Autodesk.AutoCAD.DatabaseServices.Line
      _Item = New _Item(DirectCast(Ent, Autodesk.AutoCAD.DatabaseServices.Line))
     Case TypeOf Ent Is Autodesk.AutoCAD.DatabaseServices.Arc
      _Item = New _Item(DirectCast(Ent, Autodesk.AutoCAD.DatabaseServices.Arc))
    End Select
    If IgnoreLayer Then
     LayerName = "ALL"
    Else
     LayerName = Ent.Layer
    End If
    If LayerLineListDict.ContainsKey(LayerName) Then
     LayerLineListDict(LayerName).Add(_Item)
    Else
     Dim Items As New List(Of _Item) From {_Item}
     LayerLineListDict.Add(LayerName, Items)
    End If
   Next
   Return LayerLineListDict
  End Function

  ''' <summary>
  ''' Prompts for lines, arcs and lightweight polylines (DXF name LWPolyline) on layers matching the
  ''' wildcard "-####", where each # stands for one digit.
  ''' </summary>
  Public Function GetUserSelection_ArcLinePolyline(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
   Dim TypedValues As Autodesk.AutoCAD.DatabaseServices.TypedValue() = {
   New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "<and"),
   New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName), "-####"),
   New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "<or"),
   New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start), "Line"),
   New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start), "Arc"),
   New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start), "LWPolyline"),
   New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "or>"),
   New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "and>")}
   Dim Filter As New Autodesk.AutoCAD.EditorInput.SelectionFilter(TypedValues)
   Dim opt As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions()
   opt.MessageForAdding = vbLf + " 솔타입 선,폴리선,호 선택: "
   Dim NewSelection As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.GetSelection(opt, Filter)
   ' Returns Nothing on a cancelled or failed prompt, and on an empty selection as well, so
   ' callers need only a Nothing check.
   Return If(NewSelection.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK, Nothing, If(NewSelection.Value.Count = 0, Nothing, NewSelection.Value))
  End Function

  ''' <summary>
  ''' Same prompt and layer filter as the arc variant, but arcs are not selectable.
  ''' </summary>
  Public Function GetUserSelection_LinePolyline(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
   Dim TypedValues As Autodesk.AutoCAD.DatabaseServices.TypedValue() = {
   New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "<and"),
   New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName), "-####"),
   New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "<or"),
   New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start), "Line"),
   New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start), "LWPolyline"),
   New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "or>"),
   New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "and>")}
   Dim Filter As New Autodesk.AutoCAD.EditorInput.SelectionFilter(TypedValues)
   Dim opt As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions()
   opt.MessageForAdding = vbLf + " 솔타입 선,폴리선 선택: "
   Dim NewSelection As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.GetSelection(opt, Filter)
   Return If(NewSelection.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK, Nothing, If(NewSelection.Value.Count = 0, Nothing, NewSelection.Value))
  End Function

  ''' <summary>
  ''' Per-entity state for one join run: the source entity, the polyline that takes part in merging,
  ''' neighbour links and the flags Modify reads.
  ''' </summary>
  Private Class _Item
   ''' <summary>
   ''' Position in its layer list, assigned at the start of Join; StartIndex and EndIndex refer to
   ''' these positions.
   ''' </summary>
   Public Index As Integer
   Public Entity As Autodesk.AutoCAD.DatabaseServices.Entity
   ''' <summary>
   ''' For a polyline source this is the same object as Entity; for a line or arc it is a new
   ''' polyline not yet in the database.
   ''' </summary>
   Public Polyline As Autodesk.AutoCAD.DatabaseServices.Polyline
   Public ReadOnly Property ItemType As ItemTypeEnum
   ''' <summary>
   ''' Tells Modify to delete the source Entity.
   ''' </summary>
   Public Erased As Boolean
   ''' <summary>
   ''' Set once the item has been absorbed into another item; absorbed items are skipped by the
   ''' walks and by Modify.
   ''' </summary>
   Public IsOut As Boolean
   ''' <summary>
   ''' Set when at least one merge changed this polyline; only modified items are returned by
   ''' default.
   ''' </summary>
   Public Modified As Boolean
   Public StartPoint As Autodesk.AutoCAD.Geometry.Point3d
   Public EndPoint As Autodesk.AutoCAD.Geometry.Point3d
   ''' <summary>
   ''' -1 means no other item shares that endpoint.
   ''' </summary>
   Public StartIndex As Integer
   Public EndIndex As Integer

   Protected _IsNew As Boolean = False
   Public Property IsNew As Boolean
    Get
     Return Me._IsNew
    End Get
    Set(value As Boolean)
     Me._IsNew = value
    End Set
   End Property
   Public Sub New(Item As Autodesk.AutoCAD.DatabaseServices.Line)
    _ItemType = ItemTypeEnum.Line
    Me.Entity = Item
    AddNewPolyline(Item)
    InitIndex()
    ResetStartEndPoint()
   End Sub
   Public Sub New(Item As Autodesk.AutoCAD.DatabaseServices.Polyline)
    _ItemType = ItemTypeEnum.Polyline
    Me.Entity = Item
    AddNewPolyline(Item)
    InitIndex()
    ResetStartEndPoint()
   End Sub
   Public Sub New(Item As Autodesk.AutoCAD.DatabaseServices.Arc)
    _ItemType = ItemTypeEnum.Arc
    Me.Entity = Item
    AddNewPolyline(Item)
    InitIndex()
    ResetStartEndPoint()
   End Sub
   Public Sub AddNewPolyline(PolyLine As Autodesk.AutoCAD.DatabaseServices.Polyline)
    Me.Polyline = PolyLine
    SetElevationZero()
   End Sub

   Public Sub AddNewPolyline(Line As Autodesk.AutoCAD.DatabaseServices.Line)
    ' The converted polyline replaces the line, so IsNew makes any merge erase the original and
    ' append the polyline.
    Me.Polyline = cytalia.Common.AutoCad.Geometry.ConvertToPolyline(Line)
    SetElevationZero()
    Me._IsNew = True
   End Sub
   Public Sub AddNewPolyline(Arc As Autodesk.AutoCAD.DatabaseServices.Arc)
    Me.Polyline = cytalia.Common.AutoCad.Geometry.ConvertToPolyline(Arc)
    SetElevationZero()
    Me._IsNew = True
   End Sub
   Public Sub SetElevationZero()
    ' Flattens the polyline onto Z=0 so it matches the Z=0 endpoint keys.
    Me.Polyline.Elevation = 0
   End Sub

   Private Sub InitIndex()
    StartIndex = -1
    EndIndex = -1
   End Sub

   Private Sub ResetStartEndPoint()
    ' Rounding to 4 decimals lets nearly equal endpoints share a dictionary key: 10.00004 and
    ' 9.99996 both become 10.0. Points on either side of a rounding boundary still differ. The
    ' points are taken once here and are not refreshed after merges.
    StartPoint = New Point3d(Math.Round(Polyline.StartPoint.X, 4), Math.Round(Polyline.StartPoint.Y, 4), 0)
    EndPoint = New Point3d(Math.Round(Polyline.EndPoint.X, 4), Math.Round(Polyline.EndPoint.Y, 4), 0)
   End Sub
  End Class

  Private Enum ItemTypeEnum
   Line
   Polyline
   Arc
  End Enum
 End Class
End Namespace
