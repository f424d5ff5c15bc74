' Holds a table of rebar sizes with a length for each, stored as a tab-delimited file in the
' application folder, with a built-in default table. LoadGrid shows the file, or the defaults when
' the file is absent. SaveGrid prunes rows with invalid or repeated sizes and writes the grid
' back. ReadConfig turns the file, or the defaults when no file exists, into RebarConnectItem
' objects. DefaultValue supplies the same nine rows to both paths, so without a file the grid and
' callers get identical data.
Imports C1.Win.C1FlexGrid

Namespace Admin.Config
Friend Class RebarConnect

    Private _Filename As String = Sol.SolGlobal.gAppPath & "\RebarConnect.grd"

    Public Sub LoadGrid(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)
        With Grid
            .Cols = 2
            .Rows = 1
            .FixedCols = 0
            .FixedRows = 1

            If System.IO.File.Exists(_Filename) Then
                .LoadGrid(_Filename, C1.Win.C1FlexGrid.FileFormatEnum.TextTab, C1.Win.C1FlexGrid.FileFlags.None, Common.Windows.Text.EncodingKorean)
            Else
                ' AddItem appends each tab-joined pair as a new row under the header, filling
                ' column 0 with the size and column 1 with the length.
                Dim lst As List(Of RebarConnectItem) = DefaultValue()
                For Each item As Admin.Config.RebarConnect.RebarConnectItem In lst
                    .AddItem(item.Size & vbTab & item.Length)
                Next
            End If

            .FixedAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .FixedAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter

            .TextMatrix(0, 0) = "규격"
            .TextMatrix(0, 1) = "이음 길이(m)"

            .ColWidth(0) = Common.Windows.Dpi.ConvertDpi(200)
            .ColWidth(1) = Common.Windows.Dpi.ConvertDpi(200)

            .ColAlignment(0) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
            .ColAlignment(1) = C1.Win.C1FlexGrid.Classic.AlignmentSettings.flexAlignCenterCenter
        End With
    End Sub


    Public Sub SaveGrid(ByRef Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic)

        With Grid
            Dim SeenSizes As New Dictionary(Of Integer, Integer)
            ' Only the size column is checked. Rows with a blank, non-numeric, fractional or
            ' repeated size get RowData -1 and are removed in the next loop. The length column is
            ' saved exactly as typed.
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
                    If SeenSizes.ContainsKey(SizeValue) Then
                        .RowData(r) = -1
                    Else
                        SeenSizes.Add(SizeValue, 0)
                    End If
                End If
            Next

            ' Going bottom-up means each RemoveItem leaves the indexes still to be checked in
            ' place. The caller's grid is pruned as well.
            For r As Integer = .Rows - 1 To .FixedRows Step -1
                If .RowData(r) = -1 Then
                    .RemoveItem(r)
                End If
            Next

            .SaveGrid(_Filename, C1.Win.C1FlexGrid.FileFormatEnum.TextTab, C1.Win.C1FlexGrid.FileFlags.None, Common.Windows.Text.EncodingKorean)
        End With
    End Sub

    Public Function ReadConfig() As List(Of RebarConnectItem)
        If System.IO.File.Exists(_Filename) = False Then
            ' Defaults are returned only when the file is absent. A file that fails to parse
            ' yields an empty list instead.
            Return DefaultValue()
        End If
        Try
            Dim lst As New List(Of RebarConnectItem)
            Using sr As New System.IO.StreamReader(_Filename, Common.Windows.Text.EncodingKorean)
            Do Until sr.EndOfStream
                Dim text As String = sr.ReadLine
                If text.Trim.Length = 0 Then Exit Do
                Dim items As String() = text.Split(vbTab)
                If items.Length = 2 Then
                    ' CInt and CDbl throw on text they cannot convert, which sends control to the
                    ' catch and drops all rows read so far. A line holding 13 and 0.88 separated
                    ' by a tab becomes Size 13, Length 0.88.
                    lst.Add(New RebarConnectItem(CInt(items(0)), CDbl(items(1))))
                End If
            Loop
            End Using
            Return lst
        Catch ex As Exception
            Return New List(Of RebarConnectItem)
        End Try
    End Function

    ''' <summary>
    ''' The sizes ascend and are unique, so these rows pass SaveGrid's checks unchanged if saved.
    ''' </summary>
    Private Function DefaultValue() As List(Of RebarConnectItem)
        Dim lst As New List(Of RebarConnectItem)
        lst.Add(New RebarConnectItem(10, 0.67))
        lst.Add(New RebarConnectItem(13, 0.88))
        lst.Add(New RebarConnectItem(16, 1.07))
        lst.Add(New RebarConnectItem(19, 1.27))
        lst.Add(New RebarConnectItem(22, 1.84))
        lst.Add(New RebarConnectItem(25, 2.08))
        lst.Add(New RebarConnectItem(29, 2.41))
        lst.Add(New RebarConnectItem(32, 2.66))
        lst.Add(New RebarConnectItem(35, 2.92))
        Return lst
    End Function

    Friend Class RebarConnectItem
        Public Size As Integer
        Public Length As Double
        Public Sub New(ByVal Size As Integer, ByVal Length As Double)
            Me.Size = Size
            Me.Length = Length
        End Sub
    End Class
End Class
End Namespace
