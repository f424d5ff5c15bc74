Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput

Namespace RalriLia
''' <summary>
''' 내역 수준 집계(Admin.CalcSum): 솔타입 문자를 선택하여 공종별 소계가 있는 내역 집계표를 엑셀 또는 캐드에 쓴다.
''' </summary>
Friend Class cCmd_SumNe

    ''' <summary>
    ''' Builds a work-item summary table from SolType text objects the user selects. The selected
    ''' texts become a code-to-quantity dictionary, CalcSum aggregates it into records, and
    ''' Admin.Grid.MakeGridForNeSum lays those records out as a grid. RunExcel and RunCad share Run,
    ''' which differs only in where the grid goes: a new Excel worksheet, or a grid written into the
    ''' drawing through WriteGrid. The project environment is prepared and the project opened before
    ''' the calculation, and the project is closed again in Finally.
    ''' </summary>
    Private Const _Msg_WorkNothing As String = "작성할 내용이 없습니다"

    ''' <summary>
    ''' 내역 집계표(엑셀) (QA419)
    ''' </summary>
    Public Sub RunExcel()
        Run(True, "내역 집계표(엑셀)")
    End Sub

    ''' <summary>
    ''' 내역 집계표(캐드) (QA420)
    ''' </summary>
    Public Sub RunCad()
        Run(False, "내역 집계표")
    End Sub

    ''' <summary>
    ''' IsExcel picks the output, and CmdText is both the echoed command name and the message-box
    ''' title.
    ''' </summary>
    Private Sub Run(IsExcel As Boolean, CmdText As String)
        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Admin.AutoCad.Editor.WriteMessage(Editor, CmdText)

        Dim Sels As SelectionSet = New Admin.AutoCad.SolSelect().GetSolTypeTextUserSelection(Editor, String.Empty)
        If Sels Is Nothing Then Exit Sub

        ' CalcSum 은 환경파일(gConfigName)을 읽는다
        Sol.SolDatabase.gsPathReady()
        Dim Project As New Sol.SolProject
        ' If FileCheck or Open fails, the command ends before any transaction exists, so nothing
        ' needs closing or disposing.
        If Not Project.FileCheck(True) OrElse Not Project.Open() Then Exit Sub

        Dim Trans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
        Try
            Dim CodeQtys As Dictionary(Of String, Admin.MainSan.SanRecord) = Admin.MainSan.GetCodeQtyDict(Trans, Sels)
            Dim SumDatas As List(Of Admin.MainSan.SanRecordEx) = Nothing
            ' CalcSum is skipped for an empty dictionary, which leaves SumDatas as Nothing, so one
            ' message covers both an empty selection result and an empty calculation.
            If CodeQtys.Count > 0 Then SumDatas = New Admin.CalcSum().Calc(CodeQtys)
            If SumDatas Is Nothing OrElse SumDatas.Count = 0 Then
                MessageBox.Show(_Msg_WorkNothing, CmdText)
                ' Leaving here still runs Finally, so the project is closed and the uncommitted
                ' transaction is disposed.
                Exit Sub
            End If

            If IsExcel Then
                WriteExcelForNeSumPerConstKind(SumDatas, CmdText)
            Else
                Dim GridData As New Admin.AutoCad.GridData(Admin.Grid.MakeGridForNeSum(SumDatas), "", 200, True, False, Common.CFlexGrid.Range.All)
                ' GridData.IsNull catches a grid that turned out empty after conversion, even
                ' though SumDatas had records.
                If GridData.IsNull Then MessageBox.Show(_Msg_WorkNothing, CmdText) : Exit Sub
                Dim Writer As New WriteGrid
                Writer.RunGridDataOfCodeNameSizeUnit(GridData)
            End If
            ' Commit is reached only after the output succeeded; an exception skips it and the
            ' transaction is disposed uncommitted.
            Trans.Commit()
        Catch ex As System.Exception
            Admin.AutoCad.Editor.WriteMessageError(Editor, CmdText, ex)
        Finally
            Project.Close()
            Trans.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' 공종별 소계(계)와 합계가 있는 내역 집계(Admin.Grid.MakeGridForNeSum 과 같은 열)를 새 엑셀 쉬트에 쓴다.
    ''' 수량 열부터는 숫자로 쓴다.
    ''' </summary>
    Public Shared Sub WriteExcelForNeSumPerConstKind(SumDatas As List(Of Admin.MainSan.SanRecordEx), Title As String)
        ' The grid is rebuilt here from the records, so this Shared method needs only SumDatas and
        ' a title.
        Dim Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = Admin.Grid.MakeGridForNeSum(SumDatas)
        Dim FixedCols As Integer = Grid.FixedCols
        Dim QtyCol As Integer = Sol.SolGrid.gfGridCol(Grid, "수량")
        ' The array drops the fixed columns, so grid column FixedCols lands in array column 0;
        ' with one fixed column, a 10-column grid gives array columns 0 to 8.
        Dim Data(Grid.Rows - 1, Grid.Cols - FixedCols - 1) As Object
        For Row As Integer = 0 To Grid.Rows - 1
            For Col As Integer = FixedCols To Grid.Cols - 1
                Dim Text As String = Grid.TextMatrix(Row, Col)
                Dim Value As Decimal
                ' Row 0 is the header and always stays text; from the quantity column rightward, a
                ' cell that parses as Decimal is stored as a number, and anything else stays text.
                If Row > 0 AndAlso Col >= QtyCol AndAlso Decimal.TryParse(Text, Value) Then
                    Data(Row, Col - FixedCols) = Value
                Else
                    Data(Row, Col - FixedCols) = Text
                End If
            Next
        Next

        Dim xlApp As Object = Common.Excel.CreateExcel
        If xlApp Is Nothing Then
            MessageBox.Show("엑셀을 열 수 없습니다.", Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Only one sheet is created in the new workbook, so Worksheets(1) is that sheet.
        xlApp.SheetsInNewWorkbook = 1
        Dim WB As Object = xlApp.Workbooks.Add()
        Dim WS As Object = WB.Worksheets(1)
        Dim LastCol As String = Common.Excel.ColumntoAlpha(Grid.Cols - FixedCols)
        ' The range spans Grid.Rows rows and as many columns as the array, so the whole 2D array
        ' is written in one assignment.
        WS.Range("A1:" & LastCol & Grid.Rows).Value = Data
        WS.Range("A:" & LastCol).EntireColumn.AutoFit()
        Common.Excel.ActivateApplication(xlApp)
        ' Excel is activated first, then the COM references are released from worksheet to
        ' workbook to application.
        Common.Excel.ReleaseObject(WS, False)
        Common.Excel.ReleaseObject(WB, False)
        Common.Excel.ReleaseObject(xlApp, True)
    End Sub

End Class
End Namespace
