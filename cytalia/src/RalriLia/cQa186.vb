' Sets the elevation of user-selected lightweight polylines to zero and reports how many were
' changed. Run starts a transaction, gets a filtered selection from GetUserSelection_Polyline,
' flattens each polyline, and commits once after the loop. On a cancel, an empty selection or an
' error, the Finally block disposes the transaction without a commit, so nothing changes.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime

Namespace RalriLia
    Public Class cQa186 : Inherits cytalia.MelteLorCommand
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

            Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database
            Dim Transaction As Transaction = Database.TransactionManager.StartTransaction
            Try
                Dim AcSSet As SelectionSet = GetUserSelection_Polyline(Editor)
                ' Returning here still runs the Finally block, which disposes the uncommitted
                ' transaction.
                If AcSSet Is Nothing Then Return : ' 사용자 취소
                Dim LayerTable As LayerTable = Transaction.GetObject(Database.LayerTableId, OpenMode.ForWrite)

                Dim ic As Integer
                For Each obj As SelectedObject In AcSSet
                    Dim ent As Entity = Transaction.GetObject(obj.ObjectId, OpenMode.ForWrite)
                    ' The filter already limits the set to lightweight polylines. This check
                    ' guards the cast, and only polylines that pass it are counted.
                    If TypeOf ent Is Polyline Then
                        DirectCast(ent, Polyline).Elevation = 0
                        ic += 1
                    End If 'polyline
                Next
                ' A single commit after the loop makes the change all-or-nothing: an exception
                ' part way through leaves every polyline as it was.
                Transaction.Commit()
                Editor.WriteMessage(vbLf & CommandText & " 완료! (" & ic.ToString & " 개)")
            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, CommandText, ex)
            Finally
                Transaction.Dispose()
            End Try
        End Sub

        Private Function GetUserSelection_Polyline(ByRef Editor As Editor) As SelectionSet
            Dim AcTypValAr(3) As TypedValue
            ' The and-group requires both conditions: a layer name matching the wildcard, where
            ' each # matches one digit, and the LWPolyline entity type.
            AcTypValAr.SetValue(New TypedValue(DxfCode.Operator, "<and"), 0)
            AcTypValAr.SetValue(New TypedValue(DxfCode.LayerName, "-####"), 1)
            AcTypValAr.SetValue(New TypedValue(DxfCode.Start, "LWPolyline"), 2)
            AcTypValAr.SetValue(New TypedValue(DxfCode.Operator, "and>"), 3)

            Dim AcSelFtr As SelectionFilter = New SelectionFilter(AcTypValAr)
            Dim AcSelPOp As New PromptSelectionOptions
            AcSelPOp.MessageForAdding = vbLf & "솔타입 호,선 선택: "
            Dim AcSelPRes As PromptSelectionResult = Editor.GetSelection(AcSelPOp, AcSelFtr)
            ' A cancel and an empty selection both return Nothing, which Run treats as a user
            ' cancel.
            If AcSelPRes.Status <> PromptStatus.OK Then Return Nothing ' 사용자 취소

            If AcSelPRes.Value.Count = 0 Then ' 객체 없음
                Return Nothing
            Else
                Return AcSelPRes.Value
            End If
        End Function

    End Class
End Namespace
