' Builds an Excel per-pyung summary sheet that totals concrete, formwork and rebar quantities from
' the 부재별 sheet and divides them by floor area. Three comma-separated lists of "start~end" code
' ranges are read from the PerPyungCodeRange configuration. Each list becomes a chain of SUMIFS
' terms that match column B against the ranges. The formulas are written into fixed cells of rows
' 1 to 7, and later rows refer to E2, G2 and B4 by address, so the row order must not change.
Imports System.Windows.Forms
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.DatabaseServices.Filters
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.Runtime
Imports ICSharpCode.SharpZipLib.Core
Imports Microsoft.VisualBasic.FileIO
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.ProgressBar

Namespace RalriLia

    Partial Friend Class cCmd_AreaNordatoTextItem

        ''' <summary>
        ''' Fills the late-bound worksheet sWS, where Square is the area in M2 that goes into E2,
        ''' and applies the sheet defaults before writing any cells.
        ''' </summary>
        Private Sub psExcelPerPyung_Sum(ByRef sWS As Object, ByVal Square As Double)

            Dim xCode As New Admin.Config.PerPyungCodeRange

            ' The returned array must have at least three entries: index 0 holds the concrete
            ' ranges, 1 the formwork ranges and 2 the rebar ranges.
            Dim rtnStr() As String = xCode.GetCodeRangeString
            Dim codes1() As String = rtnStr(0).Split(",")
            Dim codes2() As String = rtnStr(1).Split(",")
            Dim codes3() As String = rtnStr(2).Split(",")

            Dim Ln As Integer = -1
            Ln = -1
            Dim aCodeRange1(codes1.Length - 1) As _CodeRange
            Dim conckey As String = ""

            For Each code As String In codes1
                ' "A100~A199" gives the range A100 to A199, while an entry with no "~" is padded
                ' with an empty end so that the check below drops it.
                Dim _code() As String = code.Split("~")
                If _code.Length = 1 Then
                    ReDim Preserve _code(1)
                    _code(1) = ""
                End If
                ' Entries with an empty start or end, such as "A100" or "~A199", are skipped, so
                ' Ln counts only the valid ranges.
                If _code(0).Length = 0 Or _code(1).Length = 0 Then Continue For
                Ln = Ln + 1
                aCodeRange1(Ln).StartCode = _code(0)
                aCodeRange1(Ln).EndCode = _code(1)
            Next
            ' Trims the array to the ranges that were kept; if every entry was skipped, Ln stays
            ' -1 and the array becomes empty.
            ReDim Preserve aCodeRange1(Ln)

            ' Joins one SUMIFS per range with "+", so two ranges give "=SUMIFS(...)+SUMIFS(...)";
            ' with no ranges the key stays empty and B4 is left blank.
            For Each c As _CodeRange In aCodeRange1
                If conckey.Length = 0 Then
                    ' Sums column F of 부재별 for rows whose column B code falls between the start
                    ' and end codes, inclusive.
                    conckey = "=SUMIFS(부재별!F:F, 부재별!B:B, "">='" & c.StartCode & "'"", 부재별!B:B, ""<='" & c.EndCode & "'"")"
                Else
                    conckey = conckey & "+SUMIFS(부재별!F:F, 부재별!B:B, "">='" & c.StartCode & "'"", 부재별!B:B, ""<='" & c.EndCode & "'"")"
                End If
            Next

            ' The formwork list is parsed under the same rules and also sums column F.
            Ln = -1
            Dim aCodeRange2(codes2.Length - 1) As _CodeRange
            Dim forceKey As String = ""

            For Each code As String In codes2
                Dim _code() As String = code.Split("~")
                If _code.Length = 1 Then
                    ReDim Preserve _code(1)
                    _code(1) = ""
                End If
                If _code(0).Length = 0 Or _code(1).Length = 0 Then Continue For
                Ln = Ln + 1
                aCodeRange2(Ln).StartCode = _code(0)
                aCodeRange2(Ln).EndCode = _code(1)
            Next
            ReDim Preserve aCodeRange2(Ln)

            For Each c As _CodeRange In aCodeRange2
                If forceKey.Length = 0 Then
                    forceKey = "=SUMIFS(부재별!F:F, 부재별!B:B, "">='" & c.StartCode & "'"", 부재별!B:B, ""<='" & c.EndCode & "'"")"
                Else
                    forceKey = forceKey & "+SUMIFS(부재별!F:F, 부재별!B:B, "">='" & c.StartCode & "'"", 부재별!B:B, ""<='" & c.EndCode & "'"")"
                End If
            Next

            Ln = -1
            Dim aCodeRange3(codes3.Length - 1) As _CodeRange
            Dim rebarKey As String = ""

            For Each code As String In codes3
                Dim _code() As String = code.Split("~")
                If _code.Length = 1 Then
                    ReDim Preserve _code(1)
                    _code(1) = ""
                End If
                If _code(0).Length = 0 Or _code(1).Length = 0 Then Continue For
                Ln = Ln + 1
                aCodeRange3(Ln).StartCode = _code(0)
                aCodeRange3(Ln).EndCode = _code(1)
            Next
            ReDim Preserve aCodeRange3(Ln)

            For Each c As _CodeRange In aCodeRange3
                If rebarKey.Length = 0 Then
                    ' Rebar sums column H instead of column F, which gives the Ton figure.
                    rebarKey = "=SUMIFS(부재별!H:H, 부재별!B:B, "">='" & c.StartCode & "'"", 부재별!B:B, ""<='" & c.EndCode & "'"")"
                Else
                    rebarKey = rebarKey & "+SUMIFS(부재별!H:H, 부재별!B:B, "">='" & c.StartCode & "'"", 부재별!B:B, ""<='" & c.EndCode & "'"")"
                End If
            Next


            psExcelDefaultSet(sWS)

            With sWS
                ' sWS.Parent.Parent reaches the Excel application, so this hides zero values in
                ' the active window.
                .Parent.Parent.ActiveWindow.DisplayZeros = False

                ' rowIDX steps from 1 to 7, and the hard-coded references E2, G2 and B4 below
                ' assume exactly this sequence.
                Dim rowIDX As Integer = 1

                .Range("A1").Value = "공사명:"

                rowIDX += 1

                .Range("A" & CStr(rowIDX)).Value = "동명:"
                .Range("E" & CStr(rowIDX)).Value = Square
                .Range("F" & CStr(rowIDX)).Value = "M2"
                ' Converts M2 to pyung; for example, Square 100 gives G2 = 30.25.
                .Range("G" & CStr(rowIDX)).Value = "=E2*0.3025"
                .Range("H" & CStr(rowIDX)).Value = "평"

                rowIDX += 1

                .Range("A" & CStr(rowIDX)).Value = "구분"
                .Range("B" & CStr(rowIDX)).Value = "콘크리트(M3)"
                .Range("D" & CStr(rowIDX)).Value = "거푸집(M2)"
                .Range("F" & CStr(rowIDX)).Value = "철근(Ton)"
                .Range("H" & CStr(rowIDX)).Value = "비고"

                rowIDX += 1

                ' Row 4 holds the total quantities that rows 5 to 7 divide.
                .Range("A" & CStr(rowIDX)).Value = "총물량"
                .Range("B" & CStr(rowIDX)).Value = conckey
                .Range("C" & CStr(rowIDX)).Value = "M3"
                .Range("D" & CStr(rowIDX)).Value = forceKey
                .Range("E" & CStr(rowIDX)).Value = "M2"
                .Range("F" & CStr(rowIDX)).Value = rebarKey
                .Range("G" & CStr(rowIDX)).Value = "Ton"

                rowIDX += 1

                .Range("A" & CStr(rowIDX)).Value = "연면적"
                ' Divides each total by the area in M2; with B4 = 30 and E2 = 100, B5 = 0.3.
                .Range("B" & CStr(rowIDX)).Value = "=ROUND(B4/E2,3)"
                .Range("C" & CStr(rowIDX)).Value = "M3/M2"
                .Range("D" & CStr(rowIDX)).Value = "=ROUND(D4/E2,3)"
                .Range("E" & CStr(rowIDX)).Value = "M2/M2"
                .Range("F" & CStr(rowIDX)).Value = "=ROUND(F4/E2,3)"
                .Range("G" & CStr(rowIDX)).Value = "Ton/M2"

                rowIDX += 1

                .Range("A" & CStr(rowIDX)).Value = "평당"
                ' Divides each total by the area in pyung; with B4 = 30 and G2 = 30.25, B6 =
                ' ROUND(0.99173…,3) = 0.992.
                .Range("B" & CStr(rowIDX)).Value = "=ROUND(B4/G2,3)"
                .Range("C" & CStr(rowIDX)).Value = "M3/평"
                .Range("D" & CStr(rowIDX)).Value = "=ROUND(D4/G2,3)"
                .Range("E" & CStr(rowIDX)).Value = "M2/평"
                .Range("F" & CStr(rowIDX)).Value = "=ROUND(F4/G2,3)"
                .Range("G" & CStr(rowIDX)).Value = "Ton/평"

                rowIDX += 1

                .Range("A" & CStr(rowIDX)).Value = "콘크리트"
                .Range("B" & CStr(rowIDX)).Value = "0"
                .Range("C" & CStr(rowIDX)).Value = ""
                ' Expresses formwork and rebar per M3 of concrete by dividing by B4.
                .Range("D" & CStr(rowIDX)).Value = "=ROUND(D4/B4,3)"
                .Range("E" & CStr(rowIDX)).Value = "M2/M3"
                .Range("F" & CStr(rowIDX)).Value = "=ROUND(F4/B4,3)"
                .Range("G" & CStr(rowIDX)).Value = "Ton/M3"

                ' The number formats cover only the quantity columns of rows 4 to 7 and the two
                ' area cells.
                .Range("E2").NumberFormatLocal = "#,##0.000_ "
                .Range("G2").NumberFormatLocal = "#,##0.000_ "

                .Range("B4:B7").NumberFormatLocal = "#,##0.000_ "
                .Range("D4:D7").NumberFormatLocal = "#,##0.000_ "
                .Range("F4:F7").NumberFormatLocal = "#,##0.000_ "

                ' The merges match the header layout, with each quantity header spanning its value
                ' column and its unit column.
                .Range("A1:H1").Merge
                .Range("A2:B2").Merge
                .Range("B3:C3").Merge
                .Range("D3:E3").Merge
                .Range("F3:G3").Merge

                .Columns("A:A").ColumnWidth = 8

                .Columns("B:B").ColumnWidth = 12
                .Columns("C:C").ColumnWidth = 7

                .Columns("D:D").ColumnWidth = 12
                .Columns("E:E").ColumnWidth = 12

                .Columns("F:F").ColumnWidth = 12
                .Columns("G:G").ColumnWidth = 12

                .Columns("H:H").ColumnWidth = 7

                ' Draws borders around the table from the header row to the last data row.
                Admin.Excel.LineDraw(sWS, "A3:H7", 2)

                ' Selects A1 so that the sheet opens at the top.
                .Range("A1").Select()
            End With
        End Sub

    End Class

End Namespace
