' Exports variable records to a new Excel worksheet through late-bound COM automation. Write
' starts Excel with screen updating, events and alerts off, adds a workbook and a sheet, and hands
' the sheet to psExcel_Var_Write, whose exceptions are swallowed. That routine styles the sheet,
' collects list keys and names from the first recordset, then seeks each key in the second
' recordset and gathers its rows into a 2-D array written in one range assignment. Write then
' restores the Excel settings, calls ActivateApplication and releases the COM objects.
Imports cytalia.RalriLia
Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.Common.Excel
Imports cytalia.Common.Database.MDB
Namespace RalriLia
Friend Class cExcelVarDicOutPutVarValue
#Region "Structure_부속구조"
#Region "Sub_부속처리"

    ''' <summary>
    ''' Pairs a list key with its display name so variable rows can be grouped and labelled by list.
    ''' </summary>
    Private Structure _LISTSTRU
        Public Key As Integer
        Public Name As String
    End Structure

#End Region

#End Region
#Region "Sub_주메뉴"
    ''' <summary>
    ''' Both recordsets get their Index property set below, so they must be DAO table-type
    ''' recordsets with indexes named "명칭" and "목록키화면순서".
    ''' </summary>
    Public Sub Write(ByRef sListRS As Recordset, ByRef sVarRS As Recordset)
        Dim xlApp, xlBook, xlWS
        Try
            ' If Excel cannot be created, the user sees a message and nothing is written.
            xlApp = CreateObject("Excel.Application")
        Catch ex As Exception
            MsgBox("엑셀을 열 수 없습니다.")
            Exit Sub
        End Try

        With xlApp
            ' These are switched off for the bulk write and restored below before release.
            .ScreenUpdating = False
            .EnableEvents = False
            .DisplayAlerts = False
        End With

        ' The new workbook starts with one default sheet, and Worksheets.Add then adds the "변수값"
        ' sheet beside it.
        xlApp.SheetsInNewWorkbook = 1
        xlBook = xlApp.Workbooks.Add
        xlWS = xlBook.Worksheets.Add
        xlWS.Name = "변수값"
        xlWS.Activate()

        ' Errors are swallowed so Excel is still restored and released after a failed write.
        Try
            Call psExcel_Var_Write(xlWS, sListRS, sVarRS)
        Catch ex As Exception

        End Try

        ReleaseObject(xlWS)

        ActivateApplication(xlApp)
        With xlApp
            .ScreenUpdating = True
            .EnableEvents = True
            .DisplayAlerts = True
        End With

        ReleaseObject(xlWS)
        ReleaseObject(xlBook)
        ReleaseObject(xlApp, True)
    End Sub
#End Region
#Region "Sub_부속처리"
    ''' <summary>
    ''' Sets grid-wide font and row defaults first, so the header styling applied next overrides
    ''' them.
    ''' </summary>
    Private Sub psExcelDefaultSet(ByRef sWS) '//특별한경우 위치 지정하고 넣을것///
        With sWS
            .Cells.Font.Name = "굴림체"
            .Cells.Font.Size = 9
            .Cells.RowHeight = 15
            .Cells.VerticalAlignment = xlCenter
        End With
    End Sub


    Private Sub psExcel_Var_ColFormat(ByRef sWS)
        Dim sColor As System.Drawing.Color
        With sWS
            .Activate()
            ' Parent.Parent climbs from sheet to workbook to application to reach the active
            ' window.
            .Parent.Parent.ActiveWindow.DisplayZeros = False
            sColor = Drawing.Color.Khaki
            .Range("A1:D1").Interior.Color = RGB(sColor.R, sColor.G, sColor.B)
            Admin.Excel.LineDraw(sWS, "A1:D1")
            .Range("A1:D1").VerticalAlignment = xlCenter
            .Range("A1:D1").HorizontalAlignment = xlCenter
            .Range("A1").Value = "목록"
            .Range("B1").Value = "변수"
            .Range("C1").Value = "명칭"
            .Range("D1").Value = "산식"
            ' Text format keeps 산식 values as literal text instead of being evaluated by Excel.
            .Range("A:D").NumberFormatLocal = "@"
            .Range("A2").Select()
            ' Selecting A2 before freezing keeps header row 1 fixed while scrolling.
            .Parent.Parent.ActiveWindow.FreezePanes = True
        End With
    End Sub

    Private Sub psExcel_Var_Write(ByRef sWS As Object, ByRef sListRS As Recordset, ByRef sVarRS As Recordset)
        Dim sList As List(Of _LISTSTRU)
        Dim lLoop As Integer
        Dim lLastLIne As Integer
        Dim lColCount As Integer
        Dim lRowCount As Integer
        Dim sString(,) As Object

        Call psExcelDefaultSet(sWS)
        Call psExcel_Var_ColFormat(sWS)

        ' The list is read in 명칭 index order, which sets the group order on the sheet.
        sListRS.Index = "명칭"
        sVarRS.Index = "목록키화면순서"

        sList = New List(Of _LISTSTRU)

        If HasRecord(sListRS) Then
            sListRS.MoveFirst()
        End If
        While sListRS.EOF = False
            Dim psList As _LISTSTRU
            psList = New _LISTSTRU
            psList.Key = sListRS.Fields("키").Value
            psList.Name = "" & sListRS.Fields("명칭").Value
            sList.Add(psList)
            sListRS.MoveNext()
        End While

        If sList.Count = 0 Then Exit Sub

        If NoRecord(sVarRS) = True Then Exit Sub

        ' The array holds every record, so skipped rows only leave unused trailing slots.
        lLastLIne = sVarRS.RecordCount - 1

        lColCount = 3
        lRowCount = 1

        ' lLoop is the zero-based array row; lRowCount is the sheet row, starting at header row 1.
        lLoop = -1

        ReDim sString(lLastLIne, lColCount)

        With sVarRS
            .Index = "목록키화면순서"
            For Each sDate In sList
                ' Positions at the first index entry at or after (key, -1); the inner loop stops
                ' once 목록키 changes.
                .Seek(">=", sDate.Key, -1)
                If .NoMatch = True Then Continue For
                While .EOF = False
                    If .Fields("목록키").Value <> sDate.Key Then Exit While
                    ' Rows with a non-blank 함수 are skipped without output.
                    If ("" & .Fields("함수").Value).Trim.Length > 0 Then .MoveNext() : Continue While
                    lRowCount = lRowCount + 1
                    lLoop = lLoop + 1
                    sString(lLoop, 0) = sDate.Name
                    sString(lLoop, 1) = "" & .Fields("변수").Value
                    sString(lLoop, 2) = "" & .Fields("명칭").Value
                    sString(lLoop, 3) = "" & .Fields("산식").Value
                    .MoveNext()
                End While
            Next
        End With

        With sWS
            Try
                ' Range height lRowCount-1 equals filled rows; e.g. 7 kept rows give A2:D8, taking
                ' the array's first 7 rows.
                If lRowCount > 1 Then .Range("A2:D" & lRowCount).Value = sString
            Catch ex As Exception
            Finally
                Erase sString
            End Try
            .Cells.Select()
            .Cells.EntireColumn.AutoFit()
            .Cells(2, 1).Select()
        End With
    End Sub

#End Region
End Class
End Namespace
