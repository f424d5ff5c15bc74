' Writes material records to an Excel worksheet. Each method fills a two-dimensional Object buffer
' with a header row and one row per record. It passes the buffer to Common.Excel.WriteRange
' whenever the row index reaches BlockSize, and once more after the loop, then autofits the
' written columns. WriteKind works the same way but adds a leading kind column.
Namespace Admin
Friend Class ExcelPrint
    Public Sub Write(ByVal WS As Object, ByVal RecordList As List(Of MainSan.SanRecord))

        Dim BlockSize As Integer = 1024
        Dim Temp(,) As Object
        Dim Cnt As Integer = -1
        Dim ARR_MaxCol As Integer = 13
        Dim INS_Start As Integer = 1
        Dim StartAxis As String = "A"
        Dim MaxAxis As String = "E"


        ' The buffer holds rows 0 to 1024 and columns 0 to 13, but only the first five columns are
        ' filled here, matching the A to E range.
        ReDim Temp(BlockSize, ARR_MaxCol)

        Cnt += 1
        Temp(Cnt, 0) = "자재코드"
        Temp(Cnt, 1) = "명칭"
        Temp(Cnt, 2) = "규격"
        Temp(Cnt, 3) = "단위"
        Temp(Cnt, 4) = "수량"

        For Each record As MainSan.SanRecord In RecordList

            Cnt += 1
            Temp(Cnt, 0) = record.Code
            Temp(Cnt, 1) = record.Name
            Temp(Cnt, 2) = record.Size
            Temp(Cnt, 3) = record.Unit
            Temp(Cnt, 4) = record.Qty
            If Cnt = BlockSize Then Common.Excel.WriteRange(WS, BlockSize, ARR_MaxCol, StartAxis, MaxAxis, INS_Start, Cnt, Temp)

        Next


        ' The header row already sets Cnt to 0, so this final write runs even when RecordList is
        ' empty, producing just the header.
        If Cnt > -1 Then Common.Excel.WriteRange(WS, BlockSize, ARR_MaxCol, StartAxis, MaxAxis, INS_Start, Cnt, Temp)

        Temp = Nothing

        WS.Range(StartAxis & ":" & MaxAxis).EntireColumn.AutoFit()

    End Sub
    Public Sub WriteKind(ByVal WS As Object, ByVal RecordList As List(Of MainSan.SanRecordKind))

        Dim BlockSize As Integer = 1024
        Dim Temp(,) As Object
        Dim Cnt As Integer = -1
        Dim ARR_MaxCol As Integer = 13
        Dim INS_Start As Integer = 1
        Dim StartAxis As String = "A"
        ' One column wider than in Write, because Kind comes before the five columns the two
        ' methods share.
        Dim MaxAxis As String = "F"


        ReDim Temp(BlockSize, ARR_MaxCol)

        Cnt += 1
        Temp(Cnt, 0) = "공종"
        Temp(Cnt, 1) = "자재코드"
        Temp(Cnt, 2) = "명칭"
        Temp(Cnt, 3) = "규격"
        Temp(Cnt, 4) = "단위"
        Temp(Cnt, 5) = "수량"

        For Each Record As MainSan.SanRecordKind In RecordList

            Cnt += 1
            Temp(Cnt, 0) = Record.Kind
            Temp(Cnt, 1) = Record.Code
            Temp(Cnt, 2) = Record.Name
            Temp(Cnt, 3) = Record.Size
            Temp(Cnt, 4) = Record.Unit
            Temp(Cnt, 5) = Record.Qty

            If Cnt = BlockSize Then Common.Excel.WriteRange(WS, BlockSize, ARR_MaxCol, StartAxis, MaxAxis, INS_Start, Cnt, Temp)

        Next


        If Cnt > -1 Then Common.Excel.WriteRange(WS, BlockSize, ARR_MaxCol, StartAxis, MaxAxis, INS_Start, Cnt, Temp)


        Temp = Nothing

        WS.Range(StartAxis & ":" & MaxAxis).EntireColumn.AutoFit()

    End Sub

End Class
End Namespace
