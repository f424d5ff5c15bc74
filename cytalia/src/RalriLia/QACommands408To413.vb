' Six drawing-editor commands: cQa408 totals quantities per CODE entry of selected texts and
' passes the totals to an Excel writer; cQa409, cQa410 and cQa412 hand off to other command
' objects; cQa411 draws a table of the CODE, NAME, SIZE and UNIT entries plus each text's string
' at a picked point; cQa413 reads selected texts as a five-column grid and writes it to Excel,
' turning bracketed references in its fifth column into cell formulas. The longer commands print
' their command text, start a transaction, report errors through WriteMessageError and dispose the
' transaction in Finally.
Imports System.Windows.Forms

Imports Autodesk.AutoCAD
Imports Autodesk.AutoCAD.DatabaseServices
Imports Microsoft.Office.Interop.Access

Namespace RalriLia
    ''' <summary>
    ''' Command that totals quantities of selected texts per code and hands the totals to cCmd_SumNe
    ''' for Excel output.
    ''' </summary>
    Public Class cQa408
        Inherits MelteLorCommand

        ''' <summary>
        ''' Set by OpenProject and closed by CloseProject in Run's Finally, so it is only valid
        ''' during one Run.
        ''' </summary>
        Private _SolProject As Sol.SolProject

        ''' <summary>
        ''' Shown both when no selected text carries a code and when the sum step returns no rows.
        ''' </summary>
        Const _Msg_WorkNothing = "작성할 내용이 없습니다"

        Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' The order is select, open project, then start the transaction; returns before the
        ''' transaction leave no project to close. An early Return inside the Try still reaches
        ''' Finally, which closes the project and disposes the transaction without committing.
        ''' </summary>
        Overrides Sub Run()

            Dim tEditor As EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.
                               Application.DocumentManager.MdiActiveDocument.Editor

            Dim tMy = gQACommands.GetCommandText(Me.GetType.Name)
            Admin.AutoCad.Editor.WriteMessage(tEditor, tMy)

            Dim tSel As New Admin.AutoCad.SolSelect

            ' A Nothing result ends the command before any project file is touched.
            Dim tSelTexts = tSel.GetSolTypeTextUserSelection(tEditor, String.Empty)
            If tSelTexts Is Nothing Then Return

            If Not OpenProject() Then Return

            Dim tTrans As Transaction = tEditor.Document.Database.TransactionManager.StartTransaction()
            Try

                Dim tCodeQtys As Dictionary(Of String, Admin.MainSan.SanRecord) = Me.GetCodeQtyDict(tTrans, tSelTexts)
                If tCodeQtys.Count = 0 Then
                    MessageBox.Show(_Msg_WorkNothing, tMy)
                    Return
                End If

                'Sum_NE
                Dim tSums As New Admin.CalcSum
                ' Turns the per-code records into the rows that the Excel writer takes; an empty
                ' result is treated like an empty selection.
                Dim tSumDatas As List(Of Admin.MainSan.SanRecordEx) = tSums.Calc(tCodeQtys)

                If tSumDatas.Count = 0 Then
                    MessageBox.Show(_Msg_WorkNothing, tMy)
                    Return
                End If
                cCmd_SumNe.WriteExcelForNeSumPerConstKind(tSumDatas, tMy)

                tTrans.Commit()

            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(tEditor, tMy, ex)
            Finally
                Me.CloseProject()
                tTrans.Dispose()
            End Try

        End Sub

        ''' <summary>
        ''' Both FileCheck and Open must succeed. _SolProject is assigned even when either fails.
        ''' </summary>
        Private Function OpenProject() As Boolean
            _SolProject = New Sol.SolProject
            If Not _SolProject.FileCheck(True) Then Return False
            If Not _SolProject.Open() Then Return False

            Return True
        End Function
        Private Sub CloseProject()
            _SolProject.Close()
        End Sub

        ''' <summary>
        ''' Resolves the sub-dictionary database path. The global path is preferred. If it is empty
        ''' or the file is missing, the name is read from the project database's MKindDic property
        ''' and joined to gDicPath. If that file is also missing, the result comes from
        ''' gfGetOpenFile with the MainSub kind.
        ''' </summary>
        Private Function GetSubDicFile(ProjectFile As String) As String

            Dim tSubDicFile As String = RalriLia.mRalriLiaAutoCAD.gfGetMainSubMDBFile()
            If tSubDicFile.Length = 0 Then
                Dim tDB As Dao.Database = Common.Database.MDB.DaoDBEngine.OpenDatabase(ProjectFile)
                ' Takes the part after the first '|'. For example, "A|B.mdb" gives gDicPath &
                ' "\B.mdb"; a value with no '|' makes index 1 throw.
                tSubDicFile = Sol.SolGlobal.gDicPath & "\" & CStr(tDB.Properties("MKindDic").Value).Split("|")(1)
                tDB.Close()
                If System.IO.File.Exists(tSubDicFile) = False Then tSubDicFile = Prinevik.PrinevikGeneral.gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.MainSub)
            Else
                If System.IO.File.Exists(tSubDicFile) = False Then
                    Dim tDB As Dao.Database = Common.Database.MDB.DaoDBEngine.OpenDatabase(ProjectFile)
                    tSubDicFile = Sol.SolGlobal.gDicPath & "\" & CStr(tDB.Properties("MKindDic").Value).Split("|")(1)
                    tDB.Close()
                    If System.IO.File.Exists(tSubDicFile) = False Then tSubDicFile = Prinevik.PrinevikGeneral.gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.MainSub)
                End If
            End If
            Return tSubDicFile
        End Function

        ''' <summary>
        ''' Builds one SanRecord per distinct CODE value, with Qty as the sum of the evaluated
        ''' numbers of every selected text carrying that code. For example, texts "2*1.5" and
        ''' "1.0005" sharing a code give 3 + 1.001 = 4.001.
        ''' </summary>
        Private Function GetCodeQtyDict(Trans As Transaction, Sels As EditorInput.SelectionSet) As Dictionary(Of String, Admin.MainSan.SanRecord)
            Dim tDict As New Dictionary(Of String, Admin.MainSan.SanRecord)

            For Each tSelObj As EditorInput.SelectedObject In Sels
                Dim tText As DBText = Trans.GetObject(tSelObj.ObjectId, OpenMode.ForRead)
                Dim tKeyValue = Admin.AutoCad.ExtDict.GetEntityValue(Trans, tText, "CODE")

                ' Concatenating with String.Empty turns a Nothing TextString into "" before Trim.
                Dim tDrawTextString As String = String.Empty & tText.TextString
                tDrawTextString = tDrawTextString.Trim()

                ' The text is evaluated as an expression and rounded to three decimals, with
                ' halves rounded away from zero. This happens before the code check, so texts with
                ' blank codes are evaluated too.
                Dim tNumber As Decimal = Math.Round(Sol.SolGlobal.gCalc.Evaluate(tDrawTextString), 3, MidpointRounding.AwayFromZero)

                Dim tCode As String = tKeyValue.Value
                ' Texts whose CODE entry is blank add nothing to the totals.
                If tCode.Trim.Length = 0 Then Continue For

                If tDict.ContainsKey(tCode) Then
                    ' Adds to the record already stored, so the dictionary keeps the first record
                    ' created for each code.
                    tDict(tCode).Qty += tNumber
                Else
                    Dim tCal As New Admin.MainSan.SanRecord(tCode, String.Empty, String.Empty, String.Empty, tNumber)
                    tDict.Add(tCode, tCal)
                End If

            Next
            Return tDict
        End Function

    End Class

    ''' <summary>
    ''' Runs ReplaceTextVar's RunCad under this class's name.
    ''' </summary>
    Public Class cQa409
        Inherits MelteLorCommand

        Sub New()
            MyBase.New()
        End Sub
        Overrides Sub Run()

            Dim tCmd As New ReplaceTextVar
            tCmd.RunCad(Me.GetType.Name)

        End Sub
    End Class


    ''' <summary>
    ''' Runs cCmd_WriteTextLineOnRectCenter's WriteRealWindow.
    ''' </summary>
    Public Class cQa410
        Inherits MelteLorCommand

        Sub New()
            MyBase.New()
        End Sub
        Overrides Sub Run()

            Dim tCmd As New cCmd_WriteTextLineOnRectCenter
            tCmd.WriteRealWindow()

        End Sub
    End Class

    ''' <summary>
    ''' Command that draws a grid of the selected texts' extension-dictionary entries and text
    ''' strings at a picked point.
    ''' </summary>
    Public Class cQa411
        Inherits MelteLorCommand

        Sub New()
            MyBase.New()
        End Sub
        Overrides Sub Run()

            Dim tEditor As EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.
                                           Application.DocumentManager.MdiActiveDocument.Editor

            Dim tMy = gQACommands.GetCommandText(Me.GetType.Name)
            Admin.AutoCad.Editor.WriteMessage(tEditor, tMy)


            Dim tSel As New Admin.AutoCad.SolSelect

            Dim tSelTexts As EditorInput.SelectionSet = tSel.GetSolTypeTextUserSelection(tEditor, String.Empty)
            If tSelTexts Is Nothing Then Return

            ' Both prompts come before the transaction starts, so cancelling either one leaves
            ' nothing to dispose.
            Dim tResP As EditorInput.PromptPointResult = tEditor.GetPoint(vbLf & "삽입점 : ")
            If tResP.Status <> EditorInput.PromptStatus.OK Then Return
            Dim tP As Geometry.Point3d = tResP.Value
            ' Text height is read from the per-user settings store, with "100" when the key is
            ' absent.
            Dim tH As Double =
                 CDbl(GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100"))

            Dim tDB As Database = tEditor.Document.Database
            Dim tTrans = tDB.TransactionManager.StartTransaction

            Try

                Dim tTextDatas As New List(Of Admin.AutoCad.TextBoxGrid.RowTextData)

                For Each tSelObj As EditorInput.SelectedObject In tSelTexts
                    Dim ttext As DBText = tTrans.GetObject(tSelObj.ObjectId, OpenMode.ForRead)

                    Dim tData =
                        Admin.AutoCad.ExtDict.GetEntityDictWithoutEntry(tTrans, ttext)
                    Dim code = Admin.AutoCad.ExtDict.GetValue(tData, "CODE")
                    Dim name = Admin.AutoCad.ExtDict.GetValue(tData, "NAME")
                    Dim size = Admin.AutoCad.ExtDict.GetValue(tData, "SIZE")
                    Dim unit = Admin.AutoCad.ExtDict.GetValue(tData, "UNIT")

                    Dim rule = ttext.TextString
                    ' A text is listed if any of its five values is non-blank; texts with all five
                    ' blank are dropped.
                    If code.Trim.Length <> 0 _
                    OrElse name.Trim.Length <> 0 _
                    OrElse size.Trim.Length <> 0 _
                    OrElse unit.Trim.Length <> 0 _
                    OrElse rule.Trim.Length <> 0 _
                    Then
                        tTextDatas.Add(
                            New Admin.AutoCad.TextBoxGrid.RowTextData(
                            ttext.Position, {code, name, size, unit, rule}, ttext))
                    End If
                Next

                If tTextDatas.Count = 0 Then
                    tEditor.WriteMessage(vbLf & tMy & " - 작성할 내용이 없습니다")
                    Return
                End If

                ' Rows are ordered top to bottom (Y descending), then left to right when Y is
                ' exactly equal. Texts at Y 10.0 and 9.999 are therefore sorted by Y rather than
                ' by X.
                tTextDatas.Sort(
                                Function(a As Admin.AutoCad.TextBoxGrid.RowTextData, b As Admin.AutoCad.TextBoxGrid.RowTextData)
                                    If a.Position.Y = b.Position.Y Then
                                        Return a.Position.X.CompareTo(b.Position.X)
                                    Else
                                        Return -a.Position.Y.CompareTo(b.Position.Y)
                                    End If

                                End Function)


                ' The header row is inserted after sorting so it always stays first.
                tTextDatas.Insert(
                    0,
                    New Admin.AutoCad.TextBoxGrid.RowTextData(
                    {"코드", "명칭", "규격", "단위", "산식"}))

                'Layer
                Dim tB As BlockTableRecord = tTrans.GetObject(tDB.CurrentSpaceId, OpenMode.ForWrite)
                ' The layer table is opened for write so CreateLayer can add the "!임시텍스트" layer
                ' inside this transaction.
                Dim tLayTable As LayerTable =
                                    tTrans.GetObject(tDB.LayerTableId, OpenMode.ForWrite)
                Admin.AutoCad.Layer.CreateLayer(tTrans, tDB, tLayTable, "!임시텍스트", 256)
                Dim tS = Admin.AutoCad.SolTextStyle.CreateStyleSolArial(tTrans, tDB.TextStyleTableId)

                Dim tTexts As New Admin.AutoCad.TextBoxGrid
                ' Writes the header and data rows into the current space, starting at the picked
                ' point with the height read above.
                tTexts.PrintArray(tTrans, tB, tP, tS, tH, String.Empty, tTextDatas)

                tTrans.Commit()

                Admin.AutoCad.Editor.WriteMessageComplete(tEditor, tMy)

            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(tEditor, tMy, ex)
            Finally
                tTrans.Dispose()
            End Try

        End Sub
    End Class

    ''' <summary>
    ''' Runs NordaToSolProperty and then disposes it.
    ''' </summary>
    Public Class cQa412
        Inherits MelteLorCommand

        Sub New()
            MyBase.New()
        End Sub
        Overrides Sub Run()

            Dim tProp As New Admin.AutoCad.CadMonitor.NordaToSolProperty
            tProp.Run()
            tProp.Dispose()

        End Sub
    End Class

    ''' <summary>
    ''' Command that exports a five-column grid of selected texts to Excel. Column 2 holds value
    ''' texts and column 4 holds expressions that refer to those values by layer number.
    ''' </summary>
    Public Class cQa413
        Inherits MelteLorCommand

        Private Const _Error_XBound As String = "5개의 열만 가능합니다"
        ''' <summary>
        ''' Both bracket characters are split points for GetPatternNumbers.
        ''' </summary>
        Private Const _SplitChar1 As Char = "["c
        Private Const _SplitChar2 As Char = "]"c
        Private Const _PatternText As String = "문자"

        Sub New()
            MyBase.New()
        End Sub
        Overrides Sub Run()

            Dim tEditor As EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

            Dim tMy = gQACommands.GetCommandText(Me.GetType.Name)
            Admin.AutoCad.Editor.WriteMessage(tEditor, tMy)

            Dim tTrans = tEditor.Document.Database.TransactionManager.StartTransaction()

            Try

                ' The DXF start filter restricts the selection to single-line text entities.
                Dim tTypeList(0) As Autodesk.AutoCAD.DatabaseServices.TypedValue
                tTypeList.SetValue(New Autodesk.AutoCAD.DatabaseServices.TypedValue(DxfCode.Start, "Text"), 0)
                Dim tFilter As New EditorInput.SelectionFilter(tTypeList)
                Dim tSelRes As EditorInput.PromptSelectionResult = tEditor.GetSelection(tFilter)

                If tSelRes.Status <> EditorInput.PromptStatus.OK Then
                    tEditor.WriteMessage(vbLf & tMy & " 취소")
                    Return
                End If

                Dim tSels As EditorInput.SelectionSet = tSelRes.Value
                ' Returns texts arranged as a grid indexed (row, column), or Nothing when there is
                ' nothing to place.
                Dim tTextPos(,) As Admin.AutoCad.PositionText = Admin.AutoCad.PositionText.GetPositionTexts(tTrans, tSels)
                If tTextPos Is Nothing Then
                    tEditor.WriteMessage(vbLf & tMy & " - 대상 문자가 없습니다")
                    Return
                End If

                ' An upper bound of 4 means the grid must have exactly five columns, because later
                ' steps index columns 2 and 4.
                If tTextPos.GetUpperBound(1) <> 4 Then
                    tEditor.WriteMessage(vbLf & tMy & " - 5개의 열만 가능합니다")
                    Return
                End If

                ' DuplicateLayer shows its own message, so the command simply ends here.
                If Me.DuplicateLayer(tTextPos) Then Return

                If WriteExcel(tEditor, tMy, tTextPos) Then
                    Admin.AutoCad.Editor.WriteMessageComplete(tEditor, tMy)
                End If

            Catch ex As System.Exception
                Admin.AutoCad.Editor.WriteMessageError(tEditor, tMy, ex)

            Finally
                tTrans.Dispose()
            End Try
        End Sub

        ''' <summary>
        ''' Gets or creates an Excel instance, asks for a start cell, and rewrites the expression
        ''' column into formulas that point at the value cells. It then writes the grid and always
        ''' restores refresh and releases the COM objects in Finally. Returns False on cancel or
        ''' error.
        ''' </summary>
        Private Function WriteExcel(Editor As EditorInput.Editor, CommandDescription As String, Data(,) As Admin.AutoCad.PositionText) As Boolean
            Dim appl As Object = Nothing
            Dim wbs As Object = Nothing
            Dim wb As Object = Nothing

            If Not Common.Excel.GetOrCreateExcel(appl, wbs, wb, False) Then Return False
            Common.Excel.ActivateApplication(appl)

            Try
                Dim tOffset As Object = Nothing
                Try
                    tOffset = appl.ActiveCell.Address
                    ' Type 8 makes InputBox return a Range; pressing Cancel returns the Boolean
                    ' False, which is checked below.
                    tOffset = appl.InputBox(Prompt:="시작 셀을 선택하세요!", Title:="셀 지정", Default:=tOffset, Type:=8) '8 = Range
                Catch ex As System.Exception
                    Common.AutoCad.Util.ActivateApplication()
                    MessageBox.Show(ex.Message)
                End Try

                ' Nothing means the prompt threw; a Boolean means the user cancelled.
                If tOffset Is Nothing Then
                    Return False
                ElseIf TypeOf tOffset Is Boolean Then
                    Return False
                End If

                Common.Excel.RefreshOff(appl)

                ' Must run before GetExcelRangeData so the converted array already holds the
                ' rewritten formulas.
                Me.ReplaceAddress(Data, tOffset.Row, tOffset.Column)

                Dim tExcelData As Object(,) = Admin.AutoCad.PositionText.GetExcelRangeData(Data)

                Dim tStartCol As Integer = tOffset.Column
                Dim tStartRow As Integer = tOffset.Row

                Dim tGetDataDeltaX = tExcelData.GetUpperBound(0)
                Dim tGetDataDeltaY = tExcelData.GetUpperBound(1)

                Dim tCol1 As String = Common.Excel.ColumntoAlpha(tStartCol)
                Dim tCol2 As String = Common.Excel.ColumntoAlpha(tStartCol + 1)
                Dim tCol3 As String = Common.Excel.ColumntoAlpha(tStartCol + 2)
                Dim tCol4 As String = Common.Excel.ColumntoAlpha(tStartCol + 3)
                Dim tCol5 As String = Common.Excel.ColumntoAlpha(tStartCol + tGetDataDeltaY)

                ' tToRow is the first sheet row and tFromRow the last. For example, a start cell
                ' of C5 with row upper bound 2 covers rows 5 to 7.
                Dim tToRow As String = CStr(tStartRow)
                Dim tFromRow As String = CStr(tStartRow + tGetDataDeltaX)

                ' Columns 1, 2 and 4 of the grid are set to text format so Excel keeps their
                ' strings as typed. The value column (3) keeps its format.
                wb.Range(tCol1 & tToRow & ":" & tCol2 & tFromRow).NumberFormatLocal = "@"
                wb.Range(tCol4 & tToRow & ":" & tCol4 & tFromRow).NumberFormatLocal = "@"
                ' The range spans four columns, so the array's fifth column is not written here;
                ' the loop below writes it one cell at a time.
                wb.Range(tCol1 & tToRow & ":" & tCol4 & tFromRow).Value = tExcelData

                For ir = 0 To tGetDataDeltaX
                    Dim tRowT As Integer = tStartRow + ir

                    Dim tExpression As String = tExcelData(ir, 4)
                    If String.IsNullOrWhiteSpace(tExpression) Then Continue For

                    ' If assigning the expression throws, for instance on a formula Excel rejects,
                    ' a leading "=" is stripped and the rest is written as plain text.
                    With wb.Cells(tRowT, tStartCol + 4)
                        Try
                            .Value = tExpression
                        Catch
                            If tExpression.StartsWith("=") Then .Value = tExpression.Remove(0, 1)
                        End Try
                    End With
                Next
                wb.Cells.EntireColumn.AutoFit()

            Catch ex As System.Exception
                Common.AutoCad.Util.ActivateApplication()
                Admin.AutoCad.Editor.WriteMessageError(Editor, CommandDescription, ex)
                Return False
            Finally
                Common.Excel.RefreshOn(appl)
                Common.Excel.ReleaseObject(wb, False)
                Common.Excel.ReleaseObject(wbs, False)
                ' Only the application object is released with True, unlike the workbook objects.
                Common.Excel.ReleaseObject(appl, True)
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Checks column 2 for value texts on SolType layers and returns True, after showing a
        ''' message, if two of them map to the same layer number.
        ''' </summary>
        Private Function DuplicateLayer(Data(,) As Admin.AutoCad.PositionText) As Boolean

            Dim tGetDataDeltaX = Data.GetUpperBound(0)
            Dim tGetDataDeltaY = Data.GetUpperBound(1)

            Dim hLayerToIndex As New Dictionary(Of Integer, Integer)
            Dim tC As Integer = 2
            For ir = 0 To tGetDataDeltaX
                Dim tP As Admin.AutoCad.PositionText = Data(ir, tC)
                If tP Is Nothing Then Continue For
                If Admin.AutoCad.Layer.IsSolTypeLayer(tP.Layer) Then
                    Dim tNum As Integer = Admin.AutoCad.Layer.GetNumberBySolTypeLayerName(tP.Layer)
                    If hLayerToIndex.ContainsKey(tNum) Then
                        MessageBox.Show("값 문자의 레이어 중복되어 작성할 수 없습니다")
                        Return True
                    Else
                        ' Stores the 1-based grid row for each layer number; ReplaceAddress
                        ' rebuilds the same map.
                        hLayerToIndex.Add(tNum, ir + 1)
                    End If
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Rewrites each column-4 expression in place: every "문자[n]" whose n is the layer number of
        ''' a column-2 text becomes the Excel address of that text's value cell.
        ''' </summary>
        Private Sub ReplaceAddress(Data(,) As Admin.AutoCad.PositionText, StartRow As Integer, StartCol As Integer)

            Dim tGetDataDeltaX = Data.GetUpperBound(0)
            Dim tGetDataDeltaY = Data.GetUpperBound(1)

            Dim hLayerToIndex As New Dictionary(Of Integer, Integer)
            Dim tC As Integer = 2
            For ir = 0 To tGetDataDeltaX
                Dim tP As Admin.AutoCad.PositionText = Data(ir, tC)
                If tP Is Nothing Then Continue For
                If Admin.AutoCad.Layer.IsSolTypeLayer(tP.Layer) Then
                    Dim tNum As Integer = Admin.AutoCad.Layer.GetNumberBySolTypeLayerName(tP.Layer)
                    If hLayerToIndex.ContainsKey(tNum) Then
                        MessageBox.Show("값 문자의 레이어 중복되어 작성할 수 없습니다")
                        Return
                    Else
                        hLayerToIndex.Add(tNum, ir + 1)
                    End If
                End If
            Next

            Dim tTextC = 4

            ' The value column sits two columns right of the start column. For example, start
            ' column 3 (C) gives E.
            Dim tCol5 As String = Common.Excel.ColumntoAlpha(StartCol + 2)
            For ir = 0 To tGetDataDeltaX
                Dim tP As Admin.AutoCad.PositionText = Data(ir, tTextC)
                If tP Is Nothing Then Continue For

                Dim tString As String = tP.TextString
                If String.IsNullOrWhiteSpace(tString) Then Continue For

                Dim tNums As List(Of Integer) = Me.GetPatternNumbers(tString)
                Dim tReplaceChanged As Boolean = False

                For Each tPatternNumber In tNums
                    If hLayerToIndex.ContainsKey(tPatternNumber) Then

                        ' For example, with StartRow 5, a value text in grid row index 1 on layer
                        ' number 7 maps to row 2 + 5 - 1 = 6. So "문자[7]*2" becomes "=E6*2".
                        Dim tCellRow1 As Integer = hLayerToIndex(tPatternNumber) + StartRow - 1
                        Dim tSearchText1 As String = "문자[" & CStr(tPatternNumber) & "]"
                        Dim tReplaceText As String = tCol5 & CStr(tCellRow1)

                        If tString.Contains(tSearchText1) Then
                            tReplaceChanged = True
                            tString = tString.Replace(tSearchText1, tReplaceText)
                        End If
                    End If
                Next

                If tReplaceChanged Then
                    ' Only expressions that had at least one replacement get the "=" prefix; all
                    ' others stay plain text.
                    Data(ir, tTextC).TextString = "=" & tString
                End If

            Next

        End Sub

        ''' <summary>
        ''' Splits on '[' and ']' and returns each piece that parses as an integer, once each.
        ''' "문자[3]+문자[3]*2" yields {3}, while "문자[1]10" also yields 10. The Contains check in
        ''' ReplaceAddress ignores any number that does not appear as "문자[n]".
        ''' </summary>
        Private Function GetPatternNumbers(Expr As String) As List(Of Integer)
            Dim tSplit = Expr.Split({_SplitChar1, _SplitChar2})
            Dim htNum As New Dictionary(Of Integer, Boolean)

            For Each t In tSplit
                Dim tNum As Integer
                If Integer.TryParse(t, tNum) Then
                    If htNum.ContainsKey(tNum) = False Then
                        htNum.Add(tNum, True)
                    End If
                End If
            Next
            If htNum.Count = 0 Then
                Return New List(Of Integer)
            Else
                Return htNum.Keys.ToList()
            End If

        End Function

    End Class

End Namespace
