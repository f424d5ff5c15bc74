' Applies edits typed into the grdList grid back to the AutoCAD entities listed in it, and manages
' the grid's extension-variable columns. Each Modify routine gathers grid rows and maps each row
' to its entry in _List, where grid row n uses _List(n - 1) because row 0 holds the headers. It
' then opens each entity inside one document lock and one transaction, writes the value, mirrors
' it into the grid cell and commits once at the end. A column header carries its variable key in
' both its text and its cell Data. AddField creates such a column and seeds the key on every row
' through ModifyExtensionDict, while AddPropFields, GetKeyDict and SortExtVarColumn keep the
' extension columns unique and sorted. Menu handlers and clipboard helpers feed these routines
' with keys and values.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports C1.Win.C1FlexGrid.Classic
Imports CytaLia.Admin
Imports CytaLia.Work
Imports CytaLia.Work.AutoCad
Imports CytaLia.Work.OffSet
Imports CytaLia.Sol.Xrecord
Namespace Sol
Partial Public Class frmAnalyze
    Inherits Form

#Region "변수 관련"

#End Region


#Region "속성 변수 수정: 속성 있는 것만 수정"
    ''' <summary>
    ''' 두께 수정
    ''' </summary>
    Private Sub ModifyThickness(ByVal EditText As String)
        ' Sets the extrusion thickness of selected Line, Polyline, Arc, Circle and DBText
        ' entities. Any other entity type is skipped and is neither counted nor shown as changed.
        Dim WorkName = "두께 수정"

        Dim fThickness As Double
        ' Non-numeric input stops before any row is read or the drawing is locked, and the error
        ' is reported only on the form status.
        If Not Double.TryParse(EditText, fThickness) Then
            gsStatus(Me, WorkName & " - 값 오류")
            Exit Sub
        End If

        Dim rowList As List(Of Integer)
        ' Only the selected grid rows are edited; with nothing selected the method returns
        ' silently.
        rowList = Common.CFlexGrid.GetRowList(grdList, Common.CFlexGrid.Range.Selected, False)

        If rowList.Count = 0 Then
            Exit Sub
        End If

        Dim lValue As Double
        ' The drawing receives the typed value scaled by the length unit factor, while the grid
        ' cell keeps the typed number. For example, with a factor of 1000, typing 0.5 writes 500
        ' to the entity and shows 0.5 in the grid.
        lValue = fThickness * Common.AutoCad.Unit.Length

        Dim ed As Editor
        ed = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        ' Locks the document so the drawing can be changed from the form. All rows share one
        ' transaction and are committed together.
        Using lock As DocumentLock = ed.Document.LockDocument()
            Using tr As Transaction = ed.Document.Database.TransactionManager.StartTransaction()
                Try
                    Dim iCol As Integer
                    iCol = gfGridCol(grdList, Name_Thickness)
                    Dim iCount = 0
                    ' Grid painting is suspended during the loop and restored in Finally, even
                    ' when an entity fails.
                    grdList.Redraw = 0
                    For Each iRow As Integer In rowList

                        ' Grid row n corresponds to _List(n - 1) because grid row 0 holds the
                        ' headers.
                        Dim _RowValue = _List(iRow - 1)
                        Dim oEnt As Entity
                        ' Entities are opened for read and upgraded to write only once their type
                        ' is known to accept the value, so skipped types are never opened for
                        ' write.
                        oEnt = tr.GetObject(_RowValue.ObjectId, OpenMode.ForRead)
                        
                        Select Case True
                            Case TypeOf oEnt Is Line
                                oEnt.UpgradeOpen()
                                DirectCast(oEnt, Line).Thickness = lValue
                            Case TypeOf oEnt Is Polyline
                                oEnt.UpgradeOpen()
                                DirectCast(oEnt, Polyline).Thickness = lValue
                            Case TypeOf oEnt Is Arc
                                oEnt.UpgradeOpen()
                                DirectCast(oEnt, Arc).Thickness = lValue
                            Case TypeOf oEnt Is Circle
                                oEnt.UpgradeOpen()
                                DirectCast(oEnt, Circle).Thickness = lValue
                            Case TypeOf oEnt Is DBText
                                oEnt.UpgradeOpen()
                                DirectCast(oEnt, DBText).Thickness = lValue
                            Case Else
                                ' Unsupported types leave both the grid cell and the count
                                ' untouched.
                                Continue For
                        End Select
                        grdList.TextMatrix(iRow, iCol) = fThickness
                        iCount += 1

                    Next

                    ' An exception anywhere in the loop skips Commit, so the transaction is
                    ' aborted on disposal and none of the entity changes are kept. The reason is
                    ' written to the command line.
                    tr.Commit()
                    Dim msg = WorkName & " 완료 (" & iCount & " 개)"
                    ed.WriteMessage(vbLf & msg)
                Catch ex As System.Exception
                    Dim msg = WorkName & " 오류! " & ex.Message
                    ed.WriteMessage(vbLf & msg)
                Finally
                    grdList.Redraw = 1
                End Try
            End Using
        End Using

    End Sub
    ''' <summary>
    ''' 전역폭 수정
    ''' </summary>
    Private Sub ModifyConstantWidth(ByVal EditText As String)
        ' Sets the constant width of selected polylines only, using the same unit scaling and
        ' single-transaction pattern as ModifyThickness.
        Dim WorkName = "전역폭 수정"

        Dim fValue As Double
        If Not Double.TryParse(EditText, fValue) Then
            gsStatus(Me, WorkName & " - 값 오류")
            Exit Sub
        End If

        Dim rowList As List(Of Integer)
        rowList = Common.CFlexGrid.GetRowList(grdList, Common.CFlexGrid.Range.Selected, False)

        If rowList.Count = 0 Then
            Exit Sub
        End If

        Dim lValue As Double
        lValue = fValue * Common.AutoCad.Unit.Length

        ' iCount is declared outside the transaction so that, after the lock is released, it can
        ' decide whether the editor display is refreshed.
        Dim iCount = 0
        Dim ed As Editor
        ed = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Using lock As DocumentLock = ed.Document.LockDocument()
            Using tr As Transaction = ed.Document.Database.TransactionManager.StartTransaction()
                Try
                    Dim iCol As Integer
                    iCol = gfGridCol(grdList, Name_ConstantWidth)
                    grdList.Redraw = 0
                    For Each iRow As Integer In rowList

                        Dim _RowValue = _List(iRow - 1)
                        Dim oEnt As Entity
                        oEnt = tr.GetObject(_RowValue.ObjectId, OpenMode.ForRead)
                        Select Case True
                            Case TypeOf oEnt Is Polyline
                                oEnt.UpgradeOpen()
                                DirectCast(oEnt, Polyline).ConstantWidth = lValue
                            Case Else
                                Continue For
                        End Select
                        ' The grid shows the unscaled typed value, not the scaled width stored on
                        ' the polyline.
                        grdList.TextMatrix(iRow, iCol) = fValue
                        iCount += 1

                    Next

                    tr.Commit()
                    Dim msg = WorkName & " 완료 (" & iCount & " 개)"
                    ed.WriteMessage(vbLf & msg)
                Catch ex As System.Exception
                    Dim msg = WorkName & " 오류! " & ex.Message
                    ed.WriteMessage(vbLf & msg)
                Finally
                    grdList.Redraw = 1
                End Try
            End Using
        End Using

        ' Runs only when at least one polyline was changed, and only after the transaction has
        ' been committed and disposed, so the screen update draws the new widths.
        If iCount > 0 Then

            ed.SelectPrevious()
            ed.SelectLast()
            ed.UpdateScreen()

        End If
    End Sub
    ''' <summary>
    ''' 엔트리 수정
    ''' </summary>
    Private Sub ModifyEntry(ByVal EditText As String)

        ' Writes an entry value through the extension-dictionary helper for each selected entity,
        ' whatever its type.
        Dim WorkName = "엔트리 수정"
        ' Concatenating with String.Empty turns a Nothing argument into an empty string, so Trim
        ' cannot throw.
        Dim sValue = (String.Empty & EditText).Trim

        Dim rowList As List(Of Integer)
        rowList = Common.CFlexGrid.GetRowList(grdList, Common.CFlexGrid.Range.Selected, False)

        If rowList.Count = 0 Then
            Exit Sub
        End If

        Dim ed As Editor
        ed = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Using lock As DocumentLock = ed.Document.LockDocument()
            Using tr As Transaction = ed.Document.Database.TransactionManager.StartTransaction()
                Try
                    Dim iCol As Integer
                    ' The entry column is located by header name. Its cell changes only after the
                    ' helper call for that row succeeds.
                    iCol = gfGridCol(grdList, Name_Entry)
                    Dim iCount = 0
                    grdList.Redraw = 0
                    For Each iRow As Integer In rowList

                        Dim _RowValue = _List(iRow - 1)
                        Dim oEnt As Entity
                        oEnt = tr.GetObject(_RowValue.ObjectId, OpenMode.ForRead)
                        ' Each row has its own Try, so an entity that rejects the value is skipped
                        ' without stopping the rest. Failed rows are not counted and keep their
                        ' old grid text.
                        Try
                            oEnt.UpgradeOpen()
                            Admin.AutoCad.ExtDict.SetEntityEntryValue(tr, oEnt, sValue)
                            grdList.TextMatrix(iRow, iCol) = sValue
                            iCount += 1
                        Catch
                        End Try

                    Next

                    tr.Commit()
                    Dim msg = WorkName & " 완료 (" & iCount & " 개)"
                    ed.WriteMessage(vbLf & msg)
                Catch ex As System.Exception
                    Dim msg = WorkName & " 오류! " & ex.Message
                    ed.WriteMessage(vbLf & msg)
                Finally
                    grdList.Redraw = 1
                End Try
            End Using
        End Using

    End Sub
    ''' <summary>
    ''' 변수 수정
    ''' </summary>
    Private Sub ModifyExtensionDict(ByVal Col As Integer, ByVal EditText As String, ByVal All As Boolean)

        ' Writes one extension-dictionary key, taken from the column header, onto the selected
        ' rows, or onto every row when All is True. AddField calls it with an empty value and All
        ' = True to create the key on every entity.
        Dim WorkName = "변수 수정"
        Dim sValue = (String.Empty & EditText).Trim

        Dim rowList As List(Of Integer)
        If All Then
            rowList = Common.CFlexGrid.GetRowList(grdList, Common.CFlexGrid.Range.All, False)
        Else
            rowList = Common.CFlexGrid.GetRowList(grdList, Common.CFlexGrid.Range.Selected, False)
        End If

        If rowList.Count = 0 Then
            Exit Sub
        End If

        Dim sKey As String
        ' The key comes from the header cell's Data, not its display text; AddField sets both to
        ' the field name.
        sKey = CStr(grdList.Cell(CellPropertySettings.flexcpData, 0, Col))

        Dim ed As Editor
        ed = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Using lock As DocumentLock = ed.Document.LockDocument()
            Using tr As Transaction = ed.Document.Database.TransactionManager.StartTransaction()
                Try
                    Dim iCount = 0
                    grdList.Redraw = 0
                    For Each iRow As Integer In rowList

                        Dim _RowValue = _List(iRow - 1)
                        Dim oEnt As Entity
                        oEnt = tr.GetObject(_RowValue.ObjectId, OpenMode.ForRead)
                        Try
                            ' The grid cell and the count change only when SetEntityValue returns
                            ' True, and exceptions are swallowed per row.
                            Dim kv = New Admin.AutoCad.ExtDict.KeyValue(sKey, sValue, "*다양함*")
                            If Admin.AutoCad.ExtDict.SetEntityValue(tr, oEnt, kv) Then
                                grdList.TextMatrix(iRow, Col) = sValue
                                ' When a Sol project is open, setting CODE also refreshes the cell
                                ' icon. GetProp reports through bMainCode whether the code is a
                                ' main code, which picks between the two icon setters.
                                If _SolProjectOpened AndAlso kv.Key = "CODE" Then
                                    Dim sCode = kv.Value
                                    Dim bMainCode As Boolean
                                    Dim cProp = SolDatabase.GetProp(sCode, bMainCode, _CodePropDict)
                                    If bMainCode Then
                                        gsGridIconSet(grdList, iRow, Col, cProp, sCode, PictureAlignmentSettings.flexPicAlignLeftCenter)
                                    Else
                                        gsGridIconSetSub(grdList, iRow, Col, cProp, sCode, PictureAlignmentSettings.flexPicAlignLeftCenter)
                                    End If
                                End If
                                iCount += 1
                            End If
                        Catch
                        End Try

                    Next

                    tr.Commit()
                    Dim msg = WorkName & " 완료 (" & iCount & " 개) "
                    ed.WriteMessage(vbLf & msg)
                Catch ex As System.Exception
                    Dim msg = WorkName & " 오류! " & ex.Message & " "
                    ed.WriteMessage(vbLf & msg)
                Finally
                    grdList.Redraw = 1
                End Try
            End Using
        End Using

    End Sub
    ''' <summary>
    ''' 문자값을 VALUE 변수로 입력
    ''' </summary>
    Private Sub ModifyExtensionDictSetValueByText(ByVal WorkName As String, ByVal RowList As List(Of Integer))

        ' Copies each row's own text, trimmed, into the VALUE key. The caller supplies the rows
        ' and the label, and there is no empty-list check, so an empty list simply commits and
        ' reports zero.
        Dim sKey = "VALUE"
        Dim iCol = gfGridCol(grdList, sKey)

        Dim ed As Editor
        ed = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Using ed.Document.LockDocument()
            Using tr As Transaction = ed.Document.Database.TransactionManager.StartTransaction()
                Try
                    Dim iCount = 0
                    grdList.Redraw = 0
                    For Each iRow As Integer In RowList

                        Dim _RowValue = _List(iRow - 1)
                        Dim sText = _RowValue.Text.Trim
                        ' Rows whose text is empty after trimming are skipped without opening
                        ' their entity, so any existing VALUE stays as it was.
                        If sText.Length <> 0 Then
                            Dim oEnt As Entity
                            oEnt = tr.GetObject(_RowValue.ObjectId, OpenMode.ForRead)
                            Try
                                Dim kv = New Admin.AutoCad.ExtDict.KeyValue(sKey, sText, "*다양함*")
                                If Admin.AutoCad.ExtDict.SetEntityValue(tr, oEnt, kv) Then
                                    grdList.TextMatrix(iRow, iCol) = sText
                                    iCount += 1
                                End If
                            Catch
                            End Try
                        End If

                    Next

                    tr.Commit()
                    ' Unlike the single-field edits, this routine resizes the grid and reports to
                    ' the form status. On failure it shows a message box instead of writing to the
                    ' command line.
                    ResizeGridAuto()
                    gsStatus(Me, WorkName & " 완료 (" & iCount.ToString() & " 개)")
                Catch ex As System.Exception
                    Dim msg = sKey & " 문자값 입력 오류! " & ex.Message
                    gsStatus(Me, msg)
                    MessageBox.Show(msg, WorkName)
                Finally
                    grdList.Redraw = 1
                End Try
            End Using
        End Using

    End Sub
    ''' <summary>
    ''' 문자 수정
    ''' </summary>
    Private Sub ModifyText(ByVal EditText As String)

        ' Replaces the contents of selected single-line text entities. The value is used exactly
        ' as typed, without trimming, and other entity types are skipped.
        Dim WorkName = "문자 수정"
        Dim sValue = EditText

        Dim rowList As List(Of Integer)
        rowList = Common.CFlexGrid.GetRowList(grdList, Common.CFlexGrid.Range.Selected, False)

        If rowList.Count = 0 Then
            Exit Sub
        End If

        Dim ed As Editor
        ed = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Using lock As DocumentLock = ed.Document.LockDocument()
            Using tr As Transaction = ed.Document.Database.TransactionManager.StartTransaction()
                Try
                    Dim iCol As Integer
                    iCol = gfGridCol(grdList, Name_Text)
                    Dim iCount = 0
                    grdList.Redraw = 0
                    For Each iRow As Integer In rowList

                        Dim _RowValue = _List(iRow - 1)
                        Dim oEnt As Entity
                        oEnt = tr.GetObject(_RowValue.ObjectId, OpenMode.ForRead)
                        Select Case True
                            Case TypeOf oEnt Is DBText
                                oEnt.UpgradeOpen()
                                DirectCast(oEnt, DBText).TextString = sValue
                            Case Else
                                Continue For
                        End Select
                        grdList.TextMatrix(iRow, iCol) = sValue
                        iCount += 1

                    Next

                    tr.Commit()
                    Dim msg = WorkName & " 완료 (" & iCount & " 개)"
                    ed.WriteMessage(vbLf & msg)
                Catch ex As System.Exception
                    Dim msg = WorkName & " 오류! " & ex.Message
                    ed.WriteMessage(vbLf & msg)
                Finally
                    grdList.Redraw = 1
                End Try
            End Using
        End Using

    End Sub


#End Region

    ''' <summary>
    ''' LoadSelectOption runs after the dialog is closed and disposed, so the branch below reads the
    ''' updated _IsSelectAuto setting.
    ''' </summary>
    Private Sub mnuTool_SelectOption_Click(sender As Object, e As EventArgs) Handles mnuTool_SelectOption.Click
        Dim frm As New frmOptionSelect
        frm.ShowDialog(Me)
        frm.Dispose()
        LoadSelectOption()
        If _IsSelectAuto Then
            _BeforeRow = -1
            SetSelectItem()
        Else
            SetUnSelectItem()
        End If
    End Sub

    Private Sub mnuExtensionField_Add_Click(sender As Object, e As EventArgs) Handles mnuExtensionField_Add.Click
        Dim WorkName = "변수 추가"
        Dim sKey As String
        ' Asks repeatedly until the key is new or the input is blank. A blank input or Cancel
        ' leaves without changing anything.
        Do
            Dim sInput = InputBox("변수를 입력하세요", WorkName, "")
            If sInput.Trim.Length = 0 Then
                Exit Sub
            End If
            ' Keys are stored trimmed and in upper case, so " code " becomes "CODE". The duplicate
            ' check compares against the header text exactly.
            sKey = sInput.Trim.ToUpper
            If Not IsThereKey(sKey) Then
                Exit Do
            End If
            MessageBox.Show("'" & sKey & "' 변수가 이미 존재합니다", WorkName & " - 중복", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Loop
        gsStatus(Me, WorkName & "...")
        AddPropFields(WorkName & " ('" & sKey & "')", New String() {sKey})
    End Sub

    Private Sub PasteCodeSet()
        ' Takes one tab-separated clipboard row and passes it to ModifyExtensionDictCodeSet as
        ' values for the 공종, CODE, NAME, SIZE and UNIT keys.
        Dim WorkName = "공종/코드/명칭/규격/단위/수량 클립보드 내용 붙이기"
        Dim sClip = Clipboard.GetText()
        If String.IsNullOrWhiteSpace(sClip) Then
            Exit Sub
        End If

        ' Exactly six tab-separated fields are required. Any other count, such as a copy of seven
        ' cells, exits quietly.
        Dim arr = sClip.Split({vbTab}, StringSplitOptions.None)
        If arr Is Nothing OrElse arr.Length <> 6 Then
            Exit Sub
        End If

        Dim sWork = arr(0)
        ' Spaces are removed from the code before validation, so "AB 12" is checked as "AB12".
        ' Only an invalid code is reported to the user.
        Dim sCode = arr(1).Replace(" ", String.Empty)
        If Not Code.IsCode(sCode) Then
            MessageBox.Show("CODE 오류", WorkName)
            Exit Sub
        End If
        Dim sName = arr(2)
        Dim sSize = arr(3)
        Dim sUnit = arr(4)

        Dim valueList As New List(Of Admin.AutoCad.ExtDict.KeyValue) From {
            New Admin.AutoCad.ExtDict.KeyValue("공종", sWork, String.Empty),
            New Admin.AutoCad.ExtDict.KeyValue("CODE", sCode, String.Empty),
            New Admin.AutoCad.ExtDict.KeyValue("NAME", sName, String.Empty),
            New Admin.AutoCad.ExtDict.KeyValue("SIZE", sSize, String.Empty),
            New Admin.AutoCad.ExtDict.KeyValue("UNIT", sUnit, String.Empty)
        }
        ModifyExtensionDictCodeSet(valueList)
    End Sub

    ''' <summary>
    ''' Applies the same checks as PasteCodeSet without changing anything, so it reports whether the
    ''' clipboard holds a pasteable code row.
    ''' </summary>
    Private Function IsPasteCodeSetClipboard() As Boolean
        Dim sClip = Clipboard.GetText()
        If String.IsNullOrWhiteSpace(sClip) Then
            Return False
        End If

        Dim arr = sClip.Split({vbTab}, StringSplitOptions.None)
        If arr Is Nothing Then
            Return False
        End If
        If arr.Length <> 6 Then
            Return False
        End If

        Dim sCode = arr(1).Replace(" ", String.Empty)
        If Not Code.IsCode(sCode) Then
            Return False
        End If
        Return True
    End Function

    Private Sub mnuExtensionField_AddAtoK_Click(sender As Object, e As EventArgs) Handles mnuExtensionField_AddAtoK.Click
        ' Adds the eleven single-letter fields A to K. AddPropFields skips any letter that is
        ' already a column.
        Dim WorkName = "변수 추가(A~K)"
        Dim FieldNames As String()
        gsStatus(Me, WorkName & "...")
        FieldNames = New String() {"A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K"}
        AddPropFields(WorkName, FieldNames)
    End Sub

    Private Sub mnuExtensionField_AddUp_Click(sender As Object, e As EventArgs) Handles mnuExtensionField_AddUp.Click
        Dim WorkName = "변수 추가(입상)"
        Dim FieldNames As String()
        gsStatus(Me, WorkName & "...")
        FieldNames = New String() {"입상"}
        AddPropFields(WorkName, FieldNames)
    End Sub

    Private Sub mnuExtensionField_AddNameSet_Click(sender As Object, e As EventArgs) Handles mnuExtensionField_AddNameSet.Click
        ' Adds the six code-set fields, leaving any that already exist as they are.
        Dim WorkName = "변수 추가 공종/CODE/NAME/SIZE/UNIT/VALUE(&N)"
        Dim FieldNames As String()
        gsStatus(Me, WorkName & "...")
        FieldNames = New String() {"공종", "CODE", "NAME", "SIZE", "UNIT", "VALUE"}
        AddPropFields(WorkName, FieldNames)
    End Sub

    Private Sub AddPropFields(ByVal WorkName As String, ByVal FieldNames As String())
        Dim isAdded As Boolean
        ' Takes a snapshot of the header names once, then adds each missing field. Adding the name
        ' to the set also keeps a duplicate within FieldNames from creating two columns. Sorting,
        ' the completion status and resizing happen only if at least one column was added.
        Dim keyDict = GetKeyDict()
        For Each sField As String In FieldNames
            If Not keyDict.Contains(sField) Then
                AddField(sField)
                keyDict.Add(sField)
                isAdded = True
            End If
        Next
        If isAdded Then
            SortExtVarColumn()
            gsStatus(Me, WorkName & " 완료")
            ResizeGridAuto()
        End If
    End Sub

    Private Sub EditPropFields(ByVal ExtValueList As List(Of Admin.AutoCad.ExtDict.KeyValue))
        ' Applies each key/value pair to the selected rows in turn, then resizes the grid once at
        ' the end.
        For Each kv As Admin.AutoCad.ExtDict.KeyValue In ExtValueList
            EditField(kv.Key, kv.Value)
        Next
        ResizeGridAuto()
    End Sub

    Private Sub EditField(ByVal FieldName As String, ByVal Value As String)
        ' The column is found by header text, and the edit covers only the selected rows (All =
        ' False).
        Dim iCol = gfGridCol(grdList, FieldName)
        ModifyExtensionDict(iCol, Value, False)
    End Sub

    Private Function GetKeyDict() As HashSet(Of String)
        ' Collects header texts from the first non-fixed column up to Cols - FixedCols. For
        ' example, with 10 columns and 1 fixed column it reads columns 1 through 9.
        Dim iStart = grdList.FixedCols
        Dim iEnd = grdList.Cols - iStart
        Dim keyDict As New HashSet(Of String)
        For iCol As Integer = iStart To iEnd
            Dim sKey = grdList.TextMatrix(0, iCol)
            If Not keyDict.Contains(sKey) Then
                keyDict.Add(sKey)
            End If
        Next
        Return keyDict
    End Function

    Private Sub SortExtVarColumn()
        Dim keyList As New List(Of String)
        ' Reads the extension headers from _ColStartExtension onward and sorts them with the
        ' default string comparer.
        For iCol As Integer = _ColStartExtension To grdList.Cols - grdList.FixedCols
            keyList.Add(grdList.TextMatrix(0, iCol))
        Next
        keyList.Sort()

        ' Moves each sorted key to the next position, starting at _ColStartExtension. The column
        ' is looked up again each time because every ColPosition move shifts the others; for
        ' example, SIZE, CODE, A become A, CODE, SIZE.
        Dim iPos = _ColStartExtension - 1
        For Each sKey As String In keyList
            iPos += 1
            Dim iCol = GetCol(sKey)
            If iCol <> -1 Then
                grdList.ColPosition(iCol) = iPos
            End If
        Next
    End Sub

    Private Function GetCol(ByVal FieldName As String) As Integer
        ' Returns the first column whose header text equals FieldName exactly, or -1 when none
        ' does.
        Dim iStart = grdList.FixedCols
        Dim iEnd = grdList.Cols - iStart
        For iCol As Integer = iStart To iEnd
            If grdList.TextMatrix(0, iCol) = FieldName Then
                Return iCol
            End If
        Next
        Return -1
    End Function

    Private Sub AddField(ByVal FieldName As String)
        ' The new column takes the old column count as its index; with 8 columns it becomes column
        ' 8 once Cols grows to 9.
        Dim iCol = grdList.Cols
        grdList.Cols = grdList.Cols + 1
        grdList.TextMatrix(0, iCol) = FieldName
        ' The header Data is what ModifyExtensionDict and the delete handler read as the key, so
        ' it must hold the same name as the header text.
        grdList.Cell(CellPropertySettings.flexcpData, 0, iCol) = FieldName
        grdList.Cell(CellPropertySettings.flexcpBackColor, 0, iCol) = Color.Gold
        grdList.ColData(iCol) = True
        grdList.ColAlignment(iCol) = AlignmentSettings.flexAlignLeftCenter
        ' Seeds the new key with an empty value on every row's entity, not just the selected ones.
        ModifyExtensionDict(iCol, String.Empty, True)
    End Sub

    Private Function IsThereKey(ByVal Key As String) As Boolean
        ' Scans the same header range as GetCol, so it gives the same answer as GetCol(Key) <> -1.
        Dim iStart = grdList.FixedCols
        Dim iEnd = grdList.Cols - iStart
        For iCol As Integer = iStart To iEnd
            If grdList.TextMatrix(0, iCol) = Key Then
                Return True
            End If
        Next
        Return False
    End Function

    Private Sub mnuExtensionField_Delete_Click(sender As Object, e As EventArgs) Handles mnuExtensionField_Delete.Click
        ' Deletes the key of the current column. The grid column is removed only when
        ' DeleteExtensionField reports success, so a failed delete leaves the grid unchanged.
        Dim iCol = grdList.Col
        Dim sKey = CStr(grdList.Cell(CellPropertySettings.flexcpData, 0, iCol))
        If DeleteExtensionField(sKey) Then
            grdList.ColumnCollection.Remove(iCol)
        End If
    End Sub

End Class
End Namespace
