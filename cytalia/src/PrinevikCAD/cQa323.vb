' Sets every entity the user selects to ByLayer colour (index 256) inside one transaction, then
' reports how many were changed. The selection prompt has no filter, so any entity type on any
' layer is accepted.
Imports System.ComponentModel
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Publishing
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.Mathmatics
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace PrinevikCAD
Public Class cQa323
    Inherits MelteLorCommand

    Public Overrides Sub Run()
        Dim Ed As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim STitle As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)

        ' 시작 메시지
        cytalia.Admin.AutoCad.Editor.WriteMessage(Ed, STitle)


        Dim doc As Autodesk.AutoCAD.ApplicationServices.Document = Ed.Document
        Dim db As Database = doc.Database

        Dim acSSPrompt As PromptSelectionResult = Ed.GetSelection()

        ' Continue if the prompt status is OK, objects were selected
        If acSSPrompt.Status = PromptStatus.OK AndAlso Not acSSPrompt.Value Is Nothing Then
            Using tr As Transaction = db.TransactionManager.StartTransaction()

                Try
                    Dim Successcount As Integer


                    For Each item As SelectedObject In acSSPrompt.Value
                        ' Each entity has its own Try, so one that cannot be opened for write or
                        ' recoloured is skipped and left out of the count while the rest still
                        ' change. The outer Catch only sees failures outside this loop, such as
                        ' the commit, and then every change is discarded.
                        Try

                            Dim ent As Entity = tr.GetObject(item.ObjectId, OpenMode.ForWrite)

                            ent.ColorIndex = 256

                            Successcount = Successcount + 1
                        Catch
                        End Try
                    Next
                    tr.Commit()

                    ' 완료 메시지
                    Ed.WriteMessage($"{vbLf}{STitle} 완료! ({Successcount.ToString} 개)")

                Catch EX As Exception
                    cytalia.Admin.AutoCad.Editor.WriteMessageError(Ed, STitle, EX)
                Finally

                End Try
            End Using
        End If

    End Sub

End Class
End Namespace
