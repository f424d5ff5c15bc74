' Shared helpers on MainSan that turn grid rows or selections into path and code lists, read color
' indexes and layer names from text, and check the clipboard for pasteable rows. They also define
' the record types that hold quantity totals, a lazily built table of layer kind names, and two
' routines that sum quantities from selected AutoCAD text entities. Every list builder sets
' gMainSanRS.Index to "sIndex1" before it calls a *Loop helper. The grid-based methods take the
' base path from Grid.Tag and the code from the "자재코드" column, so a grid must have both before it
' is passed in.
Imports System.IO
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports cytalia.Admin
Imports cytalia.Admin.AutoCad
Imports cytalia.Common
Imports cytalia.Sel
Imports cytalia.Sol

Namespace Admin
    Partial Friend Class MainSan
#Region "산출"
#Region "경로명 산내역"
    ''' <summary>
    ''' Scope for GetPathAndCodeList: Selected uses only the grid's selected rows, GridAll uses
    ''' every data row, and All ignores the grid and starts from the root path "\".
    ''' </summary>
    Enum Range As Integer
        Selected
        GridAll
        All
    End Enum

    ''' <summary>
    ''' Same as the three-argument overload, but rows are also filtered by Prop. In the non-kind
    ''' branches a row counts only when the third character of its "속성" cell equals Prop. In the
    ''' kind branches Prop is passed on to GetPathAndCodeLoop.
    ''' </summary>
    Public Shared Function GetPathAndCodeList(IsKind As Boolean, Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, SelectRange As Range, Prop As Char) As List(Of [Structure].PathCode)
        ' Grid.Tag holds the base path. Each row's code is appended to it to form a child path, so
        ' Tag "\P\" with code "C1" gives "\P\C1\".
        Dim Path As String = Grid.Tag

        ' The index is chosen once, before any GetPathAndCodeLoop call, and the helpers run with
        ' it in place.
        gMainSanRS.Index = "sIndex1"
        Dim PathAndCodes As New List(Of [Structure].PathCode)
        Select Case SelectRange
            Case Range.All
                '전체
                GetPathAndCodeLoop(PathAndCodes, "\")
            Case Range.GridAll
                With Grid
                    ' A grid with only header rows has no data to read, so an empty list is
                    ' returned before any column lookup.
                    If .FixedRows = .Rows Then
                        Return PathAndCodes
                    End If

                    ' Kind grids expand each row into the child path Path & Code & "\". That path
                    ' goes to GetPathAndCodeLoop together with the shared list. Plain grids add
                    ' one PathCode per matching row under the grid's own path.
                    If IsKind Then
                        Dim C As Integer = SolGrid.gfGridCol(Grid, "자재코드")
                        For i As Integer = .FixedRows To .Rows - 1
                            Dim Code As String = .TextMatrix(i, C)
                            GetPathAndCodeLoop(PathAndCodes, Path & Code & "\", Prop)
                        Next
                    Else
                        Dim C As Integer = SolGrid.gfGridCol(Grid, "자재코드")
                        Dim cP As Integer = SolGrid.gfGridCol(Grid, "속성")
                        Dim r1 As Integer = .SelectedRows - 1
                        Dim Code As String, Prop1 As Char
                        For i As Integer = .FixedRows To .Rows - 1
                            ' Indexing (2) needs the "속성" text to have at least three characters;
                            ' a shorter cell throws IndexOutOfRangeException.
                            Prop1 = .TextMatrix(i, cP)(2)
                            If Prop1 = Prop Then
                                Code = .TextMatrix(i, C)
                                PathAndCodes.Add(New [Structure].PathCode With {.Path = Path, .Code = Code})
                            End If
                        Next
                    End If
                End With
            Case Range.Selected
                With Grid
                    If .FixedRows = .Rows Then
                        Return PathAndCodes
                    End If
                    If IsKind Then
                        Dim C As Integer = SolGrid.gfGridCol(Grid, "자재코드")
                        ' SelectedRow(i) maps the i-th selection entry to a grid row index, so the
                        ' rows are visited in selection order, not grid order.
                        For i As Integer = 0 To .SelectedRows - 1
                            Dim R As Integer = .SelectedRow(i)
                            Dim Code As String = .TextMatrix(R, C)
                            GetPathAndCodeLoop(PathAndCodes, Path & Code & "\", Prop)
                        Next
                    Else
                        Dim cP As Integer = SolGrid.gfGridCol(Grid, "경로명")
                        Dim C As Integer = SolGrid.gfGridCol(Grid, "자재코드")
                        Dim cP2 As Integer = SolGrid.gfGridCol(Grid, "속성")
                        Dim Code As String, Prop1 As Char
                        For i As Integer = 0 To .SelectedRows - 1
                            Dim R As Integer = .SelectedRow(i)
                            Prop1 = .TextMatrix(R, cP2)(2)
                            If Prop1 = Prop Then
                                Code = .TextMatrix(R, C)
                                PathAndCodes.Add(New [Structure].PathCode With {.Path = Path, .Code = Code})
                            End If
                        Next
                    End If
                End With
        End Select

        Return PathAndCodes
    End Function

    Public Shared Function GetPath(ByVal Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As String
        Return Grid.Tag
    End Function

    ''' <summary>
    ''' Overload with no property filter. Every visited row is used, and GetPathAndCodeLoop gets no
    ''' Prop argument.
    ''' </summary>
    Public Shared Function GetPathAndCodeList(IsKind As Boolean, Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic, SelectRange As Range) As List(Of [Structure].PathCode)
        gMainSanRS.Index = "sIndex1"
        Dim PathAndCodes As New List(Of [Structure].PathCode)

        Dim Path As String = Grid.Tag
        Select Case SelectRange
            Case Range.All
                '전체
                GetPathAndCodeLoop(PathAndCodes, "\")
            Case Range.GridAll
                With Grid
                    If .FixedRows = .Rows Then
                        Return PathAndCodes
                    End If


                    If IsKind Then
                        Dim C As Integer = SolGrid.gfGridCol(Grid, "자재코드")
                        For i As Integer = .FixedRows To .Rows - 1
                            Dim Code As String = .TextMatrix(i, C)
                            GetPathAndCodeLoop(PathAndCodes, Path & Code & "\")
                        Next
                    Else
                        Dim C As Integer = SolGrid.gfGridCol(Grid, "자재코드")
                        For i As Integer = .FixedRows To .Rows - 1
                            Dim Code As String = .TextMatrix(i, C)
                            ' Each data row gives one entry whose Path is the grid's Tag and whose
                            ' Code is the row's "자재코드" value. Duplicates are kept.
                            PathAndCodes.Add(New [Structure].PathCode With {.Path = Path, .Code = Code})
                        Next
                    End If
                End With
            Case Range.Selected
                With Grid
                    If .FixedRows = .Rows Then
                        Return PathAndCodes
                    End If

                    If IsKind Then
                        Dim C As Integer = SolGrid.gfGridCol(Grid, "자재코드")
                        For i As Integer = 0 To .SelectedRows - 1
                            Dim R As Integer = .SelectedRow(i)
                            Dim Code As String = .TextMatrix(R, C)
                            GetPathAndCodeLoop(PathAndCodes, Path & Code & "\")
                        Next
                    Else
                        Dim C As Integer = SolGrid.gfGridCol(Grid, "자재코드")
                        For i As Integer = 0 To .SelectedRows - 1
                            Dim R As Integer = .SelectedRow(i)
                            Dim Code As String = .TextMatrix(R, C)
                            PathAndCodes.Add(New [Structure].PathCode With {.Path = Path, .Code = Code})
                        Next
                    End If
                End With
        End Select

        Return PathAndCodes
    End Function

    ''' <summary>
    ''' Builds the list for one explicit path rather than a grid. A path of "\" covers the same
    ''' scope as Range.All.
    ''' </summary>
    Public Shared Function GetPathAndCodeList(Path As String) As List(Of [Structure].PathCode)
        gMainSanRS.Index = "sIndex1"
        Dim PathAndCodes As New List(Of [Structure].PathCode)
        GetPathAndCodeLoop(PathAndCodes, Path)
        Return PathAndCodes
    End Function

    ''' <summary>
    ''' Returns distinct codes for the selected rows of FA. Kind grids walk each row's "경로명" &amp;
    ''' "자재코드" &amp; "\" path through GetSanCodeListLoop. Plain grids keep only rows whose "속성" has
    ''' '4' as its third character. The dictionary's keys act as a set, so each code appears once in
    ''' the result.
    ''' </summary>
    Public Shared Function GetSanCodeList(IsKind As Boolean, FA As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As List(Of String)
        gMainSanRS.Index = "sIndex1"
        Dim Codes As New List(Of String)
        Dim AddCodes As New Dictionary(Of String, Boolean)
        With FA
            If .FixedRows = .Rows Then
                Return Codes
            End If
            Dim cP As Integer
            Dim C As Integer
            If IsKind Then
                cP = SolGrid.gfGridCol(FA, "경로명")
                C = SolGrid.gfGridCol(FA, "자재코드")

                For i As Integer = 0 To .SelectedRows - 1
                    Dim R As Integer = .SelectedRow(i)
                    Dim Path As String = .TextMatrix(R, cP)
                    Dim Code As String = .TextMatrix(R, C)
                    GetSanCodeListLoop(AddCodes, Path & Code & "\")
                Next
            Else
                cP = SolGrid.gfGridCol(FA, "속성")
                C = SolGrid.gfGridCol(FA, "자재코드")
                For i As Integer = 0 To .SelectedRows - 1
                    Dim R As Integer = .SelectedRow(i)
                    Dim Code As String
                    ' Same three-character precondition on the "속성" text as in GetPathAndCodeList.
                    If .TextMatrix(R, cP)(2) = "4"c Then
                        Code = .TextMatrix(R, C)
                        If AddCodes.ContainsKey(Code) = False Then
                            AddCodes.Add(Code, True)
                        End If
                    End If
                Next
            End If
        End With

        ' The dictionary is used only as a set. Its keys are copied out and the dictionary is then
        ' cleared.
        Codes.AddRange(AddCodes.Keys)
        AddCodes.Clear()

        Return Codes
    End Function

    ''' <summary>
    ''' Kind grids collect parent paths through GetSanParentPathLoop, once per selected row. Plain
    ''' grids return just the grid's own Tag path. That path is returned even when no row is
    ''' selected, as long as the grid has data rows.
    ''' </summary>
    Public Shared Function GetSanParentPathList(IsKind As Boolean, Grid As C1.Win.C1FlexGrid.Classic.C1FlexGridClassic) As List(Of String)
        Dim Path As String = Grid.Tag
        gMainSanRS.Index = "sIndex1"
        Dim Paths As New List(Of String)
        With Grid
            If .FixedRows = .Rows Then
                Return Paths
            End If

            If IsKind Then
                Dim C As Integer = SolGrid.gfGridCol(Grid, "자재코드")
                For i As Integer = 0 To .SelectedRows - 1
                    Dim R As Integer = .SelectedRow(i)
                    Dim Code As String = .TextMatrix(R, C)
                    GetSanParentPathLoop(Paths, Path & Code & "\")
                Next
            Else
                Paths.Add(Path)
            End If
        End With

        Return Paths
    End Function
#End Region

    ''' <summary>
    ''' Reads the number between the first "&lt;" and the first "&gt;" in Name. "Pipe&lt;3&gt;"
    ''' gives IndexOf values 4 and 6, so Substring(5, 1) is "3" and the result is 3. Anything that
    ''' is missing, reversed or not a valid Short gives -1.
    ''' </summary>
    Public Shared Function GetColorIndexByName(ByVal Name As String) As Short
        Dim ColorIndex As Integer = Name.IndexOf("<")
        If ColorIndex = -1 Then
            Return -1
        End If

        Dim ColorIndexEnd As Integer = Name.IndexOf(">")
        If ColorIndexEnd = -1 Then '이 단계에서는 실제로 -1이 나오는 경우는 없음
            Return -1
        End If

        If ColorIndex > ColorIndexEnd Then '이 단계에서는 실제로 이런 경우가 없음
            Return -1
        End If

        ' The length ColorIndexEnd - ColorIndex - 1 skips both brackets. "<>" yields an empty
        ' string, which TryParse rejects, so the result is -1.
        Dim ColorIndexS As String = Name.Substring(ColorIndex + 1, ColorIndexEnd - ColorIndex - 1)
        Dim ColorIndexI As Short
        If Short.TryParse(ColorIndexS, ColorIndexI) Then
            Return ColorIndexI
        End If

        Return -1
    End Function

    ''' <summary>
    ''' Opens frmSelectSanKind modally, owned by ParentForm when one is given, and returns the
    ''' form's SanKindPath. The value is read whatever way the dialog was closed.
    ''' </summary>
    Public Shared Function GetSanKindAtLastLevel(ParentForm As Form, FileName As String) As String
        Dim f As New frmSelectSanKind
        f.PrinevikProjectFile = FileName

        If ParentForm Is Nothing Then
            f.ShowDialog()
        Else
            f.ShowDialog(ParentForm)
        End If
        ' SanKindPath is read before Dispose because the form is no longer usable afterwards.
        Dim rValue As String = f.SanKindPath
        f.Dispose()
        f = Nothing
        Return rValue
    End Function

    ''' <summary>
    ''' Splits a comma-separated remark into layer names. Split never returns Nothing, but an empty
    ''' remark produces one empty element, and that case is turned into Nothing. "1020,2030" gives
    ''' two names.
    ''' </summary>
    Public Shared Function GetRemarkLayerNames(RemarkText As String) As String()
        Dim LayerNames As String() = RemarkText.Split({","}, StringSplitOptions.None)
        If LayerNames Is Nothing OrElse (LayerNames.Length = 1 AndAlso LayerNames(0).Length = 0) Then Return Nothing
        Return LayerNames
    End Function

    ''' <summary>
    ''' Only the first remark entry is used. It must be exactly four characters long and parse as an
    ''' integer, for example "1020", which becomes 1020 and is looked up through
    ''' Layer.GetSolTypeLayerNameByNumber. Every other case returns String.Empty.
    ''' </summary>
    Public Shared Function GetRemarkLayerName(RemarkText As String) As String
        Dim LayerNames As String() = GetRemarkLayerNames(RemarkText)
        If LayerNames Is Nothing OrElse (LayerNames.Length = 1 AndAlso LayerNames(0).Length = 0) Then Return String.Empty
        Dim LayerName As String = LayerNames(0)
        If LayerName.Length <> 4 Then Return String.Empty

        Dim LayerNumber As Integer
        If Integer.TryParse(LayerName, LayerNumber) = False Then Return String.Empty

        Return AutoCad.Layer.GetSolTypeLayerNameByNumber(LayerNumber)
    End Function

#End Region

#Region "클립보드 관련"
    ''' <summary>
    ''' Splits clipboard text into lines. On empty input, or on any exception, it returns Nothing.
    ''' </summary>
    Public Shared Function GetClipTypeTexts(Text As String) As String()

        Try
            Dim cText As String = Text
            If cText Is Nothing OrElse cText.Length = 0 Then Return Nothing

            ' Removing the last character drops the LF of a trailing CRLF, and the Replace then
            ' strips every CR. So "a\r\nb\r\n" becomes "a\nb" and splits into {"a","b"}, with no
            ' empty trailing line.
            If cText.EndsWith(vbCrLf) Then cText = cText.Remove(cText.Length - 1)
            cText = cText.Replace(vbCr, String.Empty)

            Return cText.Split({vbLf}, StringSplitOptions.None)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Checks only the first clipboard line; the loop always exits after one pass. Returns True
    ''' when that line, split on tabs and spaces, has FieldCount items, a numeric first item and a
    ''' known layer kind name as its second item. An empty clipboard makes ss Nothing, which ends in
    ''' the Catch and returns False.
    ''' </summary>
    Public Shared Function ClipTest(FieldCount As Integer) As Boolean
        Try
            Dim ss() As String = GetClipTypeTexts(Clipboard.GetText)
            Dim Result As Boolean = False
            For i As Integer = 0 To ss.Length - 1
                Dim Items As String() = ss(i).Split({vbTab, " "}, StringSplitOptions.RemoveEmptyEntries)
                If i = 0 Then
                    Dim m As Integer = Items.Length
                    ' When the first line has more items than FieldCount, the three items starting
                    ' at index m - FieldCount are kept. With five items and FieldCount 3, items 2
                    ' to 4 remain.
                    If m > FieldCount Then
                        Items = New String() {Items(m - FieldCount), Items(m - FieldCount + 1), Items(m - FieldCount + 2)}
                    End If
                End If
                If Items.Length <> FieldCount OrElse Not IsNumeric(Items(0)) OrElse Not LayerKind.IsLayerKindName(Items(1)) Then
                    Exit For
                End If
                Result = True
                Exit For
            Next

            Return Result
        Catch ex As Exception
            Return False
        End Try
    End Function
#End Region


#Region "수량산출서 관련"

    ''' <summary>
    ''' One quantity line per material code. The accumulation routines below add to Qty directly,
    ''' and the first record created for a code keeps its Name, Size and Unit.
    ''' </summary>
    Public Class SanRecord

        Public Code As String
        Public Name, Size, Unit As String
        Public Qty As Decimal

        Public Sub New(ByVal Code As String, Name As String, Size As String, Unit As String, Qty As Decimal)
            Me.Code = Code : Me.Name = Name : Me.Size = Size : Me.Unit = Unit : Me.Qty = Qty
        End Sub

        Public Sub AddQty(Qty As Decimal)
            Me.Qty += Qty
        End Sub

        ''' <summary>
        ''' Qty is converted to text as it is placed into the string array.
        ''' </summary>
        Public Overridable Function ToArray() As String()
            Return New String() {Code, Name, Size, Unit, Qty}
        End Function
    End Class

    ''' <summary>
    ''' Adds the Kind value of the "공종" entry, which ToArray puts in front of the base fields.
    ''' </summary>
    Public Class SanRecordKind
        Inherits SanRecord

        Public Kind As String

        Public Sub New(Kind As String, Code As String, Name As String, Size As String, Unit As String, Qty As Decimal)
            MyBase.New(Code, Name, Size, Unit, Qty)
            Me.Kind = Kind
        End Sub

        Public Overrides Function ToArray() As String()
            Return New String() {Me.Kind, Me.Code, Me.Name, Me.Size, Me.Unit, Qty}
        End Function
    End Class


    ''' <summary>
    ''' Extended record in which QtySan is the raw summed quantity and Qty is derived from it with
    ''' ItemPremium. It also carries prices, premiums and five Pum slots.
    ''' </summary>
    Public Class SanRecordEx
        Inherits SanRecord
        Public QtySan As Decimal
        Public Price1 As Decimal
        Public Price2 As Decimal
        Public Price3 As Decimal
        ''' <summary>관급자재</summary>
        Public IsGovernment As Boolean
        ''' <summary>할증율</summary>
        Public ItemPremium As Decimal
        Public WagePremium As Decimal

        ''' <summary>
        ''' The five-element defaults are replaced by the caller's arrays in the constructor.
        ''' Because arrays are reference types, the record and the caller share the same array
        ''' instances.
        ''' </summary>
        Public PumQty() As Decimal = New Decimal(4) {}
        Public PumCode() As String = New String(4) {}
        Public Fix As Boolean
        Public CalcProp As String
        Public RentTarget As String
        Public RentApply As String
        Public ConstKind As String
        Public ConstProc As String
        Public Prop As Char

        Public Sub New(ByVal Code As String, Name As String, Size As String, Unit As String, Qty As Decimal,
                       QtySan As Decimal, Price1 As Decimal, Price2 As Decimal, Price3 As Decimal,
                       IsGovernment As Boolean, ItemPremium As Decimal, WagePremium As Decimal, PumQty() As Decimal, PumCode As String(),
                       Fix As Boolean, RentTarget As String, RentApply As String, CalcProp As String, ConstKind As String, ConstProc As String, Prop As Char)
            MyBase.New(Code, Name, Size, Unit, Qty)
            Me.QtySan = QtySan
            Me.Price1 = Price1 : Me.Price2 = Price2 : Me.Price3 = Price3
            Me.IsGovernment = IsGovernment : Me.ItemPremium = ItemPremium : Me.WagePremium = WagePremium
            Me.PumQty = PumQty
            Me.PumCode = PumCode
            Me.Fix = Fix : Me.RentTarget = RentTarget : Me.RentApply = RentApply
            Me.CalcProp = CalcProp : Me.ConstKind = ConstKind : Me.ConstProc = ConstProc
            Me.Prop = Prop
        End Sub

        ''' <summary>
        ''' Adds to QtySan and recomputes Qty from the new total, so rounding is applied once rather
        ''' than compounding. With QtySan 10 and ItemPremium 0.05, Qty is 10 * 1.05 = 10.5, rounded
        ''' to SanFormat digits. This overload differs from the base AddQty, which changes Qty
        ''' alone.
        ''' </summary>
        Public Overloads Sub AddQty(QtySan As Decimal, SanFormat As Integer)
            Me.QtySan += QtySan

            ' With no premium, Qty copies QtySan unrounded.
            If Me.ItemPremium = 0 Then
                Me.Qty = Me.QtySan
            Else
                Me.Qty = Common.MathF.Round(Me.QtySan * (1 + Me.ItemPremium), SanFormat, Common.MathF.RoundMode.Normal)
            End If
        End Sub

    End Class
#End Region

#Region "전산에 보내기전에 물량체크"

    ''' <summary>
    ''' Maps the four layer kind names to KindEnum. The name array and the dictionary are built
    ''' lazily on first use and then reused.
    ''' </summary>
    Class LayerKind

        Private Shared _LayerKindNames As String()
        Private Shared _KindDict As Dictionary(Of String, KindEnum)

        ''' <summary>
        ''' The values 0 to 3 double as indexes into _LayerKindNames; Text takes 3 implicitly.
        ''' </summary>
        Friend Enum KindEnum As Integer
            Length = 0
            Area = 1
            Count = 2
            Text
        End Enum

        ''' <summary>
        ''' Indexes the name array directly, so a value outside 0 to 3 throws.
        ''' </summary>
        Friend Shared Function GetLayerKindName(KindEnum As KindEnum) As String
            SetNames()
            Return _LayerKindNames(KindEnum)
        End Function


        Friend Shared Function IsLayerKindName(LayerKindName As String) As Boolean
            SetDict()
            Return _KindDict.ContainsKey(LayerKindName)
        End Function

        ''' <summary>
        ''' Classifies a unit string by pattern. The squared and cubed checks come first because
        ''' "*M*" would also match "M2". "M3" gives Area, "mm" gives Length, and "EA" gives Count.
        ''' Like is case-sensitive here, which is why both cases are listed.
        ''' </summary>
        Friend Shared Function GetLayerKindByUnit(UnitText As String) As KindEnum
            If UnitText Like "*M2*" OrElse
               UnitText Like "*m2*" OrElse
               UnitText Like "*M3*" OrElse
               UnitText Like "*m3*" Then
                Return KindEnum.Area
            ElseIf UnitText Like "*M*" OrElse
               UnitText Like "*m*" Then
                Return KindEnum.Length
            Else
                Return KindEnum.Count
            End If
        End Function

        ''' <summary>
        ''' Throws KeyNotFoundException for unknown names; call IsLayerKindName first when the input
        ''' is not known to be valid.
        ''' </summary>
        Friend Shared Function GetLayerKind(LayerKindName As String) As KindEnum
            SetDict()
            Return _KindDict(LayerKindName)
        End Function

        Private Shared Sub SetNames()
            If _LayerKindNames Is Nothing Then
                _LayerKindNames = New String(3) {"길이", "면적", "개소", "문자"}
            End If
        End Sub

        ''' <summary>
        ''' SetNames must run first, because the dictionary keys are taken from the name array.
        ''' </summary>
        Private Shared Sub SetDict()
            If _KindDict Is Nothing Then
                SetNames()
                _KindDict = New Dictionary(Of String, KindEnum)
                _KindDict.Add(_LayerKindNames(0), KindEnum.Length)
                _KindDict.Add(_LayerKindNames(1), KindEnum.Area)
                _KindDict.Add(_LayerKindNames(2), KindEnum.Count)
                _KindDict.Add(_LayerKindNames(3), KindEnum.Text)
            End If
        End Sub


    End Class
#End Region

#Region "산출서 물량계산"
    ''' <summary>
    ''' Sums quantities per CODE over the selected entities, each of which must be a DBText or the
    ''' cast throws. Each text's content is evaluated as an expression by gCalc. Entries with no
    ''' CODE, or whose value rounds to zero, are skipped, so a code whose values are all zero never
    ''' appears in the result.
    ''' </summary>
    Public Shared Function GetCodeQtyDict(Trans As Transaction, Sels As SelectionSet) As Dictionary(Of String, SanRecord)
        Dim SanQtyDict As New Dictionary(Of String, SanRecord)

        For Each Sel As SelectedObject In Sels
            Dim TextDB = CType(Trans.GetObject(Sel.ObjectId, OpenMode.ForRead), DBText)
            Dim TextValueDict As Dictionary(Of String, ExtDict.KeyValue) = ExtDict.GetEntityDictWithoutEntry(Trans, TextDB)
            Dim Code As String = ExtDict.GetValue(TextValueDict, "CODE")
            If String.IsNullOrWhiteSpace(Code) Then
                Continue For
            End If

            ' Concatenating with String.Empty turns a Nothing TextString into "".
            Dim TextS As String = String.Empty & TextDB.TextString
            ' Each "문자[n]" token becomes 0 before evaluation, so "3*2+문자[1]" evaluates as "3*2+0"
            ' = 6.
            TextS = System.Text.RegularExpressions.Regex.Replace(TextS, "문자\[\d+\]", "0")
            ' Rounds to three decimals away from zero, so 1.2345 becomes 1.235. The totals are
            ' sums of these rounded values.
            Dim Qty As Decimal = Math.Round(gCalc.Evaluate(TextS), 3, MidpointRounding.AwayFromZero)
            If Qty = 0 Then Continue For


            Dim Record As SanRecord


            ' A repeat code only adds its quantity. Name, Size and Unit come from the first entity
            ' seen with that code.
            If SanQtyDict.ContainsKey(Code) Then
                Record = SanQtyDict(Code)
                Record.Qty += Qty
                Continue For
            End If

            Dim Name As String = ExtDict.GetValue(TextValueDict, "NAME")
            Dim Size As String = ExtDict.GetValue(TextValueDict, "SIZE")
            Dim Unit As String = ExtDict.GetValue(TextValueDict, "UNIT")
            Record = New SanRecord(Code, Name, Size, Unit, Qty)
            SanQtyDict.Add(Code, Record)
        Next

        Return SanQtyDict
    End Function

    ''' <summary>
    ''' Same summing as GetCodeQtyDict, but grouped by the "공종" value and the code together, so one
    ''' code can appear once per kind.
    ''' </summary>
    Public Shared Function GetCodeQtyPerKindDict(Trans As Transaction, Sels As SelectionSet) As Dictionary(Of String, SanRecordKind)
        Dim SanQtyDict As New Dictionary(Of String, SanRecordKind)

        For Each Sel As SelectedObject In Sels
            Dim TextDB = CType(Trans.GetObject(Sel.ObjectId, OpenMode.ForRead), DBText)
            Dim TextValueDict As Dictionary(Of String, ExtDict.KeyValue) = ExtDict.GetEntityDictWithoutEntry(Trans, TextDB)
            Dim Code As String = ExtDict.GetValue(TextValueDict, "CODE")
            If String.IsNullOrWhiteSpace(Code) Then
                Continue For
            End If
            Dim Kind As String = ExtDict.GetValue(TextValueDict, "공종")
            ' The key joins kind and code with "|", so kind "K1" and code "A1" give "K1|A1". An
            ' empty kind gives "|A1".
            Dim KeyS = Kind & "|" & Code


            Dim TextS As String = String.Empty & TextDB.TextString
            TextS = System.Text.RegularExpressions.Regex.Replace(TextS, "문자\[\d+\]", "0")
            Dim Qty As Decimal = Math.Round(gCalc.Evaluate(TextS), 3, MidpointRounding.AwayFromZero)
            If Qty = 0 Then Continue For


            Dim Record As SanRecordKind


            If SanQtyDict.ContainsKey(KeyS) Then
                Record = SanQtyDict(KeyS)
                Record.Qty += Qty
                Continue For
            End If

            Dim Name As String = ExtDict.GetValue(TextValueDict, "NAME")
            Dim Size As String = ExtDict.GetValue(TextValueDict, "SIZE")
            Dim Unit As String = ExtDict.GetValue(TextValueDict, "UNIT")
            Record = New SanRecordKind(Kind, Code, Name, Size, Unit, Qty)
            SanQtyDict.Add(KeyS, Record)
        Next

        Return SanQtyDict
    End Function

#End Region
End Class
End Namespace
