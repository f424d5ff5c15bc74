' Replaces the item code on one grid row and in its DAO record, and also handles this form's tree,
' grid-paint, menu-caption and delete commands. psMainCodeChange finds the target record by path
' and old code and overwrites it from the source record, or from the price-dictionary record for
' property 3. It keeps the quantity, formula, display order and path, then writes the saved record
' back into the grid row. For properties 3, 4 and 5 it first makes sure a root-path entry for the
' new code exists in a side table. The delete commands clear formula and quantity, or CAD data,
' and refresh the list only outside kind level.
Imports System.Data.OleDb
Imports System.Windows.Forms.ListViewItem
Imports System.Windows.Forms.MouseButtons
Imports System.Runtime.InteropServices.Marshal
Imports C1.Win.C1FlexGrid
Imports Microsoft.Office.Interop.Access.Dao
Imports Microsoft.Office.Interop.Access.Dao.DataTypeEnum
Imports cytalia.Admin
Imports cytalia.Admin.[Structure]
Imports cytalia.Common
Imports cytalia.Common.Database
Imports cytalia.Common.Database.AccessProc
Imports cytalia.Common.Database.DaoProcClr
Imports cytalia.Common.StructureCommon
Imports cytalia.PelroVan
Imports cytalia.Sol.SolDatabase
Imports Recordset = Microsoft.Office.Interop.Access.Dao.Recordset

Namespace Sol
Partial Public Class frmQAS
    Inherits System.Windows.Forms.Form

    Private Sub psMainCodeChange(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal SourceRS As Recordset, ByVal TargetRS As Recordset, ByVal OldItemCode As String, ByVal NewItemCode As String, ByVal Path As String, ByVal Prop As Char)
        Dim KeepRow As Integer, IsMain As Boolean, sKeepSan As String, KeepQty As Decimal, KeepDispSeq As Integer
        sKeepSan = String.Empty
        With Grid
            ' The grid's current row is read once here, so the final write-back goes to the row
            ' that was current when the change started.
            KeepRow = .Row
            ' Both recordsets count as the same table when their names and DateCreated values match. In that
            ' case fields are copied by position, and no name set or side table is touched.
            IsMain = IIf(SourceRS.Name = TargetRS.Name AndAlso SourceRS.DateCreated = TargetRS.DateCreated, True, False)
            ' The formula field is kept and restored only when the target table has it.
            Dim IsSanExt As Boolean = gfIsThere(TargetRS.Fields, "산식")
            Dim NewCodeIsRent As Boolean = cytalia.Admin.Rent.IsRentCodeMain(NewItemCode)
            ' Sets starts as a one-element array holding Nothing, and gets a name set only for a
            ' different-table target whose new code is not a rent code.
            Dim Sets As String() = New String(0) {}
            If Not IsMain AndAlso Not NewCodeIsRent Then
                Sets = gfCheckNameSet(NewItemCode)
            End If

            Dim bPRICE4Use As Boolean = False
            ' Properties "3" and "5" need the new code in the price dictionary; "4", for example,
            ' leaves bPRICE4Use False.
            Select Case Prop
                Case "3", "5"
                    bPRICE4Use = True
                Case Else
                    bPRICE4Use = False
            End Select

            ' With sIndex3, a missing new code gets a dictionary record copied from the source,
            ' set at the root path. Its display order is RecordCount + 1, so 12 records give 13.
            gDicRS.Index = "sIndex3"
            If bPRICE4Use Then
                gDicRS.Seek("=", NewItemCode)
                If gDicRS.NoMatch Then
                    gDicRS.AddNew()
                    CopyRecordDefault(SourceRS, gDicRS)
                    '단가관리의 경로 항목의 값이 NULL일 수도 있다. 이때 원본 DB테이블의 경로정보를 <지운다>.(경로단가만 사용하므로)
                    gDicRS.Fields("경로명").Value = "\"
                    gDicRS.Fields("화면순서").Value = gDicRS.RecordCount + 1
                    gsPrice4Insert(gDicRS)
                    gDicRS.Update()
                End If
            End If
            ' The seek runs again after the insert because a DAO AddNew/Update does not leave the
            ' new record current, and property "3" later copies from this record.
            gDicRS.Seek("=", NewItemCode)

            If IsMain Then
                ' Values are taken as strings with nulls turned into empty strings. This happens
                ' before the target seek because, if both variables are one recordset object, that
                ' seek would move the source row too.
                Dim vValues(SourceRS.Fields.Count - 1) As String
                For i = 0 To SourceRS.Fields.Count - 1
                    vValues(i) = IIf(IsDBNull(SourceRS.Fields(i).Value), String.Empty, SourceRS.Fields(i).Value)
                Next

                TargetRS.Index = "sIndex1"
                TargetRS.Seek("=", Path, OldItemCode)
                ' Quantity, display order and, when present, the formula are saved first so that
                ' the bulk copy cannot overwrite them.
                KeepQty = TargetRS.Fields("수량").Value
                KeepDispSeq = TargetRS.Fields("화면순서").Value
                If IsSanExt Then sKeepSan = IIf(IsDBNull(TargetRS.Fields("산식").Value), String.Empty, TargetRS.Fields("산식").Value)

                TargetRS.Edit()
                ' Copying by index relies on both recordsets sharing one layout. Numeric, date and
                ' binary fields get 0 when blank; text and memo fields get the string; fields of
                ' any other type keep their old value.
                For i = 0 To TargetRS.Fields.Count - 1
                    Select Case TargetRS.Fields(i).Type
                        Case dbBoolean, dbByte, dbInteger, dbLong, dbCurrency, _
                            dbSingle, dbDouble, dbDate, dbBinary
                            TargetRS.Fields(i).Value = IIf(Trim(vValues(i)) = String.Empty, 0, vValues(i))
                        Case dbText, dbLongBinary, dbMemo
                            TargetRS.Fields(i).Value = vValues(i)
                    End Select
                Next
                ' The saved values are restored after the copy, and the path is set again so the
                ' record stays under the same path.
                TargetRS.Fields("수량").Value = KeepQty
                If IsSanExt Then TargetRS.Fields("산식").Value = sKeepSan
                TargetRS.Fields("화면순서").Value = KeepDispSeq
                TargetRS.Fields("경로명").Value = Path
                TargetRS.Update()
            Else
                TargetRS.Index = "sIndex1"
                TargetRS.Seek("=", Path, OldItemCode)
                KeepQty = TargetRS.Fields("수량").Value
                KeepDispSeq = TargetRS.Fields("화면순서").Value
                If IsSanExt Then sKeepSan = IIf(IsDBNull(TargetRS.Fields("산식").Value), String.Empty, TargetRS.Fields("산식").Value)
                '기준 자재 물량 Copy
                TargetRS.Edit()

                ' Property "3" takes its data from the dictionary record found above; every other
                ' property copies the source record.
                If Prop = "3" Then
                    CopyRecordDefault(gDicRS, TargetRS)
                Else
                    CopyRecordDefault(SourceRS, TargetRS)
                End If

                TargetRS.Fields("수량").Value = KeepQty
                If IsSanExt Then TargetRS.Fields("산식").Value = sKeepSan
                TargetRS.Fields("화면순서").Value = KeepDispSeq
                TargetRS.Fields("경로명").Value = Path

                ' The name set is applied before Update. For rent codes Sets still holds only its
                ' single Nothing entry.
                gsSetNames(TargetRS, Sets)
                TargetRS.Update()
            End If

            ' Row 0's cell data holds each column's field name. Text values are joined to an empty
            ' string so a Null shows as blank; columns of other field types are left unchanged.
            For ColumnPosition = .FixedCols To .Cols - 1
                Dim ColName As String = .Cell(CellPropertySettings.flexcpData, 0, ColumnPosition)
                Select Case TargetRS.Fields(ColName).Type
                    Case dbBoolean, dbByte, dbInteger, dbLong, dbCurrency, _
                         dbSingle, dbDouble, dbDate, dbBinary
                        .TextMatrix(KeepRow, ColumnPosition) = TargetRS.Fields(ColName).Value
                    Case dbText, dbLongBinary, dbMemo
                        .TextMatrix(KeepRow, ColumnPosition) = String.Empty & TargetRS.Fields(ColName).Value
                End Select
            Next

            ' Side tables are only filled when the source comes from a different table.
            If Not IsMain Then
                ' Property "5" adds a root-path list entry when none exists, then calls
                ' gsPutBufferLoop on the sub-list table with the code wrapped in backslashes: code
                ' A100 gives "\A100\" for both arguments.
                If Prop = "5" Then
                    gListRS.Index = "sIndex1"
                    gListRS.Seek("=", "\", NewItemCode)
                    If gListRS.NoMatch Then
                        gListRS.AddNew()
                        CopyRecordDefault(SourceRS, gListRS)
                        gListRS.Fields("화면순서").Value = gListRS.RecordCount + 1
                        gListRS.Fields("경로명").Value = "\"
                        gsSetNames(gListRS, Sets)
                        gListRS.Update()

                        gSubListRS.Index = "sIndex1"
                        Call gsPutBufferLoop(gSubListRS, gListRS, "\" & NewItemCode & "\", "\" & NewItemCode & "\")
                    End If
                End If

                ' Property "4" does the same for the formula table and its sub table, with the
                ' same root path and backslash-wrapped code.
                If Prop = "4" Then
                    gSanRS.Index = "sIndex1"
                    gSanRS.Seek("=", "\", NewItemCode)
                    If gSanRS.NoMatch Then
                        gSanRS.AddNew()
                        CopyRecordDefault(SourceRS, gSanRS)
                        gSanRS.Fields("화면순서").Value = gSanRS.RecordCount + 1
                        gSanRS.Fields("경로명").Value = "\"
                        gsSetNames(gSanRS, Sets)
                        gSanRS.Update()

                        gSubSanRS.Index = "sIndex1"
                        Call gsPutBufferLoop(gSubSanRS, gSanRS, "\" & NewItemCode & "\", "\" & NewItemCode & "\")
                    End If
                End If
            End If
        End With

        ' This runs after the grid update and only when the target table is named 산출, so
        ' drawing-layer rows stay linked to the new code.
        If TargetRS.Name = "산출" Then Call psChangeItemCode(Path, OldItemCode, NewItemCode)
    End Sub
    ''' <summary>
    ''' Runs a parameterized update through a QueryDef with an empty name, which DAO treats as
    ''' temporary and does not save. A Nothing argument is sent as an empty string, and the QueryDef
    ''' is closed after it runs.
    ''' </summary>
    Private Sub psChangeItemCode(ByVal Path As String, ByVal OldCode As String, ByVal NewCode As String)
        Dim sUpdate As String = "Update 메타도면층 Set 자재코드=[pNewCode] Where 경로명=[pPath] and 자재코드=[pOldCode]"
        Dim qdUpdate As QueryDef = gMainDB.CreateQueryDef(String.Empty, sUpdate)
        qdUpdate.Parameters("pNewCode").Value = If(NewCode, String.Empty)
        qdUpdate.Parameters("pPath").Value = If(Path, String.Empty)
        qdUpdate.Parameters("pOldCode").Value = If(OldCode, String.Empty)
        qdUpdate.Execute()
        qdUpdate.Close()
    End Sub

#Region " grdList Event "
    ''' <summary>
    ''' Forces a repaint after scrolling so the painted row marks follow the visible rows.
    ''' </summary>
    Private Sub grdPerList_AfterScroll(ByVal sender As Object, ByVal e As RangeEventArgs) Handles grdPerList.AfterScroll
        grdPerList.Invalidate()
    End Sub
    Private Sub grdPerList_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles grdPerList.Paint
        ' Draws the used-row marks over the grid on every paint.
        Util.SolCADUsedRowCheckDraw(grdPerList, e.Graphics)
    End Sub

#End Region

#Region " tvSanKind Event "
    Private Sub tvSanKind_AfterCollapse(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvSanKind.AfterCollapse
    End Sub

    Private Sub tvSanKind_AfterExpand(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvSanKind.AfterExpand
        ' Expanding a node loads its next level only while a project is open.
        If _SolProject.IsOpened Then psTreeLoopLevelOne(e.Node, False)
    End Sub

    ''' <summary>
    ''' Selecting a node loads its next level and lists the rows for the node's Tag; nothing happens
    ''' when no project is open.
    ''' </summary>
    Private Sub tvSanKind_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvSanKind.AfterSelect
        If _SolProject.IsOpened Then
            psTreeLoopLevelOne(e.Node, False)
            psListUpPerList(e.Node.Tag)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Builds command captions from the work-color text, adding parentheses unless the text already
    ''' starts with "(". "Red" gives "비고 산출 (Red)", and "(Red)" gives "비고 산출 (Red)" too.
    ''' </summary>
    Private Sub SetMenuText()
        Dim sSolCadSave As String
        Dim sCalcRemark As String
        Dim sSanZeroDel As String, sSolCadDel As String, sCalcSize As String

        ' At kind level the remark caption leaves out the color.
        If _IsKindLevel Then
            sCalcRemark = "비고 산출"
        Else
            If tsdbWorkColor.Text.StartsWith("(") Then
                sCalcRemark = "비고 산출 " & tsdbWorkColor.Text
            Else
                sCalcRemark = "비고 산출 (" & tsdbWorkColor.Text & ")"
            End If
        End If
        sSanZeroDel = "산식과 수량 삭제"
        sSolCadDel = "솔캐드 산출 정보 삭제"
        sCalcSize = "규격 계산"

        If _IsAutoColorSaveSolCad Then
            sSolCadSave = "솔캐드 저장 (자동 색상)"
        Else
            If tsdbWorkColor.Text.StartsWith("(") Then
                sSolCadSave = "솔캐드 저장 " & tsdbWorkColor.Text
            Else
                sSolCadSave = "솔캐드 저장 (" & tsdbWorkColor.Text & ")"
            End If

        End If

        With mnuCommand_SaveAsSolCAD
            .ToolTipText = sSolCadSave
        End With
        tsbSaveAsSolCAD.ToolTipText = sSolCadSave

        ' At kind level the delete and size captions end in "...", since the delete commands ask
        ' for confirmation only at that level.
        If _IsKindLevel Then
            mnuCommand_CalcRemark.Text = sCalcRemark
            mnuCommand_CalcRemarkExt.Text = sCalcRemark & " 확장"
            tsbCalcAutoExt.Text = sCalcRemark & " 확장"

            mnuCommand_SaveAsSolCAD.Text = sSolCadSave & "(선택)..."
            tsbSaveAsSolCAD.Text = sSolCadSave & "(선택)(F9)..."

            mnuCommand_DelSanQty.Text = sSanZeroDel & "(선택)..."
            mnuCommand_DelSolCadData.Text = sSolCadDel & "(선택)..."
            tsbDelSolCadData.Text = sSolCadDel & "(선택)(F11)..."
            mnuCommand_CalcSize.Text = sCalcSize & "(선택)..."
            tsbCalcSize.Text = sCalcSize & "(선택)(F7)..."
        Else
            mnuCommand_CalcRemark.Text = sCalcRemark

            mnuCommand_CalcRemarkExt.Text = sCalcRemark & " 확장"
            tsbCalcAutoExt.Text = sCalcRemark & " 확장(F8)"

            mnuCommand_SaveAsSolCAD.Text = sSolCadSave & "(선택)"
            tsbSaveAsSolCAD.Text = sSolCadSave & "(선택)(F9)"

            mnuCommand_DelSanQty.Text = sSanZeroDel
            mnuCommand_DelSolCadData.Text = sSolCadDel
            tsbDelSolCadData.Text = sSolCadDel & "(F11)"
            mnuCommand_CalcSize.Text = sCalcSize
            tsbCalcSize.Text = sCalcSize & "(F7)"
        End If
    End Sub

#Region " Program Event "
    Private Sub mnuCommand_DelSanQty_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCommand_DelSanQty.Click
        psDelSanQty()
    End Sub
    Private Sub psDelSanQty()
        ' With no row selected nothing happens; the confirmation dialog defaults to No and appears
        ' only at kind level.
        If grdPerList.SelectedRows < 1 Then Exit Sub
        If _IsKindLevel Then
            Const MsgDelSanQty As String = "선택한 행의 산식과 수량을 삭제 하겠습니까?"
            If MsgBox(MsgDelSanQty, vbQuestion + vbYesNo + vbDefaultButton2 + vbCritical, "산식과 수량 삭제") = vbNo Then Exit Sub
        End If

        gsStatus(Me, "산식과 수량 삭제")
        ' The list is refreshed only when rows were changed and kind level is off; the status
        ' shows the count, even when it is 0.
        Dim iCount As Integer = pfDelSanZeroAtSelect(_IsKindLevel)
        If iCount > 0 Then
            If Not _IsKindLevel Then psRefreshPerList()
        End If
        gsStatus(Me, "산식과 수량 삭제 완료(" & iCount.ToString & " 개)")
    End Sub
    Private Function pfDelSanZeroAtSelect(ByVal IsKind As Boolean) As Integer
        Dim Scope As MainSan.Range
        ' At kind level only the selected rows are used; otherwise every grid row is taken, even
        ' though the caller only checks that at least one row is selected.
        Scope = IIf(IsKind, MainSan.Range.Selected, MainSan.Range.GridAll)
        ' An empty path-and-code list returns 0 without touching the table.
        Dim list As List(Of PathCode) = MainSan.GetPathAndCodeList(IsKind, grdPerList, Scope)
        If list.Count = 0 Then Return 0

        gMainSanRS.Index = "sIndex1"
        Dim count As Integer
        For Each item As [Structure].PathCode In list
            ' Each pair is found through sIndex1. Its formula is cleared and its quantity set to
            ' 0, and each edited pair adds one to the count.
            gMainSanRS.Seek("=", item.Path, item.Code)
            gMainSanRS.Edit()
            gMainSanRS.Fields("산식").Value = String.Empty
            gMainSanRS.Fields("수량").Value = 0
            gMainSanRS.Update()
            count += 1
        Next
        Return count
    End Function

    Private Sub mnuCommand_DelSolCadData_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuCommand_DelSolCadData.Click, tsbDelSolCadData.Click
        psDelSolCadData()
    End Sub
    Private Sub psDelSolCadData()
        ' Follows the same select, confirm and refresh pattern as psDelSanQty, and also redraws
        ' the CAD used-row marks after a refresh.
        If grdPerList.SelectedRows < 1 Then Exit Sub
        If _IsKindLevel Then
            Const MsgDelSolCadData As String = "선택한 행의 솔캐드 산출 정보를 삭제 하겠습니까?"
            If MsgBox(MsgDelSolCadData, vbQuestion + vbYesNo + vbDefaultButton2 + vbCritical, "솔캐드 산출 정보 삭제") = vbNo Then Exit Sub
        End If

        gsStatus(Me, "솔캐드 산출 정보 삭제")
        Dim iCount As Integer = pfDelSolCadDatAtSelect(_IsKindLevel)
        If iCount > 0 Then
            If Not _IsKindLevel Then
                psRefreshPerList()
                Call Util.SolCADUsedRowCheck(grdPerList, _IsKindLevel)
            End If
        End If
        gsStatus(Me, "솔캐드 산출 정보 삭제 완료(" & iCount.ToString & " 개)")
    End Sub

#End Region
End Class
End Namespace
