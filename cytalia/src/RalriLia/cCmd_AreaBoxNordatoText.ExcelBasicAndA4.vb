' Exports the collected area-box symbols and their text entries to a new Excel worksheet, in
' either a wide basic layout or an A4 layout. Both export methods walk _SymBolList and look each
' entry code up in the shared _SanDicRS recordset, using a cache that lasts one run. They fill one
' 2D object array per symbol and write it to the sheet in a single range assignment. Excel is
' driven through late-bound COM objects, and any failure while writing goes through
' QuitExcelOnError before the exception is rethrown. GetNordaToTextScreen is a separate helper
' that picks Text entities on one layer inside a screen window.
Option Explicit On
Option Infer On

Imports Autodesk.AutoCAD.Runtime
Imports Microsoft.Office.Interop.Access.Dao

Namespace RalriLia
Partial Friend Class cCmd_AreaBoxNordatoText


    ''' <summary>
    ''' Uses a crossing window, so text that only partly overlaps the window is also picked. The
    ''' filter keeps only Text entities on layer -Sol-BIM. Callers get Nothing both when the prompt
    ''' fails and when nothing matches, so they must test for Nothing rather than for an empty set.
    ''' </summary>
    Private Function GetNordaToTextScreen(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor, ScreenMinPoint As Autodesk.AutoCAD.Geometry.Point3d, ScreenMaxPoint As Autodesk.AutoCAD.Geometry.Point3d) As Autodesk.AutoCAD.EditorInput.SelectionSet
        Dim filter As Autodesk.AutoCAD.DatabaseServices.TypedValue() = New Autodesk.AutoCAD.DatabaseServices.TypedValue() {
                        New Autodesk.AutoCAD.DatabaseServices.TypedValue(CType(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, Integer), "<and"),
                        New Autodesk.AutoCAD.DatabaseServices.TypedValue(CType(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, Integer), "-Sol-BIM"),
                        New Autodesk.AutoCAD.DatabaseServices.TypedValue(CType(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, Integer), "Text"),
                        New Autodesk.AutoCAD.DatabaseServices.TypedValue(CType(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, Integer), "and>")
                 }
        Dim selFilter As New Autodesk.AutoCAD.EditorInput.SelectionFilter(filter)
        Dim psr As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.SelectCrossingWindow(ScreenMinPoint, ScreenMaxPoint, selFilter)
        If psr.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
            Return Nothing
        End If
        If psr.Value.Count.Equals(0) Then
            Return Nothing
        End If

        Return psr.Value
    End Function

    ''' <summary>
    ''' Returns False only when Excel cannot be started. Errors after that close Excel and propagate
    ''' to the caller instead of returning.
    ''' </summary>
    Private Function MakeExcel_Basic() As Boolean

        ' The meter limit is the symbol count, and it advances once per symbol, not once per
        ' entry.
        Dim m_progress As New Common.AutoCad.ProgressMeter()
        m_progress.SetLimit(_SymBolList.Count)
        m_progress.Start("엑셀쓰기...")

        ' Declared as Object so every Excel call is late-bound through COM.
        Dim xlApp As Object, xls As Object, sh As Object
        Try
            xlApp = CreateObject("Excel.Application")
        Catch ex As Exception
            MsgBox("엑셀을 열 수 없습니다.")
            Return False
        End Try

        Try
        With xlApp
            .ScreenUpdating = False
            .EnableEvents = False
            .DisplayAlerts = False
        End With

        xlApp.SheetsInNewWorkbook = 1
        xls = xlApp.Workbooks.Add
        sh = xls.Worksheets.Add
        sh.Name = "기초산출서"
        sh.Activate()

        ' Runs before any cell receives a VBAEvaluate formula.
        Call Admin.Excel.InsertMacroFormula(xls)
        Call ExcelDefaultSet_Basic(sh)

        Dim LineIndex As Integer = 1
        ' Column indexes 0 to 10 map to A to K, which matches the range written below.
        Dim SheetLastColumn As Integer = 10
        ' Caches only entry codes that matched a recordset row. A code with no match is sought
        ' again each time it appears.
        Dim DicCodeSet As New Dictionary(Of String, _CodeSet)
        For Each Symbol In _SymBolList
            m_progress.MeterProgress()
            ' 아이템 add
            Dim Items(,) As Object = New Object(Symbol.NordaToTextList.Count - 1, SheetLastColumn) {}
            Dim StartLine As Integer = LineIndex + 1
            Dim StartItem As Integer = -1

            '박스인서트 죄표와 몇번째 블록인지.
            Items(0, 0) = Symbol.BoxText
            Items(0, 1) = Symbol.Text
            Items(0, 9) = Symbol.Position.X.ToString
            Items(0, 10) = Symbol.Position.Y.ToString

            For Each NordaToText In Symbol.NordaToTextList
                LineIndex += 1
                StartItem += 1

                Dim CodeSet As New _CodeSet

                If DicCodeSet.ContainsKey(NordaToText.EntryCode) Then
                    CodeSet = DicCodeSet(NordaToText.EntryCode)
                Else
                    ' Seek with ">=" lands on the first key not less than the code, so a following
                    ' record with a different 요소 value must be treated as no match.
                    _SanDicRS.Seek(">=", NordaToText.EntryCode, -1)
                    If _SanDicRS.NoMatch OrElse ((_SanDicRS.Fields("요소").Value <> NordaToText.EntryCode)) Then
                        CodeSet.Code = ""
                        CodeSet.Name = ""
                        CodeSet.Size = ""
                        CodeSet.Unit = ""
                    Else
                        ' Prefixing "" turns a Null field into an empty string instead of failing.
                        CodeSet.Code = "" & _SanDicRS.Fields("자재코드").Value
                        CodeSet.Name = "" & _SanDicRS.Fields("명칭").Value
                        CodeSet.Size = "" & _SanDicRS.Fields("규격").Value
                        CodeSet.Unit = "" & _SanDicRS.Fields("단위").Value

                        DicCodeSet.Add(NordaToText.EntryCode, CodeSet)
                    End If
                End If

                Items(StartItem, 2) = NordaToText.PartText      '부위
                Items(StartItem, 3) = CodeSet.Code     '품코드
                Items(StartItem, 4) = CodeSet.Name     '품명
                Items(StartItem, 5) = CodeSet.Size     '규격
                Items(StartItem, 6) = CodeSet.Unit     '단위

                Items(StartItem, 7) = "=ROUNDDOWN(VBAEvaluate(I" & LineIndex & ")," & 4 & ")"
                Items(StartItem, 8) = NordaToText.Formula       '수식

            Next

            ' Worked example: LineIndex 1 and 3 entries give StartLine 2 and rows 2 to 4, so the
            ' array is written to A2:K4.
            Dim NewRangeName As String = "A" & StartLine & ":K" & LineIndex
            sh.Range(NewRangeName).Value = Items

            ' Skips one row, so each symbol block is followed by a blank row. In the example
            ' above, the next block starts at row 6.
            LineIndex += 1
        Next
        Catch
            ' Runs for any exception raised after Excel started, then rethrows the original
            ' exception.
            QuitExcelOnError(m_progress, xlApp, xls, sh)
            Throw
        End Try

        m_progress.Stop()
        m_progress.Dispose()


        ' AutoFit runs only after every block is written, so the column widths reflect all the
        ' data.
        sh.Cells.Select()
        sh.Cells.EntireColumn.AutoFit()

        sh.Range("A2").Select()

        Call Common.Excel.ActivateApplication(xlApp)

        With xlApp
            .ScreenUpdating = True
            .EnableEvents = True
            .DisplayAlerts = True
        End With

        ' Only the application release passes True. The sheet and workbook are released first.
        Call Common.Excel.ReleaseObject(sh, False)
        Call Common.Excel.ReleaseObject(xls, False)
        Call Common.Excel.ReleaseObject(xlApp, True)

        Return True
    End Function


    ' A sheet that fails to write stops the meter and closes Excel before the error is passed on.
    Private Sub QuitExcelOnError(m_progress As Common.AutoCad.ProgressMeter, xlApp As Object, xls As Object, sh As Object)
        ' The meter is shut down here because the normal Stop and Dispose calls are skipped when
        ' an error occurs.
        m_progress.Stop()
        m_progress.Dispose()
        ' sh and xls may still be Nothing if the failure happened before Workbooks.Add or
        ' Worksheets.Add, hence the checks below.
        xlApp.Quit()
        If sh IsNot Nothing Then Call Common.Excel.ReleaseObject(sh, False)
        If xls IsNot Nothing Then Call Common.Excel.ReleaseObject(xls, False)
        Call Common.Excel.ReleaseObject(xlApp, True)
    End Sub

    ''' <summary>
    ''' Same flow as MakeExcel_Basic, but in columns A to H. Each symbol gets its own header row,
    ''' and every entry row repeats Symbol.Text in column A.
    ''' </summary>
    Private Function MakeExcel_A4() As Boolean

        Dim m_progress As New Common.AutoCad.ProgressMeter()
        m_progress.SetLimit(_SymBolList.Count)
        m_progress.Start("엑셀쓰기...")

        Dim xlApp As Object, xls As Object, sh As Object
        Try
            xlApp = CreateObject("Excel.Application")
        Catch ex As Exception
            MsgBox("엑셀을 열 수 없습니다.")
            Return False
        End Try

        Try
        With xlApp
            .ScreenUpdating = False
            .EnableEvents = False
            .DisplayAlerts = False
        End With

        xlApp.SheetsInNewWorkbook = 1
        xls = xlApp.Workbooks.Add
        sh = xls.Worksheets.Add
        sh.Name = "기초산출서"
        sh.Activate()

        Call Admin.Excel.InsertMacroFormula(xls)
        Call ExcelDefaultSet_A4(sh)

        Dim LineIndex As Integer = 1
        ' Column indexes 0 to 7 map to A to H.
        Dim SheetLastColumn As Integer = 7
        Dim DicCodeSet As New Dictionary(Of String, _CodeSet)
        For Each Symbol In _SymBolList
            m_progress.MeterProgress()
            ' 아이템 add
            Dim Items(,) As Object = New Object(Symbol.NordaToTextList.Count + 1 - 1, SheetLastColumn) {}
            Dim StartLine As Integer = LineIndex + 1
            Dim StartItem As Integer = -1

            LineIndex += 1
            StartItem += 1
            ' The header row uses its own columns and leaves the entry columns empty.
            Items(StartItem, 3) = "X위치: " & Symbol.Position.X.ToString
            Items(StartItem, 4) = "Y위치: " & Symbol.Position.Y.ToString
            Items(StartItem, 7) = "공종: " & Symbol.BoxText

            For Each NordaToText In Symbol.NordaToTextList
                LineIndex += 1
                StartItem += 1

                Dim CodeSet As New _CodeSet

                If DicCodeSet.ContainsKey(NordaToText.EntryCode) Then
                    CodeSet = DicCodeSet(NordaToText.EntryCode)
                Else
                    _SanDicRS.Seek(">=", NordaToText.EntryCode, -1)
                    If _SanDicRS.NoMatch OrElse ((_SanDicRS.Fields("요소").Value <> NordaToText.EntryCode)) Then
                        CodeSet.Code = ""
                        CodeSet.Name = ""
                        CodeSet.Size = ""
                        CodeSet.Unit = ""
                    Else
                        CodeSet.Code = "" & _SanDicRS.Fields("자재코드").Value
                        CodeSet.Name = "" & _SanDicRS.Fields("명칭").Value
                        CodeSet.Size = "" & _SanDicRS.Fields("규격").Value
                        CodeSet.Unit = "" & _SanDicRS.Fields("단위").Value

                        DicCodeSet.Add(NordaToText.EntryCode, CodeSet)
                    End If
                End If

                '도면번호	부위	품코드	품명	규격	단위	수량	단가	금액	비고	수식
                Items(StartItem, 0) = Symbol.Text       ' 도면번호
                Items(StartItem, 1) = NordaToText.PartText      '부위
                Items(StartItem, 2) = CodeSet.Code     '품코드
                Items(StartItem, 3) = CodeSet.Name     '품명
                Items(StartItem, 4) = CodeSet.Size     '규격
                Items(StartItem, 5) = CodeSet.Unit     '단위

                ' Column index 7 is H, where the formula text is stored. The ROUNDDOWN therefore
                ' reads its own row.
                Items(StartItem, 6) = "=ROUNDDOWN(VBAEvaluate(H" & LineIndex & ")," & 4 & ")"
                Items(StartItem, 7) = NordaToText.Formula       '수식

            Next

            ' Worked example: LineIndex 1 and 3 entries give header row 2 and entries on rows 3 to
            ' 5, written to A2:H5. The next block then starts at row 7.
            Dim NewRangeName As String = "A" & StartLine & ":H" & LineIndex
            sh.Range(NewRangeName).Value = Items

            LineIndex += 1
        Next
        Catch
            QuitExcelOnError(m_progress, xlApp, xls, sh)
            Throw
        End Try

        m_progress.Stop()
        m_progress.Dispose()


        sh.Cells.Select()
        sh.Cells.EntireColumn.AutoFit()
        ' Print setup runs after AutoFit, so it sees the final column widths.
        ExcelPrintSet(sh, -1, 1, False)
        sh.Range("A2").Select()

        Call Common.Excel.ActivateApplication(xlApp)

        With xlApp
            .ScreenUpdating = True
            .EnableEvents = True
            .DisplayAlerts = True
        End With

        Call Common.Excel.ReleaseObject(sh, False)
        Call Common.Excel.ReleaseObject(xls, False)
        Call Common.Excel.ReleaseObject(xlApp, True)

        Return True
    End Function


End Class
End Namespace
