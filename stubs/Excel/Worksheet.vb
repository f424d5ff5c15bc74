' Stand-in for Microsoft Excel (not Excel): a worksheet holding its cell values in memory, with its page setup,
' tab, pictures and the formatting the plug-in sets (kept as plain state).
Namespace Microsoft.Office.Interop.Excel

    Public Class Worksheet
        Friend Const MaxRow As Integer = 1048576, MaxCol As Integer = 16384
        Private ReadOnly _WB As Workbook
        Private ReadOnly _Values As New Dictionary(Of Long, Object)
        Friend ReadOnly Formats As New Dictionary(Of String, Object)
        Friend ReadOnly ColWidths As New Dictionary(Of Integer, Double), RowHeights As New Dictionary(Of Integer, Double)
        Friend ReadOnly HiddenCols As New HashSet(Of Integer)
        Friend DefaultColWidth As Double = 8.43, DefaultRowHeight As Double = 15
        Friend Selection As Range

        Friend Sub New(WB As Workbook, Name As String)
            ' Setting Name accepts any text here; Excel raises an error for an empty name, a name
            ' longer than 31 characters, one with characters such as : \ / ? * [ ], or one already
            ' used in the workbook.
            _WB = WB : Me.Name = Name : CodeName = Name
            Selection = New Range(Me, 1, 1, 1, 1)
            Shapes = New Shapes(Me)
        End Sub

        Public Property Name As String
        Public ReadOnly Property CodeName As String
        Public ReadOnly Property PageSetup As New PageSetup
        Public ReadOnly Property Tab As New Tab
        Public ReadOnly Property Shapes As Shapes

        Public ReadOnly Property Parent As Workbook
            Get
                Return _WB
            End Get
        End Property

        Public ReadOnly Property Application As ApplicationClass
            Get
                Return _WB.Parent
            End Get
        End Property

        Public Sub Activate()
            _WB.ActiveSheet = Me
            _WB.Activate()
        End Sub

        Public Function Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Return Cells.Range(Cell1, Cell2)
        End Function

        ''' <summary>Without arguments all cells of the sheet; with them the one cell at (row, column), 1-based.</summary>
        Public Function Cells(Optional RowIndex As Object = Nothing, Optional ColumnIndex As Object = Nothing) As Range
            Return New Range(Me, 1, 1, MaxRow, MaxCol).Cells(RowIndex, ColumnIndex)
        End Function

        Public Function Columns(Optional Index As Object = Nothing) As Range
            Return Cells.Columns(Index)
        End Function

        Public ReadOnly Property UsedRange As Range
            Get
                ' Only cells holding values count here, whereas Excel's UsedRange also takes in
                ' cells that only carry formatting.
                If _Values.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Dim R1 = MaxRow, C1 = MaxCol, R2 = 1, C2 = 1
                For Each K In _Values.Keys
                    Dim r = CInt(K \ (MaxCol + 1)), c = CInt(K Mod (MaxCol + 1))
                    R1 = Math.Min(R1, r) : C1 = Math.Min(C1, c) : R2 = Math.Max(R2, r) : C2 = Math.Max(C2, c)
                Next
                Return New Range(Me, R1, C1, R2, C2)
            End Get
        End Property

        Friend Function UsedBounds() As Tuple(Of Integer, Integer)
            Dim R2 = 0, C2 = 0
            For Each K In _Values.Keys
                R2 = Math.Max(R2, CInt(K \ (MaxCol + 1))) : C2 = Math.Max(C2, CInt(K Mod (MaxCol + 1)))
            Next
            Return Tuple.Create(R2, C2)
        End Function

        Friend Function GetValue(Row As Integer, Col As Integer) As Object
            Dim V As Object = Nothing
            _Values.TryGetValue(CLng(Row) * (MaxCol + 1) + Col, V)
            Return V
        End Function

        Friend Sub SetValue(Row As Integer, Col As Integer, Value As Object)
            Dim K = CLng(Row) * (MaxCol + 1) + Col
            If Value Is Nothing OrElse (TypeOf Value Is String AndAlso CStr(Value).Length = 0) Then
                _Values.Remove(K)
            Else
                _Values(K) = Value
            End If
        End Sub

        Friend Function ColWidth(Col As Integer) As Double
            Dim W As Double
            Return If(ColWidths.TryGetValue(Col, W), W, DefaultColWidth)
        End Function

        Friend Function RowHeight(Row As Integer) As Double
            Dim H As Double
            Return If(RowHeights.TryGetValue(Row, H), H, DefaultRowHeight)
        End Function

        ''' <summary>A column's width in points: a character is 7 pixels, plus 5 pixels of padding, 0.75 point a pixel.</summary>
        Friend Function ColPoints(Col As Integer) As Double
            If HiddenCols.Contains(Col) Then Return 0
            Return Math.Truncate(ColWidth(Col) * 7 + 5) * 0.75
        End Function
    End Class

    Public Class PageSetup
        Public Property PaperSize As Integer = 9
        Public Property Orientation As Integer = 1
        Public Property Order As Integer = 1
        Public Property PrintTitleRows As String = ""
        Public Property PrintTitleColumns As String = ""
        Public Property LeftMargin As Double
        Public Property RightMargin As Double
        Public Property TopMargin As Double
        Public Property BottomMargin As Double
        Public Property HeaderMargin As Double
        Public Property FooterMargin As Double
        Public Property PrintHeadings As Boolean
        Public Property PrintGridlines As Boolean
        Public Property CenterHorizontally As Boolean
        Public Property CenterVertically As Boolean
        Public Property Draft As Boolean
        Public Property BlackAndWhite As Boolean
        Public Property FirstPageNumber As Integer = Constants.xlAutomatic
        Public Property Zoom As Object = 100
        Public Property FitToPagesWide As Object = 1
        Public Property FitToPagesTall As Object = 1
        Public Property LeftHeader As String = ""
        Public Property CenterHeader As String = ""
        Public Property RightFooter As String = ""
        Public Property CenterFooter As String = ""
        Public Property LeftFooter As String = ""
    End Class

    Public Class Tab
        Public Property Color As Object = False
        Public Property TintAndShade As Double
    End Class

    Public Class Shapes
        Private ReadOnly _WS As Worksheet
        Friend ReadOnly Items As New List(Of Shape)

        Friend Sub New(WS As Worksheet)
            _WS = WS
        End Sub

        ''' <summary>Width or Height -1 takes the picture's own size, read from the file.</summary>
        Public Function AddPicture(Filename As String, LinkToFile As Integer, SaveWithDocument As Integer,
                                   Left As Single, Top As Single, Width As Single, Height As Single) As Shape
            ' LinkToFile and SaveWithDocument are ignored in this stub, while Excel raises an
            ' error when both are false.
            If Width = -1 OrElse Height = -1 Then
                Using Fs = IO.File.OpenRead(Filename), Img = System.Drawing.Image.FromStream(Fs)
                    If Width = -1 Then Width = CSng(Img.Width * 72 / Img.HorizontalResolution)
                    If Height = -1 Then Height = CSng(Img.Height * 72 / Img.VerticalResolution)
                End Using
            End If
            Dim S As New Shape(_WS, Filename) With {.Left = Left, .Top = Top}
            S.SetSize(Width, Height)
            Items.Add(S)
            Return S
        End Function
    End Class

    ''' <summary>A picture. Its aspect ratio is locked, so setting Width or Height scales the other.</summary>
    Public Class Shape
        Private ReadOnly _WS As Worksheet
        Private _Width As Single, _Height As Single

        Friend Sub New(WS As Worksheet, FileName As String)
            _WS = WS : Me.FileName = FileName
        End Sub

        Public ReadOnly Property FileName As String
        Public Property Left As Single
        Public Property Top As Single
        Public ReadOnly Property Fill As New FillFormat

        Friend Sub SetSize(W As Single, H As Single)
            _Width = W : _Height = H
        End Sub

        Public Property Width As Single
            Get
                Return _Width
            End Get
            Set(value As Single)
                If _Width > 0 Then _Height = _Height * value / _Width
                _Width = value
            End Set
        End Property

        Public Property Height As Single
            Get
                Return _Height
            End Get
            Set(value As Single)
                If _Height > 0 Then _Width = _Width * value / _Height
                _Height = value
            End Set
        End Property

        ''' <summary>The cell under the picture's bottom-right corner.</summary>
        Public ReadOnly Property BottomRightCell As Range
            Get
                Dim Row = 1, Y As Double = _WS.RowHeight(1)
                While Y < Top + Height AndAlso Row < Worksheet.MaxRow
                    Row += 1 : Y += _WS.RowHeight(Row)
                End While
                Dim Col = 1, X As Double = _WS.ColPoints(1)
                While X < Left + Width AndAlso Col < Worksheet.MaxCol
                    Col += 1 : X += _WS.ColPoints(Col)
                End While
                Return New Range(_WS, Row, Col, Row, Col)
            End Get
        End Property
    End Class

    Public Class FillFormat
        Public Property Visible As Integer
        Public ReadOnly Property ForeColor As New ColorFormat
        Public Property Transparency As Single
        Public Property IsSolid As Boolean

        Public Sub Solid()
            IsSolid = True
        End Sub
    End Class

    Public Class ColorFormat
        Public Property RGB As Integer
    End Class

End Namespace
