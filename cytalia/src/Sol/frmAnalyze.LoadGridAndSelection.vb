' Builds a per-entity analysis table in a grid from an AutoCAD selection set and links grid rows
' back to the drawing. On first activation, RunActivated reads every selected entity into _List,
' grouped by layer and type and numbered top-to-bottom, left-to-right within each group. It then
' sizes the grid, adds one column per extension-dictionary key, and fills one row per entity. Grid
' row r always shows _List(r - 1). Changing the row selects that entity in the drawing and can
' move it to the screen centre, either right away on Enter or double-click, or through a timer.
Imports C1.Win.C1FlexGrid.Classic
Imports C1.Win.C1FlexGrid.ImportExport

Imports cytalia.Admin.AutoCad.ExtDict
Imports cytalia.Common
Imports cytalia.Common.AutoCad
Imports cytalia.Common.AutoCad.Selection


Imports cytalia.Common.Windows
Imports cytalia.RalriLia

Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Imports Application = Autodesk.AutoCAD.ApplicationServices.Core.Application

Imports eF = Autodesk.AutoCAD.EditorInput
Imports Entity = Autodesk.AutoCAD.DatabaseServices.Entity

Namespace Sol
Partial Public Class frmAnalyze
    Inherits System.Windows.Forms.Form

    Public WithEvents plGrid As System.Windows.Forms.Panel
    Public WithEvents btnClose As System.Windows.Forms.Button
    Public WithEvents btnChange As System.Windows.Forms.Button
    Public WithEvents grdFrame As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic
    Public WithEvents mnuEdit_ReCode As ToolStripMenuItem

    Public Sub New(ByVal Command As String, ByVal Sels As SelectionSet)
        InitializeComponent()

        ' Scales control images before the saved form size is applied.
        Prinevik.PrinevikGeneral.SetImageSizeScale(Controls)

        MinimizeBox = False

        ' Design compares _Command against "QA187", so the normalized name must be stored before
        ' Design runs at the end of the constructor.
        _Command = gQACommands.ConvertCommandNameStartWithC(Command)
        _Sels = Sels

        Call Init()
        Call LoadFormSize()
        Call Form.EnsureVisible(Me)
        Call LoadSelectOption()

        Call Design()
    End Sub

    ' 형식
    ' 핸들값 속성값 전체 개수 숫자 길이 면적 체적 

    Private Sub Init()
        ' Fixed ranks for known extension keys; SortAddVars puts these first in this order and
        ' appends any other key after them.
        _ExtensionSortDict = New Dictionary(Of String, Integer) From {
             {"공종", 0},
             {"CODE", 1},
             {"NAME", 2},
             {"SIZE", 3},
             {"UNIT", 4},
             {"VALUE", 5}
        }
    End Sub
    ''' <summary>
    ''' The menu state is refreshed on every activation, but the heavy load runs only once, guarded
    ''' by _Loaded.
    ''' </summary>
    Private Sub frmAnalyze_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Call MenuEnabled_ExtensionField_PasteCostSet()

        If _Loaded = False Then
            RunActivated()
            _Loaded = True
        End If
    End Sub
    ''' <summary>
    ''' Order matters: _CodePropDict must exist before ListUpAll passes it to GetProp,
    ''' MakeLayerPerAnalyze must fill _List and _ExtensionFieldList before InitGrid sizes rows and
    ''' adds extension columns, and rows must be filled before ResizeGridAuto measures them.
    ''' </summary>
    Private Sub RunActivated()
        _CodePropDict = New Dictionary(Of String, Char)
        Call OpenProject(False)
        Call MakeLayerPerAnalyze()

        Call InitGrid()

        Call ListUpAll()
        Call ResizeGridAuto()

        Call MenuEnabled_DeleteExtensionField()
        Call MenuEnabled_ExtensionField_PasteCostSet()

        gsStatus(Me, _List.Count & " 건 완료")
    End Sub
    Private Sub frmAnalyze_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call CloseProject()

        Call SaveFormSize()
    End Sub
    Private Sub Design()
        Text = gQACommands.GetCommandText(_Command)
        Select Case _Command
            Case "QA187"
                Text = Text & " - 좌표를 화면의 중앙으로 이동(더블클릭 또는 엔터)"
        End Select

    End Sub
    ''' <summary>
    ''' The default string is the form's current bounds, converted by Dpi.InvertDpi. Saved values go
    ''' through InvertDpi on save and ConvertDpi on load, so they are kept in one DPI-neutral unit.
    ''' </summary>
    Private Sub LoadFormSize()
        Dim l As Integer = Dpi.InvertDpi(Left)
        Dim t As Integer = Dpi.InvertDpi(Top)
        Dim w As Integer = Dpi.InvertDpi(Width)
        Dim h As Integer = Dpi.InvertDpi(Height)

        Dim Default_Value As String = l & "|" & t & "|" & w & "|" & h
        Dim s() As String = GetSetting("RALVIVAN", Name, "FormSize", Default_Value).Split("|")
        ' A stored value that does not split into exactly four parts falls back to the current
        ' bounds.
        If s.Length <> 4 Then s = Default_Value.Split("|")

        ' A non-numeric part makes the conversion throw, and the empty Catch then leaves the form
        ' where it already was.
        Try
            For i As Integer = 0 To s.Length - 1
                s(i) = Dpi.ConvertDpi(s(i))
            Next

            Location = New Point(s(0), s(1))
            Size = New Size(s(2), s(3))
        Catch ex As Exception

        End Try


    End Sub

    Private Sub SaveFormSize()
        Dim l As Integer = Dpi.InvertDpi(Left)
        Dim t As Integer = Dpi.InvertDpi(Top)
        Dim w As Integer = Dpi.InvertDpi(Width)
        Dim h As Integer = Dpi.InvertDpi(Height)


        Dim Default_Value As String = l & "|" & t & "|" & w & "|" & h

        SaveSetting("RALVIVAN", Name, "FormSize", Default_Value)

    End Sub
    ''' <summary>
    ''' Returns 1 on success. On any error it reports the error, closes the form and returns 0, with
    ''' _List left empty or partial. A null _Sels also ends up here.
    ''' </summary>
    Public Function MakeLayerPerAnalyze() As Integer
        ' ListCollection에 분석하기
        Const ProcessName As String = "레이어별 분석표"

        Dim Editor As eF.Editor = Application.DocumentManager.MdiActiveDocument.Editor

        ' The transaction is only read from and never committed, so disposing it at End Using
        ' discards it.
        Using acTrans As Transaction = Editor.Document.Database.TransactionManager.StartTransaction

            Try
                _List = New List(Of _RowValue)
                _ExtensionFieldList = New List(Of String)

                Dim LayerPerEntityDict As Dictionary(Of String, List(Of _RowValue)) = New Dictionary(Of String, List(Of _RowValue))

                Dim LayerPerList As List(Of String) = New List(Of String)
                Dim ExtensionFieldDict As Dictionary(Of String, Boolean) = New Dictionary(Of String, Boolean)

                For Each SelItem As SelectedObject In _Sels
                    Dim SelEntity As Entity = acTrans.GetObject(SelItem.ObjectId, OpenMode.ForRead)

                    Dim EntityType As String = SelEntity.GetType.Name.ToLower
                    ' The group key combines the layer with the lower-cased class name, so
                    ' "WALL|line" and "WALL|polyline" are numbered separately.
                    Dim Key As String = SelEntity.Layer & "|" & EntityType
                    Dim AnalyzeValue As _RowValue = New _RowValue(SelEntity, acTrans)

                    Call AddExtensionFieldDict(ExtensionFieldDict, AnalyzeValue)

                    If LayerPerEntityDict.ContainsKey(Key) Then
                        LayerPerEntityDict(Key).Add(AnalyzeValue)
                    Else
                        ' LayerPerList keeps each key once, in first-seen order, and is sorted
                        ' below so groups come out ordered by layer, then by type.
                        LayerPerList.Add(Key)
                        Dim l As List(Of _RowValue) = New List(Of _RowValue) From {AnalyzeValue}
                        LayerPerEntityDict.Add(Key, l)
                    End If
                Next

                If LayerPerEntityDict.Count > 0 Then
                    ' 추가(LayerPerEntityDict) - 한 레이어 별로
                    LayerPerList.Sort()
                    For Each Key As String In LayerPerList
                        Dim li As List(Of _RowValue) = LayerPerEntityDict(Key)
                        ' Orders entities top to bottom (higher Y first), then left to right. For
                        ' example, (0,9) comes before (0,5), and (2,5) comes before (10,5).
                        li.Sort(
                            Function(a As _RowValue, b As _RowValue)
                                ' Rounding to 4 decimals makes Y values such as 5.00000001 and 5.0
                                ' count as the same row, so X decides their order.
                                Dim PointA As Point3d = New Point3d(Math.Round(a.LeftTopPoint.X, 4, MidpointRounding.AwayFromZero), Math.Round(a.LeftTopPoint.Y, 4, MidpointRounding.AwayFromZero), 0)
                                Dim PointB As Point3d = New Point3d(Math.Round(b.LeftTopPoint.X, 4, MidpointRounding.AwayFromZero), Math.Round(b.LeftTopPoint.Y, 4, MidpointRounding.AwayFromZero), 0)

                                If PointA.Y = PointB.Y Then
                                    Return PointA.X.CompareTo(PointB.X)
                                Else
                                    Return -PointA.Y.CompareTo(PointB.Y)
                                End If
                            End Function
                        )

                        ' 레이어별로 넘버링
                        Dim No As Integer = 0
                        For Each AnalyzeValue As _RowValue In li
                            No += 1
                            AnalyzeValue.EntityNumber = No
                        Next

                        ' _List ends up in group order, and that order defines the grid row order
                        ' used by ListUpAll and SetSelectItem.
                        _List.AddRange(li)
                        li.Clear()
                    Next
                    LayerPerEntityDict.Clear()

                    ' Extension field names are added only when at least one entity was read;
                    ' SortAddVars reorders them later.
                    _ExtensionFieldList.AddRange(ExtensionFieldDict.Keys.ToArray)
                End If

                Editor.WriteMessage($"{vbLf}{ProcessName} 완료")
                Return 1
            Catch ex As Exception
                Admin.AutoCad.Editor.WriteMessageError(Editor, ProcessName, ex)
                Me.Close()
                Return 0
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Uses the dictionary as a set, so every extension key seen on any entity gets exactly one
    ''' column.
    ''' </summary>
    Private Sub AddExtensionFieldDict(ExtensionFieldDict As Dictionary(Of String, Boolean), LayerPerAnalyzeValue As _RowValue)
        If LayerPerAnalyzeValue.ExtensionDict Is Nothing = False Then
            For Each Key As String In LayerPerAnalyzeValue.ExtensionDict.Keys
                If ExtensionFieldDict.ContainsKey(Key) = False Then
                    ExtensionFieldDict.Add(Key, True)
                End If
            Next
        End If
    End Sub


    Private Sub InitGrid()
        grdList.Editable = EditableSettings.flexEDKbdMouse
        grdList.ExplorerBar = ExplorerBarSettings.flexExNone
        grdList.BackColorFixed = Color.LightGray

        ' One fixed row for headers and one fixed column for the row number, so data row r maps to
        ' _List(r - 1).
        grdList.Cols = 1
        grdList.Rows = 1
        grdList.FixedCols = 1
        grdList.FixedRows = 1

        _FixedCols = grdList.FixedCols
        _FixedRows = grdList.FixedRows

        grdList.Rows = _FixedRows
        Dim ItemCount As Integer = _List.Count

        grdList.Cols = _ColStartExtension
        grdList.Rows = _FixedRows + ItemCount

        _Cols = grdList.Cols
        _Rows = grdList.Rows

        grdList.TextMatrix(0, 1) = Name_Handle
        grdList.TextMatrix(0, 2) = Name_Layer
        grdList.TextMatrix(0, 3) = Name_Prop
        grdList.TextMatrix(0, 4) = Name_Number
        grdList.TextMatrix(0, 5) = Name_Length
        grdList.TextMatrix(0, 6) = Name_Area
        grdList.TextMatrix(0, 7) = Name_Cubic
        grdList.TextMatrix(0, 8) = Name_Thickness
        grdList.TextMatrix(0, 9) = Name_ConstantWidth

        grdList.TextMatrix(0, 10) = Name_Text
        grdList.TextMatrix(0, 11) = Name_Entry
        grdList.ColAlignment(10) = AlignmentSettings.flexAlignLeftCenter

        ' Header cells of these columns get the grid's normal back colour instead of the grey
        ' fixed colour.
        Dim SummaryDict As Dictionary(Of String, Boolean) = New Dictionary(Of String, Boolean) From {
            {Name_Thickness, True},
            {Name_ConstantWidth, True},
            {Name_Entry, True},
            {Name_Text, True}
        }

        For c As Integer = 1 To grdList.Cols - 1
            Dim s As String = grdList.TextMatrix(0, c)

            ' The header text is also stored as cell data, and ColData False marks a built-in
            ' column. MenuEnabled_DeleteExtensionField reads both to decide whether a column can
            ' be deleted.
            grdList.Cell(CellPropertySettings.flexcpData, 0, c) = s
            grdList.ColData(c) = False

            If SummaryDict.ContainsKey(s) Then
                grdList.Cell(CellPropertySettings.flexcpBackColor, 0, c) = grdList.BackColor
            End If
        Next

        ' The handle column is filled but kept hidden.
        grdList.ColHidden(1) = True

        Dim ExtCount As Integer = _ExtensionFieldList.Count
        If ExtCount > 0 Then
            ' _ExtensionFieldDict stays Nothing when there are no extension fields, and
            ' SetRowValue checks for that before filling extension cells.
            _ExtensionFieldDict = New Dictionary(Of String, Integer)

            SortAddVars(_ExtensionFieldList)
            Dim col As Integer = grdList.Cols - 1

            With grdList
                .Cols += ExtCount
            End With
            For Each s In _ExtensionFieldList
                col += 1

                grdList.TextMatrix(0, col) = s
                grdList.Cell(CellPropertySettings.flexcpData, 0, col) = s
                grdList.Cell(CellPropertySettings.flexcpBackColor, 0, col) = Color.Gold
                ' ColData True marks extension columns, which the delete menu acts on.
                grdList.ColData(col) = True
                grdList.ColAlignment(col) = AlignmentSettings.flexAlignLeftCenter

                ' Maps each field name to its grid column so that SetRowValue can place values by
                ' key.
                _ExtensionFieldDict.Add(s, col)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Reorders FieldList in place. Known keys take their rank from _ExtensionSortDict (0–5), and
    ''' other keys take Count+1, Count+2… in the order they arrive. For example,
    ''' ["REMARK","CODE","공종"] gets ranks 7, 1, 0 and sorts to [공종, CODE, REMARK]. The ranks are
    ''' unique, so the unstable List.Sort cannot swap ties.
    ''' </summary>
    Private Sub SortAddVars(FieldList As List(Of String))
        Dim Dict As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
        Dim SeqList As List(Of _SeqVar) = New List(Of _SeqVar)
        Dim Seq As Integer = _ExtensionSortDict.Count
        For Each s As String In FieldList
            If _ExtensionSortDict.ContainsKey(s) Then
                SeqList.Add(New _SeqVar(s, _ExtensionSortDict(s)))
            Else
                Seq += 1
                SeqList.Add(New _SeqVar(s, Seq))
            End If
        Next

        SeqList.Sort(
            Function(a As _SeqVar, b As _SeqVar)
                Return a.Seq.CompareTo(b.Seq)
            End Function
        )

        FieldList.Clear()
        For Each efv As _SeqVar In SeqList
            FieldList.Add(efv.Var)
        Next
    End Sub

    Private Sub ResizeGridAuto()
        ' Fits every column, including the fixed one, with a DPI-scaled padding of 3.
        grdList.AutoSizeCols(0, grdList.Cols - 1, Dpi.ConvertDpi(3))
        If _SolProjectOpened AndAlso plGrid.Visible Then
            Call FrameMove()
        End If
    End Sub
    Private Sub ListUpAll()
        ' The data row count sets how many digits the entity number gets in SetRowValue.
        Dim RowCount As Integer = _Rows - _FixedRows

        For r As Integer = _FixedRows To _Rows - 1
            Call SetRowValue(grdList, RowCount, r, _List(r - 1))
        Next
    End Sub

    Private Sub SetRowValue(ByVal Grid As C1FlexGridClassic, ByVal RowCount As Integer, ByVal Row As Integer, Item As _RowValue)
        Dim Number As Integer = Admin.AutoCad.Layer.GetNumberBySolTypeLayerName(Item.LayerName)

        ' 000-0000
        Dim ItemNumberLen As Integer = (RowCount.ToString.Length)
        Dim ItemNumberFormat As String = "{0:" & StrDup(ItemNumberLen, "0") & "}"
        Dim ItemNumber As String = Number & "-" & String.Format(ItemNumberFormat, Item.EntityNumber)

        Dim EntityTypeName As String
        If Item.EntityType = EntityType.Other Then
            EntityTypeName = Item.EntityName
        Else
            EntityTypeName = Common.Util.ComponentModel.GetEnumDescription(Item.EntityType)
        End If

        Grid.TextMatrix(Row, 0) = Row
        Grid.TextMatrix(Row, 1) = Item.Handle.Value
        Grid.TextMatrix(Row, 2) = Item.LayerName
        Grid.TextMatrix(Row, 3) = EntityTypeName
        Grid.TextMatrix(Row, 4) = ItemNumber

        ' The number is also stored as cell data next to its display text.
        Grid.Cell(CellPropertySettings.flexcpData, Row, 4) = ItemNumber
        Grid.TextMatrix(Row, 5) = Item.Length
        Grid.TextMatrix(Row, 6) = Item.Area
        Grid.TextMatrix(Row, 7) = Item.Cubic

        Grid.TextMatrix(Row, 8) = Item.Thickness
        Grid.TextMatrix(Row, 9) = Item.ConstantWidth

        Grid.TextMatrix(Row, 10) = Item.Text
        Grid.TextMatrix(Row, 11) = Item.Entry

        If Item.ExtensionDict Is Nothing = False AndAlso _ExtensionFieldDict Is Nothing = False Then
            For Each ekv As Admin.AutoCad.ExtDict.KeyValue In Item.ExtensionDict.Values
                ' Columns were created from the ExtensionDict keys gathered in
                ' AddExtensionFieldDict, so the lookup expects ekv.Key to be one of them; an
                ' unknown key would throw KeyNotFoundException.
                Dim col As Integer = _ExtensionFieldDict(ekv.Key)
                Grid.TextMatrix(Row, col) = ekv.Value

                If _SolProjectOpened Then
                    If ekv.Key = "CODE" Then
                        Dim code As String = ekv.Value
                        Dim IsExist As Boolean
                        ' GetProp reports through ByRef IsExist whether the code was found, and
                        ' that flag chooses which of the two icon routines draws the cell.
                        Dim cProp As Char = GetProp(code, IsExist, _CodePropDict)

                        If IsExist = True Then
                            gsGridIconSet(Grid, Row, col, cProp, code, PictureAlignmentSettings.flexPicAlignLeftCenter)
                        Else
                            gsGridIconSetSub(Grid, Row, col, cProp, code, PictureAlignmentSettings.flexPicAlignLeftCenter)
                        End If
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing when the prompt is cancelled or nothing is picked. With AutoCAD wildcards,
    ''' the filter accepts only layers named a hyphen followed by four digits.
    ''' </summary>
    Private Function GetUserSelection_SolType(ByRef Editor As Editor) As SelectionSet
        Dim typevalue(2) As TypedValue      ' Selection filter to be used
        typevalue(0) = New TypedValue(DxfCode.Operator, "<And") ' Operator
        typevalue(1) = New TypedValue(DxfCode.LayerName, "-####")    'SOL-ID-NO
        typevalue(2) = New TypedValue(DxfCode.Operator, "And>") ' Operator

        Dim SelectionFilter As SelectionFilter = New SelectionFilter(typevalue)
        Dim PromptSelectionOptions As PromptSelectionOptions = New PromptSelectionOptions()

        PromptSelectionOptions.MessageForAdding = vbLf & " 솔타입 선택: "

        Dim PromptSelectionResult As PromptSelectionResult = Editor.GetSelection(PromptSelectionOptions, SelectionFilter)

        If PromptSelectionResult.Status <> eF.PromptStatus.OK Then
            Return Nothing
        End If

        If PromptSelectionResult.Value.Count = 0 Then
            Return Nothing
        End If

        Return PromptSelectionResult.Value
    End Function

    Private Sub grdList_KeyDown(sender As Object, e As KeyEventArgs) Handles grdList.KeyDown
        If e.KeyCode = Keys.Enter Then SetSelectItem()
    End Sub
    Private Sub grdList_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles grdList.MouseDoubleClick
        If e.Button = MouseButtons.Left Then SetSelectItem()
    End Sub
    ''' <summary>
    ''' InitGrid resizes the grid before _Loaded is set, and this guard ignores the row changes that
    ''' causes.
    ''' </summary>
    Private Sub grdList_RowColChange(sender As Object, e As EventArgs) Handles grdList.RowColChange
        If _Loaded = False Then Exit Sub

        ' 확장필드 삭제 관련 메뉴 변경
        Call MenuEnabled_DeleteExtensionField()

        ' Automatic selection goes through the timer rather than SetSelectItem, so moving quickly
        ' through rows triggers only one drawing update.
        If _IsSelectAuto = True Then
            SetSelectItemLateGo()
        End If
    End Sub
    Private Sub MenuEnabled_DeleteExtensionField()
        Dim Col As Integer = grdList.Col
        If grdList.ColData(Col) Then
            Dim ColName As String = grdList.Cell(CellPropertySettings.flexcpData, 0, Col)

            mnuExtensionField_Delete.Text = $"'{ColName}' 삭제(&D)"
            mnuExtensionField_Delete.Enabled = grdList.ColData(Col)
        Else
            mnuExtensionField_Delete.Text = "삭제(&D)"
            mnuExtensionField_Delete.Enabled = False
        End If
    End Sub
#Region " 그리드->도면 연동 "

    Private Sub LoadSelectOption()
        ' The defaults are True, True and 30. Val turns a non-numeric stored percentage into 0.
        _IsSelectAuto = GetSetting("SOLNETAPI", "Config", "SelectAuto", True)
        _IsSelectMoveCenter = GetSetting("SOLNETAPI", "Config", "SelectMoveCenter", True)
        _SelectItemPercentAtScreen = Val(GetSetting("SOLNETAPI", "Config", "SelectItemPercentAtScreen", "30"))
    End Sub

    Private Sub tmrSelectItem_Tick(sender As Object, e As EventArgs) Handles tmrSelectItem.Tick
        ' The timer is switched off first, so each restart fires only once.
        tmrSelectItem.Enabled = False

        SetSelectItem()
    End Sub
    ''' <summary>
    ''' Stopping and re-enabling restarts the interval, so each new row change pushes the pending
    ''' selection further back.
    ''' </summary>
    Public Sub SetSelectItemLateGo()
        tmrSelectItem.Stop()
        tmrSelectItem.Enabled = False
        tmrSelectItem.Enabled = True
    End Sub

    Private Sub SetUnSelectItem()
        Dim Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Selection.ClearImpliedSelection(Editor)
        Editor.UpdateScreen()
    End Sub

    ''' <summary>
    ''' Does nothing when there are no data rows, or when the current row was already handled. This
    ''' keeps a repeated Enter or timer tick from moving the view again.
    ''' </summary>
    Protected Sub SetSelectItem()
        If grdList.Rows = grdList.FixedRows Then Exit Sub
        If grdList.Row = _BeforeRow Then Exit Sub

        _BeforeRow = grdList.Row

        Dim Editor As Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Dim Item As _RowValue = _List(grdList.Row - 1)

        If _IsSelectMoveCenter Then
            MoveCenter(Editor, Item)
        End If

        ' An entity erased since loading keeps its row. Any existing selection is cleared and the
        ' row is reported in the status bar instead.
        If Item.ObjectId.IsErased Then
            Call Selection.ClearImpliedSelection(Editor)

            gsStatus(Me, grdList.Row & " 행: 삭제된 객체")
        Else
            Editor.SetImpliedSelection({Item.ObjectId})
        End If

        Editor.UpdateScreen()
    End Sub
#End Region
End Class
End Namespace
