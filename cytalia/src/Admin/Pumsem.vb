' Keeps a shared, lazily built code-to-name map and edits code, QTY and 노무비 fields in recordsets.
' The map is built on first lookup from the codes that GetPumsemCodeList reads from gMainDB and
' gSubDB. ReserveMake only clears the built flag, so the next lookup rebuilds the map.
' DeleteAtPrice2NotZero and DeleteLaborExpenseAtPumValue walk gDicRS record by record, and the
' second also zeroes matching rows of gMainNeRS and gListRS through index seeks.
Imports cytalia.Sol
Imports cytalia.Common.Database.MDB

Namespace Admin
Partial Friend Class Pumsem
    Private Const _LaborUnit As String = "인"
    Private Shared _Maked As Boolean
    Private Shared _CodeNameDict As New Dictionary(Of String, String)

    Public Shared Sub ReserveMake()
        _Maked = False
    End Sub

    Public Shared Function IsPumCode(ByVal Code As String) As Boolean
        If _Maked = False Then InitCodeNameDict()
        Return _CodeNameDict.ContainsKey(Code)
    End Function

    Public Shared Function GetName(ByVal PumCode As String) As String
        If _Maked = False Then InitCodeNameDict()
        If _CodeNameDict.ContainsKey(PumCode) Then
            Return _CodeNameDict(PumCode)
        End If
        Return ""
    End Function

    Private Shared Sub InitCodeNameDict()
        _Maked = True
        _CodeNameDict = GetCodeName(GetPumsemCodeList)
    End Sub

    ''' <summary>
    ''' Joins the entries as "code\name" separated by "|", for example "A1\x|B2\y".
    ''' </summary>
    Public Shared Function GetPumCodeNameString() As String
        If _Maked = False Then InitCodeNameDict()
        Dim st As New Text.StringBuilder
        For Each kvp As KeyValuePair(Of String, String) In _CodeNameDict
            st.Append("|" & kvp.Key & "\" & kvp.Value)
        Next
        If st.Length > 1 Then st.Remove(0, 1)
        Return st.ToString
    End Function

    ''' <summary>
    ''' Returns the cached dictionary itself, so a caller's changes persist until the next rebuild.
    ''' </summary>
    Public Shared Function GetPumCodeNameDict() As Dictionary(Of String, String)
        If _Maked = False Then InitCodeNameDict()
        Return _CodeNameDict
    End Function

    Public Shared Function GetPumsemCodeList() As List(Of String)
        Dim CodeList As New Dictionary(Of String, Boolean)
        Dim Code As String
        Dim DicRows(,) As Object
        ' Keys remove duplicates across both databases. A row whose trimmed unit is "인" adds its
        ' own 자재코드 at any length. Any other row adds each of its five code columns that is exactly
        ' 11 characters long.
        For Each DB As Microsoft.Office.Interop.Access.Dao.Database In {gMainDB, gSubDB}
            DicRows = GetDicRecordValue(DB)
            If DicRows IsNot Nothing Then
                For r As Integer = 0 To DicRows.GetUpperBound(1)
                    'DicRows(0, r) ItemCode
                    'DicRows(1, r) Unit
                    If ("" & DicRows(1, r)).Trim = "인" Then
                        Code = "" & DicRows(0, r)
                        If CodeList.ContainsKey(Code) = False Then CodeList.Add(Code, True)
                    Else
                        For col As Integer = 2 To 6
                            Code = "" & DicRows(col, r)
                            If Code.Length = 11 AndAlso CodeList.ContainsKey(Code) = False Then CodeList.Add(Code, True)
                        Next
                    End If
                Next
                DicRows = Nothing
            End If
        Next
        If CodeList.Count = 0 Then Return New List(Of String)
        Dim rtn As List(Of String) = CodeList.Keys.ToList
        CodeList.Clear()
        rtn.Sort()
        Return rtn
    End Function

    Private Shared Function GetDicRecordValue(ByVal DB As Microsoft.Office.Interop.Access.Dao.Database) As Object(,)
        Dim sSql As String = "Select 자재코드, 단위, 품셈코드1, 품셈코드2, 품셈코드3, 품셈코드4, 품셈코드5 From 사전 " &
                                "Where Len(자재코드) = " & 11.ToString & " OR Len(품셈코드1) > 0 OR Len(품셈코드2) > 0 OR " &
                                "Len(품셈코드3) > 0 OR Len(품셈코드4) > 0 OR Len(품셈코드5) > 0 OR Trim(단위) = '인'Order By 자재코드"
        Dim RS As Microsoft.Office.Interop.Access.Dao.Recordset = DB.OpenRecordset(sSql)
        ' Moving to the last record and back makes RecordCount include every record, so GetRows
        ' fetches them all as a (field, row) array.
        If Not RS.EOF Then RS.MoveLast() : RS.MoveFirst()
        Dim RecordCount As Integer = RS.RecordCount
        If RecordCount < 1 Then
            CloseRS(RS)
            Return Nothing
        End If
        Dim DicRows As Object(,) = RS.GetRows(RecordCount)
        CloseRS(RS)
        Return DicRows
    End Function

    ''' <summary>
    ''' Reads only the current gDicRS record and returns True if any code field from 0 to
    ''' gPumKindBound has 11 characters.
    ''' </summary>
    Public Shared Function IsPumCodeValue(ByVal RS As Microsoft.Office.Interop.Access.Dao.Recordset) As Boolean
        Dim i As Integer
        For i = 0 To gPumKindBound
            If ("" & gDicRS.Fields(gNAME_PUMKINDCODE(i)).Value).Length = 11 Then Return True
        Next
        Return False
    End Function

    Public Shared Function IsPumCodeQtyValue(ByVal RS As Microsoft.Office.Interop.Access.Dao.Recordset) As Boolean
        Dim i As Integer
        For i = 0 To gPumKindBound
            If ("" & gDicRS.Fields(gNAME_PUMKINDCODE(i)).Value).Length = 11 AndAlso
                gDicRS.Fields(gNAME_PUMKINDQTY(i)).Value <> 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' The code is read before it is cleared. Because IsPumCodeValue already requires an
    ''' 11-character code, editing any record calls ReserveMake.
    ''' </summary>
    Public Shared Sub DeleteAtPrice2NotZero()
        Dim IsZeroLaborExpense As Boolean
        If HasRecord(gDicRS) = True Then gDicRS.MoveFirst()
        Do Until gDicRS.EOF
            If IsPumCodeValue(gDicRS) = True AndAlso
                gDicRS.Fields("노무비").Value <> 0 Then
                gDicRS.Edit()
                For i As Integer = 0 To gPumKindBound
                    gDicRS.Fields(gNAME_PUMKINDQTY(i)).Value = 0
                    If CStr("" + gDicRS.Fields(gNAME_PUMKINDCODE(i)).Value).Length = 11 Then
                        '수량이 0 인데, 코드가 있는 경우.
                        IsZeroLaborExpense = True
                    End If
                    gDicRS.Fields(gNAME_PUMKINDCODE(i)).Value = ""
                Next
                gDicRS.Update()
            End If
            gDicRS.MoveNext()
        Loop
        If IsZeroLaborExpense = True Then ReserveMake()
    End Sub

    Public Shared Sub DeleteLaborExpenseAtPumValue()
        Dim rs As Microsoft.Office.Interop.Access.Dao.Recordset
        Dim ItemCode As String

        rs = gDicRS
        If NoRecord(gDicRS) = True Then Return
        ' Seek needs an active index, so all three recordsets switch to sIndex3 first.
        With gMainNeRS
            .Index = "sIndex3"
        End With
        With gListRS
            .Index = "sIndex3"
        End With
        With rs
            .Index = "sIndex3"
            .MoveFirst()
            Do Until .EOF
                If IsPumCodeValue(gDicRS) = False Then .MoveNext() : Continue Do
                ItemCode = .Fields("자재코드").Value
                .Edit()
                .Fields("노무비").Value = 0
                .Update()
                ZeroLaborExpense(gMainNeRS, ItemCode, "노무비")
                ZeroLaborExpense(gListRS, ItemCode, "노무비")
                .MoveNext()
            Loop
        End With

    End Sub

    Private Shared Sub ZeroLaborExpense(ByVal RS As Microsoft.Office.Interop.Access.Dao.Recordset, ByVal ItemCode As String, ByVal FieldName As String)
        With RS
            ' Starts at the first key not less than ItemCode and stops at the first different
            ' 자재코드.
            .Seek(">=", ItemCode)
            If .NoMatch Then Return
            Do Until .EOF
                If .Fields("자재코드").Value <> ItemCode Then Exit Do
                .Edit()
                .Fields(FieldName).Value = 0
                .Update()
                .MoveNext()
            Loop
        End With
    End Sub

End Class
End Namespace
