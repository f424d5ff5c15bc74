' Writes an edited grid cell's text into a named field of every database record that shares the
' selected rows' item code, then copies that text into the grid (and sometimes a tree node). Both
' editing procedures follow the same order: check the length against the field size in the "산출"
' table, start a DAO transaction, seek and edit the matching records, commit, then refresh the
' grid and move the cursor down. On any failure the transaction is rolled back and the cell gets
' back gBeforeText. The text-box handlers act as in-cell editors: Enter hands the text to
' psAutoSearch, and Escape or losing focus ends editing by hiding the box.
Imports System
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Access.Dao
Imports C1.Win.C1FlexGrid.Classic


Namespace Sol
Partial Public Class frmQAS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Col is the grid column to refresh afterwards, and FieldName is the field written in each
    ''' recordset; the level key comes from the grid's Tag.
    ''' </summary>
    Private Sub psEditPerList_NameSizeUnit(ByVal Col As Integer, ByVal FieldName As String)
        Try
            Dim lsLevel As String = CType(grdPerList.Tag, String)
            ' The limit is the declared Size of the same-named field in the "산出" table definition;
            ' text whose gfLenH length exceeds it is not saved, and the cell reverts to
            ' gBeforeText.
            Dim liDBSize As Integer = gMainDB.TableDefs("산출").Fields(FieldName).Size
            Dim lsCellText As String = grdPerList.Text
            If gfLenH(lsCellText) > liDBSize Then
                grdPerList.Text = gBeforeText
            Else
                Try
                    ' One transaction covers every recordset and every selected row, so a failure
                    ' partway through leaves no record changed after the Rollback below.
                    Common.Database.MDB.DaoDBEngine.BeginTrans()
                    ' At kind level only gMainSanRS is touched, and sIndex1 is sought with two
                    ' keys (level, item code), so each selected row updates at most one record.
                    If _IsKindLevel Then
                        gMainSanRS.Index = "sIndex1"
                        ' Every selected row gets the value, not just the current cell.
                        For iGridRow As Integer = 0 To grdPerList.SelectedRows - 1
                            Dim liSelcetedRow As Integer = grdPerList.SelectedRow(iGridRow)
                            Dim lsItemCode As String = grdPerList.TextMatrix(liSelcetedRow, _GridPerCol_ItemCode)
                            With gMainSanRS
                                ' Seek uses whatever Index is set at that moment, which is why the
                                ' index is assigned before the loop; NoMatch means no record has
                                ' that key pair, and the row is skipped.
                                .Seek("=", lsLevel, lsItemCode)
                                If Not .NoMatch Then
                                    .Edit()
                                    .Fields(FieldName).Value = lsCellText
                                    .Update(UpdateTypeEnum.dbUpdateRegular, False)
                                End If
                            End With
                        Next
                    Else
                        ' Otherwise six recordsets are updated, each sought by item code alone;
                        ' gRentRS uses sIndex1 and the rest use sIndex3, and each must be set
                        ' before Seek.
                        gMainSanRS.Index = "sIndex3"
                        gMainNeRS.Index = "sIndex3"
                        gListRS.Index = "sIndex3"
                        gSanRS.Index = "sIndex3"
                        gDicRS.Index = "sIndex3"
                        gRentRS.Index = "sIndex1"
                        Dim laRS As Recordset() = {gMainSanRS, gMainNeRS, gListRS, gSanRS, gDicRS, gRentRS}
                        For iGridRow As Integer = 0 To grdPerList.SelectedRows - 1
                            Dim liSelcetedRow As Integer = grdPerList.SelectedRow(iGridRow)
                            Dim lsItemCode As String = grdPerList.TextMatrix(liSelcetedRow, _GridPerCol_ItemCode)

                            For Each oRS As Recordset In laRS
                                With oRS
                                    .Seek("=", lsItemCode)
                                    If Not .NoMatch Then
                                        ' Seek lands on the first match only, so the loop walks
                                        ' forward and stops at the first record whose 자재코드
                                        ' differs, or at EOF; this relies on equal codes being
                                        ' adjacent in the current index order. Example: three
                                        ' records with code "A1" all get the new text.
                                        Do Until .EOF
                                            If .Fields("자재코드").Value <> lsItemCode Then Exit Do
                                            .Edit()
                                            .Fields(FieldName).Value = lsCellText
                                            .Update(UpdateTypeEnum.dbUpdateRegular, False)
                                            .MoveNext()
                                        Loop
                                    End If
                                End With
                            Next
                        Next
                    End If
                    ' The commit happens before any screen update, so an error while refreshing
                    ' the grid cannot undo saved data; those errors are swallowed by the inner
                    ' Catch.
                    Common.Database.MDB.DaoDBEngine.CommitTrans()

                    Try
                        ' Redraw is switched off while many cells change, and the Finally turns it
                        ' back on even if the refresh fails.
                        grdPerList.Redraw = RedrawSettings.flexRDNone
                        ' Only a change to 명칭 at kind level also renames the matching child node
                        ' in the tree.
                        If _IsKindLevel AndAlso FieldName = "명칭" Then
                            Dim sItemCode As String
                            Dim sKindKey As String
                            Dim sKindCode As String
                            Dim nKind_Node As TreeNode
                            '=========================
                            For j As Integer = 0 To grdPerList.SelectedRows - 1
                                Dim nSelectedRow As Integer = grdPerList.SelectedRow(j)
                                sItemCode = grdPerList.TextMatrix(nSelectedRow, _GridPerCol_ItemCode)
                                ' The node key is level + item code + backslash, e.g. level "K"
                                ' and item "007" give "K007\"; the node is looked up among the
                                ' children of the currently selected tree node, and its label
                                ' becomes kind code, a dash and the new text.
                                sKindKey = lsLevel & sItemCode & "\"
                                sKindCode = grdPerList.TextMatrix(nSelectedRow, _GridPerCol_KindCode)
                                '해당 명칭에서 트리컨트롤 수정
                                'gridperlist
                                grdPerList.TextMatrix(nSelectedRow, Col) = lsCellText
                                '트리 노드 수정
                                nKind_Node = tvSanKind.SelectedNode.Nodes(sKindKey)
                                nKind_Node.Text = sKindCode & "-" & lsCellText
                            Next
                        Else
                            For iGridRow As Integer = 0 To grdPerList.SelectedRows - 1
                                Dim liSelcetedRow As Integer = grdPerList.SelectedRow(iGridRow)
                                grdPerList.TextMatrix(liSelcetedRow, Col) = lsCellText
                            Next
                        End If
                        ' The cursor moves only after all selected cells hold the new text, and
                        ' _EditVKey is passed along to gsGridCellDown.
                        gsGridCellDown(grdPerList, _EditVKey)
                    Catch
                    Finally
                        grdPerList.Redraw = RedrawSettings.flexRDDirect
                    End Try
                Catch ex As Exception
                    ' Rollback discards every edit made since BeginTrans, and the cell is reset so
                    ' the grid again matches the database.
                    Common.Database.MDB.DaoDBEngine.Rollback()
                    grdPerList.Text = gBeforeText
                    MessageBox.Show(ex.Message, Common.Util.StackTraceUtil.GetClassDotMethodName)
                End Try
            End If
        Catch ex As Exception
            ' This catches failures before the transaction starts, such as a FieldName that the
            ' table definition lacks.
            grdPerList.Text = gBeforeText
            MessageBox.Show(ex.Message, Common.Util.StackTraceUtil.GetClassDotMethodName)
        End Try
    End Sub

    ''' <summary>
    ''' Same save path as the non-kind branch above but for grdPerDetailList: always the six
    ''' recordsets by item code, with no tree update.
    ''' </summary>
    Private Sub psEditPerDetailList_NameSizeUnit(ByVal Col As Integer, ByVal FieldName As String)
        Try
            Dim lsLevel As String = CType(grdPerDetailList.Tag, String)
            Dim liDBSize As Integer = gMainDB.TableDefs("산출").Fields(FieldName).Size
            Dim lsCellText As String = grdPerDetailList.Text
            If gfLenH(lsCellText) > liDBSize Then
                grdPerDetailList.Text = gBeforeText
            Else
                Try
                    Common.Database.MDB.DaoDBEngine.BeginTrans()
                    gMainSanRS.Index = "sIndex3"
                    gMainNeRS.Index = "sIndex3"
                    gListRS.Index = "sIndex3"
                    gSanRS.Index = "sIndex3"
                    gDicRS.Index = "sIndex3"
                    gRentRS.Index = "sIndex1"
                    Dim laRS As Recordset() = {gMainSanRS, gMainNeRS, gListRS, gSanRS, gDicRS, gRentRS}
                    For iGridRow As Integer = 0 To grdPerDetailList.SelectedRows - 1
                        Dim liSelcetedRow As Integer = grdPerDetailList.SelectedRow(iGridRow)
                        Dim lsItemCode As String = grdPerDetailList.TextMatrix(liSelcetedRow, _GridPerDetailCol_ItemCode)
                        For Each oRS As Recordset In laRS
                            With oRS
                                .Seek("=", lsItemCode)
                                If Not .NoMatch Then
                                    Do Until .EOF
                                        If .Fields("자재코드").Value <> lsItemCode Then Exit Do
                                        .Edit()
                                        .Fields(FieldName).Value = lsCellText
                                        .Update(UpdateTypeEnum.dbUpdateRegular, False)
                                        .MoveNext()
                                    Loop
                                End If
                            End With
                        Next
                    Next
                    Common.Database.MDB.DaoDBEngine.CommitTrans()

                    ' Unlike the list version, redraw is not suspended here, and errors while
                    ' refreshing cells are ignored after the commit.
                    Try
                        For iGridRow As Integer = 0 To grdPerDetailList.SelectedRows - 1
                            Dim liSelcetedRow As Integer = grdPerDetailList.SelectedRow(iGridRow)
                            grdPerDetailList.TextMatrix(liSelcetedRow, Col) = lsCellText
                        Next
                        gsGridCellDown(grdPerDetailList, _EditVKey)
                    Catch
                    End Try
                Catch ex As Exception
                    Common.Database.MDB.DaoDBEngine.Rollback()
                    grdPerDetailList.Text = gBeforeText
                    MessageBox.Show(ex.Message, Common.Util.StackTraceUtil.GetClassDotMethodName)
                End Try
            End If
        Catch ex As Exception
            grdPerDetailList.Text = gBeforeText
            MessageBox.Show(ex.Message, Common.Util.StackTraceUtil.GetClassDotMethodName)
        End Try
    End Sub

    ''' <summary>
    ''' _BoxKeyState holds the key that opened the editor: Space places the caret after the existing
    ''' text, so typing appends to it, while F2 selects all of it, so typing replaces it.
    ''' </summary>
    Private Sub txtGridPerList_GotFocus(sender As Object, e As EventArgs) Handles txtGridPerList.GotFocus
        Select Case _BoxKeyState
            Case Keys.Space
                txtGridPerList.SelectionStart = txtGridPerList.Text.Length
            Case Keys.F2
                txtGridPerList.SelectAll()
        End Select
    End Sub
    ''' <summary>
    ''' Enter passes the edited text, the current row's item code and the grid's level to
    ''' psAutoSearch against gMainSanRS; both Enter and Escape move focus back to the grid, and the
    ''' LostFocus handler then hides the box.
    ''' </summary>
    Private Sub txtGridPerList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtGridPerList.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Dim lsNewText As String = txtGridPerList.Text
                Dim lsRowItemCode As String = grdPerList.TextMatrix(grdPerList.Row, _GridPerCol_ItemCode)
                Dim level As String = CType(grdPerList.Tag, String)
                psAutoSearch(grdPerList, gMainSanRS, level, lsRowItemCode, lsNewText)
                grdPerList.Select()
            Case Keys.Escape
                grdPerList.Select()
        End Select
    End Sub
    ''' <summary>
    ''' Enter (13) and Escape (27) are marked handled so the TextBox does not also treat them as
    ''' typed characters, since KeyDown has already acted on them.
    ''' </summary>
    Private Sub txtGridPerList_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGridPerList.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 27 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Hiding on focus loss means that clicking elsewhere, like Escape, leaves the grid unchanged.
    ''' </summary>
    Private Sub txtGridPerList_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGridPerList.LostFocus
        txtGridPerList.Visible = False
    End Sub

    ''' <summary>
    ''' Same caret rule as the list editor, driven by the shared _BoxKeyState.
    ''' </summary>
    Private Sub txtGridPerDetailList_GotFocus(sender As Object, e As EventArgs) Handles txtGridPerDetailList.GotFocus
        Select Case _BoxKeyState
            Case Keys.Space
                txtGridPerDetailList.SelectionStart = txtGridPerDetailList.Text.Length
            Case Keys.F2
                txtGridPerDetailList.SelectAll()
        End Select
    End Sub
    ''' <summary>
    ''' Same as the list editor, except that psAutoSearch searches gSanRS and the detail grid's
    ''' item-code column.
    ''' </summary>
    Private Sub txtGridPerDetailList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtGridPerDetailList.KeyDown
        Select Case e.KeyCode
            Case Keys.Enter
                Dim lsNewText As String = txtGridPerDetailList.Text
                Dim lsRowItemCode As String = grdPerDetailList.TextMatrix(grdPerDetailList.Row, _GridPerDetailCol_ItemCode)
                Dim level As String = CType(grdPerDetailList.Tag, String)
                psAutoSearch(grdPerDetailList, gSanRS, level, lsRowItemCode, lsNewText)
                grdPerDetailList.Select()
            Case Keys.Escape
                grdPerDetailList.Select()
        End Select
    End Sub
    ''' <summary>
    ''' Suppresses the Enter and Escape characters already handled in KeyDown.
    ''' </summary>
    Private Sub txtGridPerDetailList_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtGridPerDetailList.KeyPress
        If Asc(e.KeyChar) = 13 Or Asc(e.KeyChar) = 27 Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Hiding the box ends in-cell editing in the detail grid, whether focus left by key or by
    ''' mouse.
    ''' </summary>
    Private Sub txtGridPerDetailList_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGridPerDetailList.LostFocus
        txtGridPerDetailList.Visible = False
    End Sub
End Class
End Namespace
