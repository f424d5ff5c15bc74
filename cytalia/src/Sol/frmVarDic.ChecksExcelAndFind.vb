' Handles formula token rewriting, variable recalculation, Excel import and export, grid validity
' checks, splitter sizing and text search for the variable-dictionary form. Two routines split a
' formula with its spaces removed at the characters in _CheckReplaceChar. One renumbers
' list&variable references that it confirms through _SListRS and _SVarRS. The other substitutes
' variables taken from grdVar to test whether a grdFormula entry evaluates with gCalc. The check
' routines only recolor grid cells, resetting the background before marking errors. Search builds
' a DAO SQL query from the chosen table's field list and fills the passed frmFind's result grid,
' keeping each record's 키 in RowData.
Imports System
Imports Microsoft.Office.Interop.Access.Dao
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic

Namespace Sol
Partial Public Class frmVarDic
    Inherits System.Windows.Forms.Form

#Region "사용자 함수..."

    ''' <summary>
    ''' Returns the formula without spaces, rewriting tokens that contain "&amp;" and end in two
    ''' numeric characters so that those two characters become Digit. A token is rewritten only when
    ''' its list part is found in _SListRS and the new variable name exists under that list's 키 in
    ''' _SVarRS. Example: with Digit "07", "Wall&amp;H01*2" becomes "Wall&amp;H07*2" only if list
    ''' Wall holds H07; otherwise the token stays "Wall&amp;H01".
    ''' </summary>
    Private Function GetReplaceFormulaEntryDigit(ByVal sFormula As String, _
                                                  ByVal Digit As String) As String

        ' 산식 요소위치 추출...
        '  ' char
        Dim vFormula As String = sFormula.Replace(" ", "")
        ' A formula that is empty or all spaces returns empty text before any tokenizing.
        If vFormula.Length = 0 Then
            GetReplaceFormulaEntryDigit = ""
            Exit Function
        End If

        Dim vLen As Integer = vFormula.Length
        Dim D As Integer = -1
        Dim S() As String
        ' S and ItemChar have one more slot than the formula length, enough for one token per
        ' character; D is the index of the last filled token.
        ReDim S(vLen)
        Dim ItemChar(vLen) As Boolean
        Dim E As Integer
        Dim B As Integer = 0
        ' Each pass sets E to the earliest separator at or after B, so tokens alternate between
        ' operand text and separators; "A+12" gives "A", "+", "12", with only "A" flagged in
        ' ItemChar as non-numeric.
        Do
            E = vLen
            For Each C As Char In _CheckReplaceChar
                Dim I As Integer = vFormula.IndexOf(C, B)
                If I >= 0 Then
                    If E > I Then
                        E = I
                    End If
                End If
            Next
            ' When no separator remains, the remaining text, if any, becomes the last token and
            ' the loop ends.
            If E = vLen Then
                If B < E Then
                    D += 1
                    S(D) = vFormula.Substring(B, E - B)
                    If Not IsNumeric(S(D)) Then
                        ItemChar(D) = True
                    End If
                End If
                Exit Do
            ElseIf E = 0 Then
                ' E can be 0 only on the first pass, when B is 0, so a leading separator becomes
                ' its own token.
                D += 1
                S(D) = vFormula(0)
                B = E + 1
            Else
                Dim SN As String = vFormula.Substring(B, E - B)
                ' An empty SN means this separator directly follows another, so it is appended to
                ' the previous separator token; "A*-2" yields "A", "*-", "2".
                If SN.Length = 0 Then
                    S(D) &= vFormula.Substring(B, 1)
                    B += 1
                Else
                    ' Operand and separator are stored as two tokens, and scanning resumes just
                    ' past the separator.
                    D += 1
                    S(D) = SN
                    If Not IsNumeric(SN) Then
                        ItemChar(D) = True
                    End If
                    D += 1
                    S(D) = vFormula(E)
                    B = E + 1
                End If
            End If
        Loop

        ' Trims S to the D+1 filled tokens before they are joined.
        ReDim Preserve S(D)
        ReDim Preserve S(D)

        Dim SS As String
        Dim J As Integer
        For J = 0 To D
            If ItemChar(J) Then
                SS = S(J)
                ' A flagged token of exactly two characters can never qualify, because its last
                ' two characters are the whole token, which is already known to be non-numeric.
                If SS.Length > 1 Then
                    Dim SL As Integer = SS.Length
                    If IsNumeric(SS.Substring(SL - 2)) Then
                        SS = SS.Remove(SL - 2)
                        SS &= Digit
                        If SS.Contains("&") Then
                            ' Text before the first "&" is looked up as a list 명칭, and the text
                            ' after it, already carrying the new digits, is sought under that
                            ' list's 키.
                            Dim VarNames() As String = SS.Split("&")
                            _SListRS.Index = "명칭" : _SListRS.Seek("=", VarNames(0))
                            If Not _SListRS.NoMatch Then
                                _SVarRS.Index = "목록키변수" : _SVarRS.Seek("=", _SListRS.Fields("키").Value, VarNames(1))
                                ' The rewritten token is kept only when both seeks match.
                                If Not _SVarRS.NoMatch Then S(J) = SS
                            End If
                        End If
                    End If
                End If
            End If
        Next J

        ' Joining with no delimiter rebuilds the spaceless formula, since separators were kept as
        ' tokens.
        GetReplaceFormulaEntryDigit = Join(S, "")

    End Function

#End Region

#Region "메뉴"

    ''' <summary>
    ''' Recalculates variables through Calc.Var, with IsF8 choosing VarCalc_F8 or VarCalc_Default,
    ''' then reloads grdVar and reports how many values were written. Nothing happens while _Opened
    ''' is false.
    ''' </summary>
    Private Sub psVarCalc(ByVal IsF8 As Boolean)

        If _Opened Then

            gsStatus(Me, "계산...")
            Dim VarCalc As New Calc.Var(_DBName, gAppPath & "\변수사전", _ListRS, _VarRS)
            If IsF8 Then
                VarCalc.VarCalc_F8()
            Else
                VarCalc.VarCalc_Default()
            End If
            ' WriteCount is read before the calculator is released because it is the count shown
            ' in the final status.
            Dim iRec As Integer = VarCalc.WriteCount
            VarCalc = Nothing

            ' The cursor cell is saved before the reload so it can be reselected afterwards.
            Dim grdRow As Integer = grdVar.Row, grdCol As Integer = grdVar.Col
            ' The sequence sort runs only the first time; the flag makes later recalculations skip
            ' it.
            If Not _IsSorted_Var Then psSortSeq(grdVar, _VarRS) : _IsSorted_Var = True
            pfLoadVar()
            ' The selection is restored only when the saved row was a data row rather than a fixed
            ' row.
            If grdRow > grdVar.FixedRows - 1 Then grdVar.Select(grdRow, grdCol)
            gsStatus(Me, "계산 완료! (" & iRec.ToString & ") 개")

        End If

    End Sub

    ''' <summary>
    ''' Makes the four edit-option items behave as a radio group: all four are cleared, the clicked
    ''' one is checked, _FormulaEntry_EditOption is set to 0 to 3 to match it, and the choice is
    ''' saved.
    ''' </summary>
    Private Sub mnuOption_EntryEditOption_None_Click(ByVal sender As System.Object, _
                                                     ByVal e As System.EventArgs) _
                                               Handles mnuOption_EntryEditOption_None.Click, _
                                                       mnuOption_EntryEditOption_1.Click, _
                                                       mnuOption_EntryEditOption_2.Click, _
                                                       mnuOption_EntryEditOption_3.Click

        mnuOption_EntryEditOption_None.Checked = False
        mnuOption_EntryEditOption_1.Checked = False
        mnuOption_EntryEditOption_2.Checked = False
        mnuOption_EntryEditOption_3.Checked = False

        CType(sender, ToolStripMenuItem).Checked = True

        ' Matching is done by item Name through a late-bound sender.Name.
        Select Case sender.Name
            Case mnuOption_EntryEditOption_None.Name
                _FormulaEntry_EditOption = 0
            Case mnuOption_EntryEditOption_1.Name
                _FormulaEntry_EditOption = 1
            Case mnuOption_EntryEditOption_2.Name
                _FormulaEntry_EditOption = 2
            Case mnuOption_EntryEditOption_3.Name
                _FormulaEntry_EditOption = 3
        End Select

        psSaveOption()

    End Sub

    ''' <summary>
    ''' Exports the class, list, variable and formula recordsets to Excel, only while the Tool menu
    ''' is enabled, with a wait cursor shown during the write.
    ''' </summary>
    Private Sub mnuTool_ExcelOutPut_Click(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs) _
                                      Handles mnuTool_ExcelOutPut.Click

        If mnuTool.Enabled Then
            Dim ExcelOutput As New RalriLia.cExcelVarDicOutPut

            gsStatus(Me, "엑셀 내보내기...")
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ExcelOutput.Write(_ClassRS, _ListRS, _VarRS, _FormulaRS)
            System.Windows.Forms.Cursor.Current = Cursors.Default
            gsStatus(Me, "엑셀 내보내기 완료")

        End If

    End Sub

    ''' <summary>
    ''' Exports only list and variable recordsets, the variable-value form, under the same Tool-menu
    ''' guard.
    ''' </summary>
    Private Sub mnuTool_ExcelOutPut_VarValue_Click(ByVal sender As System.Object, _
                                                   ByVal e As System.EventArgs) _
                                               Handles mnuTool_ExcelOutPut_VarValue.Click

        If mnuTool.Enabled Then
            Dim ExcelOutput As New RalriLia.cExcelVarDicOutPutVarValue

            gsStatus(Me, "엑셀 내보내기(변수값)...")
            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            ExcelOutput.Write(_ListRS, _VarRS)
            System.Windows.Forms.Cursor.Current = Cursors.Default
            gsStatus(Me, "엑셀 내보내기(변수값) 완료")

        End If

    End Sub

    ''' <summary>
    ''' Imports variable values from a workbook the user picks under the application's 엑셀 folder;
    ''' the "*.xls*" filter matches any extension beginning with xls.
    ''' </summary>
    Private Sub mnuTool_ExcelInPut_VarValue_Click(ByVal sender As System.Object, _
                                                  ByVal e As System.EventArgs) _
                                              Handles mnuTool_ExcelInPut_VarValue.Click

        If mnuTool.Enabled Then

            Dim ofd As New OpenFileDialog

            ofd.Title = "엑셀 파일 열기"
            ofd.InitialDirectory = _AppPath & "\엑셀"
            ofd.Filter = "엑셀 파일(*.xls*)|*.xls*"

            ' Any dialog result other than Cancel proceeds with the chosen file.
            If ofd.ShowDialog(Me) <> DialogResult.Cancel Then

                Dim SourceFile As String = ofd.FileName
                Dim ExcelInput As New RalriLia.cExcelVarDicInPutVarValue

                gsStatus(Me, "엑셀 가져오기(변수값)...")
                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                ' Read returns how many values were taken in; the grid is reloaded only when that
                ' count is positive, otherwise the status reports that no values were found.
                Dim iRec As Integer = ExcelInput.Read(SourceFile, _ListRS, _VarRS)
                System.Windows.Forms.Cursor.Current = Cursors.Default

                If iRec > 0 Then
                    pfLoadVar()
                    gsStatus(Me, "엑셀 가져오기(변수값) 완료 (" & iRec.ToString & " 개)")
                Else
                    gsStatus(Me, "엑셀 가져오기(변수값) 값 없음")
                End If
            End If

        End If
    End Sub
#End Region

#Region "점검..."

    ''' <summary>
    ''' Colors grdVar cells. In the 산식 column it marks empty formulas, unbalanced parentheses in
    ''' yellow, and formulas gCalc cannot evaluate, skipping rows whose 함수 starts with "=REF". In
    ''' the 함수 column it marks bad parentheses or unknown function names.
    ''' </summary>
    Private Sub psInvestigationVar()
        'VARSTRU 사용안함

        Dim VarCol As Integer = gfGridCol(grdVar, "산식")
        Dim FuncCol As Integer = gfGridCol(grdVar, "함수")

        With grdVar
            ' Both columns are first reset to the grid background so marks from an earlier check
            ' do not linger.
            Dim SaveBackColor As Color = .BackColor
            Dim R As Integer
            For R = .FixedRows To .Rows - 1
                .Cell(CellPropertySettings.flexcpBackColor, R, VarCol) = SaveBackColor
                .Cell(CellPropertySettings.flexcpBackColor, R, FuncCol) = SaveBackColor
            Next
            For R = .FixedRows To .Rows - 1
                Dim V As String = .TextMatrix(R, VarCol)
                If Not .TextMatrix(R, FuncCol).StartsWith("=REF") Then
                    If V.Trim.Length = 0 Then
                        .Cell(CellPropertySettings.flexcpBackColor, R, VarCol) = gERR_COLOR_CALC
                    ElseIf Not RalriLia.RalriLiaGeneral.gfParenthesesOk(V) Then
                        .Cell(CellPropertySettings.flexcpBackColor, R, VarCol) = Color.Yellow
                    Else
                        ' The evaluated value is not used; only a non-empty ErrorMsg marks the
                        ' cell.
                        gCalc.Evaluate(V)
                        If gCalc.ErrorMsg.Length > 0 Then
                            .Cell(CellPropertySettings.flexcpBackColor, R, VarCol) = gERR_COLOR_CALC
                        End If
                    End If
                End If
            Next

            For R = .FixedRows To .Rows - 1
                Dim V As String = .TextMatrix(R, FuncCol)
                If V.StartsWith("=") Then '= 만 있는것도 포함함
                    ' Both tests write the same cell, so when both fail, the function-name color,
                    ' applied second, is the one that remains.
                    If Not RalriLia.RalriLiaGeneral.gfParenthesesOk(V) Then
                        .Cell(CellPropertySettings.flexcpBackColor, R, FuncCol) = gERR_COLOR_PARENTHESES
                    End If
                    If Not pfIsFuncText(V) Then
                        .Cell(CellPropertySettings.flexcpBackColor, R, FuncCol) = gERR_COLOR_FUNC
                    End If
                End If
            Next R
        End With
    End Sub

    ''' <summary>
    ''' Drops the first character, which the caller guarantees is "=", and checks the name before
    ''' the first "(" against basic and then reference functions; text with no "(" is accepted,
    ''' including a lone "=". Example: "=MAX(A,B)" checks "MAX".
    ''' </summary>
    Private Function pfIsFuncText(ByVal sFuncString As String) As Boolean

        Dim V As String = sFuncString.Remove(0, 1)
        Dim N As Integer = V.IndexOf("(")
        If N = -1 Then
            pfIsFuncText = True
            Exit Function
        End If

        Dim Name As String = V.Substring(0, N)
        If gSolFunc.IsBasicFunc(Name) Then
            pfIsFuncText = True
        Else
            Return gSolFunc.IsRefFunc(Name)
        End If

    End Function

    ''' <summary>
    ''' Builds a lookup from each grdVar 변수 text to its 함수 and 산식 text, then checks every grdFormula
    ''' row's 산식 with pfReplaceFormulaCheck and colors failures.
    ''' </summary>
    Private Sub psInvestigationFormula()

        Dim VarHash As New Dictionary(Of String, _VARSTRU)

        With grdVar
            Dim VarCol As Integer = gfGridCol(grdVar, "변수")
            Dim NameCol As Integer = gfGridCol(grdVar, "함수")
            Dim FormulaCol As Integer = gfGridCol(grdVar, "산식")

            Dim R As Integer
            For R = .FixedRows To .Rows - 1
                Dim vVar As String = .TextMatrix(R, VarCol)
                Dim vName As String = .TextMatrix(R, NameCol)
                Dim vFormula As String = .TextMatrix(R, FormulaCol)
                Dim DicVar As New _VARSTRU
                With DicVar
                    ' Name holds the 함수 column text, which pfReplaceFormulaCheck tests for "=REF".
                    .Name = vName : .Formula = vFormula
                End With
                ' A repeated variable text, blanks included, keeps the entry of its first row.
                If Not VarHash.ContainsKey(vVar) Then VarHash.Add(vVar, DicVar)
            Next
        End With

        Dim FCol As Integer

        With grdFormula

            '산식 요소
            FCol = gfGridCol(grdFormula, "산식")
            Dim EntryCol As Integer = gfGridCol(grdFormula, "요소")
            Dim SaveBackColor As Color = .BackColor

            'Select 및 배경 지우기
            Dim SaveCol As Integer = .FixedCols, EndCol As Integer = .Cols - 1, R As Integer
            For R = .FixedRows To .Rows - 1
                .Cell(CellPropertySettings.flexcpBackColor, R, FCol) = SaveBackColor
            Next
            For R = .FixedRows To .Rows - 1
                ' Rows with a blank 요소 are painted across all scrollable columns in the fixed-row
                ' color, and their formula is not checked.
                If .TextMatrix(R, EntryCol).ToString.Replace(" ", "").Length = 0 Then
                    .Cell(CellPropertySettings.flexcpBackColor, R, SaveCol, R, EndCol) = .BackColorFixed 'VarFixedRows
                Else
                    Dim vFormula As String = .TextMatrix(R, FCol)
                    ' A non-zero length counts as True, so blank formulas are left unmarked.
                    If vFormula.Trim.Length Then
                        If Not RalriLia.RalriLiaGeneral.gfParenthesesOk(vFormula) Then
                            .Cell(CellPropertySettings.flexcpBackColor, R, FCol) = gERR_COLOR_PARENTHESES
                        Else
                            ' A result of 1, an unknown variable, gets the variable color; 2, not
                            ' calculable, gets the calc color; 0 leaves the background.
                            Select Case pfReplaceFormulaCheck(vFormula, VarHash)
                                Case 1
                                    .Cell(CellPropertySettings.flexcpBackColor, R, FCol) = gERR_COLOR_VAR
                                Case 2
                                    .Cell(CellPropertySettings.flexcpBackColor, R, FCol) = gERR_COLOR_CALC
                            End Select
                        End If
                    End If
                End If
            Next
        End With

    End Sub

    ''' <summary>
    ''' Tokenizes exactly like GetReplaceFormulaEntryDigit, resolves the flagged tokens one at a
    ''' time, and stops at the first one that cannot be resolved. The resolved text is then
    ''' evaluated once with gCalc. sVarHash is only read.
    ''' </summary>
    Private Function pfReplaceFormulaCheck(ByVal sFormula As String, _
                                           ByRef sVarHash As Dictionary(Of String, _VARSTRU)) As Integer
        'function에서 사용
        '0 : 정상, 1: sVarHash에 없는 변수있음, 2: 계산불가

        ' char
        Dim vFormula As String = sFormula.Replace(" ", "")
        If vFormula.Length = 0 Then Return ""

        Dim vLen As Integer = vFormula.Length
        Dim D As Integer = -1
        Dim S() As String
        ReDim S(vLen)
        Dim ItemChar(vLen) As Boolean
        Dim E As Integer
        Dim B As Integer = 0
        Do
            E = vLen
            For Each C As Char In _CheckReplaceChar
                Dim I As Integer = vFormula.IndexOf(C, B)
                If I >= 0 Then
                    If E > I Then
                        E = I
                    End If
                End If
            Next
            If E = vLen Then
                If B < E Then
                    D += 1
                    S(D) = vFormula.Substring(B, E - B)
                    If Not IsNumeric(S(D)) Then
                        ItemChar(D) = True
                    End If
                End If
                Exit Do
            ElseIf E = 0 Then
                D += 1
                S(D) = vFormula(0)
                B = E + 1
            Else
                Dim SN As String = vFormula.Substring(B, E - B)
                If SN.Length = 0 Then
                    S(D) &= vFormula.Substring(B, 1)
                    B += 1
                Else
                    D += 1
                    S(D) = SN
                    If Not IsNumeric(SN) Then
                        ItemChar(D) = True
                    End If
                    D += 1
                    S(D) = vFormula(E)
                    B = E + 1
                End If
            End If
        Loop

        ReDim Preserve S(D)
        ReDim Preserve S(D)

        Dim J As Integer
        For J = 0 To D
            If ItemChar(J) Then
                ' Internal function names are left for gCalc; tokens that IsAddVar accepts and
                ' variables whose 함수 starts with "=REF" become 1, so they evaluate as constants.
                If Not gSolFunc.IsInternalFunc(S(J)) Then
                    If gSolFunc.IsAddVar(S(J)) Then
                        S(J) = 1
                    Else
                        If Not sVarHash.ContainsKey(S(J)) Then
                            pfReplaceFormulaCheck = 1
                            Exit Function
                        Else
                            Dim V As _VARSTRU = sVarHash.Item(S(J))
                            If V.Name.StartsWith("=REF") Then
                                S(J) = 1
                            ElseIf V.Formula.Length = 0 Then
                                pfReplaceFormulaCheck = 2
                                Exit Function
                            Else
                                ' Substitution is one level only and adds no parentheses: "A*2"
                                ' with A's formula "1+2" becomes "1+2*2", and any variables inside
                                ' A's formula are not expanded further. Only whether evaluation
                                ' raises an error is used, not the resulting value.
                                S(J) = V.Formula
                            End If
                        End If
                    End If
                End If
            End If
        Next J

        Dim F As String = Join(S, "")
        ' A non-empty ErrorMsg after evaluating the joined text gives 2; otherwise 0.
        gCalc.Evaluate(F)
        If gCalc.ErrorMsg.Length = 0 Then
            pfReplaceFormulaCheck = 0
        Else
            pfReplaceFormulaCheck = 2
        End If

    End Function

#End Region

#Region "Splitter..."

    ''' <summary>
    ''' After the error graph is drawn, Panel2 is sized to the width W it reports: the distance is
    ''' the total width minus the splitter width minus W, so 800 − 4 − 120 = 676. The distance is
    ''' set only when it differs, and any exception from setting it, such as when the control is too
    ''' narrow, is ignored and the old distance kept.
    ''' </summary>
    Private Sub spcLabel_Panel2_Paint(ByVal sender As Object, _
                                      ByVal e As System.Windows.Forms.PaintEventArgs) _
                                Handles spcLabel.Panel2.Paint

        Dim W As Integer = _ErrorGraph.DrawErrorGraph(e, Me.spcLabel.Font.Size)
        Dim D As Integer = Me.spcLabel.Width - Me.spcLabel.SplitterWidth - W
        If Me.spcLabel.SplitterDistance <> D Then
            Try
                Me.spcLabel.SplitterDistance = D
            Catch ex As Exception
            End Try
        End If
    End Sub

#End Region

#Region "찾기"

    ''' <summary>
    ''' Shows the find dialog in VarDic mode as a modal child of this form through the AutoCAD host,
    ''' and disposes it once it closes.
    ''' </summary>
    Private Sub mnuEdit_Find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit_Find.Click
        Dim Frm As New frmFind
        Frm.FindKind = frmFind.FormEnum.VarDic
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(Me, Frm)
        Frm.Dispose() : Frm = Nothing
    End Sub

    ''' <summary>
    ''' Picks the columns to search for the table name: 분류 and 목록 search only 명칭, and any other name
    ''' returns without doing anything. FieldNames also sets the order of the result columns after
    ''' the line number.
    ''' </summary>
    Public Sub pgsFind(ByVal sFindTable As String, _
                       ByVal sFindText As String, _
                       ByVal sWholeWordMatch As Boolean, _
                       ByRef sFindForm As frmFind)

        Dim FieldNames() As String
        Select Case sFindTable
            Case "분류", "목록"
                FieldNames = {"명칭"}

            Case "변수"
                FieldNames = {"변수", "명칭", "함수", "산식"}

            Case "산식"
                FieldNames = {"요소", "부위", "명칭", "산식"}

            Case Else
                Exit Sub
        End Select

        ' psFind_Init gets the same field list before the query runs.
        Call psFind_Init(sFindTable, FieldNames, sFindForm)

        Dim FoundRS As Recordset = psFind_GetRecordSet(sFindTable, sFindText, sWholeWordMatch, FieldNames)
        psFind_Result(sFindTable, FieldNames, FoundRS, sFindForm)

    End Sub

    Private Sub psFind_Result(ByVal sFindTable As String, _
                              ByRef sFieldNames() As String, _
                              ByRef sRS As Recordset, _
                              ByRef sFindForm As frmFind)

        ' An empty recordset is closed and handled like Nothing, so both no matches and a blank
        ' partial-match text lead to the not-found message.
        If sRS IsNot Nothing AndAlso sRS.EOF Then
            sRS.Close()
            sRS = Nothing
        End If
        If sRS Is Nothing Then

            Call psFind_NotFindMsg(sFindForm)

        Else

            Dim vFields As Integer = sFieldNames.Length - 1
            'Line 번호 부분 때문에 Count +=1하면서 해야 함.
            With sFindForm.grdResult
                ' Redrawing is suspended while rows are added and restored after the loop.
                .Redraw = RedrawSettings.flexRDNone
                Dim R As Integer = 0
                Do While Not sRS.EOF
                    ' GetRows(1) returns a fields-by-one array and advances one record, which ends
                    ' the loop at EOF. Index 0 is 키, the first selected field, so the text columns
                    ' start at index 1.
                    Dim Rows(,) As Object = sRS.GetRows(1)
                    R += 1
                    Dim Texts(vFields) As String
                    Dim S As Integer
                    For S = 0 To vFields
                        ' Formatting through "{0}" turns null field values into empty text.
                        Texts(S) = String.Format("{0}", Rows(S + 1, 0))
                    Next
                    ' Each grid line is the running number R followed by the field texts,
                    ' separated by tabs into columns.
                    .AddItem(CStr(R) & vbTab & Join(Texts, vbTab))

                    ' R serves as both the displayed line number and the grid row index where the
                    ' record's 키 is stored.
                    .RowData(R) = Rows(0, 0)

                Loop
                .Redraw = RedrawSettings.flexRDDirect
            End With

            sRS.Close() : sRS = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Builds a DAO query that selects 키 followed by the searched fields, ORs one condition per
    ''' field, and sorts by 화면순서. Whole-word mode uses equality, which also runs for empty text;
    ''' partial mode uses Access wildcards. Example: partial "abc" on 목록 gives "Select 키,명칭 From 목록
    ''' Where  명칭 Like '*abc*'  Order By 화면순서".
    ''' </summary>
    Private Function psFind_GetRecordSet(ByVal sFindTable As String, _
                                         ByVal sFindText As String, _
                                         ByVal sWholeWordMatch As Boolean, _
                                         ByRef sFieldNames() As String) As Recordset

        Dim vFindText As String = SolDatabase.gfSQLFindTextConvert(sFindText)

        Dim vFields As Integer = sFieldNames.Length - 1
        Dim vTexts(vFields) As String
        If sWholeWordMatch Then
            Dim S As Integer
            For S = 0 To vFields
                vTexts(S) = " " & sFieldNames(S) & "='" & vFindText & "' "
            Next
        Else
            ' An empty partial-match text returns Nothing without querying, and the caller then
            ' shows the not-found message.
            If vFindText.Length = 0 Then
                Return Nothing
            End If
            Dim S As Integer
            For S = 0 To vFields
                vTexts(S) = " " & sFieldNames(S) & " Like '*" & vFindText & "*' "
            Next
        End If
        Dim vFind As String = Join(vTexts, " or ")

        Dim vFieldsJoin As String = Join(sFieldNames, ",")

        Dim F As String = "Select 키," & vFieldsJoin & _
                          " From " & sFindTable & _
                          " Where " & vFind & _
                          " Order By 화면순서"
        ' A query with no matches still returns an open recordset; psFind_Result reports it as not
        ' found.
        Return _DB.OpenRecordset(F)

    End Function

    ''' <summary>
    ''' Replaces the result grid's contents with a single cell holding the not-found message.
    ''' </summary>
    Private Sub psFind_NotFindMsg(ByRef sFindForm As frmFind)
        With sFindForm.grdResult
            .Rows = 1 : .Cols = 1
            .TextMatrix(0, 0) = "찾는 문자가 없습니다."
        End With
    End Sub

#End Region

End Class
End Namespace
