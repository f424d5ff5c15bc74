' Part of the frmQAS form: it saves the drawing's entities to a ".pelrovan" file, writes per-layer
' records from remark-linked items, writes the per-detail grid back to the 산목 table, and drives
' navigation and editing in grdPerList. Grid navigation is tied to the tvSanKind tree. Going down
' selects the child node whose Tag is the current Tag plus the row's item code and a backslash,
' and going up selects the parent. Entering a cell restarts a timer whose tick refreshes the
' image-name label and the detail list, so a burst of cell moves within the interval causes one
' refresh. Several methods reposition the shared global DAO recordsets by setting Index and then
' Seek, so none of them can rely on a record position left by another.
Imports Microsoft.Office.Interop
Imports cytalia.PelroVan
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports cytalia.Admin
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.Structure
Imports cytalia.Common
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace Sol
Partial Public Class frmQAS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Overlay box placed over the item-code cell for box-style editing in grdPerList_KeyDown;
    ''' while it is visible, Back and Escape do not navigate up.
    ''' </summary>
    Public WithEvents txtGridPerList As System.Windows.Forms.TextBox

#Region "신규생성"

    ''' <summary>
    ''' Returns the .pelrovan path only when Writer.SaveEntities reports more than zero. With no
    ''' entities, a zero result or an exception it returns an empty string. With no work area the
    ''' name is just the drawing's file name plus ".pelrovan", with no directory; with area "A1" it
    ''' becomes the drawing's directory, gDirSep and "A1.pelrovan".
    ''' </summary>
    Private Function pfSaveAsSolRecord(GetSolLayerPerDrawItemDict As Dictionary(Of String, List(Of SolDrawItem)), WorkLayerDict As Dictionary(Of String, Boolean)) As String
        Dim returnValue As String
        Dim Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim FindSolDwgFile As String
        Dim Database = Editor.Document.Database

        Using Editor.Document.LockDocument
            Dim WorkAreaText = GetAreaText()
            If WorkAreaText.Length = 0 Then
                FindSolDwgFile = System.IO.Path.GetFileNameWithoutExtension(Database.Filename) & ".pelrovan"
            Else
                FindSolDwgFile = System.IO.Path.GetDirectoryName(Database.Filename) & gDirSep & WorkAreaText & ".pelrovan"
            End If

            ' The transaction is only disposed in Finally and never committed, so anything changed
            ' through it in the drawing database is discarded.
            Dim Trans As Transaction = Database.TransactionManager.StartTransaction
            Try
                Dim Ents = GetSaveEntityList(Editor, Trans)
                ' Returning here still runs Finally, disposing the transaction, and ends the
                ' document lock.
                If Ents.Count = 0 Then Return String.Empty

                Dim SW As New Writer
                If SW.SaveEntities(Trans, FindSolDwgFile,
                                Ents,
                                GetSolLayerPerDrawItemDict, WorkLayerDict) > 0 Then

                    returnValue = FindSolDwgFile
                Else
                    returnValue = String.Empty
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, Common.Util.StackTraceUtil.GetClassDotMethodName)
                returnValue = String.Empty
            Finally
                Trans.Dispose()
            End Try
        End Using

        Return returnValue
    End Function

    ' 프로그램에서 선택된 도면checking
    Private Function GetSolKnown(ByVal Editor As Editor, ByVal Trans As Transaction) As List(Of Entity)
        ' The current work-area box, or Nothing when the first combo entry is chosen, limits which
        ' known entities are returned.
        Dim SelectAC As New SolSelect
        Return SelectAC.GetSolKnownList(Editor, Trans, GetComboWorkArea)
    End Function
    ''' <summary>
    ''' Combo index 0 means no area, and every other index is shifted by one into _SolAreaList, so
    ''' index 3 reads _SolAreaList(2). The caller gets a new box with the same corners and empty
    ''' text.
    ''' </summary>
    Private Function GetComboWorkArea() As SolAreaBox
        If tscWorkArea.SelectedIndex = 0 Then
            Return Nothing
        Else
            Dim SolAreaBox = _SolAreaList(tscWorkArea.SelectedIndex - 1)
            Return New SolAreaBox(SolAreaBox.MinPoint, SolAreaBox.MaxPoint, String.Empty)
        End If
    End Function
    ''' <summary>
    ''' Uses the same index offset as GetComboWorkArea; the empty result for index 0 is what makes
    ''' pfSaveAsSolRecord omit the directory.
    ''' </summary>
    Private Function GetAreaText() As String
        If tscWorkArea.SelectedIndex = 0 Then
            Return String.Empty
        Else
            Return _SolAreaList(tscWorkArea.SelectedIndex - 1).Text
        End If
    End Function
    ''' <summary>
    ''' Seeks gMetaFileRS on the "파일명" index and returns its "키" field, or 0 when there is no match.
    ''' It leaves that index set on the shared recordset.
    ''' </summary>
    Private Function GetMetaKey(ByVal MetaName As String) As Integer
        Dim Rs = gMetaFileRS

        Rs.Index = "파일명"
        Rs.Seek("=", MetaName)

        If Rs.NoMatch Then
            Return 0
        Else
            Return CInt(Rs.Fields.Item("키").Value)
        End If
    End Function
    ''' <summary>
    ''' For each remark entry whose layer has at least one draw item, it finds the meta layer record
    ''' by path and code. It then reads property, name, size and unit from gMainSanRS and hands a
    ''' SolCadLayer plus the entry's color to CalcAndSavePerLayerRecord. Entries with no layer, an
    ''' empty layer or no meta match are skipped. Any exception returns False, and entries already
    ''' handled are not undone here.
    ''' </summary>
    Private Function pfAddSolDrawItemByRemark(SolNumberLayerDict As Dictionary(Of String, List(Of SolDrawItem)),
                                              PathCodeRemarkList As List(Of PathCodeColorIndexLayer)
                                              ) As Boolean
        Try
            For Each Item In PathCodeRemarkList
                If SolNumberLayerDict.ContainsKey(Item.Layer) = False Then Continue For

                Dim LayerItems = SolNumberLayerDict.Item(Item.Layer)
                If LayerItems.Count = 0 Then Continue For

                With gMetaLayerRS
                    .Index = "경로명자재코드"
                    gMetaFileRS.Index = "키"
                    .Seek("=", Item.Path, Item.Code)

                    If .NoMatch = False Then
                        With gMainSanRS
                            .Index = "sIndex1"
                            .Seek("=", Item.Path, Item.Code)

                            ' Prop is the third character of the property field read as a number.
                            ' "AB3" gives 3, and a non-digit gives 0. A value shorter than three
                            ' characters throws and ends in the Catch, which returns False.
                            Dim Prop = Val(.Fields.Item(_CONST_PROP).Value.ToString.Chars(2))
                            ' Concatenating with String.Empty turns a DBNull field into an empty
                            ' string instead of throwing.
                            Dim Name As String = String.Empty & .Fields.Item("명칭").Value
                            Dim NAME_SIZE As String = String.Empty & .Fields.Item("규격").Value
                            Dim Unit As String = String.Empty & .Fields.Item("단위").Value
                            ' The key comes from the meta layer record just found; quantity starts
                            ' at 0 and the remaining arguments are empty or False.
                            Dim MetaAreaLayer = New SolCadLayer(CInt(gMetaLayerRS.Fields.Item("키").Value),
                                                Item.Path, Prop, Item.Code,
                                                Name, NAME_SIZE, Unit, 0D, String.Empty, String.Empty, False, String.Empty, String.Empty, Nothing)
                            PelroVan.Util.CalcAndSavePerLayerRecord(LayerItems, MetaAreaLayer, Item.ColorIndex)
                        End With
                    End If
                End With
            Next
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' psSaveSanListAtLevelOne catches its own errors, so the detail list is reloaded even after a
    ''' failed save.
    ''' </summary>
    Private Sub psSaveSanListAtLevelOneEvent()
        Try
            psSaveSanListAtLevelOne()
            psListUpPerDetailList()
        Catch ex As Exception
            gsStatus(Me, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces every 산목 row for the grid's path, taken from its Tag, with the grid's rows in
    ''' display order, all inside one DAO transaction. On error it rolls back, so the deleted rows
    ''' return, and the message is shown.
    ''' </summary>
    Private Sub psSaveSanListAtLevelOne()
        Dim GrdPer = grdPerDetailList
        Dim Path As String = CStr(GrdPer.Tag)
        Dim Sql As String
        Dim Seq As Integer
        Try
            ' Single quotes are doubled so a path such as a'b becomes a''b inside the SQL literal.
            Sql = "Delete * From 산목 Where 경로명='" & Replace(Path, "'", "''") & "'"

            Common.Database.MDB.DaoDBEngine.BeginTrans()
            gMainDB.Execute(Sql)

            ' With no data rows the loop is skipped, and the path ends up with no 산목 rows.
            For Row = GrdPer.FixedRows To GrdPer.Rows - 1
                Dim ItemCode = GrdPer.TextMatrix(Row, _GridPerDetailCol_ItemCode)
                Dim Name = GrdPer.TextMatrix(Row, _GridPerDetailCol_Name)
                Dim NAME_SIZE = GrdPer.TextMatrix(Row, _GridPerDetailCol_Size)
                Dim Unit = GrdPer.TextMatrix(Row, _GridPerDetailCol_Unit)
                Dim Qty = GrdPer.TextMatrix(Row, _GridPerDetailCol_Qty)
                Dim Formula = GrdPer.TextMatrix(Row, _GridPerDetailCol_Formula)
                Dim Prop = GrdPer.TextMatrix(Row, _GridPerDetailCol_Prop)

                ' Seq starts at 0, so the first saved row gets 화면순서 1.
                Seq += 1

                With gSanRS
                    .AddNew()

                    .Fields.Item("자재코드").Value = ItemCode
                    .Fields.Item("명칭").Value = Name
                    .Fields.Item("규격").Value = NAME_SIZE
                    .Fields.Item("단위").Value = Unit
                    .Fields.Item("수량").Value = Qty
                    .Fields.Item("산식").Value = Formula
                    .Fields.Item(_CONST_PROP).Value = Prop
                    .Fields.Item("비고").Value = String.Empty
                    .Fields.Item("경로명").Value = Path
                    .Fields.Item("화면순서").Value = Seq

                    .Update()
                End With
            Next

            Common.Database.MDB.DaoDBEngine.CommitTrans()
        Catch ex As Exception
            Common.Database.MDB.DaoDBEngine.Rollback()
            MessageBox.Show(ex.Message, Common.Util.StackTraceUtil.GetClassDotMethodName)
        End Try
        GrdPer = Nothing

    End Sub

#End Region
#Region "산 및 명칭 리스트 GRID"

    Private Sub mnuFile_Exit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFile_Exit.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Turns remark layer names into four-digit, zero-padded numbers joined by commas. Names that
    ''' are Nothing, an empty list or a single empty name give an empty string.
    ''' </summary>
    Public Shared Function GetLayerTypeText(RemarkText As String) As String
        If RemarkText Is Nothing Then Return String.Empty

        Dim layerNames = Admin.MainSan.GetRemarkLayerNames(RemarkText)
        ' AndAlso binds tighter than OrElse, so this reads as: Nothing, or exactly one element
        ' that is empty.
        If layerNames Is Nothing OrElse layerNames.Length = 1 AndAlso layerNames(0).Length = 0 Then Return String.Empty

        ' 변환 및 검증
        Dim Len As Integer = 4
        Dim filteredLayer As New List(Of String)
        Dim returnValue As String
        For Each layer In layerNames
            Dim layerText = layer.Replace(" ", String.Empty)
            If layerText.Length = 0 Then
                layerText = String.Empty
            Else
                ' Spaces are removed, then Val parses the leading number and it is padded to four
                ' digits. "12" becomes "0012", "3a" becomes "0003", and non-numeric text becomes
                ' "0000". 12345 formats as "12345" and Left cuts it to "1234".
                layerText = Strings.Left(String.Format("{0," & Len & ":D" & Len & "}", CInt(Val(layerText))), Len)
            End If

            If layerText.Length <> 0 Then filteredLayer.Add(layerText)
        Next
        If filteredLayer.Count = 0 Then Return String.Empty

        ' 조합
        returnValue = filteredLayer(0)
        ' Names "12", "3a" and "" end up as "0012,0003".
        For Index As Integer = 1 To filteredLayer.Count - 1
            returnValue &= ("," & filteredLayer(Index))
        Next

        Return returnValue
    End Function

    ''' <summary>
    ''' Runs the deferred refresh and then disables the timer, so each restart leads to one tick.
    ''' </summary>
    Private Sub tmrLateEnterCellPerList_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrLateEnterCellPerList.Tick
        psDisplayStatusImageName()
        psListUpPerDetailList()
        tmrLateEnterCellPerList.Enabled = False
    End Sub
    ''' <summary>
    ''' Shows "도면: " with the meta file's full name for the selected row. The row's column-0 Data
    ''' holds NodeNextID and PerNumber is NodeNextID - 1: a value of 1 adds no suffix, while 3 adds
    ''' " CODE(2)". When nothing is found the label is hidden.
    ''' </summary>
    Private Sub psDisplayStatusImageName()
        Dim GrdPer = grdPerList
        Dim ImageName As String = String.Empty

        If GrdPer.SelectedRows > 0 Then
            Dim RowIndex = GrdPer.SelectedRow(0)
            Dim NodeNextID = CInt(Val(GrdPer.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, RowIndex, 0)))

            If NodeNextID > -1 Then
                Dim ItemCodeColIndex = gfGridCol(grdPerList, "자재코드")
                Dim LayerPath As String = CStr(GrdPer.Tag)
                Dim LayerCode = GrdPer.TextMatrix(RowIndex, ItemCodeColIndex)
                Dim PerNumber As Integer

                If NodeNextID = -1 Then
                    PerNumber = 0
                Else
                    PerNumber = NodeNextID - 1
                End If

                With SolGlobal.gMetaLayerRS
                    .Index = "경로명자재코드"
                    .Seek("=", LayerPath, LayerCode)

                    If .NoMatch = False Then
                        ' The layer record's 파일명 field holds the key of the file record, which is
                        ' then looked up through the "키" index.
                        Dim FileName = CInt(.Fields.Item("파일명").Value)
                        Dim FullImageName As String
                        With SolGlobal.gMetaFileRS
                            .Index = "키"
                            .Seek("=", FileName)
                            If .NoMatch = False Then
                                FullImageName = PelroVan.Util.GetMetaFullName(CStr(.Fields.Item("파일명").Value), CStr(.Fields.Item("파일종류").Value))
                                ImageName = "도면: " & FullImageName & If(PerNumber = 0, "", " " & LayerCode & "(" & PerNumber.ToString & ")")
                            End If
                        End With
                    End If
                End With
            End If
        End If
        tsImageName.Text = ImageName
        If ImageName.Length = 0 Then
            tsImageName.Visible = False
        Else
            tsImageName.Visible = True
        End If

        GrdPer = Nothing
    End Sub
    ''' <summary>
    ''' Stop plus toggling Enabled restarts the full interval, so only the last cell entered in a
    ''' quick series triggers the tick.
    ''' </summary>
    Public Sub psLateEnterCellPerList()
        tmrLateEnterCellPerList.Stop()
        tmrLateEnterCellPerList.Enabled = False
        tmrLateEnterCellPerList.Enabled = True
    End Sub
    Private Sub psGridChange(ByVal ChangeOption As gGRIDCHANGEENUM)
        Dim GrdPer = grdPerList

        Select Case ChangeOption
            Case gGRIDCHANGEENUM.Up
                ' The Tag "\" marks the root, where going up does nothing.
                If tvSanKind.SelectedNode.Tag = "\" Then Exit Sub

                Dim ParentNode = tvSanKind.SelectedNode.Parent

                tvSanKind.SelectedNode = ParentNode
                ' While the tree is hidden, the grid is reloaded here from the node's Tag.
                If tvSanKind.Visible = False Then
                    psListUpPerList(ParentNode.Tag)
                End If
                ParentNode.Expand()

            Case gGRIDCHANGEENUM.Down
                ' Going down needs a data row, and only rows whose property's third character is 1
                ' or 2 descend.
                If GrdPer.Rows = GrdPer.FixedRows Then Exit Sub
                Select Case CInt(Val(GrdPer.TextMatrix(GrdPer.Row, _GridPerCol_Prop).Chars(2)))
                    Case 1, 2
                        Dim ItemCode As String = GrdPer.TextMatrix(GrdPer.Row, _GridPerCol_ItemCode)
                        ' For a selected Tag "\A\" and item code "B01" it looks for a child tagged
                        ' "\A\B01\". It walks the children with FirstNode and NextNode, and if
                        ' none matches the selection is unchanged.
                        Dim SearchTag As String = tvSanKind.SelectedNode.Tag & ItemCode & "\"
                        Dim Node As TreeNode = Nothing
                        For ChildIndex As Integer = 1 To tvSanKind.SelectedNode.GetNodeCount(False)
                            If ChildIndex = 1 Then
                                Node = tvSanKind.SelectedNode.FirstNode
                            Else
                                Node = Node.NextNode
                            End If

                            If Node.Tag = SearchTag Then
                                tvSanKind.SelectedNode = Node
                                If tvSanKind.Visible = False Then
                                    psListUpPerList(Node.Tag)
                                End If
                                Node.Expand()
                                Exit For
                            End If
                        Next
                End Select
        End Select
        GrdPer = Nothing
    End Sub

    ' * KeyDown, KeyUp, MouseDown, MouseUp 순으로 수행
#Region "KeyDown Key & MouseDown MouseButtons"

    ''' <summary>
    ''' On the item-code column of a row with property 3, 4 or 5, Space or F2 records the key in
    ''' _BoxKeyState, sizes the overlay box to the cell and returns before any navigation. Otherwise
    ''' Enter goes down, and Back, Escape or BrowserBack go up while the overlay is hidden.
    ''' </summary>
    Private Sub grdPerList_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grdPerList.KeyDown
        Dim GrdPer = grdPerList

        If GrdPer.Rows > GrdPer.FixedRows Then
            If GrdPer.Col = _GridPerCol_ItemCode Then
                Select Case CInt(Val(GrdPer.TextMatrix(GrdPer.Row, _GridPerCol_Prop).Chars(2)))
                    Case 3, 4, 5
                        Select Case e.KeyCode
                            Case Keys.Space, Keys.F2
                                _BoxKeyState = e.KeyCode
                                txtGridPerList.Font = grdPerList.Font : txtGridPerList.Text = GrdPer.Text
                                txtGridPerList.SetBounds(GrdPer.CellLeft, GrdPer.CellTop, GrdPer.CellWidth, GrdPer.CellHeight)
                                txtGridPerList.Visible = True : txtGridPerList.Select()
                                Exit Sub ' 박스로 처리
                        End Select
                End Select
            End If
        End If
        GrdPer = Nothing

        Select Case e.KeyCode
            Case Keys.Enter
                psGridChange(gGRIDCHANGEENUM.Down)
            Case Keys.Back, Keys.Escape, Keys.BrowserBack
                If txtGridPerList.Visible = False Then psGridChange(gGRIDCHANGEENUM.Up)
        End Select
    End Sub

    ''' <summary>
    ''' _EditMouse is set so StartEdit cancels the edit a double-click would begin; a double-click
    ''' on a non-fixed cell goes down instead.
    ''' </summary>
    Private Sub grdPerList_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdPerList.MouseDoubleClick
        _EditMouse = True
        With grdPerList
            If .MouseCol >= .FixedCols Then
                ' MouseRow > FixedRows - 1 is the same as MouseRow >= FixedRows.
                If .MouseRow > .FixedRows - 1 Then
                    psGridChange(gGRIDCHANGEENUM.Down)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' The mouse back and forward buttons act as Up and Down. _EditMouse blocks editing until
    ''' MouseUp clears it.
    ''' </summary>
    Private Sub grdPerList_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdPerList.MouseDown
        _EditMouse = True
        Select Case e.Button
            Case System.Windows.Forms.MouseButtons.XButton1
                psGridChange(gGRIDCHANGEENUM.Up)
            Case System.Windows.Forms.MouseButtons.XButton2
                psGridChange(gGRIDCHANGEENUM.Down)
        End Select
    End Sub

#End Region
    ''' <summary>
    ''' Clearing the flag lets later keyboard-started edits through StartEdit.
    ''' </summary>
    Private Sub grdPerList_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles grdPerList.MouseUp
        _EditMouse = False
    End Sub

    ''' <summary>
    ''' Dispatches by edited column. Name, size and unit also pass the Data value stored on header
    ''' row 0 for that column.
    ''' </summary>
    Private Sub grdPerList_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPerList.AfterEdit
        Dim GrdPer = grdPerList
        Select Case e.Col
            Case _GridPerCol_Qty
                psEditPerList_KindQty()
            Case _GridPerCol_Formula
                psEditPerList_Formula()
            Case _GridPerCol_Remark
                psEditPerList_Remark()
            Case _GridPerCol_Name, _GridPerCol_Size, _GridPerCol_Unit
                psEditPerList_NameSizeUnit(e.Col, CStr(GrdPer.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, e.Col)))
        End Select
        GrdPer = Nothing
    End Sub


    ''' <summary>
    ''' Keeps the cell text from before the edit in the shared gBeforeText.
    ''' </summary>
    Private Sub grdPerList_BeforeEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPerList.BeforeEdit
        gBeforeText = grdPerList.Text
    End Sub

    Private Sub grdPerList_EnterCell(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdPerList.EnterCell
        psLateEnterCellPerList()
    End Sub

    ''' <summary>
    ''' Stores the last key pressed in the editor in _EditVKey.
    ''' </summary>
    Private Sub grdPerList_KeyDownEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.KeyEditEventArgs) Handles grdPerList.KeyDownEdit
        _EditVKey = e.KeyCode
    End Sub

    ''' <summary>
    ''' Edits begun by the mouse are always cancelled. Item code, kind code and property are never
    ''' editable, and quantity is editable only at the kind level.
    ''' </summary>
    Private Sub grdPerList_StartEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPerList.StartEdit
        If _EditMouse Then
            e.Cancel = True
        Else
            If _IsKindLevel Then ' 자재종류 레벨이면
                Select Case e.Col
                    Case _GridPerCol_ItemCode, _GridPerCol_KindCode, _GridPerCol_Prop
                        e.Cancel = True
                End Select
            Else
                Select Case e.Col
                    Case _GridPerCol_ItemCode, _GridPerCol_KindCode, _GridPerCol_Qty, _GridPerCol_Prop
                        e.Cancel = True
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only non-fixed columns reach here, since BeforeResizeColumn cancels resizing of fixed ones.
    ''' </summary>
    Private Sub grdPerList_AfterResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPerList.AfterResizeColumn
        If e.Col < grdPerList.FixedCols Then Return
        psSaveColWidth_GridPerList(e.Col)
    End Sub

    Private Sub grdPerList_BeforeResizeColumn(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles grdPerList.BeforeResizeColumn
        If e.Col < grdPerList.FixedCols Then e.Cancel = True
    End Sub

#End Region

End Class
End Namespace
