Option Strict Off
Option Explicit On

Imports System
Imports System.Math
Imports System.Type


Namespace RalriLia
Partial Friend Class cCmd_AreaBoxNordatoText

    Private Sub ExcelDefaultSet_A4(ByRef sWS As Object)

        ' &"font,style" selects the header font and &12 its point size.
        sWS.PageSetup.CenterHeader = "&""돋움,굵게""&12 " & sWS.Name

        With sWS

            .Cells.Font.Name = "굴림체"
            .Cells.Font.Size = 9

            .Cells.RowHeight = 15

            ' -4108 is Excel's centre alignment.
            .Cells.VerticalAlignment = -4108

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
            .Activate()
            ' DisplayZeros belongs to the window, so the sheet is activated first and the
            ' application's active window hides zero values.
            .Parent.Parent.ActiveWindow.DisplayZeros = False
            .Range("A1:H1").VerticalAlignment = -4108
            .Range("A1:H1").HorizontalAlignment = -4108
            ' Text format stops marks and codes from being turned into numbers or dates; G is left
            ' out so quantities stay numeric.
            .Range("A:F").NumberFormatLocal = "@"

            .Range("H:H").NumberFormatLocal = "@"

            With .Range("A1:H1")
                ' Late binding has no Excel constants: 7–10 are the outer edges, 11 the inner
                ' verticals; 1 is continuous, 2 thin, -4105 automatic colour.
                With .Borders(8)
                    .LineStyle = 1
                    .Weight = 2
                    .ColorIndex = -4105
                End With

                With .Borders(7)
                    .LineStyle = 1
                    .Weight = 2
                    .ColorIndex = -4105
                End With

                With .Borders(10)
                    .LineStyle = 1
                    .Weight = 2
                    .ColorIndex = -4105
                End With

                With .Borders(9)
                    .LineStyle = 1
                    .Weight = 2
                    .ColorIndex = -4105
                End With

                With .Borders(11)
                    .LineStyle = 1
                    .Weight = 2
                    .ColorIndex = -4105
                End With
            End With

        End With

    End Sub

End Class
End Namespace
