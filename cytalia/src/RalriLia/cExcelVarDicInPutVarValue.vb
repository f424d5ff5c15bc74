' Reads variable names and formulas from the "변수값" sheet of a workbook and writes them into
' matching DAO variable records. Read starts a hidden Excel instance with alerts and events off,
' opens the file and sheet, passes the sheet to pfExcel_Var_Read, then releases the sheet and
' workbook and quits Excel through psExcelQuit. Any failure to start Excel, open the file, find
' the sheet or read rows makes Read return -1; otherwise it returns the number of records updated.
' The two formatting helpers are not called from Read.
Namespace RalriLia
Friend Class cExcelVarDicInPutVarValue

    ''' <summary>
    ''' 변수목록 입력
    ''' </summary>
    ''' <param name="sExcelFile"></param>
    ''' <param name="sListRS"></param>
    ''' <param name="sVarRS"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Read(ByVal sExcelFile As String, ByRef sListRS As Microsoft.Office.Interop.Access.Dao.Recordset _
                                                  , ByRef sVarRS As Microsoft.Office.Interop.Access.Dao.Recordset) As Integer

        Dim iApp As Object
        Dim iWB As Object
        Dim iWS As Object

        Try
            ' Failure here returns before any COM object exists, so nothing needs releasing.
            iApp = CreateObject("Excel.Application")
        Catch ex As Exception
            MsgBox("엑셀을 열 수 없습니다.")
            Return -1
        End Try

        With iApp
            ' These settings let the workbook open without prompts or event macros; psExcelQuit
            ' turns them back on before quitting.
            .ScreenUpdating = False
            .EnableEvents = False
            .DisplayAlerts = False
        End With

        Try
            iWB = iApp.Workbooks.Open(sExcelFile)
        Catch ex As Exception
            MsgBox("엑셀파일을 열 수 없습니다." & vbCrLf & vbCrLf & sExcelFile)
            ' The workbook never opened, so only the application is shut down.
            psExcelQuit(iApp)
            Return -1
        End Try

        Try
            iWS = iWB.Worksheets("변수값")
        Catch ex As Exception
            MsgBox("변수값 쉬트가 없습니다.")
            ' The workbook is closed without saving because the reader only reads from it.
            iWB.Close(False)
            Common.Excel.ReleaseObject(iWB, False)
            psExcelQuit(iApp)
            Return -1
        End Try

        iWS.Activate()

        Dim iCount As Integer = 0

        Try

            ' An exception while reading becomes -1, but cleanup below still runs.
            iCount = pfExcel_Var_Read(iWS, sListRS, sVarRS)

        Catch ex As Exception
            iCount = -1
        End Try

        ' Objects are released from the inside out: sheet, then workbook, then the application.
        Common.Excel.ReleaseObject(iWS, False)


        Common.Excel.ReleaseObject(iWB, False)
        psExcelQuit(iApp)

        Return iCount

    End Function

    Private Sub psExcelQuit(ByRef sApp As Object)
        With sApp
            .ScreenUpdating = True
            .EnableEvents = True
            .DisplayAlerts = True
        End With
        sApp.Quit()
        Common.Excel.ReleaseObject(sApp, True)
    End Sub

    ''' <summary>
    ''' 엑셀 DEFAULT
    ''' </summary>
    ''' <param name="sWS"></param>
    ''' <remarks></remarks>
    Private Sub psExcelDefaultSet(ByRef sWS As Object)

        With sWS

            .Cells().Font.Name = "굴림체"               '폰트
            .Cells().Font.Size = 9                      '크기
            .Cells().RowHeight = 15                     '세로크기
            .Cells().VerticalAlignment = Common.Excel.xlCenter

        End With

    End Sub

    ''' <summary>
    ''' 변수출력 포멧설정
    ''' </summary>
    ''' <param name="sWS"></param>
    ''' <remarks>변수출력에서 사용</remarks>
    Private Sub psExcel_Var_ColFormat(ByRef sWS As Object)

        Dim BackColor As Color

        With sWS

            .Activate()
            ' A worksheet's Parent.Parent is the Excel application, whose active window holds this
            ' display setting.
            .Parent.Parent.ActiveWindow.DisplayZeros = False

            '타이틀
            BackColor = Color.Khaki
            .Range("A1:D1").Interior.Color = RGB(BackColor.R, BackColor.G, BackColor.B)
            Admin.Excel.LineDraw(sWS, "A1:D1")

            .Range("A1:D1").VerticalAlignment = Common.Excel.xlCenter
            .Range("A1:D1").HorizontalAlignment = Common.Excel.xlCenter

            .Range("A1").Value = "목록"
            .Range("B1").Value = "변수"
            .Range("C1").Value = "명칭"
            .Range("D1").Value = "산식"

            ' Text format keeps values in columns A to D from being converted to numbers or dates.
            .Range("A:D").NumberFormatLocal = "@"
            .Range("A2").Select()
            ' With A2 selected, freezing panes keeps the header row visible.
            .Parent.Parent.ActiveWindow.FreezePanes = True

        End With

    End Sub

    ''' <summary>
    ''' 변수목록 입력
    ''' </summary>
    ''' <param name="sWS"></param>
    ''' <param name="sListRS"></param>
    ''' <param name="sVarRS"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function pfExcel_Var_Read(ByRef sWS As Object _
                                    , ByRef sListRS As Microsoft.Office.Interop.Access.Dao.Recordset _
                                    , ByRef sVarRS As Microsoft.Office.Interop.Access.Dao.Recordset) As Integer

        ' DAO Seek uses the current index, so these must be set first; the second index takes two
        ' values, list key and variable, as used below.
        sListRS.Index = "명칭"
        sVarRS.Index = "목록키변수"

        Dim iCount As Integer = 0
        ' The used row count is taken as the last row; for example, 10 used rows read A2:D10,
        ' giving 9 array rows indexed from 1.
        Dim iRows As Integer = sWS.UsedRange.Rows.Count
        Dim iArr As Object(,) = sWS.Range("A2:D" & iRows).Value
        Dim iArrC As Integer = iArr.GetLength(0)

        Dim iListText As String     '목록
        Dim iVarText As String      '변수
        Dim iFormulaText As String  '산식
        Dim iName As String         '명칭

        For i1 As Integer = 1 To iArrC
            ' Spaces are stripped and text upper-cased, so "ab c" matches "ABC"; the name in
            ' column C keeps its spaces and case.
            iListText = ("" & iArr(i1, 1)).Replace(Chr(32), "").ToUpper
            If iListText.Length = 0 Then Continue For
            iVarText = ("" & iArr(i1, 2)).Replace(Chr(32), "").ToUpper
            If iVarText.Length = 0 Then Continue For
            iName = ("" & iArr(i1, 3))
            iFormulaText = ("" & iArr(i1, 4)).Replace(Chr(32), "").ToUpper

            sListRS.Seek("=", iListText)

            ' Rows whose list or variable is not found are skipped silently.
            If sListRS.NoMatch Then Continue For

            'List_Var
            sVarRS.Seek("=", sListRS.Fields("키").Value, iVarText)

            If sVarRS.NoMatch Then Continue For

            '산식이 없을 경우 Update
            If ("" & sVarRS.Fields("함수").Value).Trim.Length <= 0 Then

                iCount = iCount + 1

                sVarRS.Edit()

                ' The name goes through gfLeftH with 255 before being stored.
                sVarRS.Fields("명칭").Value = Prinevik.PrinevikGeneral.gfLeftH(iName, 255)
                sVarRS.Fields("산식").Value = iFormulaText
                sVarRS.Update()

            End If

        Next

        Return iCount

    End Function

End Class
End Namespace
