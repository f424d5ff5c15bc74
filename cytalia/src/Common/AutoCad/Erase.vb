' Erases AutoCAD entities within the caller's transaction, either by opening object ids for write
' or by upgrading entities that are already open. It also frees the memory held by erased objects.
' Add fills an ObjectIdCollection one id at a time, and ReclaimMemory hands such a collection to
' the document's database.
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace Common.AutoCad
    Friend Class [Erase]

#Region "＜メンバー関数＞"
        '''<summary>
        '''エンティティの削除(AutoCAD)
        '''</summary>
        '''<param name="Editor">エディタオブジェクト</param>
        '''<param name="Trans">トランザクションオブジェクト</param>
        '''<param name="ObjectIds">削除するオブジェクトId</param>
        Public Shared Sub ObjectIds(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Trans As Transaction, ByVal ObjectIds As ObjectIdCollection)
            For Each Id As ObjectId In ObjectIds
                ' Each id is opened for write in the given transaction. An object that is not an
                ' Entity makes DirectCast throw an InvalidCastException.
                DirectCast(Trans.GetObject(Id, OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.Entity).Erase()
            Next
        End Sub

        '''<summary>
        '''エンティティの削除(AutoCAD)
        '''</summary>
        '''<param name="Editor">エディタオブジェクト</param>
        '''<param name="Trans">トランザクションオブジェクト</param>
        '''<param name="EntityList">エンティティリスト</param>
        Public Shared Sub Entities(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Trans As Transaction, ByVal EntityList As List(Of Autodesk.AutoCAD.DatabaseServices.Entity))
            For Each Entity In EntityList
                ' Each entity must already be open, because UpgradeOpen switches an object opened
                ' for read to write before Erase is called.
                Entity.UpgradeOpen()
                Entity.Erase()
            Next
        End Sub

        '''<summary>
        '''エンティティIDリスト(AutoCAD)に追加
        '''</summary>
        '''<param name="Erased">エンティティIDリスト</param>
        '''<param name="ErasedObjectId">追加するエンティティ</param>
        Public Shared Sub Add(ByVal Erased As ObjectIdCollection, ByVal ErasedObjectId As ObjectId)
            Erased.Add(ErasedObjectId)
        End Sub

        '''<summary>
        '''メモリ回収(AutoCAD)
        '''</summary>
        '''<param name="Editor">エディタオブジェクト</param>
        '''<param name="ObjectIds">回収リスト</param>
        Public Shared Sub ReclaimMemory(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal ObjectIds As ObjectIdCollection)
            ' A Nothing or empty collection is skipped, so the database is not called.
            If ObjectIds IsNot Nothing AndAlso ObjectIds.Count <> 0 Then
                Try
                    Editor.Document.Database.ReclaimMemoryFromErasedObjects(ObjectIds)
                    ' The collection is cleared only after reclaiming succeeds. Any exception is
                    ' swallowed and leaves the ids in place.
                    ObjectIds.Clear()
                Catch
                End Try
            End If
        End Sub
#End Region

    End Class
End Namespace
