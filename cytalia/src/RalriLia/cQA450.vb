' The whole command is handed to DuplicateEntity.Seek, which receives this class's type name, the
' Select work kind and the AllType4 select kind. Any prompting, searching and reporting happens
' inside that call.
Namespace RalriLia
    '--------------------------------------------------------------------------------
    ' 【品名】   Class cQA450
    ' 【機能】   중복 제거
    ' 【引数】   
    ' 【戻値】
    ' 【作成】
    ' 【変更】　
    '--------------------------------------------------------------------------------
    Public Class cQa450
        Inherits MelteLorCommand

        Public Sub New()
        End Sub

        '--------------------------------------------------------------------------------
        ' 【品名】：Run() 
        ' 【機能】：コマンド実行
        ' 【引数】：
        ' 【戻値】
        ' 【備考】
        ' 【作成】：
        ' 【変更】：
        '--------------------------------------------------------------------------------
        Public Overrides Sub Run()
            ' 選択
            Dim DuplicateEntity As New Admin.AutoCad.Util.DuplicateEntity
            DuplicateEntity.Seek(Me.GetType().Name,
                                 Admin.AutoCad.Util.DuplicateEntity.WorkKindEnum.Select,
                                 Admin.AutoCad.Util.DuplicateEntity.SelectKindEnum.AllType4)
        End Sub
    End Class
End Namespace
