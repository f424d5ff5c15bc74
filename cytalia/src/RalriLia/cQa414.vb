' Implements an AutoCAD command that turns selected formula texts into blocks of ROUNDDOWN
' formulas in an Excel sheet. Run asks for '-Sol-E1' lightweight polylines and texts.
' GetSanKindFormulaBoxList then groups the texts into one box per polyline, or into a single box
' when no polyline is picked. WriteExcel builds each box's text table from the drawing and writes
' the tables block by block from a start cell the user picks in Excel. Within each block,
' ReplaceAddress turns references written as _PatternText plus a bracketed layer number into cell
' addresses, and DuplicateLayer rejects boxes whose rows repeat a layer number.
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.AutoCad.Editor
Imports cytalia.Admin.AutoCad.Linetype
Imports cytalia.Admin.AutoCad.PositionText
Imports cytalia.Admin.MainSanUtil
Imports cytalia.Common
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace RalriLia
Public Class cQa414
    Inherits MelteLorCommand

    Private Const _Error_XBound As String = "5개의 열만 가능합니다"
    ''' <summary>
    ''' These two bracket characters and _PatternText make up the reference token that
    ''' ReplaceAddress searches for, for example _PatternText &amp; "[3]" for layer number 3.
    ''' GetPatternNumbers splits on the same two characters.
    ''' </summary>
    Private Const _ParenthesesLeft As Char = "["c
    Private Const _ParenthesesRight As Char = "]"c
    Private Const _PatternText As String = "문자"


    ''' <summary>
    ''' One transaction stays open for the whole command, so WriteExcel can still read the selected
    ''' entities through Trans. Using disposes it on every exit path, including the early returns.
    ''' </summary>
    Public Overrides Sub Run()
        Dim Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim CommandDescription = gQACommands.GetCommandText(Me.GetType.Name)
        Admin.AutoCad.Editor.WriteMessage(Editor, CommandDescription)

        Using Trans = Editor.Document.Database.TransactionManager.StartTransaction
            Try
                Dim Sels = GetUserSelection()
                ' GetUserSelection returns Nothing both when the prompt is cancelled and when
                ' nothing matched, so both cases are reported as a cancel.
                If Sels Is Nothing Then
                    Editor.WriteMessage(vbLf & CommandDescription & " 취소")
                    Return
                End If


                Dim SanKindFormulaBoxList = GetSanKindFormulaBoxList(Trans, Sels)
                If SanKindFormulaBoxList.Count = 0 Then
                    Editor.WriteMessage(vbLf & CommandDescription & " - 대상 없음")
                    Return
                End If


                ' WriteExcel catches and reports its own Excel errors and then returns False, so
                ' no completion message is printed after a failure or a cancelled cell prompt.
                If WriteExcel(Editor, CommandDescription, Trans, SanKindFormulaBoxList) Then
                    Editor.WriteMessageComplete(CommandDescription)
                End If

            Catch ex As Exception
                Editor.WriteMessageError(CommandDescription, ex)
            End Try
        End Using
    End Sub

    Private Class SanTextDataAndSolProps

        Public ReadOnly Property SanKindName As String

        Public ReadOnly Property SanTextData As Object(,)
        Public ReadOnly Property SolPropList As List(Of MainSan.SanRecord)


        Public Sub New(SanTextData As Object(,), SolPropList As List(Of MainSan.SanRecord))
            _SanTextData = SanTextData
            _SolPropList = SolPropList
            ' The kind name is taken from the top-left cell, so the table must have at least one
            ' row and one column when it is constructed.
            _SanKindName = SanTextData(0, 0)
        End Sub
    End Class

    Private Function GetSanKindFormulaBoxList(Trans As Transaction, Sels As SelectionSet) As List(Of SanKindFormulaBox)


        Dim TextList = New List(Of DBText)
        Dim PolyLineList = New List(Of Polyline)
        For Each Sel As SelectedObject In Sels
            Dim Ent As Entity = Trans.GetObject(Sel.ObjectId, OpenMode.ForRead)
            ' Select Case True runs the first type test that matches. The selection filter admits
            ' only lightweight polylines, which open as Polyline, and single-line texts, which
            ' open as DBText, so nothing else reaches the lists.
            Select Case True
                Case TypeOf Ent Is Polyline
                    PolyLineList.Add(Ent)
                Case TypeOf Ent Is DBText
                    TextList.Add(Ent)
            End Select
        Next

        Dim SanKindFormulaBoxList = New List(Of SanKindFormulaBox)
        ' When no polyline is selected, all selected texts go into one box built without a
        ' boundary.
        If PolyLineList.Count = 0 Then
            Dim SanKindFormulaBox = New SanKindFormulaBox
            SanKindFormulaBox.AddTextList(TextList)
            SanKindFormulaBoxList.Add(SanKindFormulaBox)
        Else
            For Each PolyLine In PolyLineList
                SanKindFormulaBoxList.Add(New SanKindFormulaBox(PolyLine))
            Next

            For Each SanKindFormulaBox In SanKindFormulaBoxList
                ' Each text is claimed by the first box in list order whose Contains accepts it,
                ' and is then removed so it never lands in two boxes. Counting down keeps RemoveAt
                ' from shifting the indices still to be visited. Texts that fall inside no
                ' polyline are dropped.
                For nText = TextList.Count - 1 To 0 Step -1
                    Dim Text = TextList(nText)
                    If SanKindFormulaBox.Contains(Text) Then
                        SanKindFormulaBox.AddText(Text)
                        TextList.RemoveAt(nText)
                    End If
                Next
            Next
        End If

        ' Orders boxes from top to bottom (negating the Y comparison puts larger Y first) and, on
        ' equal Y, from left to right. WriteExcel later sorts the boxes again by SanKindName.
        SanKindFormulaBoxList.Sort(Function(a, b) If(a.Position.Y = b.Position.Y, a.Position.X.CompareTo(b.Position.X), 0 - a.Position.Y.CompareTo(b.Position.Y)))


        Return SanKindFormulaBoxList
    End Function

    ''' <summary>
    ''' Builds one record per table row from the object in column 4, so record nRow lines up with
    ''' row nRow in WriteExcel. An empty row gets empty strings and 0D, which keeps that alignment.
    ''' </summary>
    Private Function GetSanRecordList(TextData As PositionTextSolProp(,)) As List(Of MainSan.SanRecord)
        Dim SanRecordList = New List(Of MainSan.SanRecord)

        For nRow = 0 To TextData.GetUpperBound(0)
            Dim Text = TextData(nRow, 4)
            If Text Is Nothing Then
                SanRecordList.Add(New MainSan.SanRecord(String.Empty, String.Empty, String.Empty, String.Empty, 0D))
            Else
                SanRecordList.Add(New MainSan.SanRecord(Text.Code, Text.Name, Text.Size, Text.Unit, 0D))
            End If
        Next

        Return SanRecordList
    End Function


    Private Function WriteExcel(Editor As Autodesk.AutoCAD.EditorInput.Editor, CommandDescription As String, Trans As Transaction, SanKindFormulaBoxList As List(Of SanKindFormulaBox)) As Boolean
        Dim Excel As Object = Nothing
        Dim Workbook As Object = Nothing
        Dim SheetObj As Object = Nothing
        Dim Written As Boolean = False
        ' Returning here also returns False, so Run prints no completion message.
        If Not Common.Excel.GetOrCreateExcel(Excel, Workbook, SheetObj, False) Then
            Return False
        End If

        ' This value is the digits argument of every ROUNDDOWN formula written below.
        Dim DecCurrent As Integer = GetDecCurrent()

        Common.Excel.ActivateApplication(Excel)
        Try
            Dim StartCell As Object = Nothing

            Try
                StartCell = Excel.ActiveCell.Address
                ' With Type:=8, Excel's InputBox returns a Range for the picked cell, or False
                ' when the user cancels, hence the Boolean check below. The active cell's address
                ' is offered as the default.
                StartCell = Excel.InputBox(Prompt:="시작 셀을 선택하세요!", Title:="셀 지정", [Default]:=StartCell, Type:=8)
            Catch ex As Exception
                Common.AutoCad.Util.ActivateApplication()
                MessageBox.Show(ex.Message)
            End Try

            If StartCell Is Nothing Then
                ' Exit Try jumps straight to Finally and leaves Written False.
                Exit Try
            End If

            If TypeOf StartCell Is Boolean Then
                Exit Try
            End If

            ' Finally calls RefreshOn on every path out of this Try.
            Common.Excel.RefreshOff(Excel)

            Dim StartCol As Integer = StartCell.Column
            Dim StartRow As Integer = StartCell.Row

            ' Block layout relative to the picked column: table columns 0 to 2 go to StartCol
            ' through StartCol+2, and the record fields plus the formula go to StartCol+3 through
            ' StartCol+7. For StartCol 2 that means sheet columns 2 to 4 and 5 to 9.
            Dim CodeColumnAlpha = Common.Excel.ColumntoAlpha(StartCol)
            Dim NameColumnAlpha = Common.Excel.ColumntoAlpha(StartCol + 1)
            Dim SizeColumnAlpha = Common.Excel.ColumntoAlpha(StartCol + 2)
            Dim UnitColumnAlpha = Common.Excel.ColumntoAlpha(StartCol + 3)
            Dim FormulaColumnAlpha = Common.Excel.ColumntoAlpha(StartCol + 6)
            Dim RemarkColumnAlpha = Common.Excel.ColumntoAlpha(StartCol + 7)

            ' Text format "@" on whole columns keeps codes, names and units from being converted
            ' to numbers or dates. StartCol+7, where the formula goes, lies outside both ranges,
            ' so Excel evaluates the formula instead of storing it as text.
            SheetObj.Range(CodeColumnAlpha & ":" & NameColumnAlpha).NumberFormatLocal = "@"
            SheetObj.Range(UnitColumnAlpha & ":" & FormulaColumnAlpha).NumberFormatLocal = "@"

            For Each SanKindFormulaBox In SanKindFormulaBoxList
                ' Texts are resolved into each box's table here, inside Run's transaction.
                ' SanKindName is read by the next sort, after SetTextData has run.
                Dim PositionTextSolProps = Admin.AutoCad.PositionText.GetPositionTextSolProps(Trans, SanKindFormulaBox.TextList)
                SanKindFormulaBox.SetTextData(PositionTextSolProps)
            Next

            ' This sort replaces the position order. List.Sort is not stable, so boxes with equal
            ' names need not keep their top-to-bottom order.
            SanKindFormulaBoxList.Sort(Function(a, b) a.SanKindName.CompareTo(b.SanKindName))

            For Each SanKindFormulaBox In SanKindFormulaBoxList
                Dim TextData = SanKindFormulaBox.Data

                If TextData Is Nothing Then
                    Continue For
                End If
                ' Only tables with exactly five columns (indices 0 to 4) are written. Column 2
                ' holds the layer text and column 4 the formula text.
                If TextData.GetUpperBound(1) <> 4 Then
                    Continue For
                End If
                ' DuplicateLayer shows its message before the box is skipped. ReplaceAddress runs
                ' the same check on the same data, so it never stops early for a box that gets
                ' past this point.
                If DuplicateLayer(TextData) Then
                    Continue For
                End If

                ' Records are taken before ReplaceAddress rewrites the TextString values in column
                ' 4. ReplaceAddress gets this block's own first row, so the addresses it writes
                ' point inside the block.
                Dim SanRecordList = GetSanRecordList(TextData)
                ReplaceAddress(TextData, StartRow, StartCol)

                Dim SheetObjData = Admin.AutoCad.PositionText.GetExcelRangeData(TextData)
                ' rowCount is the last row index, not a count. A table of 3 rows gives 2, so the
                ' block spans StartRow to StartRow+2.
                Dim rowCount = SheetObjData.GetUpperBound(0)
                Dim nextRowStart = rowCount + 1
                Dim RowNumberStart = CStr(StartRow)
                Dim RowNumberEnd = CStr(StartRow + rowCount)
                ' The target range is three columns wide and Excel writes only the part of the
                ' array that fits, so only columns 0 to 2 of SheetObjData appear here. Column 4 is
                ' read below as the formula.
                SheetObj.Range(CodeColumnAlpha & RowNumberStart & ":" & SizeColumnAlpha & RowNumberEnd).Value = SheetObjData

                Dim Formulas = New Object(rowCount, 4) {}
                For nRow = 0 To rowCount
                    Dim Row = StartRow + nRow
                    Dim Formula As String = SheetObjData(nRow, 4)
                    ' Rows without formula text leave their Formulas row as Nothing, so those five
                    ' cells are written empty.
                    If String.IsNullOrWhiteSpace(Formula) Then
                        Continue For
                    End If
                    If Formula.StartsWith("=") Then
                        Formula = Formula.Remove(0, 1)
                    End If
                    ' Any leading '=' is removed and the expression is wrapped. For example,
                    ' "=C7*2" with DecCurrent 2 becomes "=ROUNDDOWN(C7*2,2)". Text without
                    ' references is wrapped in the same way.
                    Formula = "=ROUNDDOWN(" & Formula & "," & CStr(DecCurrent) & ")"

                    Dim SanRecord = SanRecordList(nRow)
                    Formulas(nRow, 0) = SanRecord.Code
                    Formulas(nRow, 1) = SanRecord.Name
                    Formulas(nRow, 2) = SanRecord.Size
                    Formulas(nRow, 3) = SanRecord.Unit
                    Formulas(nRow, 4) = Formula
                Next
                ' Formulas columns 0 to 4 map to StartCol+3 through StartCol+7. Code, Name, Size
                ' and Unit therefore fall in the text-formatted columns, and the formula falls in
                ' the last column.
                SheetObj.Range(UnitColumnAlpha & RowNumberStart & ":" & RemarkColumnAlpha & RowNumberEnd).Value = Formulas

                ' StartRow advances by rowCount+2. A 3-row block at row 5 fills rows 5 to 7, row 8
                ' stays blank, and the next block starts at row 9.
                StartRow += nextRowStart + 1
            Next
            SheetObj.Cells.EntireColumn.AutoFit()
            ' This is reached only when every box was processed without an exception.
            Written = True
        Catch ex As Exception
            Common.AutoCad.Util.ActivateApplication()
            Editor.WriteMessageError(CommandDescription, ex)
        Finally
            Common.Excel.RefreshOn(Excel)
            Common.Excel.ReleaseObject(SheetObj, False)
            Common.Excel.ReleaseObject(Workbook, False)
            ' The application object is released last, after the sheet and workbook taken from it.
            Common.Excel.ReleaseObject(Excel, True)
        End Try

        Return Written
    End Function

    ''' <summary>
    ''' Writes a single Data table and its records from the picked cell, filling record fields and
    ''' formulas cell by cell. It returns True whenever Excel was obtained, even after a cancel or a
    ''' caught error.
    ''' </summary>
    Private Function WriteExcelOld(Editor As Autodesk.AutoCAD.EditorInput.Editor, CommandDescription As String, Data As PositionText(,), SolPropList As List(Of MainSan.SanRecord)) As Boolean
        Dim Excel As Object = Nothing
        Dim Workbook As Object = Nothing
        Dim SheetObj As Object = Nothing
        If Not Common.Excel.GetOrCreateExcel(Excel, Workbook, SheetObj, False) Then
            Return False
        End If

        Dim DecCurrent As Integer = GetDecCurrent()

        Common.Excel.ActivateApplication(Excel)
        Try
            Dim StartCell As Object = Nothing

            Try
                StartCell = Excel.ActiveCell.Address
                StartCell = Excel.InputBox(Prompt:="시작 셀을 선택하세요!", Title:="셀 지정", [Default]:=StartCell, Type:=8)
            Catch ex As Exception
                Common.AutoCad.Util.ActivateApplication()
                MessageBox.Show(ex.Message)
            End Try

            If StartCell Is Nothing Then
                Exit Try
            End If

            If TypeOf StartCell Is Boolean Then
                Exit Try
            End If

            Common.Excel.RefreshOff(Excel)

            ' No DuplicateLayer check runs first here. If a layer number repeats, ReplaceAddress
            ' shows its message and leaves every formula unchanged, and writing still continues.
            ReplaceAddress(Data, StartCell.Row, StartCell.Column)

            Dim SheetObjData = Admin.AutoCad.PositionText.GetExcelRangeData(Data)

            Dim StartCol As Integer = StartCell.Column
            Dim StartRow As Integer = StartCell.Row
            Dim LastRowIndex = SheetObjData.GetUpperBound(0)
            Dim EndColNumberIndex = SheetObjData.GetUpperBound(1)

            Dim CodeColumnAlpha = Common.Excel.ColumntoAlpha(StartCol)
            Dim NameColumnAlpha = Common.Excel.ColumntoAlpha(StartCol + 1)
            Dim SizeColumnAlpha = Common.Excel.ColumntoAlpha(StartCol + 2)
            Dim UnitColumnAlpha = Common.Excel.ColumntoAlpha(StartCol + 3)
            Dim FormulaColumnAlpha = Common.Excel.ColumntoAlpha(StartCol + 6)
            Dim RemarkColumnAlpha = Common.Excel.ColumntoAlpha(StartCol + EndColNumberIndex)

            Dim RowNumberStart = CStr(StartRow)
            Dim RowNumberEnd = CStr(StartRow + LastRowIndex)

            ' Unlike WriteExcel, the text format here covers only the rows being written, not
            ' whole columns.
            SheetObj.Range(CodeColumnAlpha & RowNumberStart & ":" & NameColumnAlpha & RowNumberEnd).NumberFormatLocal = "@"
            SheetObj.Range(UnitColumnAlpha & RowNumberStart & ":" & FormulaColumnAlpha & RowNumberEnd).NumberFormatLocal = "@"

            SheetObj.Range(CodeColumnAlpha & RowNumberStart & ":" & SizeColumnAlpha & RowNumberEnd).Value = SheetObjData

            Dim RowCount = LastRowIndex + 1
            For nRow = 0 To LastRowIndex
                Dim Row = StartRow + nRow
                Dim Formula As String = SheetObjData(nRow, 4)
                If Not String.IsNullOrWhiteSpace(Formula) Then
                    If Formula.StartsWith("=") Then
                        Formula = Formula.Remove(0, 1)
                    End If
                    Formula = "=ROUNDDOWN(" & Formula & "," & CStr(DecCurrent) & ")"

                    ' Record fields go to StartCol+3 through StartCol+6 and the formula to
                    ' StartCol+7, which is the same layout WriteExcel produces with one range
                    ' write.
                    Dim SolProp = SolPropList(nRow)
                    SheetObj.Cells(Row, StartCol + 3).Value = SolProp.Code
                    SheetObj.Cells(Row, StartCol + 4).Value = SolProp.Name
                    SheetObj.Cells(Row, StartCol + 5).Value = SolProp.Size
                    SheetObj.Cells(Row, StartCol + 6).Value = SolProp.Unit
                    Dim FormulaRange = SheetObj.Cells(Row, StartCol + 7)
                    Try
                        FormulaRange.Value = Formula
                    Catch
                        ' If Excel rejects the formula, the same text is stored without its
                        ' leading '=', so it appears as plain text such as "ROUNDDOWN(C7*2,2)".
                        If Formula.StartsWith("=") Then
                            FormulaRange.Value = Formula.Remove(0, 1)
                        End If
                    End Try


                End If
            Next


            SheetObj.Cells.EntireColumn.AutoFit()
        Catch ex As Exception
            Common.AutoCad.Util.ActivateApplication()
            Editor.WriteMessageError(CommandDescription, ex)
        Finally
            Common.Excel.RefreshOn(Excel)
            Common.Excel.ReleaseObject(SheetObj, False)
            Common.Excel.ReleaseObject(Workbook, False)
            Common.Excel.ReleaseObject(Excel, True)
        End Try

        Return True
    End Function


    ''' <summary>
    ''' Returns True, after a message box, at the first layer number that appears twice in column 2.
    ''' Empty cells and layers that IsSolTypeLayer rejects are ignored, so a table with no such
    ''' layers passes.
    ''' </summary>
    Private Function DuplicateLayer(Data As PositionText(,)) As Boolean
        Dim LastRow = Data.GetUpperBound(0)
        Dim LastCol = Data.GetUpperBound(1)
        Dim DuplicateCheckDictionary = New Dictionary(Of Integer, Integer)
        Dim ColIndex = 2 'Layer
        For nRow = 0 To LastRow
            Dim Text = Data(nRow, ColIndex)
            If Text Is Nothing Then
                Continue For
            End If

            If Not Admin.AutoCad.Layer.IsSolTypeLayer(Text.Layer) Then
                Continue For
            End If

            Dim LayerNumber = Admin.AutoCad.Layer.GetNumberBySolTypeLayerName(Text.Layer)

            If DuplicateCheckDictionary.ContainsKey(LayerNumber) Then
                MessageBox.Show("값 문자의 레이어 중복되어 작성할 수 없습니다")
                Return True
            End If


            DuplicateCheckDictionary.Add(LayerNumber, nRow + 1)
        Next

        Return False
    End Function

    ''' <summary>
    ''' Maps each layer number in column 2 to its 1-based row. It then rewrites the column 4 texts
    ''' so that each _PatternText[n] token with a known n becomes the address of that row in the
    ''' column at StartCol+2.
    ''' </summary>
    Private Sub ReplaceAddress(Data As PositionText(,), StartRow As Integer, StartCol As Integer)
        Dim LastRow = Data.GetUpperBound(0)
        Dim LastCol = Data.GetUpperBound(1)

        Dim DuplicateCheckDictionary = New Dictionary(Of Integer, Integer)

        Dim ColIndex = 2 'Layer
        For nRow = 0 To LastRow
            Dim Text = Data(nRow, ColIndex)
            If Text Is Nothing Then
                Continue For
            End If

            If Not Admin.AutoCad.Layer.IsSolTypeLayer(Text.Layer) Then
                Continue For
            End If

            Dim LayerNumber = Admin.AutoCad.Layer.GetNumberBySolTypeLayerName(Text.Layer)

            If DuplicateCheckDictionary.ContainsKey(LayerNumber) Then
                MessageBox.Show("값 문자의 레이어 중복되어 작성할 수 없습니다")
                Return
            End If


            ' Storing nRow+1 makes TargetRow below equal to StartRow+nRow, which is the sheet row
            ' where that table row is written.
            DuplicateCheckDictionary.Add(LayerNumber, nRow + 1)
        Next


        Dim ColumnNumber = 4
        Dim FormulaColumn = Common.Excel.ColumntoAlpha(StartCol + 2)

        For nRow = 0 To LastRow
            Dim Text = Data(nRow, ColumnNumber)
            If Text Is Nothing Then
                Continue For
            End If

            Dim Formula = Text.TextString
            If String.IsNullOrWhiteSpace(Formula) Then
                Continue For
            End If

            Dim ContainsNumbers = GetPatternNumbers(Formula)
            Dim ReplaceYN = False

            For Each ContainsNumber In ContainsNumbers
                If DuplicateCheckDictionary.ContainsKey(ContainsNumber) Then
                    ' With StartRow 5 and layer 3 found at row index 2, the map holds 3, so
                    ' TargetRow is 3+5-1 = 7, the sheet row of index 2.
                    Dim TargetRow = DuplicateCheckDictionary(ContainsNumber) + StartRow - 1
                    ' The token includes the closing bracket, so replacing _PatternText[1] leaves
                    ' _PatternText[12] intact.
                    Dim Target = _PatternText & _ParenthesesLeft & ContainsNumber & _ParenthesesRight
                    Dim TargetCell = FormulaColumn & CStr(TargetRow)
                    If Formula.Contains(Target) Then
                        ReplaceYN = True
                        Formula = Formula.Replace(Target, TargetCell)
                    End If
                End If
            Next

            ' '=' is prepended only when a token was replaced. WriteExcel strips it again before
            ' wrapping the text in ROUNDDOWN.
            If ReplaceYN Then
                Data(nRow, ColumnNumber).TextString = "=" & Formula
            End If
        Next
    End Sub


    ''' <summary>
    ''' Splits on both brackets and keeps each distinct piece that parses as a whole Integer. For
    ''' _PatternText[1]+_PatternText[3]+5 the pieces are the prefix, 1, +prefix, 3 and +5, which
    ''' gives 1, 3 and 5 because TryParse accepts a leading sign. A number outside a token does no
    ''' harm, since ReplaceAddress replaces only whole tokens.
    ''' </summary>
    Private Function GetPatternNumbers(Expr As String) As List(Of Integer)
        Dim Texts = Expr.Split(_ParenthesesLeft, _ParenthesesRight)
        Dim Dic = New Dictionary(Of Integer, Boolean)

        For Each Text As String In Texts
            Dim IntValue As Integer
            If Integer.TryParse(Text, IntValue) Then
                If Not Dic.ContainsKey(IntValue) Then
                    Dic.Add(IntValue, True)
                End If
            End If
        Next

        ' An expression with no parsable piece yields an empty list, and ReplaceAddress then
        ' leaves that formula unchanged.
        If Dic.Count = 0 Then
            Return New List(Of Integer)
        End If

        Return Dic.Keys.ToList
    End Function


    Private Shared Function GetUserSelection() As SelectionSet
        Dim Editor = Application.DocumentManager.MdiActiveDocument.Editor

        ' Group code -4 marks the logical operators, 8 the layer and 0 the entity type. The filter
        ' therefore admits LWPOLYLINE entities on layer "-Sol-E1", or TEXT entities on any layer.
        Dim SelectionFilterList = New List(Of Autodesk.AutoCAD.DatabaseServices.TypedValue)
        SelectionFilterList.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(-4, "<or"))
        SelectionFilterList.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(-4, "<and"))
        SelectionFilterList.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(8, "-Sol-E1"))
        SelectionFilterList.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(0, "LWPolyline"))
        SelectionFilterList.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(-4, "and>"))
        SelectionFilterList.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(0, "Text"))
        SelectionFilterList.Add(New Autodesk.AutoCAD.DatabaseServices.TypedValue(-4, "or>"))

        Dim PromptSelectionOptions = New Autodesk.AutoCAD.EditorInput.PromptSelectionOptions With {
            .MessageForAdding = vbLf & "'-Sol-E1' 폴리선과 문자 선택: "
        }
        Dim SelectionFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(SelectionFilterList.ToArray)
        Dim PromptSelectionResult = Editor.GetSelection(PromptSelectionOptions, SelectionFilter)

        ' A cancel or any other non-OK status returns Nothing, which Run reports as a cancel.
        If PromptSelectionResult.Status <> PromptStatus.OK Then
            Return Nothing
        End If

        If PromptSelectionResult.Value.Count = 0 Then
            Return Nothing
        End If

        Return PromptSelectionResult.Value
    End Function

End Class
End Namespace
