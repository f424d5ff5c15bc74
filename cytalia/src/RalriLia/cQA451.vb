' Lets the user pick 2D polylines through a dedicated selection helper and passes all picked
' object ids to PolylineTool.Polyline2dToPolyline. The count it returns is reported as the result.
' Run opens no transaction of its own; it passes only the ids.
Namespace RalriLia
    ''' <summary>
    ''' Poly2d to Poly3d
    ''' </summary>
    Public Class cQa451
        Inherits MelteLorCommand

        Public Sub New()
        End Sub

        Public Overrides Sub Run()
            ' アクティブエディタ取得
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor =
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

            ' コマンド名取得
            Dim CommandName As String = RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)

            ' コマンド開始
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

            ' 2D 폴리선 선택
            Dim SelectSet As Autodesk.AutoCAD.EditorInput.SelectionSet =
                Common.AutoCad.Selection.GetSelectionPolyline2d(Editor,
                                                                "2D 폴리선 선택: ")
            ' A Nothing selection ends the command quietly.
            If SelectSet Is Nothing Then
                Return
            End If

            ' 작업
            Try
                ' Any exception from the conversion is caught below and reported with the command
                ' name instead of the completion message.
                Dim Count As Integer =
                    Common.AutoCad.PolylineTool.Polyline2dToPolyline(SelectSet.GetObjectIds.ToList)

                ' 완료
                Admin.AutoCad.Editor.WriteMessageComplete(Editor, CommandName, Count)
            Catch ex As System.Exception
                ' エラーメッセージ出力
                Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)

            Finally
                ' 後処理
            End Try
        End Sub
    End Class
End Namespace
