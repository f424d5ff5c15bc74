' Moves each selected text of the form 문자[n] onto a layer named from n. GetUserSelection limits
' picking to text on layers named as a hyphen followed by four digits. Run keeps only the texts
' that match the pattern, GetPatternNumber reads n, and the layer is created before the text is
' moved onto it. All changes share one transaction, and the number of moved texts is reported at
' the end.
Imports System.Text.RegularExpressions
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQa447
    Inherits MelteLorCommand
    ''' <summary>
    ''' These are the bracket characters that GetPatternNumber splits on.
    ''' </summary>
    Private Const _SplitChar1 As Char = "["
    Private Const _SplitChar2 As Char = "]"
    Private Const _PatternText As String = "문자"

    Public Overrides Sub Run()
        Dim mCommand As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(Me.GetType().Name)
        Dim mEditor As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Admin.AutoCad.Editor.WriteMessage(mEditor, mCommand)
        Dim mSelectionSet As SelectionSet = Me.GetUserSelection(mEditor, "문자 선택: ")
        If IsNothing(mSelectionSet) Then
            Exit Sub
        End If

        Dim mDatabase As Database = mEditor.Document.Database
        Using mTransaction As Transaction = mDatabase.TransactionManager.StartTransaction()
            Try
                Dim mLayerTable As LayerTable = mTransaction.GetObject(mDatabase.LayerTableId, OpenMode.ForWrite)
                Dim mInsertCount As Integer = 0

                For Each mSelectedObject As SelectedObject In mSelectionSet
                    ' The filter admits only single-line text, so each object is a DBText; it
                    ' stays read-only unless its string matches.
                    Dim mDBText As DBText = mTransaction.GetObject(mSelectedObject.ObjectId, OpenMode.ForRead)
                    Dim mText As String = mDBText.TextString

                    ' The whole string must match: '문자[12]' passes, while '문자[12] ' and '문자[a]' do
                    ' not.
                    If Regex.IsMatch(mText, "^문자\[\d+\]$") Then
                        Dim mLayerNumber As Integer = GetPatternNumber(mText)
                        ' A run of digits too long for an Integer fails to parse and comes back as
                        ' -1, so that text is skipped.
                        If mLayerNumber > -1 Then
                            Dim mLayerName As String = Admin.AutoCad.Layer.GetSolTypeLayerNameByNumber(mLayerNumber)
                            ' 레이어 설정
                            Admin.AutoCad.Layer.CreateLayerSolNumberType(mTransaction, mDatabase, mLayerTable, mLayerName)
                            mDBText.UpgradeOpen()
                            mDBText.Layer = mLayerName
                            mInsertCount += 1
                        End If
                    End If
                Next
                mTransaction.Commit()
                mEditor.WriteMessage(vbLf & mCommand & " 완료! (" & mInsertCount & " 개)")
            Catch ex As Exception
                ' Any exception skips Commit, so no layer or text change is kept.
                Admin.AutoCad.Editor.WriteMessageError(mEditor, mCommand, ex)
            End Try
        End Using

    End Sub
    ''' <summary>
    ''' Returns the first piece, split at the brackets, that parses as an Integer, or -1 if none
    ''' does. Example: '문자[12]' splits into '문자', '12' and '', which gives 12.
    ''' </summary>
    Private Function GetPatternNumber(ByVal Expr As String) As Integer
        Dim mSplitString As String() = Expr.Split(_SplitChar1, _SplitChar2)
        Dim mResultInteger As Integer
        For Each mText As String In mSplitString
            If Integer.TryParse(mText, mResultInteger) Then
                Return mResultInteger
            End If
        Next
        Return -1
    End Function
    Private Function GetUserSelection(ByVal Editor As Editor, ByVal SelectionMessage As String) As SelectionSet
        Dim mSelectionFilterList As List(Of TypedValue) = New List(Of TypedValue)()
        mSelectionFilterList.Add(New TypedValue(DxfCode.Operator, "<and"))
        mSelectionFilterList.Add(New TypedValue(DxfCode.Start, "Text"))

        ' In a layer wildcard each # stands for one digit, so only names like '-0001' qualify.
        mSelectionFilterList.Add(New TypedValue(DxfCode.LayerName, "-####"))
        mSelectionFilterList.Add(New TypedValue(DxfCode.Operator, "and>"))

        Dim mSelectionFilter As SelectionFilter = New SelectionFilter(mSelectionFilterList.ToArray())
        Dim mPromptSelectionResult As PromptSelectionResult
        If SelectionMessage.Length > 0 Then
            Dim mPromptSelectionOptions = New PromptSelectionOptions()
            mPromptSelectionOptions.MessageForAdding = vbLf & SelectionMessage
            mPromptSelectionResult = Editor.GetSelection(mPromptSelectionOptions, mSelectionFilter)
        Else
            mPromptSelectionResult = Editor.GetSelection(mSelectionFilter)
        End If
        If PromptStatus.OK <> mPromptSelectionResult.Status Then
            Return Nothing
        ElseIf mPromptSelectionResult.Value.Count = 0 Then
            Return Nothing
        Else
            Return mPromptSelectionResult.Value
        End If
    End Function
End Class
End Namespace
