' Implements a find dialog that sends a search to its owner form and acts on the hits listed in
' grdResult. On Shown, FindKind sets the title, the buttons and menus, and the table list; psFind
' then passes the chosen table, the search text and the whole-word flag to late-bound methods on
' the owner. The locate button, double-click and the move buttons drive the owner's grids.
' chkEditable, shown only in VarDicBySanDic mode, turns on cell editing, and each edit is written
' through _DicRS into the "사전" table keyed by "자재코드" and "색상". The key handlers and the edit
' handlers share _EditCancel, and _DB and _DicRS must be set from outside before any edit.
Imports System.Windows.Forms
Imports Microsoft
Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop.Access.Dao

Imports cytalia.Common.Windows
Imports cytalia.Prinevik.PrinevikGeneral
Imports cytalia.Sol.SolGrid
Imports cytalia.Sol.SolGlobal
Imports cytalia.Sol.SolDatabase

Namespace Prinevik
Public Class frmFind

    ''' <summary>
    ''' Taken from Me.Owner in Shown and typed Object, so the calls made on it in psFind and
    ''' psLocate are late-bound and are resolved only at run time.
    ''' </summary>
    Private _Owner As Object
    ''' <summary>
    ''' Display name of the dictionary being searched. Shown sets it from FindKind, and it is used
    ''' only in the window title.
    ''' </summary>
    Private _FindName As String
    Private Const _CAPTION As String = "문자열 찾기"
    ''' <summary>
    ''' Code in this class only clears these two fields and never assigns them, so the owner must
    ''' set them before a cell is edited. _DB supplies the "사전" table definition for field sizes and
    ''' key rules, and _DicRS is the indexed recordset that Seek and Edit act on.
    ''' </summary>
    Public _DB As Database
    Public _DicRS As Recordset
    ''' <summary>
    ''' True after Escape is pressed in the cell editor, until the next other key or KeyUp. While it
    ''' is set, BeforeEdit refuses to open an editor and AfterEdit puts back gBeforeText.
    ''' </summary>
    Private _EditCancel As Boolean
    Private _EditVKey As Integer

    Private Enum pMOVE
        MOVEFIRST
        MOVEPREVIOUS
        MOVENEXT
        MOVELAST
    End Enum

    ''' <summary>
    ''' Search modes. VarDic is the only mode that shows the move menus and toolbar. VarDicBySanDic
    ''' is the only mode that shows chkEditable, disables delete and makes the locate button call
    ''' psSetEntry.
    ''' </summary>
    Public Enum FormEnum
        VarDic
        VarDicShared
        SanEntryDic
        VarDicBySanDic
    End Enum

    Public FindKind As FormEnum


    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click

        psFind()

    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    Private Sub txtFind_GotFocus(sender As Object, e As EventArgs) Handles txtFind.GotFocus

        ' Enter runs the search only while the text box has focus, so pressing Enter in the grid
        ' editor does not start a new search.
        Me.AcceptButton = btnOk

    End Sub

    Private Sub txtFind_LostFocus(sender As Object, e As EventArgs) Handles txtFind.LostFocus

        Me.AcceptButton = Nothing

    End Sub

    Private Sub txtFind_TextChanged(sender As Object, e As EventArgs) Handles txtFind.TextChanged

        ' An empty search text cannot be submitted.
        btnOk.Enabled = txtFind.Text.Length > 0

    End Sub

    Private Sub frmFind_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        ' Only a modeless instance disposes itself here; a form shown with ShowDialog is left for
        ' its caller to dispose.
        If Not Me.Modal Then Me.Dispose()

    End Sub

    Private Sub frmFind_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Only the references are dropped; the database and recordset are not closed here.
        _DB = Nothing
        _DicRS = Nothing

        psSaveFormSize()

    End Sub

    Private Sub frmFind_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' The grid is reset to a bare header before the mode is applied and before any search can
        ' fill it.
        psInitGrid()

        _Owner = Me.Owner

        ' Re-enabled on every show so that only VarDicBySanDic ends up with delete disabled.
        mnuEdit_Del.Enabled = True

        Select Case FindKind
            Case FormEnum.VarDic
                _FindName = "변수사전"
                btnLocate.Text = "원본위치로 이동(&L)"
                chkEditable.Visible = False
                mnuMove.Visible = True
                tsListMove.Visible = True
            Case FormEnum.VarDicShared
                _FindName = "공용변수사전"
                btnLocate.Text = "원본위치로 이동(&L)"
                chkEditable.Visible = False
                mnuMove.Visible = False
                tsListMove.Visible = False
            Case FormEnum.SanEntryDic
                _FindName = "산출사전"
                btnLocate.Text = "원본위치로 이동(&L)"
                chkEditable.Visible = False
                mnuMove.Visible = False
                tsListMove.Visible = False
            Case FormEnum.VarDicBySanDic
                _FindName = "산출사전"
                btnLocate.Text = "산식테이블 요소 수정(&E)"
                chkEditable.Visible = True
                mnuEdit_Del.Enabled = False
                mnuMove.Visible = False
                tsListMove.Visible = False
        End Select

        Me.Text = "문자열 찾기" & "(" & _FindName & ")"

        psTableName_Add()

    End Sub

    Private Sub psInitGrid()

        ' Leaves one fixed row and one fixed column, 50 units wide after Dpi.ConvertDpi and
        ' centred, so any result columns are added after this reset.
        With grdResult
            .Rows = 1
            .FixedRows = 1

            .Cols = 1
            .FixedCols = 1
            .ColWidth(0) = Dpi.ConvertDpi(50)
            .FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
        End With

    End Sub

    Private Sub psTableName_Add()

        Select Case FindKind
            Case FormEnum.VarDic
                cboTable.Items.Add("분류")
                cboTable.Items.Add("목록")
                cboTable.Items.Add("변수")
                cboTable.Items.Add("산식")
                ' Preselects the second entry ("목록") for VarDic; SanEntryDic selects "사전", and
                ' VarDicBySanDic selects its only item.
                cboTable.SelectedIndex = 1
            Case FormEnum.VarDicShared
                cboTable.Items.Add("분류")
                cboTable.Items.Add("목록")
                cboTable.Items.Add("변수")
                cboTable.SelectedIndex = 1
            Case FormEnum.SanEntryDic
                cboTable.Items.Add("목록")
                cboTable.Items.Add("사전")
                cboTable.SelectedIndex = 1
            Case FormEnum.VarDicBySanDic
                cboTable.Items.Add("사전")
                cboTable.SelectedIndex = 0
        End Select

    End Sub

    Private Sub psFind()

        ' The table name at search time is kept in the grid Tag, so psLocate still uses that table
        ' even if the combo changes afterwards.
        grdResult.Tag = cboTable.Text


        ' Late-bound calls with Me as the last argument. If the owner type lacks a matching
        ' pgsFindSanDic or pgsFind, the call fails at run time.
        If FindKind = FormEnum.VarDicBySanDic Then
            _Owner.pgsFindSanDic(cboTable.Text, txtFind.Text, chkWholeWord.Checked, Me)
        Else
            _Owner.pgsFind(cboTable.Text, txtFind.Text, chkWholeWord.Checked, Me)
        End If

        With grdResult
            ' Fits every column to its content, with 10 as the extra-space argument, then moves
            ' focus to the results.
            .AutoSizeCols(0, .Cols - 1, 10)
            .Focus()
        End With

    End Sub

    ''' <summary>
    ''' Writes a finished cell edit to the dictionary and copies the value to the other selected
    ''' rows, unless Escape cancelled the edit. A record is keyed by the code in the "자재코드" column
    ''' and the integer in the "색상" column.
    ''' </summary>
    Private Sub grdResult_AfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdResult.AfterEdit

        With grdResult
            If _EditCancel Then
                .Text = gBeforeText
                Exit Sub
            End If

            Dim sEditCol As Integer = .Col
            ' The header cell's Data, not its caption, holds the database field name that is used
            ' for the table definition and the recordset fields.
            Dim sFieldName As String = .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, sEditCol)
            Dim sKeyCode As String
            Dim sKeyName As String
            Dim sValue As String
            Dim sRet As Integer = 0
            Dim sRet2 As Integer = 0
            Dim sColorCol As Integer
            Dim sKeyNameCol As Integer


            sColorCol = gfGridCol(grdResult, "색상")
            sKeyNameCol = gfGridCol(grdResult, "자재코드")

            ' When a key column itself was edited, its old value from gBeforeText must serve as
            ' the lookup key. For example, changing the code "A1" to "b 2" seeks "A1" and writes
            ' "B2", because spaces are stripped and the text is upper-cased for "자재코드" and "요소".
            Select Case sFieldName
                Case "자재코드"
                    sKeyCode = gBeforeText
                    sKeyName = .TextMatrix(.Row, sColorCol)
                    sValue = .Text.Replace(" ", "").ToUpper
                Case "요소"
                    sKeyCode = .TextMatrix(.Row, sKeyNameCol)
                    sKeyName = .TextMatrix(.Row, sColorCol)
                    sValue = .Text.Replace(" ", "").ToUpper
                Case "색상"
                    sKeyCode = .TextMatrix(.Row, sKeyNameCol)
                    sKeyName = gBeforeText
                    sValue = .Text
                Case Else
                    sKeyCode = .TextMatrix(.Row, sKeyNameCol)
                    sKeyName = .TextMatrix(.Row, sColorCol)
                    sValue = .Text
            End Select

            ' The value is passed through gfLeftH together with the declared Size of that field in
            ' the "사전" table before it is written.
            sValue = gfLeftH(sValue, _DB.TableDefs("사전").Fields(sFieldName).Size)

            ' CInt fails if the "색상" cell does not hold integer text. Return codes: 0 means
            ' failure, 1 means an edit, and 2 means an edit that also rewrote related records.
            sRet = pfRecordEdit_Dic(_DicRS, sKeyCode, CInt(sKeyName), sFieldName, sValue, True)

            Select Case sRet
                Case 1, 2
                    .TextMatrix(.Row, sEditCol) = sValue

                    ' A code change is never copied to the other selected rows; any other field is
                    ' applied to every selected row except the current one.
                    If sFieldName <> "자재코드" Then
                        Dim i As Integer
                        For i = 0 To .SelectedRows - 1
                            If .SelectedRow(i) <> .Row Then
                                sKeyCode = .TextMatrix(.SelectedRow(i), sKeyNameCol)
                                sKeyName = .TextMatrix(.SelectedRow(i), sColorCol)

                                sRet2 = pfRecordEdit_Dic(_DicRS, sKeyCode, CInt(sKeyName), sFieldName, sValue, True)

                                Select Case sRet2
                                    Case 1, 2
                                        .TextMatrix(.SelectedRow(i), sEditCol) = sValue
                                    Case Else
                                        .Text = gBeforeText
                                End Select

                                ' Once any row returns 2, sRet stays 2; otherwise it follows the
                                ' latest row. Results 1, 0, 1 end as 1, and 1, 2, 0 end as 2.
                                If sRet <> 2 Then
                                    sRet = sRet2
                                End If
                            End If
                        Next
                    End If
                Case Else
                    .Text = gBeforeText
            End Select

            ' A result of 2 means shared columns may have changed on other records, so every row's
            ' "명칭", "규격" and "단위" is refreshed.
            If sRet = 2 Then
                psDicReLoad()
            End If

        End With

    End Sub

    Private Sub psDicReLoad()

        ' Refreshes the three descriptive columns of each result row from _DicRS. It seeks on the
        ' two-part "자재코드색상" index using the row's code and colour.
        Dim sCodeCol As Integer = gfGridCol(grdResult, "자재코드")
        Dim sColorCol As Integer = gfGridCol(grdResult, "색상")
        Dim sNameCol As Integer = gfGridCol(grdResult, "명칭")
        Dim sSizeCol As Integer = gfGridCol(grdResult, "규격")
        Dim sUnitCol As Integer = gfGridCol(grdResult, "단위")

        With grdResult
            _DicRS.Index = "자재코드색상"

            Dim sKeyCode As String
            Dim sKeyColor As Integer

            For r As Integer = .FixedRows To .Rows - 1
                sKeyCode = .TextMatrix(r, sCodeCol)
                sKeyColor = CInt(.TextMatrix(r, sColorCol))
                _DicRS.Seek("=", sKeyCode, sKeyColor)
                ' The "" & prefix turns a Null field into an empty string.
                .TextMatrix(r, sNameCol) = "" & _DicRS.Fields("명칭").Value
                .TextMatrix(r, sSizeCol) = "" & _DicRS.Fields("규격").Value
                .TextMatrix(r, sUnitCol) = "" & _DicRS.Fields("단위").Value
            Next

        End With

    End Sub


    Private Sub grdResult_BeforeEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdResult.BeforeEdit

        ' Escape was pressed, so no editor opens.
        If _EditCancel Then
            e.Cancel = True
            Exit Sub
        End If

        Dim sFieldName As String

        With grdResult

            sFieldName = .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, e.Col)

            ' These fields are never edited here. StartEdit also blocks "목록키" and "화면순서".
            If sFieldName = "목록키" Or sFieldName = "속성" Or sFieldName = "화면순서" Then
                e.Cancel = True
                Exit Sub
            End If

            ' Saved so that AfterEdit can restore the cell or use the pre-edit key.
            gBeforeText = .Text
        End With


    End Sub

    Private Sub grdResult_DoubleClick(sender As Object, e As EventArgs) Handles grdResult.DoubleClick

        ' Acts only when the grid is read-only, so in editable mode a double-click opens the
        ' editor instead.
        If grdResult.Editable = 0 Then
            Select Case FindKind
                Case FormEnum.VarDicBySanDic
                    psSetEntry()
                Case Else
                    psLocate()
            End Select
        End If

    End Sub

    Private Sub grdResult_KeyDownEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles grdResult.KeyDownEdit

        _EditVKey = CInt(e.KeyCode)

        Select Case e.KeyCode
            ' Any key other than Escape clears the cancel flag, so typing after Escape edits
            ' normally.
            Case Keys.Escape
                _EditCancel = True
            Case Else
                _EditCancel = False
        End Select

    End Sub


    Private Sub grdResult_KeyPressEdit(sender As Object, e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles grdResult.KeyPressEdit

        Dim sResult As Integer

        With grdResult
            ' Each typed character is checked with gfFieldEditRule against the field's definition
            ' in "사전" and the current editor text, but only when no text is selected; a result of
            ' 0 discards the key.
            If .EditSelLength = 0 Then                      '셀에 문자가 선택되지 않은 상태면
                sResult = Sol.SolDatabase.gfFieldEditRule(_DB.TableDefs.Item("사전").Fields(.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, e.Col)),
                                   Asc(e.KeyChar), .EditText)

                If sResult = 0 Then
                    e.Handled = True
                End If
            End If

        End With

    End Sub

    Private Sub grdResult_KeyUp(sender As Object, e As KeyEventArgs) Handles grdResult.KeyUp

        ' Clears the Escape flag after every key release in the grid.
        _EditCancel = False

    End Sub

    Private Sub grdResult_LeaveEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdResult.LeaveEdit

        gisEditing = False

    End Sub

    Private Sub grdResult_StartEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdResult.StartEdit

        Dim sFieldName As String

        sFieldName = grdResult.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, e.Col)

        If sFieldName = "목록키" Or sFieldName = "화면순서" Then
            e.Cancel = True
            Exit Sub
        End If

    End Sub

    Private Sub btnLocate_Click(sender As Object, e As EventArgs) Handles btnLocate.Click

        ' VarDicBySanDic edits an entry in the owner; every other mode jumps to the hit's source
        ' location.
        If FindKind = FormEnum.VarDicBySanDic Then
            psSetEntry()
        Else
            psLocate()
        End If

    End Sub

    Private Sub psLocate()

        With grdResult

            ' Nothing to act on when there are no data rows or the cursor is on the header.
            If .Rows = .FixedRows Then Exit Sub
            If .Row < .FixedRows Then Exit Sub

            ' The hit's key comes from the row's RowData and is passed with the table name saved
            ' in Tag at search time.
            Dim sKey As String = CStr(.RowData(.Row))

            If _Owner.pgsFind_Locate(.Tag.ToString, sKey) Then
            End If

        End With

    End Sub

    Private Sub psSetEntry()

        With grdResult

            If .Rows = .FixedRows Then Exit Sub
            If .Row < .FixedRows Then Exit Sub

            ' The key is read from the fixed column index 6, not looked up by header.
            Dim sKey As String = .TextMatrix(.Row, 6)

            ' CType raises an exception if the owner is not a frmVarDic.
            CType(_Owner, frmVarDic).pgsSetEntry(sKey)

        End With

    End Sub

    ''' <summary>
    ''' Restores the bounds saved under "SOLNETAPI", section Me.Name, key "FormSize" through the VB
    ''' registry settings. If nothing is saved, the current bounds are used as the default.
    ''' </summary>
    Private Sub psLoadFormSize()

        Dim sLeft As Integer = Me.Left.InvertDpi
        Dim [sTop] As Integer = Me.Top.InvertDpi
        Dim sWidth As Integer = Me.Width.InvertDpi
        Dim sHeight As Integer = Me.Height.InvertDpi

        Dim sDefault As String = sLeft & "|" & [sTop] & "|" & sWidth & "|" & sHeight
        Dim sLocation As String = GetSetting("SOLNETAPI", Me.Name, "FormSize", sDefault)

        ' The setting holds four values, left|top|width|height, for example "10|20|400|300". Each
        ' one is passed through ConvertDpi, the counterpart of the InvertDpi applied when saving.
        Dim txtFG() As String = sLocation.Split("|")

        For c As Integer = 0 To txtFG.Length - 1
            txtFG(c) = CInt(txtFG(c)).ConvertDpi
        Next

        Me.Location = New System.Drawing.Point(txtFG(0), txtFG(1))
        Me.Size = New System.Drawing.Size(txtFG(2), txtFG(3))

    End Sub

    ''' <summary>
    ''' Stores the bounds after InvertDpi in the same left|top|width|height format that
    ''' psLoadFormSize reads.
    ''' </summary>
    Private Sub psSaveFormSize()

        Dim sLeft As Integer = Me.Left.InvertDpi
        Dim [sTop] As Integer = Me.Top.InvertDpi
        Dim sWidth As Integer = Me.Width.InvertDpi
        Dim sHeight As Integer = Me.Height.InvertDpi

        Dim sLocation As String = sLeft & "|" & [sTop] & "|" & sWidth & "|" & sHeight

        SaveSetting("SOLNETAPI", Me.Name, "FormSize", sLocation)

    End Sub

    ''' <summary>
    ''' Saved bounds are applied right after the controls exist and before EnsureVisible, so a
    ''' position saved off-screen is brought back into view.
    ''' </summary>
    Sub New()
        InitializeComponent()
        SetImageSizeScale(Me.Controls)
        gsImageListSet(Me)

        psLoadFormSize()
        Global.cytalia.Common.Windows.Form.EnsureVisible(Me)
    End Sub

    Private Sub chkEditable_CheckedChanged(sender As Object, e As EventArgs) Handles chkEditable.CheckedChanged

        ' CInt(True) is -1 and CInt(False) is 0, so Editable becomes -1 or 0, which also controls
        ' whether double-click acts.
        grdResult.Editable = CInt(chkEditable.Checked)

    End Sub

    ''' <summary>
    ''' Seeks the record by code and colour, sets one field and updates the record. For code, name,
    ''' size or unit changes it then rewrites every record that shares the code. It returns 0 if any
    ''' step throws, 2 if the cascade rewrote a record, and 1 otherwise.
    ''' </summary>
    Private Function pfRecordEdit_Dic(ByRef sRS As Recordset, ByVal sKeyCode As String, ByVal sKeyColor As Integer, ByVal sFieldName As String, ByVal sValue As Object, Optional ByVal sMsg As Boolean = True) As Integer

        pfRecordEdit_Dic = 0

        Dim sEdit As Integer = 0

        ' Seek needs the index that matches the two key values passed.
        sRS.Index = "자재코드색상"

        sRS.Seek("=", sKeyCode, sKeyColor)

        Try
            sEdit = 1
            sRS.Edit()
            sRS.Fields(sFieldName).Value = sValue
            sRS.Update()

            Dim sAliasCode As String
            Dim sAliasSize As String
            Dim sAliasName As String
            Dim sAliasUnit As String

            Select Case sFieldName
                Case "자재코드"
                    sAliasCode = CStr(sValue)
                    sAliasName = "" & sRS.Fields("명칭").Value
                    sAliasSize = "" & sRS.Fields("규격").Value
                    sAliasUnit = "" & sRS.Fields("단위").Value

                    ' Positions at the first record with the new code whose colour is at least -1.
                    ' The loop then copies the edited record's name, size and unit to each
                    ' following record until the code changes.
                    sRS.Seek(">=", sAliasCode, -1)

                    Do While Not sRS.EOF

                        If sRS.Fields("자재코드").Value <> sAliasCode Then Exit Do

                        sRS.Edit()
                        sRS.Fields("명칭").Value = sAliasName
                        sRS.Fields("규격").Value = sAliasSize
                        sRS.Fields("단위").Value = sAliasUnit
                        sRS.Update()

                        sEdit = 2

                        sRS.MoveNext()
                    Loop
                Case "명칭", "규격", "단위"

                    ' The value just written is read back and spread to every record that has the
                    ' same code.
                    Dim sRelColValue As String = "" & sRS.Fields(sFieldName).Value

                    sRS.Seek(">=", sKeyCode, -1)

                    Do While Not sRS.EOF

                        If sRS.Fields("자재코드").Value <> sKeyCode Then Exit Do

                        sRS.Edit()
                        sRS.Fields(sFieldName).Value = sRelColValue
                        sRS.Update()

                        sEdit = 2

                        sRS.MoveNext()
                    Loop
                Case Else

            End Select

            If sMsg Then
                gsStatus(Me, "완료!")
            End If

            pfRecordEdit_Dic = sEdit
        Catch ex As Exception
            If sMsg Then
                gsStatus(Me, ex.Message)
            End If
            pfRecordEdit_Dic = 0
        End Try

    End Function

    ''' <summary>
    ''' Moves the current row of one of the owner's grids. When the owner's grdList is moved and
    ''' grdFormula is on a data row, the formula row is restored afterwards, clamped to the last
    ''' row. For example, row 5 in a 3-row grid becomes row 2.
    ''' </summary>
    Private Sub psMove(ByRef sGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal sMove As pMOVE)

        Dim sIsFormula As Boolean
        Dim sFormulaRow As Integer

        ' Grids are matched by Name, not by reference.
        If sGrid.Name = CType(Me.Owner, frmVarDic).grdList.Name Then
            sIsFormula = True
        End If

        If sIsFormula Then
            sFormulaRow = CType(Me.Owner, frmVarDic).grdFormula.Row

            If sFormulaRow < CType(Me.Owner, frmVarDic).grdFormula.FixedRows Then
                sIsFormula = False
            End If
        End If

        With sGrid
            Select Case sMove
                Case pMOVE.MOVEFIRST
                    ' MOVEFIRST and MOVELAST act only when there are at least three rows. With two
                    ' rows, nothing moves.
                    If .Rows - 1 > 1 Then
                        .Row = 1
                    End If
                Case pMOVE.MOVEPREVIOUS

                    If .Row > .FixedRows Then
                        .Row = .Row - 1
                    End If
                Case pMOVE.MOVENEXT
                    If .Row < .Rows - 1 Then
                        .Row = .Row + 1
                    End If
                Case pMOVE.MOVELAST
                    If .Rows - 1 > 1 Then
                        .Row = .Rows - 1
                    End If
            End Select
        End With

        If sIsFormula Then
            If CType(Me.Owner, frmVarDic).grdFormula.Rows > sFormulaRow Then
                CType(Me.Owner, frmVarDic).grdFormula.Row = sFormulaRow
            Else
                CType(Me.Owner, frmVarDic).grdFormula.Row = CType(Me.Owner, frmVarDic).grdFormula.Rows - 1
            End If
        End If

    End Sub

    Private Sub tsbList_MoveFirst_Click(sender As Object, e As EventArgs) Handles tsbList_MovePrevious.Click,
                                                                                  tsbList_MoveNext.Click,
                                                                                  tsbList_MoveLast.Click,
                                                                                  tsbFormula_MoveFirst.Click,
                                                                                  tsbFormula_MovePrevious.Click,
                                                                                  tsbFormula_MoveNext.Click,
                                                                                  tsbFormula_MoveLast.Click,
                                                                                  tsbList_MoveFirst.Click,
                                                                                  mnuMove_List_First.Click,
                                                                                  mnuMove_List_Previous.Click,
                                                                                  mnuMove_List_Next.Click,
                                                                                  mnuMove_List_Last.Click,
                                                                                  mnuMove_Formula_First.Click,
                                                                                  mnuMove_Formula_Previous.Click,
                                                                                  mnuMove_Formula_Next.Click,
                                                                                  mnuMove_Formula_Last.Click

        ' The owner's type is compared by name, so none of these buttons does anything for any
        ' other owner.
        If Me.Owner.GetType.Name = GetType(frmVarDic).Name Then
            ' A toolbar button and its menu twin trigger the same move on the same grid.
            Select Case sender.Name
                Case tsbList_MoveFirst.Name, mnuMove_List_First.Name
                    With CType(Me.Owner, frmVarDic)
                        psMove(.grdList, pMOVE.MOVEFIRST)
                    End With
                Case tsbList_MovePrevious.Name, mnuMove_List_Previous.Name
                    With CType(Me.Owner, frmVarDic)
                        psMove(.grdList, pMOVE.MOVEPREVIOUS)
                    End With
                Case tsbList_MoveNext.Name, mnuMove_List_Next.Name
                    With CType(Me.Owner, frmVarDic)
                        psMove(.grdList, pMOVE.MOVENEXT)
                    End With
                Case tsbList_MoveLast.Name, mnuMove_List_Last.Name
                    With CType(Me.Owner, frmVarDic)
                        psMove(.grdList, pMOVE.MOVELAST)
                    End With
                Case tsbFormula_MoveFirst.Name, mnuMove_Formula_First.Name
                    With CType(Me.Owner, frmVarDic)
                        psMove(.grdFormula, pMOVE.MOVEFIRST)
                    End With
                Case tsbFormula_MovePrevious.Name, mnuMove_Formula_Previous.Name
                    With CType(Me.Owner, frmVarDic)
                        psMove(.grdFormula, pMOVE.MOVEPREVIOUS)
                    End With
                Case tsbFormula_MoveNext.Name, mnuMove_Formula_Next.Name
                    With CType(Me.Owner, frmVarDic)
                        psMove(.grdFormula, pMOVE.MOVENEXT)
                    End With
                Case tsbFormula_MoveLast.Name, mnuMove_Formula_Last.Name
                    With CType(Me.Owner, frmVarDic)
                        psMove(.grdFormula, pMOVE.MOVELAST)
                    End With
            End Select
        End If

    End Sub

    Private Sub mnuEdit_Del_Click(sender As Object, e As EventArgs) Handles mnuEdit_Del.Click

        ' Applies only while the result grid has focus and holds data rows, and asks for
        ' confirmation first. VarDicBySanDic does nothing.
        If grdResult.Focused Then
            Select Case FindKind
                Case FormEnum.VarDicBySanDic
                Case Else
                    If grdResult.Rows <> grdResult.FixedRows Then
                        If MessageBox.Show("선택한 항목을 삭제하시겠습니까?", "선택한 항목 삭제",
                                              MessageBoxButtons.YesNo, MessageBoxIcon.Question,
                                              MessageBoxDefaultButton.Button1) = DialogResult.No Then
                            Exit Sub
                        End If

                        psDelete()

                    End If
            End Select
        End If

    End Sub

    Private Sub psDelete()

        MsgBox("작업중...")

    End Sub

End Class
End Namespace
