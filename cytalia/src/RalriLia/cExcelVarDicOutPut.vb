' Exports classification, list, variable and formula tables from DAO recordsets into a new Excel
' workbook with one formatted sheet per table. Write starts Excel through late binding, adds the
' four sheets and fills them in a fixed order: 분류, then 목록, then 변수, then 산식. The list pass also
' records each list row's key and name in _List in display order. The variable and formula passes
' then walk that list and seek matching rows by list key, so they depend on the list pass having
' run first.
Imports Microsoft.Office.Interop.Access
Imports cytalia.Common
Imports cytalia.Common.Database.MDB
Imports cytalia.Admin.Excel

Namespace RalriLia
    Friend Class cExcelVarDicOutPut
        ''' <summary>
        ''' One list row as recorded during the list pass: its key for seeking child rows and its
        ''' name for column A of the 변수 and 산식 sheets.
        ''' </summary>
        Private Structure _LISTSTRU
            Dim Key As Integer
            Dim Name As String
        End Structure
        ''' <summary>
        ''' Filled only by psExcel_List_Write, in class display order and then list display order;
        ''' the variable and formula sheets follow this order.
        ''' </summary>
        Private _List As New List(Of _LISTSTRU)
        Public Sub New()

        End Sub
        ''' <summary>
        ''' Each sheet is written inside its own Try, so an exception on one sheet leaves it partly
        ''' written and export continues with the next. Excel screen updating, events and alerts are
        ''' switched off while writing and turned back on before the COM objects are released.
        ''' </summary>
        Public Sub Write(ByRef sClassRS As DAO.Recordset, ByRef sListRS As DAO.Recordset,
                         ByRef sVarRS As DAO.Recordset, ByRef sFormulaRS As DAO.Recordset)
            Dim xlApp As Object
            Dim xlWBs As Object
            Dim xlWS As Object

            Try
                ' If Excel cannot be created, the user sees a message box and nothing else runs.
                xlApp = CreateObject("Excel.Application")
            Catch ex As Exception
                MsgBox("엑셀을 열 수 없습니다.")
                Exit Sub
            End Try

            With xlApp
                ' Turning these off speeds up the many cell writes and stops Excel dialogs from
                ' interrupting the export.
                .ScreenUpdating = False
                .EnableEvents = False
                .DisplayAlerts = False
            End With

            xlApp.SheetsInNewWorkbook = 1
            xlWBs = xlApp.Workbooks.Add
            ' Worksheets.Add inserts before the active sheet, so the sheet added last (분류) ends up
            ' first and the tab order is 분류, 목록, 변수, 산식, followed by the workbook's single default
            ' sheet.
            xlWS = xlWBs.Worksheets.Add
            With xlWS
                .Name = "산식"
            End With
            xlWS = xlWBs.Worksheets.Add
            With xlWS
                .Name = "변수"
            End With
            xlWS = xlWBs.Worksheets.Add
            With xlWS
                .Name = "목록"
            End With
            xlWS = xlWBs.Worksheets.Add
            With xlWS
                .Name = "분류"
            End With
            ' Each writer activates its sheet before using ActiveWindow settings, so the sheet is
            ' fetched by name and activated first.
            xlWS = xlWBs.Worksheets.Item("분류")
            xlWS.Activate()
            Try
                psExcel_Class_Write(xlWS, sClassRS)
            Catch ex As Exception

            End Try
            Excel.ReleaseObject(xlWS, False)
            xlWS = xlWBs.Worksheets.Item("목록")
            xlWS.Activate()
            ' This pass must come before the 변수 and 산식 passes because it fills _List; if it fails
            ' before adding any entry, those two sheets get headers only.
            Try
                psExcel_List_Write(xlWS, sClassRS, sListRS)
            Catch ex As Exception

            End Try
            Excel.ReleaseObject(xlWS, False)
            xlWS = xlWBs.Worksheets.Item("변수")
            xlWS.Activate()
            Try
                psExcel_Var_Write(xlWS, sVarRS)
            Catch ex As Exception

            End Try
            Excel.ReleaseObject(xlWS, False)
            xlWS = xlWBs.Worksheets.Item("산식")
            xlWS.Activate()
            Try
                psExcel_Formula_Write(xlWS, sFormulaRS)
            Catch ex As Exception

            End Try
            Excel.ReleaseObject(xlWS, False)
            ' Re-activating 분류 makes the first sheet the one shown when Excel is handed to the
            ' user.
            xlWS = xlWBs.Worksheets.Item("분류")
            xlWS.Activate()

            Excel.ActivateApplication(xlApp)

            With xlApp
                .ScreenUpdating = True
                .EnableEvents = True
                .DisplayAlerts = True
            End With

            ' References are released from the innermost object outward: sheet, then workbook,
            ' then application.
            Excel.ReleaseObject(xlWS, False)


            Excel.ReleaseObject(xlWBs, False)
            Excel.ReleaseObject(xlApp, True)
            ' The list lasts for a single export and is dropped once the workbook is built.
            _List.Clear()
            _List = Nothing
        End Sub
        ''' <summary>
        ''' Base font, row height and vertical centering for every cell; the header formatting that
        ''' follows overrides only row 1.
        ''' </summary>
        Private Sub psExcelDefaultSet(ByRef sWS As Object)
            With sWS
                .Cells.Font.Name = "굴림체"
                .Cells.Font.Size = 9
                .Cells.RowHeight = 15
                .Cells.VerticalAlignment = Common.Excel.xlCenter
            End With
        End Sub
        Private Sub psExcel_Class_ColFormat(ByRef sWS As Object)
            Dim nColor As Color

            With sWS
                .Activate()
                ' Parent.Parent goes from the worksheet to its workbook and then to the
                ' application, whose ActiveWindow shows the sheet activated just before.
                .Parent.Parent.ActiveWindow.DisplayZeros = False

                nColor = Color.Goldenrod
                ' VB RGB packs red + green*256 + blue*65536, which is the form Excel's
                ' Interior.Color takes.
                .Range("A1:A1").Interior.Color = RGB(CInt(nColor.R), CInt(nColor.G), CInt(nColor.B))
                LineDraw(sWS, "A1:A1")
                .Range("A1:A1").VerticalAlignment = Common.Excel.xlCenter
                .Range("A1").Value = "분류"

                ' Text format ("@") keeps names and formulas from being turned into numbers, dates
                ' or live Excel formulas when the array is written.
                .Range("A:A").NumberFormatLocal = "@"
                .Columns("A:A").ColumnWidth = 30
                .Range("A2").Select()
                ' With A2 selected, FreezePanes locks row 1 so the header stays visible while
                ' scrolling.
                .Parent.Parent.ActiveWindow.FreezePanes = True
            End With
        End Sub
        Private Sub psExcel_List_ColFormat(ByRef sWS As Object)
            Dim nColor As Color

            With sWS
                .Activate()
                .Parent.Parent.ActiveWindow.DisplayZeros = False

                nColor = Color.Gold
                .Range("A1:B1").Interior.Color = RGB(CInt(nColor.R), CInt(nColor.G), CInt(nColor.B))
                LineDraw(sWS, "A1:B1")
                .Range("A1:B1").VerticalAlignment = Common.Excel.xlCenter
                .Range("A1:B1").HorizontalAlignment = Common.Excel.xlCenter
                .Range("A1").Value = "분류"
                .Range("B1").Value = "목록"
                .Range("A:B").NumberFormatLocal = "@"
                .Columns("A:A").ColumnWidth = 30
                .Columns("B:B").ColumnWidth = 30
                .Range("A2").Select()
                .Parent.Parent.ActiveWindow.FreezePanes = True
            End With
        End Sub
        Private Sub psExcel_Var_ColFormat(ByRef sWS As Object)
            Dim nColor As Color

            With sWS
                .Activate()
                .Parent.Parent.ActiveWindow.DisplayZeros = False

                nColor = Color.Khaki
                .Range("A1:E1").Interior.Color = RGB(CInt(nColor.R), CInt(nColor.G), CInt(nColor.B))
                LineDraw(sWS, "A1:E1")
                .Range("A1:E1").VerticalAlignment = Common.Excel.xlCenter
                .Range("A1:E1").HorizontalAlignment = Common.Excel.xlCenter
                .Range("A1").Value = "목록"
                .Range("B1").Value = "변수"
                .Range("C1").Value = "명칭"
                .Range("D1").Value = "함수"
                .Range("E1").Value = "산식"
                .Range("A:E").NumberFormatLocal = "@"

                .Columns("A:A").ColumnWidth = 30
                .Columns("B:B").ColumnWidth = 10
                .Columns("C:C").ColumnWidth = 30
                .Columns("D:D").ColumnWidth = 30
                .Columns("E:E").ColumnWidth = 30
                .Range("A2").Select()
                .Parent.Parent.ActiveWindow.FreezePanes = True
            End With
        End Sub
        Private Sub psExcel_Formula_ColFormat(ByRef sWS As Object)
            Dim nColor As Color

            With sWS
                .Activate()
                .Parent.Parent.ActiveWindow.DisplayZeros = False

                nColor = Color.LightGreen
                .Range("A1:E1").Interior.Color = RGB(CInt(nColor.R), CInt(nColor.G), CInt(nColor.B))
                LineDraw(sWS, "A1:E1")
                .Range("A1:E1").VerticalAlignment = Common.Excel.xlCenter
                .Range("A1:E1").HorizontalAlignment = Common.Excel.xlCenter
                .Range("A1").Value = "목록"
                .Range("B1").Value = "요소"
                .Range("C1").Value = "부위"
                .Range("D1").Value = "명칭"
                .Range("E1").Value = "산식"
                .Range("A:E").NumberFormatLocal = "@"

                .Columns("A:A").ColumnWidth = 30
                .Columns("B:B").ColumnWidth = 10
                .Columns("C:C").ColumnWidth = 30
                .Columns("D:D").ColumnWidth = 30
                .Columns("E:E").ColumnWidth = 50
                .Range("A2").Select()
                .Parent.Parent.ActiveWindow.FreezePanes = True
            End With
        End Sub
        Private Sub psExcel_Class_Write(ByRef sWS As Object, ByRef sClassRS As DAO.Recordset)
            psExcelDefaultSet(sWS)
            psExcel_Class_ColFormat(sWS)
            ' The header is already formatted, so an empty recordset still leaves a sheet with
            ' headers.
            If NoRecord(sClassRS) = True Then
                Exit Sub
            End If
            ' The array has one row per record and one column. With 3 records, rows 0..2 are
            ' filled and nRecord ends at 4, so the target range is A2:A4, just below the header.
            Dim nRow As Integer = sClassRS.RecordCount - 1
            Dim nCol As Integer = 0
            Dim nRecord As Integer = 1
            Dim nIndex As Integer = -1
            Dim aryClass(,) As Object = New Object(nRow, nCol) {}
            With sClassRS
                ' Setting Index only works on a table-type DAO recordset; it fixes the order in
                ' which rows are read.
                .Index = "화면순서"
                .MoveFirst()
                Do Until .EOF
                    nRecord += 1
                    nIndex += 1
                    ' Concatenating with "" turns a Null field into an empty string instead of
                    ' raising an error.
                    aryClass(nIndex, 0) = "" & .Fields("명칭").Value
                    sClassRS.MoveNext()
                Loop
            End With
            Try
                ' Writing the whole 2-D array in one assignment avoids a separate COM call for
                ' each cell.
                sWS.Range("A2:A" & CStr(nRecord)).Value = aryClass
            Catch ex As Exception
                Debug.Print(ex.Message)
            Finally
                Erase aryClass
            End Try
            sWS.Cells.Select()
            ' AutoFit runs after the data is written, so it replaces the fixed widths set during
            ' header formatting.
            sWS.Cells.EntireColumn.AutoFit()
            sWS.Cells(2, 1).Select()
        End Sub
        Private Sub psExcel_List_Write(ByRef sWS As Object, ByRef sClassRS As DAO.Recordset, ByRef sListRS As DAO.Recordset)
            Dim nKey As Integer
            Dim sClass As String
            Dim strList As _LISTSTRU

            psExcelDefaultSet(sWS)
            psExcel_List_ColFormat(sWS)
            If NoRecord(sClassRS) = True Then
                Exit Sub
            End If
            If NoRecord(sListRS) = True Then
                Exit Sub
            End If
            Dim nRow As Integer = sListRS.RecordCount - 1
            Dim nCol As Integer = 1
            Dim nRecord As Integer = 1
            Dim nIndex As Integer = -1
            ' Sized by the total list row count; list rows whose class key has no class record are
            ' never reached, so trailing array rows can stay empty.
            Dim aryList(,) As Object = New Object(nRow, nCol) {}
            With sClassRS
                .Index = "화면순서"
                sListRS.Index = "분류키화면순서"
                .MoveFirst()
                Do Until .EOF
                    nKey = CInt(.Fields("키").Value)
                    sClass = "" & .Fields("명칭").Value
                    ' Seek ">=" on the 분류키화면순서 index lands on the first list row whose class key
                    ' is at least nKey. NoMatch is set only when every key is smaller.
                    Call sListRS.Seek(">=", nKey)
                    If sListRS.NoMatch = True Then
                        .MoveNext()
                        Continue Do
                    End If
                    Do Until sListRS.EOF
                        ' Seek can land on a later class's rows when this class has none; the key
                        ' check stops the copy at once. For class key 5 and list rows keyed 5, 5,
                        ' 7, two rows are copied and the loop ends at the 7.
                        If sListRS.Fields("분류키").Value <> nKey Then Exit Do
                        nRecord += 1
                        nIndex += 1
                        strList = New _LISTSTRU
                        strList.Key = CInt(sListRS.Fields("키").Value)
                        strList.Name = "" & sListRS.Fields("명칭").Value
                        aryList(nIndex, 0) = sClass
                        aryList(nIndex, 1) = strList.Name
                        ' The order of _List matches the rows written here, which sets the row
                        ' order on the 변수 and 산식 sheets.
                        _List.Add(strList)
                        sListRS.MoveNext()
                    Loop
                    .MoveNext()
                Loop
            End With
            Try
                ' When no class had any list rows, nRecord stays 1 and no range is written.
                If nRecord > 1 Then sWS.Range("A2:B" & CStr(nRecord)).Value = aryList
            Catch ex As Exception
                Debug.Print(ex.Message)
            Finally
                Erase aryList
            End Try
            sWS.Cells.Select()
            sWS.Cells.EntireColumn.AutoFit()
            sWS.Cells(2, 1).Select()
        End Sub
        Private Sub psExcel_Var_Write(ByRef sWS As Object, ByRef sVarRS As DAO.Recordset)
            psExcelDefaultSet(sWS)
            psExcel_Var_ColFormat(sWS)
            ' Without list entries there is no key to seek, so only the header is left.
            If _List.Count < 1 Then Exit Sub
            If NoRecord(sVarRS) = True Then
                Exit Sub
            End If
            Dim nRow As Integer = sVarRS.RecordCount - 1
            Dim nCol As Integer = 4
            Dim nRecord As Integer = 1
            Dim nIndex As Integer = -1
            Dim aryVar(,) As Object = New Object(nRow, nCol) {}
            With sVarRS
                .Index = "목록키화면순서"
                For Each stru As _LISTSTRU In _List
                    Call .Seek(">=", stru.Key)
                    If .NoMatch = True Then Continue For
' The label and the GoTo below form a loop: copy the current row, step forward, and go back while
' not at EOF. It ends at the first row whose 목록키 differs from the current list key.
Exist_Proc:
                    If .Fields("목록키").Value = stru.Key Then
                        nRecord += 1
                        nIndex += 1
                        aryVar(nIndex, 0) = stru.Name
                        aryVar(nIndex, 1) = "" & .Fields("변수").Value
                        aryVar(nIndex, 2) = "" & .Fields("명칭").Value
                        aryVar(nIndex, 3) = "" & .Fields("함수").Value
                        aryVar(nIndex, 4) = "" & .Fields("산식").Value
                        .MoveNext()
                        If .EOF = False Then GoTo Exist_Proc
                    End If
                Next
            End With
            Try
                ' nRecord is 1 plus the rows copied, so with 4 matching variables the range is
                ' A2:E5.
                If nRecord > 1 Then sWS.Range("A2:E" & CStr(nRecord)).Value = aryVar
            Catch ex As Exception
                Debug.Print(ex.Message)
            Finally
                Erase aryVar
            End Try
            sWS.Cells.Select()
            sWS.Cells.EntireColumn.AutoFit()
            sWS.Cells(2, 1).Select()
        End Sub
        Private Sub psExcel_Formula_Write(ByRef sWS As Object, ByRef sFormulaRS As DAO.Recordset)
            psExcelDefaultSet(sWS)
            psExcel_Formula_ColFormat(sWS)
            ' Same seek-and-copy pattern as the variable sheet, but reads the 요소, 부위, 명칭 and 산식
            ' fields, grouped by list key in _List order.
            If _List.Count < 1 Then Exit Sub
            If NoRecord(sFormulaRS) = True Then
                Exit Sub
            End If
            Dim nRow As Integer = sFormulaRS.RecordCount - 1
            Dim nCol As Integer = 4
            Dim nRecord As Integer = 1
            Dim nIndex As Integer = -1
            Dim aryVar(,) As Object = New Object(nRow, nCol) {}
            With sFormulaRS
                .Index = "목록키화면순서"
                For Each stru As _LISTSTRU In _List
                    Call .Seek(">=", stru.Key)
                    If .NoMatch = True Then Continue For
Exist_Proc:
                    If .Fields("목록키").Value = stru.Key Then
                        nRecord += 1
                        nIndex += 1
                        aryVar(nIndex, 0) = stru.Name
                        aryVar(nIndex, 1) = "" & .Fields("요소").Value
                        aryVar(nIndex, 2) = "" & .Fields("부위").Value
                        aryVar(nIndex, 3) = "" & .Fields("명칭").Value
                        aryVar(nIndex, 4) = "" & .Fields("산식").Value
                        .MoveNext()
                        ' Moving past the last matching row either hits EOF or lands on a row with
                        ' another list key, and either ends the copy for this list entry.
                        If .EOF = False Then GoTo Exist_Proc
                    End If
                Next
            End With
            Try
                If nRecord > 1 Then sWS.Range("A2:E" & CStr(nRecord)).Value = aryVar
            Catch ex As Exception
                Debug.Print(ex.Message)
            Finally
                Erase aryVar
            End Try
            sWS.Cells.Select()
            sWS.Cells.EntireColumn.AutoFit()
            sWS.Cells(2, 1).Select()
        End Sub
    End Class
End Namespace
