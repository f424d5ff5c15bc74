' Runs a command that repeatedly lets the user pick a single-line text and places a copy of it.
' The copy's point is taken from the original's anchor, using the text's rotation minus a quarter
' turn and twice its height as the distance. Before copying, GetTextSelection searches a square
' around that point, and the copy is skipped when a text there already has exactly that 2D
' position. Each pick uses its own transaction, and the loop ends only when a pick is cancelled or
' fails.
Option Explicit On

Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Common.AutoCad
Imports Autodesk.AutoCAD.Geometry

Namespace RalriLia
    Public Class cQa371
        Inherits MelteLorCommand
        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Run()
            Dim aCommandText = gQACommands.GetCommandText(Me.GetType.Name)
            Dim aEditor = Application.DocumentManager.MdiActiveDocument.Editor
            Admin.AutoCad.Editor.WriteMessage(aEditor, aCommandText)
            Dim aDb = aEditor.Document.Database
            ' The Do loop has no exit condition of its own; Exit Sub on a non-OK pick is the only
            ' way out.
            Do
                ' The Finally commits on every path, including a duplicate, an exception or a
                ' cancel, and Using then disposes the transaction.
                Using aTrans As Transaction = aDb.TransactionManager.StartTransaction
                    Try
                        Dim aEntityOptions As New PromptEntityOptions(vbLf & "문자 복사: ")
                        aEntityOptions.SetRejectMessage(vbLf & "문자를 선택 하세요")
                        aEntityOptions.AddAllowedClass(GetType(DBText), True)
                        Dim aEntityResult As PromptEntityResult = aEditor.GetEntity(aEntityOptions)
                        If aEntityResult.Status <> PromptStatus.OK Then Exit Sub
                        Dim aSpace As BlockTableRecord = aTrans.GetObject(aDb.CurrentSpaceId, OpenMode.ForWrite)
                        Dim aText As DBText = aTrans.GetObject(aEntityResult.ObjectId, OpenMode.ForRead)
                        Dim aSize As Double = aText.Height
                        '크기 및 중심점
                        Dim aPosition As Point3d = If(aText.IsDefaultAlignment, aText.Position, aText.AlignmentPoint)
                        ' For example, a height of 2.5 and a rotation of 0 pass a distance of 5
                        ' and an angle of -π/2.
                        Dim aClonePos As Point3d = RalriLia.RalriLiaGeometry.gfGetMovePointByRadianCAD(aPosition, aText.Rotation - Math.PI / 2, aSize * 2)
                        ' The search square reaches one text height to each side of the target; a
                        ' height of 2.5 gives a 5 by 5 square.
                        Dim aMinPoint = New Point3d(aClonePos.X - aSize, aClonePos.Y - aSize, aClonePos.Z)
                        Dim aMaxPoint = New Point3d(aClonePos.X + aSize, aClonePos.Y + aSize, aClonePos.Z)
                        Dim aSelectionSet = GetTextSelection(aEditor, aMinPoint, aMaxPoint)
                        If aSelectionSet IsNot Nothing Then
                            For Each aSelect As SelectedObject In aSelectionSet
                                Dim aDbText As DBText = aTrans.GetObject(aSelect.ObjectId, OpenMode.ForRead)
                                '위치가 같은거 체크
                                If Geometry.EqualPoint2d(aClonePos, aDbText.Position) Then
                                    aEditor.WriteMessage(vbLf & aCommandText & " - 중복")
                                    Continue Do
                                End If
                            Next
                        End If

                        '복사하기
                        Dim aClone As DBText = aText.Clone
                        If aText.IsDefaultAlignment Then
                            aClone.Position = aClonePos
                        Else
                            aClone.AlignmentPoint = aClonePos
                        End If
                        aSpace.AppendEntity(aClone)
                        aTrans.AddNewlyCreatedDBObject(aClone, True)
                        ' After the clone is appended, it is transformed by the current UCS
                        ' matrix.
                        aClone.TransformBy(aEditor.CurrentUserCoordinateSystem)
                        Admin.AutoCad.Editor.WriteMessageComplete(aEditor, aCommandText)
                    Catch ex As Exception
                        Admin.AutoCad.Editor.WriteMessageError(aEditor, aCommandText, ex)
                    Finally
                        aTrans.Commit()
                    End Try
                End Using
            Loop
        End Sub

        ''' <summary>
        ''' Returns the text entities that cross the given window, or Nothing when the selection
        ''' fails or finds none, so the caller only needs a null check.
        ''' </summary>
        Private Function GetTextSelection(ByVal Editor As Editor, ByVal MinPoint As Point3d, ByVal MaxPoint As Point3d) As SelectionSet
            Dim aTvs As New List(Of TypedValue)
            aTvs.Add(New TypedValue(DxfCode.Start, "Text"))
            Dim aFilter As New SelectionFilter(aTvs.ToArray)
            '쉬운선택 1000000개 이상 비선택 된다.
            Util.GetCADScreenBounds(Editor)
            Dim aSelResult = Editor.SelectCrossingWindow(MinPoint, MaxPoint, aFilter)
            If aSelResult.Status <> PromptStatus.OK Then
                Return Nothing
            End If
            If aSelResult.Value.Count = 0 Then Return Nothing
            Return aSelResult.Value
        End Function
    End Class
End Namespace
