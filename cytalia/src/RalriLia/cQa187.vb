' Lets the user select objects on layers matching a wildcard pattern and opens an analysis form
' over that selection. The selection goes to the form's constructor, and the form is then shown
' modelessly, so the command returns while the form stays open. If showing the form throws, the
' form's CloseProject is called and the exception goes no further.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Runtime

Namespace RalriLia
    Public Class cQa187 : Inherits cytalia.MelteLorCommand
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
            Dim AcSSet As SelectionSet = GetUserSelection_SolType(Editor)
            If AcSSet Is Nothing Then Return ' 사용자 취소
            Dim f As New Sol.frmAnalyze(Me.GetType.Name, AcSSet)
            Try
                Application.ShowModelessDialog(f)
            Catch ex As System.Exception
                f.CloseProject()
            End Try
        End Sub

        Private Function GetUserSelection_SolType(ByRef Editor As Editor) As SelectionSet
            Dim AcTypValAr(0) As TypedValue
            ' Only the layer name is filtered, so any entity type on a matching layer is accepted;
            ' each # matches one digit.
            AcTypValAr.SetValue(New TypedValue(DxfCode.LayerName, "-####"), 0)

            Dim AcSelFtr As SelectionFilter = New SelectionFilter(AcTypValAr)
            Dim AcSelPOp As New PromptSelectionOptions()
            AcSelPOp.MessageForAdding = vbLf & " 솔타입 선택: "
            Dim AcSelPRes As PromptSelectionResult = Editor.GetSelection(AcSelPOp, AcSelFtr)
            If AcSelPRes.Status <> PromptStatus.OK Then Return Nothing ' 사용자 취소

            If AcSelPRes.Value.Count = 0 Then ' 객체 없음
                Return Nothing
            Else
                Return AcSelPRes.Value
            End If
        End Function

    End Class
End Namespace
