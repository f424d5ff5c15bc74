' Lets the user edit a table of a color index, a sheet name and a third text column, saved as a
' tab-delimited file in the application folder. LoadGrid reads that file into a three-column grid.
' SaveGrid first drops rows whose first column is not a unique whole number, then writes the grid
' with the grid's own text export. ReadConfig parses the same file into ColorItem objects for
' other code.
Imports C1.Win.C1FlexGrid

Namespace Admin.Config
Friend Class QtySum

    Private _Filename As String = Sol.SolGlobal.gAppPath & "\QtySumConfig.grd"

    Public Sub LoadGrid(ByRef Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        With Grid
            .Cols = 3
            .Rows = 1
            .FixedCols = 0
            .FixedRows = 1

            If System.IO.File.Exists(_Filename) Then
                ' Headers are assigned after this load, so they overwrite whatever the file put in
                ' row 0.
                .LoadGrid(_Filename, C1.Win.C1FlexGrid.FileFormatEnum.TextTab, C1.Win.C1FlexGrid.FileFlags.None, Common.Windows.Text.EncodingKorean)
            End If

            .TextMatrix(0, 0) = "색상"
            .TextMatrix(0, 1) = "쉬트 명칭"
            .TextMatrix(0, 2) = "쉬트 괄호명칭"

            .ColWidth(0) = Common.Windows.Dpi.ConvertDpi(50)
            .ColWidth(1) = Common.Windows.Dpi.ConvertDpi(200)
            .ColWidth(2) = Common.Windows.Dpi.ConvertDpi(10)
        End With
    End Sub

    Public Sub SaveGrid(ByRef Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        With Grid
            Dim SeenColorIndexes As New Dictionary(Of Integer, Integer)
            ' This first pass only marks rejects with RowData -1: rows that are blank,
            ' non-numeric, contain a decimal point or repeat an earlier index. For first-column
            ' values "3", "x", "3", "4.0", only the first "3" survives.
            For r As Integer = .FixedRows To .Rows - 1
                Dim ColorText As String = (.TextMatrix(r, 0) & "").Replace(" ", "")
                If ColorText.Length = 0 Then
                    .RowData(r) = -1
                ElseIf IsNumeric(ColorText) = False Then
                    .RowData(r) = -1
                ElseIf ColorText.Contains(".") Then
                    .RowData(r) = -1
                Else
                    Dim ColorIndex As Integer = CInt(ColorText)
                    If SeenColorIndexes.ContainsKey(ColorIndex) Then
                        .RowData(r) = -1
                    Else
                        SeenColorIndexes.Add(ColorIndex, 0)
                    End If
                End If
            Next

            ' Removing from the bottom up keeps the indexes of rows not yet visited unchanged. The
            ' caller's grid loses these rows too, not just the file.
            For r As Integer = .Rows - 1 To .FixedRows Step -1
                If .RowData(r) = -1 Then
                    .RemoveItem(r)
                End If
            Next

            .SaveGrid(_Filename, C1.Win.C1FlexGrid.FileFormatEnum.TextTab, C1.Win.C1FlexGrid.FileFlags.None, Common.Windows.Text.EncodingKorean)
        End With
    End Sub

    Public Function ReadConfig() As List(Of ColorItem)
        If System.IO.File.Exists(_Filename) = False Then
            Return New List(Of ColorItem)
        End If
        Try
            Dim lst As New List(Of ColorItem)
            Using sr As New System.IO.StreamReader(_Filename, Common.Windows.Text.EncodingKorean)
            Do Until sr.EndOfStream
                Dim text As String = sr.ReadLine
                ' Reading stops at the first blank line, so rows after it are not returned.
                If text.Trim.Length = 0 Then Exit Do
                Dim items As String() = text.Split(vbTab)
                ' Lines without exactly three tab-separated fields are skipped. A first field that
                ' CInt cannot convert throws, and the catch then discards every row read so far.
                If items.Length = 3 Then
                    lst.Add(New ColorItem(CInt(items(0)), items(1), items(2)))
                End If
            Loop
            sr.Close()
            End Using
            Return lst
        Catch ex As Exception
            Return New List(Of ColorItem)
        End Try
    End Function

    Friend Class ColorItem
        Public ColorIndex As Integer
        Public SheetName As String
        Public ColorName As String
        Public Sub New(ByVal ColorIndex As Integer, ByVal SheetName As String, ByVal ColorName As String)
            Me.ColorIndex = ColorIndex
            Me.SheetName = SheetName
            Me.ColorName = ColorName
        End Sub
    End Class
End Class
End Namespace
