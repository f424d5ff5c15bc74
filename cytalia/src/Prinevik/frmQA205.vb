' Lists the girder curves of the active drawing in a grid, and writes each one's label and entry
' value back into the drawing. Grid loading gathers arcs and open polylines on the filtered layers
' and sorts them by the top-left corner of their extents. Each row gets the color-3 symbol text
' lying on the curve, if that text names a record in _ListRS, plus the entity's entry value.
' Running walks the rows, replaces each named curve's color-3 texts with a new text on layer
' "!솔부호" and stores the row's entry value on the entity. Loading builds _SymbolTextList and
' running consumes it, so loading must come first.
Option Strict Off
Option Explicit On

Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1FlexGrid.Classic
Imports cytalia.Admin.AutoCad
Imports cytalia.Common.AutoCad
Imports cytalia.Common.Windows
Imports cytalia.PrinevikCAD
Imports Editor = Autodesk.AutoCAD.EditorInput.Editor
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity



Namespace Prinevik
Public Class frmQA205
    Inherits frmQAToolArchiBase
    ''' <summary>
    ''' Header caption of grid column 1, which holds the symbol label found on each curve.
    ''' </summary>
    Private Const _ITEM = "보"
    Private Const _REG_KEY_COLWIDTH As String = "ColWidthGirder"

    ''' <summary>
    ''' Color-3 symbol texts with their positions, shared between grid loading and running; running
    ''' removes the texts it erases and adds the ones it creates.
    ''' </summary>
    Private _SymbolTextList As List(Of _ObjectAndPosition)

    Public Sub New(CommandClassName As String)
        MyBase.New(CommandClassName)

        PrinevikGeneral.SetImageSizeScale(Controls)

        AddHandler CaseInit, AddressOf PrinevikForm_CaseInit
        AddHandler CaseShown, AddressOf PrinevikForm_CaseShown
        AddHandler CaseLoadFormSize, AddressOf PrinevikForm_CaseLoadFormSize
        AddHandler CaseSaveFormSize, AddressOf PrinevikForm_CaseSaveFormSize
        AddHandler CaseLoadOption, AddressOf PrinevikForm_CaseLoadOption
        AddHandler CaseSaveOption, AddressOf PrinevikForm_CaseSaveOption

        AddHandler CaseGridAfterEdit, AddressOf PrinevikForm_CaseGridAfterEdit
        AddHandler CaseInitGrid, AddressOf PrinevikForm_CaseInitGrid
        AddHandler CaseLoadGrid, AddressOf PrinevikForm_CaseLoadGrid

        AddHandler CaseRun, AddressOf PrinevikForm_CaseRun
        AddHandler CaseGetSelectObjectIds, AddressOf PrinevikForm_CaseGetSelectObjectIds

    End Sub

    ''' <summary>
    ''' Hides and disables the base form's variable-value menu item, which this form does not use.
    ''' </summary>
    Private Sub PrinevikForm_CaseInit(s As Object, e As EventArgs)
        mnuEdit_Sep2.Visible = False
        mnuEdit_MakeVarValue.Enabled = False
        mnuEdit_MakeVarValue.Visible = False
    End Sub

    Private Sub PrinevikForm_CaseShown(s As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Restores the saved size first, then moves the form back onto a visible screen area in case
    ''' the stored position is off-screen.
    ''' </summary>
    Private Sub PrinevikForm_CaseLoadFormSize(s As Object, e As EventArgs)

        psLoadFormSize()
        Form.EnsureVisible(Me)

    End Sub

    ''' <summary>
    ''' Column widths are stored before the form size, using the same registry section keyed by
    ''' _CommandKey.
    ''' </summary>
    Private Sub PrinevikForm_CaseSaveFormSize(s As Object, e As EventArgs)

        SaveColWidthGrid()
        SaveColWidthGridVar()
        psSaveFormSize()

    End Sub


    Private Sub PrinevikForm_CaseLoadOption(s As Object, e As EventArgs)

    End Sub

    Private Sub PrinevikForm_CaseSaveOption(s As Object, e As EventArgs)

    End Sub

    Private Sub PrinevikForm_CaseGridAfterEdit(s As Object, e As RowColEventArgs)

    End Sub

    ''' <summary>
    ''' Builds a three-column grid: a fixed row-number column, the label column and the entry
    ''' column; rows are filled later by grid loading.
    ''' </summary>
    Private Sub PrinevikForm_CaseInitGrid(s As Object, e As EventArgs)

        grdList.Redraw = RedrawSettings.flexRDNone
        grdList.ExplorerBar = ExplorerBarSettings.flexExSort

        'Grid 정의
        grdList.Cols = 3
        grdList.Rows = 1
        grdList.FixedCols = 1
        grdList.FixedRows = 1

        ' Resetting Rows to FixedRows drops any data rows and leaves only the header row.
        grdList.Rows = grdList.FixedRows
        grdList.ColWidth(0) = Sol.SolGlobal.gCOLWIDTH
        grdList.ColAlignment(1) = AlignmentSettings.flexAlignLeftCenter
        grdList.ColAlignment(2) = AlignmentSettings.flexAlignCenterCenter
        grdList.TextMatrix(0, 1) = _ITEM
        grdList.TextMatrix(0, 2) = _CONST_ENTRY
        LoadColWidthGrid()

        grdList.Redraw = RedrawSettings.flexRDDirect


    End Sub

    ''' <summary>
    ''' Reads the two data-column widths as a "w1|w2" string and converts each stored value for the
    ''' current DPI before applying it to columns 1 and 2.
    ''' </summary>
    Private Sub LoadColWidthGrid()
        Dim lsVal As String

        Dim v_var() As String
        Dim v_cnt As Integer

        lsVal = GetSetting("SOLNETAPI", _CommandKey, _REG_KEY_COLWIDTH, "100|100")

        v_var = lsVal.Split("|")

        ' A stored string without exactly two entries falls back to the default, which keeps the
        ' loop below from writing past column 2 or setting a width of zero.
        If Not (v_var.Length = 2) Then
            v_var = "100|100".Split("|")
        End If
        For v_cnt = 0 To v_var.Length - 1
            grdList.ColWidth(v_cnt + 1) = Dpi.ConvertDpi(v_var(v_cnt))
        Next
    End Sub

    ''' <summary>
    ''' Stores the widths of columns 1 and 2 in DPI-independent form, for example "120|80", so
    ''' LoadColWidthGrid can scale them back. Element 0 of v_wval is left unused. Any exception is
    ''' caught, so saving the form size goes on.
    ''' </summary>
    Private Sub SaveColWidthGrid()
        Try
            Dim v_wval(2) As Integer
            Dim v_txt As String
            Dim v_cnt As Integer

            For v_cnt = 1 To 2
                v_wval(v_cnt) = Dpi.InvertDpi(grdList.ColWidth(v_cnt))
            Next

            v_txt = v_wval(1) & "|" & v_wval(2)

            SaveSetting("SOLNETAPI", _CommandKey, _REG_KEY_COLWIDTH, v_txt)
        Catch ex As Exception
        End Try

    End Sub

    Private Function GetGirderList(Editor As Editor, Trans As Transaction) As List(Of Entity)

        Dim v_Select As New Admin.AutoCad.SolSelect
        Return v_Select.GetGirderList(Editor, Trans, GetComboWorkArea)

    End Function

    Private Function GetSymbolList(Editor As Editor, Trans As Transaction) As List(Of DBText)

        Dim v_Select As New Admin.AutoCad.SolSelect
        Return v_Select.GetSolSymbolList(Editor, Trans, GetComboWorkArea, Nothing)

    End Function

    ''' <summary>
    ''' Rebuilds the grid from the drawing inside a read-only transaction that is always disposed
    ''' and never committed.
    ''' </summary>
    Private Sub PrinevikForm_CaseLoadGrid(s As Object, e As EventArgs)

        Dim v_Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim v_Cnt As Integer = 0
        Dim v_ListCount As Integer = 0

        PrinevikGeneral.gsStatus(Me, "로딩...")
        grdList.Redraw = RedrawSettings.flexRDNone

        grdList.Rows = grdList.FixedRows

        ' Selects the index that the Seek in the row loop searches, so labels are matched against
        ' record names.
        _ListRS.Index = "명칭"

        Dim v_Db As Database = v_Editor.Document.Database
        Dim v_Trans = v_Db.TransactionManager.StartTransaction
        Try
            Dim v_EntList = GetGirderList(v_Editor, v_Trans)

            ' With no girders, Exit Sub still runs the Finally block, but SetSelectItem below is
            ' skipped.
            If v_EntList.Count = 0 Then
                Exit Sub
            End If

            Dim v_SymbolTexts = GetSymbolList(v_Editor, v_Trans)
            Dim v_Layer = DirectCast(v_Trans.GetObject(v_Db.LayerTableId, OpenMode.ForRead), LayerTable)
            ' FilterLayerList returns a set keyed by layer name; girders on any other layer are
            ' ignored.
            Dim v_LayerList = FilterLayerList(v_Trans, v_Layer)

            _SymbolTextList = New List(Of _ObjectAndPosition)
            Dim v_LastSymbolTexts As New List(Of DBText)
            For Each v_Text In v_SymbolTexts
                ' Only color-3 texts count as symbols; running creates its labels with the same
                ' color, so earlier output is found again here.
                If v_Text.ColorIndex = 3 Then
                    _SymbolTextList.Add(New _ObjectAndPosition(v_Text))
                    v_LastSymbolTexts.Add(v_Text)
                End If
            Next
            Dim v_ListTemp As New List(Of _ObjectAndPosition)


            For Each v_Ent In v_EntList
                If v_LayerList.ContainsKey(v_Ent.Layer) Then
                    Dim v_Pos As Point3d
                    Select Case True
                        ' Matches arcs and open polylines only; closed polylines and every other
                        ' entity type get no row.
                        Case TypeOf v_Ent Is Arc, TypeOf v_Ent Is Polyline AndAlso Not DirectCast(v_Ent, Polyline).Closed
                            Dim v_Extent = GeometryExtentsBestFit(v_Ent)
                            ' The sort key is the top-left corner of the extents (min X, max Y),
                            ' with Z set to 0.
                            v_Pos = New Point3d(v_Extent.MinPoint.X, v_Extent.MaxPoint.Y, 0)
                            v_ListTemp.Add(New _ObjectAndPosition(v_Ent.ObjectId, v_Pos))
                    End Select
                End If
            Next
            ' Fixed array of the color-3 texts passed to FindTextAtGirderAndWall; its length
            ' equals the list count, and a count of zero gives an empty array.
            Dim v_TextArray(_SymbolTextList.Count - 1) As DBText
            v_LastSymbolTexts.CopyTo(v_TextArray)
            v_LastSymbolTexts.Clear()


            Dim v_Sorter As New _Point3dSorter
            v_ListTemp.Sort(v_Sorter)
            For Each v_Temp In v_ListTemp
                Dim v_Ent As Entity = v_Trans.GetObject(v_Temp.ObjectId, OpenMode.ForRead)
                Dim vPL As cPolyline = Nothing
                Select Case True
                    Case TypeOf v_Ent Is Arc
                        Dim v_Arc = DirectCast(v_Ent, Arc)
                        vPL = New cPolyline(v_Arc)
                    Case TypeOf v_Ent Is Polyline
                        Dim v_Polyline = DirectCast(v_Ent, Polyline)
                        vPL = New cPolyline(v_Polyline)
                End Select
                Dim v_GrowLabel = FindTextAtGirderAndWall(vPL, v_TextArray)
                ' A label is kept only if a record with that name exists; otherwise the row shows
                ' an empty label, and running will skip that row.
                If v_GrowLabel.Length > 0 Then
                    _ListRS.Seek("=", v_GrowLabel)
                    If _ListRS.NoMatch Then
                        v_GrowLabel = ""
                    End If
                End If
                Dim v_Entry = GetEntityValue_Entry(v_Trans, v_Ent)

                v_ListCount += 1
                ' The row index is read before AddItem, so it points at the row being added.
                Dim v_Row = grdList.Rows
                grdList.AddItem(v_ListCount & vbTab & v_GrowLabel & vbTab & v_Entry)
                Dim v_Extent = GeometryExtentsBestFit(v_Ent)
                ' The row keeps the entity id and its extent corners; CaseGetSelectObjectIds hands
                ' this object to the base form.
                Dim v_Item = New _SelectItem(v_Ent.ObjectId, v_Extent.MinPoint, v_Extent.MaxPoint)
                grdList.RowData(v_Row) = v_Item

                v_Cnt = v_Cnt + 1
            Next
            AutoResizeGrid()
            PrinevikGeneral.gsStatus(Me, v_Cnt & "개 객체")
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            grdList.Redraw = RedrawSettings.flexRDDirect
            v_Trans.Dispose()
        End Try
        SetSelectItem()

    End Sub

    ''' <summary>
    ''' Returns the string of the first text whose insertion point lies on the curve, or "" if none
    ''' does; the array is not modified.
    ''' </summary>
    Private Function FindTextAtGirderAndWall(p As RalriLia.cPolyline, ByRef Texts() As DBText) As String

        For Each v_Text In Texts
            If p.IsOnPoint(v_Text.Position) Then
                Return v_Text.TextString
            End If
        Next
        Return ""
    End Function

    ''' <summary>
    ''' Writes labels and entry values for every named row in one transaction under a document lock,
    ''' so the drawing is changed only when every row succeeds.
    ''' </summary>
    Private Sub PrinevikForm_CaseRun(s As Object, e As BoolEventArgs)

        Dim v_Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim v_Db = v_Editor.Document.Database

        Using v_Doc = v_Editor.Document.LockDocument
            Dim v_Trans = v_Db.TransactionManager.StartTransaction
            Try
                Dim v_Cnt = 0
                Dim v_LastProgress = 0
                Dim v_EraseIds As ObjectIdCollection
                Dim v_Layer As LayerTable
                Dim v_Modelspace As BlockTableRecord
                Dim v_Cnt1 As Integer
                Dim v_Cnt2 As Integer
                Dim v_Index As Integer
                Try
                    gsStatus(Me, "보 구성...")
                    gsProgress(Me, 0)
                    grdList.Redraw = RedrawSettings.flexRDNone

                    v_EraseIds = New ObjectIdCollection
                    v_Layer = DirectCast(v_Trans.GetObject(v_Db.LayerTableId, OpenMode.ForWrite), LayerTable)
                    v_Modelspace = DirectCast(v_Trans.GetObject(v_Db.CurrentSpaceId, OpenMode.ForWrite), BlockTableRecord)
                    ' The label layer is created before the loop, because every new text is
                    ' assigned to it.
                    Admin.AutoCad.Layer.CreateLayer(v_Trans, v_Db, v_Layer, "!솔부호")

                    v_Cnt1 = grdList.Rows - grdList.FixedRows
                    v_Cnt2 = grdList.FixedRows - 1
                    For v_Index = grdList.FixedRows To (grdList.Rows - 1)
                        ' With one fixed row, v_Cnt2 is 0 and v_Cnt1 is the data-row count; for 3
                        ' rows the progress values are 33, 67 and 100. An empty grid skips the
                        ' loop, so no division by zero occurs.
                        Dim v_Progress As Integer = (v_Index - v_Cnt2) / v_Cnt1 * 100

                        If v_Progress <> v_LastProgress Then
                            v_LastProgress = v_Progress
                            gsProgress(Me, v_Progress)
                        End If

                        Dim vId As ObjectId = DirectCast(grdList.RowData(v_Index), _SelectItem).ObjectId
                        ' A row with an empty name is skipped, so its curve keeps its old texts
                        ' and entry value.
                        Dim v_Name As String = If(grdList.TextMatrix(v_Index, _ListNameCol), "")
                        If v_Name.Length = 0 Then
                        Else
                            ' Val keeps only the leading number: "12abc" becomes "12", and
                            ' non-numeric text becomes "0".
                            Dim v_Text As String = CStr(Val(grdList.TextMatrix(v_Index, 2)))
                            Dim v_Ent As Entity = v_Trans.GetObject(vId, OpenMode.ForWrite)
                            Dim vPL As cPolyline = Nothing
                            Dim v_Pos As Point3d
                            Select Case True
                                Case TypeOf v_Ent Is Arc
                                    Dim v_Arc = DirectCast(v_Ent, Arc)
                                    vPL = New cPolyline(v_Arc)
                                Case TypeOf v_Ent Is Polyline
                                    Dim v_Polyline = DirectCast(v_Ent, Polyline)
                                    vPL = New cPolyline(v_Polyline)
                            End Select
                            ' The new label is placed at the point the curve returns for 0.493.
                            v_Pos = vPL.GetPercentOnPoint(0.493)

                            ' Iterates backwards so RemoveAt does not shift entries that have not
                            ' been checked yet.
                            For i = (_SymbolTextList.Count - 1) To 0 Step -1
                                Dim v_SymbolTextTemp = _SymbolTextList(i)
                                If vPL.IsOnPoint(v_SymbolTextTemp.Position) Then
                                    v_EraseIds.Add(v_SymbolTextTemp.ObjectId)
                                    _SymbolTextList.RemoveAt(i)
                                End If
                            Next
                            Dim v_TextObj As DBText = New DBText
                            v_TextObj.TextString = v_Name
                            v_TextObj.Layer = "!솔부호"
                            v_TextObj.Height = _Entry_TextHeight
                            v_TextObj.ColorIndex = 3
                            v_TextObj.Position = v_Pos
                            v_Modelspace.AppendEntity(v_TextObj)
                            v_Trans.AddNewlyCreatedDBObject(v_TextObj, True)
                            ' The new text joins the shared list, so a later row whose curve
                            ' passes through this position also queues it for erasure.
                            _SymbolTextList.Add(New _ObjectAndPosition(v_TextObj))


                            SetEntityEntryValue(v_Trans, v_Ent, v_Text)
                            v_Cnt = v_Cnt + 1
                        End If
                    Next

                    ' Erasing happens once, after all rows are processed, and memory is reclaimed
                    ' only after the commit.
                    [Erase].ObjectIds(v_Editor, v_Trans, v_EraseIds)

                    v_Trans.Commit()

                    Common.AutoCad.Erase.ReclaimMemory(v_Editor, v_EraseIds)

                    v_Editor.UpdateScreen()
                    gsProgress(Me, 100)
                    gsStatus(Me, "완료! (" & v_Cnt.ToString & " 개)")
                Catch ex As Exception
                    ' On failure the transaction is never committed, so the outer Finally disposes
                    ' it and discards every change, and the form closes.
                    gsStatus(Me, "오류 - " & ex.Message)
                    Me.Close()
                End Try
            Finally
                grdList.Redraw = RedrawSettings.flexRDDirect
                v_Trans.Dispose()
            End Try
            ' Set once the transaction block ends, whether or not the run succeeded.
            e.Bool = True
        End Using

    End Sub

    ''' <summary>
    ''' Maps a grid row to the selection item stored in its RowData during loading.
    ''' </summary>
    Private Sub PrinevikForm_CaseGetSelectObjectIds(s As Object, e As SelectItemEventArgs)

        e.SelectItem = DirectCast(grdList.RowData(e.Row), _SelectItem)

    End Sub

End Class
End Namespace
