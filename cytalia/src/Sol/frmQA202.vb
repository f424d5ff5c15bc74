' A form that lists every insert of the block "-Sol-E1" and moves chosen ones onto numbered
' layers. The constructor subscribes handlers to the base form's events, so the base decides when
' each runs. CaseLoadGrid finds the blocks and the lines on "-####" layers, filters both by
' FilterLayerList and the chosen work area, and keeps blocks by the _ContactType rule. Each kept
' block's ObjectId goes into RowData. CaseRun reads the number typed in column 2 of each row, puts
' that block on a "-NNNN" layer, and writes the outcome to columns 1 and 3.
Option Explicit On
Option Strict On
Namespace Sol
Public Class frmQA202
    Inherits frmQAToolBase

    Protected Enum ContactTypeEnum
        None = 0
        One = 1
    End Enum
    ''' <summary>
    ''' Read only when CaseLoadGrid runs, not in the constructor. A derived constructor can
    ''' therefore overwrite it after MyBase.New and still decide which blocks are listed.
    ''' </summary>
    Protected _ContactType As ContactTypeEnum

    ''' <summary>
    ''' Handlers are only attached here. The base form raises the events, so their order and timing
    ''' are set there. The default mode lists blocks that touch exactly one numbered line.
    ''' </summary>
    Public Sub New(ByVal CommandClassName As String)
        MyBase.New(CommandClassName)
        SetImageSizeScale(Me.Controls)
        _ContactType = ContactTypeEnum.One
        AddHandler MyBase.CaseInit, AddressOf CaseInit
        AddHandler MyBase.CaseShown, AddressOf CaseShown
        AddHandler MyBase.CaseLoadFormSize, AddressOf CaseLoadFormSize
        AddHandler MyBase.CaseSaveFormSize, AddressOf CaseSaveFormSize
        AddHandler MyBase.CaseLoadOption, AddressOf CaseLoadOption
        AddHandler MyBase.CaseSaveOption, AddressOf CaseSaveOption
        AddHandler MyBase.CaseInitGrid, AddressOf CaseInitGrid
        AddHandler MyBase.CaseLoadGrid, AddressOf CaseLoadGrid
        AddHandler MyBase.CaseRun, AddressOf CaseRun
        AddHandler MyBase.CaseGetSelectObjectIds, AddressOf CaseGetSelectObjectIds
    End Sub

    Private Const _BlockName As String = "-Sol-E1"

    ''' <summary>
    ''' The block's icon is refreshed before SetImageList is built from the same block name, so the
    ''' grid pictures added in CaseLoadGrid come from the current drawing.
    ''' </summary>
    Private Sub CaseShown(ByVal sender As Object, ByVal e As EventArgs)
        cytalia.Common.AutoCad.Block.RefreshBlockIcon(_BlockName)
        SetImageList(_BlockName)
    End Sub

    Private Sub CaseInit(ByVal s As Object, ByVal e As EventArgs)
        _IsMakeImageList = False
        mnuWorkAfterOption.Visible = False
    End Sub

    Private Sub CaseLoadFormSize(ByVal s As Object, ByVal e As EventArgs)
        Me.psLoadFormSize(Me)
        cytalia.Common.Windows.Form.EnsureVisible(Me)
    End Sub
    Private Sub CaseSaveFormSize(ByVal s As Object, ByVal e As EventArgs)
        Me.psSaveFormSize(Me)
    End Sub

    Private Sub CaseLoadOption(ByVal s As Object, ByVal e As EventArgs)

    End Sub

    Private Sub CaseSaveOption(ByVal s As Object, ByVal e As EventArgs)

    End Sub

    ''' <summary>
    ''' Builds a header-only grid. Column 0 holds the icon and running number and column 1 the
    ''' layer, both fixed. Column 2 is where the user types a number, and column 3 shows the result.
    ''' Setting Rows to 1 and then to FixedRows leaves only the header. Redraw stays off until the
    ''' layout is complete.
    ''' </summary>
    Private Sub CaseInitGrid(ByVal s As Object, ByVal e As EventArgs)
        With grdList
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
            .ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSort
            .ExtendLastCol = True
            .Cols = 4
            .Rows = 1
            .FixedCols = 2
            .FixedRows = 1
            .Rows = .FixedRows

            .ColWidth(0) = gCOLWIDTH
            .ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(3) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter

            .TextMatrix(0, 1) = _CONST_LAYER
            .TextMatrix(0, 2) = _CONST_INPUTNUMBER
            .TextMatrix(0, 3) = _CONST_RESULT

            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
        End With
    End Sub

    Private Sub CaseLoadGrid(ByVal s As Object, ByVal e As EventArgs)
        Dim editor As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim seb As Autodesk.AutoCAD.EditorInput.SelectionSet = GetSelectAllBlockAtName(editor, _BlockName)
        ' Both searches return Nothing when nothing matches. The grid is then left as it was and
        ' no status is shown, except that with no numbered line the no-contact mode goes on,
        ' since every block then qualifies.
        If seb Is Nothing Then
            Exit Sub
        End If
        Dim selc As Autodesk.AutoCAD.EditorInput.SelectionSet = GetSelectAllSolTypeLine(editor)
        If selc Is Nothing AndAlso _ContactType <> ContactTypeEnum.None Then
            Exit Sub
        End If

        ' Reached only when there are blocks and, unless in no-contact mode, numbered lines. From
        ' here the old rows are removed.
        gsStatus(Me, "로딩...")

        With grdList
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
            .Rows = .FixedRows

            Dim database As Autodesk.AutoCAD.DatabaseServices.Database = editor.Document.Database
            Dim transaction As Autodesk.AutoCAD.DatabaseServices.Transaction = database.TransactionManager.StartTransaction
            Try
                Dim solAreaBox As cytalia.Admin.AutoCad.SolAreaBox
                Dim nofilter As Boolean
                ' Tab 0 means the whole drawing. Any other tab picks _SolAreaList entry
                ' SelectedIndex - 1, so tab 2 uses entry 1. A new box is built from its corners
                ' with an empty name.
                If tscWorkArea.SelectedIndex = 0 Then
                    nofilter = True
                    solAreaBox = Nothing
                Else
                    Dim solAreaBoxTmp As cytalia.Admin.AutoCad.SolAreaBox = Me._SolAreaList(tscWorkArea.SelectedIndex - 1)
                    solAreaBox = New cytalia.Admin.AutoCad.SolAreaBox(solAreaBoxTmp.MinPoint,
                                                                               solAreaBoxTmp.MaxPoint,
                                                                               String.Empty)
                End If
                Dim layerTable As Autodesk.AutoCAD.DatabaseServices.LayerTable = CType(transaction.GetObject(database.LayerTableId,
                                                                                                             Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.LayerTable)
                ' Only layers that are keys of this dictionary are considered. Lines and blocks on
                ' other layers are skipped below.
                Dim LayerDic As Dictionary(Of String, Boolean) = FilterLayerList(transaction, layerTable)

                Dim alobClone As New List(Of Autodesk.AutoCAD.DatabaseServices.Line)
                ' When selc is Nothing (possible only in no-contact mode), an empty array stands
                ' in, so the loop runs zero times.
                For Each sel As Autodesk.AutoCAD.EditorInput.SelectedObject In If(CType(selc, System.Collections.IEnumerable), New Autodesk.AutoCAD.EditorInput.SelectedObject() {})
                    Dim lob As Autodesk.AutoCAD.DatabaseServices.Line = CType(transaction.GetObject(sel.ObjectId,
                                                                                                    Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.Line)

                    If LayerDic.ContainsKey(lob.Layer) Then
                        Dim minpoint As Autodesk.AutoCAD.Geometry.Point3d
                        Dim maxpoint As Autodesk.AutoCAD.Geometry.Point3d
                        ' Lines whose extents cannot be read are skipped instead of aborting the
                        ' whole load.
                        Try
                            minpoint = lob.GeometricExtents.MinPoint
                            maxpoint = lob.GeometricExtents.MaxPoint
                        Catch ex As System.Exception
                            Continue For
                        End Try

                        ' With nofilter true, OrElse skips the box test, so the Nothing solAreaBox
                        ' is never dereferenced. Otherwise a line is kept only if
                        ' gfIsContainBoxBox accepts its extents against the area.
                        If nofilter OrElse RalriLia.RalriLiaGeometry.gfIsContainBoxBox(solAreaBox.MinPoint,
                                                                                                     solAreaBox.MaxPoint,
                                                                                                     minpoint,
                                                                                                     maxpoint) Then
                            alobClone.Add(lob)
                        End If
                    End If
                Next sel
                ' The grid is already cleared here. Finally still restores redraw and disposes the
                ' transaction, but SetSelectItem is not called. The no-contact mode goes on with an
                ' empty array, which IsContactNotLine passes for every block.
                If alobClone.Count = 0 AndAlso _ContactType <> ContactTypeEnum.None Then
                    gsStatus(Me, "")
                    Exit Sub
                End If
                ' With a count of 0 this declares a zero-length array (upper bound -1). Only
                ' no-contact mode gets here that way.
                Dim loblines(alobClone.Count - 1) As Autodesk.AutoCAD.DatabaseServices.Line
                alobClone.CopyTo(loblines)
                alobClone.Clear()

                Dim count As Integer = 0
                Dim allcount As Integer = 0
                For Each sel As Autodesk.AutoCAD.EditorInput.SelectedObject In seb
                    Dim bob As Autodesk.AutoCAD.DatabaseServices.BlockReference = CType(transaction.GetObject(sel.ObjectId,
                                                                                                            Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.BlockReference)
                    ' Each block must pass the same layer check and area check as the lines before
                    ' the contact test.
                    If Not LayerDic.ContainsKey(bob.Layer) Then
                        Continue For
                    End If

                    Dim minpoint As Autodesk.AutoCAD.Geometry.Point3d
                    Dim maxpoint As Autodesk.AutoCAD.Geometry.Point3d
                    Try
                        ' Blocks whose extents throw are skipped, just as lines are.
                        Dim ext As Autodesk.AutoCAD.DatabaseServices.Extents3d = cytalia.Common.AutoCad.Geometry.GeometryExtentsBestFit(bob)
                        minpoint = ext.MinPoint
                        maxpoint = ext.MaxPoint
                    Catch ex As System.Exception
                        Continue For
                    End Try
                    If Not (nofilter OrElse RalriLia.RalriLiaGeometry.gfIsContainBoxBox(solAreaBox.MinPoint,
                                                                                                      solAreaBox.MaxPoint,
                                                                                                      minpoint,
                                                                                                      maxpoint)) Then
                        Continue For
                    End If

                    ' In None mode a block is kept only if its insertion point matches no end of
                    ' any numbered line. In One mode it must match exactly one line.
                    Select Case _ContactType
                        Case ContactTypeEnum.None
                            If IsContactNotLine(bob, loblines) = False Then
                                Continue For
                            End If
                        Case ContactTypeEnum.One
                            If IsContactOneLine(bob, loblines) = False Then
                                Continue For
                            End If
                    End Select
                    allcount += 1
                    Dim i As Integer = .Rows
                    ' The tabs fill columns 0 to 2: the running number, the block's current layer,
                    ' and an empty column 2 for the user's number.
                    .AddItem(allcount & vbTab & bob.Layer & vbTab & "")
                    .Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpPicture, i, 0) = Me._ImageList.Images(_BlockName)
                    ' CaseRun and CaseGetSelectObjectIds read this ObjectId back, so every data
                    ' row must keep it.
                    .RowData(i) = bob.ObjectId

                    count += 1
                Next sel
                loblines = Nothing

                AutoResizeGrid()

                gsStatus(Me, count & "개 객체")
            Catch ex As System.Exception
                ' A failure ends the listing with a message box. Rows added before the failure
                ' stay in the grid.
                MessageBox.Show(ex.Message)
            Finally
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
                transaction.Dispose()
            End Try
        End With
        ' Runs after a full load and after a caught error, but not after either early Exit Sub
        ' above.
        Me.SetSelectItem()
    End Sub

    ''' <summary>
    ''' Counts the lines with an end at the block's insertion point and stops at the second hit. Two
    ''' lines ending there give False. A line whose start and end both sit on the point counts once,
    ''' because OrElse stops at the first match.
    ''' </summary>
    Private Function IsContactOneLine(
            ByVal Block As Autodesk.AutoCAD.DatabaseServices.BlockReference,
            ByRef Lines() As Autodesk.AutoCAD.DatabaseServices.Line) As Boolean
        Dim cnt As Integer = 0
        For Each ThisLine As Autodesk.AutoCAD.DatabaseServices.Line In Lines
            If IsPointEqals(Point1:=Block.Position, Point2:=ThisLine.StartPoint) OrElse
                    IsPointEqals(Point1:=Block.Position, Point2:=ThisLine.EndPoint) Then
                cnt += 1
                If cnt > 1 Then
                    Return False
                End If
            End If
        Next ThisLine
        Return cnt = 1
    End Function

    ''' <summary>
    ''' True when no line's start or end is at the insertion point, so an empty array gives True for
    ''' every block.
    ''' </summary>
    Private Function IsContactNotLine(
            ByVal Block As Autodesk.AutoCAD.DatabaseServices.BlockReference,
            ByRef Lines() As Autodesk.AutoCAD.DatabaseServices.Line) As Boolean
        For Each ThisLine As Autodesk.AutoCAD.DatabaseServices.Line In Lines
            If IsPointEqals(Point1:=Block.Position, Point2:=ThisLine.StartPoint) OrElse
                    IsPointEqals(Point1:=Block.Position, Point2:=ThisLine.EndPoint) Then
                Return False
            End If
        Next ThisLine
        Return True
    End Function

    ''' <summary>
    ''' Only X and Y are compared, each within 0.0001, so Z is ignored. For example, (1, 1, 0) and
    ''' (1.00005, 1, 5) count as equal.
    ''' </summary>
    Private Function IsPointEqals(ByVal Point1 As Autodesk.AutoCAD.Geometry.Point3d,
                                  ByVal Point2 As Autodesk.AutoCAD.Geometry.Point3d
                                  ) As Boolean
        Dim xee As Double = Math.Abs(Point1.X - Point2.X)
        Dim yee As Double = Math.Abs(Point1.Y - Point2.Y)
        Return xee < 0.0001 AndAlso yee < 0.0001
    End Function

    Private Sub CaseRun(ByVal s As Object, ByVal e As BoolEventArgs)
        Dim ed As Autodesk.AutoCAD.EditorInput.Editor = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Editor
        Dim db As Autodesk.AutoCAD.DatabaseServices.Database = ed.Document.Database

        ' The drawing is changed from the form, so the document is locked for the whole
        ' transaction. The Using releases the lock after Finally has disposed the transaction.
        Using ed.Document.LockDocument()
            Dim tr As Autodesk.AutoCAD.DatabaseServices.Transaction = db.TransactionManager.StartTransaction
            Try
                gsStatus(Me, "번호 매기기...")
                gsProgress(Me, 0)

                With grdList
                    .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone

                    ' Opened for write so that CreateLayer can add the "-NNNN" layers to it.
                    Dim layerTable As Autodesk.AutoCAD.DatabaseServices.LayerTable = CType(tr.GetObject(
                                                  db.LayerTableId,
                                                  Autodesk.AutoCAD.DatabaseServices.OpenMode.ForWrite), Autodesk.AutoCAD.DatabaseServices.LayerTable)

                    ' Progress is the row's position among the data rows. With one header row and
                    ' 4 data rows, row 1 gives (1 - 0) / 4 * 100 = 25, and the last row gives 100.
                    ' The status is only updated when this whole-number value changes.
                    Dim percent100 As Integer = (.Rows - .FixedRows)
                    Dim percenthead As Integer = (.FixedRows - 1)

                    Dim count As Integer = 0
                    Dim oldpercent As Integer
                    ' Rows of moved blocks and their new layers. The grid shows them only after the
                    ' commit.
                    Dim movedRows As New Dictionary(Of Integer, String)
                    For colRow As Integer = .FixedRows To .Rows - 1
                        Dim thispercent As Integer = Convert.ToInt32((colRow - percenthead) / percent100 * 100)
                        If oldpercent <> thispercent Then
                            oldpercent = thispercent
                            gsProgress(Me, thispercent)
                        End If

                        Dim sNumber As String = .TextMatrix(colRow, 2)
                        ' Blank rows are skipped. A non-numeric entry makes Convert.ToInt32 throw
                        ' and ends the run in the Catch. No commit happens then, so no change from
                        ' this run is kept.
                        If sNumber.Trim.Length = 0 Then
                            Continue For
                        End If
                        Dim number As Integer = Convert.ToInt32(sNumber)
                        ' Numbers outside 1 to 9999 are skipped so that the layer name stays "-"
                        ' plus four digits.
                        If number < 1 OrElse number > 9999 Then
                            Continue For
                        End If

                        ' The colour index runs from 1 to 255. For example, 300 gives 45, and 255
                        ' gives 0, which becomes 255.
                        Dim colorIndex As Integer = number Mod 255
                        If colorIndex = 0 Then
                            colorIndex = 255
                        End If

                        ' Gives a name such as "-0007" for 7. This is the form that
                        ' GetSelectAllSolTypeLine's "-####" pattern looks for.
                        Dim sLayer As String = Format(number, "-0000")

                        Dim bob As Autodesk.AutoCAD.DatabaseServices.BlockReference = CType(tr.GetObject(CType(.RowData(colRow), Autodesk.AutoCAD.DatabaseServices.ObjectId),
                                                                                                Autodesk.AutoCAD.DatabaseServices.OpenMode.ForRead), Autodesk.AutoCAD.DatabaseServices.BlockReference)

                        ' A block already on its target layer is left unchanged and gets result
                        ' "0". It does not add to count.
                        If bob.Layer = sLayer Then
                            .TextMatrix(colRow, 3) = "0"

                        Else
                            ' The block was opened for read, so it is upgraded before its layer is
                            ' set. The check avoids upgrading an object that is already
                            ' write-enabled.
                            If bob.IsWriteEnabled = False Then
                                bob.UpgradeOpen()
                            End If

                            cytalia.Admin.AutoCad.Layer.CreateLayer(tr,
                                                                            db,
                                                                            layerTable,
                                                                            sLayer,
                                                                            colorIndex)
                            bob.Layer = sLayer

                            ' Each row is visited once, so the key cannot repeat.
                            movedRows.Add(colRow, sLayer)

                            count += 1
                        End If
                    Next colRow

                    ' The layer and result columns are written only after Commit succeeds. If the
                    ' commit throws, the grid still matches the drawing.
                    tr.Commit()
                    For Each moved As KeyValuePair(Of Integer, String) In movedRows
                        .TextMatrix(moved.Key, 1) = moved.Value
                        .TextMatrix(moved.Key, 3) = "1"
                    Next
                    ed.UpdateScreen()
                    gsProgress(Me, 100)
                    gsStatus(Me, "완료! (" & count.ToString & " 개)")

                End With

            Catch ex As System.Exception
                ' The error goes to the status bar, and Return skips setting e.Bool. Finally still
                ' restores redraw and disposes the transaction.
                gsStatus(Me, "오류 - " & ex.Message)
                Return
            Finally
                grdList.Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
                tr.Dispose()
            End Try

            ' Set only when the run finished without an exception.
            e.Bool = True
        End Using
    End Sub

    ''' <summary>
    ''' Returns the single ObjectId stored in RowData for the requested row. The cast needs that row
    ''' to be a data row filled by CaseLoadGrid.
    ''' </summary>
    Private Sub CaseGetSelectObjectIds(ByVal s As Object, ByVal e As ObjectIdsEventArgs)
        With Me.grdList
            e.ObjectIds = New Autodesk.AutoCAD.DatabaseServices.ObjectId() {
                CType(.RowData(e.Row), Autodesk.AutoCAD.DatabaseServices.ObjectId)
            }
        End With
    End Sub

    ''' <summary>
    ''' Selects every block insert with the given name in the whole drawing. A non-OK status and an
    ''' empty result both give Nothing, so callers test only for Nothing.
    ''' </summary>
    Private Function GetSelectAllBlockAtName(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor,
                                       ByVal BlockName As String) As Autodesk.AutoCAD.EditorInput.SelectionSet
        Dim typedData() As Autodesk.AutoCAD.DatabaseServices.TypedValue = {
        New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"),
        New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.BlockName, BlockName),
        New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Insert"),
        New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>")}
        Dim filter As New Autodesk.AutoCAD.EditorInput.SelectionFilter(typedData)
        Dim psr1 As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.SelectAll(filter)
        If psr1.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
            Return Nothing
        End If
        If psr1.Value.Count() = 0 Then
            Return Nothing
        End If
        Return psr1.Value
    End Function

    ''' <summary>
    ''' Selects every line on a layer named "-" followed by four digits, since "#" matches one digit
    ''' in the selection wildcard. These are the layers that CaseRun creates. The result is Nothing
    ''' when no line matches.
    ''' </summary>
    Private Function GetSelectAllSolTypeLine(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As Autodesk.AutoCAD.EditorInput.SelectionSet
        Dim typedData() As Autodesk.AutoCAD.DatabaseServices.TypedValue = {
        New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "<and"),
        New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.LayerName, "-####"),
        New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Start, "Line"),
        New Autodesk.AutoCAD.DatabaseServices.TypedValue(Autodesk.AutoCAD.DatabaseServices.DxfCode.Operator, "and>")
        }
        Dim filter As New Autodesk.AutoCAD.EditorInput.SelectionFilter(typedData)
        Dim psr1 As Autodesk.AutoCAD.EditorInput.PromptSelectionResult = Editor.SelectAll(filter)
        If psr1.Status <> Autodesk.AutoCAD.EditorInput.PromptStatus.OK Then
            Return Nothing
        End If
        If psr1.Value.Count() = 0 Then
            Return Nothing
        End If
        Return psr1.Value
    End Function

End Class
End Namespace
