' Lists the open polylines and arcs that stand for walls in the active AutoCAD drawing, lets the
' user set each one's label, thickness and entry value in a grid, and writes those values back to
' the drawing. The base form raises events that the constructor routes to the Case handlers.
' CaseLoadGrid fills the grid and builds _SymbolTextList from the existing blue label texts.
' CaseRun then reads the grid, sets thickness and entry data, and replaces the labels along each
' wall. The two handlers share _SymbolTextList, so a load must come before a run.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.Common
Imports cytalia.RalriLia
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity
Imports Unit = cytalia.Common.AutoCad.Unit

Namespace Sol
    Public Class frmQA207
        Inherits frmQAToolArchiBase

        ''' <summary>
        ''' Header text for the name column, set in CaseInitGrid.
        ''' </summary>
        Const _ITEM As String = "옹벽"

        ''' <summary>
        ''' Registry value name that holds the three data column widths, joined by "|".
        ''' </summary>
        Const _REG_KEY_COLWIDTH As String = "ColWidthWall"

        ''' <summary>
        ''' Label texts with their positions, collected in CaseLoadGrid. CaseRun erases the ones
        ''' that lie on a wall it rewrites, removes them from this list and adds the new labels, so
        ''' the list keeps matching the drawing between runs.
        ''' </summary>
        Private _SymbolTextList As List(Of _ObjectAndPosition)

        ''' <summary>
        ''' Handlers are attached after the base constructor has run, so each base event the form
        ''' raises from then on reaches the matching Case method below.
        ''' </summary>
        Sub New(ByVal CommandClassName As String)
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

        ''' <summary>
        ''' Hides the menu separator and the command that builds variable values, since this tool
        ''' does not use them.
        ''' </summary>
        Private Shadows Sub CaseInit(s As Object, e As EventArgs)
            mnuEdit_Sep2.Visible = False
            mnuEdit_MakeVarValue.Enabled = False
            mnuEdit_MakeVarValue.Visible = False
        End Sub

        Private Shadows Sub CaseShown(s As Object, e As EventArgs)

        End Sub

        Private Shadows Sub CaseLoadFormSize(s As Object, e As EventArgs)
            psLoadFormSize()
            Common.Windows.Form.EnsureVisible(Me)
        End Sub

        ''' <summary>
        ''' SaveColWidthGrid catches its own exceptions, so the later saves still run if the column
        ''' widths cannot be stored.
        ''' </summary>
        Private Shadows Sub CaseSaveFormSize(s As Object, e As EventArgs)
            SaveColWidthGrid()
            SaveColWidthGridVar()
            psSaveFormSize()
        End Sub

        Private Shadows Sub CaseLoadOption(s As Object, e As EventArgs)

        End Sub

        Private Shadows Sub CaseSaveOption(s As Object, e As EventArgs)

        End Sub

        Private Shadows Sub CaseGridAfterEdit(s As Object, e As RowColEventArgs)

        End Sub

        ''' <summary>
        ''' Column 0 holds the running row number, column _ListNameCol holds the label, column 2 the
        ''' thickness in display units and column 3 the entry value; CaseLoadGrid and CaseRun read
        ''' the columns by these indexes.
        ''' </summary>
        Private Shadows Sub CaseInitGrid(s As Object, e As EventArgs)
            grdList.Redraw = RedrawSettings.False
            grdList.ExplorerBar = ExplorerBarSettings.Sort
            grdList.Cols = 4
            grdList.Rows = 1
            grdList.FixedCols = 1
            grdList.FixedRows = 1

            ' Clears every data row, leaving only the header row.
            grdList.Rows = grdList.FixedRows

            grdList.ColWidth(0) = gCOLWIDTH

            grdList.ColAlignment(_ListNameCol) = AlignmentSettings.LeftCenter
            grdList.ColAlignment(2) = AlignmentSettings.CenterCenter
            grdList.ColAlignment(3) = AlignmentSettings.CenterCenter

            grdList.TextMatrix(0, _ListNameCol) = _ITEM
            grdList.TextMatrix(0, 2) = _CONST_THICKNESS
            grdList.TextMatrix(0, 3) = _CONST_ENTRY

            LoadColWidthGrid()

            grdList.Redraw = RedrawSettings.True
        End Sub

        Private Sub LoadColWidthGrid()
            ' A stored value such as "120|80|90" sets data columns 1 to 3 in turn, each scaled
            ' from 96-DPI pixels to the current DPI.
            Dim arSplit = GetSetting("SOLNETAPI", _CommandKey, _REG_KEY_COLWIDTH, "100|100|100").Split({"|"}, StringSplitOptions.None)

            ' A stored value that does not split into exactly three parts falls back to the
            ' defaults, so every data column gets a width.
            If arSplit.Length <> 3 Then arSplit = "100|100|100".Split({"|"}, StringSplitOptions.None)

            For i = 0 To arSplit.Length - 1
                grdList.ColWidth(i + 1) = Common.Windows.Dpi.ConvertDpi(CInt(arSplit(i)))
            Next
        End Sub

        Private Sub SaveColWidthGrid()
            Try
                ' Indexes 1 to 3 match grid columns 1 to 3; index 0 stays unused and is not
                ' written out.
                Dim arInt(3) As Integer
                For i = 1 To arInt.Length - 1
                    ' Widths are stored independent of DPI, the inverse of the conversion in
                    ' LoadColWidthGrid.
                    arInt(i) = Common.Windows.Dpi.InvertDpi(grdList.ColWidth(i))
                Next

                Dim Value As String = arInt(1) & "|" & arInt(2) & "|" & arInt(3)

                SaveSetting("SOLNETAPI", _CommandKey, _REG_KEY_COLWIDTH, Value)
            Catch ex As Exception

            End Try
        End Sub

        Private Function GetWallList(Editor As Editor, Trans As Transaction) As List(Of Entity)
            Dim Sel As New Admin.AutoCad.SolSelect

            Return Sel.GetWallList(Editor, Trans, GetComboWorkArea())
        End Function

        Private Function GetSymbolList(Editor As Editor, Trans As Transaction) As List(Of DBText)
            Dim Sel As New Admin.AutoCad.SolSelect

            Return Sel.GetSolSymbolList(Editor, Trans, GetComboWorkArea(), Nothing)
        End Function

        ''' <summary>
        ''' Runs inside one read-only transaction. Each candidate wall becomes one grid row, whose
        ''' RowData holds a _SelectItem with the entity's id and extents.
        ''' </summary>
        Private Shadows Sub CaseLoadGrid(s As Object, e As EventArgs)
            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor

            Prinevik.PrinevikGeneral.gsStatus(Me, "로딩...")

            grdList.Redraw = RedrawSettings.False

            grdList.Rows = grdList.FixedRows

            ' Seek below matches names against this index of the name recordset.
            _ListRS.Index = "명칭"

            Dim Db As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database

            Dim Tr As Transaction = Db.TransactionManager.StartTransaction

            Try
                Dim walls = GetWallList(Editor, Tr)

                ' Exit Sub still runs the Finally block, which restores redraw and disposes the
                ' transaction, but it skips SetSelectItem.
                If walls.Count = 0 Then Exit Sub

                Dim symbols = GetSymbolList(Editor, Tr)

                Dim Table As LayerTable = CType(Tr.GetObject(Db.LayerTableId, OpenMode.ForRead), LayerTable)

                Dim _checkText = FilterLayerList(Tr, Table)

                _SymbolTextList = New List(Of _ObjectAndPosition)

                Dim symbolsWithFilter As New List(Of DBText)

                For Each xSymbol In symbols
                    ' Only texts with color index 5 count as labels. CaseRun gives its new labels
                    ' the same color, so they are found again on the next load.
                    If xSymbol.ColorIndex = 5 Then
                        _SymbolTextList.Add(New _ObjectAndPosition(xSymbol))
                        symbolsWithFilter.Add(xSymbol)
                    End If
                Next

                Dim lstItems As New List(Of _ObjectAndPosition)

                For Each item In walls
                    ' Only walls on layers returned by FilterLayerList are listed. Closed
                    ' polylines and any entity other than a polyline or arc are skipped.
                    If _checkText.ContainsKey(item.Layer) Then
                        Dim p1 As Point3d

                        If TypeOf item Is Polyline Then
                            If CType(item, Polyline).Closed Then Continue For
                        ElseIf TypeOf item Is Arc Then
                        Else
                            Continue For
                        End If

                        Dim extent = GeometryExtentsBestFit(item)

                        ' The sort key is the top-left corner of the extents (min X, max Y).
                        p1 = New Point3d(extent.MinPoint.X, extent.MaxPoint.Y, extent.MinPoint.Z)

                        lstItems.Add(New _ObjectAndPosition(item.ObjectId, p1))
                    End If
                Next

                ' Both lists grew together in the loop above, so the array is exactly large
                ' enough. With no labels, the bound is -1 and the array is empty.
                Dim arSymbol(_SymbolTextList.Count - 1) As DBText
                symbolsWithFilter.CopyTo(arSymbol)
                symbolsWithFilter.Clear()

                Dim sp3d As New _Point3dSorter
                ' Rows appear in the order set by _Point3dSorter on those top-left points.
                lstItems.Sort(sp3d)

                Dim count As Integer
                Dim counter As Integer
                Dim rows As Integer

                For Each item As _ObjectAndPosition In lstItems
                    Dim DbObject As Entity = Tr.GetObject(item.ObjectId, OpenMode.ForRead)

                    '                                           '유효배부두께
                    Dim WallLine As cPolyline = Nothing
                    Dim Thick As Double
                    If TypeOf DbObject Is Polyline Then
                        WallLine = New cPolyline(CType(DbObject, Polyline))
                        ' The drawing thickness is divided by Unit.Length for display; CaseRun
                        ' multiplies by the same factor when writing it back.
                        Thick = CDec(CType(DbObject, Polyline).Thickness / Unit.Length)

                    ElseIf TypeOf DbObject Is Arc Then
                        WallLine = New cPolyline(CType(DbObject, Arc))
                        Thick = CDec(CType(DbObject, Arc).Thickness / Unit.Length)
                    End If
                    '---------------------------

                    Dim ItemName As String = FindTextAtGirderAndWall(WallLine, arSymbol)

                    ' A label is kept only when the name recordset holds it. Otherwise the name
                    ' cell stays blank, and CaseRun skips that row.
                    If ItemName.Length > 0 Then
                        _ListRS.Seek("=", ItemName)

                        If _ListRS.NoMatch Then ItemName = ""
                    End If

                    Dim Value As String = Admin.AutoCad.ExtDict.GetEntityValue_Entry(Tr, DbObject)

                    ' count is the number shown in column 0, and counter is the total reported in
                    ' the status bar; both rise once per row.
                    count += 1

                    rows = grdList.Rows

                    grdList.AddItem(count & vbTab & ItemName & vbTab & Thick & vbTab & Value)

                    Dim extent = GeometryExtentsBestFit(DbObject)

                    Dim si As New _SelectItem(DbObject.ObjectId, extent.MinPoint, extent.MaxPoint)

                    grdList.RowData(rows) = si

                    counter += 1
                Next

                AutoResizeGrid()

                Prinevik.PrinevikGeneral.gsStatus(Me, counter & "개 객체")

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            Finally
                grdList.Redraw = RedrawSettings.True
                Tr.Dispose()
            End Try

            SetSelectItem()
        End Sub

        ''' <summary>
        ''' Returns the text of the first label, in array order, whose insertion point lies on the
        ''' wall line, or "" when none does.
        ''' </summary>
        Private Function FindTextAtGirderAndWall(p As cPolyline, ByRef Texts() As DBText) As String
            For Each Text As DBText In Texts
                If p.IsOnPoint(Text.Position) Then Return Text.TextString
            Next

            Return ""
        End Function

        ''' <summary>
        ''' Changes are made under a document lock in one transaction. If anything throws, the error
        ''' goes to the status bar and the form closes. Because the transaction is disposed without
        ''' Commit, every change in the run is dropped.
        ''' </summary>
        Private Shadows Sub CaseRun(s As Object, e As BoolEventArgs)
            Dim counter As Integer
            Dim pIndex As Integer
            Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
            Dim Db As Autodesk.AutoCAD.DatabaseServices.Database = Editor.Document.Database
            Using Editor.Document.LockDocument

                Dim Tr As Transaction = Db.TransactionManager.StartTransaction

                Try
                    Prinevik.PrinevikGeneral.gsStatus(Me, "옹벽 구성...")
                    Prinevik.PrinevikGeneral.gsProgress(Me, 0)

                    grdList.Redraw = RedrawSettings.False

                    Dim Erases As New ObjectIdCollection

                    ' The layer table is opened for write so that CreateLayer can add "!솔부호" when
                    ' the drawing lacks it.
                    Dim Table As LayerTable = CType(Tr.GetObject(Db.LayerTableId, OpenMode.ForWrite), LayerTable)

                    Dim Space As BlockTableRecord = CType(Tr.GetObject(Db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)

                    '레이어 없으면 만든다.
                    Layer.CreateLayer(Tr, Db, Table, "!솔부호")

                    Dim _count As Integer = grdList.Rows - grdList.FixedRows
                    Dim gRow As Integer = grdList.FixedRows - 1

                    For i = grdList.FixedRows To grdList.Rows - 1
                        ' With one fixed row and four data rows, gRow is 0 and rows 1 to 4 give
                        ' 25, 50, 75 and 100. The bar is only updated when the whole-number
                        ' percentage changes.
                        Dim pValue As Integer = (CDbl(i - gRow) / _count) * 100

                        If pValue <> pIndex Then
                            pIndex = pValue

                            Prinevik.PrinevikGeneral.gsProgress(Me, pValue)
                        End If

                        Dim oId As ObjectId = CType(grdList.RowData(i), _SelectItem).ObjectId

                        ' Appending "" turns an empty cell's Nothing into a string, so the length
                        ' test works. Rows with a blank name are left unchanged.
                        Dim ItemName As String = grdList.TextMatrix(i, _ListNameCol) & ""

                        If ItemName.Length = 0 Then Continue For

                        Dim Thick As Double = Val(grdList.TextMatrix(i, 2)) * Unit.Length
                        ' Val keeps only the leading number, so "12a" is stored as "12" and text
                        ' with no number as "0".
                        Dim Value As String = Val(grdList.TextMatrix(i, 3))

                        Dim DbObject As Entity = CType(Tr.GetObject(oId, OpenMode.ForWrite), Entity)

                        ' Rows come only from CaseLoadGrid, which admits only polylines and arcs,
                        ' so one of the branches below sets WallLine.
                        Dim WallLine As cPolyline = Nothing

                        If TypeOf DbObject Is Polyline Then
                            Dim pline = CType(DbObject, Polyline)
                            WallLine = New cPolyline(pline)
                            pline.Thickness = Thick
                        ElseIf TypeOf DbObject Is Arc Then
                            Dim arc = CType(DbObject, Arc)
                            WallLine = New cPolyline(arc)
                            arc.Thickness = Thick
                        End If

                        ' The new label is placed at the point GetPercentOnPoint gives for 0.493
                        ' along the wall.
                        Dim p1 As Point3d = WallLine.GetPercentOnPoint(0.493)

                        '아이템  글씨 속성
                        For k As Integer = _SymbolTextList.Count - 1 To 0 Step -1
                            Dim OP = _SymbolTextList(k)

                            If WallLine.IsOnPoint(OP.Position) Then
                                Erases.Add(OP.ObjectId)
                                _SymbolTextList.RemoveAt(k)
                            End If
                        Next

                        Dim dbt As New DBText
                        dbt.TextString = ItemName
                        dbt.Layer = "!솔부호"
                        dbt.Height = _Entry_TextHeight
                        dbt.ColorIndex = 5
                        dbt.Position = p1
                        Space.AppendEntity(dbt)
                        Tr.AddNewlyCreatedDBObject(dbt, True)
                        ' The new label joins the list, so a later row whose wall passes through
                        ' it also replaces it.
                        _SymbolTextList.Add(New _ObjectAndPosition(dbt))
                        '--------------------

                        Admin.AutoCad.ExtDict.SetEntityEntryValue(Tr, DbObject, Value)

                        counter += 1
                    Next

                    ' Queued labels are erased in the same transaction before Commit. Memory is
                    ' reclaimed only after Commit, once the erasure is final.
                    [Erase].ObjectIds(Editor, Tr, Erases)
                    Tr.Commit()

                    [Erase].ReclaimMemory(Editor, Erases)

                    Editor.UpdateScreen()

                    Prinevik.PrinevikGeneral.gsProgress(Me, 100)
                    Prinevik.PrinevikGeneral.gsStatus(Me, "완료! (" & counter.ToString & " 개)")

                Catch ex As Exception
                    Prinevik.PrinevikGeneral.gsStatus(Me, "오류 - " & ex.Message)
                    Me.Close()
                Finally
                    grdList.Redraw = RedrawSettings.True
                    Tr.Dispose()
                End Try

                ' Set on both the success and the error path once the transaction has been
                ' disposed.
                e.Bool = True
            End Using
        End Sub

        ''' <summary>
        ''' Gives the base form the id and extents stored for the requested row, so it can select or
        ''' zoom to that wall.
        ''' </summary>
        Private Shadows Sub CaseGetSelectObjectIds(s As Object, e As SelectItemEventArgs)
            e.SelectItem = CType(grdList.RowData(e.Row), _SelectItem)
        End Sub

    End Class
End Namespace
