' Captures a C1FlexGridClassic grid as a detached snapshot: column count, widths and alignments,
' header field names, font, title and a two-dimensional array of cell values. Each of the three
' constructors fills the same fields from a different source. The sources are a grid (all or
' selected rows, with or without fixed rows and columns), a grid plus a list of KCNSNTL items, or
' a tab-separated text file. Each constructor uses the private Get helpers that match its
' parameters. Failures inside each constructor's Try block are shown in a message box and recorded
' in IsNull rather than thrown, so callers should check IsNull before reading.
Imports System.IO
Imports C1.Win.C1FlexGrid.Classic
Imports cytalia.Common.CFlexGrid

Namespace Admin.AutoCad
  Friend Class GridData

#Region "Members"

    Private _Version As Version
    Private _IsNull As Boolean
    Private _Cols As Integer
    Private _FixedCols As Integer
    Private _Rows As Integer
    Private _FixedRows As Integer
    Private _FontName As String
    Private _FontSize As Single
    Private _GridTitle As String
    Private _ColWidths() As Double
    Private _ColAlignments() As C1.Win.C1FlexGrid.TextAlignEnum
    ''' <summary>
    ''' Maps each non-Nothing field name to the index of its first occurrence in _FieldNames;
    ''' GetFieldIndex rebuilds it when it is Nothing.
    ''' </summary>
    Private _FieldNamesDict As Dictionary(Of String, Integer)
    Private _FieldNames() As String
    ''' <summary>
    ''' Indexed (row, column) from zero.
    ''' </summary>
    Private _Datas(,) As Object

#End Region

    Public ReadOnly Property Version As Version
      Get
        Return _Version
      End Get
    End Property
    Public ReadOnly Property IsNull As Boolean
      Get
        Return _IsNull
      End Get
    End Property
    Public ReadOnly Property Cols As Integer
      Get
        Return _Cols
      End Get
    End Property
    Public ReadOnly Property FixedCols As Integer
      Get
        Return _FixedCols
      End Get
    End Property
    Public ReadOnly Property Rows As Integer
      Get
        Return _Rows
      End Get
    End Property
    Public ReadOnly Property FixedRows As Integer
      Get
        Return _FixedRows
      End Get
    End Property
    Public ReadOnly Property FontName As String
      Get
        Return _FontName
      End Get
    End Property
    Public ReadOnly Property FontSize As Single
      Get
        Return _FontSize
      End Get
    End Property
    Public ReadOnly Property GridTitle As String
      Get
        Return _GridTitle
      End Get
    End Property
    Public ReadOnly Property ColWidths As Double()
      Get
        Return _ColWidths
      End Get
    End Property
    Public ReadOnly Property ColAlignments As C1.Win.C1FlexGrid.TextAlignEnum()
      Get
        Return _ColAlignments
      End Get
    End Property
    Public ReadOnly Property FieldNames As String()
      Get
        Return _FieldNames
      End Get
    End Property
    Public ReadOnly Property Datas As Object(,)
      Get
        Return _Datas
      End Get
    End Property

#Region "Create"
    ''' <summary>
    ''' Supplied to every constructor and stored unchanged for callers to read through
    ''' WriteFontHeight.
    ''' </summary>
    Private _WriteFontHeight As Double

    Public ReadOnly Property WriteFontHeight As Double
      Get
        Return _WriteFontHeight
      End Get
    End Property

    Public Sub New(ByVal Grid As C1FlexGridClassic, ByVal GridTitle As String, WriteFontHeight As Double, ByVal ExcludeColFixed As Boolean, ByVal ExcludeRowFixed As Boolean, ByVal Range As cytalia.Common.CFlexGrid.Range)
      Try
        _WriteFontHeight = WriteFontHeight
        ' Grid-built snapshots are stamped 1.0, which has the only major and minor version the
        ' file constructor accepts.
        _Version = New Version("1.0")

        ' Excluding fixed columns shrinks the count and reports zero fixed columns; for example,
        ' Cols 5 with FixedCols 1 gives _Cols 4 and copies grid columns 1 to 4.
        If ExcludeColFixed = True Then
          _Cols = Grid.Cols - Grid.FixedCols
          _FixedCols = 0
        Else
          _Cols = Grid.Cols
          _FixedCols = Grid.FixedCols
        End If

        _FontName = Grid.FontName
        _FontSize = Grid.FontSize
        _GridTitle = GridTitle
        _ColWidths = GetColWidths(Grid, ExcludeColFixed)
        _ColAlignments = GetColAlignments(Grid, ExcludeColFixed)
        _FieldNames = GetFieldNames(Grid, ExcludeColFixed)
        _FieldNamesDict = GetFieldNamesDict(_FieldNames)

        Dim lLastCol As Integer = Grid.Cols - 1
        Dim lFirstCol As Integer = If(ExcludeColFixed, Grid.FixedCols, 0)


        ' A Range other than All or Selected matches no case, leaving _Datas Nothing and _Rows 0
        ' while IsNull still becomes False.
        Select Case Range
          Case cytalia.Common.CFlexGrid.Range.All
            Dim lFirstRow As Integer = If(ExcludeRowFixed, Grid.FixedRows, 0)
            Dim lLastRow As Integer = Grid.Rows - 1

            ' Upper bounds are inclusive, so Rows 10 and FixedRows 1 with fixed rows excluded size
            ' rows 0 to 8, which is nine rows for grid rows 1 to 9.
            ReDim _Datas(lLastRow - lFirstRow, lLastCol - lFirstCol)

            For lRow As Integer = lFirstRow To lLastRow
              For lCol As Integer = lFirstCol To lLastCol
                _Datas(lRow - lFirstRow, lCol - lFirstCol) = Grid.TextMatrix(lRow, lCol)
              Next
            Next

            If ExcludeRowFixed Then
              _Rows = Grid.Rows - Grid.FixedRows
              _FixedRows = 0
            Else
              _Rows = Grid.Rows
              _FixedRows = Grid.FixedRows
            End If

          Case cytalia.Common.CFlexGrid.Range.Selected

            ' Here lFirstRow is the number of header rows copied ahead of the selection: zero when
            ' fixed rows are excluded, FixedRows otherwise.
            Dim lFirstRow As Integer = If(ExcludeRowFixed, 0, Grid.FixedRows)
            Dim lLastRow As Integer = Grid.SelectedRows - 1
            Dim lIdx2 As Integer

            ' For example, FixedRows 1 with three selected rows gives a row bound of 3, which is
            ' four rows: the header in row 0 and the selection in rows 1 to 3.
            ReDim _Datas(lFirstRow + lLastRow, lLastCol - lFirstCol)

            If ExcludeRowFixed = False Then
              For lRow As Integer = 0 To lFirstRow - 1
                For lCol As Integer = lFirstCol To lLastCol
                  _Datas(lRow, lCol - lFirstCol) = Grid.TextMatrix(lRow, lCol)
                Next
                ' Leaves lIdx2 at the first free row after the headers; when headers are excluded
                ' it keeps its default of 0.
                lIdx2 = lRow + 1
              Next
            End If

            For lRow As Integer = 0 To Grid.SelectedRows - 1
              ' SelectedRow turns a selection position into a grid row index, so selected rows are
              ' packed without gaps in the order SelectedRow returns them.
              Dim lRowSelected As Integer = Grid.SelectedRow(lRow)
              For lCol As Integer = lFirstCol To lLastCol
                _Datas(lIdx2, lCol - lFirstCol) = Grid.TextMatrix(lRowSelected, lCol)
              Next
              lIdx2 += 1
            Next

            ' Header count plus selected count, for example 1 + 2 + 1 = 4 for one header row and
            ' three selected rows.
            _Rows = lFirstRow + lLastRow + 1

            If ExcludeRowFixed Then
              _FixedRows = 0
            Else
              _FixedRows = Grid.FixedRows
            End If

        End Select

        _IsNull = False

      Catch ex As Exception
        ' Any exception while reading the grid leaves a partly filled object flagged IsNull, and
        ' the message is shown to the user instead of being rethrown.
        _IsNull = True
        MessageBox.Show(ex.Message)
      End Try
    End Sub
    Public Sub New(ByVal Grid As C1FlexGridClassic, ByVal GridTitle As String, WriteFontHeight As Double, FieldNames() As String, GridList As List(Of KCNSNTL))
      ' This check sits outside the Try, so a missing or empty name list is thrown to the caller
      ' rather than reported through IsNull.
      If FieldNames Is Nothing OrElse FieldNames.Length = 0 Then
        Throw New Exception("필드명이 없습니다")
      End If
      Try
        Dim iColCnt As Integer = FieldNames.Length
        Dim iCols(iColCnt - 1) As Integer
        For i As Integer = 0 To iColCnt - 1
          ' Each requested name is resolved to its grid column through the grid's own
          ' GetFieldIndex, and iCols keeps the order of FieldNames.
          iCols(i) = Grid.GetFieldIndex(FieldNames(i))
        Next

        _WriteFontHeight = WriteFontHeight
        _Version = New Version("1.0")
        _Cols = iColCnt
        _FixedCols = 0
        _FontName = Grid.FontName
        _FontSize = Grid.FontSize
        _GridTitle = GridTitle
        ' True is passed so the helpers return exactly one entry per requested column, with no
        ' fixed columns prepended.
        _ColWidths = GetColWidths(Grid, True, iCols)
        _ColAlignments = GetColAlignments(Grid, True, iCols)
        _FieldNames = GetFieldNames(Grid, True, FieldNames)
        _FieldNamesDict = GetFieldNamesDict(_FieldNames)
        ' Row 0 holds the headers and rows 1 to GridList.Count hold the items, so the row bound
        ' equals the item count; for example, 5 items give 6 rows.
        ReDim _Datas(GridList.Count, FieldNames.Count - 1)

        Dim lRow As Integer = 0

        Dim lCol As Integer = -1
        For Each col As Integer In iCols
          ' Header text comes from grid row 0 of each chosen column, in FieldNames order.
          lCol += 1 : _Datas(lRow, lCol) = Grid.TextMatrix(0, col)
        Next

        For Each item As KCNSNTL In GridList
          lRow += 1
          ' Item values are written by position into columns 0 to 6, as Kind, Code, Name, Size,
          ' Unit, Text and Layer, whatever the order of FieldNames. With fewer than seven field
          ' names this throws, and the catch sets IsNull.
          _Datas(lRow, 0) = item.Kind
          _Datas(lRow, 1) = item.Code
          _Datas(lRow, 2) = item.Name
          _Datas(lRow, 3) = item.Size
          _Datas(lRow, 4) = item.Unit
          _Datas(lRow, 5) = item.Text
          _Datas(lRow, 6) = item.Layer
        Next

        ' The header row is the single fixed row, so Rows counts it on top of the items.
        _FixedRows = 1
        _Rows = GridList.Count + _FixedRows
        _IsNull = False

      Catch ex As Exception
        _IsNull = True
        MessageBox.Show(ex.Message)
      End Try
    End Sub
    Public Sub New(ByVal File As String, WriteFontHeight As Double)
      Try
        _WriteFontHeight = WriteFontHeight
        Using sr As New StreamReader(File)

          ' The first line is the version; a major other than 1 or a minor other than 0 is
          ' rejected, so 1.0 and 1.0.3 load but 1.1 does not.
          _Version = New Version(sr.ReadLine)

          If _Version.Major <> 1 OrElse _Version.Minor <> 0 Then
            Throw New Exception("읽을 수 없는 버전입니다")
          End If
          ' The next seven lines hold single values in fixed order and are converted implicitly
          ' from text, so a non-numeric count line throws and ends the load with IsNull set.
          _Cols = sr.ReadLine
          _FixedCols = sr.ReadLine
          _Rows = sr.ReadLine
          _FixedRows = sr.ReadLine
          _FontName = sr.ReadLine
          _FontSize = sr.ReadLine
          _GridTitle = sr.ReadLine
          ' Widths, alignments and field names each take one tab-separated line.
          _ColWidths = GetColWidths(sr.ReadLine)
          _ColAlignments = GetColAlignments(sr.ReadLine)
          _FieldNames = GetFieldNames(sr.ReadLine)
          _FieldNamesDict = GetFieldNamesDict(_FieldNames)

          Dim lLastRow As Integer = _Rows - 1
          Dim lLastCol As Integer = _Cols - 1

          ' Sized from the Rows and Cols read above, not from the number of lines that follow.
          ReDim _Datas(lLastRow, lLastCol)

          Dim iRow As Integer = -1
          ' Each remaining line becomes one data row split on tabs. More lines than Rows, or a
          ' line with fewer than Cols fields, throws, and the catch sets IsNull.
          Do While sr.Peek >= 0
            iRow += 1
            Dim tValues() As String = sr.ReadLine.Split(vbTab)
            For lCol As Integer = 0 To lLastCol
              _Datas(iRow, lCol) = tValues(lCol)
            Next
          Loop

          sr.Close()
        End Using
        _IsNull = False
      Catch ex As Exception
        _IsNull = True
        Windows.Forms.MessageBox.Show(ex.Message)
      End Try
    End Sub


    ''' <summary>
    ''' Excluding fixed columns returns Cols - FixedCols widths, where entry i is grid column i +
    ''' FixedCols; otherwise it returns every grid column in order.
    ''' </summary>
    Private Function GetColWidths(ByVal Grid As C1FlexGridClassic, ByVal ExcludeFixed As Boolean) As Double()
      If ExcludeFixed Then

        Dim lFixedCols As Integer = Grid.FixedCols
        Dim lColWidths(Grid.Cols - Grid.FixedCols - 1) As Double
        For iCol As Integer = 0 To lColWidths.Length - 1
          lColWidths(iCol) = Grid.ColWidth(iCol + lFixedCols)
        Next
        Return lColWidths

      Else

        Dim lColWidths(Grid.Cols - 1) As Double

        For iCol As Integer = 0 To lColWidths.Length - 1
          lColWidths(iCol) = Grid.ColWidth(iCol)
        Next
        Return lColWidths

      End If
    End Function

    ''' <summary>
    ''' With ExcludeFixed True, as the list-based constructor passes it, entry i is the width of
    ''' grid column FieldCols(i).
    ''' </summary>
    Private Function GetColWidths(ByVal Grid As C1FlexGridClassic, ByVal ExcludeFixed As Boolean, ByVal FieldCols() As Integer) As Double()
      If ExcludeFixed Then

        Dim lColWidths(FieldCols.Length - 1) As Double

        For iCol As Integer = 0 To lColWidths.Length - 1
          lColWidths(iCol) = Grid.ColWidth(FieldCols(iCol))
        Next
        Return lColWidths

      Else

        Dim lFixedCols As Integer = Grid.FixedCols
        Dim lLastCol As Integer = FieldCols.Length - 1
        lLastCol += lFixedCols

        Dim lColWidths(lLastCol) As Double

        For iCol As Integer = 0 To lFixedCols - 1
          lColWidths(iCol) = Grid.ColWidth(iCol)
        Next

        For iCol As Integer = 0 To lLastCol
          lColWidths(iCol + lFixedCols) = Grid.ColWidth(FieldCols(iCol))
        Next
        Return lColWidths

      End If
    End Function

    ''' <summary>
    ''' Parses one width per tab-separated field; an entry that fails to parse stays 0.
    ''' </summary>
    Private Function GetColWidths(ByVal TextColWidth As String) As Double()
      Dim lArr() As String = Split(TextColWidth, vbTab)
      Dim lColWidths(lArr.Length - 1) As Double
      For i As Integer = 0 To lColWidths.Length - 1
        Double.TryParse(lArr(i), lColWidths(i))
      Next
      Return lColWidths
    End Function


    ''' <summary>
    ''' Uses the same column mapping as the grid-based GetColWidths, reading ColAlignment instead of
    ''' ColWidth.
    ''' </summary>
    Private Function GetColAlignments(ByVal Grid As C1FlexGridClassic, ByVal ExcludeFixed As Boolean) As C1.Win.C1FlexGrid.TextAlignEnum()
      If ExcludeFixed Then

        Dim aFixedCols As Integer = Grid.FixedCols
        Dim aColAlignments(Grid.Cols - Grid.FixedCols - 1) As C1.Win.C1FlexGrid.TextAlignEnum
        For iCol As Integer = 0 To aColAlignments.Length - 1
          aColAlignments(iCol) = Grid.ColAlignment(iCol + aFixedCols)
        Next
        Return aColAlignments

      Else

        Dim aColAlignments(Grid.Cols - 1) As C1.Win.C1FlexGrid.TextAlignEnum
        For iCol As Integer = 0 To aColAlignments.Length - 1
          aColAlignments(iCol) = Grid.ColAlignment(iCol)
        Next
        Return aColAlignments

      End If
    End Function

    ''' <summary>
    ''' With ExcludeFixed True, entry i takes the alignment of grid column FieldCols(i).
    ''' </summary>
    Private Function GetColAlignments(ByVal Grid As C1FlexGridClassic, ByVal ExcludeFixed As Boolean, ByVal FieldCols() As Integer) As C1.Win.C1FlexGrid.TextAlignEnum()
      If ExcludeFixed Then

        Dim lColAlignments(FieldCols.Length - 1) As C1.Win.C1FlexGrid.TextAlignEnum
        For iCol As Integer = 0 To lColAlignments.Length - 1
          lColAlignments(iCol) = Grid.ColAlignment(FieldCols(iCol))
        Next
        Return lColAlignments

      Else

        Dim lFixedCols As Integer = Grid.FixedCols
        Dim lLastCol As Integer = FieldCols.Length - 1
        lLastCol += lFixedCols

        Dim lColAlignments(lLastCol) As C1.Win.C1FlexGrid.TextAlignEnum
        For iCol As Integer = 0 To lFixedCols - 1
          lColAlignments(iCol) = Grid.ColAlignment(iCol)
        Next
        For iCol As Integer = 0 To lLastCol
          lColAlignments(iCol + lFixedCols) = Grid.ColAlignment(FieldCols(iCol))
        Next
        Return lColAlignments

      End If
    End Function

    ''' <summary>
    ''' Each field is parsed as an integer and stored as that enum value; text that does not parse
    ''' becomes 0.
    ''' </summary>
    Private Function GetColAlignments(ByVal TextColAlignment As String) As C1.Win.C1FlexGrid.TextAlignEnum()
      Dim lArr() As String = Split(TextColAlignment, vbTab)
      Dim lColAlignments(lArr.Length - 1) As C1.Win.C1FlexGrid.TextAlignEnum
      For i As Integer = 0 To lColAlignments.Length - 1
        Dim tAlign As Integer
        Integer.TryParse(lArr(i), tAlign)
        lColAlignments(i) = tAlign
      Next
      Return lColAlignments
    End Function


    ''' <summary>
    ''' Names come from the Data value of each header cell in row 0, not from its displayed text, so
    ''' a header with no data yields Nothing and is left out of the lookup dictionary.
    ''' </summary>
    Private Function GetFieldNames(ByVal Grid As C1FlexGridClassic, ByVal ExcludeFixed As Boolean) As String()
      If ExcludeFixed Then

        Dim lFixedCols As Integer = Grid.FixedCols
        Dim lFieldNames(Grid.Cols - Grid.FixedCols - 1) As String
        For iCol As Integer = 0 To lFieldNames.Length - 1
          lFieldNames(iCol) = Grid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, iCol + lFixedCols)
        Next
        Return lFieldNames

      Else

        Dim lFieldNames(Grid.Cols - 1) As String
        For iCol As Integer = 0 To lFieldNames.Length - 1
          lFieldNames(iCol) = Grid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, iCol)
        Next
        Return lFieldNames

      End If
    End Function

    ''' <summary>
    ''' With ExcludeFixed True the caller's own array is returned rather than a copy, so later
    ''' changes to that array show through FieldNames.
    ''' </summary>
    Private Function GetFieldNames(ByVal Grid As C1FlexGridClassic, ByVal ExcludeFixed As Boolean, ByVal FieldNames() As String) As String()
      If ExcludeFixed Then
        Return FieldNames
      Else
        Dim lFixedCols As Integer = Grid.FixedCols
        Dim lLastCol As Integer = FieldNames.Length - 1
        lLastCol += lFixedCols
        Dim iFieldNames(lLastCol) As String
        For iCol As Integer = 0 To lFixedCols - 1
          iFieldNames(iCol) = Grid.Cell(C1.Win.C1FlexGrid.Classic.CellPropertySettings.flexcpData, 0, iCol)
        Next
        For iCol As Integer = 0 To lLastCol
          iFieldNames(iCol + lFixedCols) = FieldNames(iCol)
        Next
        Return iFieldNames
      End If
    End Function

    Private Function GetFieldNames(ByVal TextFieldNames As String) As String()
      Dim lArr() As String = Split(TextFieldNames, vbTab)
      Dim lFieldNames(lArr.Length - 1) As String
      For i As Integer = 0 To lFieldNames.Length - 1
        lFieldNames(i) = lArr(i)
      Next
      Return lFieldNames
    End Function

    Private Function GetFieldNamesDict(ByVal FieldNames() As String) As Dictionary(Of String, Integer)
      Dim lFieldNamesDict As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
      For lIdx As Integer = 0 To FieldNames.Length - 1
        Dim lFieldName As String = FieldNames(lIdx)
        ' Nothing names are skipped and a duplicate keeps its first index; for example, A, B, A
        ' maps A to 0 and B to 1. Keys use the default comparer, so case matters.
        If lFieldName IsNot Nothing AndAlso lFieldNamesDict.ContainsKey(lFieldName) = False Then
          lFieldNamesDict.Add(lFieldName, lIdx)
        End If
      Next
      Return lFieldNamesDict
    End Function

    Public Function GetFieldIndex(ByVal FieldName As String) As Integer
      ' The dictionary is rebuilt on demand when it is Nothing but the name array exists.
      If _FieldNamesDict Is Nothing AndAlso Not _FieldNames Is Nothing Then
        _FieldNamesDict = GetFieldNamesDict(_FieldNames)
      End If
      ' An unknown name throws an exception that names the field, rather than returning a sentinel
      ' index.
      If _FieldNamesDict.ContainsKey(FieldName) Then
        Return _FieldNamesDict(FieldName)
      Else
        Throw New Exception($"그리드 데이타에 '{FieldName}' 필드가 없습니다")
      End If
    End Function

#End Region


  End Class
End Namespace
