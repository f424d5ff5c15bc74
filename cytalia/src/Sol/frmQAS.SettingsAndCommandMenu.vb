' Builds block-preview thumbnail lists from the active drawing, saves and restores the form's
' window and splitter layout and option flags through VB registry settings under "SOLNETAPI", and
' selects the drawing entities behind the grid row the user moves to. A row change restarts
' tmrSelectItem, and its tick performs one selection, so fast row changes end in a single editor
' selection. Selection and calculation run only while the active document's name matches
' _DocumentName. The toolbar buttons and menu items forward to shared ps… routines.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Common
Imports cytalia.Common.AutoCad
Imports cytalia.Common.AutoCad.ColorTool
Imports cytalia.Common.Windows

Namespace Sol
Partial Public Class frmQAS
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Replaces _ImageList with thumbnails keyed by block name, so later lookups can use the name.
    ''' The read-only transaction is disposed without a commit, and any exception is swallowed, so
    ''' the list may stop part way.
    ''' </summary>
    Private Sub SetImageListAll()
        _ImageList = New ImageList()
        _ImageList.ImageSize = New Size(_ImageSizeWidth, _ImageSizeHeight)

        ' GetThumbnailImage requires an abort delegate, so one is built once and reused for every
        ' block.
        Dim cb = New Image.GetThumbnailImageAbort(AddressOf ThumbnailCallback)

        Dim db As Autodesk.AutoCAD.DatabaseServices.Database = Application.DocumentManager.MdiActiveDocument.Editor.Document.Database

        Dim tr As Transaction = db.TransactionManager.StartTransaction
        Try
            Dim table As BlockTable
            table = CType(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)

            For Each objid As ObjectId In table
                Dim btr = CType(tr.GetObject(objid, OpenMode.ForRead), BlockTableRecord)

                ' Layouts (model and paper space) and anonymous blocks are skipped. Blocks without
                ' a stored preview have nothing to draw.
                If Not btr.IsLayout AndAlso Not btr.IsAnonymous AndAlso btr.HasPreviewIcon Then

                    _ImageList.Images.Add(btr.Name, CType(btr.PreviewIcon, Image).GetThumbnailImage(_ImageSizeWidth, _ImageSizeHeight, cb, IntPtr.Zero))

                End If
            Next
        Catch ex As Exception

        Finally
            tr.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Same as SetImageListAll but for one named block; the layout and anonymous filters do not
    ''' apply here.
    ''' </summary>
    Private Sub SetImageList(BlockName As String)
        _ImageList = New ImageList()
        _ImageList.ImageSize = New Size(_ImageSizeWidth, _ImageSizeHeight)

        Dim cb = New Image.GetThumbnailImageAbort(AddressOf ThumbnailCallback)

        Dim db As Autodesk.AutoCAD.DatabaseServices.Database = Application.DocumentManager.MdiActiveDocument.Editor.Document.Database

        Dim tr As Transaction = db.TransactionManager.StartTransaction
        Try
            Dim table As BlockTable
            table = CType(tr.GetObject(db.BlockTableId, OpenMode.ForRead), BlockTable)

            ' If BlockName is not in the table, the lookup throws and the empty Catch leaves the
            ' new list empty.
            Dim btr = CType(tr.GetObject(table(BlockName), OpenMode.ForRead), BlockTableRecord)

            If btr.HasPreviewIcon Then

                _ImageList.Images.Add(btr.Name, CType(btr.PreviewIcon, Image).GetThumbnailImage(_ImageSizeWidth, _ImageSizeHeight, cb, IntPtr.Zero))


            End If
        Catch ex As Exception

        Finally
            tr.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Restores position, size and three splitter distances from one "FormSize" setting. The
    ''' setting holds seven pipe-separated integers, for example "10|20|800|600|200|150|300". Values
    ''' are stored through InvertDpi and turned back with ConvertDpi, so a saved layout follows the
    ''' current display scaling.
    ''' </summary>
    Private Sub LoadFormSize()
        Dim curLeft = InvertDpi(Left)
        Dim curTop = InvertDpi(Top)
        Dim curWidth = InvertDpi(Width)
        Dim curHeight = InvertDpi(Height)

        Dim splDrg = InvertDpi(spc1.SplitterDistance)
        Dim splDrgList = InvertDpi(spc2.SplitterDistance)
        Dim splWorkList = InvertDpi(spc3.SplitterDistance)

        ' The current layout is the default, so a missing setting reapplies what the form already
        ' has.
        Dim defaultString As String =
                curLeft & "|" & curTop & "|" & curWidth & "|" & curHeight & "|" & splDrg & "|" & splDrgList & "|" & splWorkList

        Dim strs = GetSetting("SOLNETAPI", Name, "FormSize", defaultString).Split("|")
        ' A value with the wrong number of parts, say six, is ignored in favour of the current
        ' layout.
        If strs.Length <> 7 Then
            strs = defaultString.Split("|")
        End If

        ' Every part is converted before anything is assigned, so a non-numeric part leaves the
        ' form untouched. A splitter value the control rejects throws after Location and Size are
        ' set, so any later splitters keep their old values.
        Try
            For i As Integer = 0 To strs.Length - 1
                strs(i) = ConvertDpi(CInt(strs(i)))
            Next
            Location = New Point(CInt(strs(0)), CInt(strs(1)))
            Size = New Size(CInt(strs(2)), CInt(strs(3)))

            spc1.SplitterDistance = CInt(strs(4))
            spc2.SplitterDistance = CInt(strs(5))
            spc3.SplitterDistance = CInt(strs(6))
        Catch ex As Exception

        End Try

        ' Runs even when restoring failed, so a layout saved on a monitor that is gone no longer
        ' strands the form off screen.
        EnsureVisible(Me)
    End Sub

    ''' <summary>
    ''' Writes the same seven-part format and key that LoadFormSize reads.
    ''' </summary>
    Private Sub SaveFormSize()
        Dim curLeft = InvertDpi(Left)
        Dim curTop = InvertDpi(Top)
        Dim curWidth = InvertDpi(Width)
        Dim curHeight = InvertDpi(Height)

        Dim splDrg = InvertDpi(spc1.SplitterDistance)
        Dim splDrgList = InvertDpi(spc2.SplitterDistance)
        Dim splWorkList = InvertDpi(spc3.SplitterDistance)

        Dim defaultString As String =
                curLeft & "|" & curTop & "|" & curWidth & "|" & curHeight & "|" & splDrg & "|" & splDrgList & "|" & splWorkList

        SaveSetting("SOLNETAPI", Name, "FormSize", defaultString)
    End Sub

    ''' <summary>
    ''' The two menu flags are stored per form Name as "True"/"False" and default to True. The three
    ''' exclusion flags come from the shared "Config" section, where only "1" turns a flag on.
    ''' </summary>
    Private Sub LoadOption()
        _IsAutoSelect = CBool(GetSetting("SOLNETAPI", Name, "SelectAuto", True.ToString))
        _IsAutoColorSaveSolCad = CBool(GetSetting("SOLNETAPI", Name, "AutoColorSaveSolCad", True.ToString))
        mnuOption_AutoSelect.Checked = _IsAutoSelect
        mnuOption_AutoColorSaveSolCad.Checked = _IsAutoColorSaveSolCad

        ' Applies the auto-select flag at once, either selecting the current row's entities or
        ' clearing the editor's selection.
        SetCheckAutoSelect()
        SetMenuText()

        _IsExcludeOffLayer = GetSetting("SOLNETAPI", "Config", "QATool_Exclude_OffLayer", "1") = "1"
        _IsExcludeFrozenLayer = GetSetting("SOLNETAPI", "Config", "QATool_Exclude_FrozenLayer", "1") = "1"
        _IsExcludeLockedLayer = GetSetting("SOLNETAPI", "Config", "QATool_Exclude_LockedLayer", "1") = "1"

    End Sub

    ''' <summary>
    ''' Persists only the two menu flags; the layer exclusion flags are only read here.
    ''' </summary>
    Private Sub SaveOption()
        SaveSetting("SOLNETAPI", Name, "SelectAuto", mnuOption_AutoSelect.Checked.ToString)
        SaveSetting("SOLNETAPI", Name, "AutoColorSaveSolCad", mnuOption_AutoColorSaveSolCad.Checked.ToString)
    End Sub

    Private Sub AutoResizeGrid()
        grdList.AutoSizeCols(0, grdList.Cols - 1, 0)
        grdList.AutoSizeRows(0, 0, grdList.Rows - 1, 0, 0, C1.Win.C1FlexGrid.AutoSizeFlags.None)
    End Sub

    ''' <summary>
    ''' Guards every drawing operation: the grid data belongs to the document whose name was
    ''' recorded in _DocumentName.
    ''' </summary>
    Private Function IsGoodDocument() As Boolean

        Return _DocumentName = Application.DocumentManager.MdiActiveDocument.Editor.Document.Name

    End Function


    ''' <summary>
    ''' Defers selection through the timer instead of selecting on every row change.
    ''' </summary>
    Private Sub grdList_AfterRowColChange(sender As Object, e As C1.Win.C1FlexGrid.RangeEventArgs) _
        Handles grdList.AfterRowColChange

        SetSelectItemLateRun()

    End Sub

    ''' <summary>
    ''' Draws a colour swatch centred in a fixed-background tile. For a width of 16 and a
    ''' _ColorBoxHeight of 7, (16-7)/2 = 4.5, which the implicit conversion rounds to 4.
    ''' </summary>
    Private Function GetLineColorImage(Color As Color) As Image

        Dim rect = New Rectangle(0, (_ImageSizeWidth - _ColorBoxHeight) / 2, _ImageSizeWidth - 1, _ColorBoxHeight)

        Dim resultImace As Image
        Dim baseImage As New Bitmap(_ImageSizeWidth, _ImageSizeHeight)
        ' A pen width of 0 draws a one-pixel border. The rectangle is one pixel narrower than the
        ' bitmap, so its right edge stays inside the bitmap.
        Dim frameLinePen As New Pen(System.Drawing.Color.White, 0)
        frameLinePen.Color = System.Drawing.Color.Black
        Dim gr As Graphics = Graphics.FromImage(baseImage)

        gr.Clear(grdList.BackColorFixed)
        gr.FillRectangle(New SolidBrush(Color), rect)
        gr.DrawRectangle(frameLinePen, rect)
        ' The copy lets baseImage be disposed while the caller keeps an independent bitmap.
        resultImace = New Bitmap(baseImage)


        gr.Dispose()
        baseImage.Dispose()
        frameLinePen.Dispose()

        Return resultImace

    End Function

    ''' <summary>
    ''' Reads the item's checked state after the click and applies it straight away.
    ''' </summary>
    Private Sub mnuOption_SelectAuto_Click(sender As Object, e As EventArgs) _
        Handles mnuOption_AutoSelect.Click

        _IsAutoSelect = mnuOption_AutoSelect.Checked
        SetCheckAutoSelect()

    End Sub


    Private Sub mnuOption_AutoColorSaveSolCad_Click(sender As Object, e As EventArgs) _
        Handles mnuOption_AutoColorSaveSolCad.Click

        _IsAutoColorSaveSolCad = mnuOption_AutoColorSaveSolCad.Checked
        SetMenuText()

    End Sub

    ''' <summary>
    ''' Selects when auto-select is on and clears otherwise, so switching the option off removes an
    ''' existing selection.
    ''' </summary>
    Private Sub SetCheckAutoSelect()

        If _IsAutoSelect Then
            SetSelectItem()
        Else
            SetUnSelectItem()
        End If

    End Sub

    ''' <summary>
    ''' Disabling the timer after the tick makes it one-shot, firing once per restart.
    ''' </summary>
    Private Sub tmrSelectItem_Tick(sender As Object, e As EventArgs) Handles tmrSelectItem.Tick
        SetSelectItem()
        tmrSelectItem.Enabled = False

    End Sub

    ''' <summary>
    ''' Stopping and re-enabling the timer resets its interval, so only the last row change in a
    ''' burst reaches SetSelectItem.
    ''' </summary>
    Public Sub SetSelectItemLateRun()
        tmrSelectItem.Stop()

        tmrSelectItem.Enabled = False
        tmrSelectItem.Enabled = True

    End Sub

    ''' <summary>
    ''' Puts the current row's entities into the editor's implied (pickfirst) selection, but only
    ''' when auto-select is on, the document matches, the grid has loaded and has data rows, and the
    ''' row changed.
    ''' </summary>
    Private Sub SetSelectItem()
        If _IsAutoSelect = False Then
            Return
        End If

        If IsGoodDocument = False Then
            gsStatus(Me, _MSG_DIFFERENT_FILE)

            Return
        End If

        If grdList.Rows = grdList.FixedRows OrElse _IsGridLoaded = False Then
            Return
        End If

        If grdList.Row = _BeforeRow Then
            Return
        End If

        ' _BeforeRow is updated before the later exits, so a row that ends in an empty selection
        ' is not retried until another row is visited.
        _BeforeRow = grdList.Row

        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        ' The old selection is cleared first, so a row that exits below leaves nothing selected.
        ClearImpliedSelection(ed)

        Dim row As Integer = grdList.Row
        If row < grdList.FixedRows OrElse row > grdList.Rows - 1 Then
            Return
        End If

        Dim layerName As String = grdList.RowData(row)
        Dim LayerPerEntityList = _LayerPerEntityListDict(layerName)

        Dim count As Integer = LayerPerEntityList.Count

        ' A row with no entities, or with more than _CONST_SELECT_LIMIT of them, is not selected.
        If count = 0 OrElse count > _CONST_SELECT_LIMIT Then
            Return
        End If

        ' Ids(count - 1) gives count slots, one per entity of the layer.
        Dim Ids(count - 1) As ObjectId
        For i As Integer = 0 To count - 1
            Ids(i) = LayerPerEntityList(i).ObjectId
        Next

        If Ids IsNot Nothing Then
            ed.SetImpliedSelection(Ids)
            ed.UpdateScreen()
        End If

    End Sub

    ''' <summary>
    ''' Clears the pickfirst selection and redraws so the highlight disappears at once.
    ''' </summary>
    Private Sub SetUnSelectItem()
        Dim ed As Editor = Application.DocumentManager.MdiActiveDocument.Editor

        ClearImpliedSelection(ed)

        ed.UpdateScreen()
    End Sub

    ''' <summary>
    ''' Identical restore logic to LoadFormSize, except that it does not call EnsureVisible
    ''' afterwards.
    ''' </summary>
    Private Sub psLoadFormSize()
        Dim curLeft = InvertDpi(Left)
        Dim curTop = InvertDpi(Top)
        Dim curWidth = InvertDpi(Width)
        Dim curHeight = InvertDpi(Height)

        Dim splDrg = InvertDpi(spc1.SplitterDistance)
        Dim splDrgList = InvertDpi(spc2.SplitterDistance)
        Dim splWorkList = InvertDpi(spc3.SplitterDistance)

        Dim defaultString As String =
                curLeft & "|" & curTop & "|" & curWidth & "|" & curHeight & "|" & splDrg & "|" & splDrgList & "|" & splWorkList

        Dim strs = GetSetting("SOLNETAPI", Name, "FormSize", defaultString).Split("|")
        If strs.Length <> 7 Then
            strs = defaultString.Split("|")
        End If

        Try
            For i As Integer = 0 To strs.Length - 1
                strs(i) = ConvertDpi(CInt(strs(i)))
            Next
            Location = New Point(CInt(strs(0)), CInt(strs(1)))
            Size = New Size(CInt(strs(2)), CInt(strs(3)))

            spc1.SplitterDistance = CInt(strs(4))
            spc2.SplitterDistance = CInt(strs(5))
            spc3.SplitterDistance = CInt(strs(6))
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Writes the same "FormSize" key and format as SaveFormSize.
    ''' </summary>
    Private Sub psSaveFormSize()
        Dim curLeft = InvertDpi(Left)
        Dim curTop = InvertDpi(Top)
        Dim curWidth = InvertDpi(Width)
        Dim curHeight = InvertDpi(Height)

        Dim splDrg = InvertDpi(spc1.SplitterDistance)
        Dim splDrgList = InvertDpi(spc2.SplitterDistance)
        Dim splWorkList = InvertDpi(spc3.SplitterDistance)

        Dim defaultString As String =
                curLeft & "|" & curTop & "|" & curWidth & "|" & curHeight & "|" & splDrg & "|" & splDrgList & "|" & splWorkList

        SaveSetting("SOLNETAPI", Name, "FormSize", defaultString)
    End Sub

    ''' <summary>
    ''' Each toolbar button and its matching menu item share one handler, so both run the same
    ''' routine.
    ''' </summary>
    Private Sub msCommand_SelectFile_Click(sender As Object, e As EventArgs) _
        Handles tsbSelectFile.Click, mnuCommand_SelectFile.Click

        psSelectFileEvent()
    End Sub

    Private Sub mnuCommand_SaveSanListAtLevelOne_Click(sender As Object, e As EventArgs) _
        Handles tsbSaveSanListAtLevelOne.Click, mnuCommand_SaveSanListAtLevelOne.Click

        psSaveSanListAtLevelOneEvent()
    End Sub

    Private Sub mnuCommand_CalcSize_Click(sender As Object, e As EventArgs) _
        Handles tsbCalcSize.Click, mnuCommand_CalcSize.Click

        psCalcSizeEvent()
    End Sub

    Private Sub mnuCommand_SaveAsSolCAD_Click(sender As Object, e As EventArgs) _
        Handles mnuCommand_SaveAsSolCAD.Click, tsbSaveAsSolCAD.Click

        psSaveAsSolCADEvent()

    End Sub

    ''' <summary>
    ''' The extended variant passes True; the plain menu item passes False.
    ''' </summary>
    Private Sub msCommand_CalcAutoExt_Click(sender As Object, e As EventArgs) _
        Handles tsbCalcAutoExt.Click, mnuCommand_CalcRemarkExt.Click

        psCalcAutoEvent(True)
    End Sub

    Private Sub msCommand_CalcAuto_Click(sender As Object, e As EventArgs) _
        Handles mnuCommand_CalcRemark.Click

        psCalcAutoEvent(False)
    End Sub

    ''' <summary>
    ''' The three calculation commands are disabled while psCalcAuto runs to prevent re-entry, and
    ''' Finally re-enables them even after an error.
    ''' </summary>
    Private Sub psCalcAutoEvent(Extension As Boolean)
        If (Not IsGoodDocument) Then

            gsStatus(Me, _MSG_DIFFERENT_FILE)

            Return
        End If

        Try
            mnuCommand_CalcRemark.Enabled = False
            mnuCommand_CalcRemarkExt.Enabled = False
            tsbCalcAutoExt.Enabled = False

            ' The work colour travels as text in the dropdown's Tag. A non-numeric tag makes
            ' Short.Parse throw, and its message is shown in the status bar.
            Dim curWorkColor As Short = Short.Parse(tsdbWorkColor.Tag)

            psCalcAuto(curWorkColor, Extension)

        Catch ex As Exception
            gsStatus(Me, ex.Message)
        Finally
            mnuCommand_CalcRemark.Enabled = True
            mnuCommand_CalcRemarkExt.Enabled = True
            tsbCalcAutoExt.Enabled = True
        End Try
    End Sub
End Class
End Namespace
