' Adds and deletes rows in a four-level hierarchy of classes, lists under a class, and variables
' and formulas under a list, keeping the DAO recordsets and the FlexGrid grids in step. Each add
' routine inserts a record, then inserts a matching grid row just below the current row and
' selects it. Each delete routine asks for confirmation, walks the grid's selected rows, removes
' the matching records and grid rows, and restores a valid selection. Class and list deletes also
' remove child rows with SQL Delete statements, then reload the dependent grids. gGridListing is
' set True around the grid edits and cleared afterwards, and the matching sort flag is cleared
' because new rows are not placed in sorted order.
Imports Microsoft.Office.Interop
Imports C1.Win.C1FlexGrid.Classic

Namespace Sol

Partial Public Class frmVarDic
  Inherits System.Windows.Forms.Form

  Private Sub psAddClass()
    With grdClass
      Dim cls_key As Integer
      Dim cls_name As String
      Dim sKey As String
      Dim i As Integer

      ' Seek only works on the current index, so 명칭 is selected first. The loop tries 새분류, 새분류1,
      ' 새분류2 and so on until no record matches. For example, if 새분류 and 새분류1 exist, i reaches 2
      ' and the name becomes 새분류2.
      _ClassRS.Index = "명칭"

      sKey = ""
      i = 0
      Do
        cls_name = "새분류" & sKey
        _ClassRS.Seek("=", cls_name)
        If (_ClassRS.NoMatch) Then
          Exit Do
        End If
        i = i + 1
        sKey = i.ToString()
      Loop

      Try
        _ClassRS.AddNew()
        ' The key is read between AddNew and Update, so this relies on the key field being filled
        ' in when AddNew runs. It becomes grid column 0.
        cls_key = _ClassRS.Fields("키").Value
        _ClassRS.Fields("명칭").Value = cls_name
        _ClassRS.Fields("화면순서").Value = 0
        _ClassRS.Update()
      Catch exp As Exception
        ' On failure the method returns before the grid is touched, so no grid row appears for an
        ' unsaved record.
        MsgBox(exp.Message, MsgBoxStyle.Critical, "분류 추가 오류!")
        Exit Sub
      End Try

      gGridListing = True
      Dim iRow As Integer
      iRow = .Row
      ' If no data row is selected, the new row goes first. Otherwise it goes just below the
      ' current row. For example, with FixedRows 1 and Row 3, it is inserted at row 4.
      If iRow < .FixedRows Then
        iRow = .FixedRows
      Else
        iRow = iRow + 1
      End If

      ' The tab-separated cells are key, name and display order 0.
      .AddItem(cls_key & vbTab & cls_name & "" & vbTab & "0", iRow)

      .Row = iRow

      _IsSorted_Class = False
      gGridListing = False
    End With
  End Sub

  Private Sub psAddList()
    Dim cls_key As Integer
    With grdClass
      ' A list needs a selected class. The key in column 0 of that class becomes the new list's
      ' 분류키.
      If .Row < .FixedRows Then
        MsgBox("분류가 없습니다.")
        Exit Sub
      End If
      cls_key = .TextMatrix(.Row, 0)
    End With

    With grdList
      Dim list_key As Integer
      Dim list_name As String
      Dim sKey As String
      Dim i As Integer

      ' Seek is on the name alone, so 새목록 names are unique across the whole list table, not per
      ' class.
      _ListRS.Index = "명칭"

      sKey = ""
      i = 0
      Do
        list_name = "새목록" & sKey
        _ListRS.Seek("=", list_name)
        If (_ListRS.NoMatch) Then
          Exit Do
        End If
        i = i + 1
        sKey = i.ToString()
      Loop

      Try
        _ListRS.AddNew()
        _ListRS.Fields("분류키").Value = cls_key
        list_key = _ListRS.Fields("키").Value
        _ListRS.Fields("명칭").Value = list_name
        _ListRS.Fields("화면순서").Value = 0
        _ListRS.Update()
      Catch exp As Exception
        MsgBox(exp.Message, MsgBoxStyle.Critical, "목록 추가 오류!")
        Exit Sub
      End Try

      gGridListing = True
      Dim iRow As Integer
      iRow = .Row
      If iRow < .FixedRows Then
        iRow = .FixedRows
      Else
        iRow = iRow + 1
      End If

      ' Columns are class key, list key, name and order. The list key sits in column 1, which
      ' psAddVar, psAddFormula and psDeleteList read.
      .AddItem(cls_key & vbTab & list_key & vbTab & list_name & vbTab & "0", iRow)
      .Row = iRow

      _IsSorted_List = False
      gGridListing = False
    End With
  End Sub

  Private Sub psAddVar()
    Dim row_key As Integer
    With grdList
      If .Row < .FixedRows Then
        MsgBox("목록이 없습니다.")
        Exit Sub
      End If
      row_key = .TextMatrix(.Row, 1)
    End With

    With grdVar
      Dim var_key As Integer
      Dim var As String
      Dim sKey As String
      Dim i As Integer

      ' This is a composite index, and Seek passes both the list key and the name. NEWVAR names
      ' are therefore unique only within one list.
      _VarRS.Index = "목록키변수"

      sKey = ""
      i = 0
      Do
        var = "NEWVAR" & sKey
        _VarRS.Seek("=", row_key, var)
        If (_VarRS.NoMatch) Then
          Exit Do
        End If
        i = i + 1
        sKey = i.ToString()
      Loop

      Try
        _VarRS.AddNew()
        _VarRS.Fields("목록키").Value = row_key
        var_key = _VarRS.Fields("키").Value
        _VarRS.Fields("변수").Value = var
        ' The display name is derived from the variable name. For example, NEWVAR2 gives "NEWVAR2
        ' 변수".
        _VarRS.Fields("명칭").Value = var & " 변수"
        _VarRS.Fields("함수").Value = ""
        _VarRS.Fields("산식").Value = ""
        _VarRS.Fields("화면순서").Value = 0
        _VarRS.Update()
      Catch exp As Exception
        MsgBox(exp.Message, MsgBoxStyle.Critical, "변수 추가 오류!")
        Exit Sub
      End Try

      gGridListing = True
      Dim iRow As Integer
      iRow = .Row
      If iRow < .FixedRows Then
        iRow = .FixedRows
      Else
        iRow = iRow + 1
      End If

      ' Column 0 is blank. The remaining columns are list key, variable key, variable, name,
      ' function, formula and display order.
      .AddItem("" & vbTab & row_key & vbTab & var_key & vbTab & var & vbTab & var & " 변수" & vbTab & "" & vbTab & "" & vbTab & "0", iRow)
      .Row = iRow

      ' Both routines are rerun only after the grid row exists, so they see the new variable.
      Call psInvestigationVar()

      Call psInvestigationFormula()

      _IsSorted_Var = False
      gGridListing = False
    End With
  End Sub

  Private Sub psAddFormula()
    Dim row_key As Integer
    With grdList
      If .Row < .FixedRows Then
        MsgBox("목록이 없습니다.")
        Exit Sub
      End If
      row_key = .TextMatrix(.Row, 1)
    End With

    With grdFormula
      Dim formula_key As Integer
      Dim formula_name As String

      ' There is no uniqueness search here, so every new formula gets the same name.
      formula_name = "새 산식"

      Try
        _FormulaRS.AddNew()
        _FormulaRS.Fields("목록키").Value = row_key
        formula_key = _FormulaRS.Fields("키").Value
        _FormulaRS.Fields("요소").Value = ""
        _FormulaRS.Fields("부위").Value = ""
        _FormulaRS.Fields("명칭").Value = formula_name
        _FormulaRS.Fields("산식").Value = ""
        _FormulaRS.Fields("화면순서").Value = 0
        _FormulaRS.Update()
      Catch exp As Exception
        MsgBox(exp.Message, MsgBoxStyle.Critical, "산식 추가 오류!")
        Exit Sub
      End Try

      gGridListing = True
      Dim iRow As Integer
      iRow = .Row
      If iRow < .FixedRows Then
        iRow = .FixedRows
      Else
        iRow = iRow + 1
      End If

      ' The double vbTab leaves column 6 empty. Columns are blank, list key, formula key, element,
      ' part, name, formula and order 0.
      .AddItem("" & vbTab & row_key & vbTab & formula_key & vbTab & "" & vbTab & "" & vbTab & formula_name & vbTab & vbTab & "0", iRow)
      .Row = iRow

      _IsSorted_Formula = False
      gGridListing = False
    End With
  End Sub

  Private Sub psDeleteClass()
    ' With only fixed rows there is nothing to delete. The confirmation defaults to No (Button2).
    If grdClass.Rows = grdClass.FixedRows Then
      Exit Sub
    End If
    If (MessageBox.Show("선택한 분류와 내용을 삭제하시겠습니까?", "선택한 분류 삭제", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No) Then
      Exit Sub
    End If

    gsStatus(Me, "선택한 분류 삭제...")

    With grdClass
      Dim lRow As Integer
      Dim iDeleteCount As Integer
      gGridListing = True
      .SuspendLayout()

      ' The 키 index is selected so Seek below matches on the class key.
      _ClassRS.Index = "키"

      iDeleteCount = 0
      For Each lRow In gfGridSelectedRows(grdClass)
        Dim cls_key As Integer
        Dim sSQL As String
        Dim ListRS As Access.Dao.Recordset

        cls_key = .TextMatrix(lRow, 0)

        ' Selected rows with no matching record are skipped and are not counted.
        _ClassRS.Seek("=", cls_key)
        If _ClassRS.NoMatch Then
          Continue For
        End If

        ' Deletion runs children first. Each list of the class loses its variables and formulas,
        ' then the lists go, then the class record.
        sSQL = "Select 키 From 목록 Where 분류키=" & cls_key
        ListRS = _DB.OpenRecordset(sSQL)
        Do While (ListRS.EOF = False)
          Dim list_key As Integer
          list_key = ListRS.Fields(0).Value

          sSQL = "Delete * From 변수 Where 목록키=" & list_key
          _DB.Execute(sSQL)

          sSQL = "Delete * From 산식 Where 목록키=" & list_key
          _DB.Execute(sSQL)

          ListRS.MoveNext()
        Loop
        ListRS.Close()
        ListRS = Nothing

        sSQL = "Delete * From 목록 Where 분류키=" & cls_key
        _DB.Execute(sSQL)

        _ClassRS.Delete()
        .RemoveItem(lRow)

        iDeleteCount = iDeleteCount + 1
      Next

      _IsSorted_List = False

      .ResumeLayout()
      gGridListing = False

      gsStatus(Me, "분류 삭제(" & iDeleteCount.ToString() & " 개)")

      ' If the current row ended up among the fixed rows and data rows remain, the first data row
      ' is selected. Otherwise the current row is reselected.
      Dim iRow As Integer
      iRow = .Row
      If iRow < .FixedRows Then
        If .Rows > .FixedRows Then
          .Row = .FixedRows
          .Select(.Row, .Col)
        End If
      Else
        .Select(iRow, .Col)
      End If

      ' The list, variable and formula grids are reloaded because the class they were showing may
      ' be gone.
      Call psLoadList()
      Call pfLoadVar()
      Call pfLoadFormula()
    End With
  End Sub

  Private Sub psDeleteList()
    If grdList.Rows = grdList.FixedRows Then
      Exit Sub
    End If
    If (MessageBox.Show("선택한 목록과 내용을 삭제하시겠습니까?", "선택한 목록 삭제", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No) Then
      Exit Sub
    End If

    gsStatus(Me, "선택한 목록 삭제...")

    With grdList
      Dim lRow As Integer
      Dim iDeleteCount As Integer
      gGridListing = True
      .SuspendLayout()

      _ListRS.Index = "키"

      iDeleteCount = 0
      For Each lRow In gfGridSelectedRows(grdList)
        Dim list_key As Integer
        Dim sSQL As String

        ' The list key is read from column 1, following the layout written in psAddList.
        list_key = .TextMatrix(lRow, 1)

        _ListRS.Seek("=", list_key)
        If _ListRS.NoMatch Then
          Continue For
        End If

        ' The variables and formulas of the list are removed before the list record itself.
        sSQL = "Delete * From 변수 Where 목록키=" & list_key
        _DB.Execute(sSQL)

        sSQL = "Delete * From 산식 Where 목록키=" & list_key
        _DB.Execute(sSQL)

        _ListRS.Delete()
        .RemoveItem(lRow)

        iDeleteCount = iDeleteCount + 1
      Next

      _IsSorted_List = False

      .ResumeLayout()
      gGridListing = False

      gsStatus(Me, "목록 삭제(" & iDeleteCount.ToString() & " 개)")

      Dim iRow As Integer
      iRow = .Row
      If iRow < .FixedRows Then
        If .Rows > .FixedRows Then
          .Row = .FixedRows
          .Select(.Row, .Col)
        End If
      Else
        .Select(iRow, .Col)
      End If

      ' Only the variable and formula grids depend on the list, so only they are reloaded.
      Call pfLoadVar()
      Call pfLoadFormula()
    End With
  End Sub

  Private Sub psDeleteVar()
    If grdVar.Rows = grdVar.FixedRows Then
      Exit Sub
    End If
    ' Unlike class and list deletes, this confirmation defaults to Yes (Button1).
    If (MessageBox.Show("선택한 변수 항목을 삭제하시겠습니까?", "선택한 변수 항목 삭제", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = System.Windows.Forms.DialogResult.No) Then
      Exit Sub
    End If

    gsStatus(Me, "선택한 변수 삭제...")

    With grdVar
      Dim lRow As Integer
      Dim iDeleteCount As Integer
      gGridListing = True
      ' Redraw is switched off while rows are removed and switched back on after the loop.
      .Redraw = RedrawSettings.flexRDNone

      _VarRS.Index = "키"

      Dim varKeyCol As Integer
      ' The key column is found by its header 키 rather than a fixed index.
      varKeyCol = gfGridCol(grdVar, "키")

      iDeleteCount = 0
      For Each lRow In gfGridSelectedRows(grdVar)
        Dim var_key As String

        var_key = .TextMatrix(lRow, varKeyCol)

        _VarRS.Seek("=", var_key)
        If (_VarRS.NoMatch) Then
          Continue For
        End If

        _VarRS.Delete()
        .RemoveItem(lRow)

        iDeleteCount = iDeleteCount + 1
      Next

      _IsSorted_Var = False

      ' Formula checks are rerun once the variables are gone.
      Call psInvestigationFormula()

      .Redraw = RedrawSettings.flexRDDirect
      gGridListing = False
      gsStatus(Me, "변수 삭제(" & iDeleteCount.ToString() & " 개)")

      Dim iRow As Integer
      iRow = .Row
      ' The same selection recovery as the other deletes applies, without any reload, since
      ' nothing depends on variables.
      If iRow < .FixedRows Then
        If .Rows > .FixedRows Then
          .Row = .FixedRows
          .Select(.Row, .Col)
        End If
      Else
        .Select(iRow, .Col)
      End If
    End With
  End Sub

End Class

End Namespace
