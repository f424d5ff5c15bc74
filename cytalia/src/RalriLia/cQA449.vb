' Renumbers bracketed numbers in selected texts. For each value of the first index of a grid built
' by PointText.GetPointTexts, the numbers step up from the first filled cell by the distance in
' the second index. Run selects Text and Insert entities and builds the grid. ChangeNumbers
' computes new strings and keeps only the texts that change, and EditTexts writes those strings
' back before the single Commit. AddNumbers shifts every bracketed number of a text by the same
' amount.
Namespace RalriLia
    '--------------------------------------------------------------------------------
    ' 【品名】   Class cQA449
    ' 【機能】   문자 순서 변경
    ' 【引数】   
    ' 【戻値】
    ' 【作成】
    ' 【変更】　
    '--------------------------------------------------------------------------------
    Public Class cQa449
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
            ' アクティブエディタ取得
            Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

            ' コマンド名取得
            Dim CommandName As String = RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)

            ' コマンド開始
            Admin.AutoCad.Editor.WriteMessage(Editor, CommandName)

            ' オブジェクト選択
            Dim SelectionSet As Autodesk.AutoCAD.EditorInput.SelectionSet = Me.GetUserSelection(Editor, "문자 선택")
            ' A cancelled or empty selection ends the command before a transaction is started.
            If (SelectionSet Is Nothing) Then
                Return
            End If

            ' 1.次の処理 
            Dim Database As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database
            ' An exception in any step skips Commit, so no text is changed.
            Using Trans As Autodesk.AutoCAD.DatabaseServices.Transaction = Database.TransactionManager.StartTransaction()
                Try
                    ' 文字データの作成
                    Dim Texts(,) As Admin.AutoCad.PointText = Admin.AutoCad.PointText.GetPointTexts(Trans, SelectionSet)
                    ' A grid of Nothing means the selection gave nothing to renumber.
                    If Texts Is Nothing Then
                        Admin.AutoCad.Editor.WriteMessage(Editor, "작업 대상이 없습니다")
                        Return
                    End If

                    ' 番号変更
                    Dim ChangeList As List(Of Admin.AutoCad.PointText) = ChangeNumbers(Texts)

                    ' 文字編集
                    Dim Count As Integer = EditTexts(ChangeList)

                    ' コミット
                    Trans.Commit()

                    ' 正常メッセージ出力
                    Admin.AutoCad.Editor.WriteMessageComplete(Editor, CommandName, Count)

                Catch ex As System.Exception
                    ' エラーメッセージ出力
                    Admin.AutoCad.Editor.WriteMessageError(Editor, CommandName, ex)

                Finally
                    ' 後処理
                End Try
            End Using
        End Sub

        ''' <summary>
        ''' Opens each collected entity for write and copies the computed string into it. Returns
        ''' how many were written, which Run reports.
        ''' </summary>
        Private Function EditTexts(ByVal TextList As List(Of Admin.AutoCad.PointText)) As Integer
            Dim Count As Integer
            For Each Texts As Admin.AutoCad.PointText In TextList
                ' 文字変更
                Texts.Text.UpgradeOpen()
                Texts.Text.TextString = Texts.TextString
                Count += 1
            Next
            Return Count
        End Function

        ''' <summary>
        ''' Walks the grid one first-index line at a time. The first filled cell supplies the base
        ''' numbers, and each later filled cell receives the previous numbers plus the number of
        ''' columns stepped since then.
        ''' </summary>
        Private Function ChangeNumbers(ByVal Texts(,) As Admin.AutoCad.PointText) As List(Of Admin.AutoCad.PointText)
            ' 文字データの作成
            Dim EditList As New List(Of Admin.AutoCad.PointText)
            Dim UpperX As Integer = Texts.GetUpperBound(0)
            Dim UpperY As Integer = Texts.GetUpperBound(1)
            For i As Integer = 0 To UpperX
                Dim FirstFlg As Boolean = True
                Dim SourceNumber As IEnumerable(Of String) = Nothing
                ' AddNumber counts columns since the last handled cell. It is reset to 0 at every
                ' filled cell, so its starting value only matters before the first one.
                Dim AddNumber As Integer = -1
                For j As Integer = 0 To UpperY
                    AddNumber += 1
                    Dim CurrentText As Admin.AutoCad.PointText = Texts(i, j)
                    If Not (CurrentText Is Nothing) Then
                        If FirstFlg Then
                            FirstFlg = False
                            ' The bracketed numbers of the line's first text become the base; that
                            ' text itself is never edited.
                            SourceNumber = Common.Windows.Text.GetNumbersAtSquareBrackets(CurrentText.TextString)
                            If SourceNumber Is Nothing Then
                                ' Exit For leaves only the inner loop, so a line whose first text
                                ' has no bracketed numbers is skipped.
                                Exit For
                            End If
                            AddNumber = 0

                        Else
                            ' 번호 변경
                            SourceNumber = AddNumbers(SourceNumber, AddNumber)
                            AddNumber = 0
                            ' Example: the first text "[3]" is at column 0, and later texts are at
                            ' columns 1 and 3. They receive 4 and then 6, because the gap of two
                            ' columns adds 2 to the previous 4.
                            CurrentText.TextString =
                                    Common.Windows.Text.ReplaceNumberAtSquareBrackets(CurrentText.TextString,
                                                                                     SourceNumber)
                            ' The chain of numbers advances even when a text is unchanged. Only
                            ' texts whose new string differs from the entity's current string are
                            ' collected for writing.
                            If Not (CurrentText.TextString = CurrentText.Text.TextString) Then
                                ' 변경
                                AddNumber = 0
                                EditList.Add(CurrentText)
                            End If
                        End If
                    End If
                Next
            Next
            Return EditList
        End Function

        ''' <summary>
        ''' Each string is parsed as a Double and shifted by Add, then stored back as text, so "3"
        ''' with Add 2 becomes "5". A string that cannot be parsed throws, and Run reports the
        ''' error.
        ''' </summary>
        Private Function AddNumbers(ByVal Numbers() As String, ByVal Add As Integer) As String()
            Dim Numbers2 As New List(Of String)
            For Each Number As String In Numbers
                Numbers2.Add(Double.Parse(Number) + Add)
            Next
            Return Numbers2.ToArray
        End Function

        ''' <summary>
        ''' Accepts single-line texts and block inserts from any layer.
        ''' </summary>
        Private Function GetUserSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal SelectionMessage As String) As Autodesk.AutoCAD.EditorInput.SelectionSet
            ' 取得対象
            Dim TypeValues As New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue) From {
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "<or"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start), "Text"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start), "Insert"),
            New Autodesk.AutoCAD.DatabaseServices.TypedValue(CInt(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator), "or>")
        }
            Dim SelectionFilter As New Autodesk.AutoCAD.EditorInput.SelectionFilter(TypeValues.ToArray)

            ' オブジェクト選択
            Dim PromptSelectionResult As Autodesk.AutoCAD.EditorInput.PromptSelectionResult
            If SelectionMessage.Length > 0 Then
                Dim PromptSelectionOptions As New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions
                PromptSelectionOptions.MessageForAdding = vbLf & SelectionMessage
                PromptSelectionResult = Editor.GetSelection(PromptSelectionOptions, SelectionFilter)
            Else
                PromptSelectionResult = Editor.GetSelection(SelectionFilter)
            End If
            If Not (PromptSelectionResult.Status = Autodesk.AutoCAD.EditorInput.PromptStatus.OK) Then
                Return Nothing
            End If
            If PromptSelectionResult.Value.Count = 0 Then
                Return Nothing
            End If

            Return PromptSelectionResult.Value
        End Function
    End Class
End Namespace
