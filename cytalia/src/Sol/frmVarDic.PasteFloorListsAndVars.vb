' Pastes copied lists and variables into the dictionary grids and the DAO recordsets behind them.
' psPaste_Lists and pfPaste_Lists_Auto create new list records under the selected class, one per
' pasted name, and copy the source list's children through psPaste_List_Var and
' psPaste_List_Formula. psPaste_Var copies the variable keys held in _Clip into the selected list,
' and hands off to psPaste_VarOther when the clipboard came from another database file. New grid
' rows go in just below the current row, then psSortSeq re-sorts and the pasted range is selected.
' Each Seek is preceded by setting Index, because one recordset is searched by different indexes
' in turn.
Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.Office.Interop.Access
Imports cytalia.Common.Database.MDB

Namespace Sol
Partial Public Class frmVarDic
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Set to False after a paste so the list grid's order is marked stale before psSortSeq runs.
	''' </summary>
	Private _IsSorted_List As Boolean
	Private _IsSorted_Var As Boolean
	''' <summary>
	''' Clipboard state read here: Kind, the source database File and the List of source record
	''' keys.
	''' </summary>
	Private _Clip As _CLIPSTRU

	' =============================================================================================

	Private Sub psPaste_Lists(sSourceKey As Integer, ByRef sPastNameList As List(Of String))
		Dim lKey, lClassKey, lRowFinish, lRow, lCol, lFixedRow As Integer
		Dim lVarRow As Integer

		' Every pasted list is stored with this class key from the selected grdClass row.
		lClassKey = grdClass.TextMatrix(grdClass.Row, Sol.SolGrid.gfGridCol(grdClass, "키"))

		With grdList
			lRow = 0
			' Rows go in after the current row, or at the first data row when the cursor is on a
			' header: with FixedRows=1 and Row=3, new rows land at 4, 5 and so on.
			lFixedRow = IIf(.Row < .FixedRows, .FixedRows, .Row + 1)
			lRowFinish = lFixedRow
			lCol = Sol.SolGrid.gfGridCol(grdList, "키")

			gGridListing = True
			.Redraw = RedrawSettings.flexRDNone

			For Each sPastName As String In sPastNameList

				'중복확인
				_ListRS.Index = "키"
				' Only checks that the source list still exists; if it does not, every name is
				' skipped.
				_ListRS.Seek("=", sSourceKey)
				If _ListRS.NoMatch = False Then
					_ListRS.Index = "명칭"
					' A name already present is skipped silently and is not counted.
					_ListRS.Seek("=", sPastName)
					If _ListRS.NoMatch Then
						lKey = -1
						Dim bStored As Boolean = False
						Try
							_ListRS.AddNew()
							_ListRS.Fields("분류키").Value = lClassKey
							' The new key is read before Update because the child copies below
							' need it.
							lKey = _ListRS.Fields("키").Value
							_ListRS.Fields("명칭").Value = sPastName
							_ListRS.Fields("화면순서").Value = 0
							_ListRS.Update()
							bStored = True
							lRow += 1

							psPaste_List_Var(sSourceKey, lKey)
							psPaste_List_Formula(sSourceKey, lKey)

						Catch ex As Exception
							' A failure before Update skips the name; a failure in the child
							' copies shows a message, but the grid row is still added.
							If Not bStored Then
								Continue For
							End If
							MsgBox(ex.Message)
						End Try

						.AddItem(lClassKey & vbTab & lKey & vbTab & sPastName & vbTab & "0", lFixedRow)
						.Row = lFixedRow
						lVarRow = lFixedRow
						lFixedRow += 1
					End If
				End If
			Next

			gGridListing = False
			.Redraw = RedrawSettings.flexRDDirect

			' lRow counts only records that reached Update.
			If lRow > 0 Then
				_IsSorted_List = False
				psSortSeq(grdList, _ListRS)
				.Select(lVarRow, .Col, lRowFinish, .Col)
				' Reloads the variable and formula grids for the newly selected list.
				pfLoadVar()
				pfLoadFormula()
			End If

			gsStatus(Me, "목록 붙이기 완료! (" & lRow & " 개)")
		End With

	End Sub

	''' <summary>
	''' Same insert loop as psPaste_Lists, but it starts after sCurrRow and leaves redraw, sorting
	''' and status alone. It returns {first, last} inserted grid rows, or Nothing if none was
	''' stored: with sCurrRow=2, FixedRows=1 and two new names, it returns {3, 4}.
	''' </summary>
	Private Function pfPaste_Lists_Auto(sCurrRow As Integer, sSourceKey As Integer, ByRef sPastNameList As List(Of String)) As Integer()
		Dim lClassKey, lKeyRow, lFinishRow, lRow, lFixedRow As Integer
		Dim lKeyCol As Integer

		lClassKey = grdClass.TextMatrix(grdClass.Row, Sol.SolGrid.gfGridCol(grdClass, "키"))

		With grdList
			lRow = 0
			lFixedRow = IIf(sCurrRow < .FixedRows, .FixedRows, sCurrRow + 1)
			lKeyRow = lFixedRow
			lKeyCol = Sol.SolGrid.gfGridCol(grdList, "키")

			For Each sPastName As String In sPastNameList

				'중복확인
				_ListRS.Index = "키"
				_ListRS.Seek("=", sSourceKey)
				If _ListRS.NoMatch = False Then
					_ListRS.Index = "명칭"
					_ListRS.Seek("=", sPastName)
					If _ListRS.NoMatch Then
						Dim lKey As Integer = -1
						Dim bStored As Boolean = False
						Try
							_ListRS.AddNew()
							_ListRS.Fields("분류키").Value = lClassKey
							lKey = _ListRS.Fields("키").Value
							_ListRS.Fields("명칭").Value = sPastName
							_ListRS.Fields("화면순서").Value = 0
							_ListRS.Update()
							bStored = True
							lRow += 1

							psPaste_List_Var(sSourceKey, lKey)
							psPaste_List_Formula(sSourceKey, lKey)

						Catch ex As Exception
							If Not bStored Then
								Continue For
							End If
							MsgBox(ex.Message)
						End Try

						.AddItem(lClassKey & vbTab & lKey & vbTab & sPastName & vbTab & "0", lFixedRow)
						lFinishRow = lFixedRow

						lFixedRow += 1
					End If
				End If
			Next

			If lRow = 0 Then
				Return Nothing
			End If

			Return {lKeyRow, lFinishRow}
		End With

	End Function

	''' <summary>
	''' Copies variables from the clipboard's database file, which is opened as non-exclusive and
	''' read-only. A variable is skipped when the selected list already has one with the same 변수
	''' value, found through the two-part 목록키변수 index.
	''' </summary>
	Private Sub psPaste_VarOther()
		Dim lListKey, lFixedRow As Integer
		Dim lKeyCol As Integer

		If _Clip.Kind = _KINDENUM.KIND_VAR Then
			With grdList
				If .Row < .FixedRows Then
					MsgBox("목록이 없습니다.")
					Exit Sub
				End If

				lKeyCol = Sol.SolGrid.gfGridCol(grdList, "키")
				lListKey = .TextMatrix(.Row, lKeyCol)
			End With

			gsStatus(Me, "변수 붙이기...")

			With grdVar
				Dim db1 As DAO.Database = DAODBEngine.OpenDatabase(_Clip.File, False, True)
				Dim vRs1 As DAO.Recordset = db1.OpenRecordset("변수")

				vRs1.Index = "키"

				_VarRS.Index = "목록키변수"

				Dim lRow As Integer = 0
				lFixedRow = IIf(.Row < .FixedRows, .FixedRows, .Row + 1)
				Dim lVarRow As Integer = lFixedRow
				Dim lRowFinish As Integer = lFixedRow

				gGridListing = True
				.Redraw = RedrawSettings.flexRDNone

				For Each lKey In _Clip.List
					vRs1.Seek("=", lKey)

					If vRs1.NoMatch = False Then
						Dim lVariable As String = vRs1.Fields("변수").Value
						_VarRS.Seek("=", lListKey, lVariable)

						If _VarRS.NoMatch Then
							' GetRows returns a (field, row) array, so fields 2 to 5 are copied by
							' position and depend on the source table's column order.
							Dim lData As Object(,) = vRs1.GetRows(1)
							Dim lVarKey As Integer
							Try
								_VarRS.AddNew()
								_VarRS.Fields("목록키").Value = lListKey
								lVarKey = _VarRS.Fields("키").Value
								_VarRS.Fields("변수").Value = lData(2, 0)
								_VarRS.Fields("명칭").Value = lData(3, 0)
								_VarRS.Fields("함수").Value = lData(4, 0)
								_VarRS.Fields("산식").Value = lData(5, 0)
								_VarRS.Fields("화면순서").Value = 0
								_VarRS.Update()

								lRow += 1
							Catch ex As Exception
								' Cancels a pending AddNew so the shared recordset is not left in
								' edit mode for the next key.
								If _VarRS.EditMode <> DAO.EditModeEnum.dbEditNone Then _VarRS.CancelUpdate()
								MsgBox(ex.Message)
								Continue For
							End Try

							' The leading tab leaves the first grid column empty.
							.AddItem(vbTab & lListKey & vbTab & lVarKey & vbTab & lData(2, 0) & vbTab & lData(3, 0) & vbTab & lData(4, 0) & vbTab & lData(5, 0) & vbTab & "0", lFixedRow)
							.Row = lFixedRow
							lVarRow = lFixedRow

							lFixedRow += 1
						End If
					End If
				Next

				' Both checks run even when nothing was pasted.
				Call psInvestigationVar()
				Call psInvestigationFormula()

				.Redraw = RedrawSettings.flexRDDirect
				gGridListing = False
				vRs1.Close()
				db1.Close()
				vRs1 = Nothing
				db1 = Nothing

				If lRow > 0 Then
					_IsSorted_Var = False
					psSortSeq(grdVar, _VarRS)
					.Select(lVarRow, .Col, lRowFinish, .Col)
				End If

				gsStatus(Me, "변수 붙이기 완료! (" & lRow & " 개)")
			End With
		End If

	End Sub

	''' <summary>
	''' Same-database paste with no duplicate check: every key found is copied again into the
	''' selected list. The file test compares against the upper-cased _DBName and is case-sensitive,
	''' so _Clip.File must be stored in upper case to count as the same file.
	''' </summary>
	Private Sub psPaste_Var()
		Dim lListKey, lFixedRow As Integer
		Dim lKeyCol As Integer

		If _Clip.Kind = _KINDENUM.KIND_VAR Then
			If _Clip.File <> _DBName.ToUpper Then
				psPaste_VarOther()
				Exit Sub
			End If
			With grdList
				If .Row < .FixedRows Then
					MsgBox("목록이 없습니다.")
					Exit Sub
				End If

				lKeyCol = Sol.SolGrid.gfGridCol(grdList, "키")
				lListKey = .TextMatrix(.Row, lKeyCol)
			End With

			gsStatus(Me, "변수 붙이기...")

			With grdVar
				Dim lRow As Integer = 0
				_VarRS.Index = "키"
				lFixedRow = IIf(.Row < .FixedRows, .FixedRows, .Row + 1)
				Dim lVarRow As Integer = lFixedRow
				Dim lRowFinish As Integer = lFixedRow

				gGridListing = True
				.Redraw = RedrawSettings.flexRDNone

				For Each lKey In _Clip.List
					_VarRS.Seek("=", lKey)

					If _VarRS.NoMatch = False Then
						' The source values are captured before AddNew, which replaces the current
						' record buffer.
						Dim lData As Object(,) = _VarRS.GetRows(1)
						Dim lVarKey As Integer
						Try
							_VarRS.AddNew()
							_VarRS.Fields("목록키").Value = lListKey
							lVarKey = _VarRS.Fields("키").Value
							_VarRS.Fields("변수").Value = lData(2, 0)
							_VarRS.Fields("명칭").Value = lData(3, 0)
							_VarRS.Fields("함수").Value = lData(4, 0)
							_VarRS.Fields("산식").Value = lData(5, 0)
							_VarRS.Fields("화면순서").Value = 0
							_VarRS.Update()

							lRow += 1
						Catch ex As Exception
							If _VarRS.EditMode <> DAO.EditModeEnum.dbEditNone Then _VarRS.CancelUpdate()
							MsgBox(ex.Message)
							Continue For
						End Try

						.AddItem(vbTab & lListKey & vbTab & lVarKey & vbTab & lData(2, 0) & vbTab & lData(3, 0) & vbTab & lData(4, 0) & vbTab & lData(5, 0) & vbTab & "0", lFixedRow)
						.Row = lFixedRow
						lVarRow = lFixedRow

						lFixedRow += 1
					End If
				Next

				Call psInvestigationVar()
				Call psInvestigationFormula()

				gGridListing = False

				.Redraw = RedrawSettings.flexRDDirect

				If lRow > 0 Then
					_IsSorted_Var = False
					psSortSeq(grdVar, _VarRS)
					.Select(lVarRow, .Col, lRowFinish, .Col)
				End If

				gsStatus(Me, "변수 붙이기 완료! (" & lRow & " 개)")
			End With
		End If
	End Sub

End Class
End Namespace
