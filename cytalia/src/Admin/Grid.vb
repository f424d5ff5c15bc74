' Builds an unbound flex grid of priced records from the Access table 내역. Column width, type and
' alignment come from that table's field properties through the private helpers. Rows are grouped
' by work kind, with a 계 subtotal row after each group and a 합계 grand-total row at the end. Header
' cells carry their key names as cell data, which HasField and GetFieldIndex search later.
Imports C1.Win.C1FlexGrid.Classic
Imports Microsoft.Office.Interop.Access
Imports cytalia.Sol

Namespace Admin
Friend Class Grid
    Public Shared Function MakeGridForNeSum(ByVal RecordList As List(Of MainSan.SanRecordEx)) As C1FlexGridClassic


        Dim Grid_Temp As New C1FlexGridClassic
        Dim TxtPrice1 As String = "금액"
        Dim TxtPrice2 As String = "단가"
        Dim TxtPrice3 As String = "금액"
        Dim TxtNe1 As String = "계"
        Dim TxtNe2 As String = "합계"
        ' Fourteen header names in column order. A name that matches a field of 내역 takes that
        ' field's width, type and alignment; any other name falls through to the defaults below.
        Dim KeyField() As String = {"공종", "자재코드", "명칭", "규격", "단위", "수량", _
                    "재료비", "재료비 " & TxtPrice1, "노무비", "노무비 " & TxtPrice1, "경비", "경비 " & TxtPrice1, TxtPrice2, TxtPrice3}

        With Grid_Temp
            ' Painting is suspended while rows are added, and restored to flexRDDirect at the end.
            .Redraw = RedrawSettings.flexRDNone


            Dim FS As Integer = .FixedCols
            Dim HF_Cnt As Integer = 14
            Dim HF_End As Integer = HF_Cnt - 1
            Dim BD_FirstRow As Integer = 1
            Dim BD_LastRow As Integer = RecordList.Count - 1


            .Cols = HF_Cnt + FS
            .FixedRows = BD_FirstRow
            .Rows = BD_FirstRow


            ' The range includes column FS, the first data column, whose settings the field loop
            ' below then overrides.
            For i As Integer = 0 To FS
                .ColWidth(i) = SolGlobal.gCOLWIDTH
                .ColAlignment(i) = AlignmentSettings.flexAlignCenterCenter
            Next


            .RowHeightMin = SolGlobal.gROWHEIGHTMIN
            .RowHeight(0) = SolGlobal.gROWHEIGHTHEAD

            Dim TD As Dao.TableDef = SolGlobal.gMainDB.TableDefs("내역")

            Dim ColWidth As Integer = 66
            Dim ColAlignment As AlignmentSettings = AlignmentSettings.flexAlignLeftCenter
            Dim ColType As Type = GetType(String)


            For i As Integer = 0 To HF_End

                Dim FieldIndex As Integer = i + FS
                Dim KeyFieldName As String = KeyField(i)

                .TextMatrix(0, FieldIndex) = KeyFieldName
                .Cell(CellPropertySettings.flexcpData, 0, FieldIndex) = KeyFieldName
                .FixedAlignment(FieldIndex) = AlignmentSettings.flexAlignCenterCenter


                If Common.Database.MDB.HasField(TD, KeyFieldName) Then

                    Dim FD As Dao.Field = TD.Fields(KeyFieldName)


                    ColWidth = GetColWidth(FD)
                    ColType = GetColType(FD)
                    ColAlignment = GetColAlignment(FD)


                    .ColWidth(FieldIndex) = ColWidth
                    .ColDataType(FieldIndex) = ColType
                    .ColAlignment(FieldIndex) = ColAlignment

                Else

                    ' ColWidth carries over from the previous column, so each unmatched name is
                    ' 10% wider than the last width used. Starting from 66, the result 72.6 is
                    ' stored as 73, and a second miss in a row gives 80.
                    ColWidth = ColWidth * 1.1
                    .ColWidth(FieldIndex) = ColWidth
                    .ColDataType(FieldIndex) = ColType
                    .ColAlignment(FieldIndex) = ColAlignment

                End If


            Next

            ' Width of column 1 before any rows exist, kept as a floor for the autosize at the
            ' end.
            Dim ColWidth_Kind As Integer = .ColWidth(1)

            ' RecordList must hold at least one record. Records share a subtotal only while they
            ' are adjacent in the list, so a kind that reappears later starts a new group.
            Dim CurKind As String = RecordList(0).ConstKind
            Dim sb As New System.Text.StringBuilder

            Dim cMat1 As Decimal, cMat2 As Decimal, cMat3 As Decimal, cMat4 As Decimal
            Dim Total1 As Decimal, Total2 As Decimal, Total3 As Decimal, Total4 As Decimal

            For i As Integer = 0 To BD_LastRow


                Dim Item As MainSan.SanRecordEx = RecordList(i)

                ' A change of kind closes the previous group: its sums go into columns 8, 10, 12
                ' and 14 of a 계 row, and the group sums restart at zero. Total1 to Total4 are
                ' never reset.
                If Not CurKind = Item.ConstKind Then

                    Dim tRow As Integer = .Rows

                    .AddItem(String.Empty)
                    .TextMatrix(tRow, 3) = TxtNe1
                    .TextMatrix(tRow, 8) = cMat1
                    .TextMatrix(tRow, 10) = cMat2
                    .TextMatrix(tRow, 12) = cMat3
                    .TextMatrix(tRow, 14) = cMat4

                    cMat1 = 0
                    cMat2 = 0
                    cMat3 = 0
                    cMat4 = 0

                End If

                CurKind = Item.ConstKind

                Const cRound As Byte = 0
                ' Each line amount is Qty times a unit price, rounded in RoundDown mode at zero
                ' decimals. The sums add these rounded amounts, and PriceE rounds the sum of the
                ' three rounded amounts rather than Qty times PriceS.
                Dim Price1 As Decimal = Common.MathF.Round(Item.Qty * Item.Price1, cRound, Common.MathF.RoundMode.RoundDown)
                Dim Price2 As Decimal = Common.MathF.Round(Item.Qty * Item.Price2, cRound, Common.MathF.RoundMode.RoundDown)
                Dim Price3 As Decimal = Common.MathF.Round(Item.Qty * Item.Price3, cRound, Common.MathF.RoundMode.RoundDown)
                Dim PriceS As Decimal = Common.MathF.Round(Item.Price1 + Item.Price2 + Item.Price3, cRound, Common.MathF.RoundMode.RoundDown)
                Dim PriceE As Decimal = Common.MathF.Round(Price1 + Price2 + Price3, cRound, Common.MathF.RoundMode.RoundDown)


                cMat1 = cMat1 + Price1
                cMat2 = cMat2 + Price2
                cMat3 = cMat3 + Price3
                cMat4 = cMat4 + PriceE
                '
                Total1 = Total1 + Price1
                Total2 = Total2 + Price2
                Total3 = Total3 + Price3
                Total4 = Total4 + PriceE


                ' The tab-separated fields fill the row from column 0: the empty field goes in 0,
                ' Kind in 1 and so on, up to PriceE in 14. This layout is why the sum rows write
                ' to columns 8, 10, 12 and 14.
                sb.Length = 0


                sb.Append(String.Empty)                 ' Scale
                sb.Append(vbTab)
                sb.Append(Item.ConstKind)                ' Kind
                sb.Append(vbTab)

                sb.Append(Item.Code)                ' Code
                sb.Append(vbTab)
                sb.Append(Item.Name)                ' Name
                sb.Append(vbTab)
                sb.Append(Item.Size)                ' Size
                sb.Append(vbTab)
                sb.Append(Item.Unit)                ' Unit
                sb.Append(vbTab)
                sb.Append(Item.Qty)                 ' Qty
                sb.Append(vbTab)


                sb.Append(Item.Price1)              ' Mat 1
                sb.Append(vbTab)
                sb.Append(Price1)                   ' Mat 1

                sb.Append(vbTab)
                sb.Append(Item.Price2)              ' Mat 2
                sb.Append(vbTab)
                sb.Append(Price2)                   ' Mat 2
                sb.Append(vbTab)

                sb.Append(Item.Price3)              ' Mat 3
                sb.Append(vbTab)
                sb.Append(Price3)                   ' Mat 3
                sb.Append(vbTab)

                sb.Append(PriceS)                   ' Price Total
                sb.Append(vbTab)
                sb.Append(PriceE)                   ' Price Total


                .AddItem(sb.ToString)

            Next

            Dim iItem As Integer

            ' The loop leaves the last group without its 계 row, so one is added here, followed by
            ' the 합계 row.
            iItem = .Rows
            .AddItem(String.Empty)
            .TextMatrix(iItem, 3) = TxtNe1
            .TextMatrix(iItem, 8) = cMat1
            .TextMatrix(iItem, 10) = cMat2
            .TextMatrix(iItem, 12) = cMat3
            .TextMatrix(iItem, 14) = cMat4

            iItem = .Rows
            .AddItem(String.Empty)
            .TextMatrix(iItem, 3) = TxtNe2
            .TextMatrix(iItem, 8) = Total1
            .TextMatrix(iItem, 10) = Total2
            .TextMatrix(iItem, 12) = Total3
            .TextMatrix(iItem, 14) = Total4


            ' Fits column 1 to its contents with DPI-converted padding, then restores the earlier
            ' width if autosizing made the column narrower.
            .AutoSizeCol(1, Common.Windows.Dpi.ConvertDpi(3))

            If .ColWidth(1) < ColWidth_Kind Then .ColWidth(1) = ColWidth_Kind


            .Redraw = RedrawSettings.flexRDDirect

        End With

        Return Grid_Temp

    End Function
    ''' <summary>
    ''' Takes element 1 of the |-separated MColWidth property and passes it through ConvertDpi; for
    ''' example, "80|90" gives ConvertDpi(90). A field without the property gets 66.
    ''' </summary>
    Private Shared Function GetColWidth(ByVal FD As Dao.Field) As Integer
        Dim DEFAULT_COL_WIDTH As Integer = 66
        Dim DEFAULT_DPI As Integer = 1

        If Not Prinevik.PrinevikGeneral.gfIsThere(FD.Properties, "MColWidth") Then

            Return DEFAULT_COL_WIDTH

        Else

            Dim ColWidth As Integer = Common.Windows.Dpi.ConvertDpi(CInt(CStr(FD.Properties("MColWidth").Value).Split("|")(DEFAULT_DPI)))

            Return ColWidth

        End If

    End Function
    ''' <summary>
    ''' Reads element 1 of the |-separated MColAlign property as an alignment value. Without that
    ''' property, DAO type codes 1 to 9 align right and all other types align left.
    ''' </summary>
    Private Shared Function GetColAlignment(ByVal FD As Dao.Field) As Integer
        Dim DEFAULT_DPI As Integer = 1

        If Prinevik.PrinevikGeneral.gfIsThere(FD.Properties, "MColAlign") Then

            Return CType(Val(CStr(FD.Properties("MColAlign").Value).Split("|")(DEFAULT_DPI)), Int32)

        Else

            Select Case FD.Type
                Case 1 To 9
                    Return AlignmentSettings.flexAlignRightCenter

                Case Else
                    Return AlignmentSettings.flexAlignLeftCenter

            End Select

        End If

    End Function
    ''' <summary>
    ''' DAO type code 1 maps to Boolean, codes 2 to 9 map to Double, and any other code maps to
    ''' String.
    ''' </summary>
    Public Shared Function GetColType(ByVal FD As Dao.Field) As Type

        Select Case FD.Type
            Case 1 : Return GetType(Boolean)
            Case 2 To 9 : Return GetType(Double)
            Case Else : Return GetType(String)
        End Select

    End Function
    Public Shared Function HasField(ByVal Grid As C1FlexGridClassic, ByVal KeyFieldName As String) As Boolean
        Dim i As Integer

        With Grid
            For i = (0) To (.Cols - 1)
                ' Compares the row-0 data tags, including those of fixed columns, that
                ' MakeGridForNeSum sets from KeyField.
                If (.Cell(CellPropertySettings.flexcpData, 0, i) = KeyFieldName) Then
                    Return True
                End If
            Next
        End With

        Return False

    End Function
    ''' <summary>
    ''' Returns the first column whose row-0 data tag equals KeyFieldName, or -1 when no column
    ''' matches.
    ''' </summary>
    Public Shared Function GetFieldIndex(ByVal Grid As C1FlexGridClassic, ByVal KeyFieldName As String) As Integer
        Dim i As Integer

        With Grid
            For i = (0) To (.Cols - 1)
                If (.Cell(CellPropertySettings.flexcpData, 0, i) = KeyFieldName) Then
                    Return i
                End If
            Next
        End With

        Return -1

    End Function

End Class
End Namespace
