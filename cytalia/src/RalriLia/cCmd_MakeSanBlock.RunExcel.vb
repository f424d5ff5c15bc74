' Builds an Excel worksheet of calculation bases for the structural symbol blocks a user selects
' in the active AutoCAD drawing. RunExcel picks which symbol kinds to select from the work option,
' opens the formula dictionary database through DAO, and hands its three recordsets and the
' selected object ids to _StructList, whose MakeStruct fills the data; the database is closed
' again before any Excel work starts. pfMakeExcel then starts Excel through late binding, has
' pfExcelDefaultSet write the header row and formats, and writes one block of rows per structure
' item. Both helpers lay out columns from the same _Composition_ flags, so pfMakeExcel sets those
' flags before it calls pfExcelDefaultSet.
Imports Microsoft.Office.Interop.Access.Dao
Imports Autodesk.AutoCAD.DatabaseServices
Imports AcadApp = Autodesk.AutoCAD.ApplicationServices.Core.Application

Imports cytalia.Common
Imports cytalia.Common.AutoCad
Imports cytalia.Admin.AutoCad
Imports cytalia.RalriLia

Namespace RalriLia
Partial Friend Class cCmd_MakeSanBlock

    ''' <summary>
    ''' Runs the whole command and returns False when the selection is empty, the dictionary file is
    ''' missing or cannot be opened, or MakeStruct fails. It returns True once the data is built,
    ''' whether or not the Excel step succeeds.
    ''' </summary>
    Public Function RunExcel(ByVal IsPart As Boolean, ByVal WorkKindOption As gENUM_MAKESANBLOCK) As Boolean
        Dim ed As Autodesk.AutoCAD.EditorInput.Editor = AcadApp.DocumentManager.MdiActiveDocument.Editor
        Dim CmdString As String = ""
        ' The label is used as the message prefix and as the title of error dialogs. An option
        ' value not listed here leaves it empty.
        Select Case WorkKindOption
            Case gENUM_MAKESANBLOCK.Pillar_Girder_Slab_Wall
                CmdString = "부호별 엑셀 산출근거 만들기(기둥,보,슬래브,기타)"
            Case gENUM_MAKESANBLOCK.Wall
                CmdString = "부호별 엑셀 산출근거 만들기(옹벽)"
            Case gENUM_MAKESANBLOCK.Girder_Slab
                CmdString = "부호별 엑셀 산출근거 만들기(보,슬래브)"
            Case gENUM_MAKESANBLOCK.Pillar_Wall
                CmdString = "부호별 엑셀 산출근거 만들기(기둥,옹벽)"
        End Select
        Editor.WriteMessage(ed, CmdString)


        Using XgTrans As Transaction = ed.Document.Database.TransactionManager.StartTransaction
            Try
                Dim query As String = "참고: 비교슬래브, 비교보, 비교보텍스트가 화면안에 있어야만 합니다."

                Dim psr As Autodesk.AutoCAD.EditorInput.SelectionSet = Nothing
                ' Each option limits the prompt to its own symbol kinds. For example, Girder_Slab
                ' offers only girders and slabs. The query text is shown to the user as a
                ' reminder.
                Select Case WorkKindOption
                    Case gENUM_MAKESANBLOCK.Pillar_Girder_Slab_Wall
                        psr = gfGetSolSymbolUserSelection(ed, {RalriLia.RalriLiaGlobal.gENUM_SOLSYMBOL_TYPE.Pillar, RalriLia.RalriLiaGlobal.gENUM_SOLSYMBOL_TYPE.Girder, RalriLia.RalriLiaGlobal.gENUM_SOLSYMBOL_TYPE.Slab, RalriLia.RalriLiaGlobal.gENUM_SOLSYMBOL_TYPE.Wall}, query)
                    Case gENUM_MAKESANBLOCK.Wall
                        psr = gfGetSolSymbolUserSelection(ed, {RalriLia.RalriLiaGlobal.gENUM_SOLSYMBOL_TYPE.Wall}, query)
                    Case gENUM_MAKESANBLOCK.Girder_Slab
                        psr = gfGetSolSymbolUserSelection(ed, {RalriLia.RalriLiaGlobal.gENUM_SOLSYMBOL_TYPE.Girder, RalriLia.RalriLiaGlobal.gENUM_SOLSYMBOL_TYPE.Slab}, query)
                    Case gENUM_MAKESANBLOCK.Pillar_Wall
                        psr = gfGetSolSymbolUserSelection(ed, {RalriLia.RalriLiaGlobal.gENUM_SOLSYMBOL_TYPE.Pillar, RalriLia.RalriLiaGlobal.gENUM_SOLSYMBOL_TYPE.Wall}, query)
                End Select
                If psr Is Nothing Then
                    Return False

                End If

                ' Reads the number of decimal places for quantities from the VB registry settings,
                ' with "3" as the default. The value is passed on to _StructList.
                _SanBlockQtyDecPoint = GetSetting("SOLNETAPI", "Config", "SanBlock_DecPoint", "3")

                Dim filePath As String = RalriLia.mRalriLiaAutoCAD.gfGetVarDicFile()
                ' An empty path means no dictionary file is available, so the command stops before
                ' opening anything.
                If filePath.Length = 0 Then Return False

                '-  100505 수식용 파일이 구버전이면 업그레이드 한다.
                Try
                    ' A False result from the upgrade ends the command before the database is
                    ' opened.
                    If Not cytalia.Sol.SolDatabase.gfUpgradeVarDicDB(filePath) Then
                        Return False
                    End If
                    _DB = Common.Database.MDB.DaoDBEngine.OpenDatabase(filePath)
                    _ListRS = _DB.OpenRecordset("목록")
                    _VarRS = _DB.OpenRecordset("변수")
                    _ForRS = _DB.OpenRecordset("산식")
                    ' The indexes are set here, before the recordsets go to _StructList, so they
                    ' are keyed by name and by list key with screen order.
                    _ListRS.Index = "명칭"
                    _VarRS.Index = "목록키화면순서"
                    _ForRS.Index = "목록키화면순서"

                Catch ex As Exception
                    ' Releases whatever was opened before the failure, so a half-opened database
                    ' is not left behind.
                    CloseMasterDB()
                    MessageBox.Show(ex.Message, CmdString, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End Try

                ' The selected object ids and the opened recordsets are handed over together. The
                ' two zeros and the text height are passed through as given.
                Dim StructList As New _StructList(IsPart, ed, XgTrans, _ListRS, _VarRS, _ForRS, psr.GetObjectIds(),
                                      _Entry_TextHeight, 0, 0, _SanBlockQtyDecPoint)

                Dim MakeResult As Boolean = StructList.MakeStruct(XgTrans, True)

                ' The recordsets and the database are closed before the result is checked, so a
                ' failed MakeStruct still frees the file.
                _ForRS.Close()
                _ForRS = Nothing
                _VarRS.Close()
                _VarRS = Nothing
                _ListRS.Close()
                _ListRS = Nothing
                _DB.Close()
                _DB = Nothing

                If MakeResult = False Then
                    Return False

                End If

                If pfMakeExcel(StructList) Then
                    Editor.WriteMessageComplete(ed, CmdString)
                Else
                    ed.WriteMessage(vbLf & CmdString & " 실패!")
                End If

                ' An Excel failure is only reported in the command line. The function still
                ' returns True because the data was built.
                Return True

            Catch ex As Exception
                Editor.WriteMessageError(ed, CmdString, ex)
                Return False

            End Try
        End Using

    End Function

    ''' <summary>
    ''' Writes every item in WriteIndexList to a new worksheet, one block of rows per item, and
    ''' returns False only when Excel cannot be started.
    ''' </summary>
    Private Function pfMakeExcel(ByRef sStructList As _StructList) As Boolean


        Dim ProgressMeter As New ProgressMeter
        ProgressMeter.SetLimit(sStructList.WriteIndexList.Count)
        ProgressMeter.Start("(3/3) 산출박스 작성...(엑셀쓰기)")

        Dim Xl As Object
        Try
            ' Late binding through CreateObject needs no Excel interop reference. A failure here
            ' usually means Excel is not installed or cannot start.
            Xl = CreateObject("Excel.Application")
        Catch ex As Exception
            MsgBox("엑셀을 열 수 없습니다.")
            Return False
        End Try

        With Xl
            ' Screen updates, events and alerts stay off while cells are written, which speeds up
            ' writing and stops dialogs from interrupting. They are turned back on at the end.
            .ScreenUpdating = False
            .EnableEvents = False
            .DisplayAlerts = False
        End With

        Xl.SheetsInNewWorkbook = 1

        Dim Wb As Object = Xl.Workbooks.Add()
        Dim sWS As Object = Wb.Worksheets.Add
        sWS.Name = "산출근거"


        sWS.Activate()

        Dim Composition As String = ExtDict.GetFileValue("SOLCAD_SANBLOCK_COMPOSITION")
        If (Composition.Length = 0) Then
            ' The nine comma-separated flags map in order to the _Composition_ fields below. The
            ' default turns on only formula name, formula value and formula.
            Composition = "0,0,0,0,0,0,1,1,1"
        End If

        Dim ArrComposition As String() = Composition.Split(",")
        _Composition_EntryBox = ArrComposition(0) = "1"
        _Composition_EntryText = ArrComposition(1) = "1"
        _Composition_AddVar = ArrComposition(2) = "1"
        _Composition_VarName = ArrComposition(3) = "1"
        _Composition_VarValue = ArrComposition(4) = "1"
        _Composition_FormulaPart = ArrComposition(5) = "1"
        _Composition_FormulaName = ArrComposition(6) = "1"
        _Composition_FormulaValue = ArrComposition(7) = "1"
        _Composition_FormulaFormula = ArrComposition(8) = "1"

        ' Column indexes are zero-based positions in WriteObjects, and index 0 is column A, which
        ' holds the symbol text. With the default flags this gives name 1, value 2 and formula 3,
        ' which are columns B to D.
        Dim WriteOffsetCol As Integer = 0
        Dim AddVarCol As Integer
        If _Composition_AddVar Then
            WriteOffsetCol += 1
            AddVarCol = WriteOffsetCol

            ' The added variable uses two columns, the variable and its formula, so the offset
            ' moves on one more.
            WriteOffsetCol += 1
        End If
        Dim VarNameCol As Integer
        If _Composition_VarName Then
            WriteOffsetCol += 1
            VarNameCol = WriteOffsetCol

        End If
        Dim VarValueCol As Integer
        If _Composition_VarValue Then
            WriteOffsetCol += 1
            VarValueCol = WriteOffsetCol

        End If

        Dim FormulaPartCol As Integer
        If _Composition_FormulaPart Then
            WriteOffsetCol += 1
            FormulaPartCol = WriteOffsetCol

        End If
        Dim FormulaNameCol As Integer
        If _Composition_FormulaName Then
            WriteOffsetCol += 1
            FormulaNameCol = WriteOffsetCol

        End If
        Dim FormulaValueCol As Integer
        If _Composition_FormulaValue Then
            WriteOffsetCol += 1
            FormulaValueCol = WriteOffsetCol

        End If

        ' The formula column is always placed last, whatever the ninth flag says.
        WriteOffsetCol += 1
        Dim FormulaFormulaCol As Integer = WriteOffsetCol

        ' When this is on, any formula whose calculated value is "0" is left out of its block.
        Dim ExclusionZero As Boolean = GetSetting("SOLNETAPI", "Config", "SanBlock_ExclusionZero", "0") = "1"

        ' Called only after the flags above are set, because it writes the header row from the
        ' same flags. It returns the letter of the last column.
        Dim RangeToRight As String = pfExcelDefaultSet(sWS)


        Dim targetRow As Integer = 2
        Dim BlankCol As Integer = WriteOffsetCol + 1

        ' Freezing with A2 selected keeps the header row visible while scrolling.
        sWS.Range("A2").Select()
        'FreezePane  사용
        sWS.Parent.Parent.ActiveWindow.FreezePanes = True

        For Each i As Integer In sStructList.WriteIndexList

            ProgressMeter.MeterProgress()

            Dim SanBlock As _StructItem = sStructList.WriteList.Item(i)
            ' Items without text are skipped, but the progress meter has already moved for them.
            If SanBlock.Text Is Nothing Then
                Continue For
            End If

            ' The row count is the largest of the added-variable count, the variable count and the
            ' number of formulas with an entry, and never less than 4.
            Dim xRowCount As Integer = 0
            If SanBlock.AddVarList IsNot Nothing Then
                xRowCount = SanBlock.AddVarList.Count
            End If
            If SanBlock.VarList IsNot Nothing Then
                If xRowCount < SanBlock.VarList.Count Then
                    xRowCount = SanBlock.VarList.Count
                End If
            End If

            If SanBlock.FormulaList IsNot Nothing Then
                Dim sValue As Integer = 0
                For Each Formula As _Formula In SanBlock.FormulaList
                    If Formula.Entry IsNot Nothing AndAlso Formula.Entry.Length <> 0 Then
                        sValue += 1

                    End If
                Next
                If xRowCount < sValue Then
                    xRowCount = sValue
                End If
            End If
            ' Column A needs four rows: the text in row 0, and the X and Y of the insert point in
            ' rows 2 and 3.
            If xRowCount < 4 Then
                xRowCount = 4
            End If

            '- 엑셀에 쓰기
            Dim WriteObjects(xRowCount - 1, BlankCol) As Object
            WriteObjects(0, 0) = SanBlock.Text
            WriteObjects(2, 0) = SanBlock.InsertPoint.X.ToString
            WriteObjects(3, 0) = SanBlock.InsertPoint.Y.ToString


            ' MaxRowCol is the last zero-based row that holds data. It starts at 3 for the insert
            ' point rows, and each list raises it to its own last index.
            Dim MaxRowCol As Integer = 3

            If _Composition_AddVar AndAlso SanBlock.AddVarList IsNot Nothing Then
                ' Starting at -1 makes Count the last index written. An empty list leaves it at
                ' -1, which does not change MaxRowCol.
                Dim Count As Integer = -1
                For Each AddVar As _Var In SanBlock.AddVarList
                    Count += 1
                    WriteObjects(Count, AddVarCol) = AddVar.Var
                    WriteObjects(Count, AddVarCol + 1) = AddVar.Formula
                Next
                If MaxRowCol < Count Then
                    MaxRowCol = Count
                End If
            End If

            If _Composition_VarName OrElse _Composition_VarValue Then


                If SanBlock.VarList IsNot Nothing Then
                    Dim Count As Integer = -1
                    For Each Var As _Var In SanBlock.VarList
                        Count += 1

                        If _Composition_VarName Then
                            WriteObjects(Count, VarNameCol) = Var.Name
                        End If

                        If _Composition_VarValue Then
                            WriteObjects(Count, VarValueCol) = Var.Formula
                        End If
                    Next
                    If MaxRowCol < Count Then
                        MaxRowCol = Count
                    End If
                End If
            End If

            If SanBlock.FormulaList IsNot Nothing Then
                Dim Count As Integer = -1
                For Each Formula As _Formula In SanBlock.FormulaList
                    ' The rule that formulas need an entry matches the one used to size the array.
                    ' Zero-value exclusion can only leave fewer rows than were sized.
                    If Formula.Entry Is Nothing OrElse Formula.Entry.Length = 0 Then
                        Continue For
                    End If
                    If ExclusionZero AndAlso Formula.FormulaCalcValue = "0" Then
                        Continue For
                    End If

                    Count += 1

                    If _Composition_FormulaPart Then
                        ' Joining with "" turns a Nothing value into an empty string.
                        WriteObjects(Count, FormulaPartCol) = Formula.Part & ""
                    End If

                    If _Composition_FormulaName Then
                        WriteObjects(Count, FormulaNameCol) = Formula.Name & ""
                    End If

                    If _Composition_FormulaValue Then
                        WriteObjects(Count, FormulaValueCol) = Formula.FormulaCalcValue & ""
                    End If


                    WriteObjects(Count, FormulaFormulaCol) = Formula.FormulaValue & ""
                Next
                If MaxRowCol < Count Then
                    MaxRowCol = Count
                End If

            End If

            ' For example, if the block starts at row 2 and has six formula rows, MaxRowCol is 5,
            ' so A2:D7 is filled and the next block starts at row 9, leaving row 8 blank.
            Dim address As String = "A" & targetRow & ":" & RangeToRight & targetRow + MaxRowCol
            ' The whole block is written in one range assignment instead of cell by cell.
            sWS.Range(address).Value = WriteObjects
            targetRow += MaxRowCol + 2

        Next

        ProgressMeter.Stop()
        ProgressMeter.Dispose()

        sWS.Cells.Select()
        sWS.Cells.EntireColumn.AutoFit()
        sWS.Range("A2").Select()

        ' ========== 엑셀을 화면에 표시한다
        Call Excel.ActivateApplication(Xl)


        ' ========== 화면 갱신한다
        With Xl
            .ScreenUpdating = True
            .EnableEvents = True
            .DisplayAlerts = True
        End With

        ' Releases the COM references from the innermost object outward, ending with the
        ' application.
        Call Excel.ReleaseObject(sWS, False)
        Call Excel.ReleaseObject(Wb, False)
        Call Excel.ReleaseObject(Xl, True)

        Return True
    End Function

    ''' <summary>
    ''' Sets the sheet font, row height and alignment, and writes one header per enabled column in
    ''' the same order pfMakeExcel uses. It returns the letter of the last header column, which
    ''' marks the right edge of every data range.
    ''' </summary>
    Private Function pfExcelDefaultSet(ByRef sWS As Object) As String

        Dim WsCol As Integer = 1

        With sWS
            .Cells.Font.Name = "굴림체"
            .Cells.Font.Size = 9
            .Cells.RowHeight = 15

            .Cells.VerticalAlignment = Common.Excel.xlCenter

            .Range("A1").Value = "부호"

            If _Composition_AddVar Then
                WsCol += 1
                Dim tAlpha = Excel.ColumntoAlpha(WsCol)
                .Range(tAlpha & "1").Value = "추가변수"

                ' The second header covers the added variable's formula column, matching the two
                ' columns reserved in pfMakeExcel.
                WsCol += 1
                tAlpha = Excel.ColumntoAlpha(WsCol)
                .Range(tAlpha & "1").Value = "추가변수값"
            End If
            If _Composition_VarName Then
                WsCol += 1
                Dim tAlpha = Excel.ColumntoAlpha(WsCol)
                .Range(tAlpha & "1").Value = "변수명칭"
            End If
            If _Composition_VarValue Then
                WsCol += 1
                Dim tAlpha = Excel.ColumntoAlpha(WsCol)
                .Range(tAlpha & "1").Value = "변수값"
            End If

            If _Composition_FormulaPart Then
                WsCol += 1
                Dim tAlpha = Excel.ColumntoAlpha(WsCol)
                .Range(tAlpha & "1").Value = "수식부위"
            End If
            If _Composition_FormulaName Then
                WsCol += 1
                Dim tAlpha = Excel.ColumntoAlpha(WsCol)
                .Range(tAlpha & "1").Value = "수식명칭"
            End If
            If _Composition_FormulaValue Then
                WsCol += 1
                Dim tAlpha = Excel.ColumntoAlpha(WsCol)
                .Range(tAlpha & "1").Value = "수식값"
            End If

            WsCol += 1
            Dim tAlpha1 = Excel.ColumntoAlpha(WsCol)
            .Range(tAlpha1 & "1").Value = "수식"

            .Activate()
            ' Zero values are hidden in the active window.
            .Parent.Parent.ActiveWindow.DisplayZeros = False

            .Range("A1:" & tAlpha1 & "1").VerticalAlignment = Common.Excel.xlCenter
            .Range("A1:" & tAlpha1 & "1").HorizontalAlignment = Common.Excel.xlCenter

            ' Text format "@" on every used column keeps written values, including formula
            ' strings, as plain text rather than letting Excel evaluate them.
            .Range("A:" & tAlpha1).NumberFormatLocal = "@"


            Return tAlpha1
        End With

    End Function


End Class
End Namespace
