' Places the exploded contents of a block definition at each selected text whose string names that
' definition. A temporary block reference is built at the text, shifted so its extents' top-left
' corner sits on the text's insertion point, and then broken down by GetExplode into plain
' entities. Those entities are appended to the current space, and the temporary reference itself
' is disposed without ever being added to the drawing.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.RalriLia
Imports cytalia.Sol
Imports Geometry = cytalia.Common.AutoCad.Geometry

Namespace RalriLia
Public Class cQa319
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandText = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)

        Editor.WriteMessage(CommandText)

        Dim SolSel As New SolSelect
        Dim SelSet = SolSel.GetTextUserSelection(Editor, "문자 선택: ")

        If SelSet IsNot Nothing Then
            Dim Db = Editor.Document.Database
            Dim Trans = Db.TransactionManager.StartTransaction
            Try
                Dim Count As Integer

                Dim CurrentSpace As BlockTableRecord = Trans.GetObject(Db.CurrentSpaceId, OpenMode.ForWrite)
                Dim Btr As BlockTable = Trans.GetObject(Db.BlockTableId, OpenMode.ForRead)

                For Each SelO As SelectedObject In SelSet
                    Dim Textobj As DBText = Trans.GetObject(SelO.ObjectId, OpenMode.ForRead)
                    Dim NewText = Textobj.TextString
                    ' Texts whose string matches no block table entry are skipped and not counted.
                    If Btr.Has(NewText) Then
                        Dim BlockRef As New BlockReference(Textobj.Position, Btr(NewText))
                        Dim NewPosition As Point3d
                        Try
                            Dim txtPos = Textobj.Position
                            Dim Extents = Geometry.GeometryExtentsBestFit(BlockRef)
                            Dim minPoint = Extents.MinPoint
                            Dim maxPoint = Extents.MaxPoint
                            ' Shifting by the text-to-extents offsets puts the extents' minimum X
                            ' and maximum Y on the text point. For example, a text at (10,20) with
                            ' extents minimum X 8 and maximum Y 25 gives position (12,15).
                            NewPosition = New Point3d(txtPos.X + (txtPos.X - minPoint.X), txtPos.Y + (txtPos.Y - maxPoint.Y), txtPos.Z)
                        Catch ex As Exception
                            ' If the extents cannot be computed, the text's own insertion point is
                            ' used.
                            NewPosition = Textobj.Position
                        End Try

                        BlockRef.Position = NewPosition

                        Dim ExObjs = GetExplode(BlockRef)
                        BlockRef.Dispose()
                        If ExObjs.Count > 0 Then
                            For Each Obj As DBObject In ExObjs
                                CurrentSpace.AppendEntity(Obj)
                                Trans.AddNewlyCreatedDBObject(Obj, True)
                            Next
                        End If
                        ' Count rises for every matched text, even when exploding produced no
                        ' entities.
                        Count += 1
                    End If
                Next

                Trans.Commit()
                Editor.WriteMessage(vbLf & CommandText & " 완료! (" & Count.ToString & "개)")
            Catch ex As Exception
                Editor.WriteMessageError(CommandText, ex)
            Finally
                Trans.Dispose()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Recurses into nested block references and disposes each one after collecting its parts, so
    ''' only non-block entities are returned. Clear empties the first collection without disposing
    ''' the entities, which now live in the returned collection.
    ''' </summary>
    Private Function GetExplode(ByVal Block As BlockReference) As DBObjectCollection
        Dim Objs As New DBObjectCollection
        Block.Explode(Objs)
        If Objs.Count = 0 Then Return Objs
        Dim NewObjs As New DBObjectCollection

        For Each Obj As DBObject In Objs
            If TypeOf (Obj) Is BlockReference Then
                Dim ExObjs = GetExplode(Obj)
                For Each Ex As DBObject In ExObjs
                    NewObjs.Add(Ex)
                Next
                Obj.Dispose()
            Else
                NewObjs.Add(Obj)
            End If
        Next
        Objs.Clear()
        Return NewObjs
    End Function
End Class
End Namespace
