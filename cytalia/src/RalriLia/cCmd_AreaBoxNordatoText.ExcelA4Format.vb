Option Strict Off
Option Explicit On

Imports System
Imports System.Math
Imports System.Type


Namespace RalriLia
Partial Friend Class cCmd_AreaBoxNordatoText

    ''' <summary>
    ''' Prepares a worksheet for the A4 takeoff layout that MakeExcel_A4 fills from row 2, setting
    ''' fonts, row height, header labels, column widths, text formats and header borders. The sheet
    ''' is late-bound, so each property call is resolved at run time.
    ''' </summary>
    Private Sub ExcelDefaultSet_A4(ByRef sWS As Object)

        ' &"font,style" selects the header font and &12 its point size.
        sWS.PageSetup.CenterHeader = "&""돋움,굵게""&12 " & sWS.Name

        With sWS

            .Cells.Font.Name = "굴림체"
            .Cells.Font.Size = 9

            ' Every row gets a fixed height of 15, because MakeExcel_A4 later autofits columns
            ' only, not rows.
            .Cells.RowHeight = 15

            .Cells.VerticalAlignment = Common.Excel.xlCenter

            ' These labels head columns A to H, which match indices 0 to 7 of each row array
            ' MakeExcel_A4 writes below them.
            .Range("A1").Value = "부호"
            .Range("B1").Value = "부위"
            .Range("C1").Value = "코드"
            .Range("D1").Value = "명칭"
            .Range("E1").Value = "규격"
            .Range("F1").Value = "단위"
            .Range("G1").Value = "산출수량"
            .Range("H1").Value = "산출식"
            ' These widths last only until MakeExcel_A4 autofits every column after the data is
            ' written.
            .Columns("A:A").ColumnWidth = 9
            .Columns("B:B").ColumnWidth = 20
            .Columns("C:C").ColumnWidth = 20
            .Columns("D:D").ColumnWidth = 4
            .Columns("E:E").ColumnWidth = 12
            .Columns("F:F").ColumnWidth = 40
            .Columns("G:G").ColumnWidth = 40
            .Columns("H:H").ColumnWidth = 40
            .Activate()
            ' DisplayZeros belongs to the window, so the sheet is activated first and the
            ' application's active window hides zero values.
            .Parent.Parent.ActiveWindow.DisplayZeros = False
            .Range("A1:H1").VerticalAlignment = Common.Excel.xlCenter
            .Range("A1:H1").HorizontalAlignment = Common.Excel.xlCenter
            ' Text format stops marks and codes from being turned into numbers or dates; G is left
            ' out so quantities stay numeric.
            .Range("A:F").NumberFormatLocal = "@"

            ' Column H holds the expression that column G's VBAEvaluate formula reads, so it is
            ' kept as literal text and Excel does not turn it into a number or date.
            .Range("H:H").NumberFormatLocal = "@"

            ' Only the one header row is boxed: four outer edges plus the inside verticals outline
            ' each cell from A1 to H1, and no inside horizontal line is needed.
            With .Range("A1:H1")
                With .Borders(Common.Excel.xlEdgeTop)
                    .LineStyle = Common.Excel.xlContinuous
                    .Weight = Common.Excel.xlThin
                    .ColorIndex = Common.Excel.xlColorIndexAutomatic
                End With

                With .Borders(Common.Excel.xlEdgeLeft)
                    .LineStyle = Common.Excel.xlContinuous
                    .Weight = Common.Excel.xlThin
                    .ColorIndex = Common.Excel.xlColorIndexAutomatic
                End With

                With .Borders(Common.Excel.xlEdgeRight)
                    .LineStyle = Common.Excel.xlContinuous
                    .Weight = Common.Excel.xlThin
                    .ColorIndex = Common.Excel.xlColorIndexAutomatic
                End With

                With .Borders(Common.Excel.xlEdgeBottom)
                    .LineStyle = Common.Excel.xlContinuous
                    .Weight = Common.Excel.xlThin
                    .ColorIndex = Common.Excel.xlColorIndexAutomatic
                End With

                With .Borders(Common.Excel.xlInsideVertical)
                    .LineStyle = Common.Excel.xlContinuous
                    .Weight = Common.Excel.xlThin
                    .ColorIndex = Common.Excel.xlColorIndexAutomatic
                End With
            End With

        End With

    End Sub

End Class
End Namespace
