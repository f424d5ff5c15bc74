' Copies drawing entities and lets the user drag the copies into place before they are committed.
' Both functions deep-clone the source through common.AutoCad.Entity.DeepClone and get a
' displacement matrix from an interactive drag. They then reopen the clones in a new transaction
' and either move them by that matrix or, if the drag did not end with OK, erase them. Copy asks
' the user for the base point, while CopyOneDefaultBasePoint takes it from Geometry.InsertPoint of
' its single source entity. Each returns the ids of the surviving copies, which is empty after a
' cancel.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Namespace Admin.AutoCad
Friend Class Entity
  ''' <summary>
  ''' 객체 복사
  ''' </summary>
  ''' <param name="CadDB"></param>
  ''' <param name="Editor"></param>
  ''' <param name="Source"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Function Copy(ByVal CadDB As Database, ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Source As ObjectIdCollection) As ObjectIdCollection
    ' Cancelling the base-point prompt returns before anything is cloned, so no copies are left in
    ' the database.
    Dim DragEd As PromptPointResult = Editor.GetPoint(vbLf & "기준점: ")
    If DragEd.Status <> PromptStatus.OK Then Return New ObjectIdCollection

    Dim CopyObjectId As ObjectId() = common.AutoCad.Entity.DeepClone(CadDB, Source)
    Dim tSet = SelectionSet.FromObjectIds(CopyObjectId)

    '끌기
    Dim DragCurrentUcs As Matrix3d = Editor.CurrentUserCoordinateSystem
    ' The picked point and every sampled point are both transformed by the same UCS matrix, so the
    ' displacement vector is computed in one coordinate system.
    Dim DragBasePoint As Point3d = DragEd.Value.TransformBy(DragCurrentUcs)
    Dim DragMatrix3d As Matrix3d = Matrix3d.Identity
    ' The sampler stores each new displacement in the captured DragMatrix3d so the move step below
    ' can apply it after Editor.Drag returns. Returning NoChange while the cursor sits on the base
    ' point leaves the previous matrix in place, which is the identity if the cursor never moved.
    Dim DragCallBackHandler As New DragCallback(Function(ByVal tCurrentPoint As Point3d, ByRef tTransMatrix As Matrix3d) As SamplerStatus
      Dim DestPoint As Point3d = tCurrentPoint.TransformBy(DragCurrentUcs)

      If DestPoint.IsEqualTo(DragBasePoint) Then
        Return SamplerStatus.NoChange
      End If

      tTransMatrix = Matrix3d.Displacement(DragBasePoint.GetVectorTo(DestPoint))
      DragMatrix3d = tTransMatrix
      Return SamplerStatus.OK
    End Function)
    DragEd = Editor.Drag(tSet, vbLf & "삽입점: ", DragCallBackHandler)

    '이동
    Using tr As Transaction = CadDB.TransactionManager.StartTransaction
      ' Select is lazy, so each clone is opened for write only as a loop below enumerates it,
      ' still inside this transaction.
      Dim Ents = CopyObjectId.Select(Function(tObjectId) CType(tr.GetObject(tObjectId, OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.Entity))
      If DragEd.Status = PromptStatus.OK Then
        For Each pEnt As Autodesk.AutoCAD.DatabaseServices.Entity In Ents
          pEnt.TransformBy(DragMatrix3d)
        Next
      Else
        For Each pEnt As Autodesk.AutoCAD.DatabaseServices.Entity In Ents
          pEnt.Erase()
        Next
        ' After erasing, the id array is emptied so the returned collection reports no copies.
        CopyObjectId = New ObjectId() {}
      End If
      tr.Commit()
    End Using
    Return New ObjectIdCollection(CopyObjectId)
  End Function

  ''' <summary>
  ''' 객체 복사(기본 베이스 포인트 설정)
  ''' </summary>
  ''' <param name="CadDB"></param>
  ''' <param name="Editor"></param>
  ''' <param name="Source"></param>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Shared Function CopyOneDefaultBasePoint(ByVal CadDB As Database, ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Source As ObjectId) As ObjectIdCollection
    '입력점 구하기
    Dim InsertPoint As Point3d
    Using tr As Transaction = CadDB.TransactionManager.StartTransaction
      ' The source is only read for its insertion point; this transaction is disposed without
      ' Commit, so nothing is changed here.
      InsertPoint = Geometry.InsertPoint(CType(tr.GetObject(Source, OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.Entity))
    End Using

    '복사
    Dim Objs As New ObjectIdCollection(New ObjectId() {Source})
    Dim CopyObjectId As ObjectId() = common.AutoCad.Entity.DeepClone(CadDB, Objs)

    '끌기
    Dim DragMatrix3d As Matrix3d = Nothing
    ' The displacement applied below is whatever DragMatrix3d holds once this drag returns.
    Dim DragEd = admin.AutoCad.Editor.Drag(Editor, CopyObjectId, InsertPoint, DragMatrix3d, String.Empty)

    '이동
    Using tr As Transaction = CadDB.TransactionManager.StartTransaction
      ' Clones are opened for read and upgraded one by one only in the branch that modifies or
      ' erases them.
      Dim Ents = CopyObjectId.Select(Function(tObjectId) CType(tr.GetObject(tObjectId, OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Entity))
      If DragEd.Status = PromptStatus.OK Then
        For Each pEnt As Autodesk.AutoCAD.DatabaseServices.Entity In Ents
          pEnt.UpgradeOpen()
          pEnt.TransformBy(DragMatrix3d)
        Next
      Else
        For Each pEnt As Autodesk.AutoCAD.DatabaseServices.Entity In Ents
          pEnt.UpgradeOpen()
          pEnt.Erase()
        Next
        CopyObjectId = New ObjectId() {}
      End If
      tr.Commit()
    End Using
    Return New ObjectIdCollection(CopyObjectId)
  End Function
End Class
End Namespace
