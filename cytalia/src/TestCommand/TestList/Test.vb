' Recenters every entity in the active drawing's model space so that the XY centre of their
' combined extents lands on the origin. MoveAllCenterZero locks the document and opens the
' entities read-only in one transaction. It merges their extents and then reopens each one for
' writing to apply the same displacement. The transaction is committed only after all entities
' have moved. GetSelection is a separate prompt helper that turns a cancelled or empty pick into
' Nothing.
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices
Namespace TestCommand.TestList
Class Test

    Public Sub New()

    End Sub

    Public Sub Run()

    End Sub
    ''' <summary>
    ''' Callers only need to test for Nothing, since a cancelled prompt and an empty pick are both
    ''' folded into it.
    ''' </summary>
    Private Function GetSelection(ByRef Editor As Editor) As SelectionSet
        Dim PromptSS As PromptSelectionResult = Editor.GetSelection()
        If PromptSS.Status <> PromptStatus.OK Then Return Nothing
        If PromptSS.Value.Count = 0 Then Return Nothing
        Return PromptSS.Value
    End Function


    Private Sub MoveAllCenterZero()
        Dim CommandName As String = "Test: Get Geometric Extents of all entities in ModelSpace"
        Dim Acad As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim AcadDB As Database = Acad.Document.Database

        ' The document lock is required because the entities are modified later inside this
        ' transaction.
        Using acLckDoc As DocumentLock = Acad.Document.LockDocument
            Using Trans As Transaction = AcadDB.TransactionManager.StartTransaction
                Try
                    Dim bt As BlockTable = Trans.GetObject(AcadDB.BlockTableId, OpenMode.ForRead)
                    Dim ModelSpace As BlockTableRecord = Trans.GetObject(bt(BlockTableRecord.ModelSpace), OpenMode.ForRead)
                    ' Calcolo dell'extent geometrico totale (3D)
                    Dim totalExt As Extents3d = Nothing
                    ' Lista per conservare tutte le entities (aperte in lettura)
                    Dim entities As New List(Of Entity)()
                    ' Enumera le entities presenti nel ModelSpace
                    For Each objId As ObjectId In ModelSpace
                        ' Entities are kept in the list so the second loop can transform exactly
                        ' the objects measured here, without enumerating model space again.
                        Dim ent As Entity = Trans.GetObject(objId, OpenMode.ForRead)
                        entities.Add(ent)
                        Try
                            ' Nothing is the default Extents3d here, so the first entity that has
                            ' extents sets the box and later ones enlarge it.
                            If totalExt = Nothing Then
                                totalExt = ent.GeometricExtents
                            Else
                                totalExt.AddExtents(ent.GeometricExtents)
                            End If
                        Catch
                            ' Se un'entity non supporta GeometricExtents, viene ignorata
                        End Try
                    Next
                    ' When no entity produced extents, nothing is moved and the transaction is
                    ' disposed without a commit.
                    If totalExt <> Nothing Then
                        ' Calcolo del punto centrale (considerando solo x e y) usando la funzione esistente
                        Dim CenterPoint As Point3d = Common.AutoCad.Geometry.GetCenter2d(totalExt.MinPoint, totalExt.MaxPoint)
                        ' Vettore di traslazione che sposta il centro in (0,0,0)
                        Dim displacementVector As New Vector3d(-CenterPoint.X, -CenterPoint.Y, 0)

                        'Edit (write) entities 
                        For Each ent As Entity In entities
                            ' The entity was opened ForRead, so it must be upgraded before
                            ' TransformBy can write to it.
                            ent.UpgradeOpen()
                            ent.TransformBy(Matrix3d.Displacement(displacementVector))
                            ent.DowngradeOpen()
                        Next

                        Trans.Commit()
                    End If
                Catch ex As Exception
                    ' A failure skips Commit, so the uncommitted transaction is rolled back when
                    ' the Using block disposes it.
                    Admin.AutoCad.Editor.WriteMessageError(Acad, CommandName, ex)
                End Try
            End Using
        End Using

    End Sub

End Class
End Namespace
