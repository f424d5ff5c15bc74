' Handles editing of the analysis grid grdList and writes those edits back onto drawing entities
' in the active AutoCAD document. A cell edit runs BeforeEdit, which saves the old text in
' _BeforeText, then StartEdit, which cancels edits on columns that may not change, then AfterEdit,
' which restores the old text and passes the new value to a modify routine chosen by column.
' Material-code edits look the code up in four DAO recordsets and write the resulting field set to
' entity extension dictionaries. Bulk menu commands update many entities inside one document lock
' and one transaction. Grid row r always maps to _List item r - 1.
Imports System.ComponentModel
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports cytalia.Common
Imports cytalia.Common.AutoCad
Imports cytalia.Admin
Imports cytalia.Admin.AutoCad
Imports DAO = Microsoft.Office.Interop.Access.Dao
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace Sol
Partial Public Class frmAnalyze
    Inherits Form

#Region "Grid Control"

    ''' <summary>
    ''' Centers the view on the item's center. A nonzero _SelectItemPercentAtScreen also zooms so
    ''' the item's extents fill that percent of the window. For example, an item 10 units wide at 50
    ''' percent gives ZoomPercent 0.5 and ExtendWidth 10/2/0.5 = 10. The window is then 20 wide, and
    ''' the item fills half of it.
    ''' </summary>
    Private Sub MoveCenter(Editor As Editor, Item As _RowValue)
        Dim Center As Point3d = Item.Center
        View.SetViewCenterByPoint(Editor, Center)

        If _SelectItemPercentAtScreen <> 0 Then
            Dim ZoomPercent As Double = _SelectItemPercentAtScreen / 100

            Dim ExtendWidth As Double = (Item.MaxPoint.X - Item.MinPoint.X) / 2 / ZoomPercent
            Dim ExtendHeight As Double = (Item.MaxPoint.Y - Item.MinPoint.Y) / 2 / ZoomPercent

            Dim minPt As New Point3d(Center.X - ExtendWidth, Center.Y - ExtendHeight, Center.Z)
            Dim maxPt As New Point3d(Center.X + ExtendWidth, Center.Y + ExtendHeight, Center.Z)
            View.ZoomWindow(Editor, minPt, maxPt)
        End If
    End Sub

    ''' <summary>
    ''' Both export menu items share this handler, and the sender's Name picks whether all rows or
    ''' only the selected rows go out.
    ''' </summary>
    Private Sub mnuExcel_Export_Click(sender As Object, e As EventArgs) Handles mnuExcel_ExportAll.Click, mnuExcel_ExportSelected.Click
        ' With fewer than two rows, the grid holds nothing beyond its first row, so there is
        ' nothing to export.
        If grdList.Rows < 2 Then Exit Sub

        Dim Range As CFlexGrid.Range
        Dim Out As New Cad.GridOutput(grdList)
        Range = If(sender.Name = mnuExcel_ExportAll.Name, CFlexGrid.Range.All, CFlexGrid.Range.Selected)

        Out.Output_Excel_Analyze("분석표", Range)
    End Sub

    ''' <summary>
    ''' Prepends the typed text to the Number column of every selected row and counts the rows
    ''' changed.
    ''' </summary>
    Private Sub mnuTool_InputHeadTextOfNumberField_Click(sender As Object, e As EventArgs) Handles mnuTool_InputHeadTextOfNumberField.Click
        Dim Title As String = "번호 필드 앞 문자 입력"
        Dim Text As String = InputBox("앞 문자를 입력 하세요", Title)

        Dim Cnt As Integer
        ' A cancelled or blank InputBox ends the command here. Only leading spaces are trimmed
        ' afterwards, so trailing spaces stay part of the prefix.
        If Text.Trim.Length = 0 Then Exit Sub

        Text = Text.TrimStart
        Dim ColNumber As Integer = SolGrid.gfGridCol(grdList, Name_Number)

        Dim gridRow As Integer
        Dim addText As String
        For rowCnt As Integer = 0 To grdList.SelectedRows - 1
            gridRow = grdList.SelectedRow(rowCnt)
            ' The new text is built from the cell's stored data value rather than from its
            ' displayed text.
            addText = Text & grdList.Cell(CellPropertySettings.flexcpData, gridRow, ColNumber)
            grdList.TextMatrix(gridRow, ColNumber) = addText
            Cnt += 1
        Next rowCnt

        If Cnt > 0 Then ResizeGridAuto()
        gsStatus(Me, "번호 필드 앞 문자(" & Text & ") 입력 " & Cnt & " 개")
    End Sub

    ''' <summary>
    ''' Copies each row's Number column value into its entity's entry value in the extension
    ''' dictionary, then mirrors the value into the Entry column. The sender's Name chooses all rows
    ''' or the selected rows.
    ''' </summary>
    Private Sub mnuTool_SetEntryNumberField_Click(sender As Object, e As EventArgs) Handles mnuTool_SetEntryNumberFieldAll.Click, mnuTool_SetEntryNumberFieldSelection.Click
        Dim msgTitle As String = "번호 엔트리 넣기"
        Dim msgDesc As String

        If sender.name = mnuTool_SetEntryNumberFieldAll.Name Then
            msgDesc = "번호 필드의 값으로 전체 행에 엔트리를 넣습니다"
        ElseIf sender.name = mnuTool_SetEntryNumberFieldSelection.Name Then
            msgDesc = "번호 필드의 값으로 선택 행에 엔트리를 넣습니다"
        Else
            Exit Sub
        End If

        If MessageBox.Show(msgDesc & vbCrLf & vbCrLf & "실행 하겠습니까?", msgTitle, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK Then Exit Sub

        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        msgDesc = msgTitle & " 완료"

        ' Entities are modified from a form event handler rather than a command, so the document
        ' is locked for the whole transaction. Any exit from the Try still runs Finally to dispose
        ' the transaction, and the Using block releases the lock.
        Using Editor.Document.LockDocument
            Dim adb As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
            Try
                Dim rowList As List(Of Integer)
                If sender.name = mnuTool_SetEntryNumberFieldAll.Name Then
                    rowList = CFlexGrid.GetRowList(grdList, CFlexGrid.Range.All, False)
                ElseIf sender.name = mnuTool_SetEntryNumberFieldSelection.Name Then
                    rowList = CFlexGrid.GetRowList(grdList, CFlexGrid.Range.Selected, False)
                Else
                    Exit Sub
                End If

                Dim ColNumber As Integer = SolGrid.gfGridCol(grdList, Name_Number)
                Dim ColEntry As Integer = SolGrid.gfGridCol(grdList, Name_Entry)

                Dim Value As String
                Dim _row As _RowValue
                Dim Ent As Entity

                Dim Cnt As Integer
                For Each Index As Integer In rowList
                    Value = grdList.TextMatrix(Index, ColNumber)
                    ' Grid row Index maps to _List item Index - 1, because the grid's first row
                    ' holds column headers.
                    _row = _List.Item(Index - 1)
                    Ent = CType(adb.GetObject(_row.ObjectId, OpenMode.ForRead), Entity)

                    With Ent
                        ' A failure on one entity is swallowed, so that row is skipped and not
                        ' counted, and the loop goes on with the rest.
                        Try
                            .UpgradeOpen()
                            ExtDict.SetEntityEntryValue(adb, Ent, Value)
                            grdList.TextMatrix(Index, ColEntry) = Value
                            Cnt += 1
                        Catch
                        End Try
                    End With
                Next Index

                ' The commit happens even when some rows failed. The count in the message
                ' therefore reports only the rows actually written.
                adb.Commit()
                msgDesc = msgTitle & " 완료 (" & Cnt & " 개)"
                Editor.WriteMessage(vbLf & msgDesc)
            Catch exx As Exception
                msgDesc = msgTitle & " 오류! " & exx.Message
                Editor.WriteMessage(vbLf & msgDesc)
            Finally
                adb.Dispose()
            End Try
        End Using

        gsStatus(Me, msgDesc)
    End Sub

    ''' <summary>
    ''' Row 0's cell data holds each column's field name. ColData holds a flag that marks code
    ''' (extension-dictionary) columns.
    ''' </summary>
    Private Sub grdList_AfterEdit(sender As Object, e As RowColEventArgs) Handles grdList.AfterEdit
        Dim FlexGrid As C1FlexGridClassic = CType(sender, C1FlexGridClassic)

        Dim Col As Integer = e.Col
        Dim Name As String = CStr(FlexGrid.Cell(CellPropertySettings.flexcpData, 0, Col))
        Dim IsCode As Boolean = CBool(grdList.ColData(Col))
        Dim ModifyValue As String = FlexGrid.Text

        'Before 값 복원
        FlexGrid.Text = _BeforeText

        ' Editing CODE triggers a full code-set lookup. Editing any other code column writes just
        ' that key. Non-code columns are handled only when they are one of the four named fields;
        ' StartEdit already blocks the rest.
        If IsCode Then
            If Name = "CODE" Then
                Call ModifyExtensionDictCodeSet(ModifyValue)
            Else
                Call ModifyExtensionDict(Col, ModifyValue, False)
            End If
        Else
            Select Case Name
                Case Name_Thickness
                    Call ModifyThickness(ModifyValue)
                Case Name_ConstantWidth
                    Call ModifyConstantWidth(ModifyValue)
                Case Name_Entry
                    Call ModifyEntry(ModifyValue)
                Case Name_Text
                    Call ModifyText(ModifyValue)
            End Select
        End If

        Call ResizeGridAuto()
    End Sub

    Private Sub grdList_EnterCell(sender As Object, e As EventArgs) Handles grdList.EnterCell
        ' Moving to another cell hides the plGrid panel.
        plGrid.Visible = False
    End Sub

    ''' <summary>
    ''' Takes an already-built key/value list, makes sure the six code columns exist, and writes the
    ''' list without any database lookup.
    ''' </summary>
    Private Sub ModifyExtensionDictCodeSet(ExtValueList As List(Of Admin.AutoCad.ExtDict.KeyValue))
        Dim fieldList As String() = {"공종", "CODE", "NAME", "SIZE", "UNIT", "VALUE"}
        Dim msgTitle As String = "자재코드 수정"
        Dim msgDesc As String

        Call AddPropFields(msgTitle, fieldList)
        Call EditPropFields(ExtValueList)

        msgDesc = msgTitle & " 완료"
        gsStatus(Me, msgDesc)
    End Sub

    ''' <summary>
    ''' Looks the code up first. An empty result ends the method silently, before anything is edited
    ''' and without a status message. That happens when the code is not found, the project cannot be
    ''' opened, or the lookup fails.
    ''' </summary>
    Private Sub ModifyExtensionDictCodeSet(Code As String)
        Dim fieldList As String() = {"공종", "CODE", "NAME", "SIZE", "UNIT", "VALUE"}
        Dim msgTitle As String = "자재코드 수정"
        Dim msgDesc As String

        Call AddPropFields(msgTitle, fieldList)

        Dim ExtValueList As List(Of Admin.AutoCad.ExtDict.KeyValue)
        ' GetCodeSet fills only five keys, so the VALUE column added above gets no value from this
        ' list.
        ExtValueList = GetCodeSet(Code)
        If ExtValueList.Count = 0 Then Exit Sub

        Call EditPropFields(ExtValueList)

        msgDesc = msgTitle & " 완료"
        gsStatus(Me, msgDesc)
    End Sub

    ''' <summary>
    ''' Makes sure the 공종 column exists, collects the distinct codes of the given rows, and looks up
    ''' each code's kind only once. It then writes that kind onto every row's entity whose code was
    ''' found.
    ''' </summary>
    Private Sub AddExtensionKindByCode(RowList As List(Of Integer))
        Dim msgTitle As String = "공종 수정"
        Dim msgDesc As String

        Call AddPropFields(msgTitle, New String() {"공종"})

        Dim ColKind As Integer = SolGrid.gfGridCol(grdList, "공종")
        Dim ColCode As Integer = SolGrid.gfGridCol(grdList, "CODE")

        Dim CodeList As List(Of String) = GetCodeList(RowList, ColCode)
        Dim ExtTable As Dictionary(Of String, Admin.AutoCad.ExtDict.KeyValue) = GetExtensionDictKind(CodeList)

        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Using Editor.Document.LockDocument
            Dim adb As Transaction = Editor.Document.Database.TransactionManager.StartTransaction
            Try
                Dim Row As Integer
                Dim Code As String
                Dim ExtValue As Admin.AutoCad.ExtDict.KeyValue
                Dim ObjectId As ObjectId
                Dim En As Entity
                Dim Cnt As Integer

                Dim ColText As Integer = SolGrid.gfGridCol(grdList, Name_Text)
                ' Redrawing is suspended during the loop and restored in Finally, even when an
                ' error occurs.
                grdList.Redraw = RedrawSettings.flexRDNone

                For Each Row In RowList
                    Code = grdList.TextMatrix(Row, ColCode).Trim

                    ' Rows whose code was not found, or whose code is blank, are absent from
                    ' ExtTable and are left untouched.
                    If ExtTable.ContainsKey(Code) Then
                        ExtValue = ExtTable(Code)
                        ObjectId = _List.Item(Row - 1).ObjectId
                        En = CType(adb.GetObject(ObjectId, OpenMode.ForRead), Entity)

                        With En
                            Try
                                ' The grid cell changes only when SetEntityValue reports success.
                                ' Exceptions for a single entity are swallowed.
                                If ExtDict.SetEntityValue(adb, En, ExtValue) Then
                                    grdList.TextMatrix(Row, ColKind) = ExtValue.Value
                                    Cnt += 1
                                End If
                            Catch
                            End Try
                        End With
                    End If
                Next Row

                adb.Commit()
                msgDesc = msgTitle & " 완료 (" & Cnt & " 개)"
                gsStatus(Me, msgDesc)
            Catch ex As Exception
                msgDesc = msgTitle & " 오류! " & ex.Message
                gsStatus(Me, msgDesc)

                msgDesc = msgTitle & " 오류! " & ex.Message
                MessageBox.Show(msgDesc, "오류")
            Finally
                grdList.Redraw = RedrawSettings.flexRDDirect
                adb.Dispose()
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Returns the distinct, trimmed, non-empty codes found in the given rows, using the
    ''' dictionary's keys as a set. For example, rows holding "A ", "A" and "" yield just "A".
    ''' </summary>
    Private Function GetCodeList(RowList As List(Of Integer), ColCode As Integer) As List(Of String)
        Dim CodeList As New Dictionary(Of String, String)
        Dim Code As String

        For Each Row As Integer In RowList
            Code = grdList.TextMatrix(Row, ColCode)
            Code = Code.Trim
            If Code.Length = 0 Then Continue For
            If CodeList.ContainsKey(Code) Then Continue For

            CodeList.Add(Code, String.Empty)
        Next Row

        Return CodeList.Keys.ToList
    End Function

    ''' <summary>
    ''' Builds the 공종, CODE, NAME, SIZE and UNIT entries for one code. It returns an empty list when
    ''' the project cannot be opened, when no recordset holds the code, or when the lookup throws.
    ''' </summary>
    Private Function GetCodeSet(Code As String) As List(Of Admin.AutoCad.ExtDict.KeyValue)
        Dim CodeSet As New List(Of Admin.AutoCad.ExtDict.KeyValue)
        If Not OpenProject(True) Then Return CodeSet

        Try
            Dim ProjectName As String
            Dim Kind As String

            ' The recordsets are searched in this order through the sIndex3 index with an
            ' exact-match Seek, and the first one containing the code wins.
            For Each rs As DAO.Recordset In {SolGlobal.gDicRS, SolGlobal.gSanRS, SolGlobal.gSubRS, SolGlobal.gSubSanRS}
                rs.Index = "sIndex3"
                rs.Seek("=", Code)

                If Not rs.NoMatch Then
                    '공종
                    ProjectName = If(rs.Name = "산목", String.Empty, String.Empty & rs.Fields("공종").Value)
                    Kind = ConstKind.GetConstKindAndName(Code, ProjectName)

                    '명칭
                    ProjectName = String.Empty & rs.Fields("명칭").Value

                    '규격
                    Dim Size As String = String.Empty & rs.Fields("규격").Value

                    '단위
                    Dim Unit As String = String.Empty & rs.Fields("단위").Value

                    CodeSet.Add(New Admin.AutoCad.ExtDict.KeyValue("공종", Kind, String.Empty))
                    CodeSet.Add(New Admin.AutoCad.ExtDict.KeyValue("CODE", Code, String.Empty))
                    CodeSet.Add(New Admin.AutoCad.ExtDict.KeyValue("NAME", ProjectName, String.Empty))
                    CodeSet.Add(New Admin.AutoCad.ExtDict.KeyValue("SIZE", Size, String.Empty))
                    CodeSet.Add(New Admin.AutoCad.ExtDict.KeyValue("UNIT", Unit, String.Empty))

                    Exit For
                End If
            Next rs
        Catch ex As Exception
            ' Any exception clears the partial list, so callers see the same empty result as for
            ' an unknown code.
            CodeSet.Clear()
            MessageBox.Show("자재코드 조회 오류! " & ex.Message, "오류")
        End Try

        Return CodeSet
    End Function

    ''' <summary>
    ''' Maps each code to a 공종 KeyValue using the same recordset order and Seek as GetCodeSet. Codes
    ''' that are not found get no entry, and any exception clears the whole dictionary, so no rows
    ''' get updated.
    ''' </summary>
    Private Function GetExtensionDictKind(CodeList As List(Of String)) As Dictionary(Of String, Admin.AutoCad.ExtDict.KeyValue)
        Dim dic As New Dictionary(Of String, Admin.AutoCad.ExtDict.KeyValue)

        If Not OpenProject(True) Then Return dic

        Dim DAOList As DAO.Recordset()

        Try
            Dim ProjectName As String
            Dim Kind As String

            DAOList = {SolGlobal.gDicRS, SolGlobal.gSanRS, SolGlobal.gSubRS, SolGlobal.gSubSanRS}

            For Each Code As String In CodeList
                ' Duplicate codes in the input are looked up only once.
                If dic.ContainsKey(Code) Then Continue For

                For Each rs As DAO.Recordset In DAOList
                    rs.Index = "sIndex3"
                    rs.Seek("=", Code)

                    If Not rs.NoMatch Then
                        '공종
                        ProjectName = If(rs.Name = "산목", String.Empty, String.Empty & rs.Fields("공종").Value)
                        Kind = ConstKind.GetConstKindAndName(Code, ProjectName)

                        '명칭
                        ProjectName = String.Empty & rs.Fields("명칭").Value

                        '규격
                        Dim Size As String = String.Empty & rs.Fields("규격").Value

                        '단위
                        Dim Unit As String = String.Empty & rs.Fields("단위").Value

                        dic.Add(Code, New Admin.AutoCad.ExtDict.KeyValue("공종", Kind, String.Empty))

                        Exit For
                    End If
                Next rs
            Next Code
        Catch ex As Exception
            dic.Clear()
            MessageBox.Show("공종 조회 오류! " & ex.Message, "오류")
        End Try

        Return dic
    End Function

    Private Sub grdList_BeforeEdit(sender As Object, e As RowColEventArgs) Handles grdList.BeforeEdit
        ' Saves the cell's text before editing so AfterEdit can restore it.
        _BeforeText = CType(sender, C1FlexGridClassic).Text
    End Sub

    ''' <summary>
    ''' Permits editing only on code columns and on the Thickness, ConstantWidth, Entry and Text
    ''' fields. Every other column is cancelled before the editor opens.
    ''' </summary>
    Private Sub grdList_StartEdit(sender As Object, e As RowColEventArgs) Handles grdList.StartEdit
        Dim FlexGrid As C1FlexGridClassic = CType(sender, C1FlexGridClassic)
        Dim Name As String = CStr(FlexGrid.Cell(CellPropertySettings.flexcpData, 0, e.Col))

        If Not CBool(FlexGrid.ColData(e.Col)) AndAlso Name <> Name_Thickness AndAlso Name <> Name_ConstantWidth AndAlso Name <> Name_Entry AndAlso Name <> Name_Text Then
            e.Cancel = True
        End If
    End Sub

#End Region

End Class
End Namespace
