' Fills a configuration dialog from two stores and handles its file pickers and editable grids.
' psLoad reads some values through ExtDict.GetFileValue and the rest through GetSetting under
' application "SOLNETAPI", section "Config", substituting a default when a value is missing. It
' then has four config objects load their grids. The five file-path text boxes can be filled from
' a file picker, from a scan of folders beside the active drawing, or from remembered defaults
' that psLoad and btnDefaultFileSet_Click keep in class fields. Grid buttons and Alt+arrow keys
' add, delete and reorder rows through shared helpers.
Option Strict Off
Option Explicit On

Imports cytalia.Admin
Imports cytalia.Admin.AutoCad
Imports cytalia.Admin.Config
Imports cytalia.Prinevik.PrinevikGeneral
Imports System.Drawing.Printing
Imports System.Security.Cryptography
Imports System.IO

Imports cytalia.Common.Config
Imports cytalia.Common.Util
Imports cytalia.Common.File

Namespace Sol
Partial Friend Class frmConfig
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' ExtDict values fall back to a default when they come back empty, and GetSetting values fall
    ''' back through its default argument. Because Option Strict is Off, numeric defaults such as
    ''' 200 are stored in String variables as their text, so the box shows "200".
    ''' </summary>
    Private Sub psLoad()
        Dim vHeight As String = ExtDict.GetFileValue("SOLCAD_ENTRY_FONTHEIGHT")
        If vHeight.Length = 0 Then vHeight = 200

        Dim vHeight2 As String = ExtDict.GetFileValue("SOLCAD_FONTHEIGHT")
        If vHeight2.Length = 0 Then vHeight2 = 10

        Dim vHeight3 As String = ExtDict.GetFileValue("SOLCAD_ELEMENT_FONTHEIGHT")
        If vHeight3.Length = 0 Then vHeight3 = 50

        Dim vHeight5 As String = ExtDict.GetFileValue("SOLE1WRITE_SOLBIMTEXT_HEIGHT")
        If vHeight5.Length = 0 Then vHeight5 = 10

        Dim vHeight6 As String = ExtDict.GetFileValue("WRITECOPY_TEXTHEIGHT")
        If vHeight6.Length = 0 Then vHeight6 = 200

        Dim vHeight7 As String = ExtDict.GetFileValue("LXDEFLECT")
        If vHeight7.Length = 0 Then vHeight7 = 0

        Dim vHeight4 As String = ExtDict.GetFileValue("BLOCKANDLINE_TEXTHEIGHT")
        If vHeight4.Length = 0 Then vHeight4 = 200

        Dim vWindowSymbol_X As String = ExtDict.GetFileValue("SOLCAD_WINDOWSYMBOL_X")
        If vWindowSymbol_X.Length = 0 Then vWindowSymbol_X = "X"

        Dim vWindowSymbol_Y As String = ExtDict.GetFileValue("SOLCAD_WINDOWSYMBOL_Y")
        If vWindowSymbol_Y.Length = 0 Then vWindowSymbol_Y = "Y"

        Dim vWindowSymbol_H As String = ExtDict.GetFileValue("SOLCAD_WINDOWSYMBOL_H")
        If vWindowSymbol_H.Length = 0 Then vWindowSymbol_H = "H"

        txtWindowSymbol_X.Text = vWindowSymbol_X
        txtWindowSymbol_Y.Text = vWindowSymbol_Y
        txtWindowSymbol_H.Text = vWindowSymbol_H

        Dim vFAComposition As String = ExtDict.GetFileValue("SOLCAD_SANBLOCK_COMPOSITION")
        ' With this default only the last three flags are set, so only FormulaName, FormulaValue
        ' and FormulaFormula start checked.
        If vFAComposition.Length = 0 Then vFAComposition = "0,0,0,0,0,0,1,1,1"

        ' Positions 0 to 8 map to the nine check boxes in order, so the stored value needs at
        ' least nine comma-separated entries. Only an exact "1" counts as checked, so " 1" or
        ' "true" reads as unchecked.
        Dim Composition() As String = vFAComposition.Split(",")
        chkSanBlock_Composition_EntryBox.Checked = Composition(0) = "1"
        chkSanBlock_Composition_EntryText.Checked = Composition(1) = "1"
        chkSanBlock_Composition_AddVar.Checked = Composition(2) = "1"
        chkSanBlock_Composition_VarName.Checked = Composition(3) = "1"
        chkSanBlock_Composition_VarValue.Checked = Composition(4) = "1"
        chkSanBlock_Composition_FormulaPart.Checked = Composition(5) = "1"
        chkSanBlock_Composition_FormulaName.Checked = Composition(6) = "1"
        chkSanBlock_Composition_FormulaValue.Checked = Composition(7) = "1"
        chkSanBlock_Composition_FormulaFormula.Checked = Composition(8) = "1"

        txtWorkFile.Text = ExtDict.GetFileValue("SOLCAD_FILE_WORK")
        txtMainFile.Text = ExtDict.GetFileValue("SOLCAD_FILE_MAIN")
        txtMainSubFile.Text = ExtDict.GetFileValue("SOLCAD_FILE_MAINSUB")
        txtVarDicFile.Text = ExtDict.GetFileValue("SOLCAD_MDBFILE_VARDIC")
        txtSanDicFile.Text = ExtDict.GetFileValue("SOLCAD_MDBFILE_ENTRYDIC")

        txtEntryFontHeight.Text = vHeight
        txtFontHeight.Text = vHeight2
        txtElementFontHeight.Text = vHeight3
        txtSolE1WrteNordaToTextHeight.Text = vHeight5
        txtBlockAndLineFontHeight.Text = vHeight4
        txtWriteCopy_TextHeight.Text = vHeight6
        txtLXDeflect.Text = vHeight7

        txtProjectName.Text = ExtDict.GetFileValue("SOLCAD_CONSTRUCTSUM_PROJECTNAME")
        txtCompany.Text = ExtDict.GetFileValue("SOLCAD_CONSTRUCTSUM_COMPANY")
        txtFloorPrintTitle.Text = ExtDict.GetFileValue("SOLCAD_CONSTRUCTSUM_FLOORPRINTTITLE")
        txtSanPrintTitle.Text = ExtDict.GetFileValue("SOLCAD_CONSTRUCTSUM_SANPRINTTITLE")

        ' Visual Basic's GetSetting reads the per-user VB and VBA Program Settings registry area
        ' and returns the given default when the key is absent.
        txtThickness.Text = GetSetting("SOLNETAPI", "Config", "ResetVar_Thickness", "LH")
        txtConstantWidth.Text = GetSetting("SOLNETAPI", "Config", "ResetVar_ConstantWidth", "LW")
        txtElevation.Text = GetSetting("SOLNETAPI", "Config", "ResetVar_Elevation", "FH")
        txtFloorHeight.Text = GetSetting("SOLNETAPI", "Config", "ResetVar_FloorHeight", "SH")

        txtChamferRadius.Text = GetSetting("SOLNETAPI", "Config", "ChamferRadius", "150")

        txtRoomInfoTextHeight.Text = GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100")

        Dim vRoomInfoArea As String = GetSetting("SOLNETAPI", "Config", "RoomInfo_Area", "1")
        chkRoomInfoArea.Checked = vRoomInfoArea = "1"

        Dim vRoomInfoFenceLength As String = GetSetting("SOLNETAPI", "Config", "RoomInfo_FenceLength", "1")
        chkRoomInfoFenceLength.Checked = vRoomInfoFenceLength = "1"

        Dim vRoomInfoLength As String = GetSetting("SOLNETAPI", "Config", "RoomInfo_Length", "1")
        chkRoomInfoLength.Checked = vRoomInfoLength = "1"

        Dim vRoomInfoShortSide As String = GetSetting("SOLNETAPI", "Config", "RoomInfo_ShortSide", "1")
        chkRoomInfoShortSide.Checked = vRoomInfoShortSide = "1"

        Dim vRoomInfoLongSide As String = GetSetting("SOLNETAPI", "Config", "RoomInfo_LongSide", "1")
        chkRoomInfoLongSide.Checked = vRoomInfoLongSide = "1"

        Dim vRoomInfoHeight As String = GetSetting("SOLNETAPI", "Config", "RoomInfo_Height", "1")
        chkRoomInfoHeight.Checked = vRoomInfoHeight = "1"

        Dim vRoomInfoWindow As String = GetSetting("SOLNETAPI", "Config", "RoomInfo_Window", "1")
        chkRoomInfoWindow.Checked = vRoomInfoWindow = "1"

        Dim vRoomInfoAreaHeight As String = GetSetting("SOLNETAPI", "Config", "RoomInfo_AreaHeight", "1")
        chkRoomInfoAreaHeight.Checked = vRoomInfoAreaHeight = "1"

        Dim vRoomInfoFenceLengthHeight As String = GetSetting("SOLNETAPI", "Config", "RoomInfo_FenceLengthHeight", "1")
        chkRoomInfoFenceLengthHeight.Checked = vRoomInfoFenceLengthHeight = "1"

        txtPillarDrawVars_Hori.Text = GetSetting("SOLNETAPI", "Config", "PillarDrawVars_Hori", "CX")
        txtPillarDrawVars_Vert.Text = GetSetting("SOLNETAPI", "Config", "PillarDrawVars_Vert", "CY")

        ' CInt needs a numeric stored value. A 0 selects the select-cell option, and any other
        ' number selects the new-sheet option.
        If CInt(GetSetting("SOLNETAPI", "Config", "ExcelContinueOption", "0")) = 0 Then
            optExcelExportSelectCell.Checked = True
        Else
            optExcelExportNewSheet.Checked = True
        End If

        ' The colour is stored as a decimal integer and turned into a Color by ColorUtil.GetColor
        ' before it is shown as the label's background.
        lblExcelExportBackColorImage.BackColor = ColorUtil.GetColor(Convert.ToInt32(GetSetting("SOLNETAPI", "Config", "ExcelContinueBackColorImage", "5855577")))
        If CInt(GetSetting("SOLNETAPI", "Config", "ExcelContinueBackColorImageIsHori", "0")) = 0 Then
            optExcelExportImageHori.Checked = True
        Else
            optExcelExportImageVert.Checked = True
        End If
        txtExcelExportImageSize.Text = GetSetting("SOLNETAPI", "Config", "ExcelContinueBackColorImageSize", "600")

        Dim vSanBlock_ExclusionZero As String = GetSetting("SOLNETAPI", "Config", "SanBlock_ExclusionZero", "0")
        chkSanBlock_ExclusionZero.Checked = vSanBlock_ExclusionZero = "1"

        ' Going through CInt and back through CStr normalises the text. For example, a stored
        ' "2.6" is shown as "3", and a non-numeric value throws here.
        Dim vSanBlock_DecPoint As Integer = CInt(GetSetting("SOLNETAPI", "Config", "SanBlock_DecPoint", "3"))
        txtSanBlock_DecPoint.Text = CStr(vSanBlock_DecPoint)
        Dim vSanBlock_ItemDecPoint As Integer = CInt(GetSetting("SOLNETAPI", "Config", "SanBlock_ItemDecPoint", "3"))
        txtSanBlock_ItemDecPoint.Text = CStr(vSanBlock_ItemDecPoint)

        Dim i As String
        i = GetSetting("SOLNETAPI", "Config", "SanDic_ProjectSubDicBindName", "1")
        chkProjectSubDicBindName.Checked = i = "1"
        i = GetSetting("SOLNETAPI", "Config", "SanDic_ProjectWorkFileBindName", "1")
        chkProjectWorkFileBindName.Checked = i = "1"
        i = GetSetting("SOLNETAPI", "Config", "SanDic_ProjectVarDicBindName", "1")
        chkProjectVarDicBindName.Checked = i = "1"

        Dim vDrawSanAreaAfterEntryInputWindow As String = GetSetting("SOLNETAPI", "Config", "DrawSanAreaAfterEntryInputWindow", "1")
        chkDrawSanAreaAfterEntryInputWindow.Checked = vDrawSanAreaAfterEntryInputWindow = "1"

        Dim vLineWeightOnAtNumberLayerCommand As String = GetSetting("SOLNETAPI", "Config", "LineWeightOnAtNumberLayerCommand", "1")
        chkLineWeightOnAtNumberLayerCommand.Checked = vLineWeightOnAtNumberLayerCommand = "1"

        Dim vQayPreview As String
        vQayPreview = GetSetting("SOLNETAPI", "Config", "QAYPreview", "1")
        chkQAYPreview.Checked = vQayPreview = "1"

        Dim vQaTool_Exclusion_OffLayer As String
        vQaTool_Exclusion_OffLayer = GetSetting("SOLNETAPI", "Config", "QATool_Exclude_OffLayer", "1")
        chkQAToolIsOffLayer.Checked = vQaTool_Exclusion_OffLayer = "1"
        Dim vQaTool_Exclusion_FrozenLayer As String
        vQaTool_Exclusion_FrozenLayer = GetSetting("SOLNETAPI", "Config", "QATool_Exclude_FrozenLayer", "1")
        chkQAToolIsFrozenLayer.Checked = vQaTool_Exclusion_FrozenLayer = "1"
        Dim vQaTool_Exclude_LockedLayer As String
        vQaTool_Exclude_LockedLayer = GetSetting("SOLNETAPI", "Config", "QATool_Exclude_LockedLayer", "1")
        chkQAToolIsLockedLayer.Checked = vQaTool_Exclude_LockedLayer = "1"

        txtRebarLengths.Text = GetSetting("SOLNETAPI", "Config", "RebarLength", "8,9,10")
        ' These defaults are numbers passed to GetSetting's string parameter, so Option Strict Off
        ' converts them, and the box shows "50" when the key is absent.
        txtRodStartDistance.Text = GetSetting("SOLNETAPI", "Config", "Rod_StartDistance", 50)
        txtRodRestDistance.Text = GetSetting("SOLNETAPI", "Config", "Rod_RestDistance", 50)

        txtReformOffsetGirder.Text = GetSetting("SOLNETAPI", "Config", "Reform_Offset_Girder", 30)
        txtFindOffsetGirder.Text = GetSetting("SOLNETAPI", "Config", "Find_Offset_Girder", 2000)
        txtFindOffsetGirderWidth.Text = GetSetting("SOLNETAPI", "Config", "Find_Offset_GirderWidth", 2)
        txtSymbolChangeDistance.Text = GetSetting("SOLNETAPI", "Config", "SymbolChange_Offset", 1000)
        txtLineConcatDistance.Text = GetSetting("SOLNETAPI", "Config", "LineConcat_Offset", 400)
        txtHeadCapConcatDistance.Text = GetSetting("SOLNETAPI", "Config", "HeadCapConcat_Offset", 1000)
        txtBeamConnectDistance.Text = GetSetting("SOLNETAPI", "Config", "BeamConnectDistance_Offset", 8000)

        txtAutoLineMaxDistance.Text = GetSetting("SOLNETAPI", "Config", "Find_Offset_AutoLine_Max", 300)
        txtAutoLineMinDistance.Text = GetSetting("SOLNETAPI", "Config", "Find_Offset_AutoLine_Min", 50)

        txtBlockStartNumber.Text = GetSetting("SOLNETAPI", "Config", "BlockStartNumber", "1001")


        ' A stored 0 selects sorting by the large option; any other number selects the small
        ' option.
        If CInt(GetSetting("SOLNETAPI", "Config", "ElecLineLengthSort", "0")) = 0 Then
            optLineLengthMakeSortBig.Checked = True
        Else
            optLineLengthMakeSortSmall.Checked = True
        End If


        ' The Integer is compared with "1" numerically, so a stored 1 checks the box and any other
        ' number leaves it clear.
        Dim vLineLengthMakeUseStartPointBox As Integer = CInt(GetSetting("SOLNETAPI", "Config", "ElecLineLengthUseStartPointBox", "1"))
        chkLineLengthMakeUseStartPointBox.Checked = vLineLengthMakeUseStartPointBox = "1"

        txtDuplicateDec.Text = GetSetting("SOLNETAPI", "Config", "DuplicateDec", "1")

        ' These remembered defaults are not shown directly. btnDefaultFileSelect_Click copies them
        ' into the text boxes, and btnDefaultFileSet_Click replaces them.
        WorkFile_Default = GetSetting("SOLNETAPI", "Config", "DefaultFile_Work", "")
        MainFile_Default = GetSetting("SOLNETAPI", "Config", "DefaultFile_Main", "")
        MainSubFile_Default = GetSetting("SOLNETAPI", "Config", "DefaultFile_MainSub", "")
        VarDicFile_Default = GetSetting("SOLNETAPI", "Config", "DefaultFile_Var", "")
        SanDicFile_Default = GetSetting("SOLNETAPI", "Config", "DefaultFile_San", "")

        ' CheckedChanged fires only when the value actually changes. This explicit call applies
        ' the EntryBox dependency even when loading left EntryBox's state unchanged.
        psCheckEntryBox()

        ' The grids are filled last. Each config object loads its own grid, and the add, delete
        ' and move helpers below then work on those rows.
        _QtySumConfig.LoadGrid(grdQtySum)
        _SprinklerConfig.LoadGrid(grdSprinkler)
        _PerPyungCodeRangeConfig.LoadGrid(grdPerPyung)
        _RebarConnectConfig.LoadGrid(grdRebar)
    End Sub

    ''' <summary>
    ''' One handler serves all five browse buttons and tells them apart by comparing the sender's
    ''' Name with each button's Name.
    ''' </summary>
    Private Sub btnWorkFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnVarDicFile.Click, btnSanDicFile.Click, btnMainSubFile.Click, btnMainFile.Click, btnWorkFile.Click
        ' Reading Name from an Object relies on late binding, which Option Strict Off permits.
        Dim tName As Object = eventSender.Name
        Dim vFile As String
        If tName = btnWorkFile.Name Then
            vFile = Prinevik.PrinevikGeneral.gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.Work)
            ' A nonzero Length converts to True, so an empty result, as from a cancelled picker,
            ' leaves the text box unchanged.
            If vFile.Length Then txtWorkFile.Text = vFile
        ElseIf tName = btnMainFile.Name Then
            vFile = Prinevik.PrinevikGeneral.gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.Main)
            If vFile.Length Then txtMainFile.Text = vFile
        ElseIf tName = btnMainSubFile.Name Then
            vFile = Prinevik.PrinevikGeneral.gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.MainSub)
            If vFile.Length Then txtMainSubFile.Text = vFile
        ElseIf tName = btnVarDicFile.Name Then
            vFile = Prinevik.PrinevikGeneral.gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.VarDic)
            If vFile.Length Then txtVarDicFile.Text = vFile
        ElseIf tName = btnSanDicFile.Name Then
            vFile = Prinevik.PrinevikGeneral.gfGetOpenFile(Prinevik.PrinevikGeneral.gOpenFileKind.SanDic)
            If vFile.Length Then txtSanDicFile.Text = vFile
        End If
    End Sub

    ''' <summary>
    ''' Toggling EntryBox reapplies its rule at once, including when psLoad sets the box.
    ''' </summary>
    Private Sub chkSanBlock_Composition_EntryBox_CheckedChanged(eventSender As Object, eventArgs As EventArgs) Handles chkSanBlock_Composition_EntryBox.CheckedChanged
        psCheckEntryBox()
    End Sub

    ''' <summary>
    ''' EntryText and AddVar are only meaningful with EntryBox on. When EntryBox is off, both are
    ''' disabled and cleared, so a stored composition of "0,1,1,..." still loads with those two
    ''' unchecked.
    ''' </summary>
    Private Sub psCheckEntryBox()
        Dim vFlag As Boolean = chkSanBlock_Composition_EntryBox.Checked
        chkSanBlock_Composition_EntryText.Enabled = vFlag
        chkSanBlock_Composition_AddVar.Enabled = vFlag

        If vFlag = False Then
            chkSanBlock_Composition_EntryText.Checked = vFlag
            chkSanBlock_Composition_AddVar.Checked = vFlag
        End If
    End Sub

    Private Sub btnAutoFileSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnAutoFileSet.Click
        ' The folder of the active drawing is the base under which the fixed subfolders below are
        ' searched.
        Dim BasePath As String = System.IO.Path.GetDirectoryName(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor.Document.Name)

        ' vCon and vDir are parallel arrays: vDir(i) is searched to fill vCon(i). The work and
        ' main boxes share the same subfolder, so one file there fills both.
        Dim vCon() As Windows.Forms.TextBox = {txtVarDicFile, txtSanDicFile, txtWorkFile, txtMainFile, txtMainSubFile}
        Dim vDir() As String = {BasePath & "\변수사전", BasePath & "\산출사전", BasePath & "\공사", BasePath & "\공사", BasePath & "\사전"}
        For i = 0 To vDir.Length - 1
            ' Each folder gets its own Try, so a missing or unreadable folder skips only that box
            ' and the loop continues.
            Try
                Dim mFiles As String() = Directory.GetFiles(vDir(i), "*.mdb")
                ' A box is filled only when its folder holds exactly one .mdb file. Zero or
                ' several files leave the existing path in place.
                If mFiles.Length = 1 Then
                    vCon(i).Text = mFiles(0)
                End If
            Catch

            End Try
        Next

    End Sub

#Region "GridControl"
    ''' <summary>
    ''' Each add or delete button drives the shared helpers on its own grid.
    ''' </summary>
    Private Sub btnGridAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnGridAdd.Click
        GridAddRow(grdQtySum)
    End Sub
    Private Sub btnGridDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnGridDelete.Click
        GridDeleteSelection(grdQtySum)
    End Sub

    Private Sub btnSprinkler_AddNewLine_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSprinkler_AddNewLine.Click
        GridAddRow(grdSprinkler)
    End Sub

    Private Sub btnSprinkler_Delete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSprinkler_Delete.Click
        GridDeleteSelection(grdSprinkler)
    End Sub

    Private Sub btnRebar_AddNewLine_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRebar_AddNewLine.Click
        GridAddRow(grdRebar)
    End Sub

    Private Sub btnRebar_Delete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnRebar_Delete.Click
        GridDeleteSelection(grdRebar)
    End Sub

    ''' <summary>
    ''' AddItem with an empty string appends one blank row at the end of the grid.
    ''' </summary>
    Private Sub GridAddRow(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        Grid.AddItem("")
    End Sub

    Private Sub GridDeleteSelection(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        With Grid
            ' Nothing is removed when the grid holds only fixed header rows or when no row is
            ' selected.
            If (.Rows <> .FixedRows) AndAlso (.SelectedRows >= 1) Then
                Dim vRows As Integer = .SelectedRows
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
                ' Rows are removed from the last selection index down to the first, so a removal
                ' does not shift the row numbers still waiting to be read. Redraw stays off until
                ' all removals are done.
                For k = vRows - 1 To 0 Step -1
                    Dim vRow As Integer = .SelectedRow(k)
                    .RemoveItem(vRow)
                Next
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
            End If
        End With
    End Sub

    ''' <summary>
    ''' Alt+Up and Alt+Down reorder the selected rows. Handled is set so the grid does not also move
    ''' its cursor. Only the quantity-sum and sprinkler grids have this handler.
    ''' </summary>
    Private Sub grdQtySum_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles grdQtySum.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                If eventArgs.Alt Then
                    eventArgs.Handled = True
                    psGridMove(grdQtySum, True)
                End If
            Case System.Windows.Forms.Keys.Down
                If eventArgs.Alt Then
                    eventArgs.Handled = True
                    psGridMove(grdQtySum, False)
                End If
        End Select
    End Sub

    Private Sub grdSprinkler_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles grdSprinkler.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Up
                If eventArgs.Alt Then
                    eventArgs.Handled = True
                    psGridMove(grdSprinkler, True)
                End If
            Case System.Windows.Forms.Keys.Down
                If eventArgs.Alt Then
                    eventArgs.Handled = True
                    psGridMove(grdSprinkler, False)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Moves a contiguous block of selected rows one step. It does this by relocating the single
    ''' row next to the block to the block's other side, then reselecting the block in the current
    ''' column. gGridMoving is held True for the duration of the move and cleared afterwards.
    ''' </summary>
    Private Sub psGridMove(ByRef FA As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, ByVal isUP As Boolean)
        With FA
            ' The grid needs at least three rows; otherwise nothing is moved.
            If .Rows >= 3 Then
                Dim vStartRow As Integer
                vStartRow = .SelectedRow(0)
                Dim vEndRow As Integer
                vEndRow = .SelectedRow(.SelectedRows - 1)
                ' This checks that the selection is contiguous. For example, rows 2 to 4 give 4-2
                ' = 3-1 and are moved, while rows 2 and 4 give 2 ≠ 1 and are left alone.
                If vEndRow - vStartRow = .SelectedRows - 1 Then
                    Dim vStartCol As Integer
                    vStartCol = .Col
                    If isUP Then
                        ' Row 1 is treated as the first movable row, so a block already starting
                        ' there cannot go up.
                        If vStartRow = 1 Then Exit Sub
                        gGridMoving = True
                        ' For example, with the block at rows 3 to 5, row 2 is placed at position
                        ' 5. The block then occupies rows 2 to 4 and is reselected there.
                        .RowPosition(vStartRow - 1) = vEndRow
                        .Select(vStartRow - 1, vStartCol, vEndRow - 1, vStartCol)
                        If .RowIsVisible(vStartRow - 1) = False Then
                            .TopRow = .TopRow - 1
                        End If
                        gGridMoving = False
                    Else
                        ' A block that already ends on the last row cannot go down.
                        If vEndRow = .Rows - 1 Then Exit Sub
                        gGridMoving = True
                        ' For example, with the block at rows 3 to 5, row 6 is placed at position
                        ' 3. The block then occupies rows 4 to 6.
                        .RowPosition(vEndRow + 1) = vStartRow
                        .Select(vStartRow + 1, vStartCol, vEndRow + 1, vStartCol)
                        ' When the block reaches the last row, the view scrolls three rows;
                        ' otherwise it scrolls one row, and only if the new end row is off screen.
                        If vEndRow + 1 = .Rows - 1 Then
                            .TopRow = .TopRow + 3
                        ElseIf .RowIsVisible(vEndRow + 1) = False Then
                            .TopRow = .TopRow + 1
                        End If
                        gGridMoving = False
                    End If
                End If
            End If
        End With
    End Sub

#End Region


    ''' <summary>
    ''' This copies the remembered default paths into the five boxes, replacing whatever they held,
    ''' including empty defaults.
    ''' </summary>
    Private Sub btnDefaultFileSelect_Click(sender As Object, e As EventArgs) Handles btnDefaultFileSelect.Click
        txtVarDicFile.Text = VarDicFile_Default
        txtSanDicFile.Text = SanDicFile_Default
        txtWorkFile.Text = WorkFile_Default
        txtMainFile.Text = MainFile_Default
        txtMainSubFile.Text = MainSubFile_Default
    End Sub

    ''' <summary>
    ''' The dialog is shown modally through AutoCAD, and its five paths then replace the remembered
    ''' defaults. The text boxes stay unchanged until the select-defaults button is pressed.
    ''' </summary>
    Private Sub btnDefaultFileSet_Click(sender As Object, e As EventArgs) Handles btnDefaultFileSet.Click
        Dim vForm As New frmConfigDefaultFile
        Autodesk.AutoCAD.ApplicationServices.Application.ShowModalDialog(vForm)
        WorkFile_Default = vForm.WorkFile
        MainFile_Default = vForm.MainFile
        MainSubFile_Default = vForm.MainSubFile
        VarDicFile_Default = vForm.VarDicFile
        SanDicFile_Default = vForm.SanDicFile

        ' The dialog's values are read before Dispose releases the form.
        vForm.Dispose()
        vForm = Nothing

    End Sub
End Class
End Namespace
