' Helpers for rent codes. Split breaks a packed string of two-character codes into distinct
' non-zero codes, and SplitAndCommaJoin turns them into a comma list. Two tables map the four
' price-kind labels to two-digit and one-digit codes. The IsRentCode family and Add all seek the
' "sIndex1" index of a DAO table recordset to find a code.
Imports cytalia.Common.Database

Namespace Admin
Public Class Rent
    Public Shared Function Split(CalcProp As String) As String()
        ' CalcProp must not be Nothing, since Length is read before the Try. Val also sends input
        ' that is all zeros or does not start with a number, such as "0000", to Nothing.
        If CalcProp.Length = 0 Then Return Nothing
        If Val(CalcProp) = 0 Then Return Nothing
        Dim RentDictionary As New Dictionary(Of String, Boolean)
        Try
            ' Codes are read in pairs, so "01020001" yields 01, 02, 00 and 01, and only 01 and 02
            ' are kept. An odd length makes the last Substring throw, so the whole call returns
            ' Nothing.
            For i As Integer = 0 To CalcProp.Length - 1 Step 2
                Dim RentCode = CalcProp.Substring(i, 2)
                If RentCode <> "00" AndAlso Not RentDictionary.ContainsKey(RentCode) Then
                    RentDictionary.Add(RentCode, True)
                End If
            Next
            Dim Count As Integer = RentDictionary.Count
            ' Nothing, not an empty array, signals that no codes were found, so callers test for
            ' Nothing.
            If Count > 0 Then
                Dim RentArray(Count - 1) As String
                RentDictionary.Keys.CopyTo(RentArray, 0)
                RentDictionary.Clear()
                Return RentArray
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function SplitAndCommaJoin(CalcProp As String) As String
        Dim RentArray = Split(CalcProp)
        If RentArray Is Nothing Then
            Return ""
        ElseIf RentArray.Length = 1 Then
            Return RentArray(0)
        Else
            Return String.Join(",", RentArray)
        End If
    End Function

    ''' <summary>
    ''' Unknown labels give an empty string. PriceKindToPriceNumber uses the same four labels in the
    ''' same order, with one-digit numbers.
    ''' </summary>
    Public Shared Function PriceKindToApplyKind(PriceKind As String) As String
        Select Case PriceKind
            Case "재료비"
                Return "01"
            Case "노무비"
                Return "02"
            Case "경비"
                Return "03"
            Case "합계"
                Return "04"
        End Select
        Return ""
    End Function

    Public Shared Function PriceKindToPriceNumber(PriceKind As String) As String
        Select Case PriceKind
            Case "재료비"
                Return "1"
            Case "노무비"
                Return "2"
            Case "경비"
                Return "3"
            Case "합계"
                Return "4"
        End Select
        Return ""
    End Function

    ''' <summary>
    ''' Chooses between the two shared recordsets: isSub selects the sub recordset, and the default
    ''' selects the main one.
    ''' </summary>
    Public Shared Function IsRentCode(CheckCode As String, Optional isSub As Boolean = False) As Boolean
        If isSub = True Then
            Return IsRentCodeSub(CheckCode)
        Else
            Return IsRentCodeMain(CheckCode)
        End If

    End Function

    Public Shared Function IsRentCodeB(RentsRS As Microsoft.Office.Interop.Access.Dao.Recordset, CheckCode As String) As Boolean

        ' Seek needs a table-type recordset that has this index. It also moves the current record
        ' to the match, which anyone reading the recordset afterwards will see.
        RentsRS.Index = "sIndex1"
        RentsRS.Seek("=", CheckCode)
        Return RentsRS.NoMatch = False
    End Function

    Public Shared Function IsRentCodeMain(CheckCode As String) As Boolean
        Sol.SolGlobal.gRentRS.Index = "sIndex1"
        Sol.SolGlobal.gRentRS.Seek("=", CheckCode)
        Return Sol.SolGlobal.gRentRS.NoMatch = False
    End Function

    Public Shared Function IsRentCodeSub(CheckCode As String) As Boolean
        Sol.SolGlobal.gSubRentRS.Index = "sIndex1"
        Sol.SolGlobal.gSubRentRS.Seek("=", CheckCode)
        Return Sol.SolGlobal.gSubRentRS.NoMatch = False
    End Function

    Public Shared Sub Add(SourceRentRS As Microsoft.Office.Interop.Access.Dao.Recordset, TargetRentRS As Microsoft.Office.Interop.Access.Dao.Recordset,
                          Code As String)

        ' Copies only when the code is absent from the target and present in the source, so
        ' repeated calls add no duplicates.
        TargetRentRS.Index = "sIndex1"
        TargetRentRS.Seek("=", Code)
        If TargetRentRS.NoMatch Then
            SourceRentRS.Index = "sIndex1"
            SourceRentRS.Seek("=", Code)
            If Not SourceRentRS.NoMatch Then
                TargetRentRS.AddNew()
                DaoProcClr.CopyRecordDefault(SourceRentRS, TargetRentRS)
                ' RecordCount is read before Update, so the pending row is not counted. A target
                ' holding 5 rows gives the new row 6, which places it last.
                TargetRentRS.Fields("화면순서").Value = TargetRentRS.RecordCount + 1
                TargetRentRS.Update()
            End If
        End If

    End Sub
End Class
End Namespace
