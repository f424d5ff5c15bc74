' Reads open polylines, lines and arcs on layers matching "-####" from a user selection, groups
' their rounded lengths by layer, and works out how many stock bars of each configured size are
' ordered and how much of them is lost. GetRebarDict builds one Rebar per layer, whose SizeDict
' counts pieces per length. Calc or CombineCalc then turns those counts into RebarValue or
' RebarCombineValue entries. GetTextList or GetCombineTextList flattens the results into a
' rectangular string table with subtotal and grand-total rows, and WriteTextList draws such a
' table as DBText in the current space inside the caller's transaction. The file also parses
' comma-separated rebar info strings and places a user-entered label at the centroid of each
' closed polyline.
Imports Autodesk.AutoCAD.ApplicationServices.Core
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Namespace Admin.AutoCad

''' <summary>
''' Each instance gathers the pieces of one layer. Every AddLength call must come before Calc or
''' CombineCalc, because those methods read SizeDict once and build their results from it.
''' </summary>
Friend Class Rebar

    Public Const NameStirrup As String = "늑근"
    Public Const NameMain As String = "주근"
    Public Const NameBig As String = "대근"
    Public Const NameTop As String = "상부근"
    Public Const NameBottom As String = "하부근"
    Public Const NameAnchorage As String = "정착"
    Public Const NameSplice As String = "이음"

    Private _Sizes() As Decimal
    Private _Layer As String
    ''' <summary>
    ''' Taken from the RebarConnect configuration by the number in the layer name, and 0 when no
    ''' entry matches. It is passed into every RebarValue and RebarCombineValue and is shown in the
    ''' row labels.
    ''' </summary>
    Private _ConnectLength As Decimal
    ''' <summary>
    ''' Maps a rounded piece length to the number of pieces that have exactly that length. Equal
    ''' lengths share one key, so a layer with thousands of pieces may hold only a few entries.
    ''' </summary>
    Private ReadOnly SizeDict As Dictionary(Of Decimal, Integer)
    ''' <summary>
    ''' One list per index of the Sizes array given to Calc, each sorted by descending length. It
    ''' stays Nothing until Calc runs.
    ''' </summary>
    Private _Values() As List(Of RebarValue)
    ''' <summary>
    ''' Holds one entry per distinct length across all sizes at once. It stays Nothing until
    ''' CombineCalc runs.
    ''' </summary>
    Private _CombineValues As List(Of RebarCombineValue)

    ''' <summary>
    ''' This message is used for every failure in GetRebarInfo, including parse exceptions that the
    ''' catch block rethrows.
    ''' </summary>
    Private Const ErrorRebarInfoText As String = "철근 정보 문자 오류"

    Private ReadOnly Property Sizes As Decimal()
        Get
            Return _Sizes
        End Get
    End Property

    Public ReadOnly Property Layer As String
        Get
            Return _Layer
        End Get
    End Property

    Public ReadOnly Property ConnectLength As Decimal
        Get
            Return _ConnectLength
        End Get
    End Property

    Public ReadOnly Property Values As List(Of RebarValue)()
        Get
            Return _Values
        End Get
    End Property

    Public ReadOnly Property CombineValues As List(Of RebarCombineValue)
        Get
            Return _CombineValues
        End Get
    End Property

    ''' <summary>
    ''' Only SizeDict is created here. Values and CombineValues are filled later by Calc and
    ''' CombineCalc.
    ''' </summary>
    Public Sub New(ByVal Layer As String, ByVal ConnectLength As Decimal)
        _Layer = Layer
        _ConnectLength = ConnectLength
        SizeDict = New Dictionary(Of Decimal, Integer)
    End Sub

    ''' <summary>
    ''' Counts repeated lengths. For example, three pieces of 2.5 give the entry {2.5: 3} rather
    ''' than three separate entries.
    ''' </summary>
    Public Sub AddLength(ByVal Length As Decimal)
        If SizeDict.ContainsKey(Length) Then
            SizeDict(Length) += 1
        Else
            SizeDict.Add(Length, 1)
        End If
    End Sub

    ''' <summary>
    ''' Builds, for each stock size, one RebarValue per distinct length. A Nothing argument leaves
    ''' _Values unchanged, and each call replaces any earlier result.
    ''' </summary>
    Public Sub Calc(ByVal Sizes() As Decimal)
        If Sizes Is Nothing Then
            Exit Sub
        End If

        ' An empty Sizes array gives a bound of -1, so _Values becomes an empty array and neither
        ' loop runs.
        Dim SizeBound As Integer = Sizes.Length - 1
        ReDim _Values(SizeBound)
        For I As Integer = 0 To SizeBound
            _Values(I) = New List(Of RebarValue)
        Next

        ' This is a full cross product. Every length is paired with every size, so every
        ' _Values(I) holds the same set of lengths. GetTextList relies on that when it fills one
        ' slot per size for each length.
        For Each KeyValue As KeyValuePair(Of Decimal, Integer) In SizeDict
            Dim Length As Decimal = KeyValue.Key
            Dim LengthCount As Integer = KeyValue.Value

            For I As Integer = 0 To SizeBound
                Dim Size As Decimal = Sizes(I)

                _Values(I).Add(New RebarValue(Length, LengthCount, ConnectLength, Size))
            Next
        Next

        ' Longest lengths come first. The report tables re-sort later anyway, but this order is
        ' the one callers of Values see.
        For I As Integer = 0 To SizeBound
            _Values(I).Sort(Function(a As RebarValue, b As RebarValue) As Integer
                                Return -a.Length.CompareTo(b.Length)
                            End Function)
        Next
    End Sub

    ''' <summary>
    ''' Builds one RebarCombineValue per distinct length, passing the whole Sizes array so each
    ''' entry can split its bars over several sizes. A Nothing argument leaves _CombineValues
    ''' unchanged.
    ''' </summary>
    Public Sub CombineCalc(ByVal Sizes() As Decimal)
        If Sizes Is Nothing Then
            Exit Sub
        End If

        _CombineValues = New List(Of RebarCombineValue)

        For Each KeyValue As KeyValuePair(Of Decimal, Integer) In SizeDict
            Dim Length As Decimal = KeyValue.Key
            Dim LengthCount As Integer = KeyValue.Value

            _CombineValues.Add(New RebarCombineValue(Length, LengthCount, ConnectLength, Sizes))
        Next

        ' Sorts by descending length, matching the order that Calc produces.
        _CombineValues.Sort(Function(a As RebarCombineValue, b As RebarCombineValue) As Integer
                                Return -a.Length.CompareTo(b.Length)
                            End Function)
    End Sub

    ''' <summary>
    ''' Builds the per-size detail table. There are two fixed columns (label and "length*count"),
    ''' then four columns per size: ordered length, used length, loss and bar count. Below the
    ''' heading rows come one row per distinct length for each layer, a subtotal row per layer and a
    ''' final grand-total row.
    ''' </summary>
    Public Shared Function GetTextList(ByVal Trans As Transaction,
                                       ByVal Sizes() As Decimal,
                                       ByVal RebarConnectList As List(Of Admin.Config.RebarConnect.RebarConnectItem)) As String(,)
        Dim RebarList As List(Of Rebar) = GetList(Trans, Sizes, RebarConnectList)
        ' Returns Nothing when the selection was cancelled, empty or held no matching entities,
        ' and WriteTextList reports that there is nothing to write.
        If RebarList.Count = 0 Then Return Nothing

        ' Lengths above the smallest size are labelled with the layer's ConnectLength. Shorter
        ' pieces get the plain layer name.
        Dim MinimumSize As Decimal = Linq.Enumerable.Min(Sizes)

        Dim LastSizeIndex As Integer = Sizes.Length - 1
        ' Two fixed columns plus four per size. With three sizes there are 14 columns and the
        ' bound is 13. Every row below must have exactly this many entries for the copy at the
        ' end.
        Dim ColumnBound As Integer = Sizes.Length * 4 + 2 - 1
        Dim TextList As New List(Of String())
        Dim Texts As New List(Of String)
        ' Title row. Each size label, such as "8m", sits over the first of its four columns, and
        ' the other three are left empty.
        Texts.Add("철근 길이별 상세")
        Texts.Add(String.Empty)
        For I As Integer = 0 To LastSizeIndex
            Texts.Add(Sizes(I) & "m")
            Texts.Add(String.Empty)
            Texts.Add(String.Empty)
            Texts.Add(String.Empty)
        Next
        TextList.Add(Texts.ToArray)

        ' Column header row. It repeats the four column headings once per size, so it lines up
        ' with the title row above.
        Texts.Clear()
        Texts.Add("번호")
        Texts.Add("도면")
        For I As Integer = 0 To LastSizeIndex
            Texts.Add("발주")
            Texts.Add("사용")
            Texts.Add("손실")
            Texts.Add("개수")
        Next
        TextList.Add(Texts.ToArray)

        ' Grand totals across all layers, one slot per size index, added up from each layer's
        ' subtotals after rounding.
        Dim TotalLength As Double = 0
        Dim TotalOrderLength(LastSizeIndex) As Double
        Dim TotalUsedLength(LastSizeIndex) As Double
        Dim TotalLoss(LastSizeIndex) As Double
        Dim TotalCount(LastSizeIndex) As Integer

        ' Layers arrive sorted by name from GetList, and each one adds its length rows followed by
        ' its subtotal row.
        For Each Rebar As Rebar In RebarList
            Dim RebarTotalLength As Double = 0
            Dim RebarOrderLength(LastSizeIndex) As Double
            Dim RebarUsedLength(LastSizeIndex) As Double
            Dim RebarLoss(LastSizeIndex) As Double
            Dim RebarCount(LastSizeIndex) As Integer

            Dim RebarOrderLengths(LastSizeIndex) As Double
            Dim RebarUsedLengths(LastSizeIndex) As Double
            Dim RebarLosses(LastSizeIndex) As Double
            Dim RebarLengthCounts(LastSizeIndex) As Integer

            Dim RebarTextTableDict As New Dictionary(Of Double, RebarTextTable)
            Dim RebarTextTableDictPerLength As New Dictionary(Of Double, RebarTextTablePerLength)

            ' Gathers the values of every size for one length into a single
            ' RebarTextTablePerLength, so each table row shows every size side by side.
            For I As Integer = 0 To LastSizeIndex
                Dim Size As Double = Sizes(I)
                Dim Values As List(Of RebarValue) = Rebar.Values(I)
                For Each Value As RebarValue In Values
                    RebarLengthCounts(I) += Value.Count
                    RebarOrderLengths(I) += Value.OrderLength
                    RebarUsedLengths(I) += Value.UsedLength
                    RebarLosses(I) += Value.Loss

                    ' The key is the piece length. The first size creates the entry, and later
                    ' sizes fill their own slot in Texts.
                    If RebarTextTableDictPerLength.ContainsKey(Value.Length) Then
                        RebarTextTableDictPerLength(Value.Length).Texts(I) = New RebarTextPerLength(Size, Value.OrderLength, Value.UsedLength, Value.Loss, Value.Count)
                    Else
                        ' Length and LengthCount come from the first size's value. They are the
                        ' same for every size, because all values were built from the same
                        ' SizeDict entry.
                        Dim RebarTextTablePerLength As New RebarTextTablePerLength(Value.Length, Value.LengthCount, Value.OrderLength, Value.UsedLength, LastSizeIndex)
                        RebarTextTablePerLength.Texts(I) = New RebarTextPerLength(Size, Value.OrderLength, Value.UsedLength, Value.Loss, Value.Count)

                        RebarTextTableDictPerLength.Add(Value.Length, RebarTextTablePerLength)
                    End If
                Next
            Next

            ' Dictionary order is not defined, so the rows are sorted by descending length to give
            ' a stable table.
            Dim RebarTextTableList As List(Of RebarTextTablePerLength) = RebarTextTableDictPerLength.Values.ToList
            RebarTextTableList.Sort(Function(a As RebarTextTablePerLength, b As RebarTextTablePerLength) As Integer
                                        Return -a.Length.CompareTo(b.Length)
                                    End Function)

            For Each RebarTextTable As RebarTextTablePerLength In RebarTextTableList
                ' Adds drawn length times piece count to the layer total. For example, length 2.5
                ' with count 7 adds 17.5.
                RebarTotalLength += RebarTextTable.Length * RebarTextTable.LengthCount

                Dim LengthTexts As New List(Of String)
                ' For example, layer L with ConnectLength 1.2 and a piece longer than the smallest
                ' size gets the label "L(1.2m)".
                If RebarTextTable.Length > MinimumSize Then
                    LengthTexts.Add(Rebar.Layer & "(" & Rebar.ConnectLength & "m)")
                Else
                    LengthTexts.Add(Rebar.Layer)
                End If
                ' The drawing column shows the length and piece count, for example "2.5*7".
                LengthTexts.Add(RebarTextTable.Length & "*" & RebarTextTable.LengthCount)
                ' Numbers are added to a String list, so Visual Basic converts them with the
                ' current culture's formatting.
                For I As Integer = 0 To LastSizeIndex
                    LengthTexts.Add(RebarTextTable.Texts(I).OrderLength)
                    LengthTexts.Add(RebarTextTable.Texts(I).UsedLength)
                    LengthTexts.Add(RebarTextTable.Texts(I).Loss)
                    LengthTexts.Add(RebarTextTable.Texts(I).Count)
                Next

                TextList.Add(LengthTexts.ToArray)
            Next

            ' Per-size losses are rounded to three decimals before display and before being added
            ' to the grand total, so floating-point residue from summing does not show up.
            For I As Integer = 0 To LastSizeIndex
                RebarLosses(I) = Math.Round(RebarLosses(I), 3, MidpointRounding.AwayFromZero)
            Next
            ' The layer subtotal row has the same column layout as the length rows.
            Dim RebarTexts As New List(Of String)
            RebarTexts.Add("계")
            RebarTexts.Add(RebarTotalLength)
            For I As Integer = 0 To LastSizeIndex
                RebarTexts.Add(RebarOrderLengths(I))
                RebarTexts.Add(RebarUsedLengths(I))
                RebarTexts.Add(RebarLosses(I))
                RebarTexts.Add(RebarLengthCounts(I))
            Next
            TextList.Add(RebarTexts.ToArray)

            ' Accumulates the layer subtotals into the grand totals. Losses are added after
            ' rounding, and the grand total is rounded again below.
            For I As Integer = 0 To LastSizeIndex
                TotalCount(I) += RebarLengthCounts(I)
                TotalOrderLength(I) += RebarOrderLengths(I)
                TotalUsedLength(I) += RebarUsedLengths(I)
                TotalLoss(I) += RebarLosses(I)
            Next
            TotalLength += RebarTotalLength
        Next
        For I As Integer = 0 To LastSizeIndex
            TotalLoss(I) = Math.Round(TotalLoss(I), 3, MidpointRounding.AwayFromZero)
        Next

        Dim TotalTexts As New List(Of String)
        TotalTexts.Add("합계")
        TotalTexts.Add(TotalLength)
        For I As Integer = 0 To LastSizeIndex
            TotalTexts.Add(TotalOrderLength(I))
            TotalTexts.Add(TotalUsedLength(I))
            TotalTexts.Add(TotalLoss(I))
            TotalTexts.Add(TotalCount(I))
        Next
        TextList.Add(TotalTexts.ToArray)

        ' Copies the jagged rows into a rectangular array. Each row was built with ColumnBound + 1
        ' entries, so no index goes out of range.
        Dim RowBound As Integer = TextList.Count - 1
        Dim TextArray(RowBound, ColumnBound) As String
        For R As Integer = 0 To RowBound
            Dim RowTexts() As String = TextList(R)
            For C As Integer = 0 To ColumnBound
                TextArray(R, C) = RowTexts(C)
            Next
        Next

        Return TextArray
    End Function

    ''' <summary>
    ''' Builds the order-plan table. There are five fixed columns (label, "length*count", ordered,
    ''' used, loss) followed by one bar-count column per size. Each length row comes from one
    ''' RebarCombineValue, which may split its bars across several sizes.
    ''' </summary>
    Public Shared Function GetCombineTextList(ByVal Trans As Transaction,
                                              ByVal Sizes() As Decimal,
                                              ByVal RebarConnectList As List(Of Admin.Config.RebarConnect.RebarConnectItem)) As String(,)
        Dim RebarList As List(Of Rebar) = GetCombineList(Trans, Sizes, RebarConnectList)
        If RebarList.Count = 0 Then Return Nothing

        Dim MinimumSize As Decimal = Linq.Enumerable.Min(Sizes)

        Dim LastSizeIndex As Integer = Sizes.Length - 1
        ' There are Sizes.Length + 5 columns. With three sizes that is 8 columns and a bound of 7.
        Dim ColumnBound As Integer = LastSizeIndex + 5
        Dim TextList As New List(Of String())
        Dim Texts As New List(Of String)
        ' Title row, padded with empty cells to the full column count.
        Texts.Add("철근 발주 계획")
        Texts.Add(String.Empty)
        Texts.Add(String.Empty)
        Texts.Add(String.Empty)
        Texts.Add(String.Empty)
        For I As Integer = 0 To LastSizeIndex
            Texts.Add(String.Empty)
        Next
        TextList.Add(Texts.ToArray)

        ' Header row. The per-size columns are labelled with the size, such as "8m", and hold bar
        ' counts.
        Texts.Clear()
        Texts.Add("번호")
        Texts.Add("도면")
        Texts.Add("발주")
        Texts.Add("사용")
        Texts.Add("손실")
        For I As Integer = 0 To LastSizeIndex
            Texts.Add(Sizes(I) & "m")
        Next
        TextList.Add(Texts.ToArray)

        ' Totals are kept as Decimal. Only the loss totals are rounded, to three decimals.
        Dim TotalLength As Decimal = 0
        Dim TotalOrderLength As Decimal = 0
        Dim TotalUsedLength As Decimal = 0
        Dim TotalLoss As Decimal = 0
        Dim TotalCount(LastSizeIndex) As Integer

        For Each Rebar As Rebar In RebarList
            Dim RebarTotalLength As Decimal = 0
            Dim RebarOrderLength As Decimal = 0
            Dim RebarUsedLength As Decimal = 0
            Dim RebarLoss As Decimal = 0
            Dim RebarCount(LastSizeIndex) As Integer

            ' The key is the rounded length from RebarCombineValue. Each RebarTextTable collects
            ' one count string per size.
            Dim RebarTextTableDict As New Dictionary(Of Double, RebarTextTable)
            For Each RebarCombineValue As RebarCombineValue In Rebar.CombineValues
                For I As Integer = 0 To LastSizeIndex
                    ' Adds each size's bar count to the layer's count for that size, whatever the
                    ' length.
                    RebarCount(I) += RebarCombineValue.Counts(I)

                    If RebarTextTableDict.ContainsKey(RebarCombineValue.Length) Then
                        RebarTextTableDict(RebarCombineValue.Length).Texts(I) = RebarCombineValue.Counts(I)
                    Else
                        ' The first size index creates the row with the combined ordered, used and
                        ' loss figures. The later indexes only fill their count slot.
                        Dim RebarTextTable As New RebarTextTable(RebarCombineValue.Length, RebarCombineValue.LengthCount, RebarCombineValue.OrderLength, RebarCombineValue.UsedLength, RebarCombineValue.Loss, LastSizeIndex)
                        RebarTextTable.Texts(I) = RebarCombineValue.Counts(I)

                        RebarTextTableDict.Add(RebarCombineValue.Length, RebarTextTable)
                    End If
                Next
            Next

            ' Rows are sorted by descending length for a stable order.
            Dim RebarTextTableList As List(Of RebarTextTable) = RebarTextTableDict.Values.ToList
            RebarTextTableList.Sort(Function(a As RebarTextTable, b As RebarTextTable) As Integer
                                        Return -a.Length.CompareTo(b.Length)
                                    End Function)

            For Each RebarTextTable As RebarTextTable In RebarTextTableList
                ' OrderLength, UsedLength and Loss are already totals over all pieces of that
                ' length, so they are added directly.
                RebarTotalLength += RebarTextTable.Length * RebarTextTable.LengthCount
                RebarOrderLength += RebarTextTable.OrderLength
                RebarUsedLength += RebarTextTable.UsedLength
                RebarLoss += RebarTextTable.Loss

                Dim LengthTexts As New List(Of String)
                ' Same labelling rule as GetTextList: lengths above the smallest size carry the
                ' ConnectLength suffix.
                If RebarTextTable.Length > MinimumSize Then
                    LengthTexts.Add(Rebar.Layer & "(" & Rebar.ConnectLength & "m)")
                Else
                    LengthTexts.Add(Rebar.Layer)
                End If
                LengthTexts.Add(RebarTextTable.Length & "*" & RebarTextTable.LengthCount)
                LengthTexts.Add(RebarTextTable.OrderLength)
                LengthTexts.Add(RebarTextTable.UsedLength)
                LengthTexts.Add(RebarTextTable.Loss)
                For I As Integer = 0 To LastSizeIndex
                    LengthTexts.Add(RebarTextTable.Texts(I))
                Next

                TextList.Add(LengthTexts.ToArray)
            Next

            ' The layer loss is rounded before display and before being added to the grand total.
            RebarLoss = Math.Round(RebarLoss, 3, MidpointRounding.AwayFromZero)

            Dim RebarTexts As New List(Of String)
            RebarTexts.Add("계")
            RebarTexts.Add(RebarTotalLength)
            RebarTexts.Add(RebarOrderLength)
            RebarTexts.Add(RebarUsedLength)
            RebarTexts.Add(RebarLoss)
            For I As Integer = 0 To LastSizeIndex
                RebarTexts.Add(RebarCount(I))
            Next
            TextList.Add(RebarTexts.ToArray)

            ' Adds the layer counts and figures to the grand totals, which are written as the
            ' final "합계" row.
            For I As Integer = 0 To LastSizeIndex
                TotalCount(I) += RebarCount(I)
            Next
            TotalLoss += RebarLoss
            TotalLength += RebarTotalLength
            TotalOrderLength += RebarOrderLength
            TotalUsedLength += RebarUsedLength
        Next

        TotalLoss = Math.Round(TotalLoss, 3, MidpointRounding.AwayFromZero)

        Dim TotalTexts As New List(Of String)
        TotalTexts.Add("합계")
        TotalTexts.Add(TotalLength)
        TotalTexts.Add(TotalOrderLength)
        TotalTexts.Add(TotalUsedLength)
        TotalTexts.Add(TotalLoss)
        For I As Integer = 0 To LastSizeIndex
            TotalTexts.Add(TotalCount(I))
        Next
        TextList.Add(TotalTexts.ToArray)

        ' Converts the jagged rows into the rectangular array that WriteTextList consumes.
        Dim RowBound As Integer = TextList.Count - 1
        Dim TextArray(RowBound, ColumnBound) As String
        For R As Integer = 0 To RowBound
            Dim RowTexts() As String = TextList(R)
            For C As Integer = 0 To ColumnBound
                TextArray(R, C) = RowTexts(C)
            Next
        Next

        Return TextArray
    End Function


    ''' <summary>
    ''' Draws a rectangular string table as single-line text in the current space, using the
    ''' caller's transaction. Nothing is committed here. Column widths come from the widest gfLenH
    ''' value in each column, and rows go downward from InsertPoint.
    ''' </summary>
    Public Shared Sub WriteTextList(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor,
                                    ByVal Trans As Transaction,
                                    ByVal CommandDescription As String,
                                    ByVal TextLayer As String,
                                    ByVal TextHeight As Double,
                                    ByVal InsertPoint As Point3d,
                                    ByVal Texts(,) As String,
                                    ByVal IsHeader As Boolean,
                                    ByVal IsUsedLayerAndColor As Boolean)

        ' Returns before drawing anything unless the registry setting read through GetSetting,
        ' which defaults to "8,9,10", passes IsCommaDigit.
        If Not Common.Util.StringUtil.IsCommaDigit(GetSetting("SOLNETAPI", "Config", "RebarLength", "8,9,10")) Then
            Editor.WriteMessage(vbLf & CommandDescription & " - QA환경 - 일반: 철근 길이 오류")
            Return
        End If

        ' GetTextList and GetCombineTextList return Nothing when there are no rebars, and that
        ' case ends here with a message.
        If Texts Is Nothing Then
            Editor.WriteMessage(vbLf & CommandDescription & " - 작성할 내용이 없습니다")
            Exit Sub
        End If

        Dim RowBound As Integer = Texts.GetUpperBound(0)
        Dim ColumnBound As Integer = Texts.GetUpperBound(1)
        Dim Step0(ColumnBound) As Integer
        ' With IsHeader set, row 0 (the title row) is left out of the width measurement, so its
        ' long title does not widen the first column.
        Dim RowStart As Integer = If(IsHeader, 1, 0)

        ' Step0(C) ends up as the largest gfLenH value among the measured cells of column C.
        For R As Integer = RowStart To RowBound
            For C As Integer = 0 To ColumnBound
                Dim LengthH As Integer = Prinevik.PrinevikGeneral.gfLenH(Texts(R, C))
                If Step0(C) < LengthH Then
                    Step0(C) = LengthH
                End If
            Next
        Next

        ' The layer table is opened for write because CreateLayer may add layers, both here and
        ' for the column-3 cells below.
        Dim CurrentDatabase As Database = Editor.Document.Database
        Dim LayerTable As LayerTable = Trans.GetObject(CurrentDatabase.LayerTableId, OpenMode.ForWrite)
        Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(CurrentDatabase.CurrentSpaceId, OpenMode.ForWrite)

        Admin.AutoCad.Layer.CreateLayer(Trans, CurrentDatabase, LayerTable, TextLayer)

        Dim LineTextHeight As String = ExtDict.GetFileValue("WRITECOPY_TEXTHEIGHT")
        If LineTextHeight.Length = 0 Then
            LineTextHeight = CStr(200.0)
        End If

        ' TextWidth is the width that SolTextStyle.GetWidth gives for the height and style. Column
        ' offsets are multiples of it.
        Dim TextHeight1 As Double = TextHeight
        Dim TextStyleId As ObjectId = SolTextStyle.CreateStyleSolArial(Trans, CurrentDatabase.TextStyleTableId)
        Dim TextWidth As Double = SolTextStyle.GetWidth(TextHeight1, TextStyleId)
        Dim Offset As Integer = 2
        Dim Point1 As Point3d = InsertPoint
        Dim StartPoints(ColumnBound) As Double

        ' Each column starts after the previous column's widest cell plus two more widths. For
        ' example, Step0(0) = 4 and TextWidth = 100 put column 1 600 units to the right of the
        ' insert point.
        StartPoints(0) = Point1.X
        For C As Integer = 1 To ColumnBound
            StartPoints(C) = StartPoints(C - 1) + (Step0(C - 1) + Offset) * TextWidth
        Next
        ' The first baseline sits one text height below the insert point, and each later row moves
        ' down two heights. With Y = 0 and height 100, the rows are at -100, -300, -500 and so on.
        Dim InvY As Double = Point1.Y - TextHeight1
        Dim InvZ As Double = 0

        ' In this mode, column 3 of a row whose label begins with a recognized layer name is drawn
        ' on that layer in color 2. Every other cell uses TextLayer and ByLayer color.
        If IsUsedLayerAndColor Then
            For R As Integer = 0 To RowBound
                ' These are reset for every row. Column 0 sets them, and column 3 of the same row
                ' reads them.
                Dim IsRebarInfo As Boolean = False
                Dim RebarInfoText As String = String.Empty
                Dim LayerName As String
                Dim ColorIndex As Integer

                For C As Integer = 0 To ColumnBound
                    Dim Point2 As New Point3d(StartPoints(C), InvY, InvZ)

                    Dim Text As String = Texts(R, C)
                    ' Empty cells, such as the padding in the title row, produce no entity but
                    ' still take up their column position.
                    If Not String.IsNullOrEmpty(Text) Then
                        LayerName = TextLayer
                        ' Color index 256 is ByLayer in AutoCAD, so the text takes its color from
                        ' TextLayer.
                        ColorIndex = 256

                        Select Case C
                            ' The selection filter admits only "-####" layers, which are five
                            ' characters long. Taking the first five characters of a label such as
                            ' "-1234(1.2m)" gives back the bare layer name.
                            Case 0
                                Dim Text0 As String
                                If Text.Length > 4 Then
                                    Text0 = Text.Substring(0, 5)
                                Else
                                    Text0 = Text
                                End If
                                IsRebarInfo = Admin.AutoCad.Layer.IsSolTypeLayer(Text0)
                                RebarInfoText = Text0

                            ' Column 3 holds the first size's used length in the detail table and
                            ' the used length in the combined table. It is moved onto the row's
                            ' own layer.
                            Case 3
                                If IsRebarInfo Then
                                    LayerName = RebarInfoText
                                    ColorIndex = 2
                                    Admin.AutoCad.Layer.CreateLayer(Trans, CurrentDatabase, LayerTable, LayerName)
                                End If
                        End Select

                        Dim DBText As New DBText
                        DBText.TextString = Text
                        DBText.Layer = LayerName
                        DBText.Height = TextHeight
                        DBText.ColorIndex = ColorIndex
                        DBText.Position = Point2

                        ' The text style is applied through Common.AutoCad.Version.SetTextStyleId
                        ' rather than by setting a property directly here.
                        Common.AutoCad.Version.SetTextStyleId(DBText, TextStyleId)

                        ' The text is added to the current space and registered with the
                        ' transaction. It becomes permanent only when the caller commits.
                        BlockTableRecord.AppendEntity(DBText)
                        Trans.AddNewlyCreatedDBObject(DBText, True)
                    End If
                Next

                InvY -= TextHeight1 * 2
            Next
        Else
            ' Plain mode puts every non-empty cell on TextLayer with default color, using the same
            ' positions as above.
            For R As Integer = 0 To RowBound
                For C As Integer = 0 To ColumnBound
                    Dim Point2 As New Point3d(StartPoints(C), InvY, InvZ)

                    Dim Text As String = Texts(R, C)
                    If Not String.IsNullOrEmpty(Text) Then
                        Dim DBText As New DBText
                        DBText.TextString = Text
                        DBText.Layer = TextLayer
                        DBText.Height = TextHeight
                        DBText.Position = Point2

                        Common.AutoCad.Version.SetTextStyleId(DBText, TextStyleId)

                        BlockTableRecord.AppendEntity(DBText)
                        Trans.AddNewlyCreatedDBObject(DBText, True)
                    End If
                Next

                InvY -= TextHeight1 * 2
            Next
        End If
    End Sub

    ''' <summary>
    ''' Collects rebars from the user's selection, fills Values for every size, and sorts the rebars
    ''' by layer name with String.CompareTo.
    ''' </summary>
    Private Shared Function GetList(ByVal Trans As Transaction, ByVal Sizes() As Decimal, ByVal RebarConnectList As List(Of Admin.Config.RebarConnect.RebarConnectItem)) As List(Of Rebar)
        Dim Dict As Dictionary(Of String, Rebar) = GetRebarDict(Trans, Sizes, RebarConnectList)
        Dim RebarList As List(Of Rebar) = Dict.Values.ToList
        Rebar.LastCalc(RebarList, Sizes)
        RebarList.Sort(Function(a As Rebar, b As Rebar) As Integer
                           Return a.Layer.CompareTo(b.Layer)
                       End Function)
        Return RebarList
    End Function

    ''' <summary>
    ''' Same as GetList, but fills CombineValues so each length can mix sizes.
    ''' </summary>
    Private Shared Function GetCombineList(ByVal Trans As Transaction, ByVal Sizes() As Decimal, ByVal RebarConnectList As List(Of Admin.Config.RebarConnect.RebarConnectItem)) As List(Of Rebar)
        Dim Dict As Dictionary(Of String, Rebar) = GetRebarDict(Trans, Sizes, RebarConnectList)
        Dim RebarList As List(Of Rebar) = Dict.Values.ToList
        Rebar.LastCombineCalc(RebarList, Sizes)
        RebarList.Sort(Function(a As Rebar, b As Rebar) As Integer
                           Return a.Layer.CompareTo(b.Layer)
                       End Function)
        Return RebarList
    End Function

    ''' <summary>
    ''' Prompts for a selection and groups the chosen pieces by layer into Rebar objects. A
    ''' cancelled or empty selection gives an empty dictionary, so both table builders return
    ''' Nothing.
    ''' </summary>
    Private Shared Function GetRebarDict(ByVal Trans As Transaction, ByVal Sizes() As Decimal, ByVal RebarConnectList As List(Of Admin.Config.RebarConnect.RebarConnectItem)) As Dictionary(Of String, Rebar)
        Dim SelectionSet As SelectionSet = GetUserSelection()
        If SelectionSet Is Nothing Then Return New Dictionary(Of String, Rebar)

        ' The ConnectLength map is built once per call and looked up once for each new layer.
        Dim RebarConnectLengthDict As Dictionary(Of Integer, Double) = GetRebarConnectLengthDict(RebarConnectList)
        Dim Dict As New Dictionary(Of String, Rebar)
        For Each SelectedObject As SelectedObject In SelectionSet
            Dim Entity As Autodesk.AutoCAD.DatabaseServices.Entity = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)

            ' The selection filter already limits layer names, and IsSolTypeLayer adds a second
            ' check on the entity's actual layer.
            If Admin.AutoCad.Layer.IsSolTypeLayer(Entity.Layer) Then
                Dim LayerName As String = Entity.Layer
                Dim Length As Double

                Select Case True
                    Case TypeOf Entity Is Polyline
                        Dim Polyline As Polyline = Entity
                        ' Closed polylines are skipped, so only open runs count as bar lengths.
                        If Polyline.Closed Then
                            Continue For
                        End If

                        ' The drawing length is divided by Common.AutoCad.Unit.Length and rounded
                        ' half away from zero to three decimals. Equal pieces then share one
                        ' SizeDict key.
                        Length = Math.Round(Polyline.Length / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                    Case TypeOf Entity Is Autodesk.AutoCAD.DatabaseServices.Line
                        Dim Line As Autodesk.AutoCAD.DatabaseServices.Line = Entity

                        Length = Math.Round(Line.Length / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                    Case TypeOf Entity Is Arc
                        Dim Arc As Arc = Entity

                        Length = Math.Round(Arc.Length / Common.AutoCad.Unit.Length, 3, MidpointRounding.AwayFromZero)

                    Case Else
                        Continue For
                End Select

                ' The first piece on a layer creates its Rebar and looks up its ConnectLength.
                ' Later pieces only add their length.
                If Dict.ContainsKey(LayerName) Then
                    Dict(LayerName).AddLength(Length)
                Else
                    Dim ConnectLength As Double = GetRebarConnectLength(RebarConnectLengthDict, LayerName)
                    Dim Rebar As New Rebar(LayerName, ConnectLength)
                    Rebar.AddLength(Length)
                    Dict.Add(LayerName, Rebar)
                End If
            End If
        Next

        Return Dict
    End Function

    ''' <summary>
    ''' Returns the configured connect length for the number that GetNumberBySolTypeLayerName
    ''' extracts from the layer name, or 0 when the configuration has no such number.
    ''' </summary>
    Private Shared Function GetRebarConnectLength(ByVal Dict As Dictionary(Of Integer, Double), ByVal LayerName As String) As Double
        Dim Number As Integer = Admin.AutoCad.Layer.GetNumberBySolTypeLayerName(LayerName)
        If Dict.ContainsKey(Number) Then
            Return Dict(Number)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Builds a map from Size to Length. When several items share a Size, the first one in the list
    ''' wins and the rest are ignored.
    ''' </summary>
    Private Shared Function GetRebarConnectLengthDict(ByVal RebarConnectList As List(Of Admin.Config.RebarConnect.RebarConnectItem)) As Dictionary(Of Integer, Double)
        Dim Dict As New Dictionary(Of Integer, Double)

        For Each RebarConnectItem As Admin.Config.RebarConnect.RebarConnectItem In RebarConnectList
            If Not Dict.ContainsKey(RebarConnectItem.Size) Then
                Dict.Add(RebarConnectItem.Size, RebarConnectItem.Length)
            End If
        Next

        Return Dict
    End Function

    ''' <summary>
    ''' Runs Calc on every rebar with the same Sizes array, so all of their Values arrays have
    ''' matching size indexes.
    ''' </summary>
    Private Shared Sub LastCalc(ByVal RebarList As List(Of Rebar), ByVal Sizes() As Decimal)
        For Each Rebar As Rebar In RebarList
            Rebar.Calc(Sizes)
        Next
    End Sub

    ''' <summary>
    ''' Runs CombineCalc on every rebar with the same Sizes array.
    ''' </summary>
    Private Shared Sub LastCombineCalc(ByVal RebarList As List(Of Rebar), ByVal Sizes() As Decimal)
        For Each Rebar As Rebar In RebarList
            Rebar.CombineCalc(Sizes)
        Next
    End Sub

    ''' <summary>
    ''' Prompts the user to select entities. It returns Nothing when the prompt is cancelled or the
    ''' selection is empty.
    ''' </summary>
    Private Shared Function GetUserSelection() As SelectionSet
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Dim TypedValueList As New List(Of TypedValue)
        ' The filter keeps entities on layers matching "-####" (a dash and four digits in AutoCAD
        ' wildcard syntax) that are LWPolyline, Arc or Line entities.
        TypedValueList.Add(New TypedValue(DxfCode.Operator, "<and"))
        TypedValueList.Add(New TypedValue(DxfCode.LayerName, "-####"))
        TypedValueList.Add(New TypedValue(DxfCode.Operator, "<or"))
        TypedValueList.Add(New TypedValue(DxfCode.Start, "LWPolyline"))
        TypedValueList.Add(New TypedValue(DxfCode.Start, "Arc"))
        TypedValueList.Add(New TypedValue(DxfCode.Start, "Line"))
        TypedValueList.Add(New TypedValue(DxfCode.Operator, "or>"))
        TypedValueList.Add(New TypedValue(DxfCode.Operator, "and>"))

        Dim PromptSelectionOptions As New PromptSelectionOptions
        PromptSelectionOptions.MessageForAdding = vbLf & "'-####' 레이어 폴리선/원/선 선택: "
        Dim SelectionFilter As New SelectionFilter(TypedValueList.ToArray)
        Dim PromptSelectionResult As PromptSelectionResult = Editor.GetSelection(PromptSelectionOptions, SelectionFilter)
        If Not PromptSelectionResult.Status = PromptStatus.OK Then Return Nothing

        If PromptSelectionResult.Value.Count = 0 Then Return Nothing

        Return PromptSelectionResult.Value
    End Function

    ''' <summary>
    ''' Returns the whole-number spacing that divides Length into Count parts. For example, 1000 and
    ''' 3 give 333. Either value being 0 gives 0.
    ''' </summary>
    Public Shared Function GetDistanceByCount(ByVal Length As Double, ByVal Count As Double) As Double
        If Length = 0 OrElse Count = 0 Then Return 0

        Try
            Return Math.Floor(Length / Count)
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Checks that every comma-separated part has exactly five space-separated tokens. A string
    ''' with no parts, such as an empty one, yields no failing part and returns True.
    ''' </summary>
    Public Shared Function IsRebarInfoText(ByVal TextString As String) As Boolean
        Dim Parts() As String = TextString.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
        If Parts Is Nothing Then Return False

        For Each Part As String In Parts
            Dim Parts2() As String = Part.Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)
            If Parts2 Is Nothing Then Return False
            If Parts2.Length <> 5 Then Return False
        Next

        Return True
    End Function

    ''' <summary>
    ''' Parses comma-separated parts of the form "direction distance layers colors removeCount" into
    ''' RebarInfo items. Any invalid token or parse exception becomes the single ErrorRebarInfoText
    ''' exception.
    ''' </summary>
    Public Shared Function GetRebarInfo(ByVal HoriLength As Double, ByVal VertLength As Double, ByVal RebarInfoText As String) As List(Of RebarInfo)
        Try
            Dim RebarInfoList As New List(Of RebarInfo)

            ' Empty entries are removed, so extra commas and doubled spaces are tolerated.
            Dim Parts() As String = RebarInfoText.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
            If Parts Is Nothing Then Throw New Exception(ErrorRebarInfoText)

            For Each Part As String In Parts
                Dim Parts2() As String = Part.Split(New String() {" "}, StringSplitOptions.RemoveEmptyEntries)
                If Parts2 Is Nothing Then Throw New Exception(ErrorRebarInfoText)
                If Parts2.Length <> 5 Then Throw New Exception(ErrorRebarInfoText)

                ' The direction must be X or Y, in either case.
                Dim Direction As String = Parts2(0).ToUpper
                If Direction <> "X" AndAlso Direction <> "Y" Then Throw New Exception(ErrorRebarInfoText)

                Dim IsX As String = (Parts2(0).ToUpper = "X")
                Dim Distance As Double = Double.Parse(Parts2(1))
                Dim LayerNumbers As String = Parts2(2)

                Dim LayerNumber1 As Integer
                Dim LayerNumber2 As Integer
                ' The layer field takes the forms "a", "a-b" or "-b". An empty first half becomes
                ' 0, and a single number leaves the second value at 0.
                If LayerNumbers.Contains("-") Then
                    Dim Numbers() As String = LayerNumbers.Split("-")
                    If String.IsNullOrWhiteSpace(Numbers(0)) Then
                        LayerNumber1 = 0
                    Else
                        LayerNumber1 = Integer.Parse(Numbers(0))
                    End If
                    LayerNumber2 = Integer.Parse(Numbers(1))
                Else
                    LayerNumber1 = Integer.Parse(LayerNumbers)
                    LayerNumber2 = 0
                End If

                Dim ColorIndexs As String = Parts2(3)
                Dim ColorIndex1 As Integer
                Dim ColorIndex2 As Integer
                ' The color field takes the forms "c" or "c+d". A single color sets the second one
                ' to -1.
                If ColorIndexs.Contains("+") Then
                    Dim Numbers() As String = ColorIndexs.Split("+")
                    ColorIndex1 = Integer.Parse(Numbers(0))
                    ColorIndex2 = Integer.Parse(Numbers(1))
                Else
                    ColorIndex1 = Integer.Parse(ColorIndexs)
                    ColorIndex2 = -1
                End If
                Dim RemoveCount As Integer = Integer.Parse(Parts2(4))

                ' A zero distance needs a nonzero first layer number, which is used as the divisor
                ' below. Both being 0 is rejected.
                If Distance = 0 AndAlso LayerNumber1 = 0 Then
                    Throw New Exception(ErrorRebarInfoText)
                End If

                ' A zero distance is derived from the other side's length. For example, "X 0 4 1
                ' 0" with VertLength 1000 gives floor(1000 / 4) = 250. A result that is still 0 is
                ' rejected.
                If Distance = 0 Then
                    Distance = GetDistanceByCount(If(IsX, VertLength, HoriLength), LayerNumber1)
                    If Distance = 0 Then
                        Throw New Exception(ErrorRebarInfoText)
                    End If
                End If

                RebarInfoList.Add(New RebarInfo(IsX, Distance, LayerNumber1, LayerNumber2, ColorIndex1, ColorIndex2, RemoveCount))
            Next

            Return RebarInfoList
        Catch ex As Exception
            ' Any exception inside the block, including the method's own, is replaced by a new
            ' exception with the common message. The original detail is dropped.
            Throw New Exception(ErrorRebarInfoText)
        End Try
    End Function

    ''' <summary>
    ''' Holds one parsed part of a rebar info string.
    ''' </summary>
    Public Class RebarInfo
        Public IsX As Boolean
        Public Distance As Double
        Public Count As Integer
        Public RemoveCount As Integer
        Public LayerNumber1 As Integer
        Public LayerNumber2 As Integer
        Public ColorIndex As Integer

        Public Sub New(ByVal IsX As Boolean, ByVal Distance As Double, ByVal Count As Double, ByVal RemoveCount As Double, ByVal LayerNumber1 As Integer, ByVal LayerNumber2 As Integer, ByVal ColorIndex As Integer)
            Me.IsX = IsX
            Me.Distance = Distance
            Me.Count = Count
            Me.RemoveCount = RemoveCount
            Me.LayerNumber1 = LayerNumber1
            Me.LayerNumber2 = LayerNumber2
            Me.ColorIndex = ColorIndex

            ' A color index of 0 is stored as 256, which is ByLayer in AutoCAD.
            If Me.ColorIndex = 0 Then Me.ColorIndex = 256
        End Sub
    End Class

    ''' <summary>
    ''' Bar order for one length cut from a single stock size: bars needed, ordered length, used
    ''' length and loss, all for LengthCount pieces.
    ''' </summary>
    Public Class RebarValue
        Private _Length As Double
        Private _LengthCount As Integer
        Private _OrderLength As Double
        Private _UsedLength As Double
        Private _Count As Integer
        Private _Loss As Double

        Public ReadOnly Property Length As Double
            Get
                Return _Length
            End Get
        End Property

        Public ReadOnly Property LengthCount As Integer
            Get
                Return _LengthCount
            End Get
        End Property

        Public ReadOnly Property OrderLength As Double
            Get
                Return _OrderLength
            End Get
        End Property

        Public ReadOnly Property UsedLength As Double
            Get
                Return _UsedLength
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _Count
            End Get
        End Property

        Public ReadOnly Property Loss As Double
            Get
                Return _Loss
            End Get
        End Property

        Public Sub New(ByVal Length As Double, ByVal LengthCount As Integer, ByVal ConnectLength As Double, ByVal Size As Double)
            _Length = Length
            _LengthCount = LengthCount

            ' Total is the drawn length of all pieces, for example 2.5 × 7 = 17.5.
            Dim Total As Double = Length * LengthCount
            ' A piece longer than the stock size must be joined from several bars, so
            ' CombineLength.Combination gives the bar count and loss for one piece. Both are then
            ' scaled by the piece count.
            If Length > Size Then
                Dim CombineValue As CombineLength.CombineValue = CombineLength.Combination(Length, ConnectLength, New Decimal() {Size})
                _Count = Math.Round(CombineValue.Counts(0) * LengthCount, 3, MidpointRounding.AwayFromZero)
                _Loss = Math.Round(CombineValue.Loss * LengthCount, 3, MidpointRounding.AwayFromZero)
            Else
                ' Shorter pieces are cut from whole bars. For length 2.5, count 7 and size 8:
                ' floor(8 / 2.5) = 3 pieces per bar, ceiling(7 / 3) = 3 bars, and loss 24 − 17.5 =
                ' 6.5.
                _Count = Math.Ceiling(LengthCount / Math.Floor(Size / Length))
                _Loss = Math.Round(Count * Size - Total, 3, MidpointRounding.AwayFromZero)
            End If
            ' Ordered length is bars times size, and used length is what remains after the loss.
            ' In the example that gives 24 and 17.5.
            _OrderLength = Count * Size
            _UsedLength = OrderLength - Loss
        End Sub
    End Class

    ''' <summary>
    ''' Bar order for one length when several stock sizes may be mixed. Counts holds the bars per
    ''' size index, and OrderLength, UsedLength and Loss cover all LengthCount pieces.
    ''' </summary>
    Public Class RebarCombineValue
        Private _Length As Decimal
        Private _LengthCount As Integer
        Private _ConnectLength As Decimal
        Private _Counts() As Integer
        Private _OrderLength As Decimal
        Private _UsedLength As Decimal
        Private _Loss As Decimal

        Public ReadOnly Property Length As Decimal
            Get
                Return _Length
            End Get
        End Property

        Public ReadOnly Property LengthCount As Integer
            Get
                Return _LengthCount
            End Get
        End Property

        Public ReadOnly Property ConnectLength As Decimal
            Get
                Return _ConnectLength
            End Get
        End Property

        Public ReadOnly Property Counts() As Integer()
            Get
                Return _Counts
            End Get
        End Property

        Public ReadOnly Property OrderLength As Decimal
            Get
                Return _OrderLength
            End Get
        End Property

        Public ReadOnly Property UsedLength As Decimal
            Get
                Return _UsedLength
            End Get
        End Property

        Public ReadOnly Property Loss As Decimal
            Get
                Return _Loss
            End Get
        End Property

        Public Sub New(ByVal Length As Decimal, ByVal LengthCount As Integer, ByVal ConnectLength As Decimal, ByVal Sizes() As Decimal)
            ' The length is rounded to three decimals for storage and for Combination. The branch
            ' test below compares the unrounded length.
            Dim AdjustedLength As Decimal = Math.Round(Length, 3, MidpointRounding.AwayFromZero)
            _Length = AdjustedLength
            _LengthCount = LengthCount
            _ConnectLength = ConnectLength

            Dim LastSizeIndex As Integer = Sizes.Length - 1

            ' Counts has one slot per size and starts at zero. Sizes that are not chosen stay 0 in
            ' the table.
            ReDim _Counts(LastSizeIndex)

            Dim MinimumSize As Decimal = Linq.Enumerable.Min(Sizes)
            ' Lengths above the smallest size go through CombineLength.Combination with every
            ' size. Shorter ones pick the single size that wastes least.
            If Length > MinimumSize Then
                Dim CombineValue As CombineLength.CombineValue = CombineLength.Combination(AdjustedLength, ConnectLength, Sizes)
                ' When Combination returns Nothing, every count and figure stays at zero.
                If CombineValue IsNot Nothing Then
                    _Loss = Math.Round(CombineValue.Loss * LengthCount, 3, MidpointRounding.AwayFromZero)

                    ' Bars per size are scaled by the piece count, and the ordered length adds up
                    ' bars times size.
                    For I As Integer = 0 To LastSizeIndex
                        Counts(I) = CombineValue.Counts(I) * LengthCount
                        _OrderLength += Counts(I) * Sizes(I)
                    Next

                    _UsedLength = OrderLength - Loss

                    Exit Sub
                End If
            Else
                ' Total is the drawn length of all pieces in this length group.
                Dim Total As Double = Length * LengthCount

                Dim Min As Double = Double.MaxValue
                Dim MinIndex As Integer = -1
                Dim MinCount As Integer
                ' Tries each size on its own, keeping the smallest rounded loss. Ties keep the
                ' earlier index because the comparison is strict. For length 2.5, count 7 and
                ' sizes {8, 9, 10}, the losses are 6.5, 9.5 and 2.5, so size 10 wins with 2 bars.
                For I As Integer = 0 To LastSizeIndex
                    Dim Size As Double = Sizes(I)
                    Dim Count As Integer = Math.Ceiling(LengthCount / Math.Floor(Size / Length))
                    Dim Loss As Double = Math.Round(Count * Size - Total, 3, MidpointRounding.AwayFromZero)

                    If Min > Loss Then
                        MinIndex = I
                        Min = Loss
                        MinCount = Count
                    End If
                Next

                ' Only the winning size gets a count. In the example, Counts = {0, 0, 2},
                ' OrderLength = 20 and UsedLength = 17.5.
                _Loss = Min
                Counts(MinIndex) = MinCount
                _OrderLength = Counts(MinIndex) * Sizes(MinIndex)
                _UsedLength = OrderLength - Loss
            End If
        End Sub
    End Class

    ''' <summary>
    ''' One row of the combined table. Texts holds the per-size bar counts as strings.
    ''' </summary>
    Private Class RebarTextTable
        Public Length As Double
        Public LengthCount As Integer
        Public OrderLength As Double
        Public UsedLength As Double
        Public Loss As Double
        Public Texts As String()

        Public Sub New(ByVal Length As Double, ByVal LengthCount As Integer, ByVal OrderLength As Double, ByVal UsedLength As Double, ByVal TextBound As Integer)
            Me.Length = Length
            Me.LengthCount = LengthCount
            Me.OrderLength = OrderLength
            Me.UsedLength = UsedLength

            ' Texts gets TextBound + 1 slots, one per size index.
            ReDim Texts(TextBound)
        End Sub

        ''' <summary>
        ''' This overload also stores the loss, which GetCombineTextList adds into the subtotals.
        ''' </summary>
        Public Sub New(ByVal Length As Double, ByVal LengthCount As Integer, ByVal OrderLength As Double, ByVal UsedLength As Double, ByVal Loss As Double, ByVal TextBound As Integer)
            Me.Length = Length
            Me.LengthCount = LengthCount
            Me.OrderLength = OrderLength
            Me.UsedLength = UsedLength
            Me.Loss = Loss

            ReDim Texts(TextBound)
        End Sub
    End Class

    ''' <summary>
    ''' The figures for one size in one row of the detail table.
    ''' </summary>
    Private Class RebarTextPerLength
        Public Size As Double
        Public OrderLength As Double
        Public UsedLength As Double
        Public Loss As Double
        Public Count As Integer

        Public Sub New(ByVal Size As Double, ByVal OrderLength As Double, ByVal UsedLength As Double, ByVal Loss As Double, ByVal Count As Integer)
            Me.Size = Size
            Me.OrderLength = OrderLength
            Me.UsedLength = UsedLength
            Me.Loss = Loss
            Me.Count = Count
        End Sub
    End Class

    ''' <summary>
    ''' One row of the detail table, with one RebarTextPerLength slot per size index.
    ''' </summary>
    Private Class RebarTextTablePerLength
        Public Length As Double
        Public LengthCount As Integer
        Public OrderLength As Double
        Public UsedLength As Double
        Public Loss As Double
        Public Texts As RebarTextPerLength()

        Public Sub New(ByVal Length As Double, ByVal LengthCount As Integer, ByVal OrderLength As Double, ByVal UsedLength As Double, ByVal SizeBound As Integer)
            Me.Length = Length
            Me.LengthCount = LengthCount
            Me.OrderLength = OrderLength
            Me.UsedLength = UsedLength

            ' Every slot starts as Nothing. GetTextList relies on Calc having produced a value for
            ' every length and size to fill each slot.
            ReDim Texts(SizeBound)
        End Sub
    End Class

    ''' <summary>
    ''' Labels closed polylines. The user picks polylines and types a string, and a centered text is
    ''' placed at each closed polyline's centroid unless a text already sits at that point. All
    ''' changes are committed in one transaction.
    ''' </summary>
    Public Shared Sub WriteTextSolE1(ByVal CommandClassName As String)
        Dim CommandDescription As String = RalriLia.RalriLiaGlobal.gQACommands.GetCommandText(CommandClassName)

        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor
        Editor.WriteMessage(CommandDescription)

        ' Returns quietly when the user cancels or selects nothing.
        Dim SelectionSet As SelectionSet = GetPolylineUserSelection()
        If SelectionSet Is Nothing Then Exit Sub

        Dim Database As Database = Editor.Document.Database
        Using Trans As Transaction = Database.TransactionManager.StartTransaction
            Try
                ' The filter admits only LWPolyline entities, so the cast succeeds. Open polylines
                ' are dropped here.
                Dim Polylines As New List(Of Polyline)
                For Each SelectObject As SelectedObject In SelectionSet
                    Dim Polyline As Polyline = Trans.GetObject(SelectObject.ObjectId, OpenMode.ForRead)
                    If Polyline.Closed Then
                        Polylines.Add(Polyline)
                    End If
                Next
                ' Exiting inside the Using block leaves the transaction uncommitted, and disposing
                ' it discards it.
                If Polylines.Count = 0 Then
                    Editor.WriteMessage(vbLf & CommandDescription & " - 닫힌 폴리선이 없습니다.")
                    Exit Sub
                End If

                ' The text height comes from a registry setting with a default of 100. A value
                ' that cannot be parsed throws and is reported by the catch block.
                Dim TextHeight As Double = Double.Parse(GetSetting("SOLNETAPI", "Config", "RoomInfo_TextHeight", "100"))

                Dim PromptStringOptions As New PromptStringOptions(vbLf & "철근 문자 입력: ") With {.AllowSpaces = True}
                Dim PromptResult As PromptResult = Editor.GetString(PromptStringOptions)
                If PromptResult.Status <> PromptStatus.OK Then Exit Sub

                Dim TextString As String = PromptResult.StringResult

                ' Alignment points of the text currently visible on screen. Centroids already in
                ' this set are skipped, so running the command again does not stack labels.
                Dim OldTextPointHashSet As HashSet(Of Point2d) = GetOldTextPointHashSet(Editor, Trans)

                Dim TextStyleId As ObjectId = SolTextStyle.CreateStyleSolArial(Trans, Database.TextStyleTableId)
                Dim TextWidth As Double = SolTextStyle.GetWidth(TextHeight, TextStyleId)
                Dim TextLength As Double = Prinevik.PrinevikGeneral.gfLenH(TextString)

                Dim LayerTable As LayerTable = Trans.GetObject(Database.LayerTableId, OpenMode.ForWrite)
                ' The "-Sol-E1" layer is created if needed, with color 2, before any text is
                ' placed on it.
                Admin.AutoCad.Layer.CreateLayer(Trans, Database, LayerTable, "-Sol-E1", 2)

                Dim BlockTableRecord As BlockTableRecord = Trans.GetObject(Database.CurrentSpaceId, OpenMode.ForWrite)
                Dim Count As Integer
                For Each Polyline As Polyline In Polylines
                    Dim cPolyline As New RalriLia.cPolyline(Polyline)

                    ' The centroid is reduced to a four-decimal Point2d key, so it can be compared
                    ' with existing text points.
                    Dim Point3d As Point3d = cPolyline.GetCentroid
                    Dim Point2d As Point2d = GetPoint2d(Point3d)
                    ' Adding each new point to the set below also prevents two polylines with the
                    ' same centroid from receiving two labels in one run.
                    If Not OldTextPointHashSet.Contains(Point2d) Then
                        Dim DBText As New DBText
                        DBText.TextString = TextString
                        DBText.Layer = "-Sol-E1"
                        DBText.Height = TextHeight
                        ' Polylines that are not wider than tall get text rotated by 90 degrees.
                        ' An exactly square shape is also rotated.
                        If Not IsHoriLong(Polyline) Then
                            DBText.Rotation = Math.PI / 2
                        End If
                        ' Middle-center justification makes AlignmentPoint the center of the text,
                        ' so it lands on the centroid.
                        DBText.Justify = AttachmentPoint.MiddleCenter
                        DBText.AlignmentPoint = Point3d
                        ' The text is built in UCS terms and then transformed into world
                        ' coordinates by the current UCS matrix.
                        DBText.TransformBy(Editor.CurrentUserCoordinateSystem)

                        BlockTableRecord.AppendEntity(DBText)
                        Trans.AddNewlyCreatedDBObject(DBText, True)

                        OldTextPointHashSet.Add(Point2d)

                        Count += 1
                    End If
                Next

                ' Commit happens only after every label is placed. An exception skips the commit,
                ' and nothing is added.
                Trans.Commit()
                Editor.WriteMessage(vbLf & CommandDescription & " 완료! (" & CStr(Count) & ")")
            Catch ex As Exception
                Editor.WriteMessageError(CommandDescription, ex)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Compares horizontal and vertical extents from Common.AutoCad.Util. It is True only when the
    ''' horizontal extent is strictly larger.
    ''' </summary>
    Private Shared Function IsHoriLong(ByVal Polyline As Polyline) As Boolean
        Dim Horizontal As Double = Common.AutoCad.Util.GetHorizontal(Polyline)
        Dim Vertical As Double = Common.AutoCad.Util.GetVertical(Polyline)

        Return Horizontal > Vertical
    End Function

    ''' <summary>
    ''' Collects the rounded alignment points of the text found by GetTextSelection. It returns an
    ''' empty set when no text is found.
    ''' </summary>
    Private Shared Function GetOldTextPointHashSet(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor, ByVal Trans As Transaction) As HashSet(Of Point2d)
        Dim Point2dHashSet As New HashSet(Of Point2d)

        Dim SelectionSet As SelectionSet = GetTextSelection(Editor)
        If SelectionSet Is Nothing Then Return Point2dHashSet

        For Each SelectedObject As SelectedObject In SelectionSet
            Dim DBText As DBText = Trans.GetObject(SelectedObject.ObjectId, OpenMode.ForRead)
            Dim Point2d As Point2d = GetPoint2d(DBText.AlignmentPoint)
            If Not Point2dHashSet.Contains(Point2d) Then
                Point2dHashSet.Add(Point2d)
            End If
        Next

        Return Point2dHashSet
    End Function

    ''' <summary>
    ''' Rounds X and Y half away from zero to four decimals, so 12.345678 becomes 12.3457. Centroids
    ''' and text points then compare as equal keys in the HashSet.
    ''' </summary>
    Private Shared Function GetPoint2d(ByVal Point As Point3d) As Point2d
        Dim X As Double = Math.Round(Point.X, 4, MidpointRounding.AwayFromZero)
        Dim Y As Double = Math.Round(Point.Y, 4, MidpointRounding.AwayFromZero)

        Return New Point2d(X, Y)
    End Function

    ''' <summary>
    ''' Prompts for LWPolylines only. It returns Nothing on cancel or an empty selection.
    ''' </summary>
    Private Shared Function GetPolylineUserSelection() As SelectionSet
        Dim Editor As Autodesk.AutoCAD.EditorInput.Editor = Application.DocumentManager.MdiActiveDocument.Editor

        Dim TypedValueList As New List(Of TypedValue)
        TypedValueList.Add(New TypedValue(DxfCode.Start, "LWPolyline"))

        Dim PromptSelectionOptions As New PromptSelectionOptions
        PromptSelectionOptions.MessageForAdding = vbLf & "폴리선 선택: "
        Dim SelectionFilter As New SelectionFilter(TypedValueList.ToArray)
        Dim PromptSelectionResult As PromptSelectionResult = Editor.GetSelection(PromptSelectionOptions, SelectionFilter)
        If Not PromptSelectionResult.Status = PromptStatus.OK Then Return Nothing

        If PromptSelectionResult.Value.Count = 0 Then Return Nothing

        Return PromptSelectionResult.Value
    End Function

    ''' <summary>
    ''' Selects single-line Text entities that cross the current screen bounds, with no user prompt.
    ''' Text outside the view is not found.
    ''' </summary>
    Private Shared Function GetTextSelection(ByVal Editor As Autodesk.AutoCAD.EditorInput.Editor) As SelectionSet
        Dim TypedValueList As New List(Of TypedValue)
        TypedValueList.Add(New TypedValue(DxfCode.Start, "Text"))

        Dim SelectionFilter As New SelectionFilter(TypedValueList.ToArray)

        Dim Extents3d As Extents3d = Common.AutoCad.Util.GetCADScreenBounds(Editor)
        Dim PromptSelectionResult As PromptSelectionResult = Editor.SelectCrossingWindow(Extents3d.MinPoint, Extents3d.MaxPoint, SelectionFilter)
        If Not PromptSelectionResult.Status = PromptStatus.OK Then Return Nothing

        If PromptSelectionResult.Value.Count = 0 Then Return Nothing

        Return PromptSelectionResult.Value
    End Function

    ''' <summary>
    ''' Returns the whole number of ConnectDistance spans in RebarLength. For example, 25 and 8 give
    ''' 3, and a rebar shorter than the distance gives 0.
    ''' </summary>
    Public Shared Function GetSpliceCount(ByVal RebarLength As Double, ByVal ConnectDistance As Double) As Double
        If RebarLength < ConnectDistance Then Return 0

        Return Math.Truncate(RebarLength / ConnectDistance)
    End Function

End Class
End Namespace
