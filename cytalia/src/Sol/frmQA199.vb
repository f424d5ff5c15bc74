' Runs up to six drawing post-processing steps in the active AutoCAD document. Each step is
' switched on or off by a checkbox row in grdList, and its state is remembered in the registry
' under SOLNETAPI. The constructor wires the base form's Case* events to the handlers here:
' CaseInitGrid builds the rows from saved settings, CaseSaveOption writes them back, and CaseRun
' walks rows 1 to 6 in a fixed order. Each enabled step gathers ObjectIds with a SelectAll filter
' on DXF layer, type or block-name codes, can narrow them to the area picked in tscWorkArea, and
' hands them to a RalriLia command object. Grid row order, registry keys and CaseRun steps are all
' addressed by row number, so they must stay aligned.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports C1.Win.C1FlexGrid.Classic

Namespace Sol

    ''' <summary>
    ''' Builds on frmQAToolBase, which supplies grdList, tscWorkArea, _SolAreaList, the menus, the
    ''' status and progress helpers and the Case* events handled here.
    ''' </summary>
    Public Class frmQA199
        Inherits frmQAToolBase

        ''' <summary>
        ''' Registry value names for the checkbox rows: _REG_KEY_n is read and written for grid row
        ''' n, so the numbering must match the AddItem order in CaseInitGrid.
        ''' </summary>
        Private Const _REG_KEY_1 As String = "ConcatLines"
        Private Const _REG_KEY_2 As String = "BlockCenterTakeLine"
        Private Const _REG_KEY_3 As String = "DrawHeadCapLine"
        Private Const _REG_KEY_4 As String = "PipeAutoInsert"
        Private Const _REG_KEY_5 As String = "SplitLinebyPipe"
        Private Const _REG_KEY_6 As String = "ChangePipeAttachLayerInBlock"

        ''' <summary>
        ''' Labels shown in column 2 of each row; CaseRun also passes the matching label to gsStatus
        ''' just before that step's check.
        ''' </summary>
        Private Const _CommandName1 As String = "설비 라인 자동 그리기"
        Private Const _CommandName2 As String = "블록에 걸쳐있는 라인 중심으로 당기기(축척확장)"
        Private Const _CommandName3 As String = "헤드 캡 선 그리기"
        Private Const _CommandName4 As String = "자동 관부속 블록 심기"
        Private Const _CommandName5 As String = "설비 관부속으로 선 분할하기"
        Private Const _CommandName6 As String = "블록 안의 관부속 번호 바꾸기"

        ''' <summary>
        ''' Passes the command class name to the base form, then subscribes this form's handlers to
        ''' the base form's lifecycle events.
        ''' </summary>
        Public Sub New(ByVal CommandClassName As String)
            MyBase.New(CommandClassName)

            _NoBlockIcon = True

            'Set Image Size according to Scaling Factor
            Prinevik.PrinevikGeneral.SetImageSizeScale(MyBase.Controls)

            ' Each Case* handler runs only when the base form raises the matching event, so these
            ' subscriptions are how this form supplies its grid, options and Run behaviour.
            AddHandler MyBase.CaseInit, AddressOf Me.CaseInit
            AddHandler MyBase.CaseLoadFormSize, AddressOf Me.CaseLoadFormSize
            AddHandler MyBase.CaseSaveFormSize, AddressOf Me.CaseSaveFormSize
            AddHandler MyBase.CaseLoadOption, AddressOf Me.CaseLoadOption
            AddHandler MyBase.CaseSaveOption, AddressOf Me.CaseSaveOption
            AddHandler MyBase.CaseInitGrid, AddressOf Me.CaseInitGrid
            AddHandler MyBase.CaseRun, AddressOf Me.CaseRun
        End Sub

        ''' <summary>
        ''' Clears three base-form flags and hides the option menus; this tool has no extra options
        ''' beyond the checkbox rows.
        ''' </summary>
        Private Sub CaseInit(ByVal s As Object, ByVal e As System.EventArgs)
            _IsMutiEdit = False

            _IsCellDown = False

            _IsSelectAuto = False

            mnuWorkAfterOption.Visible = False
            mnuOption.Visible = False

        End Sub

        ''' <summary>
        ''' Restores the saved form size through the shared form module.
        ''' </summary>
        Private Sub CaseLoadFormSize(ByVal s As Object, ByVal e As System.EventArgs)
            psLoadFormSize(Me) 'Call the routine to load Form Size   Common module - gs_Form

            ' Runs after the saved size is loaded, so it acts on the restored geometry rather than
            ' on the designer defaults.
            cytalia.Common.Windows.Form.EnsureVisible(Me)
        End Sub

        Private Sub CaseSaveFormSize(ByVal s As Object, ByVal e As System.EventArgs)
            psSaveFormSize(Me) 'Call the routine to save Form Size    Common module - gs_Form
        End Sub

        ''' <summary>
        ''' Left empty because the saved checkbox states are read in CaseInitGrid, where they are
        ''' needed to fill the rows.
        ''' </summary>
        Private Sub CaseLoadOption(ByVal s As Object, ByVal e As System.EventArgs)

        End Sub

        ''' <summary>
        ''' Row r, column 1 is stored under _REG_KEY_r in the section named after the form. CBool
        ''' turns the cell text into a Boolean and CStr stores it as text, which CaseInitGrid reads
        ''' back with CBool.
        ''' </summary>
        Private Sub CaseSaveOption(ByVal s As Object, ByVal e As System.EventArgs)
            SaveSetting("SOLNETAPI", Me.Name, _REG_KEY_1, CStr(CBool(grdList.TextMatrix(1, 1))))
            SaveSetting("SOLNETAPI", Me.Name, _REG_KEY_2, CStr(CBool(grdList.TextMatrix(2, 1))))
            SaveSetting("SOLNETAPI", Me.Name, _REG_KEY_3, CStr(CBool(grdList.TextMatrix(3, 1))))
            SaveSetting("SOLNETAPI", Me.Name, _REG_KEY_4, CStr(CBool(grdList.TextMatrix(4, 1))))
            SaveSetting("SOLNETAPI", Me.Name, _REG_KEY_5, CStr(CBool(grdList.TextMatrix(5, 1))))
            SaveSetting("SOLNETAPI", Me.Name, _REG_KEY_6, CStr(CBool(grdList.TextMatrix(6, 1))))
        End Sub

        ''' <summary>
        ''' Builds a header row plus one checkbox row per command, taking each checkbox state from
        ''' the registry.
        ''' </summary>
        Private Sub CaseInitGrid(ByVal s As Object, ByVal e As System.EventArgs)
            'Draw Gridlines   (0 - invisible)
            grdList.Redraw = RedrawSettings.flexRDNone         'True - Only for AddItem method in VB
            grdList.ExplorerBar = 0        'Moving Columns and Rows off
            grdList.ExtendLastCol = True '마지막 줄 채우기
            'Grid Layout

            ''Setup FlexGrid
            grdList.Cols = 3
            grdList.Rows = 1
            '    Grid Bar Assign
            grdList.FixedCols = 1
            ' With one fixed row, Rows = FixedRows keeps only the header, so the six AddItem calls
            ' fill rows 1 to 6, the rows CaseRun and CaseSaveOption read.
            grdList.FixedRows = 1

            'Default Row Number
            grdList.Rows = grdList.FixedRows   '소스 구분선

            'Column Alignment
            grdList.ColAlignment(1) = AlignmentSettings.flexAlignCenterCenter
            grdList.ColAlignment(2) = AlignmentSettings.flexAlignLeftCenter

            'Assign Column Label
            grdList.TextMatrix(0, 1) = _CONST_WORK
            grdList.TextMatrix(0, 2) = _CONST_COMMAND

            'Load saved option from registry setting 
            grdList.ColDataType(1) = GetType(Boolean)

            ' Defaults apply when no value is saved yet: rows 1, 4 and 5 start ticked and rows 2,
            ' 3 and 6 start clear. Column 1 was typed Boolean just above, so these values appear
            ' as checkboxes.
            Dim iConcatLines As Boolean = CBool(GetSetting("SOLNETAPI", Me.Name, _REG_KEY_1, CStr(True)))
            Dim iBlockCenterTakeLine As Boolean = CBool(GetSetting("SOLNETAPI", Me.Name, _REG_KEY_2, CStr(False)))
            Dim iDrawHeadCapLine As Boolean = CBool(GetSetting("SOLNETAPI", Me.Name, _REG_KEY_3, CStr(False)))
            Dim iPipeAutoInsert As Boolean = CBool(GetSetting("SOLNETAPI", Me.Name, _REG_KEY_4, CStr(True)))
            Dim iSplitLinebyPipe As Boolean = CBool(GetSetting("SOLNETAPI", Me.Name, _REG_KEY_5, CStr(True)))
            Dim iChangePipeAttachLayerInBlock As Boolean = CBool(GetSetting("SOLNETAPI", Me.Name, _REG_KEY_6, CStr(False)))

            'Assign combobox value
            grdList.AddItem("1" & vbTab & iConcatLines & vbTab & _CommandName1)
            ' Each AddItem string is split on vbTab into the row-number label, the checkbox state
            ' and the command name, filling columns 0 to 2 in that order.
            grdList.AddItem("2" & vbTab & iBlockCenterTakeLine & vbTab & _CommandName2)
            grdList.AddItem("3" & vbTab & iDrawHeadCapLine & vbTab & _CommandName3)
            grdList.AddItem("4" & vbTab & iPipeAutoInsert & vbTab & _CommandName4)
            grdList.AddItem("5" & vbTab & iSplitLinebyPipe & vbTab & _CommandName5)
            grdList.AddItem("6" & vbTab & iChangePipeAttachLayerInBlock & vbTab & _CommandName6)

            'Size of Grid and Column
            grdList.ColWidth(0) = gCOLWIDTH
            ' Sizes only data columns 1 and 2 to their contents; column 0 keeps the shared
            ' gCOLWIDTH.
            grdList.AutoSizeCols(1, grdList.Cols - 1, 0)

            ' Redraw was switched off at the top so the rows are built without repainting; turning
            ' it back on shows the finished grid in one pass.
            grdList.Redraw = RedrawSettings.flexRDDirect

        End Sub

        ''' <summary>
        ''' Runs each ticked step in row order, updating status and progress as it goes. e.Bool
        ''' tells the base form whether the whole pass finished.
        ''' </summary>
        Private Sub CaseRun(ByVal s As Object, ByVal e As BoolEventArgs)

            ' Get the editor object...
            Dim oEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

            gsProgress(Me, 0)
            ' Grid repainting stays locked for the whole run and is released in Finally, even when
            ' a step throws.
            grdList.Redraw = RedrawSettings.flexRDNone     ' Lock

            Dim iCnt = 0
            Dim CmdCnt As Integer
            Dim ChkCnt As Integer
            Try

                ' Fixed progress increment per step. The bar is set to iCnt * 17 before each
                ' step's check, for example 17 before step 1 and 85 before step 5; Finally then
                ' sets it to 100.
                CmdCnt = 17

                iCnt += 1
                gsStatus(Me, _CommandName1)
                gsProgress(Me, (iCnt * CmdCnt))

                ChkCnt += 1
                ' ChkCnt is the grid row, so step n reads row n, column 1, and the cell text is
                ' converted to Boolean implicitly. Each step re-selects entities when it runs, so
                ' it sees the drawing as earlier steps left it.
                If grdList.TextMatrix(ChkCnt, 1) Then
                    Call AfterWork_ConcatBlockAndLines()
                End If

                iCnt += 1
                gsStatus(Me, _CommandName2)
                gsProgress(Me, (iCnt * CmdCnt))

                ChkCnt += 1
                ' Row 2 gates the step that passes its line list to
                ' OutlineToCenter_AtLockDocument.
                If grdList.TextMatrix(ChkCnt, 1) Then
                    Call AfterWork_BlockCenterTakeLine()
                End If

                iCnt += 1
                gsStatus(Me, _CommandName3)
                gsProgress(Me, (iCnt * CmdCnt))

                ChkCnt += 1
                ' Row 3 gates the head-cap line step, which uses GetSelection_AfterWork3.
                If grdList.TextMatrix(ChkCnt, 1) Then
                    Call AfterWork_DrawHeadCapLine()
                End If

                iCnt += 1
                gsStatus(Me, _CommandName4)
                gsProgress(Me, (iCnt * CmdCnt))

                ChkCnt += 1
                ' Row 4 gates the step that takes separate line and block lists and writes blocks
                ' at line end points.
                If grdList.TextMatrix(ChkCnt, 1) Then
                    Call AfterWork_PipeAutoInsert()
                End If

                iCnt += 1
                gsStatus(Me, _CommandName5)
                gsProgress(Me, (iCnt * CmdCnt))

                ChkCnt += 1
                ' Row 5 gates the line-splitting step; it collects the same kind of lists as row
                ' 4, but afresh, after row 4 has run.
                If grdList.TextMatrix(ChkCnt, 1) Then
                    Call AfterWork_SplitLineByPipe()
                End If

                iCnt += 1
                gsStatus(Me, _CommandName6)
                gsProgress(Me, (iCnt * CmdCnt))

                ChkCnt += 1
                ' Row 6 gates the last step, which works on block references only.
                If grdList.TextMatrix(ChkCnt, 1) Then
                    Call AfterWork_ChangePipeAttachLayerInBlock()
                End If

                gsStatus(Me, "완료")

                ' Set only when all six checks completed without an exception.
                e.Bool = True

            Catch ex As Exception
                ' An exception from any step skips the remaining steps and shows the message in
                ' the status bar. Exit Sub still runs the Finally block.
                gsStatus(Me, "오류! " & ex.Message)
                Exit Sub
            Finally
                ' Runs on success and failure alike, so the bar ends at 100, the editor screen is
                ' refreshed and the grid lock from the start is released.
                gsProgress(Me, 100)
                oEditor.UpdateScreen()
                grdList.Redraw = RedrawSettings.flexRDDirect
            End Try

        End Sub
        ''' <summary>
        ''' Step 1 gathers matches of GetSelection_AfterWork1 inside the chosen area. Nothing (a
        ''' failed selection or an error) and an empty list both end the step without calling the
        ''' command.
        ''' </summary>
        Private Sub AfterWork_ConcatBlockAndLines()

            Dim LineList As List(Of ObjectId)

            LineList = Me.GetObjectIdList_AfterWork1_2_3_6(tscWorkArea.SelectedIndex, 1) 'before Run
            If LineList Is Nothing OrElse LineList.Count = 0 Then Exit Sub
            'function
            Dim oConcatLine As New RalriLia.cCmd_ConcatLine()
            Call oConcatLine.ConcatBlockAndLines_AtLockDocument(LineList, True)
            '-----------------------------------

        End Sub
        ''' <summary>
        ''' Step 2 uses index 2, which selects lines, lightweight polylines and block references on
        ''' the numbered layers.
        ''' </summary>
        Private Sub AfterWork_BlockCenterTakeLine()

            Dim LineList As List(Of ObjectId)

            LineList = Me.GetObjectIdList_AfterWork1_2_3_6(tscWorkArea.SelectedIndex, 2) 'before Run
            If LineList Is Nothing OrElse LineList.Count = 0 Then Exit Sub
            'function
            Dim oBlockContact As New RalriLia.cCmd_BlockContact()
            Call oBlockContact.OutlineToCenter_AtLockDocument(LineList, True, True)
            '-----------------------------------

        End Sub
        ''' <summary>
        ''' Step 3 uses index 3, which selects lines on layer -0001 together with block references
        ''' on the numbered or -Sol-E1 layers.
        ''' </summary>
        Private Sub AfterWork_DrawHeadCapLine()

            Dim LineList As List(Of ObjectId)

            LineList = Me.GetObjectIdList_AfterWork1_2_3_6(tscWorkArea.SelectedIndex, 3) 'before Run
            If LineList Is Nothing OrElse LineList.Count = 0 Then Exit Sub
            'function
            Dim oConcatLine As New RalriLia.cCmd_ConcatLine()
            Call oConcatLine.DrawHeadCapLine_AtLockDocument(LineList, True)
            '-----------------------------------

        End Sub
        ''' <summary>
        ''' Step 4 needs lines and blocks in separate lists, so it uses the ByRef variant, which
        ''' fills the two new lists in place.
        ''' </summary>
        Private Sub AfterWork_PipeAutoInsert()

            Dim LineList As New List(Of ObjectId)
            Dim BlockList As New List(Of ObjectId)

            'Add Items & Matching Name
            '4. 자동 관부속 블록 심기

            Call Me.GetObjectIdList_AfterWork4_5(tscWorkArea.SelectedIndex, LineList, BlockList) 'before Run

            ' The block list may be empty, but with no lines in the area nothing is written.
            If LineList.Count = 0 Then Exit Sub
            'function
            Dim oCmd_PipeAttachWriteBlock = New RalriLia.cCmd_PipeAttachWriteBlock()
            Call oCmd_PipeAttachWriteBlock.WriteAtLineEndPoint_AtLockDocument(LineList, BlockList, True, True)
            '-----------------------------------
        End Sub
        Private Sub AfterWork_SplitLineByPipe()

            Dim LineList As New List(Of ObjectId)
            Dim BlockList As New List(Of ObjectId)

            'Add Items & Matching Name
            '5. 설비 관부속으로 선 분할하기
            Call Me.GetObjectIdList_AfterWork4_5(tscWorkArea.SelectedIndex, LineList, BlockList) 'before Run

            ' Same early exit as step 4: no lines means no split, whatever blocks were found.
            If LineList.Count = 0 Then Exit Sub
            'function
            Dim oCmd_SplitLineByPipeAttach = New RalriLia.cCmd_SplitLineByPipeAttach()
            Call oCmd_SplitLineByPipeAttach.SplitLine_AtCallQATool(LineList, BlockList)
            '-----------------------------------
        End Sub
        ''' <summary>
        ''' Step 6 passes index 5, which selects GetSelection_AfterWork5: block references on the
        ''' numbered or -Sol-E1 layers.
        ''' </summary>
        Private Sub AfterWork_ChangePipeAttachLayerInBlock()
            '6. 블록 안의 관부속 번호 바꾸기

            Dim LineList As List(Of ObjectId)

            LineList = Me.GetObjectIdList_AfterWork1_2_3_6(tscWorkArea.SelectedIndex, 5) 'before Run
            If LineList Is Nothing OrElse LineList.Count = 0 Then Exit Sub
            'function
            Dim oConcatLine As New RalriLia.cCmd_ConcatLine()
            Call oConcatLine.ChangePipeAttachLayerInBlock_AtLockDocument(LineList, True)
            '-----------------------------------

        End Sub
        ''' <summary>
        ''' Maps a step index to one of the selection filters and returns the matching ObjectIds.
        ''' When AreaComboIndex is not 0, only entities inside the chosen area are kept. Returns
        ''' Nothing when the index is unknown, nothing matched or an outer error occurred.
        ''' </summary>
        Private Function GetObjectIdList_AfterWork1_2_3_6(ByVal AreaComboIndex As Integer, Index As Integer) As List(Of ObjectId)

            Try
                Dim oEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                Dim oSelections As SelectionSet
                ' Index 4 and any value other than 1, 2, 3 or 5 fall to Case Else and yield
                ' Nothing, which callers treat like an empty result.
                Select Case Index

                    Case 1 '1. 설비 라인 자동 그리기
                        oSelections = Me.GetSelection_AfterWork1(oEditor)
                    Case 2 '2. 블록에 걸쳐있는 라인 중심으로 당기기(축척확장)
                        oSelections = Me.GetSelection_AfterWork2(oEditor)
                    Case 3 '3. 헤드 캡 선 그리기
                        oSelections = Me.GetSelection_AfterWork3(oEditor)
                    Case 5 '5. 블록 안의 관부속 번호 바꾸기
                        oSelections = Me.GetSelection_AfterWork5(oEditor)
                    Case Else
                        Return Nothing
                End Select

                If oSelections Is Nothing Then Return Nothing

                Dim ObjectIdList As New List(Of ObjectId)

                ' Entities are opened only for read to measure them; the transaction is never
                ' committed, so the drawing is not changed here.
                Using tr As Transaction = oEditor.Document.Database.TransactionManager.StartTransaction

                    Try
                        Dim targetArea As Admin.AutoCad.SolAreaBox
                        Dim IsAllArea As Boolean
                        ' Combo entry 0 means the whole drawing, and entry k uses _SolAreaList(k -
                        ' 1); for example, combo index 1 uses the first saved area. An index past
                        ' the list's end throws, and the inner handler catches it.
                        If AreaComboIndex = 0 Then  '전체영역
                            IsAllArea = True
                        Else
                            Dim sourceArea As Admin.AutoCad.SolAreaBox = Me._SolAreaList(AreaComboIndex - 1)
                            ' Copies only the corners of the chosen area into a new box with an
                            ' empty name.
                            targetArea = New Admin.AutoCad.SolAreaBox(sourceArea.MinPoint, sourceArea.MaxPoint, String.Empty)
                        End If

                        For Each oSelect As SelectedObject In oSelections
                            Dim oentity As Entity = DirectCast(tr.GetObject(oSelect.ObjectId, OpenMode.ForRead), Entity)

                            ' In whole-drawing mode no extents are computed and every selected
                            ' entity is kept.
                            If Not IsAllArea Then
                                Dim ptMin As Point3d
                                Dim ptMax As Point3d
                                Try
                                    ' An entity whose extents cannot be computed is skipped rather
                                    ' than ending the loop.
                                    Dim extents As Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(oentity)
                                    ptMin = extents.MinPoint
                                    ptMax = extents.MaxPoint
                                Catch ex As Exception
                                    Continue For
                                End Try
                                ' The entity is kept only if gfIsContainBoxBox accepts the area
                                ' corners, passed first, against the entity's extents, passed
                                ' second.
                                If Not RalriLia.RalriLiaGeometry.gfIsContainBoxBox(targetArea.MinPoint, targetArea.MaxPoint, ptMin, ptMax) Then Continue For
                            End If

                            ObjectIdList.Add(oentity.ObjectId)
                        Next
                    Catch ex As Exception
                        ' An error inside the loop is shown in a message box, and the ids gathered
                        ' before it are still returned.
                        MessageBox.Show(ex.Message)
                    End Try
                End Using

                Return ObjectIdList
            Catch ex As Exception
                ' Failures before the transaction, such as having no active document, are reported
                ' in the status bar, and Nothing is returned.
                gsStatus(Me, ex.Message)
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Fills the caller's LineList with lines and BlockList with -Sol-E1 block references,
        ''' applying the same area rule as GetObjectIdList_AfterWork1_2_3_6. The lists are appended
        ''' to, never replaced.
        ''' </summary>
        Private Sub GetObjectIdList_AfterWork4_5(ByVal AreaComboIndex As Integer, ByRef LineList As List(Of ObjectId), ByRef BlockList As List(Of ObjectId))

            Try
                Dim oEditor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
                Dim oSelectionLine, oSelectedBlock As SelectionSet

                ' With no matching lines, the lists stay as the caller created them and the block
                ' query is skipped.
                oSelectionLine = GetSelection_SolTypeLine(oEditor)
                If oSelectionLine Is Nothing Then Exit Sub
                ' Blocks are optional: Nothing here just leaves BlockList untouched.
                oSelectedBlock = GetSelection_SolE1Block(oEditor)

                Using tr As Transaction = oEditor.Document.Database.TransactionManager.StartTransaction
                    Try
                        Dim targetArea As Admin.AutoCad.SolAreaBox
                        Dim IsAllArea As Boolean
                        If AreaComboIndex = 0 Then  '전체영역
                            IsAllArea = True
                        Else
                            Dim sourceArea As Admin.AutoCad.SolAreaBox = Me._SolAreaList(AreaComboIndex - 1)
                            targetArea = New Admin.AutoCad.SolAreaBox(sourceArea.MinPoint, sourceArea.MaxPoint, String.Empty)
                        End If

                        For Each oSelect As SelectedObject In oSelectionLine
                            ' The DirectCast to Line is backed by the selection filter, which
                            ' accepts only the Line type.
                            Dim oentity As Line = DirectCast(tr.GetObject(oSelect.ObjectId, OpenMode.ForRead), Line)

                            If Not IsAllArea Then
                                Dim ptMin As Point3d
                                Dim ptMax As Point3d
                                Try
                                    ' Lines are measured by their own GeometricExtents, while the
                                    ' blocks below use GeometryExtentsBestFit.
                                    ptMin = oentity.GeometricExtents.MinPoint
                                    ptMax = oentity.GeometricExtents.MaxPoint
                                Catch ex As Exception
                                    Continue For
                                End Try
                                If Not RalriLia.RalriLiaGeometry.gfIsContainBoxBox(targetArea.MinPoint, targetArea.MaxPoint, ptMin, ptMax) Then Continue For
                            End If
                            LineList.Add(oentity.ObjectId)
                        Next

                        If oSelectedBlock IsNot Nothing Then
                            For Each oSelect As SelectedObject In oSelectedBlock
                                ' The DirectCast to BlockReference relies on the Insert type test
                                ' in GetSelection_SolE1Block.
                                Dim oentity As BlockReference = DirectCast(tr.GetObject(oSelect.ObjectId, OpenMode.ForRead), BlockReference)

                                If Not IsAllArea Then
                                    Dim ptMin As Point3d
                                    Dim ptMax As Point3d
                                    Try
                                        Dim extents As Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(oentity)
                                        ptMin = extents.MinPoint
                                        ptMax = extents.MaxPoint
                                    Catch ex As Exception
                                        Continue For
                                    End Try
                                    If Not RalriLia.RalriLiaGeometry.gfIsContainBoxBox(targetArea.MinPoint, targetArea.MaxPoint, ptMin, ptMax) Then Continue For
                                End If
                                BlockList.Add(oentity.ObjectId)
                            Next
                        End If

                    Catch ex As Exception
                        ' As in the other gatherer, an error is shown in a message box, and the
                        ' ids already added stay in both lists.
                        MessageBox.Show(ex.Message)
                    End Try
                End Using

            Catch ex As Exception
                gsStatus(Me, ex.Message)
            End Try
        End Sub
        ''' <summary>
        ''' Selects every Line, Arc, Circle or block reference (DXF type Insert) whose layer (DXF
        ''' code 8) matches '-####', where each # stands for one digit. For example, layer '-0123'
        ''' matches, but '-12' or 'A-0123' do not. The -4 entries open and close the logical groups.
        ''' </summary>
        Private Function GetSelection_AfterWork1(ByVal Editor As Editor) As SelectionSet

            Dim tvs(8) As TypedValue

            tvs(0) = New TypedValue(-4, "<and")
            tvs(1) = New TypedValue(8, "-####")

            tvs(2) = New TypedValue(-4, "<or")
            tvs(3) = New TypedValue(0, "Line")
            tvs(4) = New TypedValue(0, "Arc")
            tvs(5) = New TypedValue(0, "Circle")
            tvs(6) = New TypedValue(0, "Insert")
            tvs(7) = New TypedValue(-4, "or>")

            tvs(8) = New TypedValue(-4, "and>")

            Dim capFilter As SelectionFilter = New SelectionFilter(tvs)

            '//This returns all entities that match the specified filter in the ModelSpace
            Dim psr As PromptSelectionResult = Editor.SelectAll(capFilter)

            ' A non-OK status and an empty set both become Nothing, so callers need only one
            ' Nothing check.
            If psr.Status = PromptStatus.OK Then

                If psr.Value.Count = 0 Then
                    Return Nothing

                Else
                    Return psr.Value
                End If

            Else
                Return Nothing
            End If

        End Function
        ''' <summary>
        ''' Selects the union of two groups: Line entities on layer -0001 exactly, and block
        ''' references on a layer matching '-####' or named -Sol-E1. For example, a line on -0002 is
        ''' left out, while a block on -0002 is kept.
        ''' </summary>
        Private Function GetSelection_AfterWork3(ByRef Editor As Editor) As SelectionSet


            '//Set the Filtering Condition.
            Dim tvs(12) As TypedValue
            '-------------Head Queation Line-------------
            tvs(0) = New TypedValue(-4, "<or") '트랙터가 하나라도 걸리면 정답

            tvs(1) = New TypedValue(-4, "<and") '괄호 시작

            'clear주석을 제외한 주석이 아닌 선
            tvs(2) = New TypedValue(8, "-0001")
            tvs(3) = New TypedValue(0, "Line")

            'clear주석을 제외한 주석이 아닌 특수표시선
            tvs(4) = New TypedValue(-4, "and>")

            '-------------Head Queation Block-------------
            tvs(5) = New TypedValue(-4, "<and") '괄호 시작

            '객체종류가 BlockReference
            tvs(6) = New TypedValue(0, "Insert")

            '속해잇는 원의 레이어가 간이배관, 조경에 속한다.
            tvs(7) = New TypedValue(-4, "<or")
            ' Inside the block group, either layer test is enough, because both sit in the same
            ' <or group.
            tvs(8) = New TypedValue(8, "-####")
            tvs(9) = New TypedValue(8, "-Sol-E1")
            tvs(10) = New TypedValue(-4, "or>")

            'clear주석을 제외한 주석이 아닌 특수표시선
            tvs(11) = New TypedValue(-4, "and>")

            '-------------Final-------------  끝
            tvs(12) = New TypedValue(-4, "or>")
            Dim capFilter As SelectionFilter = New SelectionFilter(tvs)


            '//This Method return all entities that match the specified filter
            '//in the ModelSpace
            Dim psr As PromptSelectionResult = Editor.SelectAll(capFilter)

            If psr.Status = PromptStatus.OK Then

                If psr.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return psr.Value
                End If
            Else
                Return Nothing
            End If

        End Function
        ''' <summary>
        ''' Selects lines, lightweight polylines and block references whose layer matches the
        ''' four-digit pattern '-####'.
        ''' </summary>
        Private Function GetSelection_AfterWork2(ByRef Editor As Editor) As SelectionSet

            '//Set the Filtering Condition.
            Dim tvs(7) As TypedValue
            '-------------Head Queation Block-------------
            tvs(0) = New TypedValue(-4, "<and") '괄호 시작

            'clear주석을 제외한 주석이 아닌 선
            tvs(1) = New TypedValue(8, "-####")

            '객체종류가 Point이면서 속해잇는 원의 레이어가 간이배관, 조경에 속한다.
            tvs(2) = New TypedValue(-4, "<or")
            tvs(3) = New TypedValue(0, "Line")
            tvs(4) = New TypedValue(0, "LWPolyline")
            tvs(5) = New TypedValue(0, "Insert")
            tvs(6) = New TypedValue(-4, "or>")

            'clear주석을 제외한 주석이 아닌 특수표시선
            tvs(7) = New TypedValue(-4, "and>")

            Dim capFilter As SelectionFilter = New SelectionFilter(tvs)


            '//This Method return all entities that match the specified filter
            '//in the ModelSpace
            Dim psr As PromptSelectionResult = Editor.SelectAll(capFilter)

            If psr.Status = PromptStatus.OK Then

                If psr.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return psr.Value
                End If
            Else
                Return Nothing
            End If

        End Function
        ''' <summary>
        ''' Selects block references whose layer either matches '-####' or is exactly -Sol-E1. The
        ''' &lt;or group sits inside the &lt;and, so the type test applies to both layer choices.
        ''' </summary>
        Private Function GetSelection_AfterWork5(ByRef Editor As Editor) As SelectionSet

            '//Set the Filtering Condition.
            'SelectionFilter
            Dim tvs(6) As TypedValue
            tvs(0) = New TypedValue(-4, "<and")
            tvs(1) = New TypedValue(-4, "<or")
            tvs(2) = New TypedValue(8, "-####")
            tvs(3) = New TypedValue(8, "-Sol-E1")
            tvs(4) = New TypedValue(-4, "or>")
            tvs(5) = New TypedValue(0, "Insert")
            tvs(6) = New TypedValue(-4, "and>")

            Dim capFilter As SelectionFilter = New SelectionFilter(tvs)


            Dim psr As PromptSelectionResult = Editor.SelectAll(capFilter)

            If psr.Status = PromptStatus.OK Then

                If psr.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return psr.Value
                End If

            Else
                Return Nothing
            End If

        End Function
        ''' <summary>
        ''' Selects Line entities on layers matching '-####'; this is the line source for steps 4
        ''' and 5.
        ''' </summary>
        Private Function GetSelection_SolTypeLine(ByRef Editor As Editor) As SelectionSet

            '//Set the Filtering Condition.
            Dim tvs(3) As TypedValue

            tvs(0) = New TypedValue(-4, "<and")
            tvs(1) = New TypedValue(8, "-####")
            tvs(2) = New TypedValue(0, "Line")
            tvs(3) = New TypedValue(-4, "and>")


            Dim capFilter As SelectionFilter = New SelectionFilter(tvs)

            '//This Method return all entities that match the specified filter
            '//in the ModelSpace
            Dim psr As PromptSelectionResult = Editor.SelectAll(capFilter)

            ' Folds the status check and the empty check into one test, with the same result as
            ' the other selectors.
            If psr.Status = PromptStatus.OK AndAlso psr.Value.Count <> 0 Then

                Return psr.Value

            Else
                Return Nothing
            End If

        End Function 'Try Supressed
        ''' <summary>
        ''' Filters on DXF code 2, the block name, not the layer: it finds every reference to the
        ''' block named -Sol-E1 on any layer, unlike the layer tests on -Sol-E1 in the other
        ''' filters.
        ''' </summary>
        Private Function GetSelection_SolE1Block(ByRef Editor As Editor) As SelectionSet

            '//Set the Filtering Condition.

            Dim tvs(3) As TypedValue
            tvs(0) = New TypedValue(-4, "<and")
            tvs(1) = New TypedValue(2, "-Sol-E1")
            tvs(2) = New TypedValue(0, "Insert")
            tvs(3) = New TypedValue(-4, "and>")

            Dim capFilter As SelectionFilter = New SelectionFilter(tvs)

            Dim psr As PromptSelectionResult = Editor.SelectAll(capFilter)

            ' A non-OK status or an empty set returns Nothing, which the caller treats as having
            ' no blocks.
            If psr.Status = PromptStatus.OK Then

                If psr.Value.Count = 0 Then
                    Return Nothing
                Else
                    Return psr.Value
                End If

            Else
                Return Nothing
            End If
        End Function
    End Class
End Namespace
