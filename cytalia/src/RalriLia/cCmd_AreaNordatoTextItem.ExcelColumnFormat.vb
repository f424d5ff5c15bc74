' Formats Excel worksheets through late-bound COM objects for the area command class. Each of the
' three routines follows the same order. It activates the sheet, hides zero values in its window,
' centres the header cells, sets the number format of each column, and then sets column widths.
' Number formats are either the text format "@", a fixed "#,##0.000_ " pattern, or a string built
' by gfExcelRoundFormat from a decimal count. Those counts come from the caller's sDecFormat array
' or are fixed at 4.
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.xData.NordaTo
Imports C1.Win.C1FlexGrid
Namespace RalriLia
Partial Friend Class cCmd_AreaNordatoTextItem

    ''' <summary>
    ''' Lays out the widest sheet, which has columns A to T. sDecFormat must hold at least three
    ''' entries, because indexes 0 to 2 are read. sWS is typed Object, so every member below is
    ''' resolved at run time.
    ''' </summary>
    Private Sub psExcelSumColFormat(ByRef sWS As Object, ByRef sDecFormat() As String)

        Dim sNrFmt1 As String
        Dim sNrFmt2 As String
        Dim sNrFmt3 As String
        Dim sNrFmt4 As String

        sNrFmt1 = RalriLia.RalriLiaGeneral.gfExcelRoundFormat(sDecFormat(0)) '소수점 
        sNrFmt2 = RalriLia.RalriLiaGeneral.gfExcelRoundFormat(sDecFormat(1)) '소수점 
        sNrFmt3 = RalriLia.RalriLiaGeneral.gfExcelRoundFormat(sDecFormat(2)) '소수점 
        sNrFmt4 = RalriLia.RalriLiaGeneral.gfExcelRoundFormat(4) '소수점 


        With sWS
            .Activate
            ' Parent.Parent goes from the worksheet to its workbook and then to the Excel
            ' application. DisplayZeros acts on the active window, which is why Activate has to
            ' run first.
            .Parent.Parent.ActiveWindow.DisplayZeros = False

            ' Rows 1 and 2 form the header on this sheet.
            .Range("A1:T2").VerticalAlignment = Common.Excel.xlCenter
            .Range("A1:T2").HorizontalAlignment = Common.Excel.xlCenter
            .Range("F:I").NumberFormatLocal = "@"
            ' Column J always gets the four-decimal format, whatever the caller passed.
            .Range("J:J").NumberFormatLocal = sNrFmt4
            .Range("K:K").NumberFormatLocal = "#,##0.000_ "
            .Range("L:L").NumberFormatLocal = "#,##0.000_ "
            ' The value columns alternate in pairs. M, O, Q and S use the sDecFormat(1) format,
            ' while N, P, R and T use the sDecFormat(2) format.
            .Range("M:M").NumberFormatLocal = sNrFmt2
            .Range("N:N").NumberFormatLocal = sNrFmt3
            .Range("O:O").NumberFormatLocal = sNrFmt2
            .Range("P:P").NumberFormatLocal = sNrFmt3
            .Range("Q:Q").NumberFormatLocal = sNrFmt2
            .Range("R:R").NumberFormatLocal = sNrFmt3
            .Range("S:S").NumberFormatLocal = sNrFmt2
            .Range("T:T").NumberFormatLocal = sNrFmt3

            .Columns("B:B").ColumnWidth = 20      '셀 너비
            .Columns("F:F").ColumnWidth = 11
            .Columns("G:G").ColumnWidth = 30
            .Columns("H:H").ColumnWidth = 30
            .Columns("I:I").ColumnWidth = 3
            .Columns("J:J").ColumnWidth = 10
            .Columns("K:K").ColumnWidth = 7
            .Columns("L:L").ColumnWidth = 10
            .Columns("M:M").ColumnWidth = 12
            .Columns("N:N").ColumnWidth = 12
            .Columns("O:O").ColumnWidth = 12
            .Columns("P:P").ColumnWidth = 12
            .Columns("Q:Q").ColumnWidth = 12
            .Columns("R:R").ColumnWidth = 12
            .Columns("S:S").ColumnWidth = 12
            .Columns("T:T").ColumnWidth = 12

            ' Columns A and C:E remain in the sheet but are hidden, so the visible layout runs B,
            ' then F onward.
            .Cells.Columns("A:A").EntireColumn.Hidden = True
            .Cells.Columns("C:E").EntireColumn.Hidden = True

        End With


    End Sub
    ''' <summary>
    ''' Uses the same steps on columns A:H with a single header row. Decimal places here are fixed:
    ''' four in F and three in H.
    ''' </summary>
    Private Sub psExcelPerPyung_PerSubNameColFormat(ByRef sWS As Object, ByRef sDecFormat() As String)

        Dim sNrFmt4 As String
        sNrFmt4 = RalriLia.RalriLiaGeneral.gfExcelRoundFormat(4) '소수점 
        With sWS
            .Activate
            .Parent.Parent.ActiveWindow.DisplayZeros = False
            .Range("A1:H1").VerticalAlignment = Common.Excel.xlCenter
            .Range("A1:H1").HorizontalAlignment = Common.Excel.xlCenter
            .Range("A:E").NumberFormatLocal = "@"
            .Range("F:F").NumberFormatLocal = sNrFmt4
            .Range("H:H").NumberFormatLocal = "#,##0.000_ "
            ' Widths of A to G match B and F to K on the wider sheet, so the shared columns line
            ' up.
            .Columns("A:A").ColumnWidth = 20 '셀 너비
            .Columns("B:B").ColumnWidth = 11
            .Columns("C:C").ColumnWidth = 30
            .Columns("D:D").ColumnWidth = 30
            .Columns("E:E").ColumnWidth = 3
            .Columns("F:F").ColumnWidth = 10
            .Columns("G:G").ColumnWidth = 7
            .Columns("H:H").ColumnWidth = 7

        End With


    End Sub
    ''' <summary>
    ''' Lays out a five-column sheet with one header row. Indexes 0 to 2 of sDecFormat are read, so
    ''' the array needs at least three entries.
    ''' </summary>
    Private Sub psExcelSummaryColFormat(ByRef sWS As Object, ByRef sDecFormat() As String)

        Dim sNrFmt1 As String
        Dim sNrFmt2 As String
        Dim sNrFmt3 As String

        sNrFmt1 = RalriLia.RalriLiaGeneral.gfExcelRoundFormat(sDecFormat(0)) '소수점 
        sNrFmt2 = RalriLia.RalriLiaGeneral.gfExcelRoundFormat(sDecFormat(1)) '소수점 
        sNrFmt3 = RalriLia.RalriLiaGeneral.gfExcelRoundFormat(sDecFormat(2)) '소수점 


        With sWS
            .Activate
            .Parent.Parent.ActiveWindow.DisplayZeros = False
            .Range("A1:E1").VerticalAlignment = Common.Excel.xlCenter
            .Range("A1:E1").HorizontalAlignment = Common.Excel.xlCenter
            .Range("A:A").NumberFormatLocal = "@"
            ' A single assignment gives every numeric column, B through E, the sDecFormat(2)
            ' format.
            .Range("B:E").NumberFormatLocal = sNrFmt3

            .Columns("A:A").ColumnWidth = 20  '셀 너비
            .Columns("B:B").ColumnWidth = 12
            .Columns("C:C").ColumnWidth = 12
            .Columns("D:D").ColumnWidth = 12
            .Columns("E:E").ColumnWidth = 12

        End With


    End Sub


End Class
End Namespace
