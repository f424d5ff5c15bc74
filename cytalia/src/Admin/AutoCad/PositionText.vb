' Wraps AutoCAD single-line text entities opened in a transaction, rounding each insertion
' coordinate to a precision derived from the text height and mapping horizontal justification to
' Excel alignment constants. Shared functions collect selected texts and arrange them in one of
' two ways. The first is a two-dimensional grid whose rows run from highest Y down and whose
' columns run from lowest X up, which GetExcelRangeData turns into an object array for a worksheet
' range. The second is a flat list ordered top to bottom, then right to left, used to read texts
' or write strings back through SetText. SetText upgrades the source entity to write mode, so the
' opening transaction must stay active and be committed by the caller. A subclass adds four
' extension dictionary values per text.
Imports Autodesk.AutoCAD.Colors
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports cytalia.Admin.LineWeight
Namespace Admin.AutoCad
Public Class PositionText

    ''' <summary>
    ''' SetText writes back into this entity, so the transaction that opened it must still be active
    ''' when SetText is called.
    ''' </summary>
    Private _SourceDBText As DBText                 'Original Source DBText
    Private _TextString As String                   'TextString
    Public Property TextString As String
        Get
            Return _TextString
        End Get
        Set(value As String)
            _TextString = value
        End Set
    End Property
    ''' <summary>
    ''' Holds one of the Excel alignment constants, or 0 for Aligned and any unlisted mode.
    ''' </summary>
    Private _TextAlign As Short                     'DBText.(Horizontal) TextAlign(ex.xlCenter)
    Public ReadOnly Property TextAlign As Short
        Get
            Return _TextAlign
        End Get
    End Property
    ''' <summary>
    ''' X comes from the alignment point for justified text and from Position otherwise, while Y
    ''' always comes from Position; both are rounded.
    ''' </summary>
    Private _Position As Point3d                    'InsertionPoint => Position(Point3d)
    Public ReadOnly Property Position As Point3d
        Get
            Return _Position
        End Get
    End Property
    Private _Layer As String                        'Layer
    Public ReadOnly Property Layer As String
        Get
            Return _Layer
        End Get
    End Property
    ''' <summary>
    ''' Decimal places used by RoundPoint, derived from text height; it must be set before any
    ''' coordinate is rounded.
    ''' </summary>
    Private _DecReal As Integer                     'Number decymal

    ''' <summary>
    ''' Computes the decimal count first, then the rounded X, the alignment code, and the rounded Y.
    ''' Because grid keys use exact Double equality, this rounding is what lets nearly aligned texts
    ''' share a row or column.
    ''' </summary>
    Public Sub New(DBText As DBText)
        _SourceDBText = DBText                      'Get Source DBText
        _Layer = DBText.Layer                       'Get Source Layer
        'DBText Property Set
        Me.TextString = DBText.TextString
        ' Must come before any RoundPoint call, because RoundPoint reads _DecReal; while it is
        ' still 0, coordinates would round to whole units.
        _DecReal = GetDecReal(DBText.Height)        'Get Number decymal

        'X Point Set(See DBText Alignment for XlLeft(-4131))
        Dim PositionX As Double
        ' For default (left, baseline) alignment, Position is the insertion point. Otherwise the
        ' alignment point is used, so texts sharing a justification line up on the same X, for
        ' example centered texts in one column.
        If DBText.IsDefaultAlignment Then           'See DBText Alignment
            PositionX = RoundPoint(DBText.Position.X)
        Else
            PositionX = RoundPoint(DBText.AlignmentPoint.X)
        End If

        'TextAlign (Horizontal) Set
        Select Case DBText.HorizontalMode
            Case TextHorizontalMode.TextCenter  'Center
                _TextAlign = Common.Excel.xlCenter
            Case TextHorizontalMode.TextRight   'right
                _TextAlign = Common.Excel.xlRight
            Case TextHorizontalMode.TextLeft    'Left
                _TextAlign = Common.Excel.xlLeft
            ' Aligned text stretches between two points, so it gets no Excel alignment code.
            Case TextHorizontalMode.TextAlign
                _TextAlign = 0
            ' Fit text spans two points like Aligned, but it is reported as left-aligned.
            Case TextHorizontalMode.TextFit
                _TextAlign = Common.Excel.xlLeft              'For AutoCad DBtext(HorizontalAlignment) Alignment "Fit" will Set  xlLeft
            Case TextHorizontalMode.TextMid
                _TextAlign = Common.Excel.xlCenter
            Case Else
                _TextAlign = 0
        End Select

        'Y Point Set
        Dim PositionY As Double = RoundPoint(DBText.Position.Y)
        'Position(MidPoint) Set
        _Position = New Point3d(PositionX, PositionY, DBText.Position.Z)
    End Sub

    ''' <summary>
    ''' Returns the number of decimals to keep, derived from the height's string form.
    ''' </summary>
    Private Function GetDecReal(Value As Double) As Integer
        ' Heights of 1 or more return 0, so their coordinates round to whole units; for example, a
        ' height of 12.34 gives 0.
        If Value < 1 Then
            Dim SUnit As String = CStr(Value)
            ' A height with no "." in its text form, such as scientific notation or a culture
            ' using a comma separator, yields 0.
            If SUnit.LastIndexOf(".") = -1 Then
                Return 0
            Else
                ' Takes the index of the last "0" character, which counts the leading "0." as well
                ' as the zeros after the point. For 0.05 ("0.05") the index is 2, giving 2
                ' decimals; for 0.5 ("0.5") it is 0, giving 0 decimals; for 0.25 it is also 0.
                Dim CheckDec As Integer = SUnit.LastIndexOf("0")
                ' Caps the count at [Global].DecLimit; for 0.001 ("0.001") the index is 3, so the
                ' limit wins whenever it is below 3.
                If CheckDec > [Global].DecLimit Then         'Round Limit for 2 decimal(0.001=>0.00)
                    Return [Global].DecLimit
                Else
                    Return CheckDec
                End If
            End If
        Else                                        'for Test(ex.12.34)-->No Reduction(return 0)
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns False only when the assignment itself throws; an exception from UpgradeOpen sits
    ''' outside the Try and reaches the caller.
    ''' </summary>
    Public Function SetText(Text As String) As Boolean  'Aoutut DBText.Text Replace
        If _SourceDBText.IsWriteEnabled = False Then
            _SourceDBText.UpgradeOpen()
        End If
        Try
            Dim NumText As String
            ' IsNumeric accepts thousands separators, so "1,234.5" passes and is stored as
            ' "1234.5"; non-numeric text keeps its commas.
            If IsNumeric(Text) Then
                NumText = Text.Replace(",", String.Empty) 'Number don't include ","
            Else
                NumText = Text
            End If
            _SourceDBText.TextString = NumText
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' AwayFromZero rounds 2.5 at 0 decimals to 3 and -2.5 to -3, rather than to the even
    ''' neighbour.
    ''' </summary>
    Private Function RoundPoint(DoubleValue As Double) As Double
        Return Math.Round(DoubleValue, _DecReal, MidpointRounding.AwayFromZero)
    End Function

#Region "Selection DBText List(Check Err)"

    ''' <summary>
    ''' Every selected object must be a DBText, otherwise the CType cast throws. Each distinct
    ''' rounded X becomes a column and each distinct Y a row. For texts at (0,10), (5,10) and (0,0),
    ''' the result is a 2x2 grid with row 0 holding the two Y=10 texts and cell (1,1) left Nothing.
    ''' </summary>
    Public Shared Function GetPositionTexts(Trans As Transaction, Sels As SelectionSet) As PositionText(,)
        Dim DTextList As New List(Of PositionText)
        For Each Sel As SelectedObject In Sels
            Dim DText As DBText = CType(Trans.GetObject(Sel.ObjectId, OpenMode.ForRead), DBText)
            DTextList.Add(New PositionText(DText))
        Next
        If DTextList.Count = 0 Then Return Nothing
        ' These dictionaries first act as sets of distinct coordinates and are later refilled as
        ' coordinate-to-index maps.
        Dim DicX As New Dictionary(Of Double, Integer)
        Dim DicY As New Dictionary(Of Double, Integer)
        For Each DatText As PositionText In DTextList
            If DicX.ContainsKey(DatText.Position.X) = False Then
                DicX.Add(DatText.Position.X, 0)
            End If
            If DicY.ContainsKey(DatText.Position.Y) = False Then
                DicY.Add(DatText.Position.Y, 0)
            End If
        Next
        If DicX.Count < 1 OrElse DicY.Count < 1 Then Return Nothing
        Dim XCount As Integer = DicX.Count - 1
        Dim YCount As Integer = DicY.Count - 1
        Dim XKeys(XCount) As Double
        Dim YKeys(YCount) As Double
        DicX.Keys.CopyTo(XKeys, 0)
        DicY.Keys.CopyTo(YKeys, 0)
        Array.Sort(Of Double)(XKeys, Function(A As Double, B As Double) A.CompareTo(B))
        ' The negated comparison sorts Y descending, so the topmost text in the drawing lands in
        ' row 0, matching the first worksheet row.
        Array.Sort(Of Double)(YKeys, Function(A As Double, B As Double) -A.CompareTo(B))
        ' Cleared and refilled so each sorted coordinate maps to its array index.
        DicX.Clear()
        DicY.Clear()
        For i As Integer = 0 To XCount
            DicX.Add(XKeys(i), i)
        Next
        For i As Integer = 0 To YCount
            DicY.Add(YKeys(i), i)
        Next
        ' Indexed (row, column) as (Y, X), the order an Excel range value array uses.
        Dim DTextPositions(YCount, XCount) As PositionText      '文字位置の二次元配列を定義
        For Each DatText As PositionText In DTextList
            Dim ix As Integer = DicX.Item(DatText.Position.X)
            Dim iy As Integer = DicY.Item(DatText.Position.Y)
            ' Two texts that round to the same X and Y share a cell, and the later one in the
            ' selection overwrites the earlier.
            DTextPositions(iy, ix) = DatText                    '文字位置を格納する配列として利用（順番が逆だがｙ←ｘ）
        Next
        Return DTextPositions
    End Function
    '------------------------------------------------------------------------------------------------------------Revision63
    Public Shared Function GetYPositionTexts(Trans As Transaction, Sels As SelectionSet) As List(Of PositionText)
        ' Unlike the grid functions, an empty selection returns an empty list rather than Nothing.
        Dim DTextList As New List(Of PositionText)
        For Each Sel As SelectedObject In Sels
            Dim DText As DBText = CType(Trans.GetObject(Sel.ObjectId, OpenMode.ForRead), DBText)
            DTextList.Add(New PositionText(DText))
        Next
        If DTextList.Count = 0 Then Return DTextList
        ' Orders by Y descending, and within a row by X descending, so reading goes top row first,
        ' right to left.
        DTextList.Sort(Function(A, B)
                           Dim RetVal As Integer = 0
                           If A.Position.Y = B.Position.Y Then
                               RetVal = -(A.Position.X.CompareTo(B.Position.X))
                           Else
                               RetVal = -(A.Position.Y.CompareTo(B.Position.Y))
                           End If
                           Return RetVal
                       End Function)
        Return DTextList
    End Function
    ''' <summary>
    ''' Writes the strings into the selected texts in the same order GetYPositionTexts produces, and
    ''' returns how many writes succeeded.
    ''' </summary>
    Public Shared Function SetYPositionTexts(Trans As Transaction, Sels As SelectionSet, TextList As List(Of String)) As Integer
        Dim DTextList As New List(Of PositionText)
        For Each Sel As SelectedObject In Sels
            Dim DText As DBText = CType(Trans.GetObject(Sel.ObjectId, OpenMode.ForRead), DBText)
            DTextList.Add(New PositionText(DText))
        Next
        ' Returning Nothing from an Integer function yields 0.
        If DTextList.Count = 0 Then Return Nothing
        DTextList.Sort(Function(A, B)
                           Dim RetVal As Integer = 0
                           If A.Position.Y = B.Position.Y Then
                               RetVal = -(A.Position.X.CompareTo(B.Position.X))
                           Else
                               RetVal = -(A.Position.Y.CompareTo(B.Position.Y))
                           End If
                           Return RetVal
                       End Function)
        Dim CopyCount As Integer = 0
        ' Runs up to the shorter of the two lists, so extra strings or extra texts are ignored.
        ' With 5 strings and 3 texts, indices 0 to 2 are written; an empty string list writes
        ' nothing.
        For i As Integer = 0 To If(TextList.Count > DTextList.Count, DTextList.Count - 1, TextList.Count - 1)
            ' Each successful write leaves its entity open for write; the changes persist only if
            ' the caller commits the transaction.
            If DTextList.Item(i).SetText(TextList.Item(i)) = True Then
                CopyCount += 1
            End If
        Next
        Return CopyCount
    End Function
    '-----------------------------------------------------------------------------------------------------------Revision64
    Public Shared Function GetPositionTextSolProps(Trans As Transaction, TextList As List(Of DBText)) As PositionTextSolProp(,)
        ' Takes already opened DBText objects, reads the CODE, NAME, SIZE and UNIT entries of each
        ' one's extension dictionary through ExtDict, and then builds the same top-down,
        ' left-to-right grid as GetPositionTexts.
        Dim DTextList As New List(Of PositionTextSolProp)
        For Each DText As DBText In TextList
            Dim EDict As Dictionary(Of String, ExtDict.KeyValue) = ExtDict.GetEntityDictWithoutEntry(Trans, DText)
            Dim SolCode As String = ExtDict.GetValue(EDict, "CODE")
            Dim SolName As String = ExtDict.GetValue(EDict, "NAME")
            Dim SolSize As String = ExtDict.GetValue(EDict, "SIZE")
            Dim SolUnit As String = ExtDict.GetValue(EDict, "UNIT")
            DTextList.Add(New PositionTextSolProp(DText, SolCode, SolName, SolSize, SolUnit))
        Next
        If DTextList.Count = 0 Then Return Nothing
        Dim DicX As New Dictionary(Of Double, Integer)
        Dim DicY As New Dictionary(Of Double, Integer)
        For Each DatText As PositionTextSolProp In DTextList
            If DicX.ContainsKey(DatText.Position.X) = False Then
                DicX.Add(DatText.Position.X, 0)
            End If
            If DicY.ContainsKey(DatText.Position.Y) = False Then
                DicY.Add(DatText.Position.Y, 0)
            End If
        Next
        If DicX.Count < 1 OrElse DicY.Count < 1 Then Return Nothing
        Dim XCount As Integer = DicX.Count - 1
        Dim YCount As Integer = DicY.Count - 1
        Dim XKeys(XCount) As Double
        Dim YKeys(YCount) As Double
        DicX.Keys.CopyTo(XKeys, 0)
        DicY.Keys.CopyTo(YKeys, 0)
        Array.Sort(Of Double)(XKeys, Function(A As Double, B As Double) A.CompareTo(B))
        Array.Sort(Of Double)(YKeys, Function(A As Double, B As Double) -A.CompareTo(B))
        DicX.Clear()
        DicY.Clear()
        For i As Integer = 0 To XCount
            DicX.Add(XKeys(i), i)
        Next
        For i As Integer = 0 To YCount
            DicY.Add(YKeys(i), i)
        Next
        Dim DTextPositions(YCount, XCount) As PositionTextSolProp       '文字位置の二次元配列を定義
        For Each DatText As PositionTextSolProp In DTextList
            Dim ix As Integer = DicX.Item(DatText.Position.X)
            Dim iy As Integer = DicY.Item(DatText.Position.Y)
            DTextPositions(iy, ix) = DatText                    '文字位置を格納する配列として利用（順番が逆だがｙ←ｘ）
        Next
        Return DTextPositions
    End Function
    ''' <summary>
    ''' Same as the list overload, but opens each selected object as a DBText, so the selection must
    ''' contain only DBText objects.
    ''' </summary>
    Public Shared Function GetPositionTextSolProps(Trans As Transaction, Sels As SelectionSet) As PositionTextSolProp(,)
        Dim DTextList As New List(Of PositionTextSolProp)
        For Each Sel As SelectedObject In Sels
            Dim DText As DBText = CType(Trans.GetObject(Sel.ObjectId, OpenMode.ForRead), DBText)
            Dim EDict As Dictionary(Of String, ExtDict.KeyValue) = ExtDict.GetEntityDictWithoutEntry(Trans, DText)
            Dim SolCode As String = ExtDict.GetValue(EDict, "CODE")
            Dim SolName As String = ExtDict.GetValue(EDict, "NAME")
            Dim SolSize As String = ExtDict.GetValue(EDict, "SIZE")
            Dim SolUnit As String = ExtDict.GetValue(EDict, "UNIT")
            DTextList.Add(New PositionTextSolProp(DText, SolCode, SolName, SolSize, SolUnit))
        Next
        If DTextList.Count = 0 Then Return Nothing
        Dim DicX As New Dictionary(Of Double, Integer)
        Dim DicY As New Dictionary(Of Double, Integer)
        For Each DatText As PositionTextSolProp In DTextList
            If DicX.ContainsKey(DatText.Position.X) = False Then
                DicX.Add(DatText.Position.X, 0)
            End If
            If DicY.ContainsKey(DatText.Position.Y) = False Then
                DicY.Add(DatText.Position.Y, 0)
            End If
        Next
        If DicX.Count < 1 OrElse DicY.Count < 1 Then Return Nothing
        Dim XCount As Integer = DicX.Count - 1
        Dim YCount As Integer = DicY.Count - 1
        Dim XKeys(XCount) As Double
        Dim YKeys(YCount) As Double
        DicX.Keys.CopyTo(XKeys, 0)
        DicY.Keys.CopyTo(YKeys, 0)
        Array.Sort(Of Double)(XKeys, Function(A As Double, B As Double) A.CompareTo(B))
        Array.Sort(Of Double)(YKeys, Function(A As Double, B As Double) -A.CompareTo(B))
        DicX.Clear()
        DicY.Clear()
        For i As Integer = 0 To XCount
            DicX.Add(XKeys(i), i)
        Next
        For i As Integer = 0 To YCount
            DicY.Add(YKeys(i), i)
        Next
        Dim DTextPositions(YCount, XCount) As PositionTextSolProp       '文字位置の二次元配列を定義
        For Each DatText As PositionTextSolProp In DTextList
            Dim ix As Integer = DicX.Item(DatText.Position.X)
            Dim iy As Integer = DicY.Item(DatText.Position.Y)
            DTextPositions(iy, ix) = DatText                    '文字位置を格納する配列として利用（順番が逆だがｙ←ｘ）
        Next
        Return DTextPositions
    End Function
#End Region
    ''' <summary>
    ''' Copies each cell's TextString into an object array with the same bounds, leaving empty grid
    ''' cells as Nothing. Because arrays of reference types are covariant, a PositionTextSolProp
    ''' grid can be passed here too.
    ''' </summary>
    Public Shared Function GetExcelRangeData(ByVal Data(,) As PositionText) As Object(,)
        Dim Ys As Integer = Data.GetUpperBound(0)
        Dim Xs As Integer = Data.GetUpperBound(1)
        Dim Obj(Ys, Xs) As Object
        For i As Integer = 0 To Ys
            For ii As Integer = 0 To Xs
                Dim DText As PositionText = Data(i, ii)
                If DText IsNot Nothing Then
                    Obj(i, ii) = DText.TextString
                End If
            Next
        Next
        Return Obj
    End Function
End Class
''' <summary>PositionTextに図面ソルデータを含むクラス</summary>
Public Class PositionTextSolProp
    Inherits PositionText
    ''' <summary>
    ''' Extension dictionary values supplied by the grid builders, stored exactly as
    ''' ExtDict.GetValue returned them.
    ''' </summary>
    Private _Code As String
    Private _Name As String
    Private _Size As String
    Private _Unit As String
    Public ReadOnly Property Code As String
        Get
            Return _Code
        End Get
    End Property
    Public ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property
    Public ReadOnly Property Size As String
        Get
            Return _Size
        End Get
    End Property
    Public ReadOnly Property Unit As String
        Get
            Return _Unit
        End Get
    End Property
    ''' <summary>
    ''' The base constructor runs first, so position, layer, text and alignment are already computed
    ''' before the four values are stored.
    ''' </summary>
    Public Sub New(DBText As DBText, Code As String, Name As String, Size As String, Unit As String)
        MyBase.New(DBText)
        _Code = Code
        _Name = Name
        _Size = Size
        _Unit = Unit
    End Sub
End Class
End Namespace
