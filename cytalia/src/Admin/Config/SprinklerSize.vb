' Keeps a table of pipe sizes and head counts in a tab-delimited file in the application folder,
' with a built-in default table and two fixed tables. LoadGrid shows the file or the defaults.
' SaveGrid removes rows whose size is blank, fractional, non-numeric or repeated, then writes the
' file. ReadConfig parses the file into SprinkerItem objects and returns the defaults only when no
' file exists. FixedValue1 and FixedValue2 never read the file, so edits in the grid do not change
' them.
Imports C1.Win.C1FlexGrid

Namespace Admin.Config
Friend Class SprinklerSize

    Private _Filename As String = Sol.SolGlobal.gAppPath & "\SprinklerSize.grd"

    Public Sub LoadGrid(ByRef Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        With Grid
            .Cols = 2
            .Rows = 1
            .FixedCols = 0
            .FixedRows = 1

            If System.IO.File.Exists(_Filename) Then
                .LoadGrid(_Filename, C1.Win.C1FlexGrid.FileFormatEnum.TextTab, C1.Win.C1FlexGrid.FileFlags.None, Common.Windows.Text.EncodingKorean)
            Else
                ' With no file, the nine default rows are added below the header, so the grid
                ' shows the same data ReadConfig would return.
                Dim lst As List(Of SprinkerItem) = DefaultValue()
                For Each item As SprinkerItem In lst
                    .AddItem(item.Size & vbTab & item.HeadCount)
                Next
            End If

            .FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter

            .TextMatrix(0, 0) = "관규격"
            .TextMatrix(0, 1) = "헤드수"

            .ColWidth(0) = Common.Windows.Dpi.ConvertDpi(200)
            .ColWidth(1) = Common.Windows.Dpi.ConvertDpi(200)

            .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
        End With
    End Sub

    Public Sub SaveGrid(ByRef Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        With Grid
            Dim SeenSizes As New Dictionary(Of Integer, Integer)
            ' Head counts in column 1 are not checked. Only the size column decides whether a row
            ' is kept.
            For r As Integer = .FixedRows To .Rows - 1
                Dim SizeText As String = (.TextMatrix(r, 0) & "").Replace(" ", "")
                If SizeText.Length = 0 Then
                    .RowData(r) = -1
                ElseIf IsNumeric(SizeText) = False Then
                    .RowData(r) = -1
                ElseIf SizeText.Contains(".") Then
                    .RowData(r) = -1
                Else
                    Dim SizeValue As Integer = CInt(SizeText)
                    ' Only the first occurrence of a size is kept, so for sizes 40, 50, 40 the
                    ' third row is removed.
                    If SeenSizes.ContainsKey(SizeValue) Then
                        .RowData(r) = -1
                    Else
                        SeenSizes.Add(SizeValue, 0)
                    End If
                End If
            Next

            ' Reverse order keeps the indexes of unvisited rows valid while rows are removed from
            ' the caller's grid.
            For r As Integer = .Rows - 1 To .FixedRows Step -1
                If .RowData(r) = -1 Then
                    .RemoveItem(r)
                End If
            Next

            .SaveGrid(_Filename, C1.Win.C1FlexGrid.FileFormatEnum.TextTab, C1.Win.C1FlexGrid.FileFlags.None, Common.Windows.Text.EncodingKorean)
        End With
    End Sub

    Public Function ReadConfig() As List(Of SprinkerItem)
        If System.IO.File.Exists(_Filename) = False Then
            Return DefaultValue()
        End If
        Try
            Dim lst As New List(Of SprinkerItem)
            Using sr As New System.IO.StreamReader(_Filename, Common.Windows.Text.EncodingKorean)
            Do Until sr.EndOfStream
                Dim text As String = sr.ReadLine
                ' A blank line ends the read, so rows after it are ignored.
                If text.Trim.Length = 0 Then Exit Do
                Dim items As String() = text.Split(vbTab)
                If items.Length = 2 Then
                    ' A non-integer in either field throws. The catch then returns an empty list,
                    ' not the defaults or the rows read so far.
                    lst.Add(New SprinkerItem(CInt(items(0)), CInt(items(1))))
                End If
            Loop
            End Using
            Return lst
        Catch ex As Exception
            Return New List(Of SprinkerItem)
        End Try
    End Function

    Private Function DefaultValue() As List(Of SprinkerItem)
        Dim lst As New List(Of SprinkerItem)
        lst.Add(New SprinkerItem(25, 2))
        lst.Add(New SprinkerItem(32, 3))
        lst.Add(New SprinkerItem(40, 5))
        lst.Add(New SprinkerItem(50, 10))
        lst.Add(New SprinkerItem(65, 30))
        lst.Add(New SprinkerItem(80, 60))
        lst.Add(New SprinkerItem(100, 100))
        lst.Add(New SprinkerItem(125, 160))
        ' The last entry has a head count of -1, and nothing in this class reads or interprets
        ' that value.
        lst.Add(New SprinkerItem(150, -1))
        Return lst
    End Function

    Public Function FixedValue1() As List(Of SprinkerItem)
        Dim lst As New List(Of SprinkerItem)
        lst.Add(New SprinkerItem(25, 1))
        lst.Add(New SprinkerItem(32, 2))
        lst.Add(New SprinkerItem(40, 3))
        lst.Add(New SprinkerItem(50, -1))
        Return lst
    End Function
    ''' <summary>
    ''' Sizes 40 and 50 repeat here with rising head counts. This list could not pass SaveGrid
    ''' unchanged, because SaveGrid keeps only one row per size.
    ''' </summary>
    Public Function FixedValue2() As List(Of SprinkerItem)
        Dim lst As New List(Of SprinkerItem)
        lst.Add(New SprinkerItem(25, 1))
        lst.Add(New SprinkerItem(32, 2))
        lst.Add(New SprinkerItem(40, 3))
        lst.Add(New SprinkerItem(40, 4))
        lst.Add(New SprinkerItem(40, 5))
        lst.Add(New SprinkerItem(50, 6))
        lst.Add(New SprinkerItem(50, 7))
        lst.Add(New SprinkerItem(50, -1))
        Return lst
    End Function


    ''' <summary>
    ''' Holds one row, with the pipe size from column 0 and the head count from column 1.
    ''' </summary>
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
