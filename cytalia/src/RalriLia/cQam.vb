' Copies variable-dictionary lists inside an Access database, one copy for each selected text. The
' text's extension-dictionary entry names the source list, and the trimmed, upper-cased text
' string is the new list name. Run opens the database and three indexed recordsets into the class
' fields. pfCopyList and the two paste helpers rely on these fields being open and positioned.
' Run's Finally closes them in reverse order. The AutoCAD transaction is used only to read the
' selected text entities.
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.Database
Imports cytalia.RalriLia

Namespace RalriLia
Public Class cQam
    Inherits MelteLorCommand

    ''' <summary>
    ''' The connection and recordsets exist only for one Run call. They are set before any helper is
    ''' called, and Run resets them to Nothing when it finishes.
    ''' </summary>
    Private _DB As Microsoft.Office.Interop.Access.Dao.Database
    Private _ListRS As Microsoft.Office.Interop.Access.Dao.Recordset
    Private _VarRS As Microsoft.Office.Interop.Access.Dao.Recordset
    Private _ForRS As Microsoft.Office.Interop.Access.Dao.Recordset
    Public Overrides Sub Run()
        Dim Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        Dim CmdName As String = "변수 목록 복사하기"

        Admin.AutoCad.Editor.WriteMessage(Editor, CmdName)

        Dim acTrans As Autodesk.AutoCAD.DatabaseServices.Transaction = Editor.Document.Database.TransactionManager.StartTransaction()

        Try
            ' Returns Nothing when the prompt is cancelled or nothing is picked. The Exit Sub
            ' below still runs the Finally.
            Dim curSet As Autodesk.AutoCAD.EditorInput.SelectionSet = GetSelection_TempText_ByUser(Editor)

            If curSet Is Nothing Then Exit Sub
            Dim DatabaseFileName As String = gfGetVarDicFile()
            ' An empty database path ends the command before anything is opened.
            If DatabaseFileName.Length = 0 Then Exit Sub
            Try
                ' If the upgrade reports False, the command stops before the database is opened.
                If cytalia.Sol.SolDatabase.gfUpgradeVarDicDB(DatabaseFileName) = False Then Exit Sub
                _DB = Common.Database.MDB.DaoDBEngine.OpenDatabase(DatabaseFileName)
                _ListRS = _DB.OpenRecordset("목록")
                _VarRS = _DB.OpenRecordset("변수")
                _ForRS = _DB.OpenRecordset("산식")
                ' Seek works only on an indexed table recordset. The list table is searched by
                ' name, and the variable and formula tables are given their list-key and
                ' display-order index.
                _ListRS.Index = "명칭"
                _VarRS.Index = "목록키화면순서"
                _ForRS.Index = "목록키화면순서"
            Catch ex As System.Exception
                If _ForRS IsNot Nothing Then
                    _ForRS.Close()
                    _ForRS = Nothing
                End If
                If _VarRS IsNot Nothing Then
                    _VarRS.Close()
                    _VarRS = Nothing
                End If
                If _ListRS IsNot Nothing Then
                    _ListRS.Close()
                    _ListRS = Nothing
                End If
                If _DB IsNot Nothing Then
                    _DB.Close()
                    _DB = Nothing
                End If
                MessageBox.Show(ex.Message, CmdName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            Dim ListMaxCount As Integer
            Dim SeqListCount As Integer
            ' MoveLast makes DAO's RecordCount reflect the whole table. That count becomes the
            ' base for new display orders: with 12 lists, the first copy gets order 13 and the
            ' next gets 14.
            If MDB.NoRecord(_ListRS) = True Then
                ListMaxCount = 0
            Else
                _ListRS.MoveLast()
                ListMaxCount = _ListRS.RecordCount
            End If
            ' Keys are names already dealt with. They are existing or newly created target names,
            ' plus source entries that were not found, so repeats are skipped without seeking
            ' again.
            Dim ExistsTextDic As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
            For Each ObjId As Autodesk.AutoCAD.EditorInput.SelectedObject In curSet
                Dim acText As Autodesk.AutoCAD.DatabaseServices.DBText = acTrans.GetObject(ObjId.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                Dim TextValue As String = acText.TextString.Trim.ToUpper
                Dim ObjEntryValue As String = ExtDict.GetEntityValue_Entry(acTrans, acText)

                ' A text with no entry value or with a blank string is ignored.
                If ObjEntryValue.Length = 0 OrElse TextValue.Length = 0 Then Continue For
                If ExistsTextDic.ContainsKey(ObjEntryValue) Then Continue For
                ' If the new name already exists as a list, nothing is copied. The name is
                ' recorded so it is not created later.
                _ListRS.Seek("=", TextValue)
                If _ListRS.NoMatch = False Then
                    ExistsTextDic(TextValue) = 0
                    Continue For
                End If
                ' This second seek leaves the list recordset on the source record, which
                ' pfCopyList reads with GetRows.
                _ListRS.Seek("=", ObjEntryValue)
                If _ListRS.NoMatch = True Then
                    ' A missing source is remembered, so other texts pointing to the same entry
                    ' are skipped at the check above.
                    ExistsTextDic.Add(ObjEntryValue, 0)
                    Continue For
                End If
                Dim SourceListKey As Integer = _ListRS.Fields("키").Value
                ' Names rejected by this check are skipped before any record is added.
                If Prinevik.PrinevikGeneral.gfIsFault_VarDic_ListName(TextValue) = True Then Continue For
                ' Only a successful copy advances the display order and the count reported when
                ' the command finishes.
                If pfCopyList(SourceListKey, TextValue, ListMaxCount + 1) = True Then
                    ListMaxCount = ListMaxCount + 1
                    SeqListCount = SeqListCount + 1
                    ExistsTextDic(TextValue) = 0
                End If
            Next
            acTrans.Commit()
            Editor.WriteMessage(vbLf & CmdName & " 완료! (" & SeqListCount.ToString & " 개)")
        Catch ex As System.Exception
            Editor.WriteMessageError(CmdName, ex)
        Finally
            acTrans.Dispose()
            If _ForRS IsNot Nothing Then
                _ForRS.Close()
                _ForRS = Nothing
            End If
            If _VarRS IsNot Nothing Then
                _VarRS.Close()
                _VarRS = Nothing
            End If
            If _ListRS IsNot Nothing Then
                _ListRS.Close()
                _ListRS = Nothing
            End If
            If _DB IsNot Nothing Then
                _DB.Close()
                _DB = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Adds a list row named NewListName, then copies the source list's variables and formulas
    ''' under the new key. Any exception, including one rethrown by the paste helpers, turns into
    ''' False.
    ''' </summary>
    Private Function pfCopyList(ByVal ListKey As Integer, ByVal NewListName As String, ByVal ListSeq As Integer) As Boolean
        Try
            Dim arrMain As Object(,)
            Dim TotalCount As Integer
            Dim NewListKey As Integer

            ' GetRows(1) reads the current source record into a fields-by-rows array, so (0, 0) is
            ' that record's first field. The call also moves the cursor.
            arrMain = _ListRS.GetRows(1)
            TotalCount = arrMain(0, 0)
            _ListRS.AddNew()
            _ListRS.Fields("분류키").Value = arrMain(0, 0)
            ' The new record's key is read before Update, and the copied child rows are attached
            ' to it.
            NewListKey = _ListRS.Fields("키").Value
            _ListRS.Fields("명칭").Value = NewListName
            _ListRS.Fields("화면순서").Value = ListSeq
            _ListRS.Update(1, False)

            psPaste_List_Var(ListKey, NewListKey)
            psPaste_List_Formula(ListKey, NewListKey)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Copies the source list's variable rows to the target list in their display order. Display
    ''' order is renumbered from 1, so source orders 2, 5 and 9 become 1, 2 and 3.
    ''' </summary>
    Private Sub psPaste_List_Var(ByVal sSourceKey As Integer, ByVal sTargetKey As Integer)
        Dim sSQL As String
        Dim RS As Microsoft.Office.Interop.Access.Dao.Recordset
        sSQL = "Select 변수,명칭,함수,산식 From 변수 Where 목록키=" & sSourceKey & " Order By 화면순서"
        RS = _DB.OpenRecordset(sSQL)
        Dim sCount As Integer = 1
        Dim arrMain As Object(,)
        ' Each GetRows(1) call advances the query recordset by one row, and that is what ends the
        ' loop at EOF.
        Do While RS.EOF = False
            Try
                arrMain = RS.GetRows(1)
                With _VarRS
                    .AddNew()
                    .Fields("목록키").Value = sTargetKey
                    .Fields("변수").Value = arrMain(0, 0)
                    .Fields("명칭").Value = arrMain(1, 0)
                    .Fields("함수").Value = arrMain(2, 0)
                    .Fields("산식").Value = arrMain(3, 0)
                    .Fields("화면순서").Value = sCount
                    .Update(1, False)
                    sCount = sCount + 1
                End With
            Catch ex As Exception
                ' A pending AddNew is cancelled before the exception is passed on, so the shared
                ' recordset is not left in edit mode.
                If _VarRS.EditMode <> Microsoft.Office.Interop.Access.Dao.EditModeEnum.dbEditNone Then _VarRS.CancelUpdate()
                RS.Close()
                Throw
            End Try
        Loop
        RS.Close()
        RS = Nothing
    End Sub
    ''' <summary>
    ''' Does the same as the variable copy for formula rows, again renumbering display order from 1
    ''' under the target key.
    ''' </summary>
    Private Sub psPaste_List_Formula(ByVal sSourceKey As Integer, ByVal sTargetKey As Integer)
        Dim sSQL As String
        Dim RS As Microsoft.Office.Interop.Access.Dao.Recordset
        sSQL = "Select 요소,부위,명칭,산식 From 산식 Where 목록키=" & sSourceKey & " Order By 화면순서"
        RS = _DB.OpenRecordset(sSQL)
        Dim sCount As Integer = 1
        Dim arrMain As Object(,)
        Do While RS.EOF = False
            Try
                arrMain = RS.GetRows(1)
                With _ForRS
                    .AddNew()
                    .Fields("목록키").Value = sTargetKey
                    .Fields("요소").Value = arrMain(0, 0)
                    .Fields("부위").Value = arrMain(1, 0)
                    .Fields("명칭").Value = arrMain(2, 0)
                    .Fields("산식").Value = arrMain(3, 0)
                    .Fields("화면순서").Value = sCount
                    .Update(1, False)
                    sCount = sCount + 1
                End With
            Catch ex As Exception
                If _ForRS.EditMode <> Microsoft.Office.Interop.Access.Dao.EditModeEnum.dbEditNone Then _ForRS.CancelUpdate()
                RS.Close()
                Throw
            End Try
        Loop
        RS.Close()
        RS = Nothing
    End Sub
    ''' <summary>
    ''' Prompts for Text entities using the filter below. Returns Nothing when the prompt does not
    ''' end with OK or when the selection is empty.
    ''' </summary>
    Private Function GetSelection_TempText_ByUser(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
        Dim Typed(3) As Autodesk.AutoCAD.DatabaseServices.TypedValue

        ' The and-group holds two conditions: the layer-name pattern exactly as written and the
        ' Text entity type.
        Typed(0) = New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and")
        Typed(1) = New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "!임시텍스트")
        Typed(2) = New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Text")
        Typed(3) = New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>")

        Dim Option1 As Autodesk.AutoCAD.EditorInput.PromptSelectionOptions = New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions()
        Option1.MessageForAdding = vbLf & "문자 선택(레이어:!임시텍스트): "
        Dim sfilter As Autodesk.AutoCAD.EditorInput.SelectionFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(Typed)

        Dim curSet As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.GetSelection(Option1, sfilter)


        If curSet.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
            GetSelection_TempText_ByUser = Nothing
        Else
            If curSet.Value.Count = 0 Then
                GetSelection_TempText_ByUser = Nothing
            Else
                GetSelection_TempText_ByUser = curSet.Value
            End If
        End If
    End Function
End Class
End Namespace
