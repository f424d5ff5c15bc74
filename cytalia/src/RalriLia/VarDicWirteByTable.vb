' This command reads a drawn schedule table, built from user-picked lines, polylines and
' single-line texts, and shows its variable rows in a grid dialog. Run turns lines and polyline
' segments into SimpleLine edges and texts into PositionText, then has MakeTableBox build a
' TextTable from them. The nested VarText walks that table row by row or column by column. It
' gathers each variable name with the numbers after it into tab-separated records keyed by their
' value count. Run loads those records into the grid of frmVarDicWrite, bands the rows by key, and
' shows the dialog modally.
Imports System.Text
Imports cytalia.Admin.AutoCad
Imports cytalia.Common
Imports cytalia.RalriLia.Etc
Imports cytalia.Sol
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Line = Autodesk.AutoCAD.DatabaseServices.Line
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity
Namespace RalriLia
Class VarDicWirteByTable
    Public Sub Run()

        Dim Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor


        Dim CommandName = "일람표 변수사전 입력"
        Dim ProcessName = CommandName
        Editor.WriteMessage(vbLf & ProcessName)


        Using Trans = Editor.Document.Database.TransactionManager.StartTransaction()
            Try

                ' Nothing means the prompt was cancelled or empty; leaving here still disposes the
                ' transaction through Using.
                Dim SS = GetSelectionTextAndLine(Editor)
                If SS Is Nothing Then Exit Sub
                Dim MakeTableBox = New MakeTableBox
                Dim SimpleLines As New List(Of SimpleLine)
                Dim PositionTexts As New List(Of PositionText)
                For Each Bobj As SelectedObject In SS


                    Dim Obj = CType(Trans.GetObject(Bobj.ObjectId, OpenMode.ForRead), Entity)
                    ' Select Case True dispatches on the entity type, and any other type is
                    ' ignored.
                    Select Case True
                        Case TypeOf Obj Is Line
                            Dim L = CType(Obj, Line)
                            SimpleLines.Add(New SimpleLine(L.StartPoint, L.EndPoint))
                        Case TypeOf Obj Is Polyline
                            Dim PL = CType(Obj, Polyline)
                            Dim Pts = Common.AutoCad.Geometry.GetPoints(PL)
                            If Pts IsNot Nothing Then

                                ' A polyline with n points gives n-1 segments, plus a closing
                                ' segment from the last point to the first when Closed. For
                                ' example, a closed rectangle of 4 points yields 4 SimpleLines.
                                Dim LastIndex = Pts.Length - 1
                                For i = 1 To LastIndex
                                    Dim StartPoint = Pts(i - 1)
                                    Dim EndPoint = Pts(i)
                                    SimpleLines.Add(New SimpleLine(StartPoint, EndPoint))
                                Next
                                If PL.Closed = True Then
                                    Dim StartPoint = Pts(LastIndex)
                                    Dim EndPoint = Pts(0)
                                    SimpleLines.Add(New SimpleLine(StartPoint, EndPoint))
                                End If
                            End If
                        Case TypeOf Obj Is DBText
                            Dim T = CType(Obj, DBText)
                            PositionTexts.Add(New PositionText(T))
                    End Select

                Next
                If PositionTexts.Count = 0 Then
                    Editor.WriteMessage(vbLf & ProcessName & " 텍스트가 없습니다")
                    Exit Sub
                End If
                ' At least two edges are needed before a table can be built.
                If SimpleLines.Count < 2 Then
                    Editor.WriteMessage(vbLf & ProcessName & " 선이 부족합니다")
                    Exit Sub
                End If
                Dim Table = MakeTableBox.GetTextTable(SimpleLines, PositionTexts)
                If Table Is Nothing Then
                    Editor.WriteMessage(vbLf & ProcessName & ": 작성내용 없음")
                    Exit Sub
                End If
                Dim VarText As New VarText
                ' GetTextList returns in MaxColIndex the largest count of name plus values in any
                ' record, and that count becomes the grid's column count.
                Dim MaxColIndex = -1
                Dim StringList As List(Of String) = VarText.GetTextList(Table, MaxColIndex)


                If StringList.Count = 0 Then
                    Editor.WriteMessage(vbLf & ProcessName & ": 작성내용 없음")
                    Exit Sub
                End If
                Dim frm = New frmVarDicWrite


                With frm.grdWriteList
                    .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
                    ' Row 0 is kept as the header. AddItem puts the name in column 0 and each
                    ' tab-separated value in the next column, so the widest record sets the column
                    ' count.
                    .Rows = 1
                    .Cols = MaxColIndex
                    SetGridColHeaderText(frm.grdWriteList)
                    Dim cnt = .Cols - 1
                    Dim EvenColor = .BackColor
                    Dim OddColor = System.Drawing.SystemColors.ControlLight
                    Dim BeforeKeyWord = ""
                    Dim ChangeColorColumn = False
                    Dim SetRowColor As System.Drawing.Color
                    For Each Item In StringList
                        ' Each entry is "key|record". The split limit of 2 keeps the record's tabs
                        ' intact, and the nine-digit key is the record's value count.
                        Dim words = Item.Split({"|"c}, 2)
                        .AddItem(words(1))

                        ' Rows sharing a key share a color, and the color flips whenever the key
                        ' changes. Since the list is sorted, keys come in runs: keys 2, 2, 3 give
                        ' two rows in the grid's own back color, then one ControlLight row.
                        If words(0) <> BeforeKeyWord Then
                            BeforeKeyWord = words(0)
                            ChangeColorColumn = Not ChangeColorColumn
                            SetRowColor = If(ChangeColorColumn, EvenColor, OddColor)
                        End If
                        Dim RowIndex = .Rows - 1
                        ' The color covers every column of the row just added, which is always the
                        ' last row.
                        .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpBackColor, RowIndex, 0, RowIndex, cnt) = SetRowColor
                    Next
                    .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
                End With

                ' Execution waits here until the dialog closes, and the form is then disposed.
                Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(frm)
                frm.Dispose()
                frm = Nothing
                Editor.WriteMessage(vbLf & CommandName & " 완료!")

            Catch ex As Exception
                ' Any error ends here as a message, including a word that Double.Parse rejects
                ' inside VarText.
                Editor.WriteMessage(vbLf & ProcessName & " 오류! " & ex.Message)
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Header row 0 gets centered captions from Common.Excel.ColumntoAlpha for columns 1 onward.
    ''' Each column is 100 units wide, scaled by Common.Windows.Dpi.ConvertDpi, and column 0 is left
    ''' as it is.
    ''' </summary>
    Private Sub SetGridColHeaderText(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        With Grid
            For c = 1 To .Cols - 1
                .ColAlignment(c) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
                .TextMatrix(0, c) = Common.Excel.ColumntoAlpha(c)
                .ColWidth(c) = Common.Windows.Dpi.ConvertDpi(100)
            Next
        End With
    End Sub
    ''' <summary>
    ''' The filter accepts Text on any layer, and Line or LWPolyline only on layers matching -####,
    ''' where # is the single-digit wildcard of selection filters. The function returns Nothing on a
    ''' non-OK prompt or an empty selection.
    ''' </summary>
    Private Function GetSelectionTextAndLine(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
        '일람표 선과 문자 작업입니다
        Dim Filters =
            New TypedValue() _
            {
            New TypedValue(CInt(DxfCode.Operator), "<or"),
            New TypedValue(CInt(DxfCode.Operator), "<and"),
            New TypedValue(CInt(DxfCode.LayerName), "-####"),
                    New TypedValue(CInt(DxfCode.Operator), "<or"),
                        New TypedValue(CInt(DxfCode.Start), "Line"),
                        New TypedValue(CInt(DxfCode.Start), "LWPolyline"),
                    New TypedValue(CInt(DxfCode.Operator), "or>"),
            New TypedValue(CInt(DxfCode.Operator), "and>"),
            New TypedValue(CInt(DxfCode.Start), "Text"),
            New TypedValue(CInt(DxfCode.Operator), "or>")
            }
        Dim SelFil = New SelectionFilter(Filters)
        Dim PrompOptions As New PromptSelectionOptions
        PrompOptions.MessageForAdding = vbLf & "문자, 솔타입 선/폴리선  선택: "
        Dim PromptResult = Editor.GetSelection(PrompOptions, SelFil)
        If PromptResult.Status <> 5100 Then Return Nothing
        If PromptResult.Value.Count = 0 Then Return Nothing
        Return PromptResult.Value
    End Function


    ''' <summary>
    ''' Each GetTextList call resets these fields, which are shared with TextCell. TextCell appends
    ''' into _SB and flushes finished records into _VarTextList.
    ''' </summary>
    Private Class VarText
        Private _VarTextList As List(Of String)
        Private _ConvertVarText As Common.Text.ConvertVarText
        Private _SB As StringBuilder
        Private _Count As Integer

        Private _RowsBound As Integer
        Private _ColsBound As Integer

        Public Function GetTextList(Table As TextTable, ByRef GetMaxCol As Integer) As List(Of String)
            _VarTextList = New List(Of String)
            _ConvertVarText = New Common.Text.ConvertVarText
            _SB = New StringBuilder
            _Count = 0

            _RowsBound = Table.Rows - 1
            _ColsBound = Table.Cols - 1
            ' Vertical tables are read column by column and others row by row. In both cases a
            ' record still open at the end of a line is flushed, and kept only if its first tab
            ' field, the name, is not blank.
            If IsVert(Table) Then


                For c = 0 To _ColsBound
                    For r = 0 To _RowsBound
                        TextCell(Table, GetMaxCol, r, c)
                    Next
                    If _SB.ToString.Length > 0 Then
                        If _SB.ToString.Split(vbTab)(0).Trim.Length > 0 Then
                            _VarTextList.Add(GetNumberFormat9(_Count) & "|" & _SB.ToString)
                        End If
                        _SB.Length = 0
                    End If
                Next
            Else


                For r = 0 To _RowsBound
                    For c = 0 To _ColsBound
                        TextCell(Table, GetMaxCol, r, c)
                    Next
                    If _SB.ToString.Length > 0 Then
                        If _SB.ToString.Split(vbTab)(0).Trim.Length > 0 Then
                            _VarTextList.Add(GetNumberFormat9(_Count) & "|" & _SB.ToString)
                        End If
                        _SB.Length = 0
                    End If
                Next


            End If
            ' Sorting on the zero-padded count prefix groups records by value count, then by their
            ' text.
            _VarTextList.Sort()
            Return _VarTextList
        End Function
        ''' <summary>
        ''' A single row reads as horizontal and a single column as vertical. Otherwise only column
        ''' 0 of the first two rows is checked, and each row counts once if any space-separated word
        ''' is a name per ConvertVarText.IsVarName. If both rows hold names, the names run down the
        ''' first column and records run across rows, giving False; fewer than two gives True.
        ''' </summary>
        Private Function IsVert(Table As TextTable) As Boolean
            If _RowsBound = 0 Then Return False
            If _ColsBound = 0 Then Return True
            Dim Count As Integer
            For R = 0 To _RowsBound
                If R > 1 Then Exit For
                Dim V = If(Table.Cells(R, 0).Text, "")
                If V.Length = 0 Then

                Else

                    Dim Words = V.Split(" ")

                    For Each Word In Words
                        If _ConvertVarText.IsVarName(Word) = True Then

                            Count += 1
                            Exit For

                        End If
                    Next
                End If



            Next

            If Count = 2 Then Return False
            Return True


        End Function
        ''' <summary>
        ''' Each space-separated word either starts a new record or adds a value to the current one.
        ''' A variable name flushes the open record and restarts _SB with that name, with _Count at
        ''' 1. Any other word must parse as a number, and values above 99 are divided by 1000, so
        ''' 250 becomes 0.25 while 99 stays 99.
        ''' </summary>
        Private Sub TextCell(Table As TextTable, ByRef GetMaxCol As Integer, Row As Integer, Col As Integer)
            Dim V = If(Table.Cells(Row, Col).Text, "")
            If V.Length = 0 Then
            Else

                Dim Words = V.Split(" ")

                For Each Word In Words
                    If _ConvertVarText.IsVarName(Word) = True Then

                        ' An empty word taken as a name ends the scan of this cell.
                        If Word.Length = 0 Then Exit For
                        If _SB.ToString.Length > 0 Then
                            If _SB.ToString.Split(vbTab)(0).Trim.Length > 0 Then
                                _VarTextList.Add(GetNumberFormat9(_Count) & "|" & _SB.ToString)
                            End If
                            _SB.Length = 0
                        End If
                        _SB.Append(Word)
                        _Count = 1

                    Else
                        _SB.Append(vbTab)
                        Dim dbl = Double.Parse(Word)
                        If dbl > 99 Then dbl = dbl / 1000
                        _SB.Append(dbl.ToString)
                        _Count += 1

                    End If
                    If _SB.Length > 0 Then
                        ' A record that starts with a tab holds values with no name before them.
                        ' The rest of the cell is skipped, and such a record is dropped when
                        ' flushed.
                        If _SB.ToString.StartsWith(vbTab) Then Exit For
                    End If

                    ' GetMaxCol keeps the largest _Count seen, so a name with three values makes
                    ' it at least 4.
                    If GetMaxCol < _Count Then
                        GetMaxCol = _Count
                    End If
                Next
            End If
        End Sub
        Private Function GetNumberFormat9(Number As Integer) As String

            ' Nine-digit zero padding makes text order match numeric order: 3 becomes 000000003,
            ' which sorts before 000000012.
            Return Format(Number, New String("0"c, 9))
        End Function
    End Class

End Class
End Namespace
