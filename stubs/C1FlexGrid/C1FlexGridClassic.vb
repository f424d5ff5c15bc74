' Stand-in for the C1FlexGrid Classic grid control (not the vendor's code): a small working Windows Forms
' grid holding real cells, with only the members and events the plug-in's forms use, written from their callers.
Imports C1.Win.C1FlexGrid

Namespace C1.Win.C1FlexGrid.Classic

    Public Class C1FlexGridClassic
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private Class GridCell
            Public Text As String = ""
            Public Data As Object
            Public Picture As Image
            Public PictureAlignment As PictureAlignmentSettings = PictureAlignmentSettings.flexPicAlignLeftCenter
            Public BackColor As Color = Color.Empty
            Public ForeColor As Color = Color.Empty
        End Class

        Private Class GridRow
            Public Cells As New List(Of GridCell)
            Public Height As Integer = -1
            Public Data As Object
            Public Selected As Boolean
        End Class

        Private Class GridCol
            Public Width As Integer = -1
            Public Alignment As AlignmentSettings = AlignmentSettings.flexAlignLeftCenter
            Public FixedAlignment As AlignmentSettings = AlignmentSettings.flexAlignLeftCenter
            Public DataType As Type
            Public Format As String = ""
            Public Hidden As Boolean
            Public ComboList As String = ""
            Public Data As Object
        End Class

        Public Class GridTree
            Public Style As TreeStyleFlags
            Public Indent As Integer
        End Class

        Public Class GridColumnCollection
            Private _Grid As C1FlexGridClassic
            Friend Sub New(Grid As C1FlexGridClassic)
                _Grid = Grid
            End Sub
            Public Sub Remove(Index As Integer)
                _Grid.RemoveCol(Index)
            End Sub
        End Class

        Private _Rows As New List(Of GridRow)
        Private _Cols As New List(Of GridCol)
        Private _FixedRows As Integer, _FixedCols As Integer
        Private _Row As Integer = -1, _Col As Integer = -1, _RowSel As Integer = -1, _ColSel As Integer = -1
        Private _TopRow As Integer
        Private _Redraw As RedrawSettings = RedrawSettings.flexRDDirect
        Private _MouseRow As Integer = -1, _MouseCol As Integer = -1
        Private _Editor As TextBox
        Private _EditRow As Integer = -1, _EditCol As Integer = -1
        Private _VScroll As New VScrollBar
        Private _ResizeCol As Integer = -1, _ResizeX As Integer
        Private _SortCol As Integer = -1, _SortOrder As Integer

        Public Event AfterEdit As EventHandler(Of RowColEventArgs)
        Public Event BeforeEdit As EventHandler(Of RowColEventArgs)
        Public Event StartEdit As EventHandler(Of RowColEventArgs)
        Public Event LeaveEdit As EventHandler(Of RowColEventArgs)
        Public Event KeyDownEdit As EventHandler(Of KeyEditEventArgs)
        Public Event KeyPressEdit As EventHandler(Of KeyPressEditEventArgs)
        Public Event EnterCell As EventHandler
        Public Event RowColChange As EventHandler
        Public Event AfterRowColChange As EventHandler(Of RangeEventArgs)
        Public Event AfterScroll As EventHandler(Of RangeEventArgs)
        Public Event BeforeSort As EventHandler(Of SortColEventArgs)
        Public Event AfterSort As EventHandler(Of SortColEventArgs)
        Public Event BeforeResizeColumn As EventHandler(Of RowColEventArgs)
        Public Event AfterResizeColumn As EventHandler(Of RowColEventArgs)

        Public Property Editable As EditableSettings = EditableSettings.flexEDNone
        Public Property EditOptions As EditFlags = EditFlags.EditDefault
        Public Property SelectionMode As SelModeSettings = SelModeSettings.flexSelectionFree
        Public Property AllowSelection As Boolean = True
        Public Property AllowBigSelection As Boolean = True
        Public Property ExplorerBar As ExplorerBarSettings = ExplorerBarSettings.flexExNone
        Public Property ExtendLastCol As Boolean
        Public Property AutoSizeMode As AutoSizeSettings = AutoSizeSettings.flexAutoSizeColWidth
        ''' <summary>
        ''' In this stub, OutlineBar, OutlineCol, Tree, TreeColor and the node pictures are only
        ''' stored and never drawn, unlike C1FlexGrid, which draws an outline tree from them.
        ''' </summary>
        Public Property OutlineBar As OutlineBarSettings
        Public Property OutlineCol As Integer
        Public ReadOnly Property Tree As New GridTree
        Public Property TreeColor As Color = Color.DarkGray
        Public Property NodeOpenPicture As Image
        Public Property NodeClosedPicture As Image
        Public Property SheetBorder As Color = SystemColors.Window
        Public Property GridColor As Color = SystemColors.ControlLight
        Public Property GridColorFixed As Color = SystemColors.ControlDark
        Public Property BackColorFixed As Color = SystemColors.Control
        Public Property BackColorBkg As Color = SystemColors.AppWorkspace
        Public Property BackColorAlternate As Color = Color.Empty
        Public Property FocusRect As FocusRectEnum = FocusRectEnum.Solid
        Public Property WordWrap As Boolean
        Public Property VisualStyle As C1.Win.C1FlexGrid.VisualStyle
        ''' <summary>
        ''' StyleInfo and ColumnInfo are plain strings in this stub and have no effect on the grid,
        ''' unlike C1FlexGrid, which applies the styles and column settings they describe.
        ''' </summary>
        Public Property StyleInfo As String = ""
        Public Property ColumnInfo As String = ""
        Public Property BorderStyle As Util.BaseControls.BorderStyleEnum = Util.BaseControls.BorderStyleEnum.FixedSingle
        Public Property ScrollBars As ScrollBars = ScrollBars.Both
        Public Property RowHeightMin As Integer
        Public Property ColWidthMin As Integer
        Public Property ColWidthMax As Integer
        Public ReadOnly Property ColumnCollection As New GridColumnCollection(Me)

        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable Or ControlStyles.UserPaint, True)
            BackColor = SystemColors.Window
            _VScroll.Dock = DockStyle.Right
            _VScroll.Visible = False
            AddHandler _VScroll.Scroll, Sub(s, e) TopRow = _FixedRows + _VScroll.Value
            Controls.Add(_VScroll)
            Cols = 10 : Rows = 50 : FixedRows = 1 : FixedCols = 1
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
            Refresh()
        End Sub

#Region "rows and columns"
        Private Function NewRow() As GridRow
            Dim r As New GridRow
            For i As Integer = 1 To _Cols.Count
                r.Cells.Add(New GridCell)
            Next
            Return r
        End Function

        Public Property Rows As Integer
            Get
                Return _Rows.Count
            End Get
            Set(value As Integer)
                If value < 0 Then value = 0
                While _Rows.Count < value
                    _Rows.Add(NewRow())
                End While
                If _Rows.Count > value Then _Rows.RemoveRange(value, _Rows.Count - value)
                If _FixedRows > value Then _FixedRows = value
                FixCursor()
            End Set
        End Property

        Public Property Cols As Integer
            Get
                Return _Cols.Count
            End Get
            Set(value As Integer)
                If value < 0 Then value = 0
                While _Cols.Count < value
                    _Cols.Add(New GridCol)
                    For Each r As GridRow In _Rows
                        r.Cells.Add(New GridCell)
                    Next
                End While
                If _Cols.Count > value Then
                    _Cols.RemoveRange(value, _Cols.Count - value)
                    For Each r As GridRow In _Rows
                        r.Cells.RemoveRange(value, r.Cells.Count - value)
                    Next
                End If
                If _FixedCols > value Then _FixedCols = value
                FixCursor()
            End Set
        End Property

        Public Property FixedRows As Integer
            Get
                Return _FixedRows
            End Get
            Set(value As Integer)
                If Rows < value Then Rows = value
                _FixedRows = value
                FixCursor()
            End Set
        End Property

        Public Property FixedCols As Integer
            Get
                Return _FixedCols
            End Get
            Set(value As Integer)
                If Cols < value Then Cols = value
                _FixedCols = value
                FixCursor()
            End Set
        End Property

        ' Keeps the cursor, selection and top row inside the grid after rows or columns change.
        Private Sub FixCursor()
            If _Row >= Rows OrElse _Row < _FixedRows Then _Row = If(Rows > _FixedRows, _FixedRows, -1)
            If _Col >= Cols OrElse _Col < _FixedCols Then _Col = If(Cols > _FixedCols, _FixedCols, -1)
            If _RowSel >= Rows OrElse _RowSel < _FixedRows Then _RowSel = _Row
            If _ColSel >= Cols OrElse _ColSel < _FixedCols Then _ColSel = _Col
            If _TopRow >= Rows OrElse _TopRow < _FixedRows Then _TopRow = _FixedRows
            Repaint()
        End Sub

        Public Sub AddItem(Item As String, Optional Index As Integer = -1)
            Dim r As GridRow = NewRow()
            Dim parts() As String = Split(Item, vbTab)
            For i As Integer = 0 To Math.Min(parts.Length, _Cols.Count) - 1
                r.Cells(i).Text = parts(i)
            Next
            If Index < 0 OrElse Index >= _Rows.Count Then _Rows.Add(r) Else _Rows.Insert(Index, r)
            FixCursor()
        End Sub

        Public Sub RemoveItem(Optional Index As Integer = -1)
            If Index < 0 Then Index = _Rows.Count - 1
            _Rows.RemoveAt(Index)
            FixCursor()
        End Sub

        Friend Sub RemoveCol(Index As Integer)
            _Cols.RemoveAt(Index)
            For Each r As GridRow In _Rows
                r.Cells.RemoveAt(Index)
            Next
            If _FixedCols > _Cols.Count Then _FixedCols = _Cols.Count
            FixCursor()
        End Sub

        Public Sub Clear()
            For Each r As GridRow In _Rows
                For i As Integer = 0 To r.Cells.Count - 1
                    r.Cells(i) = New GridCell
                Next
            Next
            Repaint()
        End Sub

        Public Property RowPosition(Row As Integer) As Integer
            Get
                Return Row
            End Get
            Set(value As Integer)
                Dim r As GridRow = _Rows(Row)
                _Rows.RemoveAt(Row)
                _Rows.Insert(value, r)
                Repaint()
            End Set
        End Property

        Public Property ColPosition(Col As Integer) As Integer
            Get
                Return Col
            End Get
            Set(value As Integer)
                Dim c As GridCol = _Cols(Col)
                _Cols.RemoveAt(Col) : _Cols.Insert(value, c)
                For Each r As GridRow In _Rows
                    Dim cell As GridCell = r.Cells(Col)
                    r.Cells.RemoveAt(Col) : r.Cells.Insert(value, cell)
                Next
                Repaint()
            End Set
        End Property

        Public Property RowData(Row As Integer) As Object
            Get
                Return _Rows(Row).Data
            End Get
            Set(value As Object)
                _Rows(Row).Data = value
            End Set
        End Property

        Public Property RowHeight(Row As Integer) As Integer
            Get
                Dim h As Integer = _Rows(Row).Height
                If h < 0 Then h = Font.Height + 4
                Return Math.Max(h, RowHeightMin)
            End Get
            Set(value As Integer)
                _Rows(Row).Height = value
                Repaint()
            End Set
        End Property

        Public Property ColWidth(Col As Integer) As Integer
            Get
                Dim w As Integer = _Cols(Col).Width
                If w < 0 Then w = 64
                Return w
            End Get
            Set(value As Integer)
                _Cols(Col).Width = value
                Repaint()
            End Set
        End Property

        Public Property ColAlignment(Col As Integer) As AlignmentSettings
            Get
                Return _Cols(Col).Alignment
            End Get
            Set(value As AlignmentSettings)
                _Cols(Col).Alignment = value
                Repaint()
            End Set
        End Property

        Public Property FixedAlignment(Col As Integer) As AlignmentSettings
            Get
                Return _Cols(Col).FixedAlignment
            End Get
            Set(value As AlignmentSettings)
                _Cols(Col).FixedAlignment = value
                Repaint()
            End Set
        End Property

        Public Property ColDataType(Col As Integer) As Type
            Get
                Return _Cols(Col).DataType
            End Get
            Set(value As Type)
                _Cols(Col).DataType = value
            End Set
        End Property

        Public Property ColFormat(Col As Integer) As String
            Get
                Return _Cols(Col).Format
            End Get
            Set(value As String)
                _Cols(Col).Format = If(value, "")
                Repaint()
            End Set
        End Property

        Public Property ColHidden(Col As Integer) As Boolean
            Get
                Return _Cols(Col).Hidden
            End Get
            Set(value As Boolean)
                _Cols(Col).Hidden = value
                Repaint()
            End Set
        End Property

        ''' <summary>
        ''' The combo list is only stored in this stub, and editing always uses a plain TextBox,
        ''' unlike C1FlexGrid, which offers the listed choices in a drop-down editor.
        ''' </summary>
        Public Property ColComboList(Col As Integer) As String
            Get
                Return _Cols(Col).ComboList
            End Get
            Set(value As String)
                _Cols(Col).ComboList = If(value, "")
            End Set
        End Property

        Public Property ColData(Col As Integer) As Object
            Get
                Return _Cols(Col).Data
            End Get
            Set(value As Object)
                _Cols(Col).Data = value
            End Set
        End Property
#End Region

#Region "cells"
        Public Property TextMatrix(Row As Integer, Col As Integer) As String
            Get
                Return _Rows(Row).Cells(Col).Text
            End Get
            Set(value As String)
                _Rows(Row).Cells(Col).Text = If(value, "")
                Repaint()
            End Set
        End Property

        Public ReadOnly Property ValueMatrix(Row As Integer, Col As Integer) As Double
            Get
                Return Val(TextMatrix(Row, Col))
            End Get
        End Property

        Default Public ReadOnly Property Item(Row As Integer, Col As Integer) As Object
            Get
                Return TextMatrix(Row, Col)
            End Get
        End Property

        Public Property Cell(Setting As CellPropertySettings, Row1 As Integer, Col1 As Integer, Optional Row2 As Integer = -1, Optional Col2 As Integer = -1) As Object
            Get
                Dim c As GridCell = _Rows(Row1).Cells(Col1)
                Select Case Setting
                    Case CellPropertySettings.flexcpText : Return c.Text
                    Case CellPropertySettings.flexcpData : Return c.Data
                    Case CellPropertySettings.flexcpPicture : Return c.Picture
                    Case CellPropertySettings.flexcpPictureAlignment : Return c.PictureAlignment
                    Case CellPropertySettings.flexcpBackColor : Return If(c.BackColor.IsEmpty, BackColor, c.BackColor)
                    Case CellPropertySettings.flexcpForeColor : Return If(c.ForeColor.IsEmpty, ForeColor, c.ForeColor)
                    Case CellPropertySettings.flexcpLeft : Return ColPos(Col1)
                    Case CellPropertySettings.flexcpTop : Return RowPos(Row1)
                    Case CellPropertySettings.flexcpHeight : Return RowHeight(Row1)
                End Select
                ' Any setting other than those handled above gives Nothing in this stub and is
                ' ignored by the setter, unlike C1FlexGrid, which supports many more cell
                ' settings.
                Return Nothing
            End Get
            Set(value As Object)
                If Row2 < 0 Then Row2 = Row1
                If Col2 < 0 Then Col2 = Col1
                For r As Integer = Math.Min(Row1, Row2) To Math.Max(Row1, Row2)
                    For k As Integer = Math.Min(Col1, Col2) To Math.Max(Col1, Col2)
                        Dim c As GridCell = _Rows(r).Cells(k)
                        Select Case Setting
                            Case CellPropertySettings.flexcpText : c.Text = If(value Is Nothing, "", CStr(value))
                            Case CellPropertySettings.flexcpData : c.Data = value
                            Case CellPropertySettings.flexcpPicture : c.Picture = value
                            Case CellPropertySettings.flexcpPictureAlignment : c.PictureAlignment = value
                            Case CellPropertySettings.flexcpBackColor : c.BackColor = If(value Is Nothing, Color.Empty, value)
                            Case CellPropertySettings.flexcpForeColor : c.ForeColor = If(value Is Nothing, Color.Empty, value)
                        End Select
                    Next
                Next
                Repaint()
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                If _Row < 0 OrElse _Col < 0 Then Return ""
                Return TextMatrix(_Row, _Col)
            End Get
            Set(value As String)
                If _Row >= 0 AndAlso _Col >= 0 Then TextMatrix(_Row, _Col) = value
            End Set
        End Property

        Public Function FindRow(Item As String, Optional RowStart As Integer = 0, Optional Col As Integer = 0) As Integer
            For r As Integer = Math.Max(RowStart, 0) To Rows - 1
                If TextMatrix(r, Col) = Item Then Return r
            Next
            Return -1
        End Function

        ' The column whose row-0 data holds the field name, or -1.
        Public Function GetFieldIndex(FieldName As String) As Integer
            For c As Integer = 0 To Cols - 1
                If Rows > 0 AndAlso Equals(_Rows(0).Cells(c).Data, FieldName) Then Return c
            Next
            Return -1
        End Function

        Public Property FontName As String
            Get
                Return Font.Name
            End Get
            Set(value As String)
                Font = New Font(value, Font.Size, Font.Style, Font.Unit, Font.GdiCharSet)
            End Set
        End Property

        Public Property FontSize As Single
            Get
                Return Font.Size
            End Get
            Set(value As Single)
                Font = New Font(Font.FontFamily, value, Font.Style, Font.Unit, Font.GdiCharSet)
            End Set
        End Property
#End Region

#Region "files"
        ' Tab-separated text, one line a row; without FileFlags.IncludeFixedCells only the scrollable cells.
        Public Sub LoadGrid(FileName As String, Format As FileFormatEnum, Flags As FileFlags, Encoding As System.Text.Encoding)
            ' The Format argument is ignored in this stub, unlike C1FlexGrid, whose LoadGrid reads
            ' the file in the format given.
            Dim fixedToo As Boolean = (Flags And FileFlags.IncludeFixedCells) <> 0
            Dim r0 As Integer = If(fixedToo, 0, _FixedRows), c0 As Integer = If(fixedToo, 0, _FixedCols)
            Dim lines() As String = System.IO.File.ReadAllLines(FileName, Encoding)
            Rows = r0 + lines.Length
            For i As Integer = 0 To lines.Length - 1
                Dim parts() As String = lines(i).Split(ControlChars.Tab)
                If c0 + parts.Length > Cols Then Cols = c0 + parts.Length
                For k As Integer = 0 To parts.Length - 1
                    _Rows(r0 + i).Cells(c0 + k).Text = parts(k)
                Next
            Next
            Repaint()
        End Sub

        ''' <summary>
        ''' Format is ignored here too, and the output is always tab-separated text with CRLF line
        ''' ends, unlike C1FlexGrid, which writes the format given.
        ''' </summary>
        Public Sub SaveGrid(FileName As String, Format As FileFormatEnum, Flags As FileFlags, Encoding As System.Text.Encoding)
            Dim fixedToo As Boolean = (Flags And FileFlags.IncludeFixedCells) <> 0
            Dim sb As New System.Text.StringBuilder
            For r As Integer = If(fixedToo, 0, _FixedRows) To Rows - 1
                sb.Append(String.Join(vbTab, _Rows(r).Cells.Skip(If(fixedToo, 0, _FixedCols)).Select(Function(c) c.Text))).Append(vbCrLf)
            Next
            System.IO.File.WriteAllText(FileName, sb.ToString, Encoding)
        End Sub
#End Region

#Region "cursor and selection"
        Private Function CurrentRange() As CellRange
            Return New CellRange(_Row, _Col, _RowSel, _ColSel)
        End Function

        Private Sub MoveTo(Row As Integer, Col As Integer, RowSel As Integer, ColSel As Integer)
            If _Editor IsNot Nothing AndAlso _Editor.Visible Then FinishEditing()
            Dim old As CellRange = CurrentRange()
            Dim changed As Boolean = (Row <> _Row OrElse Col <> _Col)
            _Row = Row : _Col = Col : _RowSel = RowSel : _ColSel = ColSel
            Repaint()
            If changed Then
                RaiseEvent RowColChange(Me, EventArgs.Empty)
                RaiseEvent EnterCell(Me, EventArgs.Empty)
            End If
            If changed OrElse old.r2 <> RowSel OrElse old.c2 <> ColSel Then RaiseEvent AfterRowColChange(Me, New RangeEventArgs(old, CurrentRange()))
        End Sub

        Private Sub SelectRows(r1 As Integer, r2 As Integer)
            If SelectionMode <> SelModeSettings.flexSelectionListBox Then Return
            For Each r As GridRow In _Rows
                r.Selected = False
            Next
            For r As Integer = Math.Max(Math.Min(r1, r2), _FixedRows) To Math.Min(Math.Max(r1, r2), Rows - 1)
                _Rows(r).Selected = True
            Next
        End Sub

        Public Property Row As Integer
            Get
                Return _Row
            End Get
            Set(value As Integer)
                SelectRows(value, value)
                MoveTo(value, _Col, value, _Col)
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return _Col
            End Get
            Set(value As Integer)
                MoveTo(_Row, value, _RowSel, value)
            End Set
        End Property

        Public ReadOnly Property RowSel As Integer
            Get
                Return _RowSel
            End Get
        End Property

        Public Overloads Sub [Select](Row As Integer, Col As Integer)
            SelectRows(Row, Row)
            MoveTo(Row, Col, Row, Col)
        End Sub

        Public Overloads Sub [Select](Row1 As Integer, Col1 As Integer, Row2 As Integer, Col2 As Integer)
            SelectRows(Row1, Row2)
            MoveTo(Row1, Col1, Row2, Col2)
        End Sub

        Public Property IsSelected(Row As Integer) As Boolean
            Get
                If SelectionMode = SelModeSettings.flexSelectionListBox Then Return _Rows(Row).Selected
                Return Row >= Math.Min(_Row, _RowSel) AndAlso Row <= Math.Max(_Row, _RowSel) AndAlso Row >= _FixedRows
            End Get
            Set(value As Boolean)
                _Rows(Row).Selected = value
                Repaint()
            End Set
        End Property

        Public ReadOnly Property SelectedRows As Integer
            Get
                Dim n As Integer
                For r As Integer = _FixedRows To Rows - 1
                    If IsSelected(r) Then n += 1
                Next
                Return n
            End Get
        End Property

        Public ReadOnly Property SelectedRow(Index As Integer) As Integer
            Get
                For r As Integer = _FixedRows To Rows - 1
                    If IsSelected(r) Then
                        If Index = 0 Then Return r
                        Index -= 1
                    End If
                Next
                Return -1
            End Get
        End Property

        Public ReadOnly Property MouseRow As Integer
            Get
                Return _MouseRow
            End Get
        End Property

        Public ReadOnly Property MouseCol As Integer
            Get
                Return _MouseCol
            End Get
        End Property
#End Region

#Region "layout"
        Private Function VisibleWidth(c As Integer) As Integer
            Return If(_Cols(c).Hidden, 0, ColWidth(c))
        End Function

        ' Pixel position of a row's top edge in the client area (rows above TopRow are scrolled away).
        Public ReadOnly Property RowPos(Row As Integer) As Integer
            Get
                Dim y As Integer
                For r As Integer = 0 To Math.Min(_FixedRows, Row) - 1
                    y += RowHeight(r)
                Next
                If Row < _FixedRows Then Return y
                For r As Integer = _TopRow To Row - 1
                    y += RowHeight(r)
                Next
                For r As Integer = Row To _TopRow - 1
                    y -= RowHeight(r)
                Next
                Return y
            End Get
        End Property

        Public ReadOnly Property ColPos(Col As Integer) As Integer
            Get
                Dim x As Integer
                For c As Integer = 0 To Col - 1
                    x += VisibleWidth(c)
                Next
                Return x
            End Get
        End Property

        Public Property TopRow As Integer
            Get
                Return _TopRow
            End Get
            Set(value As Integer)
                value = Math.Max(_FixedRows, Math.Min(value, Rows - 1))
                If value = _TopRow Then Return
                Dim old As New CellRange(_TopRow, 0, BottomRow, 0)
                _TopRow = value
                Repaint()
                RaiseEvent AfterScroll(Me, New RangeEventArgs(old, New CellRange(_TopRow, 0, BottomRow, 0)))
            End Set
        End Property

        Public ReadOnly Property BottomRow As Integer
            Get
                Dim y As Integer = RowPos(_TopRow), r As Integer = _TopRow
                While r < Rows - 1 AndAlso y + RowHeight(r) < ClientSize.Height
                    y += RowHeight(r) : r += 1
                End While
                Return r
            End Get
        End Property

        Public ReadOnly Property RowIsVisible(Row As Integer) As Boolean
            Get
                If Row < _FixedRows Then Return Row >= 0
                Return Row >= _TopRow AndAlso Row <= BottomRow AndAlso RowPos(Row) + RowHeight(Row) <= ClientSize.Height
            End Get
        End Property

        Public Sub ShowCell(Row As Integer, Col As Integer)
            If Row < _FixedRows OrElse Row >= Rows Then Return
            If Row < _TopRow Then TopRow = Row : Return
            While Not RowIsVisible(Row) AndAlso _TopRow < Row
                TopRow = _TopRow + 1
            End While
        End Sub

        Public ReadOnly Property CellLeft As Integer
            Get
                Return ColPos(_Col)
            End Get
        End Property

        Public ReadOnly Property CellTop As Integer
            Get
                Return RowPos(_Row)
            End Get
        End Property

        Public ReadOnly Property CellWidth As Integer
            Get
                Return VisibleWidth(_Col)
            End Get
        End Property

        Public ReadOnly Property CellHeight As Integer
            Get
                Return RowHeight(_Row)
            End Get
        End Property

        Private Function HitRow(y As Integer) As Integer
            Dim top As Integer
            For r As Integer = 0 To Rows - 1
                If r = _FixedRows Then r = _TopRow
                If r >= Rows Then Exit For
                If y >= top AndAlso y < top + RowHeight(r) Then Return r
                top += RowHeight(r)
                If top > y Then Exit For
            Next
            Return -1
        End Function

        Private Function HitCol(x As Integer) As Integer
            For c As Integer = 0 To Cols - 1
                Dim left As Integer = ColPos(c)
                If x >= left AndAlso x < left + VisibleWidth(c) Then Return c
            Next
            Return -1
        End Function

        Private Function TextWidth(s As String) As Integer
            Dim w As Integer
            For Each line As String In Split(s, vbLf)
                w = Math.Max(w, TextRenderer.MeasureText(line, Font).Width)
            Next
            Return w
        End Function

        Public Overloads Sub AutoSizeCols(Col As Integer)
            AutoSizeCols(Col, Col, 0)
        End Sub

        Public Overloads Sub AutoSizeCols(Col1 As Integer, Col2 As Integer, ExtraSpace As Integer)
            For c As Integer = Col1 To Math.Min(Col2, Cols - 1)
                Dim w As Integer
                For r As Integer = 0 To Rows - 1
                    w = Math.Max(w, TextWidth(TextMatrix(r, c)))
                Next
                If ColWidthMax > 0 Then w = Math.Min(w, ColWidthMax)
                ColWidth(c) = Math.Max(w + 4 + ExtraSpace, ColWidthMin)
            Next
        End Sub

        Public Sub AutoSizeCol(Col As Integer, ExtraSpace As Integer)
            AutoSizeCols(Col, Col, ExtraSpace)
        End Sub

        ''' <summary>
        ''' Col1, Col2 and Flags are ignored in this stub: every column is scanned and only line
        ''' breaks are counted, unlike C1FlexGrid, which measures the cells in the given range.
        ''' </summary>
        Public Sub AutoSizeRows(Row1 As Integer, Col1 As Integer, Row2 As Integer, Col2 As Integer, ExtraSpace As Integer, Flags As AutoSizeFlags)
            For r As Integer = Row1 To Math.Min(Row2, Rows - 1)
                Dim lines As Integer = 1
                For c As Integer = 0 To Cols - 1
                    lines = Math.Max(lines, Split(TextMatrix(r, c), vbLf).Length)
                Next
                RowHeight(r) = lines * Font.Height + 4 + ExtraSpace
            Next
        End Sub

        ''' <summary>
        ''' The Equal argument is ignored in this stub, unlike C1FlexGrid, where it gives all the
        ''' columns in the range the same width.
        ''' </summary>
        Public Shadows Sub AutoSize(Col1 As Integer, Col2 As Integer, Equal As Boolean, ExtraSpace As Integer)
            If AutoSizeMode = AutoSizeSettings.flexAutoSizeRowHeight Then
                AutoSizeRows(0, Col1, Rows - 1, Col2, ExtraSpace, AutoSizeFlags.None)
            Else
                AutoSizeCols(Col1, Col2, ExtraSpace)
            End If
        End Sub
#End Region

#Region "sorting"
        Private Sub SortBy(Col As Integer)
            Dim order As Integer = If(_SortCol = Col AndAlso _SortOrder = 1, 2, 1)
            Dim e As New SortColEventArgs(Col, order)
            RaiseEvent BeforeSort(Me, e)
            If e.Cancel Then Return
            Dim body As List(Of GridRow) = _Rows.GetRange(_FixedRows, Rows - _FixedRows)
            Dim cmp As Comparison(Of GridRow) =
                Function(a, b)
                    Dim x As String = a.Cells(Col).Text, y As String = b.Cells(Col).Text
                    If IsNumeric(x) AndAlso IsNumeric(y) Then Return CDbl(x).CompareTo(CDbl(y))
                    Return String.Compare(x, y, StringComparison.CurrentCulture)
                End Function
            ' LINQ sorts are stable: rows of equal keys keep their order.
            Dim sorted As List(Of GridRow) = If(order = 2, body.OrderByDescending(Function(r) r, Comparer(Of GridRow).Create(cmp)),
                                                 body.OrderBy(Function(r) r, Comparer(Of GridRow).Create(cmp))).ToList()
            _Rows.RemoveRange(_FixedRows, body.Count)
            _Rows.InsertRange(_FixedRows, sorted)
            _SortCol = Col : _SortOrder = order
            Repaint()
            RaiseEvent AfterSort(Me, e)
        End Sub
#End Region

#Region "editing"
        Public ReadOnly Property EditText As String
            Get
                If _Editor IsNot Nothing AndAlso _Editor.Visible Then Return _Editor.Text
                Return Text
            End Get
        End Property

        Public ReadOnly Property EditSelLength As Integer
            Get
                If _Editor IsNot Nothing AndAlso _Editor.Visible Then Return _Editor.SelectionLength
                Return 0
            End Get
        End Property

        Private Sub BeginEditing(FirstChar As String)
            If Editable = EditableSettings.flexEDNone OrElse _Row < _FixedRows OrElse _Col < _FixedCols Then Return
            Dim e As New RowColEventArgs(_Row, _Col)
            RaiseEvent BeforeEdit(Me, e)
            If e.Cancel Then Return
            RaiseEvent StartEdit(Me, e)
            If e.Cancel Then Return
            If _Editor Is Nothing Then
                _Editor = New TextBox With {.BorderStyle = Windows.Forms.BorderStyle.None, .Visible = False}
                AddHandler _Editor.KeyDown, AddressOf Editor_KeyDown
                AddHandler _Editor.KeyPress, AddressOf Editor_KeyPress
                AddHandler _Editor.LostFocus, Sub(s, a) If _Editor.Visible Then FinishEditing()
                Controls.Add(_Editor)
            End If
            _EditRow = _Row : _EditCol = _Col
            _Editor.Font = Font
            _Editor.SetBounds(CellLeft + 1, CellTop + 1, Math.Max(CellWidth - 2, 8), Math.Max(CellHeight - 2, 8))
            _Editor.Text = If(FirstChar Is Nothing, Text, FirstChar)
            _Editor.Visible = True
            _Editor.Focus()
            If FirstChar Is Nothing Then _Editor.SelectAll() Else _Editor.SelectionStart = _Editor.TextLength
        End Sub

        Private Sub EndEditing(Commit As Boolean)
            If _Editor Is Nothing OrElse Not _Editor.Visible Then Return
            Dim r As Integer = _EditRow, c As Integer = _EditCol
            _Editor.Visible = False
            If Commit AndAlso r < Rows AndAlso c < Cols Then TextMatrix(r, c) = _Editor.Text
            RaiseEvent LeaveEdit(Me, New RowColEventArgs(r, c))
            If Commit Then RaiseEvent AfterEdit(Me, New RowColEventArgs(r, c))
            If Not Focused AndAlso CanFocus Then Focus()
        End Sub

        Public Sub FinishEditing()
            EndEditing(True)
        End Sub

        Private Sub Editor_KeyDown(sender As Object, e As KeyEventArgs)
            Dim a As New KeyEditEventArgs(_EditRow, _EditCol, e)
            RaiseEvent KeyDownEdit(Me, a)
            If a.Handled Then e.Handled = True : Return
            Select Case e.KeyCode
                Case Keys.Enter : e.Handled = True : e.SuppressKeyPress = True : FinishEditing()
                Case Keys.Escape : e.Handled = True : e.SuppressKeyPress = True : EndEditing(False)
            End Select
        End Sub

        Private Sub Editor_KeyPress(sender As Object, e As KeyPressEventArgs)
            Dim a As New KeyPressEditEventArgs(_EditRow, _EditCol, e.KeyChar)
            RaiseEvent KeyPressEdit(Me, a)
            e.Handled = a.Handled
            e.KeyChar = a.KeyChar
        End Sub
#End Region

#Region "input"
        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                ' Home and End are claimed here, but OnKeyDown does nothing with them in this
                ' stub, unlike C1FlexGrid, which moves the cursor to the first or last column.
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End, Keys.Enter
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse _Row < 0 Then Return
            Dim r As Integer = _Row, c As Integer = _Col
            Select Case e.KeyCode
                Case Keys.Up : r -= 1
                Case Keys.Down : r += 1
                Case Keys.Left : c -= 1
                Case Keys.Right : c += 1
                Case Keys.PageUp : r -= 10
                Case Keys.PageDown : r += 10
                Case Keys.F2 : BeginEditing(Nothing) : Return
                Case Else : Return
            End Select
            r = Math.Max(_FixedRows, Math.Min(r, Rows - 1))
            c = Math.Max(_FixedCols, Math.Min(c, Cols - 1))
            If e.Shift AndAlso SelectionMode = SelModeSettings.flexSelectionListBox Then
                Dim anchor As Integer = _RowSel
                SelectRows(anchor, r)
                MoveTo(r, c, anchor, c)
            Else
                [Select](r, c)
            End If
            ShowCell(r, c)
            e.Handled = True
        End Sub

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If Not e.Handled AndAlso Not Char.IsControl(e.KeyChar) Then BeginEditing(e.KeyChar) : e.Handled = True
        End Sub

        Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
            _MouseRow = HitRow(e.Y) : _MouseCol = HitCol(e.X)
            If _ResizeCol >= 0 Then
                ColWidth(_ResizeCol) = Math.Max(ColWidth(_ResizeCol) + e.X - _ResizeX, 1) : _ResizeX = e.X
            ElseIf _MouseRow >= 0 AndAlso _MouseRow < _FixedRows AndAlso BorderCol(e.X) >= 0 Then
                Cursor = Cursors.VSplit
            Else
                Cursor = Cursors.Default
            End If
            MyBase.OnMouseMove(e)
        End Sub

        ' The column whose right edge lies under x (within 3 pixels), or -1.
        Private Function BorderCol(x As Integer) As Integer
            For c As Integer = 0 To Cols - 1
                If Not _Cols(c).Hidden AndAlso Math.Abs(ColPos(c) + ColWidth(c) - x) <= 3 Then Return c
            Next
            Return -1
        End Function

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            If CanFocus Then Focus()
            _MouseRow = HitRow(e.Y) : _MouseCol = HitCol(e.X)
            If e.Button = MouseButtons.Left AndAlso _MouseRow >= 0 AndAlso _MouseRow < _FixedRows AndAlso BorderCol(e.X) >= 0 Then
                Dim a As New RowColEventArgs(_MouseRow, BorderCol(e.X))
                RaiseEvent BeforeResizeColumn(Me, a)
                If Not a.Cancel Then _ResizeCol = a.Col : _ResizeX = e.X
            ElseIf _MouseRow >= _FixedRows AndAlso _MouseCol >= 0 Then
                Dim c As Integer = Math.Max(_MouseCol, _FixedCols)
                If SelectionMode = SelModeSettings.flexSelectionListBox AndAlso (ModifierKeys And Keys.Control) = Keys.Control Then
                    _Rows(_MouseRow).Selected = Not _Rows(_MouseRow).Selected
                    MoveTo(_MouseRow, c, _MouseRow, c)
                ElseIf (ModifierKeys And Keys.Shift) = Keys.Shift AndAlso _Row >= _FixedRows Then
                    SelectRows(_Row, _MouseRow)
                    MoveTo(_Row, c, _MouseRow, c)
                ElseIf e.Button = MouseButtons.Left OrElse Not IsSelected(_MouseRow) Then
                    [Select](_MouseRow, c)
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            If _ResizeCol >= 0 Then
                Dim c As Integer = _ResizeCol
                _ResizeCol = -1
                RaiseEvent AfterResizeColumn(Me, New RowColEventArgs(-1, c))
            ElseIf e.Button = MouseButtons.Left AndAlso _MouseRow >= 0 AndAlso _MouseRow < _FixedRows AndAlso _MouseCol >= 0 AndAlso
                    (ExplorerBar = ExplorerBarSettings.flexExSort OrElse ExplorerBar = ExplorerBarSettings.flexExSortShow) AndAlso HitRow(e.Y) = _MouseRow AndAlso HitCol(e.X) = _MouseCol Then
                SortBy(_MouseCol)
            End If
            MyBase.OnMouseUp(e)
        End Sub

        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            MyBase.OnDoubleClick(e)
            ' Any Editable value other than flexEDNone lets a double-click start editing in this
            ' stub, unlike C1FlexGrid, where flexEDKbd allows editing from the keyboard only.
            If _MouseRow >= _FixedRows AndAlso _MouseRow = _Row Then BeginEditing(Nothing)
        End Sub

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            TopRow = _TopRow - Math.Sign(e.Delta) * 3
        End Sub
#End Region

#Region "painting"
        Public Property Redraw As RedrawSettings
            Get
                Return _Redraw
            End Get
            Set(value As RedrawSettings)
                _Redraw = value
                Repaint()
            End Set
        End Property

        Private Sub Repaint()
            If _Redraw <> RedrawSettings.flexRDNone Then Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            If _Redraw = RedrawSettings.flexRDNone Then Return
            Dim g As Graphics = e.Graphics
            g.Clear(BackColorBkg)
            Dim lastVisible As Integer = -1
            For c As Integer = Cols - 1 To 0 Step -1
                If Not _Cols(c).Hidden Then lastVisible = c : Exit For
            Next
            Dim body As Integer = Rows - _FixedRows, shown As Integer = BottomRow - _TopRow + 1
            ' Only a vertical scroll bar exists in this stub, even when ScrollBars is Both, unlike
            ' C1FlexGrid, which also shows a horizontal bar when the columns are wider than the
            ' control.
            _VScroll.Visible = ScrollBars <> ScrollBars.None AndAlso _FixedRows < Rows AndAlso (_TopRow > _FixedRows OrElse RowPos(Rows - 1) + RowHeight(Rows - 1) > ClientSize.Height)
            If _VScroll.Visible Then
                _VScroll.Maximum = Math.Max(body - 1, 0) : _VScroll.LargeChange = Math.Max(shown, 1)
                _VScroll.Value = Math.Min(Math.Max(_TopRow - _FixedRows, 0), _VScroll.Maximum)
            End If
            Dim width As Integer = ClientSize.Width - If(_VScroll.Visible, _VScroll.Width, 0)
            For r As Integer = 0 To Rows - 1
                If r >= _FixedRows AndAlso r < _TopRow Then Continue For
                Dim y As Integer = RowPos(r), h As Integer = RowHeight(r)
                If y > ClientSize.Height Then Exit For
                For c As Integer = 0 To Cols - 1
                    If _Cols(c).Hidden Then Continue For
                    Dim x As Integer = ColPos(c), w As Integer = ColWidth(c)
                    If ExtendLastCol AndAlso c = lastVisible AndAlso x + w < width Then w = width - x
                    If x > width Then Exit For
                    PaintCell(g, r, c, New Rectangle(x, y, w, h))
                Next
            Next
            If BorderStyle <> Util.BaseControls.BorderStyleEnum.None Then g.DrawRectangle(SystemPens.ControlDark, 0, 0, ClientSize.Width - 1, ClientSize.Height - 1)
            MyBase.OnPaint(e)
        End Sub

        Private Sub PaintCell(g As Graphics, r As Integer, c As Integer, rc As Rectangle)
            Dim cell As GridCell = _Rows(r).Cells(c)
            Dim isFixed As Boolean = r < _FixedRows OrElse c < _FixedCols
            Dim back As Color = If(isFixed, BackColorFixed, If(Not BackColorAlternate.IsEmpty AndAlso (r - _FixedRows) Mod 2 = 1, BackColorAlternate, BackColor))
            If Not cell.BackColor.IsEmpty Then back = cell.BackColor
            Dim fore As Color = If(cell.ForeColor.IsEmpty, ForeColor, cell.ForeColor)
            ' In this stub, IsSelected works by whole rows, so every selection mode highlights
            ' entire rows, unlike C1FlexGrid's free selection mode, which highlights only the
            ' selected cell range.
            If Not isFixed AndAlso IsSelected(r) AndAlso Not (r = _Row AndAlso c = _Col AndAlso SelectionMode <> SelModeSettings.flexSelectionListBox) Then
                back = SystemColors.Highlight : fore = SystemColors.HighlightText
            End If
            Using b As New SolidBrush(back)
                g.FillRectangle(b, rc)
            End Using
            Using p As New Pen(If(isFixed, GridColorFixed, GridColor))
                g.DrawRectangle(p, rc.X, rc.Y, rc.Width - 1, rc.Height - 1)
            End Using
            Dim textRect As Rectangle = Rectangle.Inflate(rc, -2, 0)
            If cell.Picture IsNot Nothing Then
                Dim pw As Integer = Math.Min(cell.Picture.Width, rc.Width), ph As Integer = Math.Min(cell.Picture.Height, rc.Height)
                Dim px As Integer = If(cell.PictureAlignment = PictureAlignmentSettings.flexPicAlignCenterCenter, rc.X + (rc.Width - pw) \ 2, rc.X + 1)
                g.DrawImage(cell.Picture, px, rc.Y + (rc.Height - ph) \ 2, pw, ph)
                If cell.PictureAlignment <> PictureAlignmentSettings.flexPicAlignCenterCenter Then textRect = New Rectangle(px + pw + 2, rc.Y, Math.Max(rc.Right - px - pw - 2, 0), rc.Height)
            End If
            Dim align As AlignmentSettings = If(r < _FixedRows, _Cols(c).FixedAlignment, _Cols(c).Alignment)
            Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.NoPrefix Or If(WordWrap, TextFormatFlags.WordBreak, TextFormatFlags.SingleLine Or TextFormatFlags.EndEllipsis)
            If align = AlignmentSettings.flexAlignCenterCenter Then flags = flags Or TextFormatFlags.HorizontalCenter
            If align = AlignmentSettings.flexAlignRightCenter Then flags = flags Or TextFormatFlags.Right
            TextRenderer.DrawText(g, FormatText(r, c, cell.Text), Font, textRect, fore, flags)
            If r = _Row AndAlso c = _Col AndAlso Focused AndAlso FocusRect <> FocusRectEnum.None Then ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(rc, -1, -1))
        End Sub

        Private Function FormatText(r As Integer, c As Integer, s As String) As String
            Dim f As String = _Cols(c).Format
            If r < _FixedRows OrElse f.Length = 0 OrElse Not IsNumeric(s) Then Return s
            Return Format(CDbl(s), f)
        End Function
#End Region

    End Class

End Namespace
