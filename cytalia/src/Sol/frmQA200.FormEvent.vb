' Lists the drawing's closed slab outlines (circles, ellipses and closed polylines) in a grid.
' Each row is paired with the name of a color-index-4 symbol text that lies inside the outline,
' and with the entry value stored on the slab. On run, it replaces the symbol texts inside each
' named slab with a new text and writes the row's entry back to the slab. The constructor hooks
' the handlers onto base-class events, so the base form decides when grid setup, loading, running
' and row selection happen. CaseLoadGrid fills _SymbolTextList and each row's RowData, and CaseRun
' reads both, so a run depends on the preceding load.
Namespace Sol
Public Class frmQA206
    Inherits cytalia.Sol.frmQAToolArchiBase

    ''' <summary>
    ''' Header text of grid column 1.
    ''' </summary>
    Private Const _ITEM As String = "슬래브"
    ''' <summary>
    ''' Registry value name under which the two data-column widths are kept as "w1|w2".
    ''' </summary>
    Private Const _REG_KEY_COLWIDTH As String = "ColWidthSlab"

    ''' <summary>
    ''' Position and ObjectId of every symbol text currently known to sit in the drawing. It is
    ''' rebuilt by CaseLoadGrid and updated in place by CaseRun as texts are queued for erasure and
    ''' new ones are created.
    ''' </summary>
    Private _SymbolTextList As List(Of _ObjectAndPosition)

    ''' <summary>
    ''' Only wires handlers onto the base form's events; none of them runs here.
    ''' </summary>
    Public Sub New(ByVal CommandClassName As String)
        MyBase.New(CommandClassName)

        Prinevik.PrinevikGeneral.SetImageSizeScale(Me.Controls)

        AddHandler MyBase.CaseInit, AddressOf Me.CaseInit
        AddHandler MyBase.CaseShown, AddressOf Me.CaseShown
        AddHandler MyBase.CaseLoadFormSize, AddressOf Me.CaseLoadFormSize
        AddHandler MyBase.CaseSaveFormSize, AddressOf Me.CaseSaveFormSize
        AddHandler MyBase.CaseLoadOption, AddressOf Me.CaseLoadOption
        AddHandler MyBase.CaseSaveOption, AddressOf Me.CaseSaveOption
        AddHandler MyBase.CaseGridAfterEdit, AddressOf Me.CaseGridAfterEdit

        AddHandler MyBase.CaseInitGrid, AddressOf Me.CaseInitGrid
        AddHandler MyBase.CaseLoadGrid, AddressOf Me.CaseLoadGrid
        AddHandler MyBase.CaseRun, AddressOf Me.CaseRun
        AddHandler MyBase.CaseGetSelectObjectIds, AddressOf Me.CaseGetSelectObjectIds

    End Sub

#Region "09.Form Event"

    ''' <summary>
    ''' Hides the variable-value menu command and its separator, since this form offers neither.
    ''' </summary>
    Private Sub CaseInit(ByVal s As System.Object, ByVal e As System.EventArgs)

        mnuEdit_Sep2.Visible = False
        mnuEdit_MakeVarValue.Enabled = False
        mnuEdit_MakeVarValue.Visible = False


    End Sub

    Private Sub CaseShown(ByVal s As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Restores the saved size, then pulls the window back onto a visible screen in case the stored
    ''' bounds are off-screen.
    ''' </summary>
    Private Sub CaseLoadFormSize(ByVal s As System.Object, ByVal e As System.EventArgs)
        psLoadFormSize()
        Common.Windows.Form.EnsureVisible(Me)
    End Sub

    ''' <summary>
    ''' Column widths of both grids are saved before the form size.
    ''' </summary>
    Private Sub CaseSaveFormSize(ByVal s As System.Object, ByVal e As System.EventArgs)
        SaveColWidthGrid()
        SaveColWidthGridVar()
        psSaveFormSize()
    End Sub

    ''' <summary>
    ''' Options are neither loaded nor saved for this form; this handler and the next are empty.
    ''' </summary>
    Private Sub CaseLoadOption(ByVal s As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CaseSaveOption(ByVal s As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub CaseGridAfterEdit(ByVal s As System.Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
    End Sub

#End Region

#Region "11.Grid Event"
    ''' <summary>
    ''' Builds an empty three-column grid: fixed column 0 for the row number, column 1 for the name
    ''' and column 2 for the entry. Redraw is suspended during setup and restored at the end.
    ''' </summary>
    Private Sub CaseInitGrid(ByVal s As System.Object, ByVal e As System.EventArgs)
        grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
        grdList.ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSort
        grdList.Cols = 3
        grdList.Rows = 1

        grdList.FixedCols = 1
        grdList.FixedRows = 1

        ' Drops every data row, leaving only the header row.
        grdList.Rows = grdList.FixedRows

        grdList.ColWidth(0) = SolGlobal.gCOLWIDTH
        grdList.ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter '명칭
        grdList.ColAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter '기입사항

        grdList.TextMatrix(0, 1) = _ITEM
        grdList.TextMatrix(0, 2) = _CONST_ENTRY

        ' Saved widths override the defaults, so this must come after the columns exist.
        LoadColWidthGrid()

        grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
    End Sub

    Private Sub LoadColWidthGrid()
        Dim vWidths() As String
        vWidths = Microsoft.VisualBasic.GetSetting("SOLNETAPI", _CommandKey, _REG_KEY_COLWIDTH, "100|100").Split("|")
        ' Forces exactly two entries, one per data column. A stored entry without exactly two
        ' values falls back to the default.
        If vWidths.Length <> 2 Then vWidths = "100|100".Split("|")
        ' Entry i sets column i+1; column 0 keeps its fixed width.
        For i As Integer = 0 To vWidths.Length - 1
            grdList.ColWidth(i + 1) = Common.Windows.Dpi.ConvertDpi(CInt(vWidths(i)))
        Next i
    End Sub

    ''' <summary>
    ''' Writes the current widths of columns 1 and 2, passed through InvertDpi, the counterpart of
    ''' the ConvertDpi used when loading. Any failure is swallowed, so closing the form is not
    ''' blocked.
    ''' </summary>
    Private Sub SaveColWidthGrid()
        Try
            ' Three slots, indices 0 to 2; slot 0 stays unused so indices match grid columns.
            Dim vWidths(2) As Integer
            Dim vValue As String

            For i As Integer = 1 To vWidths.Length - 1
                vWidths(i) = Common.Windows.Dpi.InvertDpi(grdList.ColWidth(i))
            Next

            vValue = vWidths(1) & "|" & vWidths(2)

            Microsoft.VisualBasic.SaveSetting("SOLNETAPI", _CommandKey, _REG_KEY_COLWIDTH, vValue)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Slab candidate entities inside the work area chosen in the combo, read through the caller's
    ''' transaction.
    ''' </summary>
    Private Function GetSlabList(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction) As List(Of Autodesk.AutoCAD.DatabaseServices.Entity)

        Dim oSol As New Admin.AutoCad.SolSelect

        GetSlabList = oSol.GetSlabList(Editor, Trans, GetComboWorkArea)


    End Function


    ''' <summary>
    ''' Symbol texts inside the same work area, read through the caller's transaction.
    ''' </summary>
    Private Function GetSymbolList(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Trans As Autodesk.AutoCAD.DatabaseServices.Transaction) As List(Of Autodesk.AutoCAD.DatabaseServices.DBText)

        Dim oSol As New Admin.AutoCad.SolSelect

        GetSymbolList = oSol.GetSolSymbolList(Editor, Trans, GetComboWorkArea, Nothing)

    End Function

    ''' <summary>
    ''' Rebuilds the grid from the drawing inside a read-only transaction, which is disposed without
    ''' commit.
    ''' </summary>
    Private Sub CaseLoadGrid(ByVal s As System.Object, ByVal e As System.EventArgs)
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim iCount As Integer
        Dim iId As Integer

        Prinevik.PrinevikGeneral.gsStatus(Me, "로딩...")

        grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

        grdList.Rows = grdList.FixedRows

        ' The "명칭" index must be active before the Seek below.
        _ListRS.Index = "명칭"

        Dim db As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database
        Dim trans As Autodesk.AutoCAD.DatabaseServices.Transaction
        trans = db.TransactionManager.StartTransaction()

        Try


            Dim Slabs As List(Of Autodesk.AutoCAD.DatabaseServices.Entity)

            Slabs = GetSlabList(Editor, trans)

            ' With no slabs, the Finally block still restores redraw and disposes the transaction.
            ' SetSelectItem is skipped and the grid keeps only its header row.
            If Slabs.Count = 0 Then Return

            Dim Texts As List(Of Autodesk.AutoCAD.DatabaseServices.DBText)
            Texts = GetSymbolList(Editor, trans)

            Dim oLayers As Autodesk.AutoCAD.DatabaseServices.LayerTable
            oLayers = trans.GetObject(db.LayerTableId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)

            Dim LayerList As Dictionary(Of String, Boolean) = FilterLayerList(trans, oLayers)

            _SymbolTextList = New List(Of _ObjectAndPosition)

            Dim UsedText As New List(Of Autodesk.AutoCAD.DatabaseServices.DBText)
            For Each Text As Autodesk.AutoCAD.DatabaseServices.DBText In Texts
                ' Only texts in color 4, the color CaseRun gives new symbols, count as symbol
                ' texts.
                If Text.ColorIndex = 4 Then
                    _SymbolTextList.Add(New _ObjectAndPosition(Text))
                    UsedText.Add(Text)
                End If
            Next


            Dim SlabList As New List(Of _ObjectAndPosition)
            For Each oSlab In Slabs
                ' Only key presence in the filtered layer dictionary matters; the Boolean value is
                ' not read.
                If LayerList.ContainsKey(oSlab.Layer) Then
                    ' Select Case True takes the first true case. Open polylines and every other
                    ' entity type fall through and are dropped.
                    Select Case True
                        Case TypeOf oSlab Is Autodesk.AutoCAD.DatabaseServices.Circle,
                             TypeOf oSlab Is Autodesk.AutoCAD.DatabaseServices.Ellipse,
                             TypeOf oSlab Is Autodesk.AutoCAD.DatabaseServices.Polyline AndAlso CType(oSlab, Autodesk.AutoCAD.DatabaseServices.Polyline).Closed

                            Dim aExtends As Autodesk.AutoCAD.DatabaseServices.Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(oSlab)
                            ' Sort key is the top-left corner of the bounding box. For example,
                            ' extents (0,0)-(10,5) give (0,5,0).
                            Dim aPosition As New Autodesk.AutoCAD.Geometry.Point3d(aExtends.MinPoint.X, aExtends.MaxPoint.Y, aExtends.MinPoint.Z)

                            SlabList.Add(New _ObjectAndPosition(
                                                 oSlab.ObjectId,
                                                 aPosition))
                    End Select
                End If

            Next

            ' Sized to the number of symbol texts collected above, which always equals
            ' UsedText.Count. With none, it becomes an empty array and every slab gets an empty
            ' name.
            Dim EmptyText(_SymbolTextList.Count - 1) As Autodesk.AutoCAD.DatabaseServices.DBText
            UsedText.CopyTo(EmptyText)
            UsedText.Clear()

            Dim Sorter As New _Point3dSorter()
            SlabList.Sort(Sorter)


            For Each oOAP As _ObjectAndPosition In SlabList

                ' SlabList holds only the id and position, so the entity is reopened to build its
                ' outline.
                Dim oSlab As Autodesk.AutoCAD.DatabaseServices.Entity = trans.GetObject(oOAP.ObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead)
                Dim poly As RalriLia.cPolyline = Nothing

                ' Only these three types can reach this point, because of the filter above.
                Select Case True
                    Case TypeOf oSlab Is Autodesk.AutoCAD.DatabaseServices.Circle
                        Dim ocircle As Autodesk.AutoCAD.DatabaseServices.Circle = oSlab
                        poly = New RalriLia.cPolyline(ocircle)
                    Case TypeOf oSlab Is Autodesk.AutoCAD.DatabaseServices.Ellipse
                        Dim oellipse As Autodesk.AutoCAD.DatabaseServices.Ellipse = oSlab
                        poly = New RalriLia.cPolyline(oellipse)
                    Case TypeOf oSlab Is Autodesk.AutoCAD.DatabaseServices.Polyline
                        Dim opline As Autodesk.AutoCAD.DatabaseServices.Polyline = oSlab
                        poly = New RalriLia.cPolyline(opline)
                End Select

                ' The first symbol text inside the outline supplies the name.
                Dim txtString As String = FindTextAtSlab(poly, EmptyText)

                ' A name not found in _ListRS by exact match is shown blank, so CaseRun will skip
                ' that row.
                If txtString.Length > 0 Then
                    _ListRS.Seek("=", txtString)
                    If _ListRS.NoMatch Then txtString = ""
                End If

                Dim Entry As String = Admin.AutoCad.ExtDict.GetEntityValue_Entry(trans, oSlab)

                ' Row numbers start at 1 and follow the sorted order.
                iId = iId + 1

                ' Captured before AddItem, so it is the index of the row being added.
                Dim iIndex As Integer = grdList.Rows
                grdList.AddItem(iId & vbTab & txtString & vbTab & Entry)

                Dim SelectItem As _SelectItem
                Dim aExtends As Autodesk.AutoCAD.DatabaseServices.Extents3d = Common.AutoCad.Geometry.GeometryExtentsBestFit(oSlab)
                SelectItem = New _SelectItem(oSlab.ObjectId, aExtends.MinPoint, aExtends.MaxPoint)
                ' CaseRun and CaseGetSelectObjectIds both cast RowData back to _SelectItem, so
                ' every data row must receive one.
                grdList.RowData(iIndex) = SelectItem


                iCount = iCount + 1

            Next

            AutoResizeGrid()
            Prinevik.PrinevikGeneral.gsStatus(Me, iCount & "개 객체")

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
            trans.Dispose()
        End Try

        ' Runs after the transaction is disposed, and also after a caught exception.
        SetSelectItem()
    End Sub


    ''' <summary>
    ''' Returns the TextString of the first text, in array order, whose position lies inside p, or
    ''' "" when none does. The array is passed ByRef but never reassigned.
    ''' </summary>
    Private Function FindTextAtSlab(p As RalriLia.cPolyline, ByRef Texts() As Autodesk.AutoCAD.DatabaseServices.DBText) As String
        For Each Text As Autodesk.AutoCAD.DatabaseServices.DBText In Texts
            If p.IsContain(Text.Position) Then
                Return Text.TextString
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Runs under a document lock in one write transaction. Erasures and new texts are committed
    ''' together, and on any exception the transaction is disposed uncommitted and the form closes.
    ''' </summary>
    Private Sub CaseRun(s As Object, e As BoolEventArgs)
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim db As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database
        Dim iCount As Integer
        Dim vCurrent As Integer

        Using Editor.Document.LockDocument()

            Dim trans As Autodesk.AutoCAD.DatabaseServices.Transaction
            trans = db.TransactionManager.StartTransaction

            Try
                Prinevik.PrinevikGeneral.gsStatus(Me, "슬래브 구성...")
                Prinevik.PrinevikGeneral.gsProgress(Me, 0)
                grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

                Dim EraseIds As New Autodesk.AutoCAD.DatabaseServices.ObjectIdCollection

                Dim oTable As Autodesk.AutoCAD.DatabaseServices.LayerTable
                Dim oRecord As Autodesk.AutoCAD.DatabaseServices.BlockTableRecord

                ' The layer table is opened for write so CreateLayer can add the layer that the
                ' new texts use.
                oTable = trans.GetObject(db.LayerTableId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
                oRecord = trans.GetObject(db.CurrentSpaceId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)

                Call Admin.AutoCad.Layer.CreateLayer(trans, db, oTable, "!솔부호")

                Dim nCount As Integer = grdList.Rows - grdList.FixedRows

                ' (i - vFixed) is the 1-based count of data rows processed.
                Dim vFixed As Integer = grdList.FixedRows - 1

                For i As Integer = grdList.FixedRows To grdList.Rows - 1

                    ' With one fixed row and 3 data rows, the values are 33, 67 and 100. The
                    ' progress bar is updated only when the rounded percent changes. An empty grid
                    ' never enters the loop, so nCount is never 0 here.
                    Dim vNew As Integer = (CInt((i - vFixed) / nCount * 100))
                    If vNew <> vCurrent Then
                        vCurrent = vNew
                        Prinevik.PrinevikGeneral.gsProgress(Me, vCurrent)
                    End If


                    Dim snObjectId As Autodesk.AutoCAD.DatabaseServices.ObjectId = CType(grdList.RowData(i), _SelectItem).ObjectId
                    Dim txt As String = grdList.TextMatrix(i, _ListNameCol)

                    If txt Is Nothing Then txt = ""
                    ' Rows without a name are left untouched: no text is erased or created, and no
                    ' entry is written.
                    If txt.Length = 0 Then Continue For

                    ' Val keeps only a leading number, and the result is turned back into a
                    ' string. "12abc" becomes "12" and "abc" becomes "0".
                    Dim vEntry As String = Val(grdList.TextMatrix(i, 2))


                    Dim oSlab As Autodesk.AutoCAD.DatabaseServices.Entity = trans.GetObject(snObjectId, Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite)
                    Dim xPoly As RalriLia.cPolyline = Nothing
                    Dim SlabPt As Autodesk.AutoCAD.Geometry.Point3d
                    ' The anchor point is the center for circles and ellipses, and the outline's
                    ' centroid for polylines.
                    Select Case True
                        Case TypeOf oSlab Is Autodesk.AutoCAD.DatabaseServices.Circle
                            Dim ocircle As Autodesk.AutoCAD.DatabaseServices.Circle = oSlab
                            SlabPt = ocircle.Center
                            xPoly = New RalriLia.cPolyline(ocircle)
                        Case TypeOf oSlab Is Autodesk.AutoCAD.DatabaseServices.Ellipse
                            Dim oellipse As Autodesk.AutoCAD.DatabaseServices.Ellipse = oSlab
                            SlabPt = oellipse.Center
                            xPoly = New RalriLia.cPolyline(oellipse)
                        Case TypeOf oSlab Is Autodesk.AutoCAD.DatabaseServices.Polyline
                            Dim opline As Autodesk.AutoCAD.DatabaseServices.Polyline = oSlab
                            xPoly = New RalriLia.cPolyline(opline)
                            SlabPt = xPoly.GetCentroid
                    End Select


                    ' Walks backward so RemoveAt does not shift entries not yet visited.
                    For vSucc As Integer = _SymbolTextList.Count - 1 To 0 Step -1
                        Dim oOAP As _ObjectAndPosition = _SymbolTextList(vSucc)
                        If xPoly.IsContain(oOAP.Position) Then
                            EraseIds.Add(oOAP.ObjectId)
                            _SymbolTextList.RemoveAt(vSucc)
                        End If
                    Next

                    ' The new symbol gets color 4, so the next load recognizes it as a symbol
                    ' text.
                    Dim oSymbol As New Autodesk.AutoCAD.DatabaseServices.DBText
                    oSymbol.TextString = txt
                    oSymbol.Layer = "!솔부호"
                    oSymbol.Height = _Entry_TextHeight
                    oSymbol.ColorIndex = 4

                    oSymbol.Position = SlabPt

                    oRecord.AppendEntity(oSymbol)
                    trans.AddNewlyCreatedDBObject(oSymbol, True)

                    ' Registered like the loaded texts, so a later row whose outline contains this
                    ' point queues it for erasure as well.
                    _SymbolTextList.Add(New _ObjectAndPosition(oSymbol))

                    Admin.AutoCad.ExtDict.SetEntityEntryValue(trans, oSlab, vEntry)
                    iCount = iCount + 1
                Next i

                ' Erased inside the transaction so the erasure is committed with the new texts;
                ' memory is reclaimed only after the commit.
                Common.AutoCad.Erase.ObjectIds(Editor, trans, EraseIds)

                trans.Commit()

                Common.AutoCad.Erase.ReclaimMemory(Editor, EraseIds)
                Editor.UpdateScreen()

                Prinevik.PrinevikGeneral.gsProgress(Me, 100)
                Prinevik.PrinevikGeneral.gsStatus(Me, "완료! (" & iCount.ToString & " 개)")

            Catch ex As Exception
                Prinevik.PrinevikGeneral.gsStatus(Me, "오류 - " & ex.Message)

                Close()

            Finally
                grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
                trans.Dispose()
            End Try

            ' Set after either outcome, once the transaction has been disposed.
            e.Bool = True

        End Using
    End Sub


    Private Sub CaseGetSelectObjectIds(s As Object, e As SelectItemEventArgs)

        ' Hands the base form the _SelectItem stored for the requested row when the grid was
        ' loaded.
        e.SelectItem = CType(grdList.RowData(e.Row), _SelectItem)

    End Sub

#End Region


End Class

End Namespace
