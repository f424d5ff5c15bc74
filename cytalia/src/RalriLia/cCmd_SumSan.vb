' Totals the quantities of the drawing objects the user selects, grouped by code and optionally by
' kind as well, and outputs them either as a text grid placed in the drawing or as a new Excel
' sheet. Run drives the whole flow: it asks for a selection, asks for an insertion point in CAD
' mode, builds the totals inside one transaction, drops zero quantities, sorts the rest and hands
' them to TextBoxGrid or to one of the two Excel writers. The Excel writers differ only in which
' ExcelPrint method fills the sheet. Every empty outcome ends with the same message box.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.MainSan
Imports cytalia.RalriLia

Namespace RalriLia
    Public Class cCmd_SumSan

        ''' <summary>
        ''' Shown in a message box, with the command's display name as caption, whenever the
        ''' selection yields no record or only records whose quantity is zero.
        ''' </summary>
        Private Const _Msg_WorkNothing As String = "작성할 내용이 없습니다"

#Region "Public"
        ''' <summary>
        ''' IncludeKind picks the per-kind totals (SanRecordKind) over the plain per-code totals
        ''' (SanRecord), and WorkKind picks the output target. CommandClassName is only used to look
        ''' up the display name for messages and captions.
        ''' </summary>
        Public Sub Run(IncludeKind As Boolean, WorkKind As WorkKind, CommandClassName As String)

            '-------------------------------------------------------------------------------------------------------------------------------------------------------
            Dim _Ed = Application.DocumentManager.MdiActiveDocument.Editor
            Dim _CommandName As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)
            Admin.AutoCad.Editor.WriteMessage(_Ed, _CommandName)

            Dim _SolSelect = New SolSelect()
            ' A Nothing result ends the command without any message and before any transaction or
            ' point prompt.
            Dim _SelSet = _SolSelect.GetSolTypeTextUserSelection(_Ed, String.Empty)

            If _SelSet IsNot Nothing Then
                Dim _Pt As Point3d

                ' The point is asked before the transaction starts. In Excel mode _Pt keeps its
                ' default value and is never used.
                If WorkKind = WorkKind.Cad Then
                    Dim _PointResult = _Ed.GetPoint(vbLf & "삽입점 : ")
                    ' Cancelling the point prompt ends the command with nothing written.
                    If _PointResult.Status <> PromptStatus.OK Then Exit Sub

                    _Pt = _PointResult.Value
                End If

                Dim _Db = _Ed.Document.Database
                Using _Transaction = _Db.TransactionManager.StartTransaction
                    Try

                        If IncludeKind Then
                            ' Each dictionary value holds a code, a kind and a summed quantity for
                            ' the selected objects.
                            Dim _DictSanRecKind As Dictionary(Of String, SanRecordKind) = MainSan.GetCodeQtyPerKindDict(_Transaction, _SelSet)
                            If _DictSanRecKind.Count = 0 Then
                                MessageBox.Show(_Msg_WorkNothing, _CommandName)
                                ' Leaving here disposes the transaction through Using without
                                ' Commit, so the drawing is left as it was.
                                Exit Sub
                            Else
                                Dim _DictValues = _DictSanRecKind.Values
                                ' Records whose totals cancel out to zero are dropped. For
                                ' example, a dictionary of three entries where one has Qty 0
                                ' becomes a list of two. A list emptied this way gets the same
                                ' message as an empty dictionary.
                                Dim _ListSanRecKind = (From Record In _DictValues Where Record.Qty <> 0).ToList
                                If _ListSanRecKind.Count = 0 Then
                                    MessageBox.Show(_Msg_WorkNothing, _CommandName)
                                    Exit Sub
                                Else
                                    ' Orders by code ascending and breaks ties by kind ascending.
                                    ' Records with codes B/kind 1, A/kind 2 and A/kind 1 come out
                                    ' as A/1, A/2, B/1.
                                    _ListSanRecKind.Sort(
                                        Function(a, b) If(a.Code = b.Code, a.Kind.CompareTo(b.Kind), a.Code.CompareTo(b.Code)))
                                    Select Case WorkKind
                                        Case WorkKind.Cad
                                            Dim _TemporaryTextBoxGrid As New TextBoxGrid
                                            ' The grid is built in the drawing through the open
                                            ' transaction, so it only persists because of the
                                            ' Commit below.
                                            _TemporaryTextBoxGrid.PrintOfSanRecordPerKind(_Db, _Transaction, _Pt, _ListSanRecKind)
                                        Case WorkKind.Excel
                                            WriteExcelKind(_ListSanRecKind, _CommandName)
                                    End Select
                                End If
                            End If
                        Else
                            Dim _DictSanRec As Dictionary(Of String, SanRecord) = MainSan.GetCodeQtyDict(_Transaction, _SelSet)
                            If _DictSanRec.Count = 0 Then
                                MessageBox.Show(_Msg_WorkNothing, _CommandName)
                                Exit Sub
                            Else
                                Dim _DictValues = _DictSanRec.Values
                                ' Same zero-quantity filter as the per-kind branch.
                                Dim _ListSanRec = (From Record In _DictValues Where Record.Qty <> 0).ToList
                                If _ListSanRec.Count = 0 Then
                                    MessageBox.Show(_Msg_WorkNothing, _CommandName)
                                    Exit Sub
                                Else
                                    ' With no kind there can be no tie to break, so the code alone
                                    ' decides the order.
                                    _ListSanRec.Sort(
                                        Function(a, b) a.Code.CompareTo(b.Code))
                                    Select Case WorkKind
                                        Case WorkKind.Cad
                                            Dim _TemporaryTextBoxGrid As New TextBoxGrid
                                            _TemporaryTextBoxGrid.PrintOfSanRecord(_Db, _Transaction, _Pt, _ListSanRec)
                                        Case WorkKind.Excel
                                            WriteExcel(_ListSanRec, _CommandName)
                                    End Select
                                End If
                            End If
                        End If
                        ' Reached only after output has been produced on either path. The Excel
                        ' path commits as well.
                        _Transaction.Commit()

                        Admin.AutoCad.Editor.WriteMessageComplete(_Ed, _CommandName)
                    Catch ex As System.Exception

                        ' Any failure while totalling or writing is reported to the command line.
                        ' The Using block then disposes the transaction uncommitted.
                        Admin.AutoCad.Editor.WriteMessageError(_Ed, _CommandName, ex)
                    End Try
                End Using
            End If
        End Sub
#End Region

        ''' <summary>
        ''' Opens a fresh Excel instance, fills the first sheet of a new one-sheet workbook with the
        ''' plain per-code records and hands the window to the user. If Excel cannot be created, it
        ''' reports this in an error box and writes nothing.
        ''' </summary>
        Private Sub WriteExcel(SanRecordList As List(Of SanRecord),
                           Title As String)
            '--------------------------------------------------------------------------------
            Dim _Excel = Common.Excel.CreateExcel
            If _Excel Is Nothing Then
                MessageBox.Show("엑셀을 열 수 없습니다.", Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            '--------------------------------------------------------------------------------
            _Excel.SheetsInNewWorkbook = 1
            Dim _woBook = _Excel.Workbooks.Add()
            Dim _WoSheet = _woBook.Worksheets(1)
            _WoSheet.Activate
            '--------------------------------------------------------------------------------
            With _Excel
                ' Screen updating, events and alerts are off only while ExcelPrint fills the
                ' sheet, and are switched back on before Excel is handed over.
                .ScreenUpdating = False
                .EnableEvents = False
                .DisplayAlerts = False
            End With
            '--------------------------------------------------------------------------------
            Dim _ExcelPrint = New ExcelPrint

            _ExcelPrint.Write(
                _WoSheet, SanRecordList)
            '--------------------------------------------------------------------------------
            Common.Excel.ActivateApplication(_Excel)
            '--------------------------------------------------------------------------------
            With _Excel
                .ScreenUpdating = True
                .EnableEvents = True
                .DisplayAlerts = True
            End With
            '--------------------------------------------------------------------------------
            Common.Excel.ReleaseObject(_WoSheet, False)
            Common.Excel.ReleaseObject(_woBook, False)
            Common.Excel.ReleaseObject(_Excel, True)
        End Sub

        ''' <summary>
        ''' Identical to WriteExcel step for step, except that the sheet is filled by
        ''' ExcelPrint.WriteKind with the per-kind records.
        ''' </summary>
        Private Sub WriteExcelKind(SanRecordList As List(Of SanRecordKind),
                           Title As String)
            '--------------------------------------------------------------------------------
            Dim _Excel = Common.Excel.CreateExcel
            If _Excel Is Nothing Then
                MessageBox.Show("엑셀을 열 수 없습니다.", Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            '--------------------------------------------------------------------------------
            _Excel.SheetsInNewWorkbook = 1
            Dim _woBook = _Excel.Workbooks.Add()
            Dim _WoSheet = _woBook.Worksheets(1)
            _WoSheet.Activate
            '--------------------------------------------------------------------------------
            With _Excel
                .ScreenUpdating = False
                .EnableEvents = False
                .DisplayAlerts = False
            End With
            '--------------------------------------------------------------------------------
            Dim _ExcelPrint = New ExcelPrint

            _ExcelPrint.WriteKind(
                _WoSheet, SanRecordList)
            '--------------------------------------------------------------------------------
            Common.Excel.ActivateApplication(_Excel)
            '--------------------------------------------------------------------------------
            With _Excel
                .ScreenUpdating = True
                .EnableEvents = True
                .DisplayAlerts = True
            End With
            '--------------------------------------------------------------------------------
            Common.Excel.ReleaseObject(_WoSheet, False)
            Common.Excel.ReleaseObject(_woBook, False)
            Common.Excel.ReleaseObject(_Excel, True)
        End Sub

        ''' <summary>
        ''' Cad places a text grid in the current drawing at a picked point. Excel writes the same
        ''' list to a new workbook and prompts for no point.
        ''' </summary>
        Public Enum WorkKind
            Cad
            Excel
        End Enum

    End Class

End Namespace
