' Builds the itemized material sheets of an Excel export and expands material codes into their
' component quantities. The two sheet builders walk _SymBolList and write one block per symbol
' into the worksheet: a header row, then one row per NordaToTextList item. They look up each entry
' code in _SanDicRS and cache the result for the rest of the call. SetKindPerItem resolves an
' entry code, optionally paired with a colour index, to a material code. It expands that code once
' through SanLoop into a component list cached in _MasterSanList, then adds the scaled quantities
' into a caller-supplied accumulator. SanLoop and SetMasterDicAdd share the _MainSanRS and
' _MainDicRS recordsets, and they give each new component code an entry in _MasterDicList.
Imports System.Math
Imports System.Runtime.InteropServices
Imports cytalia.RalriLia.CADApp
Imports cytalia.Common.Extensions
Imports cytalia.Common.FileIO

Imports cytalia.RalriLia.cCmd_AreaBoxNordaToText
Imports cytalia.Common.Resource
Imports cytalia.Common.Utility
Imports cytalia.Common.Misc
Imports cytalia.Common.AutoCad
Imports cytalia.RalriLia.CADApp.cAcadAPI
Imports Microsoft.Office.Interop.Access
Imports Microsoft.Office.Interop.Access.Dao
Imports Microsoft.Office.Interop


Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports System.Data.SqlClient
Imports System.Windows.Forms.Form
Imports System.Windows.Forms.ComboBox
Imports System.Windows.Forms.ListView
Imports System.Windows.Forms.ListBox
Imports System.Windows.Forms.ListView.ListViewItemCollection
Imports cytalia.Common
Imports cytalia.Common.Media
Imports System.Globalization.CultureInfo
Imports System.Threading.thread
Imports cytalia.RalriLia.listXdata

Namespace RalriLia
Partial Friend Class cCmd_AreaBoxNordatoText

    ''' <summary>
    ''' Each symbol takes rows ExcelRowSt through ExcelRowStart, followed by one blank row. For
    ''' example, with the counter at 1 and a symbol of 3 items, the block fills A2:H5 and the next
    ''' block starts at row 7.
    ''' </summary>
    Private Function MakeExcel_Complex_San(ByRef ProBar As ProgressMeter, ByRef WS As Object, WorkText As String) As Boolean

        ' Progress is counted per symbol, not per item.
        ProBar.SetLimit(_SymBolList.Count)
        ProBar.Start(WorkText & "...")
        WS.Activate()

        ExcelDefaultSet_Complex_San(WS)
        Dim ExcelRowStart As Integer = 1

        ' FieldCount is the upper bound of the column index, so each row has 8 slots, matching
        ' columns A through H.
        Dim FieldCount As Integer = 7

        ' The cache lives only for this call. Only successful lookups are stored, so an entry code
        ' with no match is sought again each time it appears.
        Dim EntryCodeHashSet As New Dictionary(Of String, _CodeSet)


        For Each Symbol In _SymBolList
            ProBar.MeterProgress()

            ' The bound reduces to NordaToTextList.Count, which gives Count+1 zero-based rows: row
            ' 0 for the symbol header and one row per item. For example, 3 items give 4 rows,
            ' matching the 4 rows of the target range.
            Dim vals(Symbol.NordaToTextList.Count + 1 - 1 - 1 + 1, FieldCount) As Object


            ' ExcelRowSt records the first sheet row of this block before the counter advances.
            Dim ExcelRowSt As Integer = ExcelRowStart + 1
            Dim ExcelColCount As Integer = -1

            ExcelRowStart = ExcelRowStart + 1

            ExcelColCount = ExcelColCount + 1
            ' The header row leaves columns A–C, F and G empty. The position goes in D and E, and
            ' the box text in H, the column that holds formula text in item rows.
            vals(ExcelColCount, 3) = "X위치: " & Symbol.Position.X.ToString
            vals(ExcelColCount, 4) = "Y위치: " & Symbol.Position.Y.ToString
            vals(ExcelColCount, 7) = "공종: " & Symbol.BoxText

            For Each ItemText In Symbol.NordaToTextList
                ExcelRowStart = ExcelRowStart + 1

                ExcelColCount = ExcelColCount + 1

                Dim CodeSet As New _CodeSet

                ' In Complex mode with colour use, the colour index is part of the key because the
                ' seek below then depends on it; otherwise the entry code alone is the key.
                Dim CacheKey As String = If(_ExcelOption = ExcelOption.Complex AndAlso _IsColorUse = True, ItemText.EntryCode & "|" & Symbol.ColorIndex, ItemText.EntryCode)
                If EntryCodeHashSet.ContainsKey(CacheKey) Then
                    CodeSet = EntryCodeHashSet(CacheKey)
                Else
                    If _ExcelOption = ExcelOption.Complex AndAlso _IsColorUse = True Then
                        ' Seek ">=" lands on the first index entry at or after the key, so it is
                        ' the 요소 comparison below that confirms an exact entry-code match. When
                        ' colour is not used, -1 is passed as the colour part.
                        _SanDicRS.Seek(">=", ItemText.EntryCode, Symbol.ColorIndex)
                    Else
                        _SanDicRS.Seek(">=", ItemText.EntryCode, -1)
                    End If
                    ' A miss gives a blank code, name, size and unit, and the item row is still
                    ' written.
                    If _SanDicRS.NoMatch = True OrElse _SanDicRS.Fields("요소").Value <> ItemText.EntryCode Then
                        CodeSet.Code = ""
                        CodeSet.Name = ""
                        CodeSet.Size = ""
                        CodeSet.Unit = ""
                    Else
                        ' Prefixing "" turns a Null field into an empty string.
                        CodeSet.Code = "" & _SanDicRS.Fields("자재코드").Value
                        CodeSet.Name = "" & _SanDicRS.Fields("명칭").Value
                        CodeSet.Size = "" & _SanDicRS.Fields("규격").Value
                        CodeSet.Unit = "" & _SanDicRS.Fields("단위").Value
                        EntryCodeHashSet.Add(CacheKey, CodeSet)
                    End If
                End If

                vals(ExcelColCount, 0) = Symbol.Text
                vals(ExcelColCount, 1) = ItemText.PartText
                vals(ExcelColCount, 2) = CodeSet.Code
                vals(ExcelColCount, 3) = CodeSet.Name
                vals(ExcelColCount, 4) = CodeSet.Size
                vals(ExcelColCount, 5) = CodeSet.Unit
                ' Column G holds a live formula that passes the same row's H cell (the item's
                ' Formula text) to VBAEvaluate and truncates the result to 4 decimals. For
                ' example, at sheet row 5 it reads =ROUNDDOWN(VBAEvaluate(H5),4).
                vals(ExcelColCount, 6) = "=ROUNDDOWN(VBAEvaluate(H" & ExcelRowStart &
                            ")," & 4 & ")"
                vals(ExcelColCount, 7) = ItemText.Formula


            Next

            ' The whole block is written with one Range.Value assignment of the 2-D array, so the
            ' range height must equal the array's row count.
            Dim Range As String = "A" & ExcelRowSt & ":" & "H" & ExcelRowStart
            WS.Range(Range).Value = vals
            ' Skipping one row leaves a blank line between symbol blocks.
            ExcelRowStart = ExcelRowStart + 1
        Next

        WS.Cells.Select()
        WS.Cells.EntireColumn.AutoFit()
        ExcelPrintSet(WS, -1, 1, False)

        WS.Range("A2").Select()

        Return True
    End Function

    ''' <summary>
    ''' Uses the same block layout as MakeExcel_Complex_San but keeps only symbols that belong to
    ''' Level. Under ComplexPerColorIndex they are matched on ColorIndex, otherwise on Entry.
    ''' </summary>
    Private Function MakeExcel_ComplexPerColorIndex_San(ByRef ProBar As ProgressMeter, ByRef WS As Object, WorkText As String, Level As _Level) As Boolean

        ProBar.SetLimit(_SymBolList.Count)

        ProBar.Start(WorkText & "...")
        WS.Activate()

        ExcelDefaultSet_Complex_San(WS)
        Dim ExcelRowStart As Integer = 1

        Dim FieldCount As Integer = 7

        Dim EntryCodeHashSet As New Dictionary(Of String, _CodeSet)

        For Each Symbol In _SymBolList
            ' The meter advances before the filter, so skipped symbols still count toward the
            ' limit set above.
            ProBar.MeterProgress()

            Select Case _ExcelOption
                Case ExcelOption.ComplexPerColorIndex
                    If Symbol.ColorIndex <> Level.ColorIndex Then
                        Continue For
                    End If
                Case Else
                    If Symbol.Entry <> Level.Entry Then
                        Continue For
                    End If
            End Select


            Dim vals(Symbol.NordaToTextList.Count + 1 - 1 - 1 + 1, FieldCount) As Object

            Dim ExcelRowSt As Integer = ExcelRowStart + 1
            Dim ExcelColCount As Integer = -1

            ExcelRowStart = ExcelRowStart + 1

            ExcelColCount = ExcelColCount + 1
            vals(ExcelColCount, 3) = "X위치: " & Symbol.Position.X.ToString
            vals(ExcelColCount, 4) = "Y위치: " & Symbol.Position.Y.ToString
            vals(ExcelColCount, 7) = "공종: " & Symbol.BoxText

            For Each ItemText In Symbol.NordaToTextList
                ExcelRowStart = ExcelRowStart + 1

                ExcelColCount = ExcelColCount + 1

                Dim CodeSet As New _CodeSet

                If EntryCodeHashSet.ContainsKey(ItemText.EntryCode) Then
                    CodeSet = EntryCodeHashSet(ItemText.EntryCode)
                Else
                    ' The colour index joins the seek key only under ComplexPerColorIndex with
                    ' colour use.
                    If _ExcelOption = ExcelOption.ComplexPerColorIndex AndAlso _IsColorUse = True Then
                        _SanDicRS.Seek(">=", ItemText.EntryCode, Symbol.ColorIndex)
                    Else
                        _SanDicRS.Seek(">=", ItemText.EntryCode, -1)
                    End If

                    If _SanDicRS.NoMatch = True OrElse _SanDicRS.Fields("요소").Value <> ItemText.EntryCode Then
                        CodeSet.Code = ""
                        CodeSet.Name = ""
                        CodeSet.Size = ""
                        CodeSet.Unit = ""
                    Else
                        CodeSet.Code = "" & _SanDicRS.Fields("자재코드").Value
                        CodeSet.Name = "" & _SanDicRS.Fields("명칭").Value
                        CodeSet.Size = "" & _SanDicRS.Fields("규격").Value
                        CodeSet.Unit = "" & _SanDicRS.Fields("단위").Value
                        EntryCodeHashSet.Add(ItemText.EntryCode, CodeSet)
                    End If
                End If

                vals(ExcelColCount, 0) = Symbol.Text
                vals(ExcelColCount, 1) = ItemText.PartText
                vals(ExcelColCount, 2) = CodeSet.Code
                vals(ExcelColCount, 3) = CodeSet.Name
                vals(ExcelColCount, 4) = CodeSet.Size
                vals(ExcelColCount, 5) = CodeSet.Unit
                vals(ExcelColCount, 6) = "=ROUNDDOWN(VBAEvaluate(H" & ExcelRowStart &
                            ")," & 4 & ")"
                vals(ExcelColCount, 7) = ItemText.Formula

            Next

            Dim Range As String = "A" & ExcelRowSt & ":" & "H" & ExcelRowStart
            WS.Range(Range).Value = vals
            ExcelRowStart = ExcelRowStart + 1
        Next

        WS.Cells.Select()
        WS.Cells.EntireColumn.AutoFit()
        ExcelPrintSet(WS, -1, 1, True)
        WS.Range("A2").Select()

        Return True

    End Function

    ''' <summary>
    ''' Adds the component quantities of one entry code, multiplied by SanQty, into KindPerItem,
    ''' whose Hash maps each component code to its index in List. Lookups go through two caches in
    ''' turn: entry key to material code, then material code to its expanded component list.
    ''' </summary>
    Private Sub SetKindPerItem(ByRef KindPerItem As _KindPerList, SanEntryCode As String, SanQty As Decimal, Optional ColorIndex As Integer = -1)

        ' A ColorIndex of -1 means no colour. For example, code E1 with colour 3 gives the key
        ' "E1|3".
        Dim SanKey As String = If(ColorIndex = -1, SanEntryCode, SanEntryCode & "|" & ColorIndex)
        Dim SanCode As String
        Dim SanItem As _SanList

        If _MasterSanCodeHash.ContainsKey(SanKey) Then
            SanCode = _MasterSanCodeHash(SanKey)
        Else
            ' Without colour, ">=" plus the 요소 comparison finds the first record for the entry
            ' code. With colour, "=" requires the exact pair of entry code and colour.
            If ColorIndex = -1 Then
                _SanDicRS.Seek(">=", SanEntryCode, ColorIndex)
                If _SanDicRS.NoMatch = True OrElse _SanDicRS.Fields("요소").Value <> SanEntryCode Then
                    ' Returns without touching KindPerItem, and the miss is not cached.
                    Exit Sub
                End If
            Else
                _SanDicRS.Seek("=", SanEntryCode, ColorIndex)
                If _SanDicRS.NoMatch = True Then
                    Exit Sub
                End If
            End If
            SanCode = _SanDicRS.Fields("자재코드").Value
            _MasterSanCodeHash.Add(SanKey, SanCode)
        End If

        ' Each material code is expanded only once; later calls reuse its component list through
        ' the stored index.
        If _MasterSanHash.ContainsKey(SanCode) Then
            Dim SanIndex As Integer = _MasterSanHash(SanCode)
            SanItem = _MasterSanList(SanIndex)
        Else
            SanItem = New _SanList
            SanItem.List = New List(Of _SanCodeSet)
            SanItem.Hash = New Dictionary(Of String, Integer)
            ' Paths are stored as "\code\", and the top level starts with a multiplier of 1.
            SanLoop("\" & SanCode & "\", 1, SanItem)
            _MasterSanList.Add(SanItem)
            _MasterSanHash.Add(SanCode, _MasterSanList.Count - 1)
        End If

        ' Each component quantity is scaled by SanQty. For example, SanQty 2 and a component
        ' quantity of 0.5 add 1 to that component's total.
        For Each SanCodeItem In SanItem.List
            Dim ItemCode As String = SanCodeItem.Code
            If KindPerItem.Hash.ContainsKey(ItemCode) Then
                Dim ListIndex As Integer = KindPerItem.Hash(ItemCode)
                Dim KindCodeSet As _SanCodeSet = KindPerItem.List(ListIndex)
                KindCodeSet.Code = ItemCode
                KindCodeSet.SanQty += SanQty * SanCodeItem.SanQty
            Else
                Dim NewCodeSet As New _SanCodeSet
                NewCodeSet.Code = ItemCode
                NewCodeSet.SanQty = SanQty * SanCodeItem.SanQty
                KindPerItem.List.Add(NewCodeSet)
                KindPerItem.Hash.Add(ItemCode, KindPerItem.List.Count - 1)
            End If
        Next

    End Sub

    ''' <summary>
    ''' 산목의 Path("\자재코드\") 아래 행을 읽어, 품목은 수량 × Mul 을 SanItem 에 코드별로 합산하고 하위 산출(속성 4)은 그 수량을 곱해 재귀한다.
    ''' </summary>
    Private Sub SanLoop(Path As String, Mul As Decimal, SanItem As _SanList)
        ' Rows are buffered before any recursion because the recursive call re-seeks the same
        ' _MainSanRS, which would move the cursor off this path.
        Dim Rows As New List(Of Tuple(Of String, Char, Decimal))
        With _MainSanRS
            ' Rows of one path are contiguous in the index, so reading stops at the first row
            ' whose 경로명 differs.
            .Seek(">=", Path, -1)
            If .NoMatch = False Then
                Do Until .EOF
                    If CStr(.Fields("경로명").Value) <> Path Then Exit Do
                    Dim Prop As String = "" & .Fields("속성").Value
                    ' The third character of 속성 is the row kind, or a space when 속성 is shorter
                    ' than three characters. Val turns a blank or non-numeric 수량 into 0.
                    Rows.Add(Tuple.Create(CStr(.Fields("자재코드").Value), If(Prop.Length > 2, Prop(2), " "c), CDec(Val("" & .Fields("수량").Value))))
                    .MoveNext()
                Loop
            End If
        End With

        For Each Row In Rows
            Dim Qty As Decimal = Row.Item3 * Mul
            ' Rows of kind "4" are expanded again with the multiplied quantity. For example, if
            ' \A\ lists B (kind 4, quantity 2) and \B\ lists C (quantity 3), C receives 6.
            If Row.Item2 = "4"c Then
                SanLoop("\" & Row.Item1 & "\", Qty, SanItem)
            ElseIf SanItem.Hash.ContainsKey(Row.Item1) Then
                SanItem.List(SanItem.Hash(Row.Item1)).SanQty += Qty
            Else
                ' Any new component code also receives an entry in the master dictionary, which
                ' gives it name, unit and price data.
                If Not _MasterDicHash.ContainsKey(Row.Item1) Then SetMasterDicAdd(Row.Item1)
                SanItem.List.Add(New _SanCodeSet With {.Code = Row.Item1, .SanQty = Qty})
                SanItem.Hash.Add(Row.Item1, SanItem.List.Count - 1)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Appends one entry to _MasterDicList and records its index in _MasterDicHash. Callers check
    ''' the hash first because Dictionary.Add throws on a duplicate key.
    ''' </summary>
    Private Sub SetMasterDicAdd(Code As String)

        With _MainDicRS
            .Seek("=", Code)
            Dim DicCodeSet As New _DicCodeSet
            ' An unknown code still gets an entry with blank texts and zero prices, so it has an
            ' index like any other code.
            If .NoMatch Then
                DicCodeSet.Code = Code
                DicCodeSet.Name = ""
                DicCodeSet.Size = ""
                DicCodeSet.Unit = ""
                DicCodeSet.Price1 = 0
                DicCodeSet.Price2 = 0
                DicCodeSet.Price3 = 0
                DicCodeSet.ItemPremium = 0
            Else
                DicCodeSet.Code = Code
                DicCodeSet.Name = "" & .Fields("명칭").Value
                DicCodeSet.Size = "" & .Fields("규격").Value
                DicCodeSet.Unit = "" & .Fields("단위").Value
                DicCodeSet.Price1 = CDec(.Fields("재료비").Value)
                DicCodeSet.Price2 = CDec(.Fields("노무비").Value)
                DicCodeSet.Price3 = CDec(.Fields("경비").Value)
                DicCodeSet.ItemPremium = CDec(.Fields("재료할증").Value)
            End If
            _MasterDicList.Add(DicCodeSet)
            _MasterDicHash.Add(Code, _MasterDicList.Count - 1)
        End With

    End Sub

End Class
End Namespace
