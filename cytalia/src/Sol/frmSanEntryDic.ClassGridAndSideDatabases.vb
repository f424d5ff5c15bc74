' Handles copy, paste, spec-to-formula conversion and class-grid editing for the entry-dictionary
' form, and opens and closes its side databases. The shared Copy and Paste menu items are routed
' by their Tag, which each grid's GotFocus handler sets to that grid's name. Class-grid edits
' follow a fixed sequence: BeforeEdit saves the text, KeyDownEdit records Escape, AfterEdit writes
' to the recordset or reverts, and KeyUp clears the flag. The sub, work and variable databases
' take their paths from ExtDict keys, and each opener calls its closer first and again on any
' failure.
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.Office.Interop.Access.Dao
Imports cytalia.Admin
Imports cytalia.Common
Imports cytalia.Common.Database
Imports Recordset = Microsoft.Office.Interop.Access.Dao.Recordset

Namespace Sol
Partial Public Class frmSanEntryDic
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Copies every remaining row of DicRS into _DicRS, not into DicRS, under ListKey, using source
	''' columns 1 to 8. Display order starts at 1 and advances only after a successful Update, so a
	''' row whose copy throws is skipped without leaving a gap.
	''' </summary>
	Private Sub psPaste_DicAdd(ByRef DicRS As Recordset, ByVal ListKey As Integer)
		Dim iLn As Integer
		Dim tAry As Object(,)
		Dim tCode As String
		Dim tEntry As String
		Dim tColor As Integer

		iLn = 1
		With DicRS
			Do Until .EOF
				Try
					' GetRows(1) returns a (field, row) array and moves the cursor one record
					' forward, which is what lets the loop reach EOF.
					tAry = .GetRows(1)
					' Prefixing "" turns a Null field into an empty string before it is passed to
					' GetNewColor.
					tCode = "" & tAry(1, 0)
					tEntry = "" & tAry(5, 0)

					' The stored color is whatever GetNewColor returns for the code, element and
					' source color, not necessarily the source color.
					tColor = GetNewColor(tCode, tEntry, CInt(tAry(6, 0)))

					With _DicRS
						.AddNew()
						.Fields("목록키").Value = ListKey
						.Fields("자재코드").Value = tAry(1, 0)
						.Fields("명칭").Value = tAry(2, 0)
						.Fields("규격").Value = tAry(3, 0)
						.Fields("단위").Value = tAry(4, 0)
						.Fields("요소").Value = tAry(5, 0)
						.Fields("색상").Value = tColor
						.Fields("산식").Value = tAry(7, 0)
						.Fields("속성").Value = tAry(8, 0)
						.Fields("화면순서").Value = iLn
						.Update()

					End With
					iLn += 1

				Catch ex As Exception
				End Try
			Loop
		End With
	End Sub

	''' <summary>
	''' Needs the edit menu enabled and a database opened. The main menu item copies from the grid
	''' named in its Tag, while the context-menu items name their grid directly.
	''' </summary>
	Private Sub mnuEdit_Copy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_Copy.Click, cmsList_Copy.Click, cmsDic_Copy.Click
		If (Not mnuEdit.Enabled) Then Exit Sub
		If (Not _Opened) Then Exit Sub

		Dim sType As Object

		sType = sender.Name
		Select Case sType
			Case mnuEdit_Copy.Name
				Select Case mnuEdit_Copy.Tag
					Case grdList.Name
						psCopy(grdList)

					Case grdDic.Name
						psCopy(grdDic)
				End Select
			Case cmsList_Copy.Name
				psCopy(grdList)

			Case cmsDic_Copy.Name
				psCopy(grdDic)
		End Select

	End Sub


	''' <summary>
	''' Paste is routed the same way as copy: by Tag for the main menu item and directly for each
	''' context-menu item.
	''' </summary>
	Private Sub mnuEdit_Paste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_Paste.Click, cmsList_Paste.Click, cmsDic_Paste.Click
		If (Not mnuEdit.Enabled) Then Exit Sub
		If (Not _Opened) Then Exit Sub

		Dim sType As Object

		sType = sender.Name
		Select Case sType
			Case mnuEdit_Paste.Name
				Select Case mnuEdit_Paste.Tag
					Case grdList.Name
						psPaste_List()

					Case grdDic.Name
						psPaste_Dic()
				End Select
			Case cmsList_Paste.Name
				psPaste_List()

			Case cmsDic_Paste.Name
				psPaste_Dic()

		End Select
	End Sub


	''' <summary>
	''' For each selected dictionary row, builds a formula from the numbers in the spec column and
	''' saves it to the record found by code and color. The grid cell is updated and counted only
	''' when that save reports success.
	''' </summary>
	Private Sub mnuEdit_SizePaserFormulaWrite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit_SizePaserFormulaWrite.Click, cmsDic_SizePaserFormulaWrite.Click
		If (Not mnuEdit.Enabled) Then Exit Sub

		' The split is on runs of non-digits, so a decimal point separates parts: "1.5" yields "1"
		' and "5".
		Dim reg As New Regex("[^0-9]+")
		Dim sAssAry(255) As String

		' Labels for the 1st to 256th number come from ColumntoAlpha(1) to ColumntoAlpha(256),
		' each followed by ":".
		For k As Integer = 0 To 255
			sAssAry(k) = Common.Excel.ColumntoAlpha(k + 1) & ":"
		Next

		' Each number in the spec is divided by 1000.
		Dim iDiv As Double = 1000.0#

		With grdDic
			If (.SelectedRows < 1) Then Exit Sub

			Dim iCdCol As Integer = gfGridCol(grdDic, "자재코드")
			Dim iColorCol As Integer = gfGridCol(grdDic, "색상")
			Dim iSizeCol As Integer = gfGridCol(grdDic, "규격")
			Dim iSanCol As Integer = gfGridCol(grdDic, "산식")

			gsStatus(Me, "규격의 숫자를 산식값으로(블록)...")

			' Redraw is off for the whole loop and is restored only after it ends.
			.Redraw = RedrawSettings.flexRDNone

			Dim iSelRow As Integer
			Dim sSize As String
			Dim iSP As Integer
			Dim sNum As String
			Dim sSanOne As String
			Dim sCode As String
			Dim iColorVal As Integer

			Dim Part() As String

			Dim iTemp As Integer
			Dim iLn As Integer = 0
			For i As Integer = 0 To .SelectedRows - 1

				iSelRow = .SelectedRow(i)

				' Spaces are removed first, so "300 x 600" splits the same as "300x600".
				sSize = (.TextMatrix(iSelRow, iSizeCol) & "").Replace(" ", "")
				If sSize.Length = 0 Then Continue For
				Part = reg.Split(sSize)
				iSP = -1
				Dim sAdd As List(Of String) = New List(Of String)
				For Each S As String In Part
					' Split returns an empty first element when the spec starts with a non-digit,
					' and such parts are skipped.
					If S.Length = 0 Then Continue For
					If (IsNumeric(S)) Then
						iSP += 1
						' The value is rounded to 3 places, away from zero: 300 gives 0.3 and
						' 12345 gives 12.345. Example: "300x600x10" becomes the label for 1 &
						' "0.3", then the label for 2 & "0.6", then the label for 3 & "0.01",
						' joined with commas.
						sNum = Math.Round(Convert.ToDouble(Decimal.Parse(S)) / iDiv, 3, MidpointRounding.AwayFromZero).ToString
						sSanOne = sAssAry(iSP) & sNum
						sAdd.Add(sSanOne)
					End If
				Next

				' Rows whose spec has no digits are left untouched and are not counted.
				If (sAdd.Count = 0) Then Continue For
				Dim strs() As String = New String(sAdd.Count - 1) {}
				sAdd.CopyTo(strs)
				sSanOne = String.Join(",", strs)

				sCode = .TextMatrix(iSelRow, iCdCol)
				iColorVal = .TextMatrix(iSelRow, iColorCol)

				' The code and color read from the grid identify which dictionary record
				' pfRecordEdit_Dic updates. Only a nonzero return writes the grid cell and counts
				' the row.
				iTemp = pfRecordEdit_Dic(_DicRS, sCode, iColorVal, "산식",
														sSanOne, True)

				If (iTemp <> 0) Then
					.TextMatrix(iSelRow, iSanCol) = sSanOne
					iLn += 1
				End If
			Next
			.Redraw = RedrawSettings.flexRDDirect
			gsStatus(Me, "완료!(" & iLn.ToString & " 개)")
		End With

	End Sub


	''' <summary>
	''' A code and color pair, the same pair that identifies a dictionary record in
	''' pfRecordEdit_Dic.
	''' </summary>
	Private Structure CODECOLORSTRU
		Public Code As String
		Public Color As Integer
	End Structure

	Private Structure _CLIPSTRU
		Public Kind As _KINDENUM
		Public File As String
		Public List As List(Of Integer)
		Public DicList As List(Of CODECOLORSTRU)
	End Structure


	''' <summary>
	''' KIND_NONE is -1, and the following members take 0, 1 and 2.
	''' </summary>
	Private Enum _KINDENUM
		KIND_NONE = -1
		KIND_CLASS
		KIND_LIST
		KIND_DIC
	End Enum

	Private Enum _PickupKindEnum
		ItemAndList = 0
		San = 1
	End Enum

	''' <summary>
	''' If Escape ended the edit, the text saved in BeforeEdit is restored. Otherwise the value is
	''' stripped of spaces, upper-cased and cut to the size of the field named by the column header
	''' in table 분류. It is then saved for the row's 키 value. On success the cursor moves according
	''' to the key that ended the edit; on failure the old text returns.
	''' </summary>
	Private Sub grdClass_AfterEdit(ByVal sender As Object,
								   ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdClass.AfterEdit
		With grdClass
			If (_EditCancel) Then
				.Text = gBeforeText
				Exit Sub
			End If

			Dim iCol As Integer = .Col
			Dim sColName As String = .Cell(CellPropertySettings.flexcpText, 0, iCol)

			Dim sValue As String = .Text
			sValue = .Text.Replace(" ", "").ToUpper
			sValue = PrinevikGeneral.gfLeftH(sValue, _DB.TableDefs("분류").Fields(sColName).Size)

			Dim iCol_Key As Integer = gfGridCol(grdClass, "키")
			Dim iKey As Integer = .TextMatrix(.Row, iCol_Key)
			If pfRecordEdit_Class(_ClassRS, iKey, sColName, sValue) Then
				.TextMatrix(.Row, iCol) = sValue
				gsGridCellDown(grdClass, _EditVKey)
			Else
				.Text = gBeforeText
			End If

		End With


	End Sub

	Private Sub grdClass_AfterSort(ByVal sender As Object,
								   ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdClass.AfterSort
		' Any sort clears _IsSorted_Class, and so do the Alt+Up and Alt+Down row moves.
		_IsSorted_Class = False

	End Sub

	''' <summary>
	''' The key columns and the display-order column are read-only. StartEdit blocks them as well.
	''' </summary>
	Private Sub grdClass_BeforeEdit(ByVal sender As Object,
									ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdClass.BeforeEdit
		If (_EditCancel) Then
			e.Cancel = True
			Exit Sub
		End If

		With grdClass
			Dim iCol As Integer = e.Col
			Dim sColName As String = .Cell(CellPropertySettings.flexcpText, 0, iCol)
			If (sColName = "분류키" OrElse sColName = "키" OrElse sColName = "화면순서") Then
				e.Cancel = True
				Exit Sub
			End If

			' AfterEdit uses this saved text to revert a cancelled or rejected edit.
			gBeforeText = .Text
		End With

	End Sub

	Private Sub grdClass_BeforeResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdClass.BeforeResizeColumn
		' Fixed columns cannot be resized.
		If e.Col < grdClass.FixedCols Then
			e.Cancel = True
		End If

	End Sub

	Private Sub grdClass_BeforeSort(ByVal sender As Object,
									ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles grdClass.BeforeSort
		' Sorting is allowed only while the sort menu option is checked.
		If (Not mnuEdit_IsUseSort.Checked) Then
			e.Cancel = True
		End If
	End Sub

	Private Sub grdClass_EnterCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdClass.EnterCell
		' List and dictionary reloads are skipped while the grid is being filled or rows are being
		' moved. Otherwise every cell change during those operations would trigger a reload.
		If (gGridListing OrElse gGridMoving) Then Exit Sub

		pfLoadList()
		pfLoadDic()
	End Sub

	''' <summary>
	''' Focus on the class grid retargets the shared menus. Delete acts on classes, copy is disabled
	''' everywhere, and psMenuPasteCheck decides whether paste is enabled.
	''' </summary>
	Private Sub grdClass_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdClass.GotFocus
		ReplaceSource = sender.Name

		mnuEdit_Del.Text = "분류 삭제(&D)..."
		mnuEdit_Del.Tag = sender.Name

		cmsClass_Del.Enabled = True
		cmsList_Del.Enabled = False
		cmsDic_Del.Enabled = False

		mnuEdit_Copy.Text = "복사"
		mnuEdit_Copy.Tag = sender.Name

		mnuEdit_Paste.Text = "붙이기"
		mnuEdit_Paste.Tag = sender.Name


		mnuEdit_Copy.Enabled = False
		cmsList_Copy.Enabled = False
		cmsDic_Copy.Enabled = False

		psMenuPasteCheck()

		psGridSetCol(grdClass)

	End Sub

	''' <summary>
	''' Only Alt+Up and Alt+Down are consumed, to move the row; plain arrow keys navigate as usual.
	''' </summary>
	Private Sub grdClass_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdClass.KeyDown

		Select Case e.KeyCode
			Case System.Windows.Forms.Keys.Up
				If Not e.Alt Then Exit Sub

				e.Handled = True
				psGridMove(grdClass, True)
				_IsSorted_Class = False

			Case System.Windows.Forms.Keys.Down
				If Not e.Alt Then Exit Sub

				e.Handled = True
				psGridMove(grdClass, False)
				_IsSorted_Class = False

		End Select
	End Sub

	Private Sub grdClass_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles grdClass.KeyDownEdit
		If (Not _Opened) Then Exit Sub

		' The key is kept so AfterEdit can choose where to move after a save.
		_EditVKey = e.KeyCode
		Select Case e.KeyCode
			Case System.Windows.Forms.Keys.Escape
				_EditCancel = True

			Case Else
				_EditCancel = False
		End Select

	End Sub

	''' <summary>
	''' Key filtering applies only when no text is selected in the editor. A zero result from
	''' gfFieldEditRule for the column's field discards the character.
	''' </summary>
	Private Sub grdClass_KeyPressEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyPressEditEventArgs) Handles grdClass.KeyPressEdit
		With grdClass
			If (Not .EditSelLength = 0) Then Exit Sub

			Dim Field As Field = _DB.TableDefs("분류").Fields(.Cell(CellPropertySettings.flexcpText, 0, e.Col))
			Dim iTemp As Integer = gfFieldEditRule(Field, Asc(e.KeyChar), .EditText)
			If (iTemp = 0) Then
				e.Handled = True
			End If
		End With

	End Sub

	''' <summary>
	''' Clearing the flag on key-up limits an Escape to the single edit it ended.
	''' </summary>
	Private Sub grdClass_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdClass.KeyUp
		_EditCancel = False

	End Sub

	Private Sub grdClass_LeaveEdit(ByVal sender As Object,
								   ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdClass.LeaveEdit

		' Re-enables the menus that StartEdit disabled.
		psMenuEnabled_Edit(True)
		gisEditing = False
	End Sub

	Private Sub grdClass_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdClass.LostFocus
		psBeforeSave_Class()

	End Sub

	Private Sub grdClass_StartEdit(ByVal sender As Object,
								   ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdClass.StartEdit
		Dim iCol As Integer = e.Col

		Dim sColName As String = CStr(
		   grdClass.Cell(CellPropertySettings.flexcpText, 0, iCol))

		If (sColName = "분류키" OrElse sColName = "키" OrElse sColName = "화면순서") Then
			e.Cancel = True
			Exit Sub

		End If
		psMenuEnabled_Edit(False)

	End Sub

	''' <summary>
	''' After a class is added, the list and dictionary grids are reloaded for the current class
	''' row.
	''' </summary>
	Private Sub mnuEdit_NewClass_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmsClass_NewClass.Click, mnuEdit_NewClass.Click
		If mnuEdit.Enabled AndAlso _Opened Then
			psAddClass()
			grdClass.Select()
			grdClass.ShowCell(grdClass.Row, grdClass.Col)
			pfLoadList()
			pfLoadDic()
		End If

	End Sub


	''' <summary>
	''' A missing path or file leaves the sub database closed with _SubDBOpened False. Any error
	''' while opening closes whatever was already opened. The recordsets are opened on tables 사전, 일목
	''' and 산목, with index sIndex3 selected on each.
	''' </summary>
	Private Sub psOpenSubDB()
		psCloseSubDB()

		Dim sPath As String = AutoCad.ExtDict.GetFileValue("SOLCAD_FILE_MAINSUB")
		If (sPath.Length = 0) OrElse (Not System.IO.File.Exists(sPath)) Then Exit Sub

		Try
			_SubDB = MDB.DaoDBEngine.OpenDatabase(sPath,
						Missing.Value, Missing.Value, Missing.Value)
			_SubRS = _SubDB.OpenRecordset("사전")
			_SubListRS = _SubDB.OpenRecordset("일목")
			_SubSanRS = _SubDB.OpenRecordset("산목")

			_SubRS.Index = "sIndex3"
			_SubListRS.Index = "sIndex3"
			_SubSanRS.Index = "sIndex3"

			_SubDBOpened = True

		Catch Ex As Exception
			psCloseSubDB()
		End Try

	End Sub


	''' <summary>
	''' Recordsets are closed before their database. Each one is set to Nothing, so a repeat call
	''' skips what is already closed.
	''' </summary>
	Private Sub psCloseSubDB()
		If (Not _SubSanRS Is Nothing) Then
			_SubSanRS.Close()
			_SubSanRS = Nothing
		End If

		If (Not _SubListRS Is Nothing) Then
			_SubListRS.Close()
			_SubListRS = Nothing
		End If

		If (Not _SubRS Is Nothing) Then
			_SubRS.Close()
			_SubRS = Nothing
		End If

		If (Not _SubDB Is Nothing) Then
			_SubDB.Close()
			_SubDB = Nothing
		End If

		_SubDBOpened = False

	End Sub


	''' <summary>
	''' Same open pattern as the sub database, applied to five work tables that all use index
	''' sIndex3. _WorkDBOpened becomes True only after every table is open.
	''' </summary>
	Private Sub psOpenWorkDB()
		psCloseWorkDB()

		Dim sPath As String = AutoCad.ExtDict.GetFileValue("SOLCAD_FILE_WORK")
		If (sPath.Length = 0) OrElse (Not System.IO.File.Exists(sPath)) Then Exit Sub

		Try
			_WorkDB = MDB.DaoDBEngine.OpenDatabase(sPath,
					Missing.Value, Missing.Value, Missing.Value)

			_WorkMainRS = _WorkDB.OpenRecordset("내역")
			_WorkMainSanRS = _WorkDB.OpenRecordset("산출")
			_WorkListRS = _WorkDB.OpenRecordset("일목")
			_WorkSanRS = _WorkDB.OpenRecordset("산목")
			_WorkDicRS = _WorkDB.OpenRecordset("사전")

			_WorkMainRS.Index = "sIndex3"
			_WorkMainSanRS.Index = "sIndex3"
			_WorkListRS.Index = "sIndex3"
			_WorkSanRS.Index = "sIndex3"
			_WorkDicRS.Index = "sIndex3"

			_WorkDBOpened = True

		Catch Ex As Exception
			psCloseWorkDB()
		End Try

	End Sub

	''' <summary>
	''' Closes the work recordsets in reverse order of opening and the database last.
	''' </summary>
	Private Sub psCloseWorkDB()
		If (Not _WorkDicRS Is Nothing) Then
			_WorkDicRS.Close()
			_WorkDicRS = Nothing
		End If

		If (Not _WorkSanRS Is Nothing) Then
			_WorkSanRS.Close()
			_WorkSanRS = Nothing
		End If

		If (Not _WorkListRS Is Nothing) Then
			_WorkListRS.Close()
			_WorkListRS = Nothing
		End If

		If (Not _WorkMainSanRS Is Nothing) Then
			_WorkMainSanRS.Close()
			_WorkMainSanRS = Nothing
		End If

		If (Not _WorkMainRS Is Nothing) Then
			_WorkMainRS.Close()
			_WorkMainRS = Nothing
		End If

		If (Not _WorkDB Is Nothing) Then
			_WorkDB.Close()
			_WorkDB = Nothing
		End If
		_WorkDBOpened = False

	End Sub


	''' <summary>
	''' gfUpgradeVarDicDB must return True before the file is opened; otherwise the method returns
	''' with _VarDBOpened still False. The edit option is read from a database property and defaults
	''' to 0 when that property is absent.
	''' </summary>
	Private Sub psOpenVarDB()
		psCloseVarDB()

		Dim sPath As String = AutoCad.ExtDict.GetFileValue("SOLCAD_MDBFILE_VARDIC")
		If (sPath.Length = 0) OrElse (Not System.IO.File.Exists(sPath)) Then Exit Sub

		Try
			If Not Sol.SolDatabase.gfUpgradeVarDicDB(sPath) Then
				Exit Sub
			End If

			_VarDB = MDB.DaoDBEngine.OpenDatabase(sPath,
						Missing.Value, Missing.Value, Missing.Value)
			_VarFormulaRS = _VarDB.OpenRecordset("산식")
			_VarFormulaRS.Index = "요소"

			If PrinevikGeneral.gfIsThere(_VarDB.Properties, "FormulaEntryEditOption") Then
				_Var_FormulaEntry_EditOption = CInt(_VarDB.Properties("FormulaEntryEditOption").Value)
			Else
				_Var_FormulaEntry_EditOption = 0
			End If
			_VarDBOpened = True

		Catch Ex As Exception
			psCloseVarDB()
		End Try
	End Sub

	Private Sub psCloseVarDB()
		If (Not _VarFormulaRS Is Nothing) Then
			_VarFormulaRS.Close()
			_VarFormulaRS = Nothing
		End If

		If (Not _VarDB Is Nothing) Then
			_VarDB.Close()
			_VarDB = Nothing
		End If
		_VarDBOpened = False

	End Sub

	''' <summary>
	''' Sets 산식 on every row of 사전 to the entered text, passing it as a query parameter. Cancelling
	''' or entering nothing leaves the table unchanged.
	''' </summary>
	Private Sub mnuTool_SanSikEditAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuTool_SanSikEditAll.Click
		Dim sSan As String = InputBox("산식을 입력하세요!", "산식 전체 수정", "BASE")
		If sSan.Length = 0 Then Exit Sub
		Dim qdSan As QueryDef = _DB.CreateQueryDef("", "Update 사전 Set 산식=[pSan]")
		qdSan.Parameters("pSan").Value = sSan
		qdSan.Execute()
		qdSan.Close()
		gsStatus(Me, "산식수정 완료!")
		pfLoadDic()
	End Sub

	''' <summary>
	''' Sets 색상 on every row of 사전. Input is trimmed and must be numeric before it is run through
	''' gfSQLFindTextConvert and placed in the SQL text.
	''' </summary>
	Private Sub mnuTool_ColorEditAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuTool_ColorEditAll.Click
		Dim sColor As String = InputBox("색상을 입력하세요!", "색상 전체 수정", "255")
		sColor = sColor.Trim
		If sColor.Length = 0 OrElse Not IsNumeric(sColor) Then Exit Sub

		sColor = Sol.SolDatabase.gfSQLFindTextConvert(sColor)
		Dim sSQL As String = "Update 사전 Set 색상=" & sColor

		_DB.Execute(sSQL)
		gsStatus(Me, "색상수정 완료!")
		pfLoadDic()
	End Sub

End Class
End Namespace
