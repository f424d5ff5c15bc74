' Handles in-grid editing for the personnel grids. The detail grid's events decide which cells may
' be edited and pass each finished edit to a routine that writes a formula, quantity or remark to
' every selected row's record. BeforeEdit saves the cell text in gBeforeText and KeyDownEdit saves
' the last key in _EditVKey. The write routines put gBeforeText back when they fail, and pass
' _EditVKey to gsGridCellDown to move the cursor after they succeed. Each write finds records by a
' Seek on index sIndex1 with the grid's Tag and the row's item code, and updates all rows in one
' DAO transaction before copying the values into the grid.
Imports cytalia.Common
Imports cytalia.Common.Database
Imports cytalia.Common.Util
Imports cytalia.Sol

Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.Office.Interop


Namespace Sol
Partial Public Class frmQAS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Overlay editor for the item-code cell. The grid never edits that column itself, so
    ''' grdPerDetailList_KeyDown places this box over the cell and shows it.
    ''' </summary>
    Public WithEvents txtGridPerDetailList As TextBox

#Region "Private Member Variables"



#End Region

#Region "Public Member Variables"

#End Region

#Region "인력"
#Region "[ Event 영역 ]"

    ''' <summary>
    ''' Opens the overlay textbox on the item-code column when Space or F2 is pressed. The grid must
    ''' be editable, and the row needs data beyond the fixed rows.
    ''' </summary>
    Private Sub grdPerDetailList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdPerDetailList.KeyDown
        With grdPerDetailList
            If _EditableGridPerDetailList Then
                If .Rows > .FixedRows Then
                    If .Col = _GridPerDetailCol_ItemCode Then
                        ' The character at index 2 of the row's property cell chooses the row
                        ' kind. Only kinds '3', '4' and '5' get the overlay.
                        Select Case .TextMatrix(.Row, _GridPerDetailCol_Prop)(2)
                            Case "3"c, "4"c, "5"c
                                If e.KeyCode = Keys.Space OrElse e.KeyCode = Keys.F2 Then
                                    ' Keeps the opening key so later code can tell whether Space
                                    ' or F2 opened the box.
                                    _BoxKeyState = e.KeyCode
                                    txtGridPerDetailList.Font = grdPerDetailList.Font
                                    txtGridPerDetailList.Text = .Text
                                    ' Sizes the box from the current cell's geometry so it covers
                                    ' that cell exactly.
                                    txtGridPerDetailList.SetBounds(.CellLeft, .CellTop, .CellWidth, .CellHeight)
                                    txtGridPerDetailList.Visible = True
                                    txtGridPerDetailList.Select()
                                End If
                        End Select

                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sends a finished edit to the write routine for its column. Edits in other columns are not
    ''' handled here.
    ''' </summary>
    Private Sub grdPerDetailList_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPerDetailList.AfterEdit
        With grdPerDetailList
            Select Case e.Col
                Case _GridPerDetailCol_Formula
                    psEditPerDetailList_Formula()
                Case _GridPerDetailCol_Name, _GridPerDetailCol_Size, _GridPerDetailCol_Unit
                    ' Passes the Data value stored on row 0 (the header row) of the edited column,
                    ' along with the column index.
                    psEditPerDetailList_NameSizeUnit(e.Col, CStr(.Cell(CellPropertySettings.flexcpData, 0, e.Col)))
            End Select
        End With
    End Sub

    Private Sub grdPerDetailList_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPerDetailList.BeforeEdit
        ' Saves the text before editing, so a failed write can put the cell back the way it was.
        gBeforeText = grdPerDetailList.Text
    End Sub

    Private Sub grdPerDetailList_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles grdPerDetailList.KeyDownEdit
        ' Remembers the key that ended the edit. gsGridCellDown later uses it to decide where the
        ' cursor goes.
        _EditVKey = CInt(e.KeyCode)
    End Sub

    ''' <summary>
    ''' Blocks every edit while the grid is locked.
    ''' </summary>
    Private Sub grdPerDetailList_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPerDetailList.StartEdit
        If Not _EditableGridPerDetailList Then
            e.Cancel = True
            Exit Sub
        End If
        Select Case e.Col
            ' Item code, quantity and property are never typed into directly. Quantity comes from
            ' the formula column, and item code is edited through the overlay box.
            Case _GridPerDetailCol_ItemCode, _GridPerDetailCol_Qty, _GridPerDetailCol_Prop
                e.Cancel = True
        End Select
    End Sub
#End Region
#End Region

#Region "[ Sub/Function 영역 ]"
#Region "인력"
#Region "인력리스트"
    Private Sub grdPerDetailList_AfterResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPerDetailList.AfterResizeColumn
        ' Saves widths only for data columns, since fixed columns cannot be resized.
        If e.Col >= grdPerDetailList.FixedCols Then
            psSaveColWidth_GridPerDetailList(e.Col)
        End If
    End Sub

    Private Sub grdPerDetailList_BeforeResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPerDetailList.BeforeResizeColumn
        ' Cancels any resize of a fixed column.
        If e.Col < grdPerDetailList.FixedCols Then
            e.Cancel = True
        End If
    End Sub

#End Region

#Region "수량"
#Region "수량리스트"
    ''' <summary>
    ''' Writes an edited formula and its computed quantity to every selected row of grdPerList and
    ''' to gMainSanRS.
    ''' </summary>
    Private Sub psEditPerList_Formula()
        Try
            ' Formats the text with gfSanMaxCon, using the main grid's limit gMainSanLineMax(0).
            Dim StrSan = gfSanMaxCon(grdPerList.Text, gMainSanLineMax(0), False)

            Dim DblSanVal As Decimal = CDec(gfTextCalc(StrSan, False))

            ' The status bar shows whether the calculation succeeded. The write below happens
            ' either way.
            If gCalc.ErrorMsg.Length = 0 Then
                gsStatus(Me, "완료!")
            Else
                gsStatus(Me, "산식 계산 오류: " & gCalc.ErrorMsg)
            End If

            ' The grid's Tag holds the first key part, and each row supplies the item code as the
            ' second.
            Dim StrTmpKey As String = CStr(grdPerList.Tag)
            Dim strItemCode As String

            Try
                ' All selected rows go into one transaction. For example, if three rows are
                ' selected and the second Update throws, Rollback also undoes the first row's
                ' change.
                MDB.DaoDBEngine.BeginTrans()

                gMainSanRS.Index = "sIndex1"

                For Count As Integer = 0 To grdPerList.SelectedRows - 1
                    Dim CurRow As Integer = grdPerList.SelectedRow(Count)
                    strItemCode = grdPerList.TextMatrix(CurRow, _GridPerCol_ItemCode)

                    gMainSanRS.Seek("=", StrTmpKey, strItemCode)

                    ' Rows with no matching record are skipped silently, and their grid cells are
                    ' still updated below.
                    If Not gMainSanRS.NoMatch Then
                        gMainSanRS.Edit()
                        gMainSanRS.Fields("수량").Value = DblSanVal
                        gMainSanRS.Fields("산식").Value = StrSan
                        gMainSanRS.Update()
                    End If
                Next

                MDB.DaoDBEngine.CommitTrans()

                Try
                    With grdPerList
                        ' Turns drawing off while cells change, then turns it back on in Finally
                        ' even if an error occurs.
                        .Redraw = RedrawSettings.flexRDNone
                        For Count As Integer = 0 To .SelectedRows - 1
                            Dim CurRow As Integer = grdPerList.SelectedRow(Count)

                            .TextMatrix(CurRow, _GridPerCol_Qty) = CStr(DblSanVal)
                            .TextMatrix(CurRow, _GridPerCol_Formula) = StrSan
                        Next
                        gsAutoWordWrap(grdPerList)

                        ' Any error in this display step is ignored, because the database has
                        ' already been committed.
                        gsGridCellDown(grdPerList, _EditVKey)
                    End With
                Catch
                Finally
                    grdPerList.Redraw = RedrawSettings.flexRDDirect
                End Try
            Catch ex As Exception
                ' A database failure discards the whole batch and puts the cell back to its
                ' earlier text.
                MDB.DaoDBEngine.Rollback()
                grdPerList.Text = gBeforeText
                MessageBox.Show(ex.Message, StackTraceUtil.GetClassDotMethodName())
            End Try
        Catch ex As Exception
            ' Reached when formatting or calculating fails before the transaction starts, so only
            ' the cell needs restoring.
            grdPerList.Text = gBeforeText
            MessageBox.Show(ex.Message, StackTraceUtil.GetClassDotMethodName())
        End Try
    End Sub

    ''' <summary>
    ''' Writes a plain number as the quantity of every selected row. It runs only at kind level, and
    ''' the formula field is left as it is.
    ''' </summary>
    Private Sub psEditPerList_KindQty()
        If _IsKindLevel Then
            Try
                Dim StrTmpKey As String = CStr(grdPerList.Tag)
                ' Val reads only the leading number in the text, so "12abc" becomes 12 and "abc"
                ' becomes 0. No error is raised for text like that.
                Dim DblText As Double = Val(grdPerList.Text)
                Dim strItemCode As String

                Try
                    MDB.DaoDBEngine.BeginTrans()

                    gMainSanRS.Index = "sIndex1"

                    For Count As Integer = 0 To grdPerList.SelectedRows - 1
                        Dim CurRow As Integer = grdPerList.SelectedRow(Count)
                        strItemCode = grdPerList.TextMatrix(CurRow, _GridPerCol_ItemCode)

                        gMainSanRS.Seek("=", StrTmpKey, strItemCode)

                        If Not gMainSanRS.NoMatch Then
                            gMainSanRS.Edit()
                            ' Stores the value as a Double, unlike the formula routines, which
                            ' store a Decimal.
                            gMainSanRS.Fields("수량").Value = DblText
                            gMainSanRS.Update()
                        End If
                    Next

                    MDB.DaoDBEngine.CommitTrans()
                    Try
                        With grdPerList
                            .Redraw = RedrawSettings.flexRDNone
                            For Count As Integer = 0 To .SelectedRows - 1
                                Dim CurRow As Integer = grdPerList.SelectedRow(Count)

                                .TextMatrix(CurRow, _GridPerCol_Qty) = CStr(DblText)
                            Next

                            gsGridCellDown(grdPerList, _EditVKey)
                        End With
                    Catch
                    Finally
                        grdPerList.Redraw = RedrawSettings.flexRDDirect
                    End Try
                Catch ex As Exception
                    MDB.DaoDBEngine.Rollback()
                    grdPerList.Text = gBeforeText
                    MessageBox.Show(ex.Message, StackTraceUtil.GetClassDotMethodName())
                End Try
            Catch ex As Exception
                grdPerList.Text = gBeforeText
                MessageBox.Show(ex.Message, StackTraceUtil.GetClassDotMethodName())
            End Try
        End If
    End Sub
#End Region

#Region "세부내역"
    ''' <summary>
    ''' Does the same job as psEditPerList_Formula for the detail grid. It uses gMainSanLineMax(1)
    ''' and the gSanRS recordset.
    ''' </summary>
    Private Sub psEditPerDetailList_Formula()
        Try
            Dim StrSan As String = gfSanMaxCon(grdPerDetailList.Text, gMainSanLineMax(1), False)

            Dim DblSanVal As Decimal = CDec(gfTextCalc(StrSan, False))

            If gCalc.ErrorMsg.Length = 0 Then
                gsStatus(Me, "완료!")
            Else
                gsStatus(Me, "산식 계산 오류: " & gCalc.ErrorMsg)
            End If

            Dim StrTmpKey As String = CStr(grdPerDetailList.Tag)
            Dim strItemCode As String

            Try
                MDB.DaoDBEngine.BeginTrans()

                ' Sets the index before seeking. Seek matches the Tag and item code against that
                ' index's two key fields.
                gSanRS.Index = "sIndex1"

                For Count As Integer = 0 To grdPerDetailList.SelectedRows - 1
                    Dim CurRow As Integer = grdPerDetailList.SelectedRow(Count)
                    strItemCode = grdPerDetailList.TextMatrix(CurRow, _GridPerDetailCol_ItemCode)

                    gSanRS.Seek("=", StrTmpKey, strItemCode)

                    If Not gSanRS.NoMatch Then
                        gSanRS.Edit()
                        gSanRS.Fields("수량").Value = DblSanVal
                        gSanRS.Fields("산식").Value = StrSan
                        gSanRS.Update()
                    End If
                Next

                MDB.DaoDBEngine.CommitTrans()

                Try
                    ' Drawing is not suspended here, and errors in this display step are ignored.
                    For Count As Integer = 0 To grdPerDetailList.SelectedRows - 1
                        Dim CurRow As Integer = grdPerDetailList.SelectedRow(Count)

                        grdPerDetailList.TextMatrix(CurRow, _GridPerDetailCol_Qty) = CStr(DblSanVal)
                        grdPerDetailList.TextMatrix(CurRow, _GridPerDetailCol_Formula) = StrSan
                    Next
                    gsAutoWordWrap(grdPerDetailList)

                    gsGridCellDown(grdPerDetailList, _EditVKey)
                Catch
                End Try
            Catch ex As Exception
                MDB.DaoDBEngine.Rollback()
                grdPerDetailList.Text = gBeforeText
                MessageBox.Show(ex.Message, StackTraceUtil.GetClassDotMethodName())
            End Try
        Catch ex As Exception
            grdPerDetailList.Text = gBeforeText
            MessageBox.Show(ex.Message, StackTraceUtil.GetClassDotMethodName())
        End Try
    End Sub
#End Region

#End Region

#End Region

#Region "산출"
#Region "산출리스트"
    ''' <summary>
    ''' Writes a remark to every selected row of grdPerList. The remark must fit the 비고 field of
    ''' table 산출.
    ''' </summary>
    Private Sub psEditPerList_Remark()
        Try
            Dim StrTmpKey = CStr(grdPerList.Tag)

            ' Reads the field's defined size from the schema, so the limit follows the database
            ' rather than a fixed value.
            Dim intRemarkSize As Integer = gMainDB.TableDefs("산출").Fields("비고").Size
            Dim strRemark = GetLayerTypeText(grdPerList.Text)

            ' When gfLenH reports a length greater than the field size, the cell goes back to its
            ' earlier text. Nothing is written and no message is shown.
            If gfLenH(strRemark) > intRemarkSize Then
                grdPerList.Text = gBeforeText
                Exit Sub
            End If

            Dim strItemCode As String

            Try
                MDB.DaoDBEngine.BeginTrans()

                gMainSanRS.Index = "sIndex1"

                For Count As Integer = 0 To grdPerList.SelectedRows - 1
                    Dim CurRow As Integer = grdPerList.SelectedRow(Count)
                    strItemCode = grdPerList.TextMatrix(CurRow, _GridPerCol_ItemCode)

                    gMainSanRS.Seek("=", StrTmpKey, strItemCode)

                    If Not gMainSanRS.NoMatch Then
                        gMainSanRS.Edit()
                        ' Stores the converted text from GetLayerTypeText, not the raw cell text.
                        ' The grid below shows the same converted value.
                        gMainSanRS.Fields("비고").Value = strRemark
                        gMainSanRS.Update()
                    End If
                Next

                MDB.DaoDBEngine.CommitTrans()

                Try
                    With grdPerList
                        .Redraw = RedrawSettings.flexRDNone
                        For Count As Integer = 0 To .SelectedRows - 1
                            Dim CurRow As Integer = grdPerList.SelectedRow(Count)

                            .TextMatrix(CurRow, _GridPerCol_Remark) = strRemark
                        Next

                        gsGridCellDown(grdPerList, _EditVKey)
                    End With
                Catch
                Finally
                    grdPerList.Redraw = RedrawSettings.flexRDDirect
                End Try
            Catch ex As Exception
                MDB.DaoDBEngine.Rollback()
                grdPerList.Text = gBeforeText
                MessageBox.Show(ex.Message, StackTraceUtil.GetClassDotMethodName())
            End Try
        Catch ex As Exception
            grdPerList.Text = gBeforeText
            MessageBox.Show(ex.Message, StackTraceUtil.GetClassDotMethodName())
        End Try
    End Sub
#End Region
#End Region
#End Region

End Class
End Namespace
