' Stand-in for Microsoft Excel (not Excel): a rectangular cell range of a worksheet (1-based rows and columns),
' with values read and written in memory and formatting kept as plain state on the sheet.
Namespace Microsoft.Office.Interop.Excel

    Public Class Range
        Implements IEnumerable
        Private ReadOnly _WS As Worksheet
        Private ReadOnly R1 As Integer, C1 As Integer, R2 As Integer, C2 As Integer
        ''' <summary>What Count counts: "C" cells, "R" rows (the Rows of a range), "K" columns (its Columns).</summary>
        Private _CountBy As Char = "C"c

        Friend Sub New(WS As Worksheet, Row1 As Integer, Col1 As Integer, Row2 As Integer, Col2 As Integer)
            _WS = WS
            R1 = Math.Min(Row1, Row2) : R2 = Math.Max(Row1, Row2) : C1 = Math.Min(Col1, Col2) : C2 = Math.Max(Col1, Col2)
        End Sub

        Friend ReadOnly Property Worksheet As Worksheet
            Get
                Return _WS
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return R1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return C1
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return If(_CountBy = "R"c, R2 - R1 + 1, If(_CountBy = "K"c, C2 - C1 + 1, (R2 - R1 + 1) * (C2 - C1 + 1)))
            End Get
        End Property

        ''' <summary>"$A$1", or "$A$1:$D$5" for more than one cell.</summary>
        Public ReadOnly Property Address As String
            Get
                Dim A = "$" & ColName(C1) & "$" & R1
                Return If(R1 = R2 AndAlso C1 = C2, A, A & ":$" & ColName(C2) & "$" & R2)
            End Get
        End Property

        ''' <summary>One cell: its value. More cells: a 1-based (rows, columns) array. Setting an array fills from the top-left cell.</summary>
        Public Property Value As Object
            Get
                If R1 = R2 AndAlso C1 = C2 Then Return _WS.GetValue(R1, C1)
                Dim A = Array.CreateInstance(GetType(Object), {R2 - R1 + 1, C2 - C1 + 1}, {1, 1})
                For r As Integer = R1 To R2
                    For c As Integer = C1 To C2
                        A.SetValue(_WS.GetValue(r, c), r - R1 + 1, c - C1 + 1)
                    Next
                Next
                Return A
            End Get
            Set(V As Object)
                Dim A = TryCast(V, Array)
                If A Is Nothing OrElse TypeOf V Is String Then
                    For r As Integer = R1 To R2
                        For c As Integer = C1 To C2
                            _WS.SetValue(r, c, V)
                        Next
                    Next
                ElseIf A.Rank = 1 Then
                    ' Array cells past the end of the array keep their old values in this stub,
                    ' but Excel writes #N/A into every cell of the range that an array too small
                    ' for it does not reach.
                    Dim L = A.GetLowerBound(0)
                    For r As Integer = R1 To R2
                        For c As Integer = C1 To Math.Min(C2, C1 + A.Length - 1)
                            _WS.SetValue(r, c, A.GetValue(L + c - C1))
                        Next
                    Next
                Else
                    Dim L0 = A.GetLowerBound(0), L1 = A.GetLowerBound(1)
                    For r As Integer = R1 To Math.Min(R2, R1 + A.GetLength(0) - 1)
                        For c As Integer = C1 To Math.Min(C2, C1 + A.GetLength(1) - 1)
                            _WS.SetValue(r, c, A.GetValue(L0 + r - R1, L1 + c - C1))
                        Next
                    Next
                End If
            End Set
        End Property

        ''' <summary>A range by address ("B2", "A1:D5", "A:D", "$G$5:$G$8"), relative to this range's top-left cell.</summary>
        Public Function Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Dim A = ToRange(Cell1)
            If Cell2 Is Nothing Then Return A
            Dim B = ToRange(Cell2)
            Return New Range(_WS, Math.Min(A.R1, B.R1), Math.Min(A.C1, B.C1), Math.Max(A.R2, B.R2), Math.Max(A.C2, B.C2))
        End Function

        Private Function ToRange(Cell As Object) As Range
            If TypeOf Cell Is Range Then Return CType(Cell, Range)
            Dim P = Parse(CStr(Cell))
            Return New Range(_WS, R1 + P(0) - 1, C1 + P(1) - 1, R1 + P(2) - 1, C1 + P(3) - 1)
        End Function

        ''' <summary>Row1, Col1, Row2, Col2 of an A1-style address; whole columns or rows when one part is missing.</summary>
        Friend Shared Function Parse(Address As String) As Integer()
            Dim Parts = Address.Replace("$", "").Trim().ToUpperInvariant().Split(":"c)
            Dim A = ParseCell(Parts(0)), B = ParseCell(Parts(Parts.Length - 1))
            Dim Row1 = A(0), Col1 = A(1), Row2 = B(0), Col2 = B(1)
            If Row1 = 0 OrElse Row2 = 0 Then Row1 = 1 : Row2 = Worksheet.MaxRow
            If Col1 = 0 OrElse Col2 = 0 Then Col1 = 1 : Col2 = Worksheet.MaxCol
            Return {Row1, Col1, Row2, Col2}
        End Function

        Private Shared Function ParseCell(S As String) As Integer()
            Dim Col = 0, i = 0
            While i < S.Length AndAlso Char.IsLetter(S(i))
                Col = Col * 26 + (AscW(S(i)) - 64) : i += 1
            End While
            Dim Row = If(i < S.Length, Integer.Parse(S.Substring(i)), 0)
            If Row = 0 AndAlso Col = 0 Then Throw New System.Runtime.InteropServices.COMException("'" & S & "' 범위가 잘못되었습니다.")
            Return {Row, Col}
        End Function

        Friend Shared Function ColName(Col As Integer) As String
            Dim S = ""
            While Col > 0
                Dim m = (Col - 1) Mod 26
                S = ChrW(65 + m) & S : Col = (Col - 1) \ 26
            End While
            Return S
        End Function

        ''' <summary>Without arguments this range; with them the cell at (row, column) counted from its top-left cell.</summary>
        Public Function Cells(Optional RowIndex As Object = Nothing, Optional ColumnIndex As Object = Nothing) As Range
            If RowIndex Is Nothing Then Return Me
            ' A lone index here picks that row of the first column, unlike Excel, which counts a
            ' single index across the range's columns and then down the rows, so a sheet's
            ' Cells(2) is B2 here but B1 in Excel.
            Dim r = R1 + CInt(RowIndex) - 1, c = C1 + If(ColumnIndex Is Nothing, 1, CInt(ColumnIndex)) - 1
            Return New Range(_WS, r, c, r, c)
        End Function

        ''' <summary>Without arguments the same cells; with "A:D" or a number the columns counted from this range's first one.</summary>
        Public Function Columns(Optional Index As Object = Nothing) As Range
            If Index Is Nothing Then Return New Range(_WS, R1, C1, R2, C2) With {._CountBy = "K"c}
            If TypeOf Index Is String Then
                Dim P = Parse(CStr(Index))
                ' This range counts cells in Count, whereas Excel's Columns("A:D").Count gives the
                ' number of columns, 4.
                Return New Range(_WS, R1, C1 + P(1) - 1, R2, C1 + P(3) - 1)
            End If
            Dim c = C1 + CInt(Index) - 1
            Return New Range(_WS, R1, c, R2, c)
        End Function

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(_WS, R1, C1, R2, C2) With {._CountBy = "R"c}
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(_WS, 1, C1, Worksheet.MaxRow, C2)
            End Get
        End Property

        Public Property Hidden As Boolean
            Get
                ' Any range hides or shows its columns in this stub, even a range got from Rows or
                ' a single cell; Excel hides rows for entire rows and raises an error unless the
                ' range spans entire rows or columns.
                Return _WS.HiddenCols.Contains(C1)
            End Get
            Set(value As Boolean)
                For c As Integer = C1 To C2
                    If value Then _WS.HiddenCols.Add(c) Else _WS.HiddenCols.Remove(c)
                Next
            End Set
        End Property

        Public Property ColumnWidth As Double
            Get
                ' Only the first column's width is read, while Excel returns Null when the columns
                ' of the range differ in width.
                Return _WS.ColWidth(C1)
            End Get
            Set(value As Double)
                If C1 = 1 AndAlso C2 = Worksheet.MaxCol Then _WS.ColWidths.Clear() : _WS.DefaultColWidth = value : Exit Property
                For c As Integer = C1 To C2
                    _WS.ColWidths(c) = value
                Next
            End Set
        End Property

        Public Property RowHeight As Double
            Get
                Return _WS.RowHeight(R1)
            End Get
            Set(value As Double)
                If R1 = 1 AndAlso R2 = Worksheet.MaxRow Then _WS.RowHeights.Clear() : _WS.DefaultRowHeight = value : Exit Property
                For r As Integer = R1 To R2
                    _WS.RowHeights(r) = value
                Next
            End Set
        End Property

        ''' <summary>Each column of the range gets the width of its longest text in the used rows (a wide character counts 2).</summary>
        Public Sub AutoFit()
            Dim Used = _WS.UsedBounds()
            For c As Integer = C1 To Math.Min(C2, Used.Item2)
                Dim W = 0
                For r As Integer = Math.Max(1, R1) To Math.Min(R2, Used.Item1)
                    Dim T = Convert.ToString(_WS.GetValue(r, c))
                    Dim N = 0
                    For Each ch As Char In T
                        N += If(AscW(ch) > 127, 2, 1)
                    Next
                    W = Math.Max(W, N)
                Next
                If W > 0 Then _WS.ColWidths(c) = W + 1
            Next
        End Sub

        ''' <summary>Distance in points from the sheet's left edge to this range.</summary>
        Public ReadOnly Property Left As Double
            Get
                Dim X As Double = 0
                For c As Integer = 1 To C1 - 1
                    X += _WS.ColPoints(c)
                Next
                Return X
            End Get
        End Property

        Public ReadOnly Property Top As Double
            Get
                Dim Y As Double = 0
                For r As Integer = 1 To R1 - 1
                    Y += _WS.RowHeight(r)
                Next
                Return Y
            End Get
        End Property

        ''' <summary>Only the top-left cell keeps its value, as Excel does without alerts.</summary>
        Public Sub Merge()
            For r As Integer = R1 To R2
                For c As Integer = C1 To C2
                    If r <> R1 OrElse c <> C1 Then _WS.SetValue(r, c, Nothing)
                Next
            Next
            SetF("Merge", True)
        End Sub

        Public Sub [Select]()
            ' The selection moves even when the sheet is not active, unlike Excel, whose Select
            ' fails on a sheet that is not the active one.
            _WS.Selection = Me
        End Sub

        Friend Function GetF(Name As String, Optional DefaultValue As Object = Nothing) As Object
            Dim V As Object = Nothing
            ' Formats are stored under the exact address of the range they were set on, so a
            ' format set on A1:B2 is not seen when reading A1 and the other way round; Excel
            ' applies formatting to each cell.
            Return If(_WS.Formats.TryGetValue(Address & "|" & Name, V), V, DefaultValue)
        End Function

        Friend Sub SetF(Name As String, Value As Object)
            _WS.Formats(Address & "|" & Name) = Value
        End Sub

        Public Property NumberFormatLocal As Object
            Get
                Return GetF("NumberFormatLocal", "G/표준")
            End Get
            Set(value As Object)
                SetF("NumberFormatLocal", value)
            End Set
        End Property

        Public Property HorizontalAlignment As Object
            Get
                Return GetF("HorizontalAlignment", 1)
            End Get
            Set(value As Object)
                SetF("HorizontalAlignment", value)
            End Set
        End Property

        Public Property VerticalAlignment As Object
            Get
                Return GetF("VerticalAlignment", -4107)
            End Get
            Set(value As Object)
                SetF("VerticalAlignment", value)
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Borders(Index As Integer) As Border
            Get
                Return New Border(Me, "Border" & Index & ".")
            End Get
        End Property

        ''' <summary>The cells row by row.</summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            ' Cells are listed even for a range got from Rows or Columns, unlike Excel, whose For
            ' Each over such a range goes row by row or column by column.
            Dim L As New List(Of Range)
            For r As Integer = R1 To R2
                For c As Integer = C1 To C2
                    L.Add(New Range(_WS, r, c, r, c))
                Next
            Next
            Return L.GetEnumerator()
        End Function
    End Class

    Public Class Font
        Private ReadOnly _R As Range
        Friend Sub New(R As Range)
            _R = R
        End Sub
        Public Property Name As Object
            Get
                Return _R.GetF("Font.Name", "맑은 고딕")
            End Get
            Set(value As Object)
                _R.SetF("Font.Name", value)
            End Set
        End Property
        Public Property Size As Object
            Get
                Return _R.GetF("Font.Size", 11)
            End Get
            Set(value As Object)
                _R.SetF("Font.Size", value)
            End Set
        End Property
        Public Property Color As Object
            Get
                Return _R.GetF("Font.Color", 0)
            End Get
            Set(value As Object)
                _R.SetF("Font.Color", value)
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly _R As Range
        Friend Sub New(R As Range)
            _R = R
        End Sub
        Public Property Color As Object
            Get
                Return _R.GetF("Interior.Color", 16777215)
            End Get
            Set(value As Object)
                _R.SetF("Interior.Color", value)
            End Set
        End Property
        Public Property ColorIndex As Object
            Get
                Return _R.GetF("Interior.ColorIndex", -4142)
            End Get
            Set(value As Object)
                _R.SetF("Interior.ColorIndex", value)
            End Set
        End Property
    End Class

    Public Class Border
        Private ReadOnly _R As Range, _P As String
        Friend Sub New(R As Range, Prefix As String)
            _R = R : _P = Prefix
        End Sub
        Public Property LineStyle As Object
            Get
                Return _R.GetF(_P & "LineStyle", -4142)
            End Get
            Set(value As Object)
                _R.SetF(_P & "LineStyle", value)
            End Set
        End Property
        Public Property Weight As Object
            Get
                Return _R.GetF(_P & "Weight", 2)
            End Get
            Set(value As Object)
                _R.SetF(_P & "Weight", value)
            End Set
        End Property
        Public Property ColorIndex As Object
            Get
                Return _R.GetF(_P & "ColorIndex", -4105)
            End Get
            Set(value As Object)
                _R.SetF(_P & "ColorIndex", value)
            End Set
        End Property
    End Class

End Namespace
