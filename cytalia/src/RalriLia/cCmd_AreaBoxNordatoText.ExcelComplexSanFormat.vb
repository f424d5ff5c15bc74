' Formats a late-bound Excel worksheet as a takeoff sheet with eight columns, A through H. It sets
' the print header and footer based on the export option, then the sheet font and row height, the
' header labels, column widths, text formats and a bordered header row.
Namespace RalriLia
Partial Class cCmd_AreaBoxNordatoText

    Private Sub ExcelDefaultSet_Complex_San(ByRef sWS As Object) '산출부위 포맷
        Dim sPS As Object = sWS.PageSetup

        ' In Construct mode the page header and footer carry project name, title and company.
        ' Otherwise only the center header is set, using the sheet's own name as the title.
        If _ExcelOption = ExcelOption.Construct Then
            ' In Excel header codes, "&9" sets a 9-point font. The vbLf pushes the project name
            ' down one line.
            sPS.LeftHeader = "&9" & vbLf & " " & _Construct_ProjectName
            sPS.CenterHeader = "&""돋움,굵게""&12 " & _Construct_San
            ' Clears the left and center footers so that only the company shows, in the right
            ' footer.
            sPS.LeftFooter = ""
            sPS.CenterFooter = ""
            sPS.RightFooter = "&9" & vbLf & vbLf & _Construct_Company
        Else
            sPS.CenterHeader = "&""돋움,굵게""&12 " & sWS.Name
        End If
        sPS = Nothing

        With sWS
            .Cells.Font.Name = "굴림체"
            .Cells.Font.Size = 9
            .Cells.RowHeight = 15
            .Cells.VerticalAlignment = Common.Excel.xlCenter

            .Range("A1").Value = "부호"
            .Range("B1").Value = "부위"
            .Range("C1").Value = "코드"
            .Range("D1").Value = "명칭"
            .Range("E1").Value = "규격"
            .Range("F1").Value = "단위"
            .Range("G1").Value = "산출수량"
            .Range("H1").Value = "산출식"

            .Columns("A:A").ColumnWidth = 9
            .Columns("B:B").ColumnWidth = 20
            .Columns("C:C").ColumnWidth = 20
            .Columns("D:D").ColumnWidth = 4
            .Columns("E:E").ColumnWidth = 12
            .Columns("F:F").ColumnWidth = 40
            .Columns("G:G").ColumnWidth = 40
            .Columns("H:H").ColumnWidth = 40

            ' DisplayZeros is a window property and ActiveWindow follows the active sheet. Without
            ' activating first, the setting could land on another sheet.
            .Activate
            .Parent.Parent.ActiveWindow.DisplayZeros = False
            .Range("A1:H1").VerticalAlignment = Common.Excel.xlCenter
            .Range("A1:H1").HorizontalAlignment = Common.Excel.xlCenter

            ' The "@" text format keeps codes and labels from being turned into numbers. Column G
            ' stays in General format so quantities remain numeric.
            .Range("A:F").NumberFormatLocal = "@"
            .Range("H:H").NumberFormatLocal = "@" '형광팬처리에서 숫자인식을 피하기위하여...

            ' Gives the header row outer edges plus inner verticals, so each label cell is boxed.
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
