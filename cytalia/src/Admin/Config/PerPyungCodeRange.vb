' Keeps three code-range strings, one per grid row, in a single pipe-separated text file in the
' application folder and shows them in a fixed four-row grid. LoadGrid and GetCodeRangeString both
' read through GetConfigFileText. Both fall back to GetDefaultValue when the file is missing,
' unreadable or blank, so the grid and other callers see the same values. SaveGrid writes the
' three value cells back as one line, which is the format both readers split.
Namespace Admin.Config
Friend Class PerPyungCodeRange
    Private _Filename As String = Sol.SolGlobal.gAppPath & "\PerPyungCodeRange.grd"

    Public Sub LoadGrid(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        Dim Grids() As String

        Dim ConfigText As String = GetConfigFileText()
        ' An empty result covers a missing file, a read error and a whitespace-only file, and all
        ' three lead to the defaults.
        If ConfigText.Trim.Length = 0 Then
            Grids = GetDefaultValue().Split("|")
        Else
            Grids = ConfigText.Split("|")
            ' Pads short input to three entries so the fill loop can index 0 to 2. For "A|B" the
            ' array becomes "A", "B", "". Any parts past the third are ignored here.
            If Grids.Length < 3 Then
                ReDim Preserve Grids(2)
                For i As Integer = 0 To 2
                    If Grids(i) Is Nothing Then
                        Grids(i) = ""
                    End If
                Next
            End If
        End If

        With Grid
            .WordWrap = True
            .ScrollBars = ScrollBars.None
            .ExtendLastCol = True

            .Cols = 2
            .Rows = 4
            .FixedCols = 1
            .FixedRows = 1
            .FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter

            .TextMatrix(0, 0) = "종류"
            .TextMatrix(0, 1) = "코드범위"

            .TextMatrix(1, 0) = "콘크리트"
            .TextMatrix(2, 0) = "거푸집"
            .TextMatrix(3, 0) = "철근"

            .ColWidth(0) = Common.Windows.Dpi.ConvertDpi(100)

            .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignLeftCenter

            For i As Integer = 0 To 2
                .TextMatrix(i + 1, 1) = Grids(i)
            Next
        End With

        SetGridRowHeight(Grid)
    End Sub

    Private Sub SetGridRowHeight(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        With Grid
            ' Splits the space below the header evenly over the three data rows, minus one pixel
            ' each. For a height of 400 and a 40-pixel header, (400 - 40) / 3 - 1 = 119.
            Dim Height As Integer = CInt((.Height - .RowHeight(0)) / 3 - 1)
            .RowHeight(1) = Height
            .RowHeight(2) = Height
            .RowHeight(3) = Height
        End With
    End Sub

    Private Function GetConfigFileText() As String
        Try
            If System.IO.File.Exists(_Filename) Then
                Using sw As New System.IO.StreamReader(_Filename, Common.Windows.Text.EncodingKorean)
                    ' WriteLine in SaveGrid adds a trailing line break, and trimming it keeps the
                    ' third value from ending in CR or LF.
                    Return sw.ReadToEnd.TrimEnd(ControlChars.Cr, ControlChars.Lf)
                End Using
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Return String.Empty
    End Function

    Public Sub SaveGrid(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        With Grid
            Using sw As New System.IO.StreamWriter(_Filename, False, Common.Windows.Text.EncodingKorean)
                ' Reads cells by fixed position, so the grid must already have the layout LoadGrid
                ' builds, with values in rows 1 to 3 of column 1.
                sw.WriteLine(.TextMatrix(1, 1) & "|" & .TextMatrix(2, 1) & "|" & .TextMatrix(3, 1))
            End Using
        End With
    End Sub

    Private Function GetDefaultValue() As String
        Return "03000000001~03000000021|03000000025~03000000050|03000000051~03000000090"
    End Function

    Public Function GetCodeRangeString() As String()
        Dim Grids() As String
        Dim ConfigText As String = GetConfigFileText()
        If ConfigText.Trim.Length = 0 Then
            Grids = GetDefaultValue().Split("|")
        Else
            ' Unlike LoadGrid, this returns the whole split array, so a file with more than three
            ' pipe-separated parts yields more than three entries.
            Grids = ConfigText.Split("|")
            If Grids.Length < 3 Then
                ReDim Preserve Grids(2)
                For i As Integer = 0 To 2
                    If Grids(i) Is Nothing Then
                        Grids(i) = ""
                    End If
                Next
            End If
        End If
        Return Grids
    End Function

    Friend Class SprinkerItem
        Public Size As Integer
        Public HeadCount As Integer

        Public Sub New(ByVal Size As Integer, ByVal HeadCount As Integer)
            Me.Size = Size
            Me.HeadCount = HeadCount
        End Sub
    End Class
End Class
End Namespace
