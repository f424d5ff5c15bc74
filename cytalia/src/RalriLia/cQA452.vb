' Turns on every layer of the active drawing by calling LayerTool.OnAll inside one transaction and
' reports completion after Commit. If OnAll throws, the error is reported and the transaction is
' disposed without Commit, so no layer change is kept.
Namespace RalriLia
    Public Class cQa452
        Inherits MelteLorCommand

        Public Sub New()
        End Sub

        ''' <summary>
        ''' オーバーライドしたメソッド
        ''' </summary>
        Public Overrides Sub Run()
            ' アクティブエディタ取得
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor =
                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

            ' コマンド名取得
            Dim CommandName As String = RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)

            ' コマンド開始
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

            'Layer on
            Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database
            ' The completion message is written only after Commit succeeds.
            Using Trans As Autodesk.AutoCAD.DatabaseServices.Transaction = Database.TransactionManager.StartTransaction()
                Try
                    'Layer都on
                    Common.AutoCad.LayerTool.OnAll(Database, Trans)

                    ' コミット
                    Trans.Commit()

                    ' 正常メッセージ出力
                    Admin.AutoCad.Editor.WriteMessageComplete(Editor, CommandName)

                Catch ex As System.Exception
                    ' エラーメッセージ出力
                    Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)

                Finally
                    ' 後処理
                End Try
            End Using
        End Sub
    End Class
End Namespace
