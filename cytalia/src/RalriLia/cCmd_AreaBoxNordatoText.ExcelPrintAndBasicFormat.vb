' Prepares an Excel worksheet, reached late-bound through Object, for printing and data entry.
' ExcelDefaultSet_Basic sets the sheet's font, row height, an eleven-column heading row in A1:K1,
' text formats and header borders. ExcelPrintSet sets A4 landscape page setup and calls
' ExcelMarginSanExt for the margins. Both reach the application window through Parent.Parent, so
' they act on whichever window is active.
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Namespace RalriLia
Partial Friend Class cCmd_AreaBoxNordatoText

    ''' <summary>
    ''' InchesToPoints converts at 72 points per inch, so the 0.7 inch left margin becomes 50.4
    ''' points.
    ''' </summary>
    Private Sub ExcelMarginSanExt(ByRef sWS As Object)
        With sWS.PageSetup

            .LeftMargin = sWS.Application.InchesToPoints(0.7)
            .RightMargin = sWS.Application.InchesToPoints(0.2)
            .TopMargin = sWS.Application.InchesToPoints(0.84)
            .BottomMargin = sWS.Application.InchesToPoints(0.47)
            .HeaderMargin = sWS.Application.InchesToPoints(0.35)
            .FooterMargin = sWS.Application.InchesToPoints(0.36)

        End With
    End Sub

    ''' <summary>
    ''' The print scaling, repeated rows and page order are set here. The page-break view is left on
    ''' screen afterwards.
    ''' </summary>
    Private Sub ExcelPrintSet(ByRef sWS As Object, ByVal IsFitWide As Integer, ByVal HeaderCount As Integer, ByVal IsSan As Boolean)
        With sWS.PageSetup
            .PaperSize = Common.Excel.xlPaperA4

            ' Rows 1 through HeaderCount repeat on every printed page. With HeaderCount 1 the
            ' string is "$1:$1", which matches the single heading row written by
            ' ExcelDefaultSet_Basic.
            .PrintTitleRows = "$1:$" & HeaderCount
            .PrintTitleColumns = ""


            Call ExcelMarginSanExt(sWS)

            .PrintHeadings = False
            .PrintGridlines = True
            .CenterHorizontally = False
            .CenterVertically = False

            .Orientation = Common.Excel.xlLandscape
            .Draft = False



            .FirstPageNumber = Common.Excel.xlAutomatic
            .Order = Common.Excel.xlDownThenOver


            .BlackAndWhite = False
            ' Excel uses FitToPagesWide only when Zoom is False. With a nonzero flag, every column
            ' shrinks onto one page width. Otherwise a fixed 84% scale is used and columns may
            ' spill onto extra pages.
            If (IsFitWide <> 0) Then
                .Zoom = False
                .FitToPagesWide = 1
            Else
                .Zoom = 84
                .FitToPagesWide = False
            End If
            ' False sets no limit on the page count down the sheet, so long lists keep running
            ' over as many pages as needed.
            .FitToPagesTall = False
        End With




        ' Parent.Parent is the Application, so these settings apply to the active window. They
        ' reach this sheet only if it is already active.
        With sWS
            ' The window zoom here is separate from the print zoom set
            ' above.
            .Parent.Parent.ActiveWindow.View = Common.Excel.xlPageBreakPreview
            .Parent.Parent.ActiveWindow.Zoom = 100
        End With
    End Sub


    Private Sub ExcelDefaultSet_Basic(ByRef sWS As Object)

        ' Header codes set font, style and 12-point size before the sheet name, so the printed
        ' title follows the sheet's name.
        sWS.PageSetup.CenterHeader = "&""돋움,굵게""&12 " & sWS.Name

        With sWS
            .Cells.Font.Name = "굴림체"
            .Cells.Font.Size = 9
            .Cells.RowHeight = 15
            .Cells.VerticalAlignment = Common.Excel.xlCenter 'Microsoft.Office.Interop.Excel.XlVAlign.xlVAlignCenter

            .Range("A" & 1).Value = "공종"
            .Range("B" & 1).Value = "부호"
            .Range("C" & 1).Value = "부위"
            .Range("D" & 1).Value = "코드"
            .Range("E" & 1).Value = "명칭"
            .Range("F" & 1).Value = "규격"
            .Range("G" & 1).Value = "단위"
            .Range("H" & 1).Value = "산출수량"
            .Range("I" & 1).Value = "산출식"
            .Range("J" & 1).Value = "X위치"
            .Range("K" & 1).Value = "Y위치"


            ' Activation must come before DisplayZeros, because ActiveWindow otherwise may show a
            ' different sheet.
            .Activate()
            .Parent.Parent.ActiveWindow.DisplayZeros = False

            .Range("A1:K1").VerticalAlignment = Common.Excel.xlCenter
            .Range("A1:K1").HorizontalAlignment = Common.Excel.xlCenter

            ' Text format keeps typed codes such as leading zeros unchanged. Columns H, J and K
            ' stay general so quantities and positions remain numeric.
            .Range("A:G").NumberFormatLocal = "@"
            .Range("I:I").NumberFormatLocal = "@"

            With .Range("A1:K1")
                With .Borders(Common.Excel.xlEdgeTop)
                    .LineStyle = Common.Excel.xlContinuous 'EXCEL_MAINBOADER_LINESTYLE
                    .Weight = Common.Excel.xlThin 'EXCEL_MAINBOADER_WEIGHT
                    .ColorIndex = Common.Excel.xlColorIndexAutomatic ' EXCEL_MAINBOADER_DEFAULTCOLOR
                End With
                With .Borders(Common.Excel.xlEdgeLeft)
                    .LineStyle = Common.Excel.xlContinuous ' EXCEL_MAINBOADER_LINESTYLE
                    .Weight = Common.Excel.xlThin 'EXCEL_MAINBOADER_WEIGHT
                    .ColorIndex = Common.Excel.xlColorIndexAutomatic 'EXCEL_MAINBOADER_DEFAULTCOLOR
                End With
                With .Borders(Common.Excel.xlEdgeRight)
                    .LineStyle = Common.Excel.xlContinuous 'EXCEL_MAINBOADER_LINESTYLE
                    .Weight = Common.Excel.xlThin 'EXCEL_MAINBOADER_WEIGHT
                    .ColorIndex = Common.Excel.xlColorIndexAutomatic 'EXCEL_MAINBOADER_DEFAULTCOLOR
                End With
                With .Borders(Common.Excel.xlEdgeBottom)
                    .LineStyle = Common.Excel.xlContinuous 'EXCEL_MAINBOADER_LINESTYLE
                    .Weight = Common.Excel.xlThin 'EXCEL_MAINBOADER_WEIGHT
                    .ColorIndex = Common.Excel.xlColorIndexAutomatic 'EXCEL_MAINBOADER_DEFAULTCOLOR
                End With
                ' Only one row is bordered, so outer edges plus inside verticals outline every
                ' heading cell.
                With .Borders(Common.Excel.xlInsideVertical)
                    .LineStyle = Common.Excel.xlContinuous 'EXCEL_MAINBOADER_LINESTYLE
                    .Weight = Common.Excel.xlThin 'EXCEL_MAINBOADER_WEIGHT
                    .ColorIndex = Common.Excel.xlColorIndexAutomatic 'EXCEL_MAINBOADER_DEFAULTCOLOR
                End With
            End With
        End With

    End Sub

End Class
End Namespace
