' Opens a project database, fills a tree and two flex grids from DAO recordsets, and turns AutoCAD
' entities into quantity strings. Opening runs from psSelectFileEvent to psOpenFile, which closes
' any open SolProject, clears the grids and tree, opens a new project and rebuilds the tree
' through psInitTree. The item code of the current grdPerList row goes to psListUpPerDetailList.
' IsThereSanList then decides whether the detail grid is filled read-only from the level-one data
' set or editably from local gSanRS records. gSanRS and gMainSanRS are shared cursors, so each
' lookup here sets the index to sIndex2 and seeks again instead of trusting the position another
' routine left.
Imports AutoCAD = Autodesk.AutoCAD.DatabaseServices
Imports DAO = Microsoft.Office.Interop.Access.Dao

Namespace Sol
Partial Public Class frmQAS
    Inherits Form

    ''' <summary>
    ''' Index of the column that both detail fills hide after loading; each added row carries its
    ''' prop text as the last tab-separated field.
    ''' </summary>
    Dim _GridPerDetailCol_Prop As Integer

    ''' <summary>
    ''' Detail grid for the selected item; after a fill its Tag holds the "\ItemCode\" path of the
    ''' records shown.
    ''' </summary>
    Public WithEvents grdPerDetailList As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic

    ''' <summary>
    ''' Returns a string: numbers are rounded to QtySanDecPoint digits after dividing by the drawing
    ''' unit, DBText gives its raw text, and every entity or layer kind that does not match falls
    ''' through to "0". With a divisor of 1 and zero digits, a length of 2.5 gives "3", not "2",
    ''' because of MidpointRounding.AwayFromZero.
    ''' </summary>
    Private Function GetItemValue(Entity As AutoCAD.Entity, LayerKind As PelroVan.Global.LayerValueKindEnum, ValueIsArea As Boolean, Extension As Boolean) As String
        ' The Extension branch also handles Ellipse, Hatch and DBText. Without it those entities
        ' fall through and return "0".
        If Extension Then
            Select Case True
                Case TypeOf Entity Is AutoCAD.Line
                    If LayerKind = PelroVan.Global.LayerValueKindEnum.Length Then
                        Return Math.Round(CType(Entity, AutoCAD.Line).Length / Common.AutoCad.Unit.Length,
                            PelroVan.Global.QtySanDecPoint, MidpointRounding.AwayFromZero)
                    End If

                Case TypeOf Entity Is AutoCAD.Polyline
                    With CType(Entity, AutoCAD.Polyline)
                        If LayerKind = PelroVan.Global.LayerValueKindEnum.Area Then
                            ' The Double from Math.Round becomes a string on return. If Unit.Area
                            ' were 1000000 and QtySanDecPoint 2, an area of 1234567 would give
                            ' "1.23".
                            Return Math.Round(.Area / Common.AutoCad.Unit.Area,
                                PelroVan.Global.QtySanDecPoint, MidpointRounding.AwayFromZero)
                        ElseIf LayerKind = PelroVan.Global.LayerValueKindEnum.Length Then
                            Return Math.Round(.Length / Common.AutoCad.Unit.Length,
                                PelroVan.Global.QtySanDecPoint, MidpointRounding.AwayFromZero)
                        End If
                    End With

                Case TypeOf Entity Is AutoCAD.Arc
                    If LayerKind = PelroVan.Global.LayerValueKindEnum.Length Then
                        Return Math.Round(CType(Entity, AutoCAD.Arc).Length / Common.AutoCad.Unit.Length,
                            PelroVan.Global.QtySanDecPoint, MidpointRounding.AwayFromZero)
                    End If

                Case TypeOf Entity Is AutoCAD.Circle
                    With CType(Entity, AutoCAD.Circle)
                        If LayerKind = PelroVan.Global.LayerValueKindEnum.Area Then
                            Return Math.Round(.Area / Common.AutoCad.Unit.Area,
                                PelroVan.Global.QtySanDecPoint, MidpointRounding.AwayFromZero)
                        ElseIf LayerKind = PelroVan.Global.LayerValueKindEnum.Length Then
                            Return Math.Round(.Circumference / Common.AutoCad.Unit.Length,
                                PelroVan.Global.QtySanDecPoint, MidpointRounding.AwayFromZero)
                        End If
                    End With

                Case TypeOf Entity Is AutoCAD.Ellipse
                    If LayerKind = PelroVan.Global.LayerValueKindEnum.Area Then
                        Return Math.Round(CType(Entity, AutoCAD.Ellipse).Area / Common.AutoCad.Unit.Area,
                            PelroVan.Global.QtySanDecPoint, MidpointRounding.AwayFromZero)
                    ElseIf LayerKind = PelroVan.Global.LayerValueKindEnum.Length Then
                        ' An Ellipse has no direct length here, so it is wrapped in cPolyline and
                        ' the length of its BasePolyline is measured.
                        Dim objPolyline As New RalriLia.cPolyline(CType(Entity, AutoCAD.Ellipse))
                        Return Math.Round(objPolyline.BasePolyline.Length / Common.AutoCad.Unit.Length,
                            PelroVan.Global.QtySanDecPoint, MidpointRounding.AwayFromZero)
                    End If

                Case TypeOf Entity Is AutoCAD.BlockReference
                    If LayerKind = PelroVan.Global.LayerValueKindEnum.Count Then
                        ' Each block reference counts once. The integer 1 is returned as "1", so
                        ' summing rows gives the block count.
                        Return 1
                    End If

                Case TypeOf Entity Is AutoCAD.Hatch
                    If LayerKind = PelroVan.Global.LayerValueKindEnum.Area Then
                        Return Math.Round(CType(Entity, AutoCAD.Hatch).Area / Common.AutoCad.Unit.Area,
                            PelroVan.Global.QtySanDecPoint, MidpointRounding.AwayFromZero)
                    End If

                Case TypeOf Entity Is AutoCAD.DBText
                    ' DBText returns its text whatever LayerKind is, so the result can be
                    ' non-numeric; callers cannot assume a parseable number.
                    Return CType(Entity, AutoCAD.DBText).TextString

                Case Else
            End Select
        Else
            ' Without Extension, only Line, Polyline, Arc, Circle and BlockReference produce a
            ' value.
            Select Case True
                Case TypeOf Entity Is AutoCAD.Line
                    If LayerKind = PelroVan.Global.LayerValueKindEnum.Length Then
                        Return Math.Round(CType(Entity, AutoCAD.Line).Length / Common.AutoCad.Unit.Length,
                            PelroVan.Global.QtySanDecPoint, MidpointRounding.AwayFromZero)
                    End If

                Case TypeOf Entity Is AutoCAD.Polyline
                    With CType(Entity, AutoCAD.Polyline)
                        If LayerKind = PelroVan.Global.LayerValueKindEnum.Area Then
                            Return Math.Round(.Area / Common.AutoCad.Unit.Area,
                                PelroVan.Global.QtySanDecPoint, MidpointRounding.AwayFromZero)
                        ElseIf LayerKind = PelroVan.Global.LayerValueKindEnum.Length Then
                            Return Math.Round(.Length / Common.AutoCad.Unit.Length,
                                PelroVan.Global.QtySanDecPoint, MidpointRounding.AwayFromZero)
                        End If
                    End With

                Case TypeOf Entity Is AutoCAD.Arc
                    If LayerKind = PelroVan.Global.LayerValueKindEnum.Length Then
                        Return Math.Round(CType(Entity, AutoCAD.Arc).Length / Common.AutoCad.Unit.Length,
                            PelroVan.Global.QtySanDecPoint, MidpointRounding.AwayFromZero)
                    End If

                Case TypeOf Entity Is AutoCAD.Circle
                    With CType(Entity, AutoCAD.Circle)
                        If LayerKind = PelroVan.Global.LayerValueKindEnum.Area Then
                            Return Math.Round(.Area / Common.AutoCad.Unit.Area,
                                PelroVan.Global.QtySanDecPoint, MidpointRounding.AwayFromZero)
                        ElseIf LayerKind = PelroVan.Global.LayerValueKindEnum.Length Then
                            Return Math.Round(.Circumference / Common.AutoCad.Unit.Length,
                                PelroVan.Global.QtySanDecPoint, MidpointRounding.AwayFromZero)
                        End If
                    End With

                Case TypeOf Entity Is AutoCAD.BlockReference
                    If LayerKind = PelroVan.Global.LayerValueKindEnum.Count Then
                        Return 1
                    End If
                Case Else
            End Select
        End If
        ' Reached for unmatched entity types and for matched types whose LayerKind has no branch,
        ' e.g. a Line on an Area layer.
        Return 0
    End Function

    Private Sub psSelectFileEvent()
        ' Refuses to open when IsGoodDocument fails and reports _MSG_DIFFERENT_FILE through
        ' gsStatus.
        If Not IsGoodDocument() Then
            gsStatus(Me, _MSG_DIFFERENT_FILE)
            Return
        End If
        Try
            ' Both entry points are disabled while opening so a second open cannot start. The
            ' Finally block turns them back on even when psOpenFile throws.
            mnuCommand_SelectFile.Enabled = False
            tsbSelectFile.Enabled = False
            psOpenFile(True)
        Catch ex As Exception
            gsStatus(Me, ex.Message)
        Finally
            mnuCommand_SelectFile.Enabled = True
            tsbSelectFile.Enabled = True
        End Try
    End Sub
    Private Sub psOpenFile(NewOpen As Boolean)
        ' An empty name from either dialog helper aborts before the current project is touched, so
        ' cancelling leaves the open project as it was.
        Dim MainFileName = pfGetMainFileName(NewOpen)
        If MainFileName.Length = 0 Then Return

        Dim SubFileName = pfGetSubFileName(MainFileName)
        If SubFileName.Length = 0 Then Return

        ' The old project is closed and the grids are cut back to their fixed rows before
        ' replacement, so no rows from the previous database remain.
        If IsProjectDBOpen() Then
            _SolProject.Close()
            grdPerList.Rows = grdPerList.FixedRows
            grdPerDetailList.Rows = grdPerDetailList.FixedRows
            tvSanKind.Nodes.Clear()
        End If
        ' The open uses the _ProjectFileName and _ProjectSubFileName fields, not the local names
        ' read above.
        _SolProject = New SolProject
        _SolProject.Open(_ProjectFileName, _ProjectSubFileName)
        psInitTree()
    End Sub
    Private Sub psInitTree()
        ' The tree is cleared first, so a closed database leaves it empty rather than stale.
        If tvSanKind.Nodes.Count > 0 Then tvSanKind.Nodes.Clear()
        If IsProjectDBOpen() = False Then Return

        ' The 산출 table must carry an MLocate property. When it is missing, a text property with
        ' the default "+\0\1\1\1\1" is appended so later reads find it.
        If gfIsThere(gMainDB.TableDefs("산출").Properties, "MLocate") Then
            Dim M = gMainDB.TableDefs("산출").Properties("MLocate").Value.ToString
        Else
            gMainDB.TableDefs("산출").Properties.Append(
               gMainDB.TableDefs("산출").CreateProperty("MLocate", DAO.DataTypeEnum.dbText, "+\0\1\1\1\1", Reflection.Missing.Value))
        End If

        Dim FolderNodes As TreeNode
        ' The root node is named and tagged "\", the base from which the "\code\" paths used by
        ' the list routines are built.
        FolderNodes = tvSanKind.Nodes.Add(gProjectCode & " - " & gProjectName)
        FolderNodes.Name = "\"
        FolderNodes.Tag = "\"
        gsTreeImageSet(FolderNodes, "file")
        ' Children are filled before Expand and selection, so selecting the root can trigger
        ' handlers on a populated tree.
        psTreeLoopLevelOne(FolderNodes, False)
        FolderNodes.Expand()
        tvSanKind.SelectedNode = FolderNodes
    End Sub
    Private Sub psTreeImageSet(Node As TreeNode, Prop As Char)
        ' Maps a prop character to an image key. Any character other than '0', '1' or '2' leaves
        ' the node's images unchanged.
        Select Case Prop
            Case "0"c
                Node.ImageKey = "file"
                Node.SelectedImageKey = "file"
            Case "1"c
                Node.ImageKey = "fold"
                Node.SelectedImageKey = "fold"
            Case "2"c
                Node.ImageKey = "foldsan"
                Node.SelectedImageKey = "foldsan"
        End Select
    End Sub
    Private Function IsProjectDBOpen() As Boolean
        ' AndAlso stops before IsOpened is read when no project object exists yet.
        Return (Not _SolProject Is Nothing AndAlso _SolProject.IsOpened)
    End Function
    Private Function GetListKind(Path As String) As Integer
        With gMainSanRS
            .Index = "sIndex2"
            ' Seek ">=" lands on the first record at or after Path in sIndex2 order. That record's
            ' path is not compared with Path.
            .Seek(">=", Path, -1)
            If .NoMatch Then Return 2

            ' The third character of the prop field picks the kind: '1' gives 0, '2' gives 1, and
            ' anything else, or no record, gives 2. A prop shorter than three characters throws.
            Select Case CType(.Fields(_CONST_PROP).Value, String)(2)
                Case "1"c : Return 0
                Case "2"c : Return 1
                Case Else : Return 2
            End Select

        End With
    End Function

    Private Sub psListUpPerDetailList()
        Dim ItemCode As String
        With grdPerList
            ' A row inside the fixed rows means nothing is selected. The empty code clears the
            ' detail grid without loading.
            If .Row < .FixedRows Then
                ItemCode = String.Empty
            Else
                ItemCode = .TextMatrix(.Row, _GridPerCol_ItemCode)
            End If
            psListUpPerDetailList(ItemCode)
        End With
    End Sub

    Private Sub psListUpPerDetailList(ItemCode As String)
        ' Editing is switched off and the grid reset before any early return, so a failed lookup
        ' leaves an empty, read-only grid.
        _EditableGridPerDetailList = False
        Call psInitGridPerDetailList()
        If ItemCode.Length = 0 OrElse IsProjectDBOpen() = False Then Return

        Call psSetColWidth_GridPerDetailList()
        ' When a record under the item has prop kind '4', the aggregated level-one list is shown
        ' and saving is allowed only if rows were added. Otherwise the local records are shown,
        ' editable and with saving off.
        If IsThereSanList(ItemCode) Then
            psListUpPerDetailListAtLevelOne(ItemCode)
            If grdPerDetailList.Rows > grdPerDetailList.FixedRows Then
                mnuCommand_SaveSanListAtLevelOne.Enabled = True
                tsbSaveSanListAtLevelOne.Enabled = True
            Else
                mnuCommand_SaveSanListAtLevelOne.Enabled = False
                tsbSaveSanListAtLevelOne.Enabled = False
            End If
        Else
            _EditableGridPerDetailList = True
            psListUpPerDetailListAtLocal(ItemCode)
            mnuCommand_SaveSanListAtLevelOne.Enabled = False
            tsbSaveSanListAtLevelOne.Enabled = False
        End If

    End Sub
    Private Sub psListUpPerDetailListAtLocal(ItemCode As String)
        With grdPerDetailList
            ' Paths are built as "\ItemCode\", the same shape IsThereSanList searches for, so both
            ' routines see the same records.
            Dim Path As String = "\" & ItemCode & "\"
            gSanRS.Index = "sIndex2"
            gSanRS.Seek(">=", Path, -1)
            If Not gSanRS.NoMatch Then
                ' Row starts at the last existing index and is incremented before AddItem, so it
                ' matches the new row. With one fixed row and no data, the first item lands on row
                ' 1.
                Dim Row As Integer = .Rows - 1
                .Tag = Path
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
                .ColHidden(_GridPerDetailCol_Prop) = True
                .BackColorFixed = Color.Khaki
                Try
                    ' Reading stops at the first record whose 경로명 differs. This relies on sIndex2
                    ' keeping one path's records together.
                    Do While gSanRS.EOF = False
                        If gSanRS.Fields("경로명").Value <> Path Then Exit Do
                        Dim _prop As String = gSanRS.Fields(_CONST_PROP).Value
                        Dim ImageKind = _prop(2)
                        ' Prefixing String.Empty turns a null field into text, so the concatenated
                        ' row never receives a null.
                        Dim sanItemCode As String = String.Empty & gSanRS.Fields("자재코드").Value
                        Dim sanItemName As String = String.Empty & gSanRS.Fields("명칭").Value
                        Dim sanSize As String = String.Empty & gSanRS.Fields("규격").Value
                        Dim sanUnit As String = String.Empty & gSanRS.Fields("단위").Value
                        Dim sanQty As String = String.Empty & gSanRS.Fields("수량").Value
                        Row += 1
                        Dim sanFormula As String = String.Empty & gSanRS.Fields("산식").Value
                        Dim sanNote As String = String.Empty & gSanRS.Fields("비고").Value
                        ' The leading empty field fills column 0, which holds only the icon set
                        ' just after.
                        .AddItem(String.Empty & vbTab & sanItemCode & vbTab & sanItemName & vbTab & sanSize & vbTab & sanUnit & vbTab & sanQty & vbTab & sanFormula & vbTab & _prop)
                        ' The item code is converted to Integer here. A non-numeric code throws,
                        ' the message box appears, and rows added before it stay in the grid.
                        gsGridIconSet(grdPerDetailList, Row, 0, ImageKind, CType(sanItemCode, Integer))
                        gSanRS.MoveNext()
                    Loop
                Catch ex As Exception
                    MessageBox.Show(ex.Message, "산출을지 로드...")
                Finally
                    .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
                End Try
            End If
        End With
        gsAutoWordWrap(grdPerDetailList)
    End Sub
    Private Sub psListUpPerDetailListAtLevelOne(ItemCode As String)
        Dim objSet As New Admin.MainSanUtil.SanListOneLevelUp
        Dim DataList As List(Of Admin.MainSanUtil.SolItemSet)
        DataList = objSet.GetDataList(ItemCode)
        ' Sorting by ItemCode gives a stable display order whatever order GetDataList returns.
        DataList.Sort(Function(a, b) a.ItemCode.CompareTo(b.ItemCode))

        With grdPerDetailList
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
            .ColHidden(_GridPerDetailCol_Prop) = True
            ' LightGray fixed cells mark the read-only level-one view, against Khaki for the
            ' editable local view.
            .BackColorFixed = Color.LightGray
            Try
                .Tag = "\" & ItemCode & "\"
                ' Same row counting as the local fill, so the icon call targets the row AddItem
                ' just created.
                Dim Row As Integer = .Rows - 1
                For Each ItemSet In DataList
                    Row += 1
                    .AddItem(String.Empty & vbTab & ItemSet.ItemCode & vbTab & ItemSet.Name & vbTab & ItemSet.Size & vbTab &
                          ItemSet.Unit & vbTab & ItemSet.Qty & vbTab & ItemSet.Formula & vbTab & ItemSet.Prop)
                    gsGridIconSet(grdPerDetailList, Row, 0, ItemSet.PropChar, CType(ItemSet.ItemCode, Integer))
                Next
            Catch ex As Exception
                MessageBox.Show(ex.Message, "산출을지 로드...")
            Finally
                .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect
            End Try
        End With
        gsAutoWordWrap(grdPerDetailList)
    End Sub
    Private Function IsThereSanList(ItemCode As String) As Boolean
        ' Walks the shared gSanRS cursor and leaves its position changed, so later readers must
        ' seek again, as psListUpPerDetailListAtLocal does.
        Dim Path As String = "\" & ItemCode & "\"
        With gSanRS
            .Index = "sIndex2"
            ' The second seek key is 0 here but -1 in the list fills, so the starting record can
            ' differ between this check and the load.
            .Seek(">=", Path, 0)
            If .NoMatch Then Return False

            Do While .EOF = False
                If .Fields("경로명").Value <> Path Then Exit Do
                Dim _prop As String = .Fields(_CONST_PROP).Value
                Dim PropKind = _prop(2)
                ' Returns at the first record with prop kind '4' under the path. Returns False
                ' when the path has no records or none of that kind.
                If PropKind = "4"c Then Return True
                .MoveNext()
            Loop
        End With
        Return False
    End Function

    Private Sub psInitGridList()
        With grdList
            ' Redraw is off while columns and headers change, then turned back on before the
            ' selection and colour settings.
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDNone
            .ExplorerBar = C1.Win.C1FlexGrid.Classic.ExplorerBarSettings.flexExSort
            .ExtendLastCol = True
            .Cols = 3
            .Rows = 1
            .FixedCols = 1
            .FixedRows = 1
            ' Setting Rows to FixedRows drops every data row and keeps only the header row.
            .Rows = .FixedRows
            .ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter
            .ColAlignment(2) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter

            .TextMatrix(0, 1) = _CONST_LAYER
            .TextMatrix(0, 2) = _CONST_PROP
            .Redraw = C1.Win.C1FlexGrid.Classic.RedrawSettings.flexRDDirect

            ' Whole-row selection without range selection, together with flexEDNone, makes this
            ' grid read-only with single-row picking.
            .AllowBigSelection = False
            .AllowSelection = False
            .SelectionMode = C1.Win.C1FlexGrid.Classic.SelModeSettings.flexSelectionByRow
            .Editable = C1.Win.C1FlexGrid.Classic.EditableSettings.flexEDNone
            .BackColor = Color.Gold
            .BackColorAlternate = Color.Gold
        End With
    End Sub
End Class
End Namespace
