' Exports rows of a flex grid to four targets: text entities in the active AutoCAD drawing, a
' fixed-width text file opened in Notepad, a new Excel worksheet, and the Access variable
' dictionary database. Every public method reads the grid handed to the constructor and returns a
' count, with 0 from most of them when they stop early. The AutoCAD export gathers rows into _Text
' records first and then appends them inside one transaction, so a failure leaves the drawing
' unchanged. The Excel methods share one late-bound sequence: start Excel with screen updates off,
' let a private pf writer fill a two-dimensional array and assign it to a range in one call, then
' restore the settings and release the COM objects. The dictionary exports add class, list and
' formula records, with GetAddClass supplying a uniquely named class.
Imports Autodesk.AutoCAD.Runtime

Namespace Prinevik.Cad

    ''' <summary>
    ''' Holds no state but the grid, so one instance can serve any of the outputs in any order;
    ''' nothing is cached between calls.
    ''' </summary>
    Friend Class GridOutput
#Region "분류목록 내보내기"
        ''' <summary>
        ''' Source of every export: the selection (SelectedRows, SelectedRow) and cell text
        ''' (TextMatrix) are read at call time, so each result reflects the grid as it stands when
        ''' an output method runs.
        ''' </summary>
        Private _Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

        ''' <summary>
        ''' 그리드 출력 클래스 생성자
        ''' </summary>
        Public Sub New(ByRef Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
            ' Only the reference is kept, so later edits to the grid show up in later exports.
            _Grid = Grid
        End Sub

        ''' <summary>
        ''' One pending text entity: Output fills these while it walks the rows and creates the
        ''' DBText objects only after the walk ends.
        ''' </summary>
        Private Class _Text
            Public LayerName As String
            Public TextStyleId As Autodesk.AutoCAD.DatabaseServices.ObjectId
            Public ColorIndex As Integer
            Public TextString As String
            Public Height As Double
            Public Position As Autodesk.AutoCAD.Geometry.Point3d
        End Class

        ''' <summary>
        ''' 현재 그리드를 CAD 블록으로 출력한다.
        ''' </summary>
        Public Function Output(IsNoDuplication As Boolean) As Integer
            Dim CommandName As String = "그리드 블록 내보내기(레이어)"
            ' Everything runs against the active document's database inside one transaction; if
            ' the method leaves without Commit, the Finally disposes the transaction and every
            ' layer, text style and text created in this run is discarded.
            With Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
                Dim AutoCAD_Editor = .Editor() : Dim ThisDrawing = AutoCAD_Editor.Document.Database
                Dim objTransaction = ThisDrawing.TransactionManager.StartTransaction() : Dim OutputCount As Integer = 0
                Try
                    Dim Separators = Sol.SolDatabase.gfConfigSeps()
                    ' Without a configured separator set nothing is exported; the Return inside
                    ' Try still runs the Finally, which drops the uncommitted transaction.
                    If Separators Is Nothing Then Return 0
                    Dim Sep3 As String = Separators(0) : Dim Sep4 As String = Separators(1) : Dim Sep5 As String = Separators(2)
                    Dim SCREENSIZE As Autodesk.AutoCAD.Geometry.Point2d = Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("SCREENSIZE")
                    Dim VIEWSIZE As Double = Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("VIEWSIZE")
                    Dim VIEWCTR As Autodesk.AutoCAD.Geometry.Point3d = Autodesk.AutoCAD.ApplicationServices.Core.Application.GetSystemVariable("VIEWCTR")
                    ' ViewScale is the visible width in drawing units: the screen's aspect ratio
                    ' times VIEWSIZE, the visible height. With a 1600 by 900 pixel screen,
                    ' VIEWSIZE 900 and VIEWCTR (0,0), the width is 1600 and the top-left corner of
                    ' the view is (-800, 450).
                    Dim ViewScale As Double = SCREENSIZE.X / SCREENSIZE.Y * VIEWSIZE
                    Dim RectangleLeftTop = New Autodesk.AutoCAD.Geometry.Point2d(VIEWCTR.X - ViewScale / 2.0, VIEWCTR.Y + VIEWSIZE / 2.0)
                    ' Texts start from the top-left corner of the current view, so the output
                    ' appears at the visible upper edge whatever the zoom; the style id from
                    ' SolTextStyle is shared by every text written.
                    Dim ExportPoint = New Autodesk.AutoCAD.Geometry.Point3d(RectangleLeftTop.X, RectangleLeftTop.Y, 0) : Dim TextStylePrinevikArialId = cytalia.Admin.AutoCad.SolTextStyle.CreateStyleSolArial(objTransaction, ThisDrawing.TextStyleTableId)
                    Dim LayerTable = CType(objTransaction.GetObject(ThisDrawing.LayerTableId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.LayerTable)
                    ' Layers may be added for every row, and texts go to the current space (model
                    ' space or the active layout), so both tables are opened for write.
                    Dim Btr = CType(objTransaction.GetObject(ThisDrawing.CurrentSpaceId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.BlockTableRecord)
                    ' One interval of 200 sets both the text height and half the spacing between
                    ' lines; column indexes are resolved once through gfGridCol before the row
                    ' loop.
                    Dim VerticalInterval As Double = 200 : Dim ColProperty As Integer = Sol.SolGrid.gfGridCol(_Grid, "속성") : Dim ColCode As Integer = Sol.SolGrid.gfGridCol(_Grid, "자재코드") : Dim ColName As Integer = Sol.SolGrid.gfGridCol(_Grid, "명칭") : Dim ColSize As Integer = Sol.SolGrid.gfGridCol(_Grid, "규격") : Dim ColUnit As Integer = Sol.SolGrid.gfGridCol(_Grid, "단위") : Dim ColSan As Integer = Sol.SolGrid.gfGridCol(_Grid, "산식") : Dim ColElement As Integer = Sol.SolGrid.gfGridCol(_Grid, "요소")
                    ' The first baseline sits one interval below the view's top edge; in the
                    ' example above that is y = 250.
                    Dim ItemStartX As Double = ExportPoint.X : Dim ItemStartY As Double = ExportPoint.Y - VerticalInterval : Dim ItemStartZ As Double = ExportPoint.Z
                    ' CopyCheck serves only as a set of element texts already written when
                    ' IsNoDuplication is on; its Integer values are never read.
                    Dim CollectionList As New List(Of _Text) : Dim CopyCheck As New Dictionary(Of String, Integer)
                    With _Grid
                        ' Declared outside the loop, so a row whose property is not 3, 4 or 5
                        ' keeps the separator chosen for the previous row. Assigning the String
                        ' separators to this Char keeps only their first character.
                        Dim CheckProperty As Char
                        For c As Integer = 0 To .SelectedRows - 1
                            Dim r As Integer = .SelectedRow(c) : Dim AssemBL As Char = .TextMatrix(r, ColProperty)
                            Select Case AssemBL
                                Case "4"c : CheckProperty = Sep4
                                Case "5"c : CheckProperty = Sep5
                                Case "3"c : CheckProperty = Sep3
                            End Select
                            Dim Code As String = .TextMatrix(r, ColCode)
                            Dim ItemName As String = If(.TextMatrix(r, ColName) Is Nothing, "", .TextMatrix(r, ColName))
                            Dim ItemSize As String = If(.TextMatrix(r, ColSize) Is Nothing, "", .TextMatrix(r, ColSize))
                            Dim ItemUnit As String = If(.TextMatrix(r, ColUnit) Is Nothing, "", .TextMatrix(r, ColUnit))
                            Dim Sanship As String = If(.TextMatrix(r, ColSan) Is Nothing, "", .TextMatrix(r, ColSan)) : Sanship = Sanship.Trim()
                            Dim ElementName As String = If(.TextMatrix(r, ColElement) Is Nothing, "", .TextMatrix(r, ColElement)) : ElementName = ElementName.Trim()
                            ' The separator and line breaks are stripped before the values are
                            ' joined so they cannot split the layer name; GetLayerCheckName then
                            ' gets the cleaned part. Code is used as read, without this cleaning.
                            ItemName = cytalia.Common.AutoCad.LayerTool.GetLayerCheckName(ItemName.Replace(CheckProperty, "").Replace(vbCr, "").Replace(vbLf, ""))
                            ItemSize = cytalia.Common.AutoCad.LayerTool.GetLayerCheckName(ItemSize.Replace(CheckProperty, "").Replace(vbCr, "").Replace(vbLf, ""))
                            ItemUnit = cytalia.Common.AutoCad.LayerTool.GetLayerCheckName(ItemUnit.Replace(CheckProperty, "").Replace(vbCr, "").Replace(vbLf, ""))
                            ' With separator '#', code A01, name Wall, size 200 and unit m2 (left
                            ' unchanged by GetLayerCheckName) the layer is '#A01#Wall#200#m2#'.
                            Dim LayerName As String = CheckProperty & Code & CheckProperty & ItemName & CheckProperty & ItemSize & CheckProperty & ItemUnit & CheckProperty
                            ' Colors cycle through ACI 1 to 255 by selection position: c = 0 gives
                            ' 1, c = 254 gives 255 (remainder 0 is mapped to 255), c = 255 gives 1
                            ' again; 0 would mean ByBlock.
                            Dim ColorIndex As Integer = (c + 1) Mod 255 : If ColorIndex = 0 Then ColorIndex = 255
                            ' The layer is created before the duplicate check, so rows skipped
                            ' below still get their layer in the drawing.
                            cytalia.Admin.AutoCad.Layer.CreateLayer(objTransaction, ThisDrawing, LayerTable, LayerName, ColorIndex)
                            ' Duplicates are judged by the trimmed element text alone; the first
                            ' row with a given text wins, and an empty text counts too,
                            ' suppressing every later empty one.
                            If IsNoDuplication = True Then
                                If CopyCheck.ContainsKey(ElementName) = True Then
                                    Continue For
                                Else
                                    CopyCheck.Add(ElementName, 0)
                                End If
                            End If
                            ' Each kept row moves the next baseline down two intervals (400),
                            ' leaving one text height of gap between lines; skipped rows leave no
                            ' gap.
                            Dim NewText As New _Text : NewText.LayerName = LayerName : NewText.TextStyleId = TextStylePrinevikArialId : NewText.ColorIndex = ColorIndex : NewText.TextString = ElementName : NewText.Height = VerticalInterval : NewText.Position = New Autodesk.AutoCAD.Geometry.Point3d(ItemStartX, ItemStartY, ItemStartZ) : ItemStartY -= VerticalInterval * 2
                            CollectionList.Add(NewText)
                        Next
                        ' Entities are created only after every row was read; OutputCount
                        ' therefore counts texts actually appended, not selected rows.
                        For Each Item In CollectionList
                            OutputCount += 1
                            Dim ElementText As New Autodesk.AutoCAD.DatabaseServices.DBText
                            ' AppendEntity followed by AddNewlyCreatedDBObject(…, True) hands the
                            ' new text to the transaction, which commits or discards it together
                            ' with the layers; the style is set through Version.SetTextStyleId.
                            ElementText.Layer = Item.LayerName : cytalia.Common.AutoCad.Version.SetTextStyleId(ElementText, Item.TextStyleId) : ElementText.ColorIndex = Item.ColorIndex : ElementText.TextString = Item.TextString : ElementText.Height = Item.Height : ElementText.Position = Item.Position : Btr.AppendEntity(ElementText) : objTransaction.AddNewlyCreatedDBObject(ElementText, True)
                        Next
                        CopyCheck.Clear() : CopyCheck = Nothing : CollectionList.Clear() : CollectionList = Nothing
                    End With
                    ' Commit comes only after all texts are appended; the returned value and the
                    ' message both give the number of texts written.
                    objTransaction.Commit() : AutoCAD_Editor.WriteMessage(vbLf & CommandName & " 완료! (" & OutputCount.ToString() & " 개 블록)") : Return OutputCount
                Catch ex As System.Exception
                    ' Any exception leaves the transaction uncommitted, so the Finally disposal
                    ' rolls back every layer and text of this run and 0 is returned.
                    AutoCAD_Editor.WriteMessage(vbLf & CommandName & vbLf & "오류! " & ex.Message) : Return 0
                Finally
                    objTransaction.Dispose()
                End Try
            End With
        End Function
#End Region

#Region "현재 그리드를 노트패드로 출력한다."

        ''' <summary>
        ''' Writes the selected rows as fixed-width columns to a temporary text file in the Korean
        ''' encoding, opens it in Notepad and returns the number of rows written.
        ''' </summary>
        Public Function Output_Notepad() As Integer
            Dim TextBuilder As New System.Text.StringBuilder
            ' LeftColCount is the last index, not a count: indexes 0 to 6 cover the seven names
            ' below.
            Dim LeftColCount As Integer = 6
            Dim EndRow As Integer = _Grid.SelectedRows - 1
            With _Grid
                Dim ColNumberList() As String = {"자재코드", "명칭", "규격", "단위", "요소", "색상", "산식"}
                Dim ColNumbers(LeftColCount) As Integer
                For c As Integer = 0 To LeftColCount
                    ColNumbers(c) = Sol.SolGrid.gfGridCol(_Grid, ColNumberList(c))
                Next
                ' Widths in bytes of the Korean encoding, matched by position to ColNumberList:
                ' code 11, name 40, size 40, unit 10, element 11, color 3, formula 40.
                Dim ColLens() As Integer = {11, 40, 40, 10, 11, 3, 40}
                Dim Buffer() As Byte
                For r As Integer = 0 To EndRow
                    Dim row As Integer = .SelectedRow(r)
                    For c As Integer = 0 To LeftColCount
                        Dim ColNum As Integer = ColNumbers(c)
                        Dim ColLen As Integer = ColLens(c)
                        Dim GridText As String = .TextMatrix(row, ColNum)
                        Buffer = cytalia.Common.Windows.Text.EncodingKorean().GetBytes(GridText)
                        ' Truncation works on the encoded bytes: a longer value is cut to ColLen
                        ' bytes, a shorter one is padded with zero bytes.
                        Array.Resize(Buffer, ColLen) '바이트 수에 맞추어 재할당
                        ' Decoding the resized buffer and trimming null characters removes the
                        ' zero padding, leaving at most ColLen bytes of text.
                        GridText = cytalia.Common.Windows.Text.EncodingKorean().GetString(Buffer).Trim(ControlChars.NullChar)
                        ' Padding to ColLen uses gfLenH for the current width; fields are joined
                        ' by one space and the last field of a row ends with CRLF.
                        GridText = GridText & StrDup(ColLen - PrinevikGeneral.gfLenH(GridText), " ") '빈 문자열로 보충
                        If c = LeftColCount Then
                            TextBuilder.Append(GridText & vbCrLf)
                        Else
                            TextBuilder.Append(GridText & " ")
                        End If
                    Next
                Next
            End With
            Dim TmpPath As String = Sol.SolGlobal.gTmpPath & "\Notepad_tmp.txt"
            ' Any earlier temporary file is removed first, and the writer below opens with append
            ' False, so the file holds only this export.
            If IO.File.Exists(TmpPath) = True Then IO.File.Delete(TmpPath)
            With My.Computer.FileSystem.OpenTextFileWriter(TmpPath, False, cytalia.Common.Windows.Text.EncodingKorean())
                .Write(TextBuilder.ToString()) : .Close()
            End With
            TextBuilder.Length = 0 : TextBuilder = Nothing
            ' Notepad is started without waiting, so the file stays in the temporary path after
            ' return.
            Process.Start("notepad.exe", TmpPath)
            ' Counts selected rows, including rows whose cells were all empty.
            Return EndRow + 1
        End Function

#End Region

#Region "현재 그리드를 엑셀로 출력한다."
        ''' <summary>
        ''' Starts a new Excel instance through late-bound COM, writes the selected rows through
        ''' pfWriteExcel into a freshly added sheet and returns their count; returns 0 with a
        ''' message box when Excel cannot be started.
        ''' </summary>
        Public Function Output_Excel(ByVal SheetName As String) As Integer
            Dim xlApp, xlBook, xlSheet As Object
            Try
                xlApp = CreateObject("Excel.Application")
            Catch ex As System.Exception
                MsgBox("엑셀을 열 수 없습니다.")
                Return 0
            End Try
            With xlApp
                ' Screen updating, events and alerts stay off during the bulk write and are
                ' switched back on only after the data is in place.
                .ScreenUpdating = False : .EnableEvents = False : .DisplayAlerts = False
            End With
            ' SheetsInNewWorkbook is set before Workbooks.Add so the new workbook starts with a
            ' single sheet; Worksheets.Add then inserts the sheet that receives the data.
            xlApp.SheetsInNewWorkbook = 1 : xlBook = xlApp.Workbooks.Add : xlSheet = xlBook.Worksheets.Add

            Dim TotalCount As Integer
            With xlSheet
                ' A Nothing or empty name leaves Excel's default sheet name.
                If SheetName IsNot Nothing AndAlso SheetName.Length <> 0 Then .Name = SheetName
                .Activate()
                TotalCount = pfWriteExcel(xlSheet)
                cytalia.Common.Excel.ReleaseObject(xlSheet, False)
            End With
            ' ActivateApplication receives the application while screen updating is still off; the
            ' settings are restored right after.
            cytalia.Common.Excel.ActivateApplication(xlApp)
            With xlApp
                .ScreenUpdating = True : .EnableEvents = True : .DisplayAlerts = True
            End With
            cytalia.Common.Excel.ReleaseObject(xlSheet, False)
            cytalia.Common.Excel.ReleaseObject(xlBook, False)
            cytalia.Common.Excel.ReleaseObject(xlApp, True)
            Return TotalCount
        End Function

        ''' <summary>
        ''' Same sequence as Output_Excel, but pfWriteExcelDefault copies the whole grid, every row
        ''' and column, regardless of selection.
        ''' </summary>
        Public Function Output_Excel_Default(ByVal SheetName As String) As Integer
            Dim xlApp, xlBook, xlSheet As Object
            Try
                xlApp = CreateObject("Excel.Application")
            Catch ex As System.Exception
                MsgBox("엑셀을 열 수 없습니다.")
                Return 0
            End Try
            With xlApp
                .ScreenUpdating = False : .EnableEvents = False : .DisplayAlerts = False
            End With
            xlApp.SheetsInNewWorkbook = 1 : xlBook = xlApp.Workbooks.Add() : xlSheet = xlBook.Worksheets.Add
            Dim TotalCount As Integer
            With xlSheet
                If SheetName IsNot Nothing AndAlso SheetName.Length <> 0 Then .Name = SheetName
                .Activate()
                TotalCount = pfWriteExcelDefault(xlSheet)
                cytalia.Common.Excel.ReleaseObject(xlSheet, False)
            End With
            cytalia.Common.Excel.ActivateApplication(xlApp)
            With xlApp
                .ScreenUpdating = True : .EnableEvents = True : .DisplayAlerts = True
            End With
            cytalia.Common.Excel.ReleaseObject(xlSheet, False)
            cytalia.Common.Excel.ReleaseObject(xlBook, False)
            cytalia.Common.Excel.ReleaseObject(xlApp, True)
            Return TotalCount
        End Function


        ''' <summary>
        ''' Exports the rows chosen by GridRange: column A is hidden, A:D and J:L are formatted as
        ''' text before the data arrives, and InsertMacroAutoCADLocate is given the workbook and
        ''' sheet.
        ''' </summary>
        Public Function Output_Excel_Analyze(ByVal SheetName As String, GridRange As cytalia.Common.CFlexGrid.Range) As Integer
            Dim xlApp, xlBook, xlSheet As Object
            Try
                xlApp = CreateObject("Excel.Application")
            Catch ex As System.Exception
                MsgBox("엑셀을 열 수 없습니다.")
                Return 0
            End Try
            xlApp.ScreenUpdating = False : xlApp.EnableEvents = False : xlApp.DisplayAlerts = False
            xlApp.SheetsInNewWorkbook = 1 : xlBook = xlApp.Workbooks.Add : xlSheet = xlBook.Worksheets.Add
            Dim TotalCount As Integer
            With xlSheet
                If SheetName IsNot Nothing AndAlso SheetName.Length <> 0 Then .Name = SheetName
                .Activate()
                ' Text format ('@') must be set before the values are written; otherwise Excel
                ' converts them as it stores them, so a code '007' would become 7.
                .Cells.Columns("A:A").EntireColumn.Hidden = True : .Range("A:D").NumberFormatLocal = "@" : .Range("J:L").NumberFormatLocal = "@" : Admin.Excel.InsertMacroAutoCADLocate(xlBook, xlSheet)
                TotalCount = pfWriteExcelAnalyze(xlSheet, GridRange)
                cytalia.Common.Excel.ReleaseObject(xlSheet, False)
            End With
            cytalia.Common.Excel.ActivateApplication(xlApp)
            With xlApp
                .ScreenUpdating = True : .EnableEvents = True : .DisplayAlerts = True
            End With
            cytalia.Common.Excel.ReleaseObject(xlSheet, False)
            cytalia.Common.Excel.ReleaseObject(xlBook, False)
            cytalia.Common.Excel.ReleaseObject(xlApp, True)
            Return TotalCount
        End Function

        ''' <summary>
        ''' Variant of the analysis export that writes six chosen grid columns; column A is hidden,
        ''' and A:B and F are formatted as text before writing.
        ''' </summary>
        Public Function Output_Excel_AnalyzePart(ByVal SheetName As String, GridRange As cytalia.Common.CFlexGrid.Range) As Integer
            Dim xlApp, xlBook, xlSheet As Object
            Try
                xlApp = CreateObject("Excel.Application")
            Catch ex As System.Exception
                MsgBox("엑셀을 열 수 없습니다.")
                Return 0
            End Try
            xlApp.ScreenUpdating = False : xlApp.EnableEvents = False : xlApp.DisplayAlerts = False
            xlApp.SheetsInNewWorkbook = 1 : xlBook = xlApp.Workbooks.Add : xlSheet = xlBook.Worksheets.Add

            Dim TotalCount As Integer
            With xlSheet
                If SheetName IsNot Nothing AndAlso SheetName.Length <> 0 Then .Name = SheetName
                .Activate()
                .Cells.Columns("A:A").EntireColumn.Hidden = True : .Range("A:B").NumberFormatLocal = "@" : .Range("F:F").NumberFormatLocal = "@"
                Admin.Excel.InsertMacroAutoCADLocate(xlBook, xlSheet)
                TotalCount = pfWriteExcelAnalyzePart(xlSheet, GridRange)
                cytalia.Common.Excel.ReleaseObject(xlSheet, False)
            End With
            cytalia.Common.Excel.ActivateApplication(xlApp)
            With xlApp
                .ScreenUpdating = True : .EnableEvents = True : .DisplayAlerts = True
            End With
            cytalia.Common.Excel.ReleaseObject(xlSheet, False)
            cytalia.Common.Excel.ReleaseObject(xlBook, False)
            cytalia.Common.Excel.ReleaseObject(xlApp, True)
            Return TotalCount
        End Function

        ''' <summary>
        ''' 엑셀에 현재 그리드를 출력한다.
        ''' </summary>
        Private Function pfWriteExcel(ByRef sWS As Object) As Integer
            ' One array row per selected row and seven columns (indexes 0 to 6); an Object array
            ' lets Excel take the whole block in a single Range assignment instead of one COM call
            ' per cell.
            Dim LeftColCount As Integer = 6 : Dim EndRow As Integer = _Grid.SelectedRows - 1 : Dim DataArray(EndRow, LeftColCount) As Object
            With _Grid
                Dim ColNumberList() As String = {"자재코드", "명칭", "규격", "단위", "요소", "색상", "산식"}
                Dim ColNumbers(LeftColCount) As Integer
                For c As Integer = 0 To LeftColCount
                    ColNumbers(c) = Sol.SolGrid.gfGridCol(_Grid, ColNumberList(c))
                Next
                ' Array row r holds the r-th selected row, so the sheet follows selection order
                ' with no header row.
                For r As Integer = 0 To EndRow
                    Dim row As Integer = .SelectedRow(r)
                    For c As Integer = 0 To LeftColCount
                        Dim ColNum As Integer = ColNumbers(c)
                        DataArray(r, c) = .TextMatrix(row, ColNum)
                    Next
                Next
            End With
            With sWS
                ' Column 7 is the last; with 3 selected rows the target runs from A1 to the
                ' seventh column of row 3, exactly the array's size.
                Dim EndColumn As String = cytalia.Common.Excel.ColumntoAlpha(LeftColCount + 1)
                Try
                    ' An exception from the assignment is caught and discarded, so the function
                    ' still returns the selected row count.
                    .Range("A1:" & EndColumn & CType(EndRow + 1, String)).Value = DataArray
                Catch ex As System.Exception
                Finally
                    DataArray = Nothing
                End Try
                ' Selecting all cells for AutoFit and then A1 leaves the widths fitted and the
                ' cursor at the top left.
                .Cells.Select() : .Cells.EntireColumn.AutoFit() : .Cells(1, 1).Select()
            End With
            Return EndRow + 1
        End Function

        Private Function pfWriteExcelDefault(ByRef sWS As Object) As Integer
            ' Cols and Rows are last indexes; the array spans the full grid, so fixed header rows
            ' and columns are exported too.
            Dim Cols As Integer = _Grid.Cols - 1 : Dim Rows As Integer = _Grid.Rows - 1 : Dim DataArray(Rows, Cols) As Object
            With _Grid
                For r As Integer = 0 To Rows
                    For c As Integer = 0 To Cols
                        DataArray(r, c) = .TextMatrix(r, c)
                    Next
                Next
            End With
            With sWS
                Dim EndColumn As String = cytalia.Common.Excel.ColumntoAlpha(Cols + 1)
                Try
                    .Range("A1:" & EndColumn & CType(Rows + 1, String)).Value = DataArray
                Catch ex As System.Exception
                Finally
                    DataArray = Nothing
                End Try
                .Cells.Select() : .Cells.EntireColumn.AutoFit() : .Cells(1, 1).Select()
            End With
            ' Returns the grid's total row count, header rows included.
            Return Rows + 1
        End Function

        ''' <summary>
        ''' 엑셀에 현재 그리드를 출력한다.
        ''' </summary>
        Private Function pfWriteExcelAnalyze(ByVal WS As Object, GridRange As cytalia.Common.CFlexGrid.Range) As Integer
            ' GetRowList turns GridRange into grid row numbers; an empty list ends the export
            ' before any array is built, leaving the new sheet blank.
            Dim RowsList As List(Of Integer) = cytalia.Common.CFlexGrid.GetRowList(_Grid, GridRange, True)
            If RowsList.Count = 0 Then Return 0
            ' Grid column 0 is left out: array column c takes grid column c + 1, so a 12-column
            ' grid yields 11 sheet columns.
            Dim LeftColCount As Integer = _Grid.Cols - 2 : Dim EndRow As Integer = RowsList.Count - 1 : Dim DataArray(EndRow, LeftColCount) As Object
            With _Grid
                ' Index packs the listed rows into consecutive sheet rows even when the grid rows
                ' are not adjacent.
                Dim Index As Integer = -1
                For Each r As Integer In RowsList
                    Index += 1
                    For c As Integer = 0 To LeftColCount
                        DataArray(Index, c) = .TextMatrix(r, c + 1)
                    Next
                Next
            End With
            With WS
                Dim EndColumn As String = cytalia.Common.Excel.ColumntoAlpha(LeftColCount + 1)
                Try
                    .Range("A1:" & EndColumn & CType(EndRow + 1, String)).Value = DataArray
                Catch ex As System.Exception
                Finally
                    DataArray = Nothing
                End Try
                .Cells.Select() : .Cells.EntireColumn.AutoFit() : .Cells(1, 1).Select()
            End With
            Return EndRow + 1
        End Function

        Private Function pfWriteExcelAnalyzePart(ByVal WS As Object, GridRange As cytalia.Common.CFlexGrid.Range) As Integer
            Dim RowsList As List(Of Integer) = cytalia.Common.CFlexGrid.GetRowList(_Grid, GridRange, True)
            If RowsList.Count = 0 Then Return 0
            ' Six grid columns are copied by position into sheet columns A to F: grid 1, 2, 5, 6,
            ' 8 and 11. Positions, not column names, decide what is exported, so reordering grid
            ' columns changes the output.
            Dim EndRow As Integer = RowsList.Count - 1 : Dim DataArray(EndRow, 5) As Object
            With _Grid
                Dim Index As Integer = -1
                For Each r As Integer In RowsList
                    Index += 1
                    DataArray(Index, 0) = .TextMatrix(r, 1)
                    DataArray(Index, 1) = .TextMatrix(r, 2)
                    DataArray(Index, 2) = .TextMatrix(r, 5)
                    DataArray(Index, 3) = .TextMatrix(r, 6)
                    DataArray(Index, 4) = .TextMatrix(r, 8)
                    DataArray(Index, 5) = .TextMatrix(r, 11)
                Next
            End With
            With WS
                Try
                    ' The range is always A to F, matching the six array columns; 4 rows target
                    ' A1:F4.
                    .Range("A1:F" & EndRow + 1).Value = DataArray
                Catch ex As System.Exception
                Finally
                    DataArray = Nothing
                End Try
                .Cells.Select() : .Cells.EntireColumn.AutoFit() : .Cells(1, 1).Select()
            End With
            Return EndRow + 1
        End Function

#End Region

#Region "Anycad 변수사전으로 출력한다."
        ''' <summary>
        ''' Anycad 변수사전으로 출력한다.
        ''' </summary>
        Public Function Output_VarDic() As Integer
            ' Adds each selected row whose code is not yet in the dictionary's 목록 table, under one
            ' newly created class, with a matching 산식 record, and returns how many list records
            ' were added.
            Dim FileName As String = RalriLia.mRalriLiaAutoCAD.gfGetVarDicFile()
            ' An empty file name means no dictionary was chosen, so nothing is opened.
            If FileName.Length = 0 Then Return 0
            Dim db As Microsoft.Office.Interop.Access.Dao.Database = Nothing : Dim VariantClassRS As Microsoft.Office.Interop.Access.Dao.Recordset = Nothing
            Dim VariantUnitsRS As Microsoft.Office.Interop.Access.Dao.Recordset = Nothing : Dim VariantExpressionRS As Microsoft.Office.Interop.Access.Dao.Recordset = Nothing
            Try
                ' The schema upgrade runs before opening; a False result exits with 0 before any
                ' recordset exists.
                If Sol.SolDatabase.gfUpgradeVarDicDB(FileName) = False Then Return 0
                db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(FileName)
                VariantClassRS = db.OpenRecordset("분류") : VariantUnitsRS = db.OpenRecordset("목록") : VariantExpressionRS = db.OpenRecordset("산식")
            Catch ex As System.Exception
                ' On a failure while opening, whatever was already opened is closed before
                ' returning 0.
                If VariantClassRS IsNot Nothing Then VariantClassRS.Close() : VariantClassRS = Nothing
                If VariantUnitsRS IsNot Nothing Then VariantUnitsRS.Close() : VariantUnitsRS = Nothing
                If VariantExpressionRS IsNot Nothing Then VariantExpressionRS.Close() : VariantExpressionRS = Nothing
                If db IsNot Nothing Then db.Close() : db = Nothing : Return 0
                Return 0
            End Try
            ' A new class under the default name is added on every call, before any row is
            ' checked, so a run that adds no list record still leaves an empty class. A missing
            ' FormulaEntryEditOption property is created with value 2, which selects the Case Else
            ' layout below.
            Dim AddClassKey As Integer = GetAddClass(VariantClassRS, "") : If PrinevikGeneral.gfIsThere(db.Properties, "FormulaEntryEditOption") = False Then db.Properties.Append(db.CreateProperty("FormulaEntryEditOption", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbInteger, 2))
            Dim FormulaEntryEditOption As Integer = db.Properties("FormulaEntryEditOption").Value : Dim ColCode As Integer = Sol.SolGrid.gfGridCol(_Grid, "자재코드") : Dim ColName As Integer = Sol.SolGrid.gfGridCol(_Grid, "명칭") : Dim ColSize As Integer = Sol.SolGrid.gfGridCol(_Grid, "규격") : Dim ColUnit As Integer = Sol.SolGrid.gfGridCol(_Grid, "단위") : Dim ColElement As Integer = Sol.SolGrid.gfGridCol(_Grid, "요소") : Dim ColSan As Integer = Sol.SolGrid.gfGridCol(_Grid, "산식")
            ' Seek needs a current index; 목록 is searched through its 명칭 index, and the grid code
            ' is what gets stored in 명칭.
            Dim UnitScreenSeq As Integer = 0 : VariantUnitsRS.Index = "명칭"
            Try
            With _Grid
                For cec As Integer = 0 To .SelectedRows - 1
                    Dim row As Integer = .SelectedRow(cec)
                    Dim Code As String = .TextMatrix(row, ColCode)
                    Dim ItemName As String = If(.TextMatrix(row, ColName) Is Nothing, "", .TextMatrix(row, ColName))
                    Dim ItemSize As String = If(.TextMatrix(row, ColSize) Is Nothing, "", .TextMatrix(row, ColSize))
                    Dim ItemUnit As String = If(.TextMatrix(row, ColUnit) Is Nothing, "", .TextMatrix(row, ColUnit))
                    Dim Sanship As String = If(.TextMatrix(row, ColSan) Is Nothing, "", .TextMatrix(row, ColSan)) : Sanship = Sanship.Trim
                    Dim ElementName As String = If(.TextMatrix(row, ColElement) Is Nothing, "", .TextMatrix(row, ColElement)) : ElementName = ElementName.Trim
                    ' A code already in 목록, from an earlier run or from a previous row of this
                    ' selection, is skipped and not counted.
                    VariantUnitsRS.Seek("=", Code)
                    If VariantUnitsRS.NoMatch = True Then
                        UnitScreenSeq += 1
                        ' The auto-number 키 is read between AddNew and Update, where the Jet
                        ' engine already provides it, and links the 산식 record below. 화면순서 numbers
                        ' the new list records 1, 2, 3 within the new class.
                        VariantUnitsRS.AddNew() : VariantUnitsRS.Fields("분류키").Value = AddClassKey : Dim VariantUnitsKey As Integer = CType(VariantUnitsRS.Fields("키").Value, Integer) : VariantUnitsRS.Fields("명칭").Value = Code : VariantUnitsRS.Fields("화면순서").Value = UnitScreenSeq : VariantUnitsRS.Update(1, False)
                        VariantExpressionRS.AddNew() : VariantExpressionRS.Fields("목록키").Value = VariantUnitsKey : VariantExpressionRS.Fields("산식").Value = Sanship : VariantExpressionRS.Fields("요소").Value = ElementName : VariantExpressionRS.Fields("화면순서").Value = 1
                        ' The option decides how name and size fill 부위 and 명칭: with name Wall and
                        ' size 200, option 1 gives '' and '200', option 3 gives 'Wall' and '200',
                        ' any other value gives '' and 'Wall / 200'.
                        Select Case FormulaEntryEditOption
                            Case 1
                                VariantExpressionRS.Fields("부위").Value = ""
                                VariantExpressionRS.Fields("명칭").Value = ItemSize
                            Case 3
                                VariantExpressionRS.Fields("부위").Value = ItemName
                                VariantExpressionRS.Fields("명칭").Value = ItemSize
                            Case Else
                                VariantExpressionRS.Fields("부위").Value = ""
                                VariantExpressionRS.Fields("명칭").Value = ItemName & " / " & ItemSize
                        End Select
                        VariantExpressionRS.Update(1, False)
                    End If
                Next
            End With
            Finally
            ' Recordsets and the database are closed on every exit from the loop, including a
            ' failed Seek or Update; the exception then still leaves the method.
            If VariantExpressionRS IsNot Nothing Then VariantExpressionRS.Close() : VariantExpressionRS = Nothing
            If VariantUnitsRS IsNot Nothing Then VariantUnitsRS.Close() : VariantUnitsRS = Nothing
            If VariantClassRS IsNot Nothing Then VariantClassRS.Close() : VariantClassRS = Nothing
            If db IsNot Nothing Then db.Close() : db = Nothing
            End Try
            ' Equals the number of new list records, since the counter grows only in the NoMatch
            ' branch.
            Return UnitScreenSeq
        End Function


        ''' <summary>
        ''' Anycad 변수사전으로 출력한다.
        ''' </summary>
        Public Function Output_VarDicByList(ByRef SanDicRS As Microsoft.Office.Interop.Access.Dao.Recordset) As Integer
            ' For each selected row, the row's 키 selects a group of SanDicRS records; each group
            ' gets its own class named after the row, and codes not yet in 목록 are added as in
            ' Output_VarDic.
            Dim FileName As String = RalriLia.mRalriLiaAutoCAD.gfGetVarDicFile()
            If FileName.Length = 0 Then Return 0
            Dim db As Microsoft.Office.Interop.Access.Dao.Database = Nothing : Dim VariantClassRS As Microsoft.Office.Interop.Access.Dao.Recordset = Nothing
            Dim VariantUnitsRS As Microsoft.Office.Interop.Access.Dao.Recordset = Nothing : Dim VariantExpressionRS As Microsoft.Office.Interop.Access.Dao.Recordset = Nothing
            Try
                If Sol.SolDatabase.gfUpgradeVarDicDB(FileName) = False Then Return 0
                db = cytalia.Common.Database.MDB.DaoDBEngine.OpenDatabase(FileName)
                VariantClassRS = db.OpenRecordset("분류") : VariantUnitsRS = db.OpenRecordset("목록") : VariantExpressionRS = db.OpenRecordset("산식")
            Catch ex As System.Exception
                If VariantExpressionRS IsNot Nothing Then VariantExpressionRS.Close() : VariantExpressionRS = Nothing
                If VariantUnitsRS IsNot Nothing Then VariantUnitsRS.Close() : VariantUnitsRS = Nothing
                If VariantClassRS IsNot Nothing Then VariantClassRS.Close() : VariantClassRS = Nothing
                If db IsNot Nothing Then db.Close() : db = Nothing : Return 0
                Return 0
            End Try
            ' Set here because GetAddClass changes only the 분류 recordset's index; 목록 keeps 명칭 for
            ' every Seek below.
            VariantUnitsRS.Index = "명칭"
            If PrinevikGeneral.gfIsThere(db.Properties, "FormulaEntryEditOption") = False Then db.Properties.Append(db.CreateProperty("FormulaEntryEditOption", Microsoft.Office.Interop.Access.Dao.DataTypeEnum.dbInteger, 2))
            Dim FormulaEntryEditOption As Integer = db.Properties("FormulaEntryEditOption").Value : Dim ColName As Integer = Sol.SolGrid.gfGridCol(_Grid, "명칭") : Dim ColKey As Integer = Sol.SolGrid.gfGridCol(_Grid, "키")
            Dim UnitScreenSeq As Integer = 0
            Try
            With _Grid

                For r As Integer = 0 To .SelectedRows - 1
                    Dim row As Integer = .SelectedRow(r)
                    ' The 키 cell must convert to Integer; a blank or non-numeric cell throws, and
                    ' the Finally below closes everything before the exception leaves.
                    Dim MokLokKey As Integer = CType(.TextMatrix(row, ColKey), Integer)
                    Dim ItemName As String = If(.TextMatrix(row, ColName) Is Nothing, "", .TextMatrix(row, ColName))
                    ' The caller's recordset gets its index changed and is repositioned; it stays
                    ' on the record after the last one processed.
                    With SanDicRS
                        .Index = "목록키화면순서"
                        ' Seeking '>=' with screen order -1 lands on the first record of this list
                        ' key, or on a later key when this one has none; in that second case a
                        ' class is still created and the loop below stops at once.
                        .Seek(">=", MokLokKey, -1)
                        If .NoMatch = True Then Continue For
                    End With
                    ' A class is created for each row that found a position, named from the row's
                    ' 명칭 and made unique by GetAddClass; UnitScreenSeq counts these classes, while
                    ' UnitScreenSeq2 restarts at 0 to number the list records inside each class.
                    Dim AddClassKey As Integer = GetAddClass(VariantClassRS, ItemName) : UnitScreenSeq += 1 : Dim UnitScreenSeq2 As Integer = 0
                    With SanDicRS
                        Do Until .EOF = True
                            ' Records are read in index order until the list key changes or the
                            ' recordset ends.
                            If .Fields("목록키").Value <> MokLokKey Then Exit Do
                            ' Prefixing with "" turns Null fields into empty strings before Trim.
                            Dim Code As String = .Fields("자재코드").Value : Dim ItemName2 As String = "" & .Fields("명칭").Value : Dim ItemSize As String = "" & .Fields("규격").Value : Dim ItemUnit As String = "" & .Fields("단위").Value : Dim Sanship As String = ("" & .Fields("산식").Value).Trim : Dim ElementName As String = ("" & .Fields("요소").Value).Trim
                            VariantUnitsRS.Seek("=", Code)
                            If VariantUnitsRS.NoMatch = True Then
                                UnitScreenSeq2 += 1
                                VariantUnitsRS.AddNew() : VariantUnitsRS.Fields("분류키").Value = AddClassKey : Dim VariantUnitsKey As Integer = CType(VariantUnitsRS.Fields("키").Value, Integer) : VariantUnitsRS.Fields("명칭").Value = Code : VariantUnitsRS.Fields("화면순서").Value = UnitScreenSeq2 : VariantUnitsRS.Update(1, False)
                                VariantExpressionRS.AddNew() : VariantExpressionRS.Fields("목록키").Value = VariantUnitsKey : VariantExpressionRS.Fields("산식").Value = Sanship : VariantExpressionRS.Fields("요소").Value = ElementName : VariantExpressionRS.Fields("화면순서").Value = 1
                                Select Case FormulaEntryEditOption
                                    Case 1
                                        VariantExpressionRS.Fields("부위").Value = ""
                                        VariantExpressionRS.Fields("명칭").Value = ItemSize
                                    Case 3
                                        VariantExpressionRS.Fields("부위").Value = ItemName2
                                        VariantExpressionRS.Fields("명칭").Value = ItemSize
                                    Case Else
                                        VariantExpressionRS.Fields("부위").Value = ""
                                        VariantExpressionRS.Fields("명칭").Value = ItemName2 & " / " & ItemSize
                                End Select
                                VariantExpressionRS.Update(1, False)
                            End If
                            .MoveNext()
                        Loop
                    End With
                Next
            End With
            Finally
            If VariantExpressionRS IsNot Nothing Then VariantExpressionRS.Close() : VariantExpressionRS = Nothing
            If VariantUnitsRS IsNot Nothing Then VariantUnitsRS.Close() : VariantUnitsRS = Nothing
            If VariantClassRS IsNot Nothing Then VariantClassRS.Close() : VariantClassRS = Nothing
            If db IsNot Nothing Then db.Close() : db = Nothing
            End Try
            ' Returns the number of classes created, not the number of list records added.
            Return UnitScreenSeq
        End Function

        ''' <summary>
        ''' Adds a 분류 record with a name not yet used and returns its auto-number key, or -1 after
        ''' showing the error. A Nothing or empty name becomes '새분류'. The base name is tried first,
        ''' then base1, base2 and so on: if '벽' and '벽1' exist, '벽2' is used.
        ''' </summary>
        Private Function GetAddClass(ByRef RS As Microsoft.Office.Interop.Access.Dao.Recordset, ByRef ClassName As String) As Integer
            Dim AddClassName As String = If(ClassName Is Nothing OrElse ClassName.Length = 0, "새분류", ClassName) : With RS
                .Index = "명칭" : Dim classNA As String : Dim i As Integer
                Dim ConvertIndex As String = "" : i = 0
                ' Each probe is an exact Seek on the 명칭 index set just above; the loop ends at the
                ' first unused name.
                Do
                    classNA = AddClassName & ConvertIndex
                    .Seek("=", classNA)
                    If .NoMatch = True Then
                        Exit Do
                    Else
                        i += 1
                        ConvertIndex = i.ToString()
                    End If
                Loop
                Try
                    .AddNew()
                    Dim Addkey As Integer = CType(.Fields("키").Value, Integer)
                    ' 화면순서 is set to the recordset's RecordCount plus one, placing the new class
                    ' after the existing ones.
                    .Fields("명칭").Value = classNA : .Fields("화면순서").Value = .RecordCount + 1 : .Update(1, False)
                    Return Addkey
                Catch ex As System.Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "분류 추가 오류!")
                    Return -1
                End Try
            End With
        End Function
#End Region

    End Class

End Namespace
