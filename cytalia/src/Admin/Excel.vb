' Automates Excel from an AutoCAD add-in in three ways: it draws borders on a range, it injects
' VBA modules into a workbook's VBProject, and it exports an AutoCAD selection as a WMF picture,
' comma-separated text rows, or both. Every export routine follows the same order. It gets or
' creates Excel through Common.Excel, reads its options with GetSetting under "SOLNETAPI\Config",
' and turns off screen updating, events and alerts. It then picks a workbook and sheet, writes the
' data, restores those three flags and releases the COM objects. The WMF entry points save the
' picture first and then pass the file name to Output_Excel or Output_Excel_Comma.
Imports ExcelInterop = Microsoft.Office.Interop.Excel
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports System.Runtime.InteropServices
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.EditorInput
Imports System.Windows.Forms
Imports C1.Win.C1FlexGrid.Util
Imports cytalia.Common.AutoCad

Namespace Admin
Friend Class Excel

  ''' <summary>
  ''' Equals the function name written by GetMacroText_VBAEvaluate, because a public function in a
  ''' standard module can be called by that name from worksheet formulas.
  ''' </summary>
  Public Const VBAEvalueateName As String = "VBAEvaluate"
  ''' <summary>
  ''' Must match the class named in "Private Calc As New cCalc" in the generated VBAEvaluate module
  ''' text.
  ''' </summary>
  Const ClassNameCalc As String = "cCalc"
  Const ClassNameStack As String = "cStack"

#Region "Line Draw"
  ''' <summary>
  ''' Late-bound through Object, so sWS needs only a Range member taking an address such as "A1:C5".
  ''' It draws continuous hairline borders in the automatic colour on all four outer edges and on
  ''' the inner grid lines.
  ''' </summary>
  Public Shared Sub LineDraw(ByRef sWS As Object, ByVal sAddress As String)
    With sWS.Range(sAddress)
      With .Borders(ExcelInterop.XlBordersIndex.xlEdgeTop)
        .LineStyle = ExcelInterop.XlLineStyle.xlContinuous
        .Weight = ExcelInterop.XlBorderWeight.xlHairline
        .ColorIndex = ExcelInterop.Constants.xlAutomatic
      End With
      With .Borders(ExcelInterop.XlBordersIndex.xlEdgeLeft)
        .LineStyle = ExcelInterop.XlLineStyle.xlContinuous
        .Weight = ExcelInterop.XlBorderWeight.xlHairline
        .ColorIndex = ExcelInterop.Constants.xlAutomatic
      End With
      With .Borders(ExcelInterop.XlBordersIndex.xlEdgeRight)
        .LineStyle = ExcelInterop.XlLineStyle.xlContinuous
        .Weight = ExcelInterop.XlBorderWeight.xlHairline
        .ColorIndex = ExcelInterop.Constants.xlAutomatic
      End With
      With .Borders(ExcelInterop.XlBordersIndex.xlEdgeBottom)
        .LineStyle = ExcelInterop.XlLineStyle.xlContinuous
        .Weight = ExcelInterop.XlBorderWeight.xlHairline
        .ColorIndex = ExcelInterop.Constants.xlAutomatic
      End With
      With .Borders(ExcelInterop.XlBordersIndex.xlInsideVertical)
        .LineStyle = ExcelInterop.XlLineStyle.xlContinuous
        .Weight = ExcelInterop.XlBorderWeight.xlHairline
        .ColorIndex = ExcelInterop.Constants.xlAutomatic
      End With
      With .Borders(ExcelInterop.XlBordersIndex.xlInsideHorizontal)
        .LineStyle = ExcelInterop.XlLineStyle.xlContinuous
        .Weight = ExcelInterop.XlBorderWeight.xlHairline
        .ColorIndex = ExcelInterop.Constants.xlAutomatic
      End With
    End With
  End Sub
  ''' <summary>
  ''' Despite its name, the LineStyle argument is written to each border's Weight, for example an
  ''' XlBorderWeight value. The style itself always stays continuous.
  ''' </summary>
  Public Shared Sub LineDraw(ByRef sWS As Object, ByVal sAddress As String, ByVal LineStyle As Integer)
    With sWS.Range(sAddress)
      With .Borders(ExcelInterop.XlBordersIndex.xlEdgeTop)
        .LineStyle = ExcelInterop.XlLineStyle.xlContinuous
        .Weight = LineStyle
        .ColorIndex = ExcelInterop.Constants.xlAutomatic
      End With
      With .Borders(ExcelInterop.XlBordersIndex.xlEdgeLeft)
        .LineStyle = ExcelInterop.XlLineStyle.xlContinuous
        .Weight = LineStyle
        .ColorIndex = ExcelInterop.Constants.xlAutomatic
      End With
      With .Borders(ExcelInterop.XlBordersIndex.xlEdgeRight)
        .LineStyle = ExcelInterop.XlLineStyle.xlContinuous
        .Weight = LineStyle
        .ColorIndex = ExcelInterop.Constants.xlAutomatic
      End With
      With .Borders(ExcelInterop.XlBordersIndex.xlEdgeBottom)
        .LineStyle = ExcelInterop.XlLineStyle.xlContinuous
        .Weight = LineStyle
        .ColorIndex = ExcelInterop.Constants.xlAutomatic
      End With
      With .Borders(ExcelInterop.XlBordersIndex.xlInsideVertical)
        .LineStyle = ExcelInterop.XlLineStyle.xlContinuous
        .Weight = LineStyle
        .ColorIndex = ExcelInterop.Constants.xlAutomatic
      End With
      With .Borders(ExcelInterop.XlBordersIndex.xlInsideHorizontal)
        .LineStyle = ExcelInterop.XlLineStyle.xlContinuous
        .Weight = LineStyle
        .ColorIndex = ExcelInterop.Constants.xlAutomatic
      End With
    End With
  End Sub

#End Region

#Region "Macro"
  ''' <summary>
  ''' The order is required: cStack is added, then cCalc, then the standard module whose text
  ''' instantiates cCalc. Reaching VBProject only works when Excel allows programmatic access to the
  ''' VBA project object model.
  ''' </summary>
  Public Shared Sub InsertMacroFormula(WB As Object)
    Dim CalcCls As String
    ' A new component is appended to the end of the collection, so Item(Count) is the module just
    ' added, and it is renamed before it is looked up by name.
    WB.VBProject.VBComponents.Add(2) '/* vbext_ct_ClassModule = 2 */
    WB.VBProject.VBComponents.Item(WB.VBProject.VBComponents.Count).Name = ClassNameStack
    ' AddFromFile reads the class code from the "Macro" folder under the application directory,
    ' using an extension-less file name.
    WB.VBProject.VBComponents.Item(ClassNameStack).CodeModule.AddFromFile(GetMacroFile_Class_Stack())

    WB.VBProject.VBComponents.Add(2) '/* vbext_ct_ClassModule = 2 */
    WB.VBProject.VBComponents.Item(WB.VBProject.VBComponents.Count).Name = ClassNameCalc
    WB.VBProject.VBComponents.Item(ClassNameCalc).CodeModule.AddFromFile(GetMacroFile_Class_Calc())
    ' The standard module keeps the name Excel generates for it. That name is read back into
    ' CalcCls so the module can be addressed.
    WB.VBProject.VBComponents.Add(1) '/* vbext_ct_StdModule = 1 */
    CalcCls = WB.VBProject.VBComponents.Item(WB.VBProject.VBComponents.Count).Name
    WB.VBProject.VBComponents.Item(CalcCls).CodeModule.AddFromString(GetMacroText_VBAEvaluate())
  End Sub
  Private Shared Function GetMacroFile_Class_Calc() As String
    Return My.Application.Info.DirectoryPath & "\Macro\" & "Calc"
  End Function
  Private Shared Function GetMacroFile_Class_Stack() As String
    Return My.Application.Info.DirectoryPath & "\Macro\" & "Stack"
  End Function
  ''' <summary>
  ''' VBA's "As New" creates the single cCalc instance the first time VBAEvaluate uses it. Every
  ''' later call reuses that instance and returns Evaluate's result as a Double.
  ''' </summary>
  Private Shared Function GetMacroText_VBAEvaluate() As String
    Return "Private Calc As New cCalc" & vbCrLf &
     "Public Function VBAEvaluate(ByVal STR As String) As Double" & vbCrLf &
      "    VBAEvaluate = Calc.Evaluate(STR)" & vbCrLf &
    "End Function"
  End Function

#Region "AutoCAD Locate -> Worksheet's method"

  ''' <summary>
  ''' Adds a standard module loaded from the CADLocate file. It then adds a SelectionChange handler
  ''' to this worksheet's own code module, which is found through the sheet's CodeName rather than
  ''' its tab name.
  ''' </summary>
  Public Shared Sub InsertMacroAutoCADLocate(WorkBook As Object, WorkSheet As Object)
    Dim NewBmp As String
    Dim SheetCodeModule As Object
    Dim newCode As Integer
    '/* vbext_ct_StdModule = 1 */
    WorkBook.VBProject.VBComponents.Add(1)
    NewBmp = WorkBook.VBProject.VBComponents.Item(WorkBook.VBProject.VBComponents.Count).Name
    WorkBook.VBProject.VBComponents.Item(NewBmp).CodeModule.AddFromFile(GetMacroFile_CADLocate())
    SheetCodeModule = WorkBook.VBProject.VBComponents.Item(WorkSheet.CodeName).CodeModule
    ' The call line goes one line below the number CreateEventProc returns, which places it inside
    ' the generated event procedure.
    newCode = SheetCodeModule.CreateEventProc("SelectionChange", "Worksheet")
    SheetCodeModule.InsertLines(newCode + 1, GetMacroText_Worksheet_SelectionChange)
    ' The VBA editor's main window is hidden once the code changes are done.
    WorkBook.VBProject.VBE.MainWindow.Visible = False

  End Sub
  Private Shared Function GetMacroFile_CADLocate() As String
    Return My.Application.Info.DirectoryPath & "\Macro\" & "CADLocate"
  End Function

  Private Shared Function GetMacroText_Worksheet_SelectionChange() As String
    ' Target.Row is the top row of the selection. The handler therefore always passes column A of
    ' that row, whichever column was clicked.
    Return "Call AutoCADLocateHandle(Target.Worksheet.Cells(Target.Row, 1))"
  End Function

#End Region

#End Region

#Region "Excel Output"
  ''' <summary>
  ''' gsPathReady runs before the temporary path is used as the folder for the WMF file. An empty
  ''' file name from SaveWmfFile means the save failed: the command description and an error text go
  ''' to the command line, and Excel is never touched.
  ''' </summary>
  Public Shared Sub Output_Excel_Wmf(ByVal Editor As Editor, ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction,
                              ByVal Sels As SelectionSet, ByVal CommandDescription As String)
    sol.SolDatabase.gsPathReady()
    Dim sSaveFileName As String = sol.SolGlobal.gTmpPath & "\ExcelAttachWmf"
    Dim WmfFileName As String = Common.AutoCad.Util.SaveWmfFile(Editor, Trans, Sels, sSaveFileName)
    If WmfFileName.Length = 0 Then Editor.WriteMessage(vbLf & CommandDescription & " - Wmf 파일을 작성 오류") : Exit Sub
    Output_Excel(WmfFileName)
  End Sub

  ''' <summary>
  ''' Same WMF step as the other overload, but the text rows are also written. The work is handed to
  ''' Output_Excel_Comma, which places the picture beside the table.
  ''' </summary>
  Public Shared Sub Output_Excel_Wmf(ByVal Editor As Editor, ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction,
                              ByVal Sels As SelectionSet, ByVal TextList As List(Of String), ByVal CommandDescription As String)
    sol.SolDatabase.gsPathReady()
    Dim sSaveFileName As String = sol.SolGlobal.gTmpPath & "\ExcelAttachWmf"
    Dim WmfFileName As String = Common.AutoCad.Util.SaveWmfFile(Editor, Trans, Sels, sSaveFileName)
    If WmfFileName.Length = 0 Then Editor.WriteMessage(vbLf & CommandDescription & " - Wmf 파일을 작성 오류") : Exit Sub
    Output_Excel_Comma(TextList, WmfFileName)
  End Sub

  Public Shared Sub Output_Excel(ByVal ImageFileName As String)
    Dim oExcel As Object
    oExcel = Common.Excel.GetOrCreateExcel()
    If oExcel Is Nothing Then
      MessageBox.Show("엑셀을 열 수 없습니다.", "엑셀 내보내기", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Exit Sub
    End If

    ' GetSetting returns the default when the key is missing. A stored value that is not numeric
    ' makes Convert.ToInt32 or CInt throw before Excel's flags are changed.
    Dim backgroundIndex As Integer = Convert.ToInt32(GetSetting("SOLNETAPI", "Config",
                                                  "ExcelContinueBackColorImage", "5855577"))

    Dim clkFlag As Integer = CInt(GetSetting("SOLNETAPI", "Config",
                                                  "ExcelContinueOption", "0"))
    ' isHori is True when the stored value is "0", which is also the default. For example, a
    ' stored "1" gives False.
    Dim isHori As Boolean = GetSetting("SOLNETAPI", "Config",
                                                  "ExcelContinueBackColorImageIsHori", "0") = "0"
    Dim imageSize As Integer = Convert.ToInt32(GetSetting("SOLNETAPI", "Config",
                                                  "ExcelContinueBackColorImageSize", "600"))

    With oExcel
      .ScreenUpdating = False
      .EnableEvents = False
      .DisplayAlerts = False
    End With
    'Worksheet Copy & 정렬
    Dim startRow As Integer = 1
    Dim startColumn As Integer = 1
    Dim oWB As Object
    Dim oWS As Object

    ' With no workbook open, a one-sheet workbook is created and output starts at A1. Otherwise
    ' ExcelContinueOption 0 continues on the active sheet at the top-left cell of the current
    ' selection. Any other value appends a new sheet after the last one.
    If oExcel.Workbooks.Count = 0 Then

      oExcel.SheetsInNewWorkbook = 1
      oWB = oExcel.Workbooks.Add
      oWS = oWB.Worksheets(1)
    Else
      oWB = oExcel.ActiveWorkbook
      If clkFlag = 0 Then
        oWS = oWB.ActiveSheet
        startRow = oExcel.Selection.Cells.Row
        startColumn = oExcel.Selection.Cells.Column

      Else
        oWS = oWB.Worksheets.Add(After:=oWB.Worksheets(oWB.Worksheets.Count))
      End If
    End If

    'Image Insert
    oWS.Activate()

    ' The start cell and the four settings are passed to AttachImage. Here only the picture is
    ' written, so it may start in any column the user selected.
    Common.Excel.AttachImage(oWS, ImageFileName, startRow, startColumn, backgroundIndex, isHori, imageSize)
    ' Scroll:=True brings the start row into view in the window.
    oExcel.Application.Goto(oWS.Range("A" & startRow), Scroll:=True)
    Common.Excel.ReleaseObject(oWS, False)

    Common.Excel.ActivateApplication(oExcel)
    'object formatting
    With oExcel
      .ScreenUpdating = True
      .EnableEvents = True
      .DisplayAlerts = True
    End With

    Common.Excel.ReleaseObject(oWS, False)
    Common.Excel.ReleaseObject(oWB, False)
    ' Objects are released in order: sheet, then workbook, then the application, which is the only
    ' one passed True.
    Common.Excel.ReleaseObject(oExcel, True)
  End Sub

  ''' <summary>
  ''' Writes a three-column table headed A to C at startRow, with data starting on the next row. The
  ''' picture is attached at column 4, so it sits to the right of the table, starting on the header
  ''' row.
  ''' </summary>
  Public Shared Sub Output_Excel_Comma(ByVal TextList As List(Of String), ByVal ImageFileName As String)
    Dim oExcel As Object
    oExcel = Common.Excel.GetOrCreateExcel()
    If oExcel Is Nothing Then
      MessageBox.Show("엑셀을 열 수 없습니다.", "엑셀 내보내기", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Exit Sub
    End If

    Dim backgroundIndex As Integer = Convert.ToInt32(GetSetting("SOLNETAPI", "Config",
                                                  "ExcelContinueBackColorImage", "5855577"))

    Dim clkFlag As Integer = CInt(GetSetting("SOLNETAPI", "Config",
                                                  "ExcelContinueOption", "0"))
    Dim isHori As Boolean = GetSetting("SOLNETAPI", "Config",
                                                  "ExcelContinueBackColorImageIsHori", "0") = "0"
    Dim imageSize As Integer = Convert.ToInt32(GetSetting("SOLNETAPI", "Config",
                                                  "ExcelContinueBackColorImageSize", "600"))
    ' Continuing on the active sheet is what makes the final selection below the output
    ' worthwhile, so that the next export lands underneath.
    Dim isContinue As Boolean = clkFlag = 0

    'text 쓰기 : 왼편위치, 오른편 내용
    'Worksheet Copy & 정렬
    Dim startRow As Integer = 1
    Dim oWB As Object
    Dim oWS As Object
    With oExcel
      .ScreenUpdating = False
      .EnableEvents = False
      .DisplayAlerts = False
    End With
    'Worksheet Copy & 정렬
    If oExcel.Workbooks.Count = 0 Then

      oExcel.SheetsInNewWorkbook = 1
      oWB = oExcel.Workbooks.Add
      oWS = oWB.Worksheets(1)
    Else
      oWB = oExcel.ActiveWorkbook
      If clkFlag = 0 Then
        oWS = oWB.ActiveSheet
        ' Only the row is taken from the selection, because the table always begins in column A.
        startRow = oExcel.Selection.Cells.Row
      Else
        oWS = oWB.Worksheets.Add(After:=oWB.Worksheets(oWB.Worksheets.Count))
      End If
    End If

    oWS.Activate()
    ' Text format "@" keeps the position and formula strings in A and C literal, so Excel does not
    ' turn them into numbers or formulas. Column B stays general so subtotals remain numeric.
    oWS.Range("A:A").NumberFormatLocal = "@"
    oWS.Range("C:C").NumberFormatLocal = "@"

    'Image Insert
    oWS.Range("A" & startRow).Value = "위치"
    oWS.Range("B" & startRow).Value = "소계"
    oWS.Range("C" & startRow).Value = "산식"

    oWS.Range("A" & startRow).HorizontalAlignment = ExcelInterop.Constants.xlCenter
    oWS.Range("A" & startRow).VerticalAlignment = ExcelInterop.Constants.xlCenter
    oWS.Range("B" & startRow).HorizontalAlignment = ExcelInterop.Constants.xlCenter
    oWS.Range("B" & startRow).VerticalAlignment = ExcelInterop.Constants.xlCenter
    oWS.Range("C" & startRow).HorizontalAlignment = ExcelInterop.Constants.xlCenter
    oWS.Range("C" & startRow).VerticalAlignment = ExcelInterop.Constants.xlCenter

    Dim ColAlphas As String() = {"A", "B", "C"}
    ' The return value is the row two below the last data row.
    Dim lastRow As Integer = WriteExcelABC(oWS, startRow + 1, ColAlphas, TextList)

    Dim lastImageRow As Integer = Common.Excel.AttachImage(oWS, ImageFileName, startRow, 4, backgroundIndex, isHori, imageSize)
    oExcel.Application.Goto(oWS.Range("A" & startRow), Scroll:=True)
    ' Selects column A below whichever block ends lower, the table or the picture. For example,
    ' ten rows written from row 2 give 13; if AttachImage returns 30, A30 is selected.
    If (isContinue) Then
      oWS.Range("A" & Math.Max(lastRow, lastImageRow)).Select()
    End If

    Common.Excel.ReleaseObject(oWS, False)

    Common.Excel.ActivateApplication(oExcel)

    'object formatting
    With oExcel
      .ScreenUpdating = True
      .EnableEvents = True
      .DisplayAlerts = True
    End With

    Common.Excel.ReleaseObject(oWS, False)
    Common.Excel.ReleaseObject(oWB, False)
    Common.Excel.ReleaseObject(oExcel, True)

  End Sub
  ''' <summary>
  ''' Text-only export with six columns, entry through formula. No picture is involved, so it needs
  ''' no WMF file.
  ''' </summary>
  Public Shared Sub Output_Excel_Comma(ByVal TextList As List(Of String))
    Dim oExcel As Object
    oExcel = Common.Excel.GetOrCreateExcel()
    If oExcel Is Nothing Then
      MessageBox.Show("엑셀을 열 수 없습니다.", "엑셀 내보내기", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Exit Sub
    End If

    Dim backgroundIndex As Integer = Convert.ToInt32(GetSetting("SOLNETAPI", "Config",
                                                  "ExcelContinueBackColorImage", "5855577"))

    Dim clkFlag As Integer = CInt(GetSetting("SOLNETAPI", "Config",
                                                  "ExcelContinueOption", "0"))
    Dim isHori As Boolean = GetSetting("SOLNETAPI", "Config",
                                                  "ExcelContinueBackColorImageIsHori", "0") = "0"
    Dim imageSize As Integer = Convert.ToInt32(GetSetting("SOLNETAPI", "Config",
                                                  "ExcelContinueBackColorImageSize", "600"))
    Dim isContinue As Boolean = clkFlag = 0

    'text 쓰기 : 왼편위치, 오른편 내용
    'Worksheet Copy & 정렬
    Dim startRow As Integer = 1
    Dim oWB As Object
    Dim oWS As Object
    With oExcel
      .ScreenUpdating = False
      .EnableEvents = False
      .DisplayAlerts = False
    End With
    'Worksheet Copy & 정렬
    If oExcel.Workbooks.Count = 0 Then

      oExcel.SheetsInNewWorkbook = 1
      oWB = oExcel.Workbooks.Add
      oWS = oWB.Worksheets(1)
    Else
      oWB = oExcel.ActiveWorkbook
      If clkFlag = 0 Then
        oWS = oWB.ActiveSheet
        startRow = oExcel.Selection.Cells.Row
      Else
        ' Unlike the other two exports, Add is called without After, so Excel inserts the new
        ' sheet before the active sheet instead of at the end.
        oWS = oWB.Worksheets.Add
      End If
    End If

    oWS.Activate()
    ' Columns A to D and F are stored as text. Column E, the quantity, is left general so it stays
    ' numeric.
    oWS.Range("A:D").NumberFormatLocal = "@"
    oWS.Range("F:F").NumberFormatLocal = "@"


    'object write : 엔트리, 명칭, 규격, 단위, 수량, 산식
    oWS.Range("A" & startRow).Value = "엔트리"
    oWS.Range("B" & startRow).Value = "명칭"
    oWS.Range("C" & startRow).Value = "규격"
    oWS.Range("D" & startRow).Value = "단위"
    oWS.Range("E" & startRow).Value = "수량"
    oWS.Range("F" & startRow).Value = "산식"
    Dim ColAlphas As String() = {"A", "B", "C", "D", "E", "F"}
    For iCell As Integer = 0 To ColAlphas.Length - 1
      Dim addr As String = ColAlphas(iCell) & startRow
      oWS.Range(addr).HorizontalAlignment = ExcelInterop.Constants.xlCenter
      oWS.Range(addr).VerticalAlignment = ExcelInterop.Constants.xlCenter
    Next
    'Image Insert
    Dim lastRow As Integer = WriteExcelABC(oWS, startRow + 1, ColAlphas, TextList)

    oExcel.Application.Goto(oWS.Range("A" & startRow), Scroll:=True)
    If (isContinue) Then
      oWS.Range("A" & lastRow).Select()
    End If

    Common.Excel.ReleaseObject(oWS, False)

    Common.Excel.ActivateApplication(oExcel)

    'object formatting
    With oExcel
      .ScreenUpdating = True
      .EnableEvents = True
      .DisplayAlerts = True
    End With

    Common.Excel.ReleaseObject(oWS, False)
    Common.Excel.ReleaseObject(oWB, False)
    Common.Excel.ReleaseObject(oExcel, True)

  End Sub
  ''' <summary>
  ''' Builds a two-dimensional array from TextList and writes it to the sheet in one range
  ''' assignment, which is far quicker than writing cell by cell. Each string is split on commas and
  ''' its first ColAlphas.Length fields are used. Extra fields are ignored, and too few fields throw
  ''' before the Try block. The address assumes ColAlphas starts at A and runs without gaps.
  ''' </summary>
  Private Shared Function WriteExcelABC(WS As Object, StartRow As Integer, ColAlphas As String(), TextList As List(Of String)) As Integer
    ' An empty list gives Rows = -1. Nothing is written and StartRow + 1 is returned. For example,
    ' StartRow 2 with ten strings gives Rows 9 and LastRow 11, and the function returns 13.
    Dim Rows As Integer = TextList.Count - 1
    Dim LastRow As Integer = StartRow + Rows
    If Rows > -1 Then
      Dim Cols As Integer = ColAlphas.Length
      Dim LastCol As Integer = Cols - 1
      ' VB array bounds are inclusive, so this holds Rows + 1 rows and Cols columns.
      Dim ExcelData(Rows, LastCol) As Object
      Dim R As Integer = 0
      For Each Text As String In TextList
        ' A comma inside a field splits it into two, which shifts every later value one column to
        ' the right.
        Dim Row() As String = Text.Split(","c)
        For C As Integer = 0 To LastCol
          ExcelData(R, C) = Row(C)
        Next
        R += 1
      Next

      With WS
        Dim LastColumnAlpha As String = Common.Excel.ColumntoAlpha(LastCol + 1)
        Try
          Dim ColumnColors As Integer()
          ' Three columns get the three-colour set and anything else the six-colour set. C Mod
          ' Cols equals C for both the three- and six-column callers.
          If LastCol = 2 Then
            ColumnColors = {35, 24, 19}
          Else
            ColumnColors = {19, 35, 35, 35, 24, 19}
          End If
          For C As Integer = 0 To LastCol
            Dim ColAlpha As String = ColAlphas(C)
            Dim Range As String = ColAlpha & StartRow & ":" & ColAlpha & LastRow
            .Range(Range).Interior.ColorIndex = ColumnColors(C Mod Cols)
          Next
          ' LastColumnAlpha comes from ColumntoAlpha(LastCol + 1), for example "C" for three
          ' columns. The target range is therefore exactly the size of ExcelData. Errors in
          ' colouring or writing are swallowed by the empty Catch.
          .Range(ColAlphas(0) & StartRow & ":" & LastColumnAlpha & LastRow).Value = ExcelData
        Catch ex As Exception

        Finally
          ExcelData = Nothing
        End Try
        ' AutoFit runs over every column of the sheet. The selection is then reset to A1, so any
        ' caller that wants a different cursor position must select it after this returns.
        .Cells.Select()
        .Cells.EntireColumn.AutoFit()
        .Cells(1, 1).Select()
      End With
    End If
    ' Adding 2 leaves one blank row after the data. For example, last data row 11 returns 13.
    Return LastRow + 2
  End Function

  ''' <summary>
  ''' 엑셀 시트의 기본 설정값을 변경
  ''' </summary>
  Public Shared Sub SheetDefaultSet(WS As Object)
    ' Sets every cell of WS to a fixed font name at size 9, then selects A2.
    With WS
      .Cells.Font.Name = "굴림체"
      .Cells.Font.Size = 9
      .Cells.Range("A2").Select()
    End With
  End Sub

#End Region

End Class
End Namespace
