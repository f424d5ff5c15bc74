' Adds and deletes rows in three linked grids, grdClass, grdList and grdVar, and keeps them in
' step with the Access recordsets _ClassRS, _ListRS and _VarRS and the database _DB. It also
' routes edit-menu and context-menu copy and paste to the right grid. Each add method finds an
' unused placeholder name by seeking on an index, saves a new record, then inserts a matching grid
' row below the current one. Each delete method asks for confirmation, deletes the record behind
' every selected row and removes that row, cascading to child tables by SQL, then reselects a row
' and reloads the dependent grids. gGridListing is held True while rows change and set back to
' False afterwards.
Imports Microsoft.Office.Interop.Access

Namespace Sol
Partial Public Class frmVarDicShared
    Inherits Form

	''' <summary>
	''' Copy from the edit menu goes by its Tag, which holds a grid name; each context-menu item
	''' maps straight to its own grid. Nothing happens unless mnuEdit is enabled and _Opened is set.
	''' </summary>
	Private Sub mnuEdit_Copy_Click(sender As System.Object, e As System.EventArgs) Handles mnuEdit_Copy.Click, cmsList_Copy.Click, cmsVar_Copy.Click
		Dim sName As Object

		If mnuEdit.Enabled AndAlso _Opened Then
			sName = sender.Name

			Select Case sName
				Case mnuEdit_Copy.Name
					Select Case mnuEdit_Copy.Tag
						Case grdList.Name
							psCopy(grdList)

						Case grdVar.Name
							psCopy(grdVar)

					End Select

				Case cmsList_Copy.Name
					psCopy(grdList)

				Case cmsVar_Copy.Name
					psCopy(grdVar)

			End Select
		End If
	End Sub

	''' <summary>
	''' Works like the copy handler, but only the list and variable grids can paste; a Tag naming
	''' any other grid does nothing.
	''' </summary>
	Private Sub mnuEdit_Paste_Click(sender As System.Object, e As System.EventArgs) Handles mnuEdit_Paste.Click, cmsList_Paste.Click, cmsVar_Paste.Click
		Dim sName As Object

		If mnuEdit.Enabled AndAlso _Opened Then
			sName = sender.Name

			Select Case sName
				Case mnuEdit_Paste.Name
					Select Case mnuEdit_Paste.Tag
						Case grdList.Name
							psPaste_List()

						Case grdVar.Name
							psPaste_Var()

					End Select

				Case cmsList_Paste.Name
					psPaste_List()

				Case cmsVar_Paste.Name
					psPaste_Var()

			End Select
		End If
	End Sub


	''' <summary>
	''' The seek loop tries "새분류", then "새분류1", "새분류2" and so on. If the first two already exist, it
	''' stops at "새분류2".
	''' </summary>
	Private Sub psAddClass()
		Dim I As Integer
		Dim Cnt As Integer
		Dim aCode As String
		Dim vCode As String

		With grdClass
			'변수dic 중 클래스, 목록, 변수 항목만 유일하면 됨.
			_ClassRS.Index = "명칭"

			vCode = ""
			I = 0
			Do
				aCode = "새분류" & vCode
				_ClassRS.Seek("=", aCode)
				If _ClassRS.NoMatch Then
					Exit Do
				End If

				I = I + 1
				vCode = CStr(I)
			Loop

			Try
				_ClassRS.AddNew()
				' "키" is read between AddNew and Update, so the new record's key can go into the
				' grid row. If saving fails, a message is shown and the grid stays unchanged.
				Cnt = _ClassRS.Fields("키").Value

				_ClassRS.Fields("명칭").Value = aCode
				_ClassRS.Fields("화면순서").Value = 0

				_ClassRS.Update()
			Catch ex As Exception
				MsgBox(ex.Message, MsgBoxStyle.Critical, "분류 추가 오류!")
				Exit Sub
			End Try

			gGridListing = True
			' With FixedRows = 1, a current Row of 0 inserts at 1 and a current Row of 3 inserts
			' at 4. The cells are key, name and order.
			Dim index = If(.Row < .FixedRows, .FixedRows, .Row + 1)
			.AddItem(Cnt & vbTab & aCode & vbTab & "0", index)
			.Row = index
			' The new row sits at an arbitrary position, so the grid is no longer marked as
			' sorted.
			_IsSorted_Class = False
			gGridListing = False
		End With
	End Sub

	''' <summary>
	''' Needs a selected class row, whose "키" cell becomes the new list's 분류키. The placeholder name
	''' is unique across the whole 명칭 index, not only within the class.
	''' </summary>
	Private Sub psAddList()
		Dim Cnt As Integer
		Dim vCode As String


		' 분류 그리드 선택 상태 확인
		With grdClass
			If .Row < .FixedRows Then
				MsgBox("분류가 없습니다.")
				Exit Sub
			End If
		End With

		Dim index = gfGridCol(grdClass, "키")
		Dim ClassKey As Integer = grdClass.TextMatrix(grdClass.Row, index)
		With grdList
			'변수dic 중 클래스, 목록, 변수 항목만 유일하면 됨.
			_ListRS.Index = "명칭"

			Dim sCode = ""
			Dim I = 0
			Do
				vCode = "새목록" & sCode
				_ListRS.Seek("=", vCode)
				If _ListRS.NoMatch Then
					Exit Do
				End If

				I = I + 1
				sCode = I.ToString()
			Loop

			Try
				_ListRS.AddNew()

				_ListRS.Fields("분류키").Value = ClassKey

				Cnt = _ListRS.Fields("키").Value

				_ListRS.Fields("명칭").Value = vCode
				_ListRS.Fields("화면순서").Value = 0

				_ListRS.Update()
			Catch ex As Exception
				MsgBox(ex.Message, MsgBoxStyle.Critical, "목록 추가 오류!")
				Exit Sub
			End Try

			gGridListing = True
			Dim lIndex = If(.Row < .FixedRows, .FixedRows, .Row + 1)
			' Cell order is class key, key, name, order. psDeleteList reads the key from column 1
			' because of this layout.
			.AddItem(ClassKey & vbTab & Cnt & vbTab & vCode & vbTab & "0", lIndex)
			.Row = lIndex
			_IsSorted_List = False
			gGridListing = False
		End With
	End Sub

	''' <summary>
	''' Needs a selected list row. Placeholder uniqueness is checked on the 변수 index, and 명칭 is set
	''' to the code plus " 변수".
	''' </summary>
	Private Sub psAddVar()
		Dim Cnt As Integer
		Dim vCode As String
		Dim ListKey As Integer


		With grdList
			If .Row < .FixedRows Then
				MsgBox("목록이 없습니다.")
				Exit Sub
			End If

			Dim index = gfGridCol(grdList, "키")
			ListKey = .TextMatrix(.Row, index)
		End With

		With grdVar
			'변수dic 중 클래스, 목록, 변수 항목만 유일하면 됨.
			_VarRS.Index = "변수"

			Dim sCode = ""
			Dim I = 0
			Do
				vCode = "NEWVAR" & sCode
				_VarRS.Seek("=", vCode)
				If _VarRS.NoMatch Then
					Exit Do
				End If

				I = I + 1
				sCode = I.ToString()
			Loop

			Try
				_VarRS.AddNew()

				_VarRS.Fields("목록키").Value = ListKey

				Cnt = _VarRS.Fields("키").Value

				_VarRS.Fields("변수").Value = vCode
				_VarRS.Fields("명칭").Value = vCode & " 변수"
				_VarRS.Fields("함수").Value = ""
				_VarRS.Fields("산식").Value = ""
				_VarRS.Fields("화면순서").Value = 0

				_VarRS.Update()
			Catch ex As Exception
				MsgBox(ex.Message, MsgBoxStyle.Critical, "변수 추가 오류!")
				Exit Sub
			End Try

			gGridListing = True
			Dim index = If(.Row < .FixedRows, .FixedRows, .Row + 1)
			' Gives eight cells: empty, list key, key, code, name, two empty cells, then "0".
			.AddItem("" + vbTab & ListKey & vbTab & Cnt & vbTab & vCode & vbTab & vCode & " 변수" & vbTab + vbTab & vbTab & "0", index)
			.Row = index
			' Runs with the new row current and gGridListing still True.
			psInvestigationVar()
			_IsSorted_Var = False
			gGridListing = False
		End With
	End Sub

	''' <summary>
	''' The confirmation defaults to No. Each selected row's key comes from column 0, matching the
	''' layout psAddClass writes.
	''' </summary>
	Private Sub psDeleteClass()
		Dim sMsg As String
		Dim Row As Integer

		If grdClass.Rows = grdClass.FixedRows Then
			Exit Sub
		End If

		sMsg = "선택한 분류와 내용을 삭제하시겠습니까?"
		If MessageBox.Show(sMsg, "선택한 분류 삭제", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
			Exit Sub
		End If

		With grdClass
			gGridListing = True
			.SuspendLayout()

			' 목록(자식테이블) 레코드도 모두 삭제
			_ClassRS.Index = "키"

			Dim CtrlKey As Integer
			For Each Row In gfGridSelectedRows(grdClass)
				CtrlKey = .TextMatrix(Row, 0)
				_ClassRS.Seek("=", CtrlKey)
				If _ClassRS.NoMatch Then
					Continue For
				End If

				' Variables are reached through the class's 목록 rows, so they must be deleted
				' before those rows are removed. Otherwise they could no longer be found by 분류키.
				Dim sSQL = "Select 키 From 목록 Where 분류키=" & CStr(CtrlKey)
				Dim pRs = _DB.OpenRecordset(sSQL)
				While Not pRs.EOF
					Dim ListKey As Integer = pRs.Fields(0).Value
					sSQL = "Delete * From 변수 Where 목록키=" & CStr(ListKey)
					_DB.Execute(sSQL)
					pRs.MoveNext()
				End While

				pRs.Close()
				pRs = Nothing

				sSQL = "Delete * From 목록 Where 분류키=" & CStr(CtrlKey)
				_DB.Execute(sSQL)

				_ClassRS.Delete()
				.RemoveItem(Row)
			Next

			_IsSorted_List = False

			.ResumeLayout()
			gGridListing = False

			' If no data row is current but rows remain, the first data row is selected.
			Row = .Row
			If Row < .FixedRows Then
				If .Rows > .FixedRows Then
					.Row = .FixedRows
					.Select(.Row, .Col)
				End If
			Else
				.Select(Row, .Col)
			End If

			' Both child grids are reloaded for whichever class is now current.
			pfLoadList()
			pfLoadVar()
		End With
	End Sub

	''' <summary>
	''' The list key comes from column 1. The list's variables are deleted by SQL before the list
	''' record itself.
	''' </summary>
	Private Sub psDeleteList()
		Dim sMsg As String
		Dim Row As Integer

		If grdList.Rows = grdList.FixedRows Then
			Exit Sub
		End If

		sMsg = "선택한 목록과 내용을 삭제하시겠습니까?"
		If MessageBox.Show(sMsg, "선택한 목록 삭제", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
			Exit Sub
		End If


		With grdList
			gGridListing = True
			.SuspendLayout()

			' 변수(자식테이블) 레코드도 모두 삭제
			_ListRS.Index = "키"

			Dim CtrlKey As Integer
			For Each Row In gfGridSelectedRows(grdList)
				CtrlKey = .TextMatrix(Row, 1)
				_ListRS.Seek("=", CtrlKey)
				If _ListRS.NoMatch Then
					Continue For
				End If

				' 변수 DELETE
				Dim sSQL = ("Delete * From 변수 Where 목록키=" & CStr(CtrlKey))
				_DB.Execute(sSQL)

				_ListRS.Delete()
				.RemoveItem(Row)
			Next

			_IsSorted_List = False


			.ResumeLayout()
			gGridListing = False

			Row = .Row
			If Row < .FixedRows Then
				If .Rows > .FixedRows Then
					.Row = .FixedRows
					.Select(.Row, .Col)
				End If
			Else
				.Select(Row, .Col)
			End If

			pfLoadVar()
		End With
	End Sub

	''' <summary>
	''' Unlike the other deletes, this confirmation defaults to Yes. The key column is found by its
	''' "키" header rather than a fixed index.
	''' </summary>
	Private Sub psDeleteVar()
		Dim sMsg As String
		Dim Row, colVar As Integer

		If grdVar.Rows = grdVar.FixedRows Then
			Exit Sub
		End If

		sMsg = "선택한 변수 항목을 삭제하시겠습니까?"
		If MessageBox.Show(sMsg, "선택한 변수 항목 삭제", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.No Then
			Exit Sub
		End If


		With grdVar
			gGridListing = True
			.SuspendLayout()

			_VarRS.Index = "키"

			colVar = gfGridCol(grdVar, "키")

			Dim CtrlCode As String
			For Each Row In gfGridSelectedRows(grdVar)
				CtrlCode = .TextMatrix(Row, colVar)
				_VarRS.Seek("=", CtrlCode)
				If _VarRS.NoMatch Then
					Continue For
				End If

				_VarRS.Delete()
				.RemoveItem(Row)
			Next

			_IsSorted_Var = False

			.ResumeLayout()
			gGridListing = False

			Row = .Row
			If Row < .FixedRows Then
				If .Rows > .FixedRows Then
					.Row = .FixedRows
					.Select(.Row, .Col)
				End If
			Else
				.Select(Row, .Col)
			End If
		End With
	End Sub

	''' <summary>
	''' If the current cell is in a hidden column, moves right to the first visible one, if any.
	''' </summary>
	Private Sub psGridSetCol(ByRef sGrid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
		Dim Row, Col As Integer

		With sGrid
			Row = .Row
			If Row < .FixedRows Then
				Exit Sub
			End If

			Col = .Col
			If Not .ColHidden(Col) Then
				Exit Sub
			End If

			' If no visible column lies right of the current one, Col stays where it was.
			Do While Col < .Cols
				If Not .ColHidden(Col) Then
					gGridListing = True
					.Col = Col
					gGridListing = False
					Exit Do
				End If

				Col = Col + 1
			Loop
		End With
	End Sub


	''' <summary>
	''' Focuses the grid whose menu is opening. Any exception from Focus is swallowed, and the menu
	''' still opens.
	''' </summary>
	Private Sub cmsClass_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles cmsClass.Opening
		Try
			grdClass.Focus()
		Catch ex As Exception

		End Try
	End Sub

	Private Sub cmsList_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles cmsList.Opening
		Try
			grdList.Focus()
		Catch ex As Exception

		End Try
	End Sub

	Private Sub cmsDic_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles cmsVar.Opening
		Try
			grdVar.Focus()
		Catch ex As Exception

		End Try
	End Sub

	''' <summary>
	''' Toggles the check mark only while mnuEdit is enabled.
	''' </summary>
	Private Sub mnuEdit_IsUseSort_Click(sender As System.Object, e As System.EventArgs) Handles mnuEdit_IsUseSort.Click
		If mnuEdit.Enabled Then
			mnuEdit_IsUseSort.Checked = Not mnuEdit_IsUseSort.Checked
		End If
	End Sub
End Class
End Namespace
