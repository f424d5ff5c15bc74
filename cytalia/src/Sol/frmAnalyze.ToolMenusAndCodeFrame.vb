' Adds menu handlers and a floating code-selection frame to the analysis form. Grid data rows map
' to the row list _List at index Row - 1. Extension-dictionary edits lock the active AutoCAD
' document, change each row's entity inside one transaction, and mirror the new values in grid
' cells. The frame panel (plGrid with grdFrame) needs an open project: FrameMove loads values and
' places the panel next to the current row's CODE cell. Keys and the wheel at the frame's edges
' extend it through FrameValueAdd, and btnChange applies the chosen code.
Imports System.ComponentModel
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports C1.Win.C1FlexGrid.Classic
Imports cytalia.Common

Namespace Sol
Partial Public Class frmAnalyze
    Inherits System.Windows.Forms.Form

    Partial Private Class _RowValue
        ''' <summary>
        ''' The numeric properties pass stored raw values through ConvertLength or ConvertArea, so
        ''' callers get converted values rather than the stored ones.
        ''' </summary>
        Public ReadOnly Property Length As Double
            Get
                Return ConvertLength(_Length)
            End Get
        End Property
        Public ReadOnly Property Area As Double
            Get
                Return ConvertArea(_Area)
            End Get
        End Property
        Public ReadOnly Property Cubic As Double
            Get
                ' Unlike the other properties, Cubic passes no stored field; ConvertCubic produces
                ' the value itself.
                Return ConvertCubic()
            End Get
        End Property
        Public ReadOnly Property Thickness As Double
            Get
                Return ConvertLength(_Thickness)
            End Get
        End Property
        Public ReadOnly Property ConstantWidth As Double
            Get
                Return ConvertLength(_ConstantWidth)
            End Get
        End Property
        Public ReadOnly Property Entry As String
            Get
                Return _Entry
            End Get
        End Property
        ''' <summary>
        ''' Returns the row's own dictionary instance, so callers that add or change keys, as
        ''' GetListKCNSNVTL does, change the row's stored data.
        ''' </summary>
        Public ReadOnly Property ExtensionDict As Dictionary(Of String, Admin.AutoCad.ExtDict.KeyValue)
            Get
                Return _ExtensionDict
            End Get
        End Property
    End Class


    ''' <summary>
    ''' Removes the named key from the extension dictionary of the entity behind each row returned
    ''' for the All range, all in one transaction. Returns False when there are no rows or when any
    ''' step throws.
    ''' </summary>
    Private Function DeleteExtensionField(FieldName As String) As Boolean

        Const WorkName = "변수 삭제"

        Dim RowList As List(Of Integer) = CFlexGrid.GetRowList(grdList, CFlexGrid.Range.All, False)

        If RowList.Count = 0 Then
            Return False
        End If

        gsStatus(Me, WorkName & "...")

        Dim msg As String
        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        ' If an exception leaves the loop, the Using block disposes the transaction without
        ' Commit, so removals already made on earlier rows are discarded with it.
        Using DocLock As DocumentLock = ed.Document.LockDocument
            Using Trans As Transaction = ed.Document.Database.TransactionManager.StartTransaction
                Try
                    For Each Row In RowList
                        ' Data rows start at grid row 1, so grid row n maps to _List(n - 1).
                        Dim row_value As _RowValue = _List(Row - 1)
                        Dim ent As Entity = Trans.GetObject(row_value.ObjectId, OpenMode.ForRead)
                        Call Admin.AutoCad.ExtDict.RemoveKey(Trans, ent, FieldName)
                    Next


                    Trans.Commit()

                    msg = WorkName & " 완료 (" & RowList.Count & " 개) "
                    ed.WriteMessage(vbLf & msg)
                    gsStatus(Me, msg)
                    Return True
                Catch ex As System.Exception
                    msg = WorkName & " 오류! " & ex.Message & " "
                    ed.WriteMessage(vbLf & msg)
                    Return False
                End Try
            End Using
        End Using

    End Function

    ''' <summary>
    ''' Reads the field names from the cell data of header row 0, for each column from
    ''' _ColStartExtension to the last, in column order. For example, with 15 columns it returns the
    ''' data of columns 12, 13 and 14; with 12 or fewer columns the loop does not run and the array
    ''' is empty.
    ''' </summary>
    Private Function GetExtFieldNames() As String()
        Dim StartCol As Integer = _ColStartExtension
        Dim EndCol As Integer = grdList.Cols - 1
        Dim List As New List(Of String)
        For Col = StartCol To EndCol
            List.Add(CType(grdList.Cell(CellPropertySettings.flexcpData, 0, Col), String))
        Next
        Return List.ToArray
    End Function

    ''' <summary>
    ''' Builds one KeyValue per name, in FieldNames order, so list index i matches extension column
    ''' _ColStartExtension + i. A name missing from the dictionary gets a new KeyValue with empty
    ''' strings, which CopySolProp then writes into the grid as empty text.
    ''' </summary>
    Private Function GetKeyValueListByGridFields(FieldNames As String(), ExtDict As Dictionary(Of String, Admin.AutoCad.ExtDict.KeyValue)) As List(Of Admin.AutoCad.ExtDict.KeyValue)
        Dim List As New List(Of Admin.AutoCad.ExtDict.KeyValue)
        For Each FieldName In FieldNames
            If ExtDict.ContainsKey(FieldName) Then
                List.Add(ExtDict.Item(FieldName))
            Else
                List.Add(New Admin.AutoCad.ExtDict.KeyValue(FieldName, String.Empty, String.Empty))
            End If
        Next
        Return List
    End Function

    ''' <summary>
    ''' Columns from this index to the last are treated as extension fields by GetExtFieldNames and
    ''' CopySolProp.
    ''' </summary>
    Private Const _ColStartExtension As Integer = 12

    ''' <summary>
    ''' Copies the extension values of the cursor row to every other row returned for the All range,
    ''' into each entity's dictionary and into the grid cells. Returns the number of rows copied.
    ''' Returns -1 when no row is selected, there is no extension column, the source row has no
    ''' dictionary, the range holds one row, or the transaction fails.
    ''' </summary>
    Private Function CopySolProp() As Integer

        Const WorkName = "선택행 추가 변수값을 전체 적용"

        If grdList.SelectedRows < 1 Then
            Return -1
        End If
        ' With _ColStartExtension at 12, at least 13 columns are needed for column 12 to exist.
        If grdList.Cols < _ColStartExtension + 1 Then
            Return -1
        End If

        ' The source is grdList.Row, the cursor row, even when several rows are selected.
        Dim gridRow As Integer = grdList.Row
        Dim ExtDict As Dictionary(Of String, Admin.AutoCad.ExtDict.KeyValue) = _List(gridRow - 1).ExtensionDict

        If ExtDict Is Nothing Then
            Return -1
        End If
        Dim KVList As List(Of Admin.AutoCad.ExtDict.KeyValue) = GetKeyValueListByGridFields(GetExtFieldNames(), ExtDict)

        Dim RowList As List(Of Integer) = CFlexGrid.GetRowList(grdList, CFlexGrid.Range.All, False)
        If RowList.Count = 1 Then
            Return -1
        End If

        Dim msg As String
        Dim ed As Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor

        Using DocLock As DocumentLock = ed.Document.LockDocument
            Using Trans As Transaction = ed.Document.Database.TransactionManager.StartTransaction
                Try
                    Dim startCol As Integer = _ColStartExtension
                    Dim endCol As Integer = grdList.Cols - 1
                    Dim copiedRowCount As Integer = 0
                    Dim col As Integer

                    ' Painting is turned off for the loop and turned back on in Finally, so it is
                    ' restored on success and on failure.
                    grdList.Redraw = RedrawSettings.flexRDNone


                    ' The source row is skipped, so it is neither rewritten nor counted.
                    For Each txtRow In RowList
                        If txtRow = gridRow Then
                            Continue For
                        End If

                        Dim row_value As _RowValue = _List(txtRow - 1)
                        Dim ent As Entity = Trans.GetObject(row_value.ObjectId, OpenMode.ForRead)

                        ' A failure on one row is swallowed: that row is not counted and the loop
                        ' moves on. Its grid cells are written only after SetEntityValues returns.
                        Try
                            Admin.AutoCad.ExtDict.SetEntityValues(Trans, ent, KVList)

                            ' col starts one before startCol and is incremented first, so the i-th
                            ' value lands in column startCol + i; with three fields, columns 12,
                            ' 13 and 14 get them in turn.
                            col = startCol - 1
                            For Each KV In KVList
                                col = col + 1
                                grdList.TextMatrix(txtRow, col) = KV.Value
                            Next

                            copiedRowCount = copiedRowCount + 1
                        Catch

                        End Try

                    Next

                    ' A single Commit after the loop keeps the changes from every row that
                    ' succeeded, even if other rows failed inside the inner Try.
                    Trans.Commit()

                    msg = WorkName & " 완료 (" & copiedRowCount & " 개) "
                    ed.WriteMessage(vbLf & msg)
                    Return copiedRowCount
                Catch ex As System.Exception
                    msg = WorkName & " 오류! " & ex.Message & " "
                    ed.WriteMessage(vbLf & msg)
                    Return -1
                Finally
                    grdList.Redraw = RedrawSettings.flexRDDirect
                End Try
            End Using
        End Using
    End Function

    Private Sub mnuExtensionField_EditAllApply_Click(sender As Object, e As EventArgs) Handles mnuExtensionField_EditAllApply.Click
        Const WorkName = "선택행 추가 변수값을 전체 적용"
        gsStatus(Me, WorkName & "...")
        ' The return value is ignored, so the completion status appears even when CopySolProp
        ' returned -1.
        Call CopySolProp()
        gsStatus(Me, WorkName & " 완료")
    End Sub

    Private Sub mnuTool_SetValueByText_Click(sender As Object, e As EventArgs) Handles mnuTool_SetValueByTextSelect.Click, mnuTool_SetValueByTextAll.Click
        If grdList.Rows <= grdList.FixedCols Then
            Return
        End If

        Const WorkName = "문자를 VALUE에 넣기"

        ' Both menu items share this handler; the Name of the clicked item chooses the All or the
        ' Selected range.
        Dim SelectRange = If(sender.Name = mnuTool_SetValueByTextAll.Name, CFlexGrid.Range.All, CFlexGrid.Range.Selected)
        Dim RowList As List(Of Integer) = CFlexGrid.GetRowList(grdList, SelectRange, False)
        If RowList.Count = 0 Then
            Return
        End If

        ' Walks backwards so RemoveAt does not shift indexes still to be visited; only Text and
        ' MText rows remain.
        For i = RowList.Count - 1 To 0 Step -1
            Dim Row As Integer = RowList(i)
            Dim row_value As _RowValue = _List(Row - 1)
            If row_value.EntityType <> EntityType.Text AndAlso row_value.EntityType <> EntityType.MText Then
                RowList.RemoveAt(i)
            End If
        Next

        If RowList.Count = 0 Then
            gsStatus(Me, WorkName & " - 작업할 문자 행이 없습니다")
            Return
        End If

        gsStatus(Me, WorkName & "...")
        Dim AddFieldNames As String() = New String() {"VALUE"}
        ' AddPropFields runs before ModifyExtensionDictSetValueByText, so the VALUE field is added
        ' first and the filtered rows are updated afterwards.
        AddPropFields("VALUE 추가", AddFieldNames)
        ModifyExtensionDictSetValueByText(WorkName, RowList)
    End Sub

    ''' <summary>
    ''' Exports the grid to Excel through GridOutput, for all rows or only the selected ones,
    ''' depending on the clicked item; a grid with fewer than two rows is skipped.
    ''' </summary>
    Private Sub mnuExcel_ExportPartFieldAll_Click(sender As Object, e As EventArgs) Handles mnuExcel_ExportPartFieldAll.Click, mnuExcel_ExportPartFieldSelect.Click
        If grdList.Rows < 2 Then
            Return
        End If

        Dim Output = New Prinevik.Cad.GridOutput(grdList)

        Dim range As CFlexGrid.Range = If(sender.Name = mnuExcel_ExportPartFieldAll.Name, CFlexGrid.Range.All, CFlexGrid.Range.Selected)

        Call Output.Output_Excel_AnalyzePart("분석표", range)

    End Sub

    Private Sub mnuExtensionField_PasteCostSet_Click(sender As Object, e As EventArgs) Handles mnuExtensionField_PasteCostSet.Click
        Call PasteCodeSet()
    End Sub

    ''' <summary>
    ''' The paste item is enabled only when at least one row is selected and IsPasteCodeSetClipboard
    ''' returns True.
    ''' </summary>
    Private Sub MenuEnabled_ExtensionField_PasteCostSet()
        If grdList.SelectedRows < 1 Then
            mnuExtensionField_PasteCostSet.Enabled = False
            Return
        End If
        mnuExtensionField_PasteCostSet.Enabled = IsPasteCodeSetClipboard()
    End Sub

    ''' <summary>
    ''' Checks that all seven required fields exist before any work, and stops with a message at the
    ''' first missing one. The form is hidden while RunGridDataLayer runs. It is closed on success;
    ''' on an exception it is shown again with the error text.
    ''' </summary>
    Private Sub mnuTableKCNSUVT_Click(sender As Object, e As EventArgs) Handles mnuTableKCNSUVTSelect.Click, mnuTableKCNSUVTAll.Click

        If grdList.Rows < 2 Then
            Return
        End If
        Dim lstFieldName As New List(Of String)
        lstFieldName.Add("공종")
        lstFieldName.Add("CODE")
        lstFieldName.Add("NAME")
        lstFieldName.Add("SIZE")
        lstFieldName.Add("UNIT")
        lstFieldName.Add(Name_Text)
        lstFieldName.Add(Name_Layer)
        For Each FieldName As String In lstFieldName
            If Not Admin.Grid.HasField(grdList, FieldName) Then
                MessageBox.Show("'" & FieldName & "' 필드가 없습니다", "오류", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return
            End If
        Next

        ' The clicked item's text serves as the work name in status and error messages.
        Dim WorkName As String = CType(sender, ToolStripMenuItem).Text
        gsStatus(Me, WorkName & "...")

        Dim GridRange As CFlexGrid.Range = If(sender.Name = mnuTableKCNSUVTAll.Name, CFlexGrid.Range.All, CFlexGrid.Range.Selected)
        Dim lstKCNSNTL As List(Of Admin.KCNSNTL) = GetListKCNSNVTL(GridRange, lstFieldName.ToArray)

        Visible = False
        Try
            Call (New RalriLia.WriteGrid).RunGridDataLayer(WorkName, lstKCNSNTL)
            gsStatus(Me, WorkName & " 완료")
            Close()
        Catch ex As System.Exception
            Visible = True
            MessageBox.Show(Me, ex.Message, WorkName & " 오류!")
        End Try
    End Sub


    ''' <summary>
    ''' Returns one KCNSNTL per row in range, built from the grid cells of the seven fields in
    ''' FieldNames order plus the row's extension dictionary. Rows with a blank Kind or Code are
    ''' skipped, and the rest are sorted. FieldNames must hold at least seven names, because indexes
    ''' 0 to 6 are read.
    ''' </summary>
    Private Function GetListKCNSNVTL(GridRange As CFlexGrid.Range, FieldNames As String()) As List(Of Admin.KCNSNTL)
        ' This is the last index, not the count: seven names give 6, and the array is sized 0 to
        ' 6.
        Dim FieldCount As Integer = FieldNames.Length - 1
        Dim GridFieldIndex(FieldCount) As Integer
        For i = 0 To FieldCount
            GridFieldIndex(i) = Admin.Grid.GetFieldIndex(grdList, FieldNames(i))
        Next

        Dim RowList As New List(Of Integer)

        ' All takes every row from FixedRows to the end; otherwise rows are taken in the grid's
        ' selection order.
        If GridRange = CFlexGrid.Range.All Then
            For Row = grdList.FixedRows To grdList.Rows - 1
                RowList.Add(Row)
            Next
        Else
            For SelectedRow As Integer = 0 To grdList.SelectedRows - 1
                Dim Row As Integer = grdList.SelectedRow(SelectedRow)
                RowList.Add(Row)
            Next
        End If

        Const Ename As String = "ENTRY"

        Dim List As New List(Of Admin.KCNSNTL)
        For Each Row In RowList
            Dim arrIndex = Row - 1
            Dim Entry As String = _List(arrIndex).Entry
            Dim extDict As Dictionary(Of String, Admin.AutoCad.ExtDict.KeyValue) = _List(arrIndex).ExtensionDict
            ' The row's Entry is stored under ENTRY, overwriting any existing value. Because this
            ' is the row's own dictionary, the stored row data changes as well.
            If extDict.ContainsKey(Ename) Then
                extDict(Ename).Value = Entry
            Else
                extDict.Add(Ename, New Admin.AutoCad.ExtDict.KeyValue(Ename, Entry, String.Empty))
            End If

            Dim exist As New Admin.KCNSNTL(grdList.TextMatrix(Row, GridFieldIndex(0)), grdList.TextMatrix(Row, GridFieldIndex(1)), grdList.TextMatrix(Row, GridFieldIndex(2)), grdList.TextMatrix(Row, GridFieldIndex(3)), grdList.TextMatrix(Row, GridFieldIndex(4)), grdList.TextMatrix(Row, GridFieldIndex(5)), grdList.TextMatrix(Row, GridFieldIndex(6)), extDict)
            If String.IsNullOrWhiteSpace(exist.Kind) OrElse String.IsNullOrWhiteSpace(exist.Code) Then
                Continue For
            End If
            List.Add(exist)
        Next

        ' Sorts by Kind, then by Code within equal Kind, with the culture-sensitive
        ' String.CompareTo; for example (A,2), (A,1), (B,0) becomes (A,1), (A,2), (B,0).
        If List.Count > 1 Then
            List.Sort(Function(a As Admin.KCNSNTL, b As Admin.KCNSNTL)
                          If a.Kind = b.Kind Then
                              Return a.Code.CompareTo(b.Code)
                          Else
                              Return a.Kind.CompareTo(b.Kind)
                          End If
                      End Function)
        End If

        Return List

    End Function

    ''' <summary>
    ''' Needs a CODE field; if it is present, AddExtensionKindByCode processes the chosen rows and
    ''' the grid is resized afterwards.
    ''' </summary>
    Private Sub mnuTool_AddKindField_Click(sender As Object, e As EventArgs) Handles mnuTool_AddKindFieldSelection.Click, mnuTool_AddKindFieldAll.Click
        If grdList.Rows <= grdList.FixedCols Then
            Return
        End If

        Dim isAll As Boolean = (sender.Name = mnuTool_AddKindFieldAll.Name)
        Dim WorkName As String = "공종 필드 넣기" & If(isAll, "(전체)", "(선택)")

        Const CodeField = "CODE"
        If Not Admin.Grid.HasField(grdList, CodeField) Then
            gsStatus(Me, WorkName & " - [" & CodeField & "] 필드가 없습니다")
            Return
        End If

        Dim GridRange As CFlexGrid.Range = If(isAll, CFlexGrid.Range.All, CFlexGrid.Range.Selected)

        Dim RowList As List(Of Integer) = CFlexGrid.GetRowList(grdList, GridRange, False)
        If RowList.Count = 0 Then
            Return
        End If

        AddExtensionKindByCode(RowList)
        ResizeGridAuto()


    End Sub

    ''' <summary>
    ''' Opens the project once and keeps it, so later calls return True without reopening. A failed
    ''' FileCheck or Open, or an exception, leaves _SolProjectOpened False, so the next call tries
    ''' again with a new SolProject.
    ''' </summary>
    Private Function OpenProject(IsNewSetFile As Boolean) As Boolean

        If _SolProjectOpened Then
            Return True
        End If

        Try
            _SolProject = New SolProject
            If Not _SolProject.FileCheck(IsNewSetFile) Then
                Return False
            End If

            If Not _SolProject.Open Then
                Return False
            End If

            _SolProjectOpened = True
            Return True
        Catch ex As Exception
            _SolProjectOpened = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Closes only when a project is open and clears the flag, so a second call does nothing.
    ''' </summary>
    Public Sub CloseProject()
        If _SolProjectOpened Then
            _SolProject.Close()
            _SolProjectOpened = False
        End If
    End Sub

    Private Sub mnuEdit_ReCode_Click(sender As Object, e As EventArgs) Handles mnuEdit_ReCode.Click
        FrameMove()
    End Sub

    ''' <summary>
    ''' While the frame panel is visible, Escape reaches btnClose through CancelButton; while it is
    ''' hidden, the form has no cancel button.
    ''' </summary>
    Private Sub plGrid_VisibleChanged(sender As Object, e As EventArgs) Handles plGrid.VisibleChanged
        If plGrid.Visible = True Then
            CancelButton = btnClose
        Else
            CancelButton = Nothing
        End If
    End Sub


    ''' <summary>
    ''' btnChange applies the code in column 1 of the frame's current row; btnClose hides the frame
    ''' and returns focus to grdList.
    ''' </summary>
    Private Sub btnChange_Click(sender As Object, e As EventArgs) Handles btnChange.Click, btnClose.Click
        Select Case sender.Name
            Case btnChange.Name
                Dim Code As String = grdFrame.TextMatrix(grdFrame.Row, 1)
                ModifyExtensionDictCodeSet(Code)

            Case btnClose.Name
                plGrid.Visible = False
                grdList.Select()
        End Select
    End Sub

    Private Sub grdFrame_KeyDown(sender As Object, e As KeyEventArgs) Handles grdFrame.KeyDown
        FrameKeyDown(plGrid, grdFrame, btnChange, btnClose, e)
    End Sub

    Private Sub grdFrame_MouseWheel(sender As Object, e As MouseEventArgs) Handles grdFrame.MouseWheel
        FrameMouseWheel(grdFrame, e)
    End Sub


    ''' <summary>
    ''' Opens the project first and stops if that fails. A grid holding only the header row hides
    ''' the panel; otherwise the frame is shown only if FrameValueLoad returns True.
    ''' </summary>
    Private Sub FrameMove()

        If Not OpenProject(True) Then
            Return
        End If

        plGrid.Enabled = True

        If grdList.Rows = 1 Then
            plGrid.Visible = False
            Return
        End If

        Dim visibleFrame As Boolean = FrameValueLoad()
        FrameRePosition(visibleFrame)

    End Sub

    Private Sub FrameRePosition(FrameVisible As Boolean)

        If FrameVisible Then '프레임 보임

            ' The panel ends five DPI-scaled pixels below the buttons.
            plGrid.Height = btnChange.Top + btnChange.Height + Common.Windows.Dpi.ConvertDpi(5)

            Dim grd As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic = grdList
            Dim ColCode As Integer = SolGrid.gfGridCol(grd, "CODE")
            Dim RowTop As Integer = CInt(grd.Cell(CellPropertySettings.flexcpTop, grd.Row, ColCode))
            Dim RowHeight As Integer = CInt(grd.Cell(CellPropertySettings.flexcpHeight, grd.Row, ColCode))
            Dim ColLeft As Integer = CInt(grd.Cell(CellPropertySettings.flexcpLeft, grd.Row, ColCode))

            ' If the space between the header row and the CODE cell is less than the panel height,
            ' the panel goes below the row; otherwise it sits directly above it. For example, with
            ' a header of 20, RowTop of 60 and panel height of 100, 40 < 100, so Top is the grid
            ' top + 60 + the row height.
            If RowTop - grdList.RowHeight(0) < plGrid.Height Then
                plGrid.Top = grdList.Top + RowTop + RowHeight
            Else
                plGrid.Top = grdList.Top + RowTop - plGrid.Height
            End If

            plGrid.Left = ColLeft

            grdFrame.Select()

            btnChange.Visible = True
            btnClose.Visible = True

        Else
            plGrid.Left = Common.Windows.Dpi.ConvertDpi(2)
            btnChange.Visible = False
            btnClose.Visible = False
            CancelButton = Nothing
        End If

        plGrid.Visible = FrameVisible

    End Sub


    ''' <summary>
    ''' Up or PageUp on the first frame row and Down or PageDown on the last call FrameValueAdd with
    ''' 1 or 5 extra entries; the direction flag is True for up. Enter and Escape click the passed
    ''' buttons.
    ''' </summary>
    Public Sub FrameKeyDown(Panel As Panel, Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ChangeButton As Button, CloseButton As Button, e As System.Windows.Forms.KeyEventArgs)

        Select Case e.KeyCode

            Case Keys.Up
                If Grid.Row = 0 Then
                    FrameValueAdd(True, 1)
                End If

            Case Keys.PageUp
                If Grid.Row = 0 Then
                    FrameValueAdd(True, 5)
                End If

            Case Keys.Down
                If Grid.Row = Grid.Rows - 1 Then
                    FrameValueAdd(False, 1)
                End If

            Case Keys.PageDown
                If Grid.Row = Grid.Rows - 1 Then
                    FrameValueAdd(False, 5)
                End If

            Case Keys.Enter
                ChangeButton.PerformClick()

            Case Keys.Escape
                CloseButton.PerformClick()

        End Select

    End Sub


    Public Sub FrameMouseWheel(Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, e As System.Windows.Forms.MouseEventArgs)
        With e
            ' A positive Delta is wheel-up; at the top or bottom edge, the frame is extended by 10
            ' entries in that direction.
            Dim IsUp As Boolean = (.Delta > 0)
            If IsUp Then
                If Grid.TopRow = Grid.FixedRows Then
                    FrameValueAdd(True, 10)
                End If
            Else
                If Grid.BottomRow = Grid.Rows - 1 Then
                    FrameValueAdd(False, 10)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Keeps the open frame beside the current row's CODE cell while the list scrolls; it does
    ''' nothing when no project is open or the frame is hidden.
    ''' </summary>
    Private Sub grdList_AfterScroll(sender As Object, e As C1.Win.C1FlexGrid.RangeEventArgs) Handles grdList.AfterScroll
        If Not _SolProjectOpened Then
            Return
        End If
        If Not plGrid.Visible Then
            Return
        End If
        Call FrameRePosition(True)
    End Sub

End Class
End Namespace
