' Moves the insertion point of selected blocks to their centre, handling each block name once, and
' reports how many moves succeeded. Run gets block references from GetSelectionBlock, reads them
' in one transaction, and passes the first reference of each distinct name to
' MoveCenterInsertionPoint. The transaction is committed once after the loop, and the Finally
' block disposes it and regenerates the drawing whether or not an error occurred.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime
Imports Utility = Autodesk.AutoCAD.Internal.Utils
Imports AOK = Autodesk.AutoCAD.EditorInput.PromptStatus
Imports Autodesk.AutoCAD.Geometry
Imports System.Collections.Generic
Imports acApp = Autodesk.AutoCAD.ApplicationServices

Namespace RalriLia
    Public Class cQa218 : Inherits cytalia.MelteLorCommand
        Public Sub New()
            '기본생성자
            MyBase.New()
        End Sub

        '''<summary>
        ''' Run Overrides
        '''</summary>
        Public Overrides Sub Run()
            Dim Editor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            Dim CommandText As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType.Name)
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandText) : 'Log

            Dim acSSet As SelectionSet = GetSelectionBlock(Editor)
            If acSSet IsNot Nothing Then
                Dim acTrans As Autodesk.AutoCAD.DatabaseServices.Transaction = Editor.Document.Database.TransactionManager.StartTransaction()
                Try
                    Dim ic As Integer
                    Dim blreult As Boolean
                    Dim acBlkRef As BlockReference
                    Dim ColBlockName As New Dictionary(Of String, BlockReference)

                    For Each acSSObj As SelectedObject In acSSet
                        ' The cast relies on the Insert filter in GetSelectionBlock, which lets
                        ' only block references into the set.
                        acBlkRef = acTrans.GetObject(acSSObj.ObjectId, OpenMode.ForRead)
                        ' Because the dictionary is keyed by block name, later references to a
                        ' name already handled are skipped. For example, five references of two
                        ' blocks give at most two calls.
                        If ColBlockName.ContainsKey(acBlkRef.Name) = False Then
                            ColBlockName.Add(acBlkRef.Name, acBlkRef)

                            blreult = Common.AutoCad.Block.MoveCenterInsertionPoint(acTrans, acBlkRef, True)
                            ' Only calls that report True are counted, so the count can be lower
                            ' than the number of distinct names.
                            If blreult = True Then
                                ic += 1
                            End If

                        End If 'containkey

                    Next
                    acTrans.Commit()
                    Editor.WriteMessage(vbLf & CommandText & " 완료! (" & ic.ToString & " 개)")
                Catch ex As System.Exception
                    ' An exception skips the commit, so disposing the transaction discards every
                    ' change made before it.
                    Admin.AutoCad.Editor.WriteMessageError(Editor, CommandText, ex)
                Finally
                    acTrans.Dispose()
                    ' Regen runs after disposal on both the success and the error path.
                    Common.AutoCad.Block.Regen(Editor)
                End Try
            End If 'no object

        End Sub

        ''' <summary>
        ''' Filters for Insert entities, which are block references. It returns Nothing on a cancel
        ''' or an empty set, and Run then does nothing.
        ''' </summary>
        Private Function GetSelectionBlock(ByVal Editor As Editor) As SelectionSet
            Dim acTypValAr(0) As TypedValue
            acTypValAr.SetValue(New TypedValue(DxfCode.Start, "Insert"), 0)
            Dim acSelFtr As SelectionFilter = New SelectionFilter(acTypValAr)
            Dim acSelPOp As New PromptSelectionOptions
            acSelPOp.MessageForAdding = vbLf & " 블록 선택: "
            Dim acSelPRes As PromptSelectionResult = Editor.GetSelection(acSelPOp, acSelFtr)
            If acSelPRes.Status <> PromptStatus.OK Then Return Nothing ' 사용자 취소
            If acSelPRes.Value.Count = 0 Then ' 객체 없음
                Return Nothing
            Else
                Return acSelPRes.Value
            End If
        End Function
    End Class
End Namespace
