' Runs a fixed sequence of after-work drawing tasks on the active AutoCAD document, each switched
' on or off by a checkbox row in a grid. The grid rows are built with their checked state read
' from the registry and saved back on close, and the two line-split rows are kept opposite to each
' other. CaseRun walks rows 1 to 7 in order, updating status and progress. Each enabled task
' collects its own object ids, either lines only or lines plus "-Sol-E1" block references,
' optionally limited to the area picked in tscWorkArea. It then hands the ids to a command object
' from RalriLia.
Imports C1.Win.C1FlexGrid.Classic

Namespace Sol
Public Class frmQA200
    Inherits frmQAToolBase
#Region "Const"
    ''' <summary>
    ''' Registry value names under the form's section. Each pairs with one grid row, from row 1 for
    ''' PipeAutoSize through row 7 for PipeAutoInsert, in the order CaseInitGrid adds them and
    ''' CaseSaveOption reads them.
    ''' </summary>
    Private Const _REG_KEY_PIPEAUTOSIZE As String = "PipeAutoSize"
    Private Const _REG_KEY_MAKEREDUCER As String = "MakeReducer"
    Private Const _REG_KEY_MAKEREDUCER_CROSS As String = "MakeReducerCross"
    Private Const _REG_KEY_MAKEREDUCER_FireEquipment As String = "MakeReducerFireEquipment"
    Private Const _REG_KEY_SPLITLINE6 As String = "SplitLine6"
    Private Const _REG_KEY_SPLITLINE4 As String = "SplitLine4"
    Private Const _REG_KEY_PIPEAUTOINSERT As String = "PipeAutoInsert"
    ''' <summary>
    ''' Labels shown in the grid's command column and in the status bar while the matching step
    ''' runs; _CommandName5 and _CommandName6 label the 6 m and 4 m split passes.
    ''' </summary>
    Private Const _CommandName1 As String = "설비 배관 규격 자동 바꾸기"
    Private Const _CommandName2 As String = "선 레듀셔 라인 만들기"
    Private Const _CommandName3 As String = "교차선 레듀셔 라인 만들기"
    Private Const _CommandName4 As String = "소화선 레듀셔 라인 만들기"
    Private Const _CommandName5 As String = "선 6미터로 분할하기"
    Private Const _CommandName6 As String = "선 4미터로 분할하기"
    Private Const _CommandName7 As String = "자동 관부속 블록 심기"
#End Region
    ''' <summary>
    ''' Hands the command class name to the base form, sets the base's _NoBlockIcon flag and scales
    ''' the image sizes of the child controls.
    ''' </summary>
    Sub New(CommandClassName As String)
        MyBase.New(CommandClassName)
        _NoBlockIcon = True
        Prinevik.PrinevikGeneral.SetImageSizeScale(Me.Controls)
    End Sub
    ''' <summary>
    ''' Turns off three base-form behaviour flags and hides the after-work option and option menus,
    ''' so the form shows only the checklist.
    ''' </summary>
    Private Sub CaseInit(s As Object, e As EventArgs) Handles MyBase.CaseInit
        _IsMutiEdit = False
        _IsCellDown = False
        _IsSelectAuto = False
        Me.mnuWorkAfterOption.Visible = False
        Me.mnuOption.Visible = False
    End Sub
    Private Sub CaseLoadFormSize(s As Object, e As EventArgs) Handles MyBase.CaseLoadFormSize
        Me.psLoadFormSize(Me)
        Common.Windows.Form.EnsureVisible(Me)
    End Sub
    Private Sub CaseSaveFormSize(s As Object, e As EventArgs) Handles MyBase.CaseSaveFormSize
        Me.psSaveFormSize(Me)
    End Sub
    ''' <summary>
    ''' Left empty because stored options are read in CaseInitGrid, where they become the grid's
    ''' checkbox values.
    ''' </summary>
    Private Sub CaseLoadOption(s As Object, e As EventArgs) Handles MyBase.CaseLoadOption
    End Sub
    ''' <summary>
    ''' Writes each row's column-1 check state through VB's SaveSetting under application
    ''' "SOLNETAPI" and a section named after the form. CBool turns the cell text "True" or "False"
    ''' back into a Boolean before it is stored as text again. The row numbers here must match the
    ''' AddItem order in CaseInitGrid, or a flag would be saved under another task's key.
    ''' </summary>
    Private Sub CaseSaveOption(s As Object, e As EventArgs) Handles MyBase.CaseSaveOption
        SaveSetting("SOLNETAPI", Me.Name, _REG_KEY_PIPEAUTOSIZE, CStr(CBool(grdList.TextMatrix(1, 1))))
        SaveSetting("SOLNETAPI", Me.Name, _REG_KEY_MAKEREDUCER, CStr(CBool(grdList.TextMatrix(2, 1))))
        SaveSetting("SOLNETAPI", Me.Name, _REG_KEY_MAKEREDUCER_CROSS, CStr(CBool(grdList.TextMatrix(3, 1))))
        SaveSetting("SOLNETAPI", Me.Name, _REG_KEY_MAKEREDUCER_FireEquipment, CStr(CBool(grdList.TextMatrix(4, 1))))
        SaveSetting("SOLNETAPI", Me.Name, _REG_KEY_SPLITLINE6, CStr(CBool(grdList.TextMatrix(5, 1))))
        SaveSetting("SOLNETAPI", Me.Name, _REG_KEY_SPLITLINE4, CStr(CBool(grdList.TextMatrix(6, 1))))
        SaveSetting("SOLNETAPI", Me.Name, _REG_KEY_PIPEAUTOINSERT, CStr(CBool(grdList.TextMatrix(7, 1))))
    End Sub
    ''' <summary>
    ''' Builds a three-column grid: a fixed number column, a Boolean work column shown as a
    ''' checkbox, and the command label. Redraw is suspended until all rows are added and sized.
    ''' </summary>
    Private Sub CaseInitGrid(s As Object, e As EventArgs) Handles MyBase.CaseInitGrid
        Me.grdList.Redraw = RedrawSettings.flexRDNone
        Me.grdList.ExplorerBar = 0
        Me.grdList.ExtendLastCol = True
        Me.grdList.Cols = 3
        Me.grdList.Rows = 1
        Me.grdList.FixedCols = 1
        Me.grdList.FixedRows = 1
        ' Drops every row except the single header row, so the AddItem calls below start at row 1
        ' and each item number equals its row index.
        Me.grdList.Rows = grdList.FixedRows
        grdList.ColAlignment(1) = AlignmentSettings.flexAlignCenterCenter
        grdList.ColAlignment(2) = AlignmentSettings.flexAlignLeftCenter
        grdList.TextMatrix(0, 1) = _CONST_WORK
        grdList.TextMatrix(0, 2) = _CONST_COMMAND
        grdList.ColDataType(1) = GetType(Boolean)
        ' Reads each stored flag, falling back to a default when it is absent. PipeAutoSize and
        ' SplitLine4 default to False and the others to True, so the default pair of 6 m on and 4
        ' m off already satisfies the exclusivity kept by GridAfterEdit.
        Dim bPIPEAUTOSIZE As Boolean = CBool(GetSetting("SOLNETAPI", Me.Name, _REG_KEY_PIPEAUTOSIZE, CStr(False)))
        Dim bMAKEREDUCER As Boolean = CBool(GetSetting("SOLNETAPI", Me.Name, _REG_KEY_MAKEREDUCER, CStr(True)))
        Dim bMAKEREDUCER_CROSS As Boolean = CBool(GetSetting("SOLNETAPI", Me.Name, _REG_KEY_MAKEREDUCER_CROSS, CStr(True)))
        Dim bMAKEREDUCER_FireEquipment As Boolean = CBool(GetSetting("SOLNETAPI", Me.Name, _REG_KEY_MAKEREDUCER_FireEquipment, CStr(True)))
        Dim bSPLITLINE6 As Boolean = CBool(GetSetting("SOLNETAPI", Me.Name, _REG_KEY_SPLITLINE6, CStr(True)))
        Dim bSPLITLINE4 As Boolean = CBool(GetSetting("SOLNETAPI", Me.Name, _REG_KEY_SPLITLINE4, CStr(False)))
        Dim bPIPEAUTOINSERT As Boolean = CBool(GetSetting("SOLNETAPI", Me.Name, _REG_KEY_PIPEAUTOINSERT, CStr(True)))
        ' Each item is a tab-separated row holding the number, the Boolean text for the checkbox
        ' column, and the label.
        grdList.AddItem("1" & vbTab & CStr(bPIPEAUTOSIZE) & vbTab & _CommandName1)
        grdList.AddItem("2" & vbTab & CStr(bMAKEREDUCER) & vbTab & _CommandName2)
        grdList.AddItem("3" & vbTab & CStr(bMAKEREDUCER_CROSS) & vbTab & _CommandName3)
        grdList.AddItem("4" & vbTab & CStr(bMAKEREDUCER_FireEquipment) & vbTab & _CommandName4)
        grdList.AddItem("5" & vbTab & CStr(bSPLITLINE6) & vbTab & _CommandName5)
        grdList.AddItem("6" & vbTab & CStr(bSPLITLINE4) & vbTab & _CommandName6)
        grdList.AddItem("7" & vbTab & CStr(bPIPEAUTOINSERT) & vbTab & _CommandName7)
        grdList.ColWidth(0) = SolGlobal.gCOLWIDTH
        ' The number column gets the shared fixed width, then the work and command columns are
        ' sized to their content.
        grdList.AutoSizeCols(1, grdList.Cols - 1, 0)
        Me.grdList.Redraw = RedrawSettings.flexRDDirect
    End Sub
    ''' <summary>
    ''' Keeps the 6 m row (5) and the 4 m row (6) mutually exclusive: editing one sets the other to
    ''' its negation. For example, checking row 5 writes False to row 6, and unchecking row 6 writes
    ''' True to row 5.
    ''' </summary>
    Private Sub GridAfterEdit(sender As Object, e As C1.Win.C1FlexGrid.RowColEventArgs) Handles Me.CaseGridAfterEdit
        Dim row1 As Integer = 5
        Dim row2 As Integer = 6
        If e.Row = row1 Then
            grdList.TextMatrix(row2, 1) = CStr(Not CBool(grdList.TextMatrix(row1, 1)))
        ElseIf e.Row = row2 Then
            grdList.TextMatrix(row1, 1) = CStr(Not CBool(grdList.TextMatrix(row2, 1)))
        End If
    End Sub
    ''' <summary>
    ''' Runs the steps in a fixed order, each gated by its row's check state, with progress stepping
    ''' through 16, 32, 48, 64, 84, 99 and finally 100. e.Bool is set True only when every step
    ''' returned without throwing. The first exception stops the remaining steps and its message
    ''' goes to the status bar.
    ''' </summary>
    Private Sub CaseRun(s As Object, e As BoolEventArgs) Handles MyBase.CaseRun
        Dim oEditor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        gsProgress(Me, 0)
        ' Grid redraw is suspended for the run. It is restored in Finally, along with the final
        ' progress value and an editor screen update, whether or not a step failed.
        Me.grdList.Redraw = RedrawSettings.flexRDNone
        Try
            gsStatus(Me, _CommandName1)
            gsProgress(Me, 16)
            If CBool(grdList.TextMatrix(1, 1)) = True Then AfterWork_PipeAutoSize()
            gsStatus(Me, _CommandName2)
            gsProgress(Me, 32)
            If CBool(grdList.TextMatrix(2, 1)) = True Then AfterWork_MakeReducer()
            gsStatus(Me, _CommandName3)
            gsProgress(Me, 48)
            If CBool(grdList.TextMatrix(3, 1)) = True Then AfterWork_MakeReducerCross()
            gsStatus(Me, _CommandName4)
            gsProgress(Me, 64)
            If CBool(grdList.TextMatrix(4, 1)) = True Then AfterWork_MakeReducerFireEquipment()
            gsProgress(Me, 84)
            ' Row 6 is not read here. One split pass always runs: 6 m when row 5 is checked and 4
            ' m otherwise, relying on GridAfterEdit to keep row 6 the inverse of row 5.
            If CBool(grdList.TextMatrix(5, 1)) = True Then
                gsStatus(Me, _CommandName5)
                Call AfterWork_SplitLine(True)
            Else
                gsStatus(Me, _CommandName6)
                Call AfterWork_SplitLine(False)
            End If
            gsStatus(Me, _CommandName7)
            gsProgress(Me, 99)
            If CBool(grdList.TextMatrix(7, 1)) = True Then AfterWork_PipeAutoInsert()
            gsStatus(Me, "완료")
            e.Bool = True
        Catch ex As Exception : gsStatus(Me, "오류! " & ex.Message)
        Finally
            gsProgress(Me, 100)
            oEditor.UpdateScreen()
            Me.grdList.Redraw = RedrawSettings.flexRDDirect
        End Try
    End Sub
    ''' <summary>
    ''' Collects qualifying lines for the chosen area and passes them to
    ''' AutoSizeChange_AtLockDocument with True; nothing runs when no line qualifies.
    ''' </summary>
    Private Sub AfterWork_PipeAutoSize()
        Dim eList As List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId) = GetObjectIdListLine(tscWorkArea.SelectedIndex)
        If eList IsNot Nothing AndAlso eList.Count <> 0 Then
            Dim oPipeSize As New RalriLia.cCmd_PipeSize
            oPipeSize.AutoSizeChange_AtLockDocument(eList, True)
        End If
    End Sub
    ''' <summary>
    ''' Gathers lines into eList2 and "-Sol-E1" blocks into eList1, and makes reducers only when
    ''' both lists are non-empty. Each step fetches its own ids rather than sharing a list, so it
    ''' sees the drawing as the earlier steps left it.
    ''' </summary>
    Private Sub AfterWork_MakeReducer()
        Dim eList1 As List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId) = Nothing
        Dim eList2 As List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId) = Nothing
        GetObjectIdListForLineAndSolE1Block(tscWorkArea.SelectedIndex, eList2, eList1)
        If eList2 IsNot Nothing AndAlso eList1 IsNot Nothing AndAlso eList2.Count <> 0 AndAlso eList1.Count <> 0 Then
            Dim oPipeWrite As New RalriLia.cCmd_PipeAttachWriteBlock
            oPipeWrite.MakeReducer_AtLockDocument(eList2, eList1)
        End If
    End Sub
    ''' <summary>
    ''' Same gathering and both-non-empty rule as AfterWork_MakeReducer, but it calls the cross
    ''' variant.
    ''' </summary>
    Private Sub AfterWork_MakeReducerCross()
        Dim eList1 As List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId) = Nothing
        Dim eList2 As List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId) = Nothing
        GetObjectIdListForLineAndSolE1Block(tscWorkArea.SelectedIndex, eList2, eList1)
        If eList2 IsNot Nothing AndAlso eList1 IsNot Nothing AndAlso eList2.Count <> 0 AndAlso eList1.Count <> 0 Then
            Dim oPipeWrite As New RalriLia.cCmd_PipeAttachWriteBlock
            oPipeWrite.MakeReducer_Cross_AtLockDocument(eList2, eList1)
        End If
    End Sub
    ''' <summary>
    ''' Same gathering and both-non-empty rule as AfterWork_MakeReducer, but it calls the
    ''' fire-equipment variant.
    ''' </summary>
    Private Sub AfterWork_MakeReducerFireEquipment()
        Dim eList1 As List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId) = Nothing
        Dim eList2 As List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId) = Nothing
        GetObjectIdListForLineAndSolE1Block(tscWorkArea.SelectedIndex, eList2, eList1)
        If eList2 IsNot Nothing AndAlso eList1 IsNot Nothing AndAlso eList2.Count <> 0 AndAlso eList1.Count <> 0 Then
            Dim oPipeWrite As New RalriLia.cCmd_PipeAttachWriteBlock
            oPipeWrite.MakeReducer_FireEquipment_AtLockDocument(eList2, eList1)
        End If
    End Sub

    ''' <summary>
    ''' Splits qualifying lines by length. Is6m True gives 6 and False gives 4, and the value is
    ''' passed as whole metres to SplitMeter_AtLockDocument.
    ''' </summary>
    Private Sub AfterWork_SplitLine(Is6m As Boolean)
        Dim eList As List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId) = GetObjectIdListLine(tscWorkArea.SelectedIndex)
        If eList IsNot Nothing AndAlso eList.Count <> 0 Then
            Dim oPipeSize As New RalriLia.cCmd_SplitLine
            Dim nMeter As Integer = If(Is6m, 6, 4)
            oPipeSize.SplitMeter_AtLockDocument(eList, nMeter)
        End If
    End Sub
    ''' <summary>
    ''' Unlike the reducer steps, only the line list must be non-empty. The block list exists
    ''' whenever the line list does, may be empty, and is passed along with two True flags.
    ''' </summary>
    Private Sub AfterWork_PipeAutoInsert()
        Dim eList1 As List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId) = Nothing
        Dim eList2 As List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId) = Nothing
        GetObjectIdListForLineAndSolE1Block(tscWorkArea.SelectedIndex, eList2, eList1)
        If eList2 IsNot Nothing AndAlso eList2.Count <> 0 Then
            Dim oPipeWrite As New RalriLia.cCmd_PipeAttachWriteBlock
            Call oPipeWrite.WriteAtLineEndPoint_AtLockDocument(eList2, eList1, True, True)
        End If
    End Sub

    ''' <summary>
    ''' Returns the ids of lines on matching layers, filtered to the selected work area. It returns
    ''' Nothing when no such line exists or the outer setup throws. Index 0 means no area filter,
    ''' while index n uses _SolAreaList(n - 1); for example, index 2 reads _SolAreaList(1).
    ''' </summary>
    Private Function GetObjectIdListLine(AreaComboIndex As Integer) As List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId)
        Dim oEditor As Autodesk.AutoCAD.EditorInput.Editor
        Dim oSset As Autodesk.AutoCAD.EditorInput.SelectionSet
        Dim eList As List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId)
        Dim bIsNotArea As Boolean
        Try
            oEditor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            oSset = GetSolTypeLineSelectAll(oEditor)
            If oSset Is Nothing Then Return Nothing
            eList = New List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId)
            ' The transaction only opens entities for reading and is disposed by Using without a
            ' Commit.
            Dim oTran As Autodesk.AutoCAD.DatabaseServices.Transaction = oEditor.Document.Database.TransactionManager.StartTransaction()
            Using oTran
                Dim oAreaBox As Admin.AutoCad.SolAreaBox
                Try
                    If AreaComboIndex = 0 Then
                        bIsNotArea = True
                        oAreaBox = Nothing
                    Else
                        Dim subCom As Admin.AutoCad.SolAreaBox = _SolAreaList(AreaComboIndex - 1)
                        ' A new SolAreaBox is built from the stored box's corners with an empty
                        ' string, so only the corners matter for the containment test below.
                        oAreaBox = New Admin.AutoCad.SolAreaBox(subCom.MinPoint, subCom.MaxPoint, String.Empty)
                    End If
                    ' An exception inside this loop shows a message box and leaves eList with the
                    ' ids added so far, and that partial list is still returned.
                    For Each oselObj As Autodesk.AutoCAD.EditorInput.SelectedObject In oSset
                        Dim oLn As Autodesk.AutoCAD.DatabaseServices.Entity = oTran.GetObject(oselObj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                        If bIsNotArea = False Then
                            Dim bMin As Autodesk.AutoCAD.Geometry.Point3d
                            Dim bMax As Autodesk.AutoCAD.Geometry.Point3d
                            Try
                                ' An entity whose extents cannot be computed is skipped rather
                                ' than failing the whole collection.
                                Dim oExt As Autodesk.AutoCAD.DatabaseServices.Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(oLn)
                                bMin = oExt.MinPoint
                                bMax = oExt.MaxPoint
                            Catch ex As Exception : Continue For
                            End Try
                            ' Keeps the entity only when gfIsContainBoxBox, given the area corners
                            ' first and the entity corners second, returns True.
                            If RalriLia.RalriLiaGeometry.gfIsContainBoxBox(oAreaBox.MinPoint, oAreaBox.MaxPoint, bMin, bMax) = False Then Continue For
                        End If
                        eList.Add(oLn.ObjectId)
                    Next
                Catch ex As Exception : System.Windows.Forms.MessageBox.Show(ex.Message)
                End Try
            End Using
        Catch ex As Exception
            gsStatus(Me, ex.Message)
            Return Nothing
        End Try
        Return eList
    End Function
    ''' <summary>
    ''' Fills LineList with area-filtered lines and BlockList with area-filtered "-Sol-E1" block
    ''' references. If no line exists, or setup throws before the lists are made, both ByRef
    ''' arguments are left as passed, which is Nothing from every caller. Otherwise both are new
    ''' lists, and BlockList is empty when no block matches.
    ''' </summary>
    Private Sub GetObjectIdListForLineAndSolE1Block(AreaComboIndex As Integer, ByRef LineList As List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId), ByRef BlockList As List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId))
        Dim oEditor As Autodesk.AutoCAD.EditorInput.Editor
        Dim oSsetLn As Autodesk.AutoCAD.EditorInput.SelectionSet
        Dim oSsetBt As Autodesk.AutoCAD.EditorInput.SelectionSet
        Dim bIsNotArea As Boolean
        Try
            oEditor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
            oSsetLn = GetSolTypeLineSelectAll(oEditor)
            If oSsetLn Is Nothing Then Exit Sub
            oSsetBt = GetSolE1BlockSelectAll(oEditor)
            LineList = New List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId)
            BlockList = New List(Of Autodesk.AutoCAD.DatabaseServices.ObjectId)
            Dim oTran As Autodesk.AutoCAD.DatabaseServices.Transaction = oEditor.Document.Database.TransactionManager.StartTransaction()
            Using oTran
                Dim oAreaBox As Admin.AutoCad.SolAreaBox
                Try
                    If AreaComboIndex = 0 Then
                        bIsNotArea = True
                        oAreaBox = Nothing
                    Else
                        Dim subCom As Admin.AutoCad.SolAreaBox = _SolAreaList(AreaComboIndex - 1)
                        oAreaBox = New Admin.AutoCad.SolAreaBox(subCom.MinPoint, subCom.MaxPoint, String.Empty)
                    End If
                    For Each oselObj As Autodesk.AutoCAD.EditorInput.SelectedObject In oSsetLn
                        ' The cast to Line holds because the selection filter admits only LINE
                        ' entities. Here GeometricExtents is read directly instead of using the
                        ' best-fit helper.
                        Dim oLn As Autodesk.AutoCAD.DatabaseServices.Line = CType(oTran.GetObject(oselObj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Line)
                        If bIsNotArea = False Then
                            Dim bMin As Autodesk.AutoCAD.Geometry.Point3d
                            Dim bMax As Autodesk.AutoCAD.Geometry.Point3d
                            Try
                                bMin = oLn.GeometricExtents.MinPoint
                                bMax = oLn.GeometricExtents.MaxPoint
                            Catch ex As Exception : Continue For
                            End Try
                            If RalriLia.RalriLiaGeometry.gfIsContainBoxBox(oAreaBox.MinPoint, oAreaBox.MaxPoint, bMin, bMax) = False Then Continue For
                        End If
                        LineList.Add(oLn.ObjectId)
                    Next
                    ' Blocks are filtered only when the block selection found any. An extents
                    ' error or a failed area test skips just that block.
                    If oSsetBt IsNot Nothing Then
                        For Each oselObj As Autodesk.AutoCAD.EditorInput.SelectedObject In oSsetBt
                            Dim oBt As Autodesk.AutoCAD.DatabaseServices.BlockReference = CType(oTran.GetObject(oselObj.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.BlockReference)
                            If bIsNotArea = False Then
                                Dim bMin As Autodesk.AutoCAD.Geometry.Point3d
                                Dim bMax As Autodesk.AutoCAD.Geometry.Point3d
                                Try
                                    Dim oExt As Autodesk.AutoCAD.DatabaseServices.Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(oBt)
                                    bMin = oExt.MinPoint
                                    bMax = oExt.MaxPoint
                                Catch ex As Exception : Continue For
                                End Try
                                If RalriLia.RalriLiaGeometry.gfIsContainBoxBox(oAreaBox.MinPoint, oAreaBox.MaxPoint, bMin, bMax) = False Then Continue For
                            End If
                            BlockList.Add(oBt.ObjectId)
                        Next
                    End If
                Catch ex As Exception : System.Windows.Forms.MessageBox.Show(ex.Message)
                End Try
            End Using
        Catch ex As Exception
            gsStatus(Me, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Selects every LINE in the drawing whose layer matches the wildcard "-####", where each #
    ''' stands for one digit. DXF code -4 brackets the two conditions in an AND group, 8 is the
    ''' layer and 0 is the entity type. A non-OK prompt status or an empty set returns Nothing, so
    ''' callers only need to test for Nothing.
    ''' </summary>
    Private Function GetSolTypeLineSelectAll(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
        '설비라인만 선택
        Dim values() As Autodesk.AutoCAD.DatabaseServices.TypedValue = {New Autodesk.AutoCAD.DatabaseServices.TypedValue(-4, "<and"),
                    New Autodesk.AutoCAD.DatabaseServices.TypedValue(8, "-####"),
                    New Autodesk.AutoCAD.DatabaseServices.TypedValue(0, "Line"),
                    New Autodesk.AutoCAD.DatabaseServices.TypedValue(-4, "and>")}
        Dim selFil As Autodesk.AutoCAD.EditorInput.SelectionFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(values)
        Dim oPr As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.SelectAll(selFil)
        If oPr.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
            Return Nothing
        Else
            If oPr.Value.Count = 0 Then Return Nothing
            Return oPr.Value
        End If
    End Function
    ''' <summary>
    ''' Follows the same pattern for block references, matching entity type INSERT under code 0 and
    ''' block name "-Sol-E1" under code 2, and returns Nothing when none are found.
    ''' </summary>
    Private Function GetSolE1BlockSelectAll(ByRef Editor As Autodesk.AutoCAD.EditorInput.Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
        '배관속 블록만 선택
        Dim values() As Autodesk.AutoCAD.DatabaseServices.TypedValue = {New Autodesk.AutoCAD.DatabaseServices.TypedValue(-4, "<and"),
                    New Autodesk.AutoCAD.DatabaseServices.TypedValue(2, "-Sol-E1"),
                    New Autodesk.AutoCAD.DatabaseServices.TypedValue(0, "Insert"),
                    New Autodesk.AutoCAD.DatabaseServices.TypedValue(-4, "and>")}
        Dim selFil As Autodesk.AutoCAD.EditorInput.SelectionFilter = New Autodesk.AutoCAD.EditorInput.SelectionFilter(values)
        Dim oPr As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.SelectAll(selFil)
        If oPr.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
            Return Nothing
        Else
            If oPr.Value.Count = 0 Then Return Nothing
            Return oPr.Value
        End If
    End Function
End Class
End Namespace
