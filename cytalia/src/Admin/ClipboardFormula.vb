' Moves quantity formulas between drawing text, the clipboard and an Excel sheet. SaveLayerList
' and SaveCodeList ask the user to pick entities and build a formula string with EntityFormula.
' They put that string on the clipboard, or in a file whose path is saved in the registry.
' PasteAutoCad and PasteExcel read clipboard lines made of a layer number, a layer kind name and a
' formula. They match each line to targets by layer name with hyphens removed and join the
' matching formulas with "+" per target. The result goes into DBText strings or into the formula
' and quantity columns of Excel rows.
Imports AdApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Imports AcadEdit = Autodesk.AutoCAD.EditorInput
Imports AcadDB = Autodesk.AutoCAD.DatabaseServices

Namespace Admin
''' <summary>
''' The class has no instance fields, so each command opens its own transaction on the active
''' document's database and reads the user's selection fresh on every call.
''' </summary>
Class ClipboardFormula
#Region "레지스트리"
    ''' <summary>
    ''' REG_SECTION and REG_KEY_File name the registry value, under the SOLNETAPI application, in
    ''' which WriteFile records the full path of the last written file.
    ''' </summary>
    Const REG_SECTION = "ClipboardFormula"
    Const REG_KEY_File = "File"
#End Region
#Region "파일"
    ''' <summary>
    ''' File name, without extension, that is created in the "임시" folder under the application
    ''' directory.
    ''' </summary>
    Const SaveFileName = "ClipboardFormula"
#End Region
    ''' <summary>
    ''' Number of fields a clipboard line must have after splitting: layer number, layer kind name
    ''' and formula, in that order.
    ''' </summary>
    Const _ClipFieldCount = 3
    Const _Delimiter = "|"
    '수식 실패시 십진자리수
    Shared _DecPoint As Integer
    ''' <summary>
    ''' Destination used by SaveLayerList and SaveCodeList; any other value makes them exit before
    ''' prompting.
    ''' </summary>
    Enum WriteLocate
        Clipboard
        File
    End Enum
    ''' <summary>
    ''' Used by PasteAutoCad: Value writes the evaluated and rounded number into the text, while
    ''' Formula writes the joined formula string itself.
    ''' </summary>
    Enum WriteKind
        Value
        Formula
    End Enum
    Shared _DelimiterClipBoard As String = vbTab
    ''' <summary>
    ''' One cell of the user's Excel remark range: its sheet row and its raw value.
    ''' </summary>
    Private Class _RowValue
        Public Row As Integer
        Public Value As String
        Public Sub New(ByVal Row As Integer, ByVal Value As String)
            Me.Row = Row
            Me.Value = Value
        End Sub
    End Class
    ''' <summary>
    ''' Excel row matched to a layer, with the unit read from the unit column of that row; the unit
    ''' is later used to filter lines by layer kind.
    ''' </summary>
    Private Class _RowUnit
        Public Row As Integer
        Public Unit As String
        Public Sub New(ByVal Row As Integer, ByVal Unit As String)
            Me.Row = Row
            Me.Unit = Unit
        End Sub
    End Class
    Private Class _RowFormula
        Public Row As Integer
        Public Formula As String
        Public Sub New(ByVal Row As Integer, ByVal Formula As String)
            Me.Row = Row
            Me.Formula = Formula
        End Sub
    End Class
    ''' <summary>
    ''' Drawing text matched to a layer; its remark entry from the extension dictionary serves as
    ''' the unit when filtering by layer kind.
    ''' </summary>
    Private Class _TextUnit
        Public Text As AcadDB.DBText
        Public Unit As String
        Public Sub New(ByVal Text As AcadDB.DBText, ByVal Unit As String)
            Me.Text = Text
            Me.Unit = Unit
        End Sub
    End Class
    ''' <summary>
    ''' Unit and formula pair; both default to empty strings, so neither is Nothing after the
    ''' parameterless constructor.
    ''' </summary>
    Public Class UnitFormula
        Public Unit As String = String.Empty
        Public Formula As String = String.Empty
        Public Sub New()
        End Sub
        Public Sub New(ByVal Unit As String, ByVal Formula As String)
            Me.Unit = Unit
            Me.Formula = Formula
        End Sub
    End Class
    ''' <summary>
    ''' Column numbers for unit, quantity and formula in the Excel sheet. They are read from the
    ''' SOLNETAPI ClipFindExcelOption registry section, with defaults D, E and F, and spaces are
    ''' stripped from the stored letters before conversion.
    ''' </summary>
    Private Class _ExcelColumnOption
        Public Unit As Integer
        Public Qty As Integer
        Public Formula As Integer
        Private _IsNull As Boolean
        Public ReadOnly Property IsNull As Boolean
            Get
                Return _IsNull
            End Get
        End Property
        Public Sub New()
            Try
                Unit = Common.Excel.AlphatoColumn(GetSetting("SOLNETAPI", "ClipFindExcelOption", "ColUnit", "D").Replace(" ", String.Empty))
                Qty = Common.Excel.AlphatoColumn(GetSetting("SOLNETAPI", "ClipFindExcelOption", "ColQty", "E").Replace(" ", String.Empty))
                Formula = Common.Excel.AlphatoColumn(GetSetting("SOLNETAPI", "ClipFindExcelOption", "ColFormula", "F").Replace(" ", String.Empty))
                _IsNull = False
            Catch ex As Exception
                _IsNull = True
                MessageBox.Show(ex.Message, "엑셀 열 옵션")
            End Try
        End Sub
    End Class
    ''' <summary>
    ''' Lets the user select entities and stores the formula built by
    ''' EntityFormula.GetLayerKindFormula. The message text is passed to that builder too and reused
    ''' for the completion or error line.
    ''' </summary>
    Sub SaveLayerList(ByVal WriteLocate As WriteLocate)
        Dim AdEditor As AcadEdit.Editor = AdApp.DocumentManager.MdiActiveDocument.Editor
        Dim Msg As String
        Select Case WriteLocate
            Case ClipboardFormula.WriteLocate.Clipboard
                Msg = "레이어 리스트 클립보드에 저장"
            Case ClipboardFormula.WriteLocate.File
                Msg = "레이어 산출"
            Case Else
                Exit Sub
        End Select
        AdEditor.WriteMessage(vbLf & Msg)
        '선택
        Dim TextSelectionSet As AcadEdit.SelectionSet
        Dim SolSelect As New AutoCad.SolSelect
        TextSelectionSet = SolSelect.GetSolKnownTypeUserSelection(AdEditor, String.Empty)
        If TextSelectionSet IsNot Nothing Then
            ' Nothing is written through this transaction and it is never committed, so disposing
            ' it leaves the database unchanged.
            Using Trans As AcadDB.Transaction = AdEditor.Document.Database.TransactionManager.StartTransaction()
                Try
                    Dim EntityFormula As New AutoCad.EntityFormula
                    Dim Formula = EntityFormula.GetLayerKindFormula(AdEditor, Trans, TextSelectionSet, Msg)
                    Select Case WriteLocate
                        Case ClipboardFormula.WriteLocate.Clipboard
                            ' The clipboard is cleared even when the formula is empty, so an older
                            ' formula is not left behind; completion is reported only when text
                            ' was actually set.
                            Clipboard.Clear()
                            If Not String.IsNullOrEmpty(Formula) Then
                                Clipboard.SetText(Formula)
                                AdEditor.WriteMessage(vbLf & Msg & " 완료!")
                            End If
                        Case ClipboardFormula.WriteLocate.File
                            ' The file branch reports completion even for an empty formula,
                            ' because WriteFile then only removes the previous file.
                            Me.WriteFile(Formula)
                            AdEditor.WriteMessage(vbLf & Msg & " 완료!")
                    End Select
                Catch Ex As Exception
                    AdEditor.WriteMessage(vbLf & Msg & " 오류! " & Ex.Message)
                End Try
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Deletes the previous file first, so an empty or whitespace-only value leaves no file at all;
    ''' the path is still recorded in the registry. A missing file is not an error for File.Delete,
    ''' but a missing folder raises an exception, which the calling command reports as an error
    ''' message.
    ''' </summary>
    Private Sub WriteFile(ByVal Value As String)
        Dim FilePath As String
        FilePath = My.Application.Info.DirectoryPath & "\임시\" & SaveFileName
        System.IO.File.Delete(FilePath)
        If Not String.IsNullOrWhiteSpace(Value) Then System.IO.File.WriteAllText(FilePath, Value)
        SaveSetting("SOLNETAPI", REG_SECTION, REG_KEY_File, FilePath)
    End Sub
    ''' <summary>
    ''' Same flow as SaveLayerList, but the formula comes from GetCodeKindFormula and the prompt and
    ''' result messages differ.
    ''' </summary>
    Sub SaveCodeList(ByVal WriteLocate As WriteLocate)
        Dim AdEditor As AcadEdit.Editor = AdApp.DocumentManager.MdiActiveDocument.Editor
        Dim Msg As String
        Select Case WriteLocate
            Case ClipboardFormula.WriteLocate.Clipboard
                Msg = "코드 리스트 클립보드에 저장"
            Case ClipboardFormula.WriteLocate.File
                Msg = "코드 산출"
            Case Else
                Exit Sub
        End Select
        AdEditor.WriteMessage(vbLf & Msg)
        '선택
        Dim TextSelectionSet As AcadEdit.SelectionSet
        Dim SolSelect As New AutoCad.SolSelect
        TextSelectionSet = SolSelect.GetSolKnownTypeUserSelection(AdEditor, String.Empty)
        If TextSelectionSet IsNot Nothing Then
            Using Trans As AcadDB.Transaction = AdEditor.Document.Database.TransactionManager.StartTransaction()
                Try
                    Dim EntityFormula As New AutoCad.EntityFormula
                    Dim Formula = EntityFormula.GetCodeKindFormula(AdEditor, Trans, TextSelectionSet, Msg)
                    Select Case WriteLocate
                        Case ClipboardFormula.WriteLocate.Clipboard
                            Clipboard.Clear()
                            If Not String.IsNullOrEmpty(Formula) Then
                                Clipboard.SetText(Formula)
                                AdEditor.WriteMessage(vbLf & Msg & " 완료!")
                            End If
                        Case ClipboardFormula.WriteLocate.File
                            Me.WriteFile(Formula)
                            AdEditor.WriteMessage(vbLf & Msg & " 완료!")
                    End Select
                Catch Ex As Exception
                    AdEditor.WriteMessage(vbLf & Msg & " 오류! " & Ex.Message)
                End Try
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Command entry for pasting into drawing text. It checks that GetClipTexts returned lines and
    ''' that MainSan.ClipTest accepts three fields before asking for a selection; the commit happens
    ''' inside PasteAutoCad only when some text changed.
    ''' </summary>
    Sub PasteAutoCadOfClipBoard(ByVal WriteKind As WriteKind, ByVal WorkName As String)
        Dim AdEditor As AcadEdit.Editor = AdApp.DocumentManager.MdiActiveDocument.Editor
        Dim ClipFormulas As String() = GetClipTexts()
        If ClipFormulas Is Nothing Then
            AdEditor.WriteMessage(vbLf & WorkName & ": 클립보드에 수정할 내용이 없습니다.")
            Exit Sub
        End If
        If Not MainSan.ClipTest(_ClipFieldCount) Then
            AdEditor.WriteMessage(vbLf & WorkName & ": 사용할 수 없는 클립보드")
            Exit Sub
        End If
        AdEditor.WriteMessage(vbLf & WorkName)
        Using Trans As AcadDB.Transaction = AdEditor.Document.Database.TransactionManager.StartTransaction()
            Try
                PasteAutoCad(AdEditor, Trans, WriteKind, WorkName, ClipFormulas)
            Catch Ex As Exception
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Matches clipboard lines to the selected texts and rewrites them. Each valid line adds its
    ''' formula to every text on the same layer, ignoring hyphens, whose kind agrees. One text may
    ''' therefore collect several formulas joined with "+". Lines whose layer has no selected text
    ''' are counted as missing and shown in the final message.
    ''' </summary>
    Sub PasteAutoCad(ByVal Editor As AcadEdit.Editor, ByVal Trans As AcadDB.Transaction, ByVal WriteKind As WriteKind, ByVal WorkName As String, ByVal SourcTexts As String())
        '선택
        Dim SolSelect As New AutoCad.SolSelect
        Dim TextSelectionSet As AcadEdit.SelectionSet
        TextSelectionSet = SolSelect.GetSolTypeTextUserSelection(Editor, String.Empty)
        If TextSelectionSet IsNot Nothing Then
            ' Dec stays 0 in Formula mode, where it is never used because nothing is evaluated.
            Dim Dec As Integer
            Select Case WriteKind
                Case ClipboardFormula.WriteKind.Value
                    Dec = AutoCad.Formula.GetDecCurrent()
                Case ClipboardFormula.WriteKind.Formula
            End Select
            Try
                ' Keys are layer names without hyphens, so layers "1-01" and "101" fall into the
                ' same group.
                Dim RemarkDict As Dictionary(Of String, List(Of _TextUnit)) = GetRemarkDict(Trans, TextSelectionSet)
                If RemarkDict.Count = 0 Then
                    Editor.WriteMessage(vbLf & WorkName & ": 작업 대상이 없습니다.")
                    Exit Sub
                End If
                '수정
                Dim FormulaDict As New Dictionary(Of AcadDB.DBText, System.Text.StringBuilder)
                Dim SourceArray As String()
                Dim LayerKind As MainSan.LayerKind.KindEnum
                Dim Layer As String, Formula As String
                Dim I As Integer, Joiner As System.Text.StringBuilder
                For SourceIndex As Integer = 0 To SourcTexts.Length - 1
                    ' Tabs and spaces both separate fields. A formula containing a space therefore
                    ' yields more than three fields, and the line fails the check below unless it
                    ' is the first line.
                    SourceArray = SourcTexts(SourceIndex).Split(New String() {vbTab, " "}, StringSplitOptions.RemoveEmptyEntries)
                    ' Only the first line is cut to its last three fields. For example, "A B 101 k
                    ' 2*3" keeps "101", "k" and "2*3", while later lines with extra fields are
                    ' skipped.
                    If SourceIndex = 0 Then
                        Dim FieldCount As Integer = SourceArray.Length
                        If FieldCount > _ClipFieldCount Then
                            SourceArray = {SourceArray(FieldCount - 3), SourceArray(FieldCount - 2), SourceArray(FieldCount - 1)}
                        End If
                    End If
                    ' A line counts only if it has exactly three fields, a numeric first field, a
                    ' recognised layer kind name and a non-blank formula. Other lines are skipped
                    ' silently and not counted as missing.
                    If SourceArray.Length = _ClipFieldCount AndAlso IsNumeric(SourceArray(0)) AndAlso MainSan.LayerKind.IsLayerKindName(SourceArray(1)) AndAlso SourceArray(2).Trim.Length <> 0 Then
                        Layer = SourceArray(0).Replace("-", String.Empty)
                        LayerKind = MainSan.LayerKind.GetLayerKind(SourceArray(1))
                        Formula = SourceArray(2)
                        If RemarkDict.ContainsKey(Layer) Then
                            For Each TextUnit As _TextUnit In RemarkDict(Layer)
                                ' A Text kind line applies to every text on the layer regardless
                                ' of unit; any other kind applies only where the kind derived from
                                ' the text's unit is equal to it.
                                If LayerKind = MainSan.LayerKind.KindEnum.Text OrElse LayerKind = MainSan.LayerKind.GetLayerKindByUnit(TextUnit.Unit) Then
                                    ' Example: two lines for layer 101 with formulas "2*3" and "4"
                                    ' that both match one text give "2*3+4", which Value mode
                                    ' evaluates to 10.
                                    If FormulaDict.ContainsKey(TextUnit.Text) Then
                                        With (FormulaDict(TextUnit.Text))
                                            .Append("+")
                                            .Append(Formula)
                                        End With
                                    Else
                                        Joiner = New System.Text.StringBuilder
                                        Joiner.Append(Formula)
                                        FormulaDict.Add(TextUnit.Text, Joiner)
                                    End If
                                End If
                            Next
                        Else
                            ' Counted per line, not per layer, so two lines for the same unmatched
                            ' layer add 2 to the missing count.
                            I += 1
                        End If
                    End If
                Next
                If FormulaDict.Count = 0 Then
                    Editor.WriteMessage(vbLf & WorkName & ": 수정할 내용이 없습니다.")
                    Exit Sub
                End If
                Dim Modify As Integer
                For Each FormulaItem As KeyValuePair(Of AcadDB.DBText, System.Text.StringBuilder) In FormulaDict
                    Dim Value As String
                    Select Case WriteKind
                        Case ClipboardFormula.WriteKind.Value
                            ' gfTextCalc evaluates the joined formula, and the result is rounded
                            ' to Dec places with halves away from zero; for example, 12.5 with Dec
                            ' 0 becomes 13.
                            Value = CStr(Math.Round(Prinevik.PrinevikGeneral.gfTextCalc(FormulaItem.Value().ToString(), False), Dec, MidpointRounding.AwayFromZero))
                        Case ClipboardFormula.WriteKind.Formula
                            Value = FormulaItem.Value().ToString()
                        Case Else
                            Continue For
                    End Select
                    ' GetRemarkDict opened the texts for read, so each one must be upgraded before
                    ' its string can be set.
                    FormulaItem.Key.UpgradeOpen()
                    FormulaItem.Key.TextString = Value
                    Modify += 1
                Next
                If Modify = 0 Then
                    Editor.WriteMessage(vbLf & WorkName & ": 수정한 내용이 없습니다.")
                    Exit Sub
                End If
                ' Commit is reached only after at least one text changed. An exception while
                ' writing jumps to the Catch first, so texts already changed in this call are
                ' rolled back when the caller disposes the transaction.
                Trans.Commit()
                '완료
                Dim Msg As String
                Msg = "비고 처리: " & Modify.ToString() & If(I = 0, "", ", 누락: " & I.ToString)
                Editor.WriteMessage(vbLf & WorkName & " 완료!" & "(" & Msg & ")")
            Catch Ex As Exception
                AutoCad.Editor.WriteMessageError(Editor, Ex)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Applies the same matching as PasteAutoCad, but the targets are rows of the active Excel
    ''' sheet, found through a remark range the user picks. Each matched row receives the joined
    ''' formula in the formula column and its evaluated, rounded value in the quantity column. The
    ''' AutoCAD transaction is opened, but nothing is written through it.
    ''' </summary>
    Sub PasteExcel()
        Dim AdEditor As AcadEdit.Editor = AdApp.DocumentManager.MdiActiveDocument.Editor
        Dim WorkName As String = "클립보드 산식 엑셀 붙이기"
        AdEditor.WriteMessage(vbLf & WorkName)
        Using Trans As AcadDB.Transaction = AdEditor.Document.Database.TransactionManager.StartTransaction()
            Try
                '클립보드
                Dim ClipFormulas As String() = GetClipTexts()
                If ClipFormulas Is Nothing Then
                    MessageBox.Show("클립보드에 수정할 내용이 없습니다.", WorkName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                Dim ExcelColumnOption As New _ExcelColumnOption
                If ExcelColumnOption.IsNull Then Exit Sub
                Dim Dec As Integer = AutoCad.Formula.GetDecCurrent()
                '엑셀
                '지정
                Dim AdExcel, WorkBook, WS As Object
                ' GetOrCreateExcel fills AdExcel, WorkBook and WS by reference; on failure the
                ' method returns before any Excel state is changed.
                Dim SucessExcel As Boolean = Common.Excel.GetOrCreateExcel(AdExcel, WorkBook, WS, True)
                If Not SucessExcel Then Exit Sub
                ' The Finally below runs on every exit from this block, including the Exit Sub
                ' lines. Screen refresh is therefore restored and the COM objects are released in
                ' all cases.
                Try
                    '비고 범위
                    Dim RangeTarget As Object = Nothing
                    Try
                        Common.Windows.Misc.ActivateApplication(AdExcel.Hwnd)
                        ' Type 8 makes Excel's InputBox return a Range; Cancel returns False,
                        ' which the Boolean check below treats as no selection.
                        RangeTarget = AdExcel.InputBox(Prompt:="비고 셀 범위를 선택하세요!", Title:="범위 지정: " & WorkName, Type:=8)
                    Catch ex As Exception
                        Common.AutoCad.Util.ActivateApplication()
                        MessageBox.Show(ex.Message)
                    End Try
                    '선택
                    If RangeTarget IsNot Nothing AndAlso Not TypeOf RangeTarget Is Boolean Then
                        Common.Excel.RefreshOff(AdExcel)
                        '지정 비고 정보
                        Dim SelectRemarkAddress As String = RangeTarget.Address
                        Dim FirstColumn As Integer = GetFirstExcelColumn(SelectRemarkAddress)
                        Dim RangeValueList As List(Of _RowValue)
                        RangeValueList = GetExcelRangeValueList(WS, SelectRemarkAddress)
                        '엑셀 비고별 행 리스트
                        Dim RemarkDict As Dictionary(Of String, List(Of _RowUnit)) = GetRemarkDict(WS, RangeValueList, ExcelColumnOption.Unit)
                        '수정용
                        Dim FormulaDict As New Dictionary(Of Integer, System.Text.StringBuilder)
                        Dim SourceArray As String()
                        Dim LayerKind As MainSan.LayerKind.KindEnum, Layer As String, Formula As String
                        Dim I As Integer, F As System.Text.StringBuilder
                        For Index As Integer = 0 To ClipFormulas.Length - 1
                            SourceArray = ClipFormulas(Index).Split(New String() {vbTab, " "}, StringSplitOptions.RemoveEmptyEntries)
                            If Index = 0 Then
                                Dim FieldCount As Integer = SourceArray.Length
                                If FieldCount > _ClipFieldCount Then
                                    SourceArray = {SourceArray(FieldCount - 3), SourceArray(FieldCount - 2), SourceArray(FieldCount - 1)}
                                End If
                            End If
                            If SourceArray.Length = _ClipFieldCount AndAlso IsNumeric(SourceArray(0)) AndAlso MainSan.LayerKind.IsLayerKindName(SourceArray(1)) AndAlso SourceArray(2).Trim.Length <> 0 Then
                                Layer = SourceArray(0).Replace("-", String.Empty)
                                LayerKind = MainSan.LayerKind.GetLayerKind(SourceArray(1))
                                Formula = SourceArray(2)
                                If RemarkDict.ContainsKey(Layer) Then
                                    For Each RowUnit As _RowUnit In RemarkDict(Layer)
                                        If LayerKind = MainSan.LayerKind.KindEnum.Text OrElse LayerKind = MainSan.LayerKind.GetLayerKindByUnit(RowUnit.Unit) Then
                                            ' Keyed by sheet row, so formulas that reach the same
                                            ' row through different remark cells or layers are
                                            ' joined with "+" into one entry.
                                            If FormulaDict.ContainsKey(RowUnit.Row) Then
                                                With (FormulaDict(RowUnit.Row))
                                                    .Append("+")
                                                    .Append(Formula)
                                                End With
                                            Else
                                                Dim RowFormula As New _RowFormula(RowUnit.Row, Formula)
                                                F = New System.Text.StringBuilder
                                                F.Append(Formula)
                                                FormulaDict.Add(RowUnit.Row, F)
                                            End If
                                        End If
                                    Next
                                Else
                                    I += 1
                                End If
                            End If
                        Next
                        If FormulaDict.Count = 0 Then
                            Common.AutoCad.Util.ActivateApplication()
                            MessageBox.Show("수정할 내용이 없습니다.", WorkName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        Dim Modify As Integer
                        For Each FormulaItem As KeyValuePair(Of Integer, System.Text.StringBuilder) In FormulaDict
                            Dim Row As Integer = FormulaItem.Key
                            Dim FormulaText As String = FormulaItem.Value.ToString()
                            ' Uses the same evaluation and rounding as Value mode in PasteAutoCad;
                            ' the formula text and the number go to two columns of the same row.
                            Dim Value As Decimal = Math.Round(Prinevik.PrinevikGeneral.gfTextCalc(FormulaText, False), Dec, MidpointRounding.AwayFromZero)
                            WS.Cells(Row, ExcelColumnOption.Formula).Value = FormulaText
                            WS.Cells(Row, ExcelColumnOption.Qty).Value = Value
                            Modify += 1
                        Next
                        If Modify = 0 Then
                            Common.AutoCad.Util.ActivateApplication()
                            MessageBox.Show("수정한 내용이 없습니다.", WorkName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        '완료
                        Dim Msg As String
                        Msg = "비고 처리: " & Modify.ToString() & If(I = 0, "", ", 누락: " & I.ToString)
                        ' The summary is shown both in Excel's status bar and on the AutoCAD
                        ' command line.
                        AdExcel.StatusBar = Msg
                        AdEditor.WriteMessage(vbLf & WorkName & " 완료!" & "(" & Msg & ")")
                    End If
                Catch Ex As Exception
                    AutoCad.Editor.WriteMessageError(AdEditor, Ex)
                Finally
                    If SucessExcel Then
                        Common.Excel.RefreshOn(AdExcel)
                        Common.Excel.ReleaseObject(WS, False)
                        Common.Excel.ReleaseObject(WorkBook, False)
                        Common.Excel.ReleaseObject(AdExcel, True)
                    End If
                End Try
            Catch Ex As Exception
                AutoCad.Editor.WriteMessageError(AdEditor, Ex)
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Groups the selected texts by layer name with hyphens removed. Each entry keeps the open
    ''' DBText and its remark entry from the extension dictionary, which PasteAutoCad compares as a
    ''' unit.
    ''' </summary>
    Private Function GetRemarkDict(ByVal Trans As AcadDB.Transaction, ByVal TextSelectionSet As AcadEdit.SelectionSet) As Dictionary(Of String, List(Of _TextUnit))
        Dim Result As New Dictionary(Of String, List(Of _TextUnit))
        For Each ObjectId As AcadEdit.SelectedObject In TextSelectionSet
            Dim Text As AcadDB.DBText = Trans.GetObject(ObjectId.ObjectId, AcadDB.OpenMode.ForRead)
            Dim Layer As String = Text.Layer.Replace("-", String.Empty)
            Dim Remark As String = AutoCad.ExtDict.GetEntityValue_Entry(Trans, Text)
            If Result.ContainsKey(Layer) Then
                Result(Layer).Add(New _TextUnit(Text, Remark))
            Else
                Dim _TextUnitList As New List(Of _TextUnit)
                _TextUnitList.Add(New _TextUnit(Text, Remark))
                Result.Add(Layer, _TextUnitList)
            End If
        Next
        Return Result
    End Function
    ''' <summary>
    ''' Builds the Excel counterpart of the layer map. For each remark cell that yields layer names,
    ''' the unit is read from column ColUnit of the same row and recorded under each name.
    ''' Concatenating with String.Empty turns an empty cell's Nothing into an empty string before
    ''' parsing.
    ''' </summary>
    Private Function GetRemarkDict(ByVal WS As Object, ByVal RangeValueList As List(Of _RowValue), ByVal ColUnit As Integer) As Dictionary(Of String, List(Of _RowUnit))
        Dim Result As New Dictionary(Of String, List(Of _RowUnit))
        For Each RangeValue As _RowValue In RangeValueList
            Dim Layers As String() = MainSan.GetRemarkLayerNames(String.Empty & RangeValue.Value)
            If Layers IsNot Nothing Then
                Dim Unit As String = WS.Cells(RangeValue.Row, ColUnit).Value
                For Each Layer As String In Layers
                    If Result.ContainsKey(Layer) Then
                        Result(Layer).Add(New _RowUnit(RangeValue.Row, Unit))
                    Else
                        Dim RowUnitList As New List(Of _RowUnit)
                        RowUnitList.Add(New _RowUnit(RangeValue.Row, Unit))
                        Result.Add(Layer, RowUnitList)
                    End If
                Next
            End If
        Next
        Return Result
    End Function
    ''' <summary>
    ''' Splits the range address on commas and walks every cell of each area; for example,
    ''' "$G$3:$G$4,$G$8" yields rows 3, 4 and 8 with their values.
    ''' </summary>
    Private Function GetExcelRangeValueList(ByVal WorkSheet As Object, ByVal ExcelAddress As String) As List(Of _RowValue)
        Dim Result As New List(Of _RowValue)
        Dim AlphaArray As String() = ExcelAddress.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
        For Index As Integer = 0 To AlphaArray.Length - 1
            Dim Alphabet As String = AlphaArray(Index)
            For Each Cell In WorkSheet.Range(Alphabet)
                Result.Add(New _RowValue(Cell.Row, Cell.Value))
            Next
        Next
        Return Result
    End Function
    ''' <summary>
    ''' Splits the address on "$" and converts the first piece; for example, "$G$3:$G$9" splits into
    ''' "G", "3:", "G" and "9", and "G" is converted.
    ''' </summary>
    Private Function GetFirstExcelColumn(ByVal Address As String) As Integer
        Return Common.Excel.AlphatoColumn(Address.Split(New String() {"$"}, StringSplitOptions.RemoveEmptyEntries)(0))
    End Function
    ''' <summary>
    ''' Returns the clipboard text as parsed by MainSan.GetClipTypeTexts; both paste commands treat
    ''' Nothing as an empty clipboard.
    ''' </summary>
    Private Function GetClipTexts() As String()
        Dim ClipFormulas As String() = Nothing
        ClipFormulas = MainSan.GetClipTypeTexts(Clipboard.GetText())
        GetClipTexts = ClipFormulas
    End Function
End Class
End Namespace
